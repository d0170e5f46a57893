<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class CenterCorrectionSetForm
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
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(CenterCorrectionSetForm))
        Me.btnCancel = New System.Windows.Forms.Button()
        Me.btnOK = New System.Windows.Forms.Button()
        Me.CenterCorrection_Panel = New System.Windows.Forms.Panel()
        Me.Set_Y = New System.Windows.Forms.NumericUpDown()
        Me.Label6 = New System.Windows.Forms.Label()
        Me.Set_X = New System.Windows.Forms.NumericUpDown()
        Me.Label5 = New System.Windows.Forms.Label()
        Me.CenterCorrection_Panel.SuspendLayout()
        CType(Me.Set_Y, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.Set_X, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'btnCancel
        '
        Me.btnCancel.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.btnCancel.Location = New System.Drawing.Point(145, 48)
        Me.btnCancel.Name = "btnCancel"
        Me.btnCancel.Size = New System.Drawing.Size(75, 23)
        Me.btnCancel.TabIndex = 1
        Me.btnCancel.Text = "キャンセル"
        Me.btnCancel.UseVisualStyleBackColor = True
        '
        'btnOK
        '
        Me.btnOK.DialogResult = System.Windows.Forms.DialogResult.OK
        Me.btnOK.Location = New System.Drawing.Point(64, 48)
        Me.btnOK.Name = "btnOK"
        Me.btnOK.Size = New System.Drawing.Size(75, 23)
        Me.btnOK.TabIndex = 0
        Me.btnOK.Text = "OK"
        Me.btnOK.UseVisualStyleBackColor = True
        '
        'CenterCorrection_Panel
        '
        Me.CenterCorrection_Panel.Controls.Add(Me.Set_Y)
        Me.CenterCorrection_Panel.Controls.Add(Me.Label6)
        Me.CenterCorrection_Panel.Controls.Add(Me.Set_X)
        Me.CenterCorrection_Panel.Controls.Add(Me.Label5)
        Me.CenterCorrection_Panel.Location = New System.Drawing.Point(12, 12)
        Me.CenterCorrection_Panel.Name = "CenterCorrection_Panel"
        Me.CenterCorrection_Panel.Size = New System.Drawing.Size(208, 30)
        Me.CenterCorrection_Panel.TabIndex = 24
        '
        'Set_Y
        '
        Me.Set_Y.ImeMode = System.Windows.Forms.ImeMode.Disable
        Me.Set_Y.Location = New System.Drawing.Point(153, 2)
        Me.Set_Y.Maximum = New Decimal(New Integer() {50, 0, 0, 0})
        Me.Set_Y.Minimum = New Decimal(New Integer() {50, 0, 0, -2147483648})
        Me.Set_Y.Name = "Set_Y"
        Me.Set_Y.Size = New System.Drawing.Size(51, 19)
        Me.Set_Y.TabIndex = 1
        Me.Set_Y.TextAlign = System.Windows.Forms.HorizontalAlignment.Center
        Me.Set_Y.Value = New Decimal(New Integer() {1, 0, 0, 0})
        '
        'Label6
        '
        Me.Label6.AutoSize = True
        Me.Label6.Location = New System.Drawing.Point(138, 4)
        Me.Label6.Name = "Label6"
        Me.Label6.Size = New System.Drawing.Size(17, 12)
        Me.Label6.TabIndex = 1
        Me.Label6.Text = "ｙ："
        '
        'Set_X
        '
        Me.Set_X.ImeMode = System.Windows.Forms.ImeMode.Disable
        Me.Set_X.Location = New System.Drawing.Point(82, 2)
        Me.Set_X.Maximum = New Decimal(New Integer() {50, 0, 0, 0})
        Me.Set_X.Minimum = New Decimal(New Integer() {50, 0, 0, -2147483648})
        Me.Set_X.Name = "Set_X"
        Me.Set_X.Size = New System.Drawing.Size(51, 19)
        Me.Set_X.TabIndex = 0
        Me.Set_X.TextAlign = System.Windows.Forms.HorizontalAlignment.Center
        Me.Set_X.Value = New Decimal(New Integer() {1, 0, 0, 0})
        '
        'Label5
        '
        Me.Label5.AutoSize = True
        Me.Label5.Location = New System.Drawing.Point(3, 5)
        Me.Label5.Name = "Label5"
        Me.Label5.Size = New System.Drawing.Size(81, 12)
        Me.Label5.TabIndex = 0
        Me.Label5.Text = "座標補正値 ｘ："
        '
        'CenterCorrectionSetForm
        '
        Me.AcceptButton = Me.btnOK
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 12.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.CancelButton = Me.btnCancel
        Me.ClientSize = New System.Drawing.Size(233, 78)
        Me.Controls.Add(Me.CenterCorrection_Panel)
        Me.Controls.Add(Me.btnCancel)
        Me.Controls.Add(Me.btnOK)
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "CenterCorrectionSetForm"
        Me.Text = "座標補正値入力"
        Me.CenterCorrection_Panel.ResumeLayout(False)
        Me.CenterCorrection_Panel.PerformLayout()
        CType(Me.Set_Y, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.Set_X, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents btnCancel As System.Windows.Forms.Button
    Friend WithEvents btnOK As System.Windows.Forms.Button
    Friend WithEvents CenterCorrection_Panel As System.Windows.Forms.Panel
    Friend WithEvents Label6 As System.Windows.Forms.Label
    Friend WithEvents Label5 As System.Windows.Forms.Label
    Friend WithEvents Set_Y As System.Windows.Forms.NumericUpDown
    Friend WithEvents Set_X As System.Windows.Forms.NumericUpDown
End Class
