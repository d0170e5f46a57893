' Clears the frame picture box, copies the top-left part of the frame image into it, then repaints
' it.
Partial Public Class ViewDisplayForm
    Inherits System.Windows.Forms.Form

    Private Sub Map_ViewDisplay_Frame_Set()
        MainForm.BlankImage_Set(ViewScreen_Frame)
        Dim Image1 As Graphics = Graphics.FromImage(ViewScreen_Frame.Image)

        ' The source region is 32 pixels wider and taller than the view, so a 320-pixel-wide view
        ' copies 352 pixels.
        Dim Rect As New Rectangle(0, 0, ViewScreen_W + 32, ViewScreen_H + 32)
        Image1.DrawImage(View_FrameImage, 0, 0, Rect, GraphicsUnit.Pixel)
        Image1.Dispose()
        ViewScreen_Frame.Invalidate()
    End Sub

End Class
