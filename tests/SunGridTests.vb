' Each test shows the form as My.Forms does and reads the grid off the screen: the form paints it
' through grid.CreateGraphics(), which only a screen capture sees (under Xvfb on a machine with no
' display).
Public Class SunGridTests
    ' Lets the window handle what is pending, such as the paints that follow Show.
    Private Shared Sub Settle()
        For i = 1 To 5
            Application.DoEvents()
            Threading.Thread.Sleep(50)
        Next
    End Sub

    Private Shared Function Shoot(form As Form, Optional settled As Boolean = True) As Bitmap
        If settled Then Settle()
        Dim grid = form.Controls("grid")
        Dim shot As New Bitmap(grid.Width, grid.Height)
        Using g = Graphics.FromImage(shot)
            g.CopyFromScreen(grid.PointToScreen(Point.Empty), Point.Empty, grid.Size)
        End Using
        Return shot
    End Function

    Private Shared Function IsRed(c As Color) As Boolean
        Return c.R > 100 AndAlso c.G < 80 AndAlso c.B < 80
    End Function

    ' Red pixels in the rectangle, or in the whole shot.
    Private Shared Function RedCount(shot As Bitmap, Optional area As Rectangle = Nothing) As Integer
        If area.IsEmpty Then area = New Rectangle(Point.Empty, shot.Size)
        Dim count = 0
        For x = area.Left To area.Right - 1
            For y = area.Top To area.Bottom - 1
                If IsRed(shot.GetPixel(x, y)) Then count += 1
            Next
        Next
        Return count
    End Function

    ' True when the shot holds, in the text's box, just what the form's readout font and brush draw.
    Private Shared Function Reads(shot As Bitmap, text As String, x As Integer, y As Integer) As Boolean
        Using font As New Font("Arial", 11, FontStyle.Regular), expected As New Bitmap(shot.Width, shot.Height)
            Using g = Graphics.FromImage(expected)
                g.Clear(Color.Black)
                g.DrawString(text, font, Brushes.Red, x, y, New StringFormat)
            End Using
            For px = x To Math.Min(x + 80, shot.Width) - 1
                For py = y To y + 14
                    If IsRed(shot.GetPixel(px, py)) <> IsRed(expected.GetPixel(px, py)) Then Return False
                Next
            Next
        End Using
        Return True
    End Function

    ' Moves a slider as the user would: the value, then the TrackBar's own Scroll event.
    Private Shared Sub Scroll(form As Form, slider As String, value As Integer)
        Dim bar = CType(form.Controls(slider), TrackBar)
        bar.Value = value
        GetType(TrackBar).GetMethod("OnScroll", Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Instance).Invoke(bar, {EventArgs.Empty})
    End Sub

    Private Shared Sub Click(form As Form, x As Integer, y As Integer)
        GetType(Control).GetMethod("OnMouseClick", Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Instance).Invoke(form.Controls("grid"), {New MouseEventArgs(MouseButtons.Left, 1, x, y, 0)})
    End Sub

    Private Shared Function Shown() As SunGrid
        Dim form As New SunGrid()
        form.Show()
        Settle()
        Return form
    End Function

    <Fact>
    Public Sub StartDrawsLimbGridAndReadouts()
        Using form = Shown()
            Dim shot = Shoot(form)
            Dim cx = shot.Width \ 2, cy = shot.Height \ 2, r = Math.Min(cx, cy) - 5
            Assert.True(RedCount(shot, New Rectangle(cx + r - 2, cy - 20, 5, 40)) > 20, "limb")
            Assert.Equal(r, RedCount(shot, New Rectangle(cx, cy - r \ 2, 1, r)))
            Assert.Equal(r, RedCount(shot, New Rectangle(cx - r \ 2, cy, r, 1)))
            Assert.True(Reads(shot, "Bo   = 0", 20, shot.Height - 40), "Bo readout")
            Assert.True(Reads(shot, "P     = 0", 20, shot.Height - 25), "P readout")
        End Using
    End Sub

    <Fact>
    Public Sub TiltSliderTiltsTheGrid()
        Using form = Shown()
            Scroll(form, "tilt", 50)
            Dim shot = Shoot(form)
            Dim cx = shot.Width \ 2, cy = shot.Height \ 2, r = Math.Min(cx, cy) - 5
            ' The equator leaves the centre line and passes below the centre by r sin(5 degrees).
            Assert.True(RedCount(shot, New Rectangle(cx - r \ 2, cy, r, 1)) < r \ 4, "equator still on the centre line")
            Assert.True(RedCount(shot, New Rectangle(cx + 5, cy + CInt(r * Math.Sin(Math.PI / 36)) - 1, 10, 3)) >= 10, "equator")
            Assert.True(Reads(shot, "Bo   = 5", 20, shot.Height - 40), "Bo readout")
        End Using
    End Sub

    <Fact>
    Public Sub RotationSliderTurnsTheGrid()
        Using form = Shown()
            Scroll(form, "rotation", 300)
            Dim shot = Shoot(form)
            Dim cx = shot.Width \ 2, cy = shot.Height \ 2, r = Math.Min(cx, cy) - 5
            ' The central meridian turns 30 degrees anticlockwise, off the vertical.
            Assert.True(RedCount(shot, New Rectangle(cx, cy - r \ 2, 1, r)) < r \ 4, "central meridian still vertical")
            Assert.True(RedCount(shot, New Rectangle(cx - r \ 4 - 1, cy - CInt(r / 4 * Math.Sqrt(3)) - 1, 3, 3)) > 0, "turned meridian")
            Assert.True(Reads(shot, "P     = 30", 20, shot.Height - 25), "P readout")
        End Using
    End Sub

    <Fact>
    Public Sub ThicknessSliderWidensTheLines()
        Using form = Shown()
            Dim thin = RedCount(Shoot(form))
            Scroll(form, "thickness", 100)
            Assert.True(RedCount(Shoot(form)) > thin * 3 \ 2, "lines not thicker")
        End Using
    End Sub

    <Fact>
    Public Sub VisibilitySliderSetsOpacity()
        Using form = Shown()
            Scroll(form, "visibility", 80)
            Assert.Equal(0.8, form.Opacity, 3)
        End Using
    End Sub

    <Fact>
    Public Sub ClickOnTheDiskShowsItsSolarCoordinates()
        Using form = Shown()
            Scroll(form, "tilt", 50)
            Dim grid = form.Controls("grid")
            Dim cx = grid.Width \ 2, cy = grid.Height \ 2
            Click(form, cx, cy)
            Dim shot = Shoot(form)
            Assert.True(IsRed(shot.GetPixel(cx + 4, cy + 4)) AndAlso IsRed(shot.GetPixel(cx + 4, cy - 4)), "cross")
            Assert.True(Reads(shot, "Lat = 5", shot.Width - 100, shot.Height - 40), "Lat readout")
            Assert.True(Reads(shot, "Lon = 0", shot.Width - 100, shot.Height - 25), "Lon readout")

            ' A click off the disk marks nothing.
            Click(form, grid.Width - 5, 5)
            shot = Shoot(form)
            Assert.False(IsRed(shot.GetPixel(cx + 4, cy + 4)), "cross off the disk")
            Assert.Equal(0, RedCount(shot, New Rectangle(shot.Width - 100, shot.Height - 40, 80, 30)))

            ' At an odd height the drawn radius ends in a half, and a click half a pixel past it
            ' is off the disk as well.
            form.ClientSize = New Size(form.ClientSize.Width, form.ClientSize.Height - grid.Height + (grid.Height \ 4) * 4 - 1)
            Click(form, grid.Width \ 2, 5)
            shot = Shoot(form)
            Assert.Equal(0, RedCount(shot, New Rectangle(shot.Width - 100, shot.Height - 40, 80, 30)))
        End Using
    End Sub

    <Fact>
    Public Sub ResizeFitsTheGridToTheWindow()
        Using form = Shown()
            form.ClientSize = New Size(form.ClientSize.Width \ 2, form.ClientSize.Height)
            ' Taken before the window handles what is pending, so it shows the form's own redraw.
            Dim shot = Shoot(form, settled:=False)
            Dim cx = shot.Width \ 2, cy = shot.Height \ 2, r = Math.Min(cx, cy) - 5
            ' The limb's radius follows the smaller side, now the width.
            Assert.True(RedCount(shot, New Rectangle(cx - 2, cy - r - 2, 5, 5)) > 0, "limb at the top")
            Assert.True(RedCount(shot, New Rectangle(cx - 2, cy + r - 2, 5, 5)) > 0, "limb at the bottom")
        End Using
    End Sub
End Class
