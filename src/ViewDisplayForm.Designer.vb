Partial Class ViewDisplayForm
    Inherits System.Windows.Forms.Form

    Private components As System.ComponentModel.IContainer

    'メモ: 以下のプロシージャは Windows フォーム デザイナーで必要です。
    'Windows フォーム デザイナーを使用して変更できます。  
    'コード エディターを使って変更しないでください。
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(ViewDisplayForm))
        Me.ViewScreen = New System.Windows.Forms.PictureBox()
        Me.MenuStrip1 = New System.Windows.Forms.MenuStrip()
        Me.ファイル出力ToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.設定SToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.NowPosPrintSw = New System.Windows.Forms.ToolStripComboBox()
        Me.ToolStripSeparator1 = New System.Windows.Forms.ToolStripSeparator()
        Me.Milwa_Sw = New System.Windows.Forms.ToolStripComboBox()
        Me.Wide_Sw = New System.Windows.Forms.ToolStripComboBox()
        Me.Size_Sw = New System.Windows.Forms.ToolStripComboBox()
        Me.ToolStripSeparator3 = New System.Windows.Forms.ToolStripSeparator()
        Me.KeySetting = New System.Windows.Forms.ToolStripComboBox()
        Me.ToolStripSeparator2 = New System.Windows.Forms.ToolStripSeparator()
        Me.Type_Sw = New System.Windows.Forms.ToolStripComboBox()
        Me.BackImage_TypeSw = New System.Windows.Forms.ToolStripComboBox()
        Me.UpdateChkTimer = New System.Windows.Forms.Timer(Me.components)
        Me.ViewScreen_Frame = New System.Windows.Forms.PictureBox()
        Me.FocusMark = New System.Windows.Forms.PictureBox()
        Me.MessageMark = New System.Windows.Forms.PictureBox()
        Me.Key_Panel = New System.Windows.Forms.Panel()
        Me.Key_Down = New System.Windows.Forms.PictureBox()
        Me.Key_Right = New System.Windows.Forms.PictureBox()
        Me.Key_Left = New System.Windows.Forms.PictureBox()
        Me.Key_Up = New System.Windows.Forms.PictureBox()
        Me.ViewGrp_ExportBox = New System.Windows.Forms.PictureBox()
        Me.MessageBoard = New System.Windows.Forms.Panel()
        Me.Panel_White = New System.Windows.Forms.Panel()
        Me.Panel_Black = New System.Windows.Forms.Panel()
        Me.Label_NowPos = New System.Windows.Forms.Label()
        Me.Label_FloorName = New System.Windows.Forms.Label()
        CType(Me.ViewScreen, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.MenuStrip1.SuspendLayout()
        CType(Me.ViewScreen_Frame, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.FocusMark, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.MessageMark, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.Key_Panel.SuspendLayout()
        CType(Me.Key_Down, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.Key_Right, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.Key_Left, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.Key_Up, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.ViewGrp_ExportBox, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.MessageBoard.SuspendLayout()
        Me.Panel_White.SuspendLayout()
        Me.Panel_Black.SuspendLayout()
        Me.SuspendLayout()
        '
        'ViewScreen
        '
        Me.ViewScreen.BackColor = System.Drawing.Color.Black
        Me.ViewScreen.Location = New System.Drawing.Point(801, 156)
        Me.ViewScreen.Name = "ViewScreen"
        Me.ViewScreen.Size = New System.Drawing.Size(207, 131)
        Me.ViewScreen.TabIndex = 0
        Me.ViewScreen.TabStop = False
        '
        'MenuStrip1
        '
        Me.MenuStrip1.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.ファイル出力ToolStripMenuItem, Me.設定SToolStripMenuItem})
        Me.MenuStrip1.Location = New System.Drawing.Point(0, 0)
        Me.MenuStrip1.Name = "MenuStrip1"
        Me.MenuStrip1.Size = New System.Drawing.Size(652, 24)
        Me.MenuStrip1.TabIndex = 1
        Me.MenuStrip1.Text = "MenuStrip1"
        '
        'ファイル出力ToolStripMenuItem
        '
        Me.ファイル出力ToolStripMenuItem.Name = "ファイル出力ToolStripMenuItem"
        Me.ファイル出力ToolStripMenuItem.Size = New System.Drawing.Size(94, 20)
        Me.ファイル出力ToolStripMenuItem.Text = "ファイル出力(&F)"
        '
        '設定SToolStripMenuItem
        '
        Me.設定SToolStripMenuItem.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.NowPosPrintSw, Me.ToolStripSeparator1, Me.Milwa_Sw, Me.Wide_Sw, Me.Size_Sw, Me.ToolStripSeparator3, Me.KeySetting, Me.ToolStripSeparator2, Me.Type_Sw, Me.BackImage_TypeSw})
        Me.設定SToolStripMenuItem.Name = "設定SToolStripMenuItem"
        Me.設定SToolStripMenuItem.Size = New System.Drawing.Size(61, 20)
        Me.設定SToolStripMenuItem.Text = "設定(&S)"
        '
        'NowPosPrintSw
        '
        Me.NowPosPrintSw.Name = "NowPosPrintSw"
        Me.NowPosPrintSw.Size = New System.Drawing.Size(280, 23)
        '
        'ToolStripSeparator1
        '
        Me.ToolStripSeparator1.Name = "ToolStripSeparator1"
        Me.ToolStripSeparator1.Size = New System.Drawing.Size(337, 6)
        '
        'Milwa_Sw
        '
        Me.Milwa_Sw.Name = "Milwa_Sw"
        Me.Milwa_Sw.Size = New System.Drawing.Size(280, 23)
        '
        'Wide_Sw
        '
        Me.Wide_Sw.Name = "Wide_Sw"
        Me.Wide_Sw.Size = New System.Drawing.Size(280, 23)
        '
        'Size_Sw
        '
        Me.Size_Sw.Name = "Size_Sw"
        Me.Size_Sw.Size = New System.Drawing.Size(280, 23)
        '
        'ToolStripSeparator3
        '
        Me.ToolStripSeparator3.Name = "ToolStripSeparator3"
        Me.ToolStripSeparator3.Size = New System.Drawing.Size(337, 6)
        '
        'KeySetting
        '
        Me.KeySetting.Name = "KeySetting"
        Me.KeySetting.Size = New System.Drawing.Size(280, 23)
        '
        'ToolStripSeparator2
        '
        Me.ToolStripSeparator2.Name = "ToolStripSeparator2"
        Me.ToolStripSeparator2.Size = New System.Drawing.Size(337, 6)
        '
        'Type_Sw
        '
        Me.Type_Sw.Name = "Type_Sw"
        Me.Type_Sw.Size = New System.Drawing.Size(280, 23)
        '
        'BackImage_TypeSw
        '
        Me.BackImage_TypeSw.Name = "BackImage_TypeSw"
        Me.BackImage_TypeSw.Size = New System.Drawing.Size(280, 23)
        '
        'UpdateChkTimer
        '
        Me.UpdateChkTimer.Interval = 50
        '
        'ViewScreen_Frame
        '
        Me.ViewScreen_Frame.BackColor = System.Drawing.Color.Black
        Me.ViewScreen_Frame.Location = New System.Drawing.Point(789, 146)
        Me.ViewScreen_Frame.Name = "ViewScreen_Frame"
        Me.ViewScreen_Frame.Size = New System.Drawing.Size(232, 158)
        Me.ViewScreen_Frame.TabIndex = 2
        Me.ViewScreen_Frame.TabStop = False
        '
        'FocusMark
        '
        Me.FocusMark.BackColor = System.Drawing.Color.Black
        Me.FocusMark.Location = New System.Drawing.Point(989, 92)
        Me.FocusMark.Name = "FocusMark"
        Me.FocusMark.Size = New System.Drawing.Size(32, 32)
        Me.FocusMark.TabIndex = 3
        Me.FocusMark.TabStop = False
        '
        'MessageMark
        '
        Me.MessageMark.BackColor = System.Drawing.Color.Black
        Me.MessageMark.Cursor = System.Windows.Forms.Cursors.Hand
        Me.MessageMark.Location = New System.Drawing.Point(989, 43)
        Me.MessageMark.Name = "MessageMark"
        Me.MessageMark.Size = New System.Drawing.Size(32, 32)
        Me.MessageMark.TabIndex = 4
        Me.MessageMark.TabStop = False
        '
        'Key_Panel
        '
        Me.Key_Panel.Controls.Add(Me.Key_Down)
        Me.Key_Panel.Controls.Add(Me.Key_Right)
        Me.Key_Panel.Controls.Add(Me.Key_Left)
        Me.Key_Panel.Controls.Add(Me.Key_Up)
        Me.Key_Panel.Location = New System.Drawing.Point(709, 333)
        Me.Key_Panel.Name = "Key_Panel"
        Me.Key_Panel.Size = New System.Drawing.Size(312, 100)
        Me.Key_Panel.TabIndex = 25
        Me.Key_Panel.Visible = False
        '
        'Key_Down
        '
        Me.Key_Down.BackColor = System.Drawing.Color.Black
        Me.Key_Down.Location = New System.Drawing.Point(49, 65)
        Me.Key_Down.Name = "Key_Down"
        Me.Key_Down.Size = New System.Drawing.Size(32, 32)
        Me.Key_Down.TabIndex = 4
        Me.Key_Down.TabStop = False
        '
        'Key_Right
        '
        Me.Key_Right.BackColor = System.Drawing.Color.Black
        Me.Key_Right.Location = New System.Drawing.Point(92, 31)
        Me.Key_Right.Name = "Key_Right"
        Me.Key_Right.Size = New System.Drawing.Size(32, 32)
        Me.Key_Right.TabIndex = 3
        Me.Key_Right.TabStop = False
        '
        'Key_Left
        '
        Me.Key_Left.BackColor = System.Drawing.Color.Black
        Me.Key_Left.Location = New System.Drawing.Point(11, 31)
        Me.Key_Left.Name = "Key_Left"
        Me.Key_Left.Size = New System.Drawing.Size(32, 32)
        Me.Key_Left.TabIndex = 2
        Me.Key_Left.TabStop = False
        '
        'Key_Up
        '
        Me.Key_Up.BackColor = System.Drawing.Color.Black
        Me.Key_Up.Location = New System.Drawing.Point(49, 3)
        Me.Key_Up.Name = "Key_Up"
        Me.Key_Up.Size = New System.Drawing.Size(32, 32)
        Me.Key_Up.TabIndex = 1
        Me.Key_Up.TabStop = False
        '
        'ViewGrp_ExportBox
        '
        Me.ViewGrp_ExportBox.BackColor = System.Drawing.Color.Black
        Me.ViewGrp_ExportBox.Location = New System.Drawing.Point(839, 381)
        Me.ViewGrp_ExportBox.Name = "ViewGrp_ExportBox"
        Me.ViewGrp_ExportBox.Size = New System.Drawing.Size(207, 131)
        Me.ViewGrp_ExportBox.TabIndex = 26
        Me.ViewGrp_ExportBox.TabStop = False
        Me.ViewGrp_ExportBox.Visible = False
        '
        'MessageBoard
        '
        Me.MessageBoard.Controls.Add(Me.Panel_White)
        Me.MessageBoard.Location = New System.Drawing.Point(521, 487)
        Me.MessageBoard.Name = "MessageBoard"
        Me.MessageBoard.Size = New System.Drawing.Size(312, 100)
        Me.MessageBoard.TabIndex = 26
        Me.MessageBoard.Visible = False
        '
        'Panel_White
        '
        Me.Panel_White.BackColor = System.Drawing.Color.White
        Me.Panel_White.Controls.Add(Me.Panel_Black)
        Me.Panel_White.Location = New System.Drawing.Point(11, 17)
        Me.Panel_White.Name = "Panel_White"
        Me.Panel_White.Size = New System.Drawing.Size(301, 80)
        Me.Panel_White.TabIndex = 27
        '
        'Panel_Black
        '
        Me.Panel_Black.BackColor = System.Drawing.Color.Black
        Me.Panel_Black.Controls.Add(Me.Label_NowPos)
        Me.Panel_Black.Controls.Add(Me.Label_FloorName)
        Me.Panel_Black.Location = New System.Drawing.Point(3, 14)
        Me.Panel_Black.Name = "Panel_Black"
        Me.Panel_Black.Size = New System.Drawing.Size(276, 69)
        Me.Panel_Black.TabIndex = 28
        '
        'Label_NowPos
        '
        Me.Label_NowPos.AutoSize = True
        Me.Label_NowPos.BackColor = System.Drawing.Color.Black
        Me.Label_NowPos.Font = New System.Drawing.Font("MS UI Gothic", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.Label_NowPos.ForeColor = System.Drawing.Color.White
        Me.Label_NowPos.Location = New System.Drawing.Point(3, 41)
        Me.Label_NowPos.Name = "Label_NowPos"
        Me.Label_NowPos.Size = New System.Drawing.Size(84, 13)
        Me.Label_NowPos.TabIndex = 1
        Me.Label_NowPos.Text = "Label_NowPos"
        Me.Label_NowPos.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'Label_FloorName
        '
        Me.Label_FloorName.AutoSize = True
        Me.Label_FloorName.BackColor = System.Drawing.Color.Black
        Me.Label_FloorName.Font = New System.Drawing.Font("MS UI Gothic", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.Label_FloorName.ForeColor = System.Drawing.Color.White
        Me.Label_FloorName.Location = New System.Drawing.Point(3, 9)
        Me.Label_FloorName.Name = "Label_FloorName"
        Me.Label_FloorName.Size = New System.Drawing.Size(100, 13)
        Me.Label_FloorName.TabIndex = 0
        Me.Label_FloorName.Text = "Label_FloorName"
        Me.Label_FloorName.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'ViewDisplayForm
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 12.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.BackColor = System.Drawing.Color.Black
        Me.ClientSize = New System.Drawing.Size(652, 446)
        Me.Controls.Add(Me.MessageBoard)
        Me.Controls.Add(Me.ViewGrp_ExportBox)
        Me.Controls.Add(Me.Key_Panel)
        Me.Controls.Add(Me.MessageMark)
        Me.Controls.Add(Me.FocusMark)
        Me.Controls.Add(Me.ViewScreen)
        Me.Controls.Add(Me.ViewScreen_Frame)
        Me.Controls.Add(Me.MenuStrip1)
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.MainMenuStrip = Me.MenuStrip1
        Me.MaximizeBox = False
        Me.Name = "ViewDisplayForm"
        Me.Text = "3Ｄ表示"
        CType(Me.ViewScreen, System.ComponentModel.ISupportInitialize).EndInit()
        Me.MenuStrip1.ResumeLayout(False)
        Me.MenuStrip1.PerformLayout()
        CType(Me.ViewScreen_Frame, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.FocusMark, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.MessageMark, System.ComponentModel.ISupportInitialize).EndInit()
        Me.Key_Panel.ResumeLayout(False)
        CType(Me.Key_Down, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.Key_Right, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.Key_Left, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.Key_Up, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.ViewGrp_ExportBox, System.ComponentModel.ISupportInitialize).EndInit()
        Me.MessageBoard.ResumeLayout(False)
        Me.Panel_White.ResumeLayout(False)
        Me.Panel_Black.ResumeLayout(False)
        Me.Panel_Black.PerformLayout()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub

    Friend WithEvents ViewScreen As System.Windows.Forms.PictureBox
    Friend WithEvents MenuStrip1 As System.Windows.Forms.MenuStrip
    Friend WithEvents UpdateChkTimer As System.Windows.Forms.Timer
    Friend WithEvents ViewScreen_Frame As System.Windows.Forms.PictureBox
    Friend WithEvents FocusMark As System.Windows.Forms.PictureBox
    Friend WithEvents MessageMark As System.Windows.Forms.PictureBox
    Friend WithEvents 設定SToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents Milwa_Sw As System.Windows.Forms.ToolStripComboBox
    Friend WithEvents Wide_Sw As System.Windows.Forms.ToolStripComboBox
    Friend WithEvents Size_Sw As System.Windows.Forms.ToolStripComboBox
    Friend WithEvents ToolStripSeparator1 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents Type_Sw As System.Windows.Forms.ToolStripComboBox
    Friend WithEvents ToolStripSeparator2 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents KeySetting As System.Windows.Forms.ToolStripComboBox
    Friend WithEvents Key_Panel As System.Windows.Forms.Panel
    Friend WithEvents Key_Down As System.Windows.Forms.PictureBox
    Friend WithEvents Key_Right As System.Windows.Forms.PictureBox
    Friend WithEvents Key_Left As System.Windows.Forms.PictureBox
    Friend WithEvents Key_Up As System.Windows.Forms.PictureBox
    Friend WithEvents ファイル出力ToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ViewGrp_ExportBox As System.Windows.Forms.PictureBox
    Friend WithEvents BackImage_TypeSw As System.Windows.Forms.ToolStripComboBox
    Friend WithEvents NowPosPrintSw As System.Windows.Forms.ToolStripComboBox
    Friend WithEvents ToolStripSeparator3 As ToolStripSeparator
    Friend WithEvents MessageBoard As Panel
    Friend WithEvents Panel_White As Panel
    Friend WithEvents Panel_Black As Panel
    Friend WithEvents Label_NowPos As Label
    Friend WithEvents Label_FloorName As Label
End Class
