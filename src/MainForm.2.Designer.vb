Partial Class MainForm
    Inherits System.Windows.Forms.Form

    Friend WithEvents MapScreen As PictureBox
    Friend WithEvents MenuStrip1 As MenuStrip
    Friend WithEvents ファイルToolStripMenuItem As ToolStripMenuItem
    Friend WithEvents マップデータを保存SToolStripMenuItem As ToolStripMenuItem
    Friend WithEvents 名前を付けて保存AToolStripMenuItem As ToolStripMenuItem
    Friend WithEvents マップデータを開くToolStripMenuItem As ToolStripMenuItem
    Friend WithEvents 新規作成ToolStripMenuItem As ToolStripMenuItem
    Friend WithEvents 終了XToolStripMenuItem As ToolStripMenuItem
    Friend WithEvents 編集ToolStripMenuItem As ToolStripMenuItem
    Friend WithEvents 取り消しToolStripMenuItem As ToolStripMenuItem
    Friend WithEvents 取り消しを戻すRToolStripMenuItem As ToolStripMenuItem
    Friend WithEvents 設定SToolStripMenuItem As ToolStripMenuItem

    Private WithEvents ItemPanel As Panel
    Private WithEvents ItemList As PictureBox
    Private WithEvents ItemList_PageDown_btn As PictureBox
    Private WithEvents ItemList_PageUp_btn As PictureBox
    Private WithEvents ItemList_Page As Label
    Friend WithEvents Axis_Y As PictureBox
    Friend WithEvents Axis_X As PictureBox
    Friend WithEvents MapY_ScrollBar As VScrollBar
    Friend WithEvents MapX_ScrollBar As HScrollBar
    Friend WithEvents MapNamePanel As Panel
    Friend WithEvents Label_FloorName_Text As Label
    Friend WithEvents Label_MapName_Text As Label
    Friend WithEvents ControlSelectPanel As Panel
    Friend WithEvents ControlSelectList As PictureBox
    Friend WithEvents MessageBoard As Label
    Friend WithEvents CutOrCopyPanel As Panel
    Friend WithEvents CutOrCopy As PictureBox
    Friend WithEvents CancelBtn As Label
    Friend WithEvents CopyBtn As Label
    Friend WithEvents CutBtn As Label
    Friend WithEvents FloorName_Text As Label
    Friend WithEvents MapName_Text As Label
    Friend WithEvents Map_OutsideFile_open_btn As Button
    Friend WithEvents Map_OutsideFile_txt As Label
    Friend WithEvents Floor_OutsideFile_open_btn As Button
    Friend WithEvents Floor_OutsideFile_txt As Label
    Friend WithEvents Label_Map_OutsideFile_txt As Label
    Friend WithEvents Label_Floor_OutsideFile_txt As Label
    Private WithEvents FloorPlus_btn As PictureBox
    Private WithEvents FloorMinus_btn As PictureBox
    Private WithEvents Floor_Page As Label
    Friend WithEvents MapScreen_Ex As PictureBox
    Friend WithEvents ToolStripSeparator1 As ToolStripSeparator
    Friend WithEvents ToolStripSeparator2 As ToolStripSeparator
End Class
