<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class InputFloorNumForm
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
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(InputFloorNumForm))
        Me.Set_Num = New System.Windows.Forms.NumericUpDown()
        Me.btnCancel = New System.Windows.Forms.Button()
        Me.btnOK = New System.Windows.Forms.Button()
        Me.Select_FloorName = New System.Windows.Forms.ComboBox()
        CType(Me.Set_Num, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'Set_Num
        '
        Me.Set_Num.ImeMode = System.Windows.Forms.ImeMode.Disable
        Me.Set_Num.Location = New System.Drawing.Point(13, 12)
        Me.Set_Num.Minimum = New Decimal(New Integer() {1, 0, 0, 0})
        Me.Set_Num.Name = "Set_Num"
        Me.Set_Num.Size = New System.Drawing.Size(75, 19)
        Me.Set_Num.TabIndex = 27
        Me.Set_Num.TextAlign = System.Windows.Forms.HorizontalAlignment.Center
        Me.Set_Num.Value = New Decimal(New Integer() {1, 0, 0, 0})
        '
        'btnCancel
        '
        Me.btnCancel.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.btnCancel.Location = New System.Drawing.Point(297, 38)
        Me.btnCancel.Name = "btnCancel"
        Me.btnCancel.Size = New System.Drawing.Size(75, 23)
        Me.btnCancel.TabIndex = 29
        Me.btnCancel.Text = "キャンセル"
        Me.btnCancel.UseVisualStyleBackColor = True
        '
        'btnOK
        '
        Me.btnOK.DialogResult = System.Windows.Forms.DialogResult.OK
        Me.btnOK.Location = New System.Drawing.Point(216, 38)
        Me.btnOK.Name = "btnOK"
        Me.btnOK.Size = New System.Drawing.Size(75, 23)
        Me.btnOK.TabIndex = 28
        Me.btnOK.Text = "OK"
        Me.btnOK.UseVisualStyleBackColor = True
        '
        'Select_FloorName
        '
        Me.Select_FloorName.FormattingEnabled = True
        Me.Select_FloorName.Location = New System.Drawing.Point(94, 12)
        Me.Select_FloorName.Name = "Select_FloorName"
        Me.Select_FloorName.Size = New System.Drawing.Size(278, 20)
        Me.Select_FloorName.TabIndex = 30
        '
        'InputFloorNumForm
        '
        Me.AcceptButton = Me.btnOK
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 12.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.CancelButton = Me.btnCancel
        Me.ClientSize = New System.Drawing.Size(383, 69)
        Me.Controls.Add(Me.Select_FloorName)
        Me.Controls.Add(Me.Set_Num)
        Me.Controls.Add(Me.btnCancel)
        Me.Controls.Add(Me.btnOK)
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "InputFloorNumForm"
        Me.Text = "表示階層の指定"
        CType(Me.Set_Num, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents Set_Num As System.Windows.Forms.NumericUpDown
    Friend WithEvents btnCancel As System.Windows.Forms.Button
    Friend WithEvents btnOK As System.Windows.Forms.Button
    Friend WithEvents Select_FloorName As System.Windows.Forms.ComboBox
End Class
