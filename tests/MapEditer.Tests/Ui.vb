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

    ''' <summary>Calls a member by name, a private one too.</summary>
    Public Function Invoke(target As Object, name As String, ParamArray args() As Object) As Object
        Try
            Return target.GetType().InvokeMember(name, BindingFlags.InvokeMethod Or BindingFlags.GetField Or BindingFlags.GetProperty Or
                BindingFlags.Instance Or BindingFlags.Public Or BindingFlags.NonPublic, Nothing, target, args)
        Catch ex As TargetInvocationException
            Throw ex.InnerException
        End Try
    End Function

    ''' <summary>Raises a control's event through its protected On... method, as the control itself does.</summary>
    Public Sub Raise(control As Object, eventName As String)
        Invoke(control, "On" & eventName, EventArgs.Empty)
    End Sub

    ''' <summary>While action runs, answers the first dialog of type T that shows.</summary>
    Public Sub Answer(Of T As Form)(answerIt As Action(Of T), action As Action)
        Dim timer As New System.Windows.Forms.Timer With {.Interval = 50}
        AddHandler timer.Tick, Sub()
                                   Dim f = Application.OpenForms.OfType(Of T)().FirstOrDefault(Function(x) x.Visible)
                                   If f IsNot Nothing Then
                                       timer.Stop()
                                       answerIt(f)
                                   End If
                               End Sub
        timer.Start()
        Try
            action()
        Finally
            timer.Dispose()
        End Try
    End Sub

    ''' <summary>The folder of the program, where it reads and writes its files.</summary>
    Public ReadOnly Property AppDir As String = Path.GetDirectoryName(GetType(MainForm).Assembly.Location)
End Module
