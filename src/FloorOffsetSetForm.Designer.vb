<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class FloorOffsetSetForm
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
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(FloorOffsetSetForm))
        Me.CenterCorrection_Panel = New System.Windows.Forms.Panel
        Me.Set_Y = New System.Windows.Forms.NumericUpDown
        Me.Label6 = New System.Windows.Forms.Label
        Me.Set_X = New System.Windows.Forms.NumericUpDown
        Me.Label5 = New System.Windows.Forms.Label
        Me.btnCancel = New System.Windows.Forms.Button
        Me.btnOK = New System.Windows.Forms.Button
        Me.CenterCorrection_Panel.SuspendLayout()
        CType(Me.Set_Y, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.Set_X, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'CenterCorrection_Panel
        '
        Me.CenterCorrection_Panel.Controls.Add(Me.Set_Y)
        Me.CenterCorrection_Panel.Controls.Add(Me.Label6)
        Me.CenterCorrection_Panel.Controls.Add(Me.Set_X)
        Me.CenterCorrection_Panel.Controls.Add(Me.Label5)
        Me.CenterCorrection_Panel.Location = New System.Drawing.Point(19, 6)
        Me.CenterCorrection_Panel.Name = "CenterCorrection_Panel"
        Me.CenterCorrection_Panel.Size = New System.Drawing.Size(243, 30)
        Me.CenterCorrection_Panel.TabIndex = 27
        '
        'Set_Y
        '
        Me.Set_Y.ImeMode = System.Windows.Forms.ImeMode.Disable
        Me.Set_Y.Location = New System.Drawing.Point(173, 2)
        Me.Set_Y.Maximum = New Decimal(New Integer() {10000, 0, 0, 0})
        Me.Set_Y.Name = "Set_Y"
        Me.Set_Y.Size = New System.Drawing.Size(65, 19)
        Me.Set_Y.TabIndex = 1
        Me.Set_Y.TextAlign = System.Windows.Forms.HorizontalAlignment.Center
        Me.Set_Y.Value = New Decimal(New Integer() {1, 0, 0, 0})
        '
        'Label6
        '
        Me.Label6.AutoSize = True
        Me.Label6.Location = New System.Drawing.Point(158, 4)
        Me.Label6.Name = "Label6"
        Me.Label6.Size = New System.Drawing.Size(17, 12)
        Me.Label6.TabIndex = 1
        Me.Label6.Text = "ｙ："
        '
        'Set_X
        '
        Me.Set_X.ImeMode = System.Windows.Forms.ImeMode.Disable
        Me.Set_X.Location = New System.Drawing.Point(77, 2)
        Me.Set_X.Maximum = New Decimal(New Integer() {10000, 0, 0, 0})
        Me.Set_X.Name = "Set_X"
        Me.Set_X.Size = New System.Drawing.Size(65, 19)
        Me.Set_X.TabIndex = 0
        Me.Set_X.TextAlign = System.Windows.Forms.HorizontalAlignment.Center
        Me.Set_X.Value = New Decimal(New Integer() {1, 0, 0, 0})
        '
        'Label5
        '
        Me.Label5.AutoSize = True
        Me.Label5.Location = New System.Drawing.Point(1, 5)
        Me.Label5.Name = "Label5"
        Me.Label5.Size = New System.Drawing.Size(75, 12)
        Me.Label5.TabIndex = 0
        Me.Label5.Text = "オフセット値 ｘ："
        '
        'btnCancel
        '
        Me.btnCancel.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.btnCancel.Location = New System.Drawing.Point(162, 42)
        Me.btnCancel.Name = "btnCancel"
        Me.btnCancel.Size = New System.Drawing.Size(75, 23)
        Me.btnCancel.TabIndex = 26
        Me.btnCancel.Text = "キャンセル"
        Me.btnCancel.UseVisualStyleBackColor = True
        '
        'btnOK
        '
        Me.btnOK.DialogResult = System.Windows.Forms.DialogResult.OK
        Me.btnOK.Location = New System.Drawing.Point(81, 42)
        Me.btnOK.Name = "btnOK"
        Me.btnOK.Size = New System.Drawing.Size(75, 23)
        Me.btnOK.TabIndex = 25
        Me.btnOK.Text = "OK"
        Me.btnOK.UseVisualStyleBackColor = True
        '
        'FloorOffsetSetForm
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 12.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(284, 71)
        Me.Controls.Add(Me.CenterCorrection_Panel)
        Me.Controls.Add(Me.btnCancel)
        Me.Controls.Add(Me.btnOK)
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "FloorOffsetSetForm"
        Me.Text = "フロア内座標のオフセット値変更"
        Me.CenterCorrection_Panel.ResumeLayout(False)
        Me.CenterCorrection_Panel.PerformLayout()
        CType(Me.Set_Y, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.Set_X, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents CenterCorrection_Panel As System.Windows.Forms.Panel
    Friend WithEvents Set_Y As System.Windows.Forms.NumericUpDown
    Friend WithEvents Label6 As System.Windows.Forms.Label
    Friend WithEvents Set_X As System.Windows.Forms.NumericUpDown
    Friend WithEvents Label5 As System.Windows.Forms.Label
    Friend WithEvents btnCancel As System.Windows.Forms.Button
    Friend WithEvents btnOK As System.Windows.Forms.Button
End Class
