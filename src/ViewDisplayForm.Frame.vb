Partial Public Class ViewDisplayForm
    Inherits System.Windows.Forms.Form

    Private Sub Map_ViewDisplay_Frame_Set()
        Dim OldImage As System.Drawing.Image = ViewScreen_Frame.Image
        ViewScreen_Frame.Image = New Bitmap(ViewScreen_Frame.Width, ViewScreen_Frame.Height)
        If OldImage IsNot Nothing Then OldImage.Dispose()
        Dim Image1 As Graphics = Graphics.FromImage(ViewScreen_Frame.Image)

        ' Copy area: the view size plus a 32-pixel margin, from the frame picture's top-left.
        Dim Rect As New Rectangle(0, 0, ViewScreen_W + 32, ViewScreen_H + 32)
        ' Drawn unscaled; parts beyond the canvas are clipped.
        Image1.DrawImage(View_FrameImage, 0, 0, Rect, GraphicsUnit.Pixel)
        Image1.Dispose()
        ViewScreen_Frame.Invalidate()
    End Sub

End Class
