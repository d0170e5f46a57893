<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class FloorReplacementForm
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
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(FloorReplacementForm))
        Me.Set_Num_1 = New System.Windows.Forms.NumericUpDown
        Me.btnCancel = New System.Windows.Forms.Button
        Me.btnOK = New System.Windows.Forms.Button
        Me.Set_Num_2 = New System.Windows.Forms.NumericUpDown
        Me.ArrowMarkLabel = New System.Windows.Forms.Label
        CType(Me.Set_Num_1, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.Set_Num_2, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'Set_Num_1
        '
        Me.Set_Num_1.ImeMode = System.Windows.Forms.ImeMode.Disable
        Me.Set_Num_1.Location = New System.Drawing.Point(12, 12)
        Me.Set_Num_1.Minimum = New Decimal(New Integer() {1, 0, 0, 0})
        Me.Set_Num_1.Name = "Set_Num_1"
        Me.Set_Num_1.Size = New System.Drawing.Size(79, 19)
        Me.Set_Num_1.TabIndex = 27
        Me.Set_Num_1.TextAlign = System.Windows.Forms.HorizontalAlignment.Center
        Me.Set_Num_1.Value = New Decimal(New Integer() {1, 0, 0, 0})
        '
        'btnCancel
        '
        Me.btnCancel.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.btnCancel.Location = New System.Drawing.Point(131, 42)
        Me.btnCancel.Name = "btnCancel"
        Me.btnCancel.Size = New System.Drawing.Size(75, 23)
        Me.btnCancel.TabIndex = 29
        Me.btnCancel.Text = "キャンセル"
        Me.btnCancel.UseVisualStyleBackColor = True
        '
        'btnOK
        '
        Me.btnOK.DialogResult = System.Windows.Forms.DialogResult.OK
        Me.btnOK.Location = New System.Drawing.Point(50, 42)
        Me.btnOK.Name = "btnOK"
        Me.btnOK.Size = New System.Drawing.Size(75, 23)
        Me.btnOK.TabIndex = 28
        Me.btnOK.Text = "OK"
        Me.btnOK.UseVisualStyleBackColor = True
        '
        'Set_Num_2
        '
        Me.Set_Num_2.ImeMode = System.Windows.Forms.ImeMode.Disable
        Me.Set_Num_2.Location = New System.Drawing.Point(127, 12)
        Me.Set_Num_2.Minimum = New Decimal(New Integer() {1, 0, 0, 0})
        Me.Set_Num_2.Name = "Set_Num_2"
        Me.Set_Num_2.Size = New System.Drawing.Size(79, 19)
        Me.Set_Num_2.TabIndex = 30
        Me.Set_Num_2.TextAlign = System.Windows.Forms.HorizontalAlignment.Center
        Me.Set_Num_2.Value = New Decimal(New Integer() {1, 0, 0, 0})
        '
        'ArrowMarkLabel
        '
        Me.ArrowMarkLabel.Font = New System.Drawing.Font("MS UI Gothic", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.ArrowMarkLabel.Location = New System.Drawing.Point(97, 13)
        Me.ArrowMarkLabel.Name = "ArrowMarkLabel"
        Me.ArrowMarkLabel.Size = New System.Drawing.Size(24, 16)
        Me.ArrowMarkLabel.TabIndex = 31
        '
        'FloorReplacementForm
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 12.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(220, 73)
        Me.Controls.Add(Me.ArrowMarkLabel)
        Me.Controls.Add(Me.Set_Num_2)
        Me.Controls.Add(Me.Set_Num_1)
        Me.Controls.Add(Me.btnCancel)
        Me.Controls.Add(Me.btnOK)
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "FloorReplacementForm"
        Me.Text = "フロアの入れ替え"
        CType(Me.Set_Num_1, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.Set_Num_2, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents Set_Num_1 As System.Windows.Forms.NumericUpDown
    Friend WithEvents btnCancel As System.Windows.Forms.Button
    Friend WithEvents btnOK As System.Windows.Forms.Button
    Friend WithEvents Set_Num_2 As System.Windows.Forms.NumericUpDown
    Friend WithEvents ArrowMarkLabel As System.Windows.Forms.Label
End Class
