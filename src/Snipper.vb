''' <summary>
''' Floating topmost window whose picture area frames part of the screen; Snip copies the pixels
''' under that area to the clipboard, resized according to the mode chosen in the Options menu. Load
''' sizes the window from Globalvars.F1PanelSize and records that size in currSize, which the
''' aspect-ratio command later uses to restore the proportions. Snip and Undo set shared flags in
''' Globalvars for other code to read.
''' </summary>
Public Class Snipper
    Dim currSize As Size
    Private Sub Snipper_Load(sender As Object, e As EventArgs) Handles MyBase.Load
        Me.ClientSize = Globalvars.F1PanelSize
        ' The client area is first set to the panel size, and the height Pic1 lacks from it is
        ' then added back, so Pic1 can reach the panel height. For example, panel 400x600 and Pic1
        ' height 576 give 24 extra pixels and a client size of 400x624.
        Dim extra_pixels As Integer = (Me.ClientSize.Height - Pic1.Size.Height)
        Dim newSize As Size
        newSize = New Size(Globalvars.F1PanelSize.Width, (Globalvars.F1PanelSize.Height + extra_pixels))
        currSize = newSize
        Me.ClientSize = newSize
        Me.MenuUndo.Visible = False
        Me.TopMost = True
    End Sub
    Private Sub MenuSnip_Click(sender As Object, e As EventArgs) Handles MenuSnip.Click
        Clipboard.Clear()
        Dim shot = TakeScreenShot(Pic1)
        ' With any other option text, the clipboard stays empty after the Clear above.
        Select Case Globalvars.snipOption
            Case "Normal"
                Clipboard.SetDataObject(New Bitmap(shot))
            Case "Fit Kneeboard"
                Clipboard.SetDataObject(New Bitmap(shot, Globalvars.F1PanelSize))
            Case "Fit Horizontal"
                ' The width is fitted to the panel, while the captured height is kept.
                Dim newSize As New Size(Globalvars.F1PanelSize.Width, Pic1.Height)
                Clipboard.SetDataObject(New Bitmap(shot, newSize))
        End Select
        ' Only the resized copies go to the clipboard, so the capture itself can be released.
        shot.Dispose()
        Globalvars.snipCaptured = True
        Me.MenuUndo.Visible = True
    End Sub
    Private Sub MenuOptions_Click(sender As Object, e As EventArgs) Handles MenuOptions.Click
        ' Cycles Normal → Fit Kneeboard → Fit Horizontal → Normal; unknown text is stored
        ' unchanged.
        Select Case Me.MenuOptions.Text
            Case "Normal"
                Me.MenuOptions.Text = "Fit Kneeboard"
            Case "Fit Kneeboard"
                Me.MenuOptions.Text = "Fit Horizontal"
            Case "Fit Horizontal"
                Me.MenuOptions.Text = "Normal"
        End Select
        Globalvars.snipOption = Me.MenuOptions.Text
    End Sub
    Private Sub MenuUndo_Click(sender As Object, e As EventArgs) Handles MenuUndo.Click
        Me.MenuUndo.Visible = False
        Globalvars.snipUndo = True
    End Sub
    Private Sub MenuARatio_Click(sender As Object, e As EventArgs) Handles MenuARatio.Click
        ' For example, currSize 400x624 gives a ratio of about 0.641, so a client height of 800
        ' becomes a width of 513.
        Dim AspectWidth As Double = currSize.Width / currSize.Height
        Dim resizedSize = New Size(CInt(Me.ClientSize.Height * AspectWidth), Me.ClientSize.Height)
        Me.ClientSize = resizedSize
    End Sub
    ''' <summary>
    ''' Copies whatever is shown on screen under the control's client area; the caller disposes the
    ''' bitmap.
    ''' </summary>
    Private Function TakeScreenShot(Control As Control) As Bitmap
        ' Creates the bitmap to store later.
        Dim CaptureBitmap As New Bitmap(Control.Width, Control.Height)
        ' Creates a Graphics item to work on.
        Using CaptureGraphics As Graphics = Graphics.FromImage(CaptureBitmap)
            ' Set properties.
            CaptureGraphics.CompositingMode = Drawing2D.CompositingMode.SourceCopy
            CaptureGraphics.CompositingQuality = Drawing2D.CompositingQuality.HighQuality
            CaptureGraphics.InterpolationMode = Drawing2D.InterpolationMode.HighQualityBicubic
            CaptureGraphics.SmoothingMode = Drawing2D.SmoothingMode.HighQuality
            CaptureGraphics.PixelOffsetMode = Drawing2D.PixelOffsetMode.HighQuality
            ' Do the actual screen capture.
            CaptureGraphics.CopyFromScreen(Control.PointToScreen(New Point(0, 0)), New Point(0, 0), New Size(Control.Width, Control.Height))
        End Using
        ' Return the result
        Return CaptureBitmap
    End Function
End Class
