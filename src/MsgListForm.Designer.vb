<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()>
Partial Class MsgListForm
    Inherits System.Windows.Forms.Form

    'フォームがコンポーネントの一覧をクリーンアップするために dispose をオーバーライドします。
    <System.Diagnostics.DebuggerNonUserCode()>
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

    'メモ: 以下のプロシージャは、Windows フォーム デザイナで必要です。
    'Windows フォーム デザイナを使用して変更できます。  
    'コード エディタを使って変更しないでください。
    <System.Diagnostics.DebuggerStepThrough()>
    Private Sub InitializeComponent()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(MsgListForm))
        Me.MsgListBox = New System.Windows.Forms.ListBox()
        Me.Panel_bottom = New System.Windows.Forms.Panel()
        Me.btnDelete = New System.Windows.Forms.Button()
        Me.btnOK = New System.Windows.Forms.Button()
        Me.btnOpen = New System.Windows.Forms.Button()
        Me.btnCancel = New System.Windows.Forms.Button()
        Me.Panel_top = New System.Windows.Forms.Panel()
        Me.Label1 = New System.Windows.Forms.Label()
        Me.MsgCntTxt = New System.Windows.Forms.Label()
        Me.TableLayoutPanel = New System.Windows.Forms.TableLayoutPanel()
        Me.Panel_bottom.SuspendLayout()
        Me.Panel_top.SuspendLayout()
        Me.TableLayoutPanel.SuspendLayout()
        Me.SuspendLayout()
        '
        'MsgListBox
        '
        Me.MsgListBox.Cursor = System.Windows.Forms.Cursors.Hand
        Me.MsgListBox.Dock = System.Windows.Forms.DockStyle.Fill
        Me.MsgListBox.FormattingEnabled = True
        Me.MsgListBox.HorizontalScrollbar = True
        Me.MsgListBox.ItemHeight = 12
        Me.MsgListBox.Location = New System.Drawing.Point(3, 35)
        Me.MsgListBox.Name = "MsgListBox"
        Me.MsgListBox.Size = New System.Drawing.Size(574, 153)
        Me.MsgListBox.TabIndex = 11
        '
        'Panel_bottom
        '
        Me.Panel_bottom.Controls.Add(Me.btnCancel)
        Me.Panel_bottom.Controls.Add(Me.btnOpen)
        Me.Panel_bottom.Controls.Add(Me.btnOK)
        Me.Panel_bottom.Controls.Add(Me.btnDelete)
        Me.Panel_bottom.Dock = System.Windows.Forms.DockStyle.Fill
        Me.Panel_bottom.Location = New System.Drawing.Point(3, 194)
        Me.Panel_bottom.Name = "Panel_bottom"
        Me.Panel_bottom.Size = New System.Drawing.Size(574, 31)
        Me.Panel_bottom.TabIndex = 14
        '
        'btnDelete
        '
        Me.btnDelete.Location = New System.Drawing.Point(5, 5)
        Me.btnDelete.Name = "btnDelete"
        Me.btnDelete.Size = New System.Drawing.Size(75, 23)
        Me.btnDelete.TabIndex = 4
        Me.btnDelete.Text = "削除"
        Me.btnDelete.UseVisualStyleBackColor = True
        '
        'btnOK
        '
        Me.btnOK.Location = New System.Drawing.Point(333, 5)
        Me.btnOK.Name = "btnOK"
        Me.btnOK.Size = New System.Drawing.Size(75, 23)
        Me.btnOK.TabIndex = 5
        Me.btnOK.Text = "新規"
        Me.btnOK.UseVisualStyleBackColor = True
        '
        'btnOpen
        '
        Me.btnOpen.Location = New System.Drawing.Point(414, 5)
        Me.btnOpen.Name = "btnOpen"
        Me.btnOpen.Size = New System.Drawing.Size(75, 23)
        Me.btnOpen.TabIndex = 6
        Me.btnOpen.Text = "開く"
        Me.btnOpen.UseVisualStyleBackColor = True
        '
        'btnCancel
        '
        Me.btnCancel.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.btnCancel.Location = New System.Drawing.Point(495, 5)
        Me.btnCancel.Name = "btnCancel"
        Me.btnCancel.Size = New System.Drawing.Size(75, 23)
        Me.btnCancel.TabIndex = 7
        Me.btnCancel.Text = "閉じる"
        Me.btnCancel.UseVisualStyleBackColor = True
        '
        'Panel_top
        '
        Me.Panel_top.Controls.Add(Me.Label1)
        Me.Panel_top.Controls.Add(Me.MsgCntTxt)
        Me.Panel_top.Location = New System.Drawing.Point(3, 3)
        Me.Panel_top.Name = "Panel_top"
        Me.Panel_top.Size = New System.Drawing.Size(97, 26)
        Me.Panel_top.TabIndex = 15
        '
        'Label1
        '
        Me.Label1.AutoSize = True
        Me.Label1.Location = New System.Drawing.Point(3, 3)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(68, 12)
        Me.Label1.TabIndex = 14
        Me.Label1.Text = "メッセージ数："
        '
        'MsgCntTxt
        '
        Me.MsgCntTxt.AutoSize = True
        Me.MsgCntTxt.Location = New System.Drawing.Point(68, 3)
        Me.MsgCntTxt.Name = "MsgCntTxt"
        Me.MsgCntTxt.Size = New System.Drawing.Size(11, 12)
        Me.MsgCntTxt.TabIndex = 15
        Me.MsgCntTxt.Text = "0"
        '
        'TableLayoutPanel
        '
        Me.TableLayoutPanel.ColumnCount = 1
        Me.TableLayoutPanel.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 100.0!))
        Me.TableLayoutPanel.Controls.Add(Me.Panel_top, 0, 0)
        Me.TableLayoutPanel.Controls.Add(Me.MsgListBox, 0, 1)
        Me.TableLayoutPanel.Controls.Add(Me.Panel_bottom, 0, 2)
        Me.TableLayoutPanel.Dock = System.Windows.Forms.DockStyle.Fill
        Me.TableLayoutPanel.Location = New System.Drawing.Point(0, 0)
        Me.TableLayoutPanel.Name = "TableLayoutPanel"
        Me.TableLayoutPanel.RowCount = 3
        Me.TableLayoutPanel.RowStyles.Add(New System.Windows.Forms.RowStyle())
        Me.TableLayoutPanel.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Percent, 100.0!))
        Me.TableLayoutPanel.RowStyles.Add(New System.Windows.Forms.RowStyle())
        Me.TableLayoutPanel.Size = New System.Drawing.Size(580, 228)
        Me.TableLayoutPanel.TabIndex = 16
        '
        'MsgListForm
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 12.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(580, 228)
        Me.Controls.Add(Me.TableLayoutPanel)
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.Name = "MsgListForm"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Text = "メッセージリスト"
        Me.Panel_bottom.ResumeLayout(False)
        Me.Panel_top.ResumeLayout(False)
        Me.Panel_top.PerformLayout()
        Me.TableLayoutPanel.ResumeLayout(False)
        Me.ResumeLayout(False)

    End Sub

    Friend WithEvents MsgListBox As ListBox
    Friend WithEvents Panel_bottom As Panel
    Friend WithEvents btnDelete As Button
    Friend WithEvents btnOK As Button
    Friend WithEvents btnOpen As Button
    Friend WithEvents btnCancel As Button
    Friend WithEvents Panel_top As Panel
    Friend WithEvents Label1 As Label
    Friend WithEvents MsgCntTxt As Label
    Friend WithEvents TableLayoutPanel As TableLayoutPanel
End Class
