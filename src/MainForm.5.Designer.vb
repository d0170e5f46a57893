Partial Class MainForm
    Inherits System.Windows.Forms.Form

    Private WithEvents PartsList_DownBtn As PictureBox
    Private WithEvents PartsList_UpBtn As PictureBox
    Friend WithEvents PartsList_SetDefault As ToolStripMenuItem
    Friend WithEvents ToolStripSeparator22 As ToolStripSeparator
    Friend WithEvents Set_H600Mode As ToolStripComboBox
    Friend WithEvents Label_Zahyo_Title As Label
    Friend WithEvents Traffic_YorN_Use_Sw As ToolStripComboBox
    Friend WithEvents OffsetChangeBtn As ToolStripMenuItem
    Friend WithEvents バージョンToolStripMenuItem As ToolStripMenuItem
    Friend WithEvents Floor_XY_Type_Panel As Panel
    Friend WithEvents Floor_XY_Type_Label As Label
    Friend WithEvents Floor_XY_Type_Set As ComboBox
    Friend WithEvents NowPosTargetBtn As Button
    Friend WithEvents NowPosTargetBtn_Label As Label
    Friend WithEvents MsgToolTip As ToolTip
    Friend WithEvents ItemNameToolTip As ToolTip
    Friend WithEvents WEBページToolStripMenuItem As ToolStripMenuItem
End Class
