Imports System.Reflection
Imports System.Threading

''' <summary>
''' Runs the program on one UI thread, as it runs itself: the My.Forms default instances (MainForm
''' and every dialog) belong to the thread that made them.
''' </summary>
Public Module Ui
    Private Pump As Control
    Private ReadOnly StartLock As New Object

    Private Sub StartThread()
        SyncLock StartLock
            If Pump IsNot Nothing Then Return
            Dim ready As New ManualResetEvent(False)
            Dim t As New Thread(Sub()
                                    Pump = New Control()
                                    Pump.CreateControl()
                                    ready.Set()
                                    Application.Run()
                                End Sub)
            t.SetApartmentState(ApartmentState.STA)
            t.IsBackground = True
            t.Start()
            ready.WaitOne()
            ' Ends the message loop before the process ends, instead of leaving it to be aborted.
            AddHandler AppDomain.CurrentDomain.ProcessExit, Sub() Pump.Invoke(New MethodInvoker(AddressOf Application.ExitThread))
        End SyncLock
    End Sub

    ''' <summary>Runs action on the UI thread; an exception it throws comes back to the test.</summary>
    Public Sub Run(action As Action)
        StartThread()
        Dim err As Exception = Nothing
        Pump.Invoke(New MethodInvoker(Sub()
                                          Try
                                              action()
                                          Catch ex As Exception
                                              err = ex
                                          End Try
                                      End Sub))
        If err IsNot Nothing Then Throw New Exception(err.ToString(), err)
    End Sub

    ''' <summary>The main window, made and shown the way the program starts (My.Forms default instance).</summary>
    Public Function Main() As MainForm
        Dim f = Global.MapEditer.My.MyProject.Forms.MainForm
        If Not f.Visible Then f.Show()
        Return f
    End Function

    ''' <summary>File > New, as the user picks it (a changed map is discarded); returns the main window.</summary>
    Public Function NewMap() As MainForm
        Dim f = Main()
        AnswerBoxes(DialogResult.Yes, Sub() f.新規作成ToolStripMenuItem.PerformClick())
        Return f
    End Function

    ''' <summary>Calls a member by name (method, field or property), a private one too.</summary>
    Public Function Invoke(target As Object, name As String, ParamArray args() As Object) As Object
        Try
            Return target.GetType().InvokeMember(name, BindingFlags.InvokeMethod Or BindingFlags.GetField Or BindingFlags.GetProperty Or
                BindingFlags.Instance Or BindingFlags.Public Or BindingFlags.NonPublic, Nothing, target, args)
        Catch ex As TargetInvocationException
            Throw ex.InnerException
        End Try
    End Function

    ''' <summary>Raises a control's event through its protected On... method, as the control itself does.</summary>
    Public Sub Raise(control As Object, eventName As String, Optional e As EventArgs = Nothing)
        Invoke(control, "On" & eventName, If(e, EventArgs.Empty))
    End Sub

    ''' <summary>Picks an entry of a combo box and closes its list, as the user does.</summary>
    Public Sub Pick(combo As Object, index As Integer)
        combo.SelectedIndex = index
        Raise(combo, "DropDownClosed")
    End Sub

    ''' <summary>
    ''' While action runs, answers the first modal dialog of type T that shows. When the answer
    ''' fails, the dialog is closed (Cancel) so that action ends, and the failure is thrown after it.
    ''' </summary>
    Public Sub Answer(Of T As Form)(answerIt As Action(Of T), action As Action)
        Dim failure As Exception = Nothing
        Dim timer As New System.Windows.Forms.Timer With {.Interval = 50}
        AddHandler timer.Tick, Sub()
                                   Dim f = Application.OpenForms.OfType(Of T)().FirstOrDefault(Function(x) x.Visible AndAlso x.Modal)
                                   If f IsNot Nothing Then
                                       timer.Stop()
                                       Try
                                           answerIt(f)
                                       Catch ex As Exception
                                           failure = ex
                                           f.DialogResult = DialogResult.Cancel
                                       End Try
                                   End If
                               End Sub
        timer.Start()
        Try
            action()
        Finally
            timer.Dispose()
        End Try
        If failure IsNot Nothing Then Throw New Exception(failure.Message, failure)
    End Sub

    ''' <summary>While action runs, answers every message box with result; returns the texts they showed.</summary>
    Public Function AnswerBoxes(result As DialogResult, action As Action) As List(Of String)
        Dim texts As New List(Of String)
        Dim timer As New System.Windows.Forms.Timer With {.Interval = 50}
        AddHandler timer.Tick, Sub()
                                   For Each f In Application.OpenForms.OfType(Of Form)().Where(Function(x) x.Visible AndAlso x.GetType().Name = "MessageBoxForm").ToList()
                                       texts.Add(CStr(Invoke(f, "msgbox_text")))
                                       f.DialogResult = result
                                   Next
                               End Sub
        timer.Start()
        Try
            action()
        Finally
            timer.Dispose()
        End Try
        Return texts
    End Function

    ''' <summary>The point of the map screen at the centre of map cell (x, y) on the shown floor.</summary>
    Public Function CellPoint(f As MainForm, x As Integer, y As Integer) As Point
        Dim size As Integer = f.MapPartsSize
        Return New Point(f.mapyohaku_l + (x - f.map_pos_x) * size + size \ 2, f.mapyohaku_l + (y - f.map_pos_y) * size + size \ 2)
    End Function

    ''' <summary>A mouse click of button at p on the map screen: press, release and click, as the control raises them.</summary>
    Public Sub ClickMap(f As MainForm, p As Point, Optional button As MouseButtons = MouseButtons.Left)
        Dim e As New MouseEventArgs(button, 1, p.X, p.Y, 0)
        Raise(f.MapScreen, "MouseDown", e)
        Raise(f.MapScreen, "MouseUp", e)
        Raise(f.MapScreen, "MouseClick", e)
    End Sub

    ''' <summary>Picks an editing mode (0 put, 1 select, 2 paste, 3 line, 4 box, 5 filled box, 6 shift, 7 message, 8 text) in the mode list.</summary>
    Public Sub SelectMode(f As MainForm, mode As Integer)
        Raise(f.ControlSelectList, "MouseDown", New MouseEventArgs(MouseButtons.Left, 1, 10, mode * 18 + 9, 0))
    End Sub

    ''' <summary>The folder of the program, where it reads and writes its files.</summary>
    Public ReadOnly Property AppDir As String = Path.GetDirectoryName(GetType(MainForm).Assembly.Location)
End Module
