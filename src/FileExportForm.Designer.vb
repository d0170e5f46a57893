<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class FileExportForm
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

    'Windows フォーム デザイナーで必要です。
    Private components As System.ComponentModel.IContainer

    'メモ: 以下のプロシージャは Windows フォーム デザイナーで必要です。
    'Windows フォーム デザイナーを使用して変更できます。  
    'コード エディターを使って変更しないでください。
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(FileExportForm))
        Me.btnCancel = New System.Windows.Forms.Button()
        Me.Label5 = New System.Windows.Forms.Label()
        Me.MsgMarkTypeList_Export = New System.Windows.Forms.ComboBox()
        Me.Label1 = New System.Windows.Forms.Label()
        Me.Label2 = New System.Windows.Forms.Label()
        Me.MessageMarkPrint_Sw_Export = New System.Windows.Forms.ComboBox()
        Me.PartsTypeList_Export = New System.Windows.Forms.ComboBox()
        Me.Label6 = New System.Windows.Forms.Label()
        Me.PartsSizeList_Export = New System.Windows.Forms.ComboBox()
        Me.NowPosPrint_Sw_Export = New System.Windows.Forms.ComboBox()
        Me.Label3 = New System.Windows.Forms.Label()
        Me.Label4 = New System.Windows.Forms.Label()
        Me.MapArea_Export = New System.Windows.Forms.ComboBox()
        Me.Label8 = New System.Windows.Forms.Label()
        Me.Panel1 = New System.Windows.Forms.Panel()
        Me.Moji_Sw_Export = New System.Windows.Forms.ComboBox()
        Me.Label17 = New System.Windows.Forms.Label()
        Me.Object_Sw_Export = New System.Windows.Forms.ComboBox()
        Me.Label16 = New System.Windows.Forms.Label()
        Me.Space_Sw_Export = New System.Windows.Forms.ComboBox()
        Me.Label15 = New System.Windows.Forms.Label()
        Me.Yuka_Sw_Export = New System.Windows.Forms.ComboBox()
        Me.Label14 = New System.Windows.Forms.Label()
        Me.Label10 = New System.Windows.Forms.Label()
        Me.Label11 = New System.Windows.Forms.Label()
        Me.HtmlColorList_Export = New System.Windows.Forms.ComboBox()
        Me.Panel2 = New System.Windows.Forms.Panel()
        Me.Label9 = New System.Windows.Forms.Label()
        Me.Label7 = New System.Windows.Forms.Label()
        Me.AllOrSelectArea_Export = New System.Windows.Forms.ComboBox()
        Me.Type_Export = New System.Windows.Forms.ComboBox()
        Me.HDD_Save_Btn = New System.Windows.Forms.Button()
        Me.MapDataExp_btn = New System.Windows.Forms.Button()
        Me.Panel3 = New System.Windows.Forms.Panel()
        Me.ViewGrp_Sw_Label = New System.Windows.Forms.Label()
        Me.ViewGrp_Sw = New System.Windows.Forms.ComboBox()
        Me.ExternalStyleSheet_FileName_Export = New System.Windows.Forms.Label()
        Me.ExternalStyleSheet_FileName_OpenBtn = New System.Windows.Forms.Button()
        Me.Label13 = New System.Windows.Forms.Label()
        Me.ExternalStyleSheet_Export = New System.Windows.Forms.ComboBox()
        Me.Label12 = New System.Windows.Forms.Label()
        Me.Panel1.SuspendLayout()
        Me.Panel2.SuspendLayout()
        Me.Panel3.SuspendLayout()
        Me.SuspendLayout()
        '
        'btnCancel
        '
        Me.btnCancel.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.btnCancel.Location = New System.Drawing.Point(546, 64)
        Me.btnCancel.Name = "btnCancel"
        Me.btnCancel.Size = New System.Drawing.Size(90, 23)
        Me.btnCancel.TabIndex = 1
        Me.btnCancel.Text = "閉じる"
        Me.btnCancel.UseVisualStyleBackColor = True
        '
        'Label5
        '
        Me.Label5.AutoSize = True
        Me.Label5.Location = New System.Drawing.Point(12, 9)
        Me.Label5.Name = "Label5"
        Me.Label5.Size = New System.Drawing.Size(194, 12)
        Me.Label5.TabIndex = 23
        Me.Label5.Text = "マップデータを外部ファイルに保存します。"
        '
        'MsgMarkTypeList_Export
        '
        Me.MsgMarkTypeList_Export.FormattingEnabled = True
        Me.MsgMarkTypeList_Export.Location = New System.Drawing.Point(135, 115)
        Me.MsgMarkTypeList_Export.Name = "MsgMarkTypeList_Export"
        Me.MsgMarkTypeList_Export.Size = New System.Drawing.Size(160, 20)
        Me.MsgMarkTypeList_Export.TabIndex = 3
        '
        'Label1
        '
        Me.Label1.AutoSize = True
        Me.Label1.Font = New System.Drawing.Font("MS UI Gothic", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.Label1.Location = New System.Drawing.Point(14, 144)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(111, 12)
        Me.Label1.TabIndex = 16
        Me.Label1.Text = "メッセージマークの表示"
        '
        'Label2
        '
        Me.Label2.AutoSize = True
        Me.Label2.Font = New System.Drawing.Font("MS UI Gothic", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.Label2.Location = New System.Drawing.Point(14, 118)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(113, 12)
        Me.Label2.TabIndex = 15
        Me.Label2.Text = "メッセージマークのタイプ"
        '
        'MessageMarkPrint_Sw_Export
        '
        Me.MessageMarkPrint_Sw_Export.FormattingEnabled = True
        Me.MessageMarkPrint_Sw_Export.ImeMode = System.Windows.Forms.ImeMode.NoControl
        Me.MessageMarkPrint_Sw_Export.Location = New System.Drawing.Point(135, 141)
        Me.MessageMarkPrint_Sw_Export.Name = "MessageMarkPrint_Sw_Export"
        Me.MessageMarkPrint_Sw_Export.Size = New System.Drawing.Size(160, 20)
        Me.MessageMarkPrint_Sw_Export.TabIndex = 4
        '
        'PartsTypeList_Export
        '
        Me.PartsTypeList_Export.FormattingEnabled = True
        Me.PartsTypeList_Export.ImeMode = System.Windows.Forms.ImeMode.NoControl
        Me.PartsTypeList_Export.Location = New System.Drawing.Point(135, 89)
        Me.PartsTypeList_Export.Name = "PartsTypeList_Export"
        Me.PartsTypeList_Export.Size = New System.Drawing.Size(160, 20)
        Me.PartsTypeList_Export.TabIndex = 2
        '
        'Label6
        '
        Me.Label6.AutoSize = True
        Me.Label6.Font = New System.Drawing.Font("MS UI Gothic", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.Label6.Location = New System.Drawing.Point(14, 170)
        Me.Label6.Name = "Label6"
        Me.Label6.Size = New System.Drawing.Size(113, 12)
        Me.Label6.TabIndex = 20
        Me.Label6.Text = "現在地マーカーの表示"
        '
        'PartsSizeList_Export
        '
        Me.PartsSizeList_Export.FormattingEnabled = True
        Me.PartsSizeList_Export.Location = New System.Drawing.Point(135, 63)
        Me.PartsSizeList_Export.Name = "PartsSizeList_Export"
        Me.PartsSizeList_Export.Size = New System.Drawing.Size(160, 20)
        Me.PartsSizeList_Export.TabIndex = 1
        '
        'NowPosPrint_Sw_Export
        '
        Me.NowPosPrint_Sw_Export.FormattingEnabled = True
        Me.NowPosPrint_Sw_Export.ImeMode = System.Windows.Forms.ImeMode.NoControl
        Me.NowPosPrint_Sw_Export.Location = New System.Drawing.Point(135, 167)
        Me.NowPosPrint_Sw_Export.Name = "NowPosPrint_Sw_Export"
        Me.NowPosPrint_Sw_Export.Size = New System.Drawing.Size(160, 20)
        Me.NowPosPrint_Sw_Export.TabIndex = 5
        '
        'Label3
        '
        Me.Label3.AutoSize = True
        Me.Label3.Font = New System.Drawing.Font("MS UI Gothic", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.Label3.Location = New System.Drawing.Point(14, 66)
        Me.Label3.Name = "Label3"
        Me.Label3.Size = New System.Drawing.Size(73, 12)
        Me.Label3.TabIndex = 11
        Me.Label3.Text = "パーツのサイズ"
        '
        'Label4
        '
        Me.Label4.AutoSize = True
        Me.Label4.Font = New System.Drawing.Font("MS UI Gothic", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.Label4.Location = New System.Drawing.Point(14, 92)
        Me.Label4.Name = "Label4"
        Me.Label4.Size = New System.Drawing.Size(70, 12)
        Me.Label4.TabIndex = 12
        Me.Label4.Text = "パーツのタイプ"
        '
        'MapArea_Export
        '
        Me.MapArea_Export.FormattingEnabled = True
        Me.MapArea_Export.Location = New System.Drawing.Point(135, 37)
        Me.MapArea_Export.Name = "MapArea_Export"
        Me.MapArea_Export.Size = New System.Drawing.Size(160, 20)
        Me.MapArea_Export.TabIndex = 0
        '
        'Label8
        '
        Me.Label8.AutoSize = True
        Me.Label8.Font = New System.Drawing.Font("MS UI Gothic", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.Label8.Location = New System.Drawing.Point(14, 40)
        Me.Label8.Name = "Label8"
        Me.Label8.Size = New System.Drawing.Size(53, 12)
        Me.Label8.TabIndex = 22
        Me.Label8.Text = "出力範囲"
        '
        'Panel1
        '
        Me.Panel1.BackColor = System.Drawing.SystemColors.Control
        Me.Panel1.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.Panel1.Controls.Add(Me.Moji_Sw_Export)
        Me.Panel1.Controls.Add(Me.Label17)
        Me.Panel1.Controls.Add(Me.Object_Sw_Export)
        Me.Panel1.Controls.Add(Me.Label16)
        Me.Panel1.Controls.Add(Me.Space_Sw_Export)
        Me.Panel1.Controls.Add(Me.Label15)
        Me.Panel1.Controls.Add(Me.Yuka_Sw_Export)
        Me.Panel1.Controls.Add(Me.Label14)
        Me.Panel1.Controls.Add(Me.Label10)
        Me.Panel1.Controls.Add(Me.Label8)
        Me.Panel1.Controls.Add(Me.MapArea_Export)
        Me.Panel1.Controls.Add(Me.Label4)
        Me.Panel1.Controls.Add(Me.Label3)
        Me.Panel1.Controls.Add(Me.NowPosPrint_Sw_Export)
        Me.Panel1.Controls.Add(Me.PartsSizeList_Export)
        Me.Panel1.Controls.Add(Me.Label6)
        Me.Panel1.Controls.Add(Me.PartsTypeList_Export)
        Me.Panel1.Controls.Add(Me.MessageMarkPrint_Sw_Export)
        Me.Panel1.Controls.Add(Me.Label2)
        Me.Panel1.Controls.Add(Me.Label1)
        Me.Panel1.Controls.Add(Me.MsgMarkTypeList_Export)
        Me.Panel1.Location = New System.Drawing.Point(14, 99)
        Me.Panel1.Name = "Panel1"
        Me.Panel1.Size = New System.Drawing.Size(308, 304)
        Me.Panel1.TabIndex = 22
        '
        'Moji_Sw_Export
        '
        Me.Moji_Sw_Export.FormattingEnabled = True
        Me.Moji_Sw_Export.ImeMode = System.Windows.Forms.ImeMode.NoControl
        Me.Moji_Sw_Export.Location = New System.Drawing.Point(135, 271)
        Me.Moji_Sw_Export.Name = "Moji_Sw_Export"
        Me.Moji_Sw_Export.Size = New System.Drawing.Size(160, 20)
        Me.Moji_Sw_Export.TabIndex = 9
        '
        'Label17
        '
        Me.Label17.AutoSize = True
        Me.Label17.Font = New System.Drawing.Font("MS UI Gothic", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.Label17.Location = New System.Drawing.Point(14, 274)
        Me.Label17.Name = "Label17"
        Me.Label17.Size = New System.Drawing.Size(63, 12)
        Me.Label17.TabIndex = 34
        Me.Label17.Text = "文字の表示"
        '
        'Object_Sw_Export
        '
        Me.Object_Sw_Export.FormattingEnabled = True
        Me.Object_Sw_Export.ImeMode = System.Windows.Forms.ImeMode.NoControl
        Me.Object_Sw_Export.Location = New System.Drawing.Point(135, 245)
        Me.Object_Sw_Export.Name = "Object_Sw_Export"
        Me.Object_Sw_Export.Size = New System.Drawing.Size(160, 20)
        Me.Object_Sw_Export.TabIndex = 8
        '
        'Label16
        '
        Me.Label16.AutoSize = True
        Me.Label16.Font = New System.Drawing.Font("MS UI Gothic", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.Label16.Location = New System.Drawing.Point(14, 248)
        Me.Label16.Name = "Label16"
        Me.Label16.Size = New System.Drawing.Size(51, 12)
        Me.Label16.TabIndex = 32
        Me.Label16.Text = "物の表示"
        '
        'Space_Sw_Export
        '
        Me.Space_Sw_Export.FormattingEnabled = True
        Me.Space_Sw_Export.ImeMode = System.Windows.Forms.ImeMode.NoControl
        Me.Space_Sw_Export.Location = New System.Drawing.Point(135, 219)
        Me.Space_Sw_Export.Name = "Space_Sw_Export"
        Me.Space_Sw_Export.Size = New System.Drawing.Size(160, 20)
        Me.Space_Sw_Export.TabIndex = 7
        '
        'Label15
        '
        Me.Label15.AutoSize = True
        Me.Label15.Font = New System.Drawing.Font("MS UI Gothic", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.Label15.Location = New System.Drawing.Point(14, 222)
        Me.Label15.Name = "Label15"
        Me.Label15.Size = New System.Drawing.Size(63, 12)
        Me.Label15.TabIndex = 30
        Me.Label15.Text = "空間の表示"
        '
        'Yuka_Sw_Export
        '
        Me.Yuka_Sw_Export.FormattingEnabled = True
        Me.Yuka_Sw_Export.ImeMode = System.Windows.Forms.ImeMode.NoControl
        Me.Yuka_Sw_Export.Location = New System.Drawing.Point(135, 193)
        Me.Yuka_Sw_Export.Name = "Yuka_Sw_Export"
        Me.Yuka_Sw_Export.Size = New System.Drawing.Size(160, 20)
        Me.Yuka_Sw_Export.TabIndex = 6
        '
        'Label14
        '
        Me.Label14.AutoSize = True
        Me.Label14.Font = New System.Drawing.Font("MS UI Gothic", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.Label14.Location = New System.Drawing.Point(14, 196)
        Me.Label14.Name = "Label14"
        Me.Label14.Size = New System.Drawing.Size(51, 12)
        Me.Label14.TabIndex = 27
        Me.Label14.Text = "床の表示"
        '
        'Label10
        '
        Me.Label10.BackColor = System.Drawing.Color.LightGray
        Me.Label10.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.Label10.Font = New System.Drawing.Font("MS UI Gothic", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.Label10.Location = New System.Drawing.Point(14, 9)
        Me.Label10.Name = "Label10"
        Me.Label10.Size = New System.Drawing.Size(281, 20)
        Me.Label10.TabIndex = 25
        Me.Label10.Text = "マップの出力設定"
        Me.Label10.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'Label11
        '
        Me.Label11.AutoSize = True
        Me.Label11.Font = New System.Drawing.Font("MS UI Gothic", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.Label11.Location = New System.Drawing.Point(14, 97)
        Me.Label11.Name = "Label11"
        Me.Label11.Size = New System.Drawing.Size(41, 12)
        Me.Label11.TabIndex = 27
        Me.Label11.Text = "背景色"
        '
        'HtmlColorList_Export
        '
        Me.HtmlColorList_Export.FormattingEnabled = True
        Me.HtmlColorList_Export.ImeMode = System.Windows.Forms.ImeMode.NoControl
        Me.HtmlColorList_Export.Location = New System.Drawing.Point(135, 94)
        Me.HtmlColorList_Export.Name = "HtmlColorList_Export"
        Me.HtmlColorList_Export.Size = New System.Drawing.Size(160, 20)
        Me.HtmlColorList_Export.TabIndex = 3
        '
        'Panel2
        '
        Me.Panel2.Controls.Add(Me.Label9)
        Me.Panel2.Controls.Add(Me.Label7)
        Me.Panel2.Controls.Add(Me.AllOrSelectArea_Export)
        Me.Panel2.Controls.Add(Me.Type_Export)
        Me.Panel2.Location = New System.Drawing.Point(14, 32)
        Me.Panel2.Name = "Panel2"
        Me.Panel2.Size = New System.Drawing.Size(308, 61)
        Me.Panel2.TabIndex = 25
        '
        'Label9
        '
        Me.Label9.AutoSize = True
        Me.Label9.Font = New System.Drawing.Font("MS UI Gothic", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.Label9.Location = New System.Drawing.Point(11, 35)
        Me.Label9.Name = "Label9"
        Me.Label9.Size = New System.Drawing.Size(55, 12)
        Me.Label9.TabIndex = 24
        Me.Label9.Text = "出力フロア"
        '
        'Label7
        '
        Me.Label7.AutoSize = True
        Me.Label7.Font = New System.Drawing.Font("MS UI Gothic", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.Label7.Location = New System.Drawing.Point(11, 6)
        Me.Label7.Name = "Label7"
        Me.Label7.Size = New System.Drawing.Size(55, 12)
        Me.Label7.TabIndex = 23
        Me.Label7.Text = "出力タイプ"
        '
        'AllOrSelectArea_Export
        '
        Me.AllOrSelectArea_Export.FormattingEnabled = True
        Me.AllOrSelectArea_Export.Location = New System.Drawing.Point(77, 32)
        Me.AllOrSelectArea_Export.Name = "AllOrSelectArea_Export"
        Me.AllOrSelectArea_Export.Size = New System.Drawing.Size(220, 20)
        Me.AllOrSelectArea_Export.TabIndex = 1
        '
        'Type_Export
        '
        Me.Type_Export.FormattingEnabled = True
        Me.Type_Export.Location = New System.Drawing.Point(77, 3)
        Me.Type_Export.Name = "Type_Export"
        Me.Type_Export.Size = New System.Drawing.Size(220, 20)
        Me.Type_Export.TabIndex = 0
        '
        'HDD_Save_Btn
        '
        Me.HDD_Save_Btn.Location = New System.Drawing.Point(546, 33)
        Me.HDD_Save_Btn.Name = "HDD_Save_Btn"
        Me.HDD_Save_Btn.Size = New System.Drawing.Size(90, 23)
        Me.HDD_Save_Btn.TabIndex = 0
        Me.HDD_Save_Btn.Text = "保存"
        Me.HDD_Save_Btn.UseVisualStyleBackColor = True
        '
        'MapDataExp_btn
        '
        Me.MapDataExp_btn.Location = New System.Drawing.Point(328, 372)
        Me.MapDataExp_btn.Name = "MapDataExp_btn"
        Me.MapDataExp_btn.Size = New System.Drawing.Size(308, 23)
        Me.MapDataExp_btn.TabIndex = 2
        Me.MapDataExp_btn.Text = "マップ構成データ（方眼紙マッピング独自形式）を出力"
        Me.MapDataExp_btn.UseVisualStyleBackColor = True
        '
        'Panel3
        '
        Me.Panel3.BackColor = System.Drawing.SystemColors.Control
        Me.Panel3.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.Panel3.Controls.Add(Me.ViewGrp_Sw_Label)
        Me.Panel3.Controls.Add(Me.ViewGrp_Sw)
        Me.Panel3.Controls.Add(Me.ExternalStyleSheet_FileName_Export)
        Me.Panel3.Controls.Add(Me.ExternalStyleSheet_FileName_OpenBtn)
        Me.Panel3.Controls.Add(Me.Label13)
        Me.Panel3.Controls.Add(Me.ExternalStyleSheet_Export)
        Me.Panel3.Controls.Add(Me.Label12)
        Me.Panel3.Controls.Add(Me.Label11)
        Me.Panel3.Controls.Add(Me.HtmlColorList_Export)
        Me.Panel3.Location = New System.Drawing.Point(328, 99)
        Me.Panel3.Name = "Panel3"
        Me.Panel3.Size = New System.Drawing.Size(308, 267)
        Me.Panel3.TabIndex = 28
        '
        'ViewGrp_Sw_Label
        '
        Me.ViewGrp_Sw_Label.AutoSize = True
        Me.ViewGrp_Sw_Label.Font = New System.Drawing.Font("MS UI Gothic", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.ViewGrp_Sw_Label.Location = New System.Drawing.Point(14, 123)
        Me.ViewGrp_Sw_Label.Name = "ViewGrp_Sw_Label"
        Me.ViewGrp_Sw_Label.Size = New System.Drawing.Size(101, 12)
        Me.ViewGrp_Sw_Label.TabIndex = 30
        Me.ViewGrp_Sw_Label.Text = "3D表示画面の画像"
        '
        'ViewGrp_Sw
        '
        Me.ViewGrp_Sw.FormattingEnabled = True
        Me.ViewGrp_Sw.ImeMode = System.Windows.Forms.ImeMode.NoControl
        Me.ViewGrp_Sw.Location = New System.Drawing.Point(135, 120)
        Me.ViewGrp_Sw.Name = "ViewGrp_Sw"
        Me.ViewGrp_Sw.Size = New System.Drawing.Size(160, 20)
        Me.ViewGrp_Sw.TabIndex = 4
        '
        'ExternalStyleSheet_FileName_Export
        '
        Me.ExternalStyleSheet_FileName_Export.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.ExternalStyleSheet_FileName_Export.Location = New System.Drawing.Point(14, 63)
        Me.ExternalStyleSheet_FileName_Export.Name = "ExternalStyleSheet_FileName_Export"
        Me.ExternalStyleSheet_FileName_Export.Size = New System.Drawing.Size(225, 23)
        Me.ExternalStyleSheet_FileName_Export.TabIndex = 1
        Me.ExternalStyleSheet_FileName_Export.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'ExternalStyleSheet_FileName_OpenBtn
        '
        Me.ExternalStyleSheet_FileName_OpenBtn.Location = New System.Drawing.Point(243, 63)
        Me.ExternalStyleSheet_FileName_OpenBtn.Name = "ExternalStyleSheet_FileName_OpenBtn"
        Me.ExternalStyleSheet_FileName_OpenBtn.Size = New System.Drawing.Size(52, 23)
        Me.ExternalStyleSheet_FileName_OpenBtn.TabIndex = 2
        Me.ExternalStyleSheet_FileName_OpenBtn.Text = "参照"
        Me.ExternalStyleSheet_FileName_OpenBtn.UseVisualStyleBackColor = True
        '
        'Label13
        '
        Me.Label13.AutoSize = True
        Me.Label13.Font = New System.Drawing.Font("MS UI Gothic", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.Label13.Location = New System.Drawing.Point(14, 40)
        Me.Label13.Name = "Label13"
        Me.Label13.Size = New System.Drawing.Size(93, 12)
        Me.Label13.TabIndex = 29
        Me.Label13.Text = "外部スタイルシート"
        '
        'ExternalStyleSheet_Export
        '
        Me.ExternalStyleSheet_Export.FormattingEnabled = True
        Me.ExternalStyleSheet_Export.ImeMode = System.Windows.Forms.ImeMode.NoControl
        Me.ExternalStyleSheet_Export.Location = New System.Drawing.Point(135, 37)
        Me.ExternalStyleSheet_Export.Name = "ExternalStyleSheet_Export"
        Me.ExternalStyleSheet_Export.Size = New System.Drawing.Size(160, 20)
        Me.ExternalStyleSheet_Export.TabIndex = 0
        '
        'Label12
        '
        Me.Label12.BackColor = System.Drawing.Color.LightGray
        Me.Label12.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.Label12.Font = New System.Drawing.Font("MS UI Gothic", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.Label12.Location = New System.Drawing.Point(14, 9)
        Me.Label12.Name = "Label12"
        Me.Label12.Size = New System.Drawing.Size(281, 20)
        Me.Label12.TabIndex = 25
        Me.Label12.Text = "HTML出力の設定"
        Me.Label12.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'FileExportForm
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 12.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.CancelButton = Me.btnCancel
        Me.ClientSize = New System.Drawing.Size(649, 413)
        Me.Controls.Add(Me.Panel3)
        Me.Controls.Add(Me.MapDataExp_btn)
        Me.Controls.Add(Me.HDD_Save_Btn)
        Me.Controls.Add(Me.Panel2)
        Me.Controls.Add(Me.Label5)
        Me.Controls.Add(Me.Panel1)
        Me.Controls.Add(Me.btnCancel)
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.MaximizeBox = False
        Me.Name = "FileExportForm"
        Me.Text = "ファイル出力"
        Me.Panel1.ResumeLayout(False)
        Me.Panel1.PerformLayout()
        Me.Panel2.ResumeLayout(False)
        Me.Panel2.PerformLayout()
        Me.Panel3.ResumeLayout(False)
        Me.Panel3.PerformLayout()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents btnCancel As System.Windows.Forms.Button
    Friend WithEvents Label5 As System.Windows.Forms.Label
    Friend WithEvents MsgMarkTypeList_Export As System.Windows.Forms.ComboBox
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents Label2 As System.Windows.Forms.Label
    Friend WithEvents MessageMarkPrint_Sw_Export As System.Windows.Forms.ComboBox
    Friend WithEvents PartsTypeList_Export As System.Windows.Forms.ComboBox
    Friend WithEvents Label6 As System.Windows.Forms.Label
    Friend WithEvents PartsSizeList_Export As System.Windows.Forms.ComboBox
    Friend WithEvents NowPosPrint_Sw_Export As System.Windows.Forms.ComboBox
    Friend WithEvents Label3 As System.Windows.Forms.Label
    Friend WithEvents Label4 As System.Windows.Forms.Label
    Friend WithEvents MapArea_Export As System.Windows.Forms.ComboBox
    Friend WithEvents Label8 As System.Windows.Forms.Label
    Friend WithEvents Panel1 As System.Windows.Forms.Panel
    Friend WithEvents Panel2 As System.Windows.Forms.Panel
    Friend WithEvents Type_Export As System.Windows.Forms.ComboBox
    Friend WithEvents AllOrSelectArea_Export As System.Windows.Forms.ComboBox
    Friend WithEvents HDD_Save_Btn As System.Windows.Forms.Button
    Friend WithEvents Label9 As System.Windows.Forms.Label
    Friend WithEvents Label7 As System.Windows.Forms.Label
    Friend WithEvents Label10 As System.Windows.Forms.Label
    Friend WithEvents Label11 As System.Windows.Forms.Label
    Friend WithEvents HtmlColorList_Export As System.Windows.Forms.ComboBox
    Friend WithEvents MapDataExp_btn As System.Windows.Forms.Button
    Friend WithEvents Panel3 As System.Windows.Forms.Panel
    Friend WithEvents Label13 As System.Windows.Forms.Label
    Friend WithEvents ExternalStyleSheet_Export As System.Windows.Forms.ComboBox
    Friend WithEvents Label12 As System.Windows.Forms.Label
    Friend WithEvents ExternalStyleSheet_FileName_OpenBtn As System.Windows.Forms.Button
    Friend WithEvents ExternalStyleSheet_FileName_Export As System.Windows.Forms.Label
    Friend WithEvents ViewGrp_Sw As System.Windows.Forms.ComboBox
    Friend WithEvents ViewGrp_Sw_Label As System.Windows.Forms.Label
    Friend WithEvents Moji_Sw_Export As System.Windows.Forms.ComboBox
    Friend WithEvents Label17 As System.Windows.Forms.Label
    Friend WithEvents Object_Sw_Export As System.Windows.Forms.ComboBox
    Friend WithEvents Label16 As System.Windows.Forms.Label
    Friend WithEvents Space_Sw_Export As System.Windows.Forms.ComboBox
    Friend WithEvents Label15 As System.Windows.Forms.Label
    Friend WithEvents Yuka_Sw_Export As System.Windows.Forms.ComboBox
    Friend WithEvents Label14 As System.Windows.Forms.Label
End Class
