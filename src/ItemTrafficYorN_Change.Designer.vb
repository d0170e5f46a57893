<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class ItemTrafficYorN_Change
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
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(ItemTrafficYorN_Change))
        Me.btnCancel = New System.Windows.Forms.Button
        Me.btnOK = New System.Windows.Forms.Button
        Me.SelectPanel = New System.Windows.Forms.Panel
        Me.Label_FeatureOnlyOfOneSide = New System.Windows.Forms.Label
        Me.Set_FeatureOnlyOfOneSide = New System.Windows.Forms.ComboBox
        Me.Label1 = New System.Windows.Forms.Label
        Me.Set_Type = New System.Windows.Forms.ComboBox
        Me.Type2 = New System.Windows.Forms.PictureBox
        Me.Type1 = New System.Windows.Forms.PictureBox
        Me.Type0 = New System.Windows.Forms.PictureBox
        Me.SelectPanel.SuspendLayout()
        CType(Me.Type2, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.Type1, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.Type0, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'btnCancel
        '
        Me.btnCancel.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.btnCancel.Location = New System.Drawing.Point(258, 135)
        Me.btnCancel.Name = "btnCancel"
        Me.btnCancel.Size = New System.Drawing.Size(75, 23)
        Me.btnCancel.TabIndex = 31
        Me.btnCancel.Text = "キャンセル"
        Me.btnCancel.UseVisualStyleBackColor = True
        '
        'btnOK
        '
        Me.btnOK.DialogResult = System.Windows.Forms.DialogResult.OK
        Me.btnOK.Location = New System.Drawing.Point(177, 135)
        Me.btnOK.Name = "btnOK"
        Me.btnOK.Size = New System.Drawing.Size(75, 23)
        Me.btnOK.TabIndex = 30
        Me.btnOK.Text = "OK"
        Me.btnOK.UseVisualStyleBackColor = True
        '
        'SelectPanel
        '
        Me.SelectPanel.BackColor = System.Drawing.Color.White
        Me.SelectPanel.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.SelectPanel.Controls.Add(Me.Type2)
        Me.SelectPanel.Controls.Add(Me.Type1)
        Me.SelectPanel.Controls.Add(Me.Type0)
        Me.SelectPanel.Controls.Add(Me.Label_FeatureOnlyOfOneSide)
        Me.SelectPanel.Controls.Add(Me.Set_FeatureOnlyOfOneSide)
        Me.SelectPanel.Controls.Add(Me.Label1)
        Me.SelectPanel.Controls.Add(Me.Set_Type)
        Me.SelectPanel.Location = New System.Drawing.Point(12, 12)
        Me.SelectPanel.Name = "SelectPanel"
        Me.SelectPanel.Size = New System.Drawing.Size(321, 117)
        Me.SelectPanel.TabIndex = 32
        '
        'Label_FeatureOnlyOfOneSide
        '
        Me.Label_FeatureOnlyOfOneSide.AutoSize = True
        Me.Label_FeatureOnlyOfOneSide.Location = New System.Drawing.Point(11, 60)
        Me.Label_FeatureOnlyOfOneSide.Name = "Label_FeatureOnlyOfOneSide"
        Me.Label_FeatureOnlyOfOneSide.Size = New System.Drawing.Size(198, 12)
        Me.Label_FeatureOnlyOfOneSide.TabIndex = 35
        Me.Label_FeatureOnlyOfOneSide.Text = "3D表示時の、看板などの片面表示設定"
        '
        'Set_FeatureOnlyOfOneSide
        '
        Me.Set_FeatureOnlyOfOneSide.FormattingEnabled = True
        Me.Set_FeatureOnlyOfOneSide.Location = New System.Drawing.Point(13, 75)
        Me.Set_FeatureOnlyOfOneSide.Name = "Set_FeatureOnlyOfOneSide"
        Me.Set_FeatureOnlyOfOneSide.Size = New System.Drawing.Size(251, 20)
        Me.Set_FeatureOnlyOfOneSide.TabIndex = 34
        '
        'Label1
        '
        Me.Label1.AutoSize = True
        Me.Label1.Location = New System.Drawing.Point(11, 10)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(77, 12)
        Me.Label1.TabIndex = 33
        Me.Label1.Text = "通行可否設定"
        '
        'Set_Type
        '
        Me.Set_Type.FormattingEnabled = True
        Me.Set_Type.Location = New System.Drawing.Point(13, 25)
        Me.Set_Type.Name = "Set_Type"
        Me.Set_Type.Size = New System.Drawing.Size(289, 20)
        Me.Set_Type.TabIndex = 3
        '
        'Type2
        '
        Me.Type2.BackgroundImage = My.Resources.Resources.FeatureOnlyOfOneSide_Type2
        Me.Type2.Location = New System.Drawing.Point(270, 63)
        Me.Type2.Name = "Type2"
        Me.Type2.Size = New System.Drawing.Size(32, 32)
        Me.Type2.TabIndex = 38
        Me.Type2.TabStop = False
        Me.Type2.Visible = False
        '
        'Type1
        '
        Me.Type1.BackgroundImage = My.Resources.Resources.FeatureOnlyOfOneSide_Type1
        Me.Type1.Location = New System.Drawing.Point(270, 63)
        Me.Type1.Name = "Type1"
        Me.Type1.Size = New System.Drawing.Size(32, 32)
        Me.Type1.TabIndex = 37
        Me.Type1.TabStop = False
        Me.Type1.Visible = False
        '
        'Type0
        '
        Me.Type0.BackgroundImage = My.Resources.Resources.FeatureOnlyOfOneSide_Type0
        Me.Type0.Location = New System.Drawing.Point(270, 63)
        Me.Type0.Name = "Type0"
        Me.Type0.Size = New System.Drawing.Size(32, 32)
        Me.Type0.TabIndex = 36
        Me.Type0.TabStop = False
        Me.Type0.Visible = False
        '
        'ItemTrafficYorN_Change
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 12.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(345, 170)
        Me.Controls.Add(Me.SelectPanel)
        Me.Controls.Add(Me.btnCancel)
        Me.Controls.Add(Me.btnOK)
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "ItemTrafficYorN_Change"
        Me.Text = "パーツ通過設定変更"
        Me.SelectPanel.ResumeLayout(False)
        Me.SelectPanel.PerformLayout()
        CType(Me.Type2, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.Type1, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.Type0, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents btnCancel As System.Windows.Forms.Button
    Friend WithEvents btnOK As System.Windows.Forms.Button
    Private WithEvents SelectPanel As System.Windows.Forms.Panel
    Friend WithEvents Set_Type As System.Windows.Forms.ComboBox
    Friend WithEvents Label_FeatureOnlyOfOneSide As System.Windows.Forms.Label
    Friend WithEvents Set_FeatureOnlyOfOneSide As System.Windows.Forms.ComboBox
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents Type0 As System.Windows.Forms.PictureBox
    Friend WithEvents Type1 As System.Windows.Forms.PictureBox
    Friend WithEvents Type2 As System.Windows.Forms.PictureBox
End Class
