Partial Class MainForm
    Inherits System.Windows.Forms.Form

    Friend WithEvents MousePoint_XY As System.Windows.Forms.Label
    Private WithEvents ItemList_Back As System.Windows.Forms.PictureBox
    Friend WithEvents ヘルプHToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents マニュアルMToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents マップの設定MToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ToolStripSeparator5 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents マップを右回りに回転ToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents マップを左回りに回転ToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents CenterCorrection_Panel As System.Windows.Forms.Panel
    Friend WithEvents CenterCorrection_x As System.Windows.Forms.Label
    Friend WithEvents Label_Zahyo_Y As System.Windows.Forms.Label
    Friend WithEvents Label_Zahyo_X As System.Windows.Forms.Label
    Friend WithEvents CenterCorrection_y As System.Windows.Forms.Label
    Friend WithEvents 移動ToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents 基点へ移動ToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents マップの左下へ移動ToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents マップの左上へ移動ToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents マップの右下へ移動ToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents マップの右上へ移動ToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ToolStripSeparator6 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents ToolStripSeparator7 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents ToolStripSeparator8 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents 指定した座標を基にマップデータを基点へ移動ToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents 表示ToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents 全てのフロアをブラウザで表示ToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents メッセージデータをテキストエディタで表示ToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents PartsSizeList As System.Windows.Forms.ToolStripComboBox
    Friend WithEvents MsgMarkTypeList As System.Windows.Forms.ToolStripComboBox
    Friend WithEvents PartsTypeList As System.Windows.Forms.ToolStripComboBox
    Friend WithEvents 現在地NToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents 現在地マーカーをセットToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents NowPosPrint_Sw As System.Windows.Forms.ToolStripComboBox
    Friend WithEvents ExportMenu As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ExportBtn As System.Windows.Forms.Label
    Friend WithEvents HtmlColorList As System.Windows.Forms.ToolStripComboBox
    Friend WithEvents MessagePopUp_Sw As System.Windows.Forms.ToolStripComboBox
    Friend WithEvents MessagePopUp_Time As System.Windows.Forms.ToolStripComboBox
    Friend WithEvents ToolStripSeparator4 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents ToolStripSeparator9 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents 動作環境ToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ToolStripSeparator10 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents ToolStripSeparator12 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents KeySetting As System.Windows.Forms.ToolStripComboBox
    Friend WithEvents Key_Panel As System.Windows.Forms.Panel
End Class
