<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class ItemDeleteForm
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
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(ItemDeleteForm))
        Me.List1_Btn = New System.Windows.Forms.PictureBox()
        Me.List2_Btn = New System.Windows.Forms.PictureBox()
        Me.List3_Btn = New System.Windows.Forms.PictureBox()
        Me.List1_Txt = New System.Windows.Forms.Label()
        Me.List2_Txt = New System.Windows.Forms.Label()
        Me.List3_Txt = New System.Windows.Forms.Label()
        Me.List4_Txt = New System.Windows.Forms.Label()
        Me.List4_Btn = New System.Windows.Forms.PictureBox()
        CType(Me.List1_Btn, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.List2_Btn, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.List3_Btn, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.List4_Btn, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'List1_Btn
        '
        Me.List1_Btn.Location = New System.Drawing.Point(12, 12)
        Me.List1_Btn.Name = "List1_Btn"
        Me.List1_Btn.Size = New System.Drawing.Size(16, 16)
        Me.List1_Btn.TabIndex = 0
        Me.List1_Btn.TabStop = False
        '
        'List2_Btn
        '
        Me.List2_Btn.Location = New System.Drawing.Point(12, 34)
        Me.List2_Btn.Name = "List2_Btn"
        Me.List2_Btn.Size = New System.Drawing.Size(16, 16)
        Me.List2_Btn.TabIndex = 1
        Me.List2_Btn.TabStop = False
        '
        'List3_Btn
        '
        Me.List3_Btn.Location = New System.Drawing.Point(12, 56)
        Me.List3_Btn.Name = "List3_Btn"
        Me.List3_Btn.Size = New System.Drawing.Size(16, 16)
        Me.List3_Btn.TabIndex = 2
        Me.List3_Btn.TabStop = False
        Me.List3_Btn.Visible = False
        '
        'List1_Txt
        '
        Me.List1_Txt.Location = New System.Drawing.Point(34, 12)
        Me.List1_Txt.Name = "List1_Txt"
        Me.List1_Txt.Padding = New System.Windows.Forms.Padding(0, 2, 0, 0)
        Me.List1_Txt.Size = New System.Drawing.Size(170, 16)
        Me.List1_Txt.TabIndex = 3
        Me.List1_Txt.Text = "List1 Text"
        '
        'List2_Txt
        '
        Me.List2_Txt.Location = New System.Drawing.Point(34, 34)
        Me.List2_Txt.Name = "List2_Txt"
        Me.List2_Txt.Padding = New System.Windows.Forms.Padding(0, 2, 0, 0)
        Me.List2_Txt.Size = New System.Drawing.Size(170, 16)
        Me.List2_Txt.TabIndex = 4
        Me.List2_Txt.Text = "List2 Text"
        '
        'List3_Txt
        '
        Me.List3_Txt.Location = New System.Drawing.Point(34, 56)
        Me.List3_Txt.Name = "List3_Txt"
        Me.List3_Txt.Padding = New System.Windows.Forms.Padding(0, 2, 0, 0)
        Me.List3_Txt.Size = New System.Drawing.Size(170, 16)
        Me.List3_Txt.TabIndex = 5
        Me.List3_Txt.Text = "List3 Text"
        Me.List3_Txt.Visible = False
        '
        'List4_Txt
        '
        Me.List4_Txt.Location = New System.Drawing.Point(34, 80)
        Me.List4_Txt.Name = "List4_Txt"
        Me.List4_Txt.Padding = New System.Windows.Forms.Padding(0, 2, 0, 0)
        Me.List4_Txt.Size = New System.Drawing.Size(170, 16)
        Me.List4_Txt.TabIndex = 7
        Me.List4_Txt.Text = "List4 Text"
        Me.List4_Txt.Visible = False
        '
        'List4_Btn
        '
        Me.List4_Btn.Location = New System.Drawing.Point(12, 80)
        Me.List4_Btn.Name = "List4_Btn"
        Me.List4_Btn.Size = New System.Drawing.Size(16, 16)
        Me.List4_Btn.TabIndex = 6
        Me.List4_Btn.TabStop = False
        Me.List4_Btn.Visible = False
        '
        'ItemDeleteForm
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 12.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(214, 105)
        Me.Controls.Add(Me.List4_Txt)
        Me.Controls.Add(Me.List4_Btn)
        Me.Controls.Add(Me.List3_Txt)
        Me.Controls.Add(Me.List2_Txt)
        Me.Controls.Add(Me.List1_Txt)
        Me.Controls.Add(Me.List3_Btn)
        Me.Controls.Add(Me.List2_Btn)
        Me.Controls.Add(Me.List1_Btn)
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "ItemDeleteForm"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Text = "削除"
        CType(Me.List1_Btn, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.List2_Btn, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.List3_Btn, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.List4_Btn, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents List1_Btn As System.Windows.Forms.PictureBox
    Friend WithEvents List2_Btn As System.Windows.Forms.PictureBox
    Friend WithEvents List3_Btn As System.Windows.Forms.PictureBox
    Friend WithEvents List1_Txt As System.Windows.Forms.Label
    Friend WithEvents List2_Txt As System.Windows.Forms.Label
    Friend WithEvents List3_Txt As System.Windows.Forms.Label
    Friend WithEvents List4_Btn As PictureBox
    Friend WithEvents List4_Txt As Label
End Class
