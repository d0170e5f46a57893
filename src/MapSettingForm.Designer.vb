<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class MapSettingForm
    Inherits System.Windows.Forms.Form

    'フォームがコンポーネントの一覧をクリーンアップするために dispose をオーバーライドします。
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        Try
            If disposing AndAlso components IsNot Nothing Then
                components.Dispose()
            End If
        Finally
            MyBase.Dispose(disposing)
        End Try
    End Sub

    'Windows フォーム デザイナで必要です。
    Private components As System.ComponentModel.IContainer


    'メモ: 以下のプロシージャは Windows フォーム デザイナで必要です。
    'Windows フォーム デザイナを使用して変更できます。  
    'コード エディタを使って変更しないでください。
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(MapSettingForm))
        Me.btnOK = New System.Windows.Forms.Button()
        Me.btnCancel = New System.Windows.Forms.Button()
        Me.Label1 = New System.Windows.Forms.Label()
        Me.Label2 = New System.Windows.Forms.Label()
        Me.Panel1 = New System.Windows.Forms.Panel()
        Me.MapScreen_Yohaku = New System.Windows.Forms.NumericUpDown()
        Me.Label7 = New System.Windows.Forms.Label()
        Me.Set_MapcreenSize_Y_Max = New System.Windows.Forms.NumericUpDown()
        Me.MapcreenSize_Max_txt = New System.Windows.Forms.Label()
        Me.Set_MapcreenSize_X_Max = New System.Windows.Forms.NumericUpDown()
        Me.Label6 = New System.Windows.Forms.Label()
        Me.Set_map_max_floor = New System.Windows.Forms.NumericUpDown()
        Me.Set_MapSizeY = New System.Windows.Forms.NumericUpDown()
        Me.Set_MapSizeX = New System.Windows.Forms.NumericUpDown()
        Me.Label5 = New System.Windows.Forms.Label()
        Me.Set_map_Loop_Type = New System.Windows.Forms.ComboBox()
        Me.Label4 = New System.Windows.Forms.Label()
        Me.Set_map_XY_Type = New System.Windows.Forms.ComboBox()
        Me.Label3 = New System.Windows.Forms.Label()
        Me.ItemPanel = New System.Windows.Forms.Panel()
        Me.icon_page = New System.Windows.Forms.PictureBox()
        Me.ItemList_PageUp_btn = New System.Windows.Forms.PictureBox()
        Me.ItemList_Page = New System.Windows.Forms.Label()
        Me.ItemList_PageDown_btn = New System.Windows.Forms.PictureBox()
        Me.ItemList = New System.Windows.Forms.PictureBox()
        Me.Label8 = New System.Windows.Forms.Label()
        Me.Label9 = New System.Windows.Forms.Label()
        Me.Label10 = New System.Windows.Forms.Label()
        Me.Panel1.SuspendLayout()
        CType(Me.MapScreen_Yohaku, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.Set_MapcreenSize_Y_Max, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.Set_MapcreenSize_X_Max, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.Set_map_max_floor, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.Set_MapSizeY, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.Set_MapSizeX, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.ItemPanel.SuspendLayout()
        CType(Me.icon_page, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.ItemList_PageUp_btn, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.ItemList_PageDown_btn, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.ItemList, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'btnOK
        '
        Me.btnOK.Location = New System.Drawing.Point(583, 364)
        Me.btnOK.Name = "btnOK"
        Me.btnOK.Size = New System.Drawing.Size(75, 23)
        Me.btnOK.TabIndex = 0
        Me.btnOK.Text = "OK"
        Me.btnOK.UseVisualStyleBackColor = True
        '
        'btnCancel
        '
        Me.btnCancel.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.btnCancel.Location = New System.Drawing.Point(664, 364)
        Me.btnCancel.Name = "btnCancel"
        Me.btnCancel.Size = New System.Drawing.Size(75, 23)
        Me.btnCancel.TabIndex = 1
        Me.btnCancel.Text = "キャンセル"
        Me.btnCancel.UseVisualStyleBackColor = True
        '
        'Label1
        '
        Me.Label1.AutoSize = True
        Me.Label1.Font = New System.Drawing.Font("MS UI Gothic", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.Label1.Location = New System.Drawing.Point(12, 7)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(69, 12)
        Me.Label1.TabIndex = 2
        Me.Label1.Text = "マップのサイズ"
        '
        'Label2
        '
        Me.Label2.AutoSize = True
        Me.Label2.Font = New System.Drawing.Font("MS UI Gothic", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.Label2.Location = New System.Drawing.Point(169, 7)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(23, 12)
        Me.Label2.TabIndex = 4
        Me.Label2.Text = "縦："
        '
        'Panel1
        '
        Me.Panel1.Controls.Add(Me.MapScreen_Yohaku)
        Me.Panel1.Controls.Add(Me.Label7)
        Me.Panel1.Controls.Add(Me.Set_MapcreenSize_Y_Max)
        Me.Panel1.Controls.Add(Me.Set_MapcreenSize_X_Max)
        Me.Panel1.Controls.Add(Me.Label6)
        Me.Panel1.Controls.Add(Me.Set_map_max_floor)
        Me.Panel1.Controls.Add(Me.Set_MapSizeY)
        Me.Panel1.Controls.Add(Me.Set_MapSizeX)
        Me.Panel1.Controls.Add(Me.Label5)
        Me.Panel1.Controls.Add(Me.Set_map_Loop_Type)
        Me.Panel1.Controls.Add(Me.Label4)
        Me.Panel1.Controls.Add(Me.Set_map_XY_Type)
        Me.Panel1.Controls.Add(Me.Label3)
        Me.Panel1.Controls.Add(Me.Label1)
        Me.Panel1.Controls.Add(Me.Label2)
        Me.Panel1.Controls.Add(Me.Label8)
        Me.Panel1.Controls.Add(Me.Label9)
        Me.Panel1.Controls.Add(Me.Label10)
        Me.Panel1.Controls.Add(Me.MapcreenSize_Max_txt)
        Me.Panel1.Location = New System.Drawing.Point(12, 4)
        Me.Panel1.Name = "Panel1"
        Me.Panel1.Size = New System.Drawing.Size(741, 104)
        Me.Panel1.TabIndex = 0
        '
        'MapScreen_Yohaku
        '
        Me.MapScreen_Yohaku.ImeMode = System.Windows.Forms.ImeMode.Disable
        Me.MapScreen_Yohaku.Location = New System.Drawing.Point(393, 31)
        Me.MapScreen_Yohaku.Maximum = New Decimal(New Integer() {50, 0, 0, 0})
        Me.MapScreen_Yohaku.Minimum = New Decimal(New Integer() {5, 0, 0, 0})
        Me.MapScreen_Yohaku.Name = "MapScreen_Yohaku"
        Me.MapScreen_Yohaku.Size = New System.Drawing.Size(51, 19)
        Me.MapScreen_Yohaku.TabIndex = 7
        Me.MapScreen_Yohaku.Value = New Decimal(New Integer() {20, 0, 0, 0})
        '
        'Label7
        '
        Me.Label7.AutoSize = True
        Me.Label7.Font = New System.Drawing.Font("MS UI Gothic", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.Label7.Location = New System.Drawing.Point(258, 33)
        Me.Label7.Name = "Label7"
        Me.Label7.Size = New System.Drawing.Size(107, 12)
        Me.Label7.TabIndex = 15
        Me.Label7.Text = "マップスクリーンの余白"
        '
        'Set_MapcreenSize_Y_Max
        '
        Me.Set_MapcreenSize_Y_Max.ImeMode = System.Windows.Forms.ImeMode.Disable
        Me.Set_MapcreenSize_Y_Max.Location = New System.Drawing.Point(486, 7)
        Me.Set_MapcreenSize_Y_Max.Minimum = New Decimal(New Integer() {20, 0, 0, 0})
        Me.Set_MapcreenSize_Y_Max.Name = "Set_MapcreenSize_Y_Max"
        Me.Set_MapcreenSize_Y_Max.Size = New System.Drawing.Size(51, 19)
        Me.Set_MapcreenSize_Y_Max.TabIndex = 6
        Me.Set_MapcreenSize_Y_Max.Value = New Decimal(New Integer() {20, 0, 0, 0})
        '
        'MapcreenSize_Max_txt
        '
        Me.MapcreenSize_Max_txt.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.MapcreenSize_Max_txt.AutoSize = True
        Me.MapcreenSize_Max_txt.Font = New System.Drawing.Font("MS UI Gothic", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.MapcreenSize_Max_txt.Location = New System.Drawing.Point(447, 9)
        Me.MapcreenSize_Max_txt.Name = "MapcreenSize_Max_txt"
        Me.MapcreenSize_Max_txt.Size = New System.Drawing.Size(17, 12)
        Me.MapcreenSize_Max_txt.TabIndex = 13
        Me.MapcreenSize_Max_txt.Text = "×"
        '
        'Set_MapcreenSize_X_Max
        '
        Me.Set_MapcreenSize_X_Max.ImeMode = System.Windows.Forms.ImeMode.Disable
        Me.Set_MapcreenSize_X_Max.Location = New System.Drawing.Point(393, 7)
        Me.Set_MapcreenSize_X_Max.Minimum = New Decimal(New Integer() {20, 0, 0, 0})
        Me.Set_MapcreenSize_X_Max.Name = "Set_MapcreenSize_X_Max"
        Me.Set_MapcreenSize_X_Max.Size = New System.Drawing.Size(51, 19)
        Me.Set_MapcreenSize_X_Max.TabIndex = 5
        Me.Set_MapcreenSize_X_Max.Value = New Decimal(New Integer() {20, 0, 0, 0})
        '
        'Label6
        '
        Me.Label6.AutoSize = True
        Me.Label6.Font = New System.Drawing.Font("MS UI Gothic", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.Label6.Location = New System.Drawing.Point(258, 9)
        Me.Label6.Name = "Label6"
        Me.Label6.Size = New System.Drawing.Size(112, 12)
        Me.Label6.TabIndex = 12
        Me.Label6.Text = "マップ表示枠の最大値"
        '
        'Set_map_max_floor
        '
        Me.Set_map_max_floor.ImeMode = System.Windows.Forms.ImeMode.Disable
        Me.Set_map_max_floor.Location = New System.Drawing.Point(104, 79)
        Me.Set_map_max_floor.Maximum = New Decimal(New Integer() {30, 0, 0, 0})
        Me.Set_map_max_floor.Minimum = New Decimal(New Integer() {1, 0, 0, 0})
        Me.Set_map_max_floor.Name = "Set_map_max_floor"
        Me.Set_map_max_floor.Size = New System.Drawing.Size(51, 19)
        Me.Set_map_max_floor.TabIndex = 4
        Me.Set_map_max_floor.Value = New Decimal(New Integer() {1, 0, 0, 0})
        '
        'Set_MapSizeY
        '
        Me.Set_MapSizeY.ImeMode = System.Windows.Forms.ImeMode.Disable
        Me.Set_MapSizeY.Location = New System.Drawing.Point(191, 5)
        Me.Set_MapSizeY.Minimum = New Decimal(New Integer() {1, 0, 0, 0})
        Me.Set_MapSizeY.Name = "Set_MapSizeY"
        Me.Set_MapSizeY.Size = New System.Drawing.Size(51, 19)
        Me.Set_MapSizeY.TabIndex = 1
        Me.Set_MapSizeY.Value = New Decimal(New Integer() {1, 0, 0, 0})
        '
        'Set_MapSizeX
        '
        Me.Set_MapSizeX.ImeMode = System.Windows.Forms.ImeMode.Disable
        Me.Set_MapSizeX.Location = New System.Drawing.Point(104, 5)
        Me.Set_MapSizeX.Minimum = New Decimal(New Integer() {1, 0, 0, 0})
        Me.Set_MapSizeX.Name = "Set_MapSizeX"
        Me.Set_MapSizeX.Size = New System.Drawing.Size(51, 19)
        Me.Set_MapSizeX.TabIndex = 0
        Me.Set_MapSizeX.Value = New Decimal(New Integer() {1, 0, 0, 0})
        '
        'Label5
        '
        Me.Label5.AutoSize = True
        Me.Label5.Font = New System.Drawing.Font("MS UI Gothic", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.Label5.Location = New System.Drawing.Point(12, 81)
        Me.Label5.Name = "Label5"
        Me.Label5.Size = New System.Drawing.Size(41, 12)
        Me.Label5.TabIndex = 10
        Me.Label5.Text = "階層数"
        '
        'Set_map_Loop_Type
        '
        Me.Set_map_Loop_Type.FormattingEnabled = True
        Me.Set_map_Loop_Type.ImeMode = System.Windows.Forms.ImeMode.NoControl
        Me.Set_map_Loop_Type.Location = New System.Drawing.Point(104, 54)
        Me.Set_map_Loop_Type.Name = "Set_map_Loop_Type"
        Me.Set_map_Loop_Type.Size = New System.Drawing.Size(140, 20)
        Me.Set_map_Loop_Type.TabIndex = 3
        '
        'Label4
        '
        Me.Label4.AutoSize = True
        Me.Label4.Font = New System.Drawing.Font("MS UI Gothic", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.Label4.Location = New System.Drawing.Point(12, 57)
        Me.Label4.Name = "Label4"
        Me.Label4.Size = New System.Drawing.Size(69, 12)
        Me.Label4.TabIndex = 8
        Me.Label4.Text = "マップのループ"
        '
        'Set_map_XY_Type
        '
        Me.Set_map_XY_Type.FormattingEnabled = True
        Me.Set_map_XY_Type.Location = New System.Drawing.Point(104, 30)
        Me.Set_map_XY_Type.Name = "Set_map_XY_Type"
        Me.Set_map_XY_Type.Size = New System.Drawing.Size(140, 20)
        Me.Set_map_XY_Type.TabIndex = 2
        '
        'Label3
        '
        Me.Label3.AutoSize = True
        Me.Label3.Font = New System.Drawing.Font("MS UI Gothic", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.Label3.Location = New System.Drawing.Point(12, 33)
        Me.Label3.Name = "Label3"
        Me.Label3.Size = New System.Drawing.Size(90, 12)
        Me.Label3.TabIndex = 6
        Me.Label3.Text = "マップ座標のタイプ"
        '
        'ItemPanel
        '
        Me.ItemPanel.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.ItemPanel.Controls.Add(Me.icon_page)
        Me.ItemPanel.Controls.Add(Me.ItemList_PageUp_btn)
        Me.ItemPanel.Controls.Add(Me.btnCancel)
        Me.ItemPanel.Controls.Add(Me.btnOK)
        Me.ItemPanel.Controls.Add(Me.ItemList_Page)
        Me.ItemPanel.Controls.Add(Me.ItemList_PageDown_btn)
        Me.ItemPanel.Controls.Add(Me.ItemList)
        Me.ItemPanel.Location = New System.Drawing.Point(12, 113)
        Me.ItemPanel.Name = "ItemPanel"
        Me.ItemPanel.Size = New System.Drawing.Size(746, 394)
        Me.ItemPanel.TabIndex = 8
        '
        'icon_page
        '
        Me.icon_page.BackColor = System.Drawing.SystemColors.Control
        Me.icon_page.Cursor = System.Windows.Forms.Cursors.Hand
        Me.icon_page.Location = New System.Drawing.Point(330, 371)
        Me.icon_page.Name = "icon_page"
        Me.icon_page.Size = New System.Drawing.Size(80, 16)
        Me.icon_page.TabIndex = 9
        Me.icon_page.TabStop = False
        '
        'ItemList_PageUp_btn
        '
        Me.ItemList_PageUp_btn.Cursor = System.Windows.Forms.Cursors.Hand
        Me.ItemList_PageUp_btn.Location = New System.Drawing.Point(389, 353)
        Me.ItemList_PageUp_btn.Name = "ItemList_PageUp_btn"
        Me.ItemList_PageUp_btn.Size = New System.Drawing.Size(14, 14)
        Me.ItemList_PageUp_btn.TabIndex = 2
        Me.ItemList_PageUp_btn.TabStop = False
        '
        'ItemList_Page
        '
        Me.ItemList_Page.BackColor = System.Drawing.Color.White
        Me.ItemList_Page.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.ItemList_Page.Font = New System.Drawing.Font("MS UI Gothic", 9.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.ItemList_Page.ImageAlign = System.Drawing.ContentAlignment.TopCenter
        Me.ItemList_Page.Location = New System.Drawing.Point(355, 352)
        Me.ItemList_Page.Name = "ItemList_Page"
        Me.ItemList_Page.Size = New System.Drawing.Size(32, 16)
        Me.ItemList_Page.TabIndex = 3
        Me.ItemList_Page.Text = "Page"
        Me.ItemList_Page.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'ItemList_PageDown_btn
        '
        Me.ItemList_PageDown_btn.Cursor = System.Windows.Forms.Cursors.Hand
        Me.ItemList_PageDown_btn.Location = New System.Drawing.Point(339, 353)
        Me.ItemList_PageDown_btn.Name = "ItemList_PageDown_btn"
        Me.ItemList_PageDown_btn.Size = New System.Drawing.Size(14, 14)
        Me.ItemList_PageDown_btn.TabIndex = 1
        Me.ItemList_PageDown_btn.TabStop = False
        '
        'ItemList
        '
        Me.ItemList.BackColor = System.Drawing.Color.Gainsboro
        Me.ItemList.Location = New System.Drawing.Point(3, 3)
        Me.ItemList.Name = "ItemList"
        Me.ItemList.Size = New System.Drawing.Size(736, 346)
        Me.ItemList.TabIndex = 0
        Me.ItemList.TabStop = False
        '
        'Label8
        '
        Me.Label8.AutoSize = True
        Me.Label8.Font = New System.Drawing.Font("MS UI Gothic", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.Label8.Location = New System.Drawing.Point(82, 7)
        Me.Label8.Name = "Label8"
        Me.Label8.Size = New System.Drawing.Size(23, 12)
        Me.Label8.TabIndex = 16
        Me.Label8.Text = "横："
        '
        'Label9
        '
        Me.Label9.AutoSize = True
        Me.Label9.Font = New System.Drawing.Font("MS UI Gothic", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.Label9.Location = New System.Drawing.Point(372, 9)
        Me.Label9.Name = "Label9"
        Me.Label9.Size = New System.Drawing.Size(23, 12)
        Me.Label9.TabIndex = 17
        Me.Label9.Text = "横："
        '
        'Label10
        '
        Me.Label10.AutoSize = True
        Me.Label10.Font = New System.Drawing.Font("MS UI Gothic", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.Label10.Location = New System.Drawing.Point(465, 9)
        Me.Label10.Name = "Label10"
        Me.Label10.Size = New System.Drawing.Size(23, 12)
        Me.Label10.TabIndex = 18
        Me.Label10.Text = "縦："
        '
        'MapSettingForm
        '
        Me.AcceptButton = Me.btnOK
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 12.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.CancelButton = Me.btnCancel
        Me.ClientSize = New System.Drawing.Size(768, 512)
        Me.Controls.Add(Me.Panel1)
        Me.Controls.Add(Me.ItemPanel)
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.MaximizeBox = False
        Me.Name = "MapSettingForm"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Text = "マップの設定"
        Me.Panel1.ResumeLayout(False)
        Me.Panel1.PerformLayout()
        CType(Me.MapScreen_Yohaku, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.Set_MapcreenSize_Y_Max, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.Set_MapcreenSize_X_Max, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.Set_map_max_floor, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.Set_MapSizeY, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.Set_MapSizeX, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ItemPanel.ResumeLayout(False)
        CType(Me.icon_page, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.ItemList_PageUp_btn, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.ItemList_PageDown_btn, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.ItemList, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents btnOK As System.Windows.Forms.Button
    Friend WithEvents btnCancel As System.Windows.Forms.Button
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents Label2 As System.Windows.Forms.Label
    Friend WithEvents Panel1 As System.Windows.Forms.Panel
    Friend WithEvents Label3 As System.Windows.Forms.Label
    Friend WithEvents Set_map_XY_Type As System.Windows.Forms.ComboBox
    Friend WithEvents Set_map_Loop_Type As System.Windows.Forms.ComboBox
    Friend WithEvents Label4 As System.Windows.Forms.Label
    Friend WithEvents Label5 As System.Windows.Forms.Label
    Friend WithEvents Set_MapSizeX As System.Windows.Forms.NumericUpDown
    Friend WithEvents Set_MapSizeY As System.Windows.Forms.NumericUpDown
    Friend WithEvents Set_map_max_floor As System.Windows.Forms.NumericUpDown
    Private WithEvents ItemPanel As System.Windows.Forms.Panel
    Private WithEvents ItemList_PageUp_btn As System.Windows.Forms.PictureBox
    Private WithEvents ItemList_Page As System.Windows.Forms.Label
    Private WithEvents ItemList_PageDown_btn As System.Windows.Forms.PictureBox
    Private WithEvents ItemList As System.Windows.Forms.PictureBox
    Friend WithEvents MapcreenSize_Max_txt As System.Windows.Forms.Label
    Friend WithEvents Set_MapcreenSize_X_Max As System.Windows.Forms.NumericUpDown
    Friend WithEvents Label6 As System.Windows.Forms.Label
    Friend WithEvents Set_MapcreenSize_Y_Max As System.Windows.Forms.NumericUpDown
    Friend WithEvents MapScreen_Yohaku As System.Windows.Forms.NumericUpDown
    Friend WithEvents Label7 As System.Windows.Forms.Label
    Friend WithEvents icon_page As System.Windows.Forms.PictureBox
    Friend WithEvents Label8 As System.Windows.Forms.Label
    Friend WithEvents Label9 As System.Windows.Forms.Label
    Friend WithEvents Label10 As System.Windows.Forms.Label
End Class
