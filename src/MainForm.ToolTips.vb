' Owner-draws two tooltips in a configured font when SetFontSw is positive. The ItemNameToolTip
' Popup handler measures the tip text at the set size and at 1.12 times that size, enlarges the
' box to the larger measure, and stores both sizes in the shared ToolTip_WakuSize fields. The Draw
' handlers read those fields, so a Popup must run first, and MsgToolTip reuses whatever
' ItemNameToolTip measured last.
Imports System.Xml.Serialization


Partial Public Class MainForm
    Inherits System.Windows.Forms.Form

#Region "吹き出し"
    ''' <summary>
    ''' Mode 1 offsets the text by the stored size gap, and mode 2 fits it into the whole bounds;
    ''' any other SetFontSw value paints nothing, not even the background.
    ''' </summary>
    Private Sub MsgToolTip_Draw(ByVal sender As Object, ByVal e As System.Windows.Forms.DrawToolTipEventArgs) Handles MsgToolTip.Draw
        ' ToolTip Boxに描画を試みる　Drawイベントの処理

        Select Case SetFontSw

            Case 1 'フォントサイズを変形し収める場合
                Dim sb As New StringFormat
                e.DrawBackground() 'オーナー描画の場合でも、背景自体は自前で描く必要があります
                sb.Alignment = StringAlignment.Near
                sb.LineAlignment = StringAlignment.Near
                Dim mfont As New Font(set_MsgFont, CSng(set_MsgFontSize))
                ' For example, widths 100 and 112 with heights 20 and 22 shift the text 1.5 right
                ' and about 0.67 down.
                e.Graphics.DrawString(e.ToolTipText, mfont, SystemBrushes.ActiveCaptionText, e.Bounds.X + Int(ToolTip_WakuSize_big_x - ToolTip_WakuSize_x) / 8, e.Bounds.Y + Int(ToolTip_WakuSize_big_y - ToolTip_WakuSize_y) / 3, sb)
                mfont.Dispose()
                sb.Dispose()

            Case 2 '固定フォントを大きく表示する


                Dim sb As New StringFormat
                e.DrawBackground() 'オーナー描画の場合でも、背景自体は自前で描く必要があります
                sb.Alignment = StringAlignment.Near
                sb.LineAlignment = StringAlignment.Near
                Dim mfont As New Font(set_MsgFont, CSng(set_MsgFontSize))
                e.Graphics.DrawString(e.ToolTipText, mfont, SystemBrushes.ActiveCaptionText, e.Bounds, sb)
                mfont.Dispose()
                sb.Dispose()

        End Select

    End Sub
#End Region


    Private Sub ItemNameToolTip_Popup(ByVal sender As Object, ByVal e As System.Windows.Forms.PopupEventArgs) Handles ItemNameToolTip.Popup

        '1.12倍してるのは調整用
        If SetFontSw > 0 Then
            ItemNameToolTip.OwnerDraw = True
            Dim mfont As New Font(set_ToolTipFont, CSng(set_ToolTipFontSize))

            ' This first measure, at the set size, records the text's natural box.
            e.ToolTipSize = TextRenderer.MeasureText(Me.ItemNameToolTip.GetToolTip(e.AssociatedControl), mfont)

            ToolTip_WakuSize_x = e.ToolTipSize.Width
            ToolTip_WakuSize_y = e.ToolTipSize.Height
            mfont.Dispose()
            ' Int truncates the scaled size, so 10 becomes 11.2 and then 11; this second measure
            ' sets the box that is shown.
            mfont = New Font(set_ToolTipFont, CSng(Int(set_ToolTipFontSize * 1.12)))
            e.ToolTipSize = TextRenderer.MeasureText(Me.ItemNameToolTip.GetToolTip(e.AssociatedControl), mfont)
            mfont.Dispose()

            ToolTip_WakuSize_big_x = e.ToolTipSize.Width
            ToolTip_WakuSize_big_y = e.ToolTipSize.Height


            ItemNameToolTip.InitialDelay = 100
            ItemNameToolTip.ReshowDelay = 100
            ItemNameToolTip.AutoPopDelay = 5000
            ItemNameToolTip.ShowAlways = False
        Else
            ' At zero or below, the system draws the tip and the Draw handler paints nothing.
            ItemNameToolTip.OwnerDraw = False
        End If


    End Sub


    Private Sub ItemNameToolTip_Draw(ByVal sender As Object, ByVal e As System.Windows.Forms.DrawToolTipEventArgs) Handles ItemNameToolTip.Draw
        ' ToolTip Boxに描画を試みる　Drawイベントの処理
        If SetFontSw > 0 Then
            Dim sb As New StringFormat
            e.DrawBackground() 'オーナー描画の場合でも、背景自体は自前で描く必要があります
            sb.Alignment = StringAlignment.Near
            sb.LineAlignment = StringAlignment.Near
            Dim mfont As New Font(set_ToolTipFont, CSng(set_ToolTipFontSize))
            ' Half the gap centres the text, so the 100x20 and 112x22 measures start it 6 right
            ' and 1 down.
            e.Graphics.DrawString(e.ToolTipText, mfont, SystemBrushes.ActiveCaptionText, e.Bounds.X + Int(ToolTip_WakuSize_big_x - ToolTip_WakuSize_x) / 2, e.Bounds.Y + Int(ToolTip_WakuSize_big_y - ToolTip_WakuSize_y) / 2, sb)
            mfont.Dispose()
            sb.Dispose()
        End If
    End Sub


End Class
