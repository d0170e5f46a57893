<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class EditSettingForm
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
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(EditSettingForm))
        Me.Chk_AutoMapLoad = New System.Windows.Forms.CheckBox()
        Me.Chk_MapLoad_FloorMove = New System.Windows.Forms.CheckBox()
        Me.Chk_AutoMapLoad_Dialog = New System.Windows.Forms.CheckBox()
        Me.Panel1 = New System.Windows.Forms.Panel()
        Me.btnCancel = New System.Windows.Forms.Button()
        Me.btnOK = New System.Windows.Forms.Button()
        Me.Panel2 = New System.Windows.Forms.Panel()
        Me.Panel1.SuspendLayout()
        Me.Panel2.SuspendLayout()
        Me.SuspendLayout()
        '
        'Chk_AutoMapLoad
        '
        Me.Chk_AutoMapLoad.AutoSize = True
        Me.Chk_AutoMapLoad.Location = New System.Drawing.Point(8, 9)
        Me.Chk_AutoMapLoad.Name = "Chk_AutoMapLoad"
        Me.Chk_AutoMapLoad.Size = New System.Drawing.Size(283, 16)
        Me.Chk_AutoMapLoad.TabIndex = 0
        Me.Chk_AutoMapLoad.Text = "起動時、前回開いていたマップデータを自動で読み込む"
        Me.Chk_AutoMapLoad.UseVisualStyleBackColor = True
        '
        'Chk_MapLoad_FloorMove
        '
        Me.Chk_MapLoad_FloorMove.AutoSize = True
        Me.Chk_MapLoad_FloorMove.Location = New System.Drawing.Point(28, 76)
        Me.Chk_MapLoad_FloorMove.Name = "Chk_MapLoad_FloorMove"
        Me.Chk_MapLoad_FloorMove.Size = New System.Drawing.Size(302, 16)
        Me.Chk_MapLoad_FloorMove.TabIndex = 0
        Me.Chk_MapLoad_FloorMove.Text = "マップデータ読み込み時、データ保存時の階層から再開する"
        Me.Chk_MapLoad_FloorMove.UseVisualStyleBackColor = True
        '
        'Chk_AutoMapLoad_Dialog
        '
        Me.Chk_AutoMapLoad_Dialog.AutoSize = True
        Me.Chk_AutoMapLoad_Dialog.Location = New System.Drawing.Point(25, 32)
        Me.Chk_AutoMapLoad_Dialog.Name = "Chk_AutoMapLoad_Dialog"
        Me.Chk_AutoMapLoad_Dialog.Size = New System.Drawing.Size(230, 16)
        Me.Chk_AutoMapLoad_Dialog.TabIndex = 1
        Me.Chk_AutoMapLoad_Dialog.Text = "読み込み前に、確認のダイアログを表示する"
        Me.Chk_AutoMapLoad_Dialog.UseVisualStyleBackColor = True
        '
        'Panel1
        '
        Me.Panel1.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.Panel1.Controls.Add(Me.Chk_AutoMapLoad_Dialog)
        Me.Panel1.Controls.Add(Me.Chk_AutoMapLoad)
        Me.Panel1.Location = New System.Drawing.Point(19, 12)
        Me.Panel1.Name = "Panel1"
        Me.Panel1.Size = New System.Drawing.Size(335, 58)
        Me.Panel1.TabIndex = 0
        '
        'btnCancel
        '
        Me.btnCancel.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.btnCancel.Location = New System.Drawing.Point(293, 130)
        Me.btnCancel.Name = "btnCancel"
        Me.btnCancel.Size = New System.Drawing.Size(75, 23)
        Me.btnCancel.TabIndex = 1
        Me.btnCancel.Text = "キャンセル"
        Me.btnCancel.UseVisualStyleBackColor = True
        '
        'btnOK
        '
        Me.btnOK.Location = New System.Drawing.Point(212, 130)
        Me.btnOK.Name = "btnOK"
        Me.btnOK.Size = New System.Drawing.Size(75, 23)
        Me.btnOK.TabIndex = 0
        Me.btnOK.Text = "OK"
        Me.btnOK.UseVisualStyleBackColor = True
        '
        'Panel2
        '
        Me.Panel2.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.Panel2.Controls.Add(Me.Panel1)
        Me.Panel2.Controls.Add(Me.Chk_MapLoad_FloorMove)
        Me.Panel2.Location = New System.Drawing.Point(12, 12)
        Me.Panel2.Name = "Panel2"
        Me.Panel2.Size = New System.Drawing.Size(373, 112)
        Me.Panel2.TabIndex = 6
        '
        'EditSettingForm
        '
        Me.AcceptButton = Me.btnOK
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 12.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.CancelButton = Me.btnCancel
        Me.ClientSize = New System.Drawing.Size(399, 163)
        Me.Controls.Add(Me.Panel2)
        Me.Controls.Add(Me.btnCancel)
        Me.Controls.Add(Me.btnOK)
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.MaximizeBox = False
        Me.Name = "EditSettingForm"
        Me.Text = "動作環境の設定"
        Me.Panel1.ResumeLayout(False)
        Me.Panel1.PerformLayout()
        Me.Panel2.ResumeLayout(False)
        Me.Panel2.PerformLayout()
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents Chk_AutoMapLoad As System.Windows.Forms.CheckBox
    Friend WithEvents Chk_MapLoad_FloorMove As System.Windows.Forms.CheckBox
    Friend WithEvents Chk_AutoMapLoad_Dialog As System.Windows.Forms.CheckBox
    Friend WithEvents Panel1 As System.Windows.Forms.Panel
    Friend WithEvents btnCancel As System.Windows.Forms.Button
    Friend WithEvents btnOK As System.Windows.Forms.Button
    Friend WithEvents Panel2 As System.Windows.Forms.Panel
End Class
