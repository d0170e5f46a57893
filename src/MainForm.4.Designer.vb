Partial Class MainForm
    Inherits System.Windows.Forms.Form

    Friend WithEvents Key_Up As PictureBox
    Friend WithEvents Key_Left As PictureBox
    Friend WithEvents Key_Down As PictureBox
    Friend WithEvents Key_Right As PictureBox
    Friend WithEvents KeyPanel_Sw As ToolStripComboBox
    Friend WithEvents ViewDisplay_Sw As ToolStripComboBox
    Friend WithEvents ToolStripSeparator11 As ToolStripSeparator
    Friend WithEvents ViewDisplayOpen As ToolStripMenuItem
    Friend WithEvents ToolStripSeparator13 As ToolStripSeparator
    Friend WithEvents Floor_Insert_Btn As ToolStripMenuItem
    Friend WithEvents Floor_Replacement_Btn As ToolStripMenuItem
    Friend WithEvents Floor_Cut_Btn As ToolStripMenuItem
    Friend WithEvents Floor_Delete_Btn As ToolStripMenuItem
    Friend WithEvents Floor_Copy_Btn As ToolStripMenuItem
    Friend WithEvents ToolStripSeparator14 As ToolStripSeparator
    Friend WithEvents Floor_CopyToFloor_Btn As ToolStripMenuItem
    Friend WithEvents Floor_Ini_Btn As ToolStripMenuItem
    Friend WithEvents ToolStripSeparator15 As ToolStripSeparator
    Friend WithEvents NowPos_MoveBtn As ToolStripMenuItem
    Friend WithEvents ViewGrp_Sw As ToolStripComboBox
    Friend WithEvents ToolStripSeparator16 As ToolStripSeparator
    Friend WithEvents MousecursorPrint_Sw As ToolStripComboBox
    Friend WithEvents ToolStripSeparator3 As ToolStripSeparator
    Friend WithEvents YukaPrint_Sw As ToolStripComboBox
    Friend WithEvents ToolStripSeparator17 As ToolStripSeparator
    Friend WithEvents SpacePrint_Sw As ToolStripComboBox
    Friend WithEvents ObjectPrint_Sw As ToolStripComboBox
    Friend WithEvents MojiPrint_Sw As ToolStripComboBox
    Friend WithEvents MessageMarkPrint_Sw As ToolStripComboBox
    Friend WithEvents 現在のフロアをブラウザで表示ToolStripMenuItem As ToolStripMenuItem
    Friend WithEvents KabeStyleImage As PictureBox
    Friend WithEvents Label_KabeStyle As Label
    Friend WithEvents ToolStripSeparator18 As ToolStripSeparator
    Friend WithEvents フロアの基点を変更ToolStripMenuItem As ToolStripMenuItem
    Friend WithEvents FunctionKey_PartsList As PictureBox
    Friend WithEvents ToolStripSeparator19 As ToolStripSeparator
    Friend WithEvents FunctionPrint_Sw As ToolStripComboBox
    Friend WithEvents ToolStripSeparator20 As ToolStripSeparator
    Friend WithEvents KabeYusen_Sw As ToolStripComboBox
    Friend WithEvents ToolStripSeparator21 As ToolStripSeparator
    Friend WithEvents MojiPrintStyle_Sw As ToolStripComboBox
    Private WithEvents FloorName_DropDown_Btn As PictureBox
    Friend WithEvents icon_page As PictureBox
End Class
