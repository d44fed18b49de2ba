' Draws a rotatable latitude/longitude grid on a disk in the grid panel, and reports the solar
' coordinates of a clicked point. The sliders set the tilt b0, the rotation p, the pen thickness
' and the form's opacity; each handler stores a field and calls grid.Refresh, so grid_Paint
' redraws everything from those fields. A click inside the disk stores the point and sets
' show_location. The next paint inverts the projection for that point to print its latitude and
' longitude, then clears the flag.
Imports System.Math
Imports System.Drawing.Drawing2D

Public Class SunGrid
    ''' <summary>
    ''' b0 and p hold the tilt and rotation angles in radians, both set from their sliders.
    ''' </summary>
    Dim pi As Double, b0 As Double, p As Double, thick As Single
    ''' <summary>
    ''' show_location is a 0/1 flag. location_x and location_y are the click position in panel
    ''' pixels, and location_r is its rounded pixel distance from the panel centre.
    ''' </summary>
    Dim show_location As Byte, location_x As Integer, location_y As Integer, location_r As Integer

    Private Sub SunGrid_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        pi = 3.141592563
        b0 = 0
        p = 0
        ' A thickness of 1 draws 1-pixel lines until the thickness slider moves.
        thick = 1
        location_x = 0
        location_y = 0
        show_location = 0
    End Sub

    'Draw Grid
    Private Sub grid_Paint(ByVal sender As System.Object, ByVal e As System.Windows.Forms.PaintEventArgs) Handles grid.Paint
        Dim j As Integer, k As Integer, Latstep As Integer, Lonstep As Integer
        Dim gridxc As Integer, gridxr As Integer
        Dim XPlaneOld As Double, YPlaneOld As Double, ZPlaneOld As Double, ZPlanePrev As Double
        Dim XPlane As Double, YPlane As Double, ZPlane As Double
        Dim ThetaLat As Double, ThetaLon As Double, CosThetaLat As Double, SinThetaLat As Double
        Dim CosThetaLon As Double
        Dim lat1 As Double, lon1 As Double, r As Double, cx As Double, cy As Double, cz As Double, cw As Double
        Dim LatStepRad As Double, LonStepRad As Double, LonDeg As Single, LatDeg As Single
        Dim xc As Integer, yc As Integer, Lon As Double, Lat As Double, XPlanePrev As Double, YPlanePrev As Double, zz As Double
        Dim Height As Integer, Width As Integer, y0 As Integer, x0 As Integer
        Dim g As System.Drawing.Graphics
        Dim tp As System.Drawing.Pen
        Dim rect As System.Drawing.Rectangle
        Dim font As System.Drawing.Font
        Dim solid As System.Drawing.SolidBrush
        Dim strformat As System.Drawing.StringFormat
        Const LatSteps As Integer = 18
        Const LonSteps As Integer = 200

        ' The half-counts, 100 and 9, centre the step indices so that angles run from -180 to
        ' 178.2 degrees in longitude and from -90 to 80 degrees in latitude.
        Lonstep = LonSteps / 2
        Latstep = LatSteps / 2
        Width = grid.Width
        Height = grid.Height
        x0 = Convert.ToInt32(grid.Width / 2)
        y0 = Convert.ToInt32(grid.Height / 2)
        ' For a 400x300 panel, cx = 300, cy = 290 (the disk diameter) and r = 145, so the ellipse
        ' is a circle of radius 145 centred at (x0, y0).
        cx = Min(Height, Width)
        cy = cx - 10
        r = 0.5 * cx - 5
        gridxc = Convert.ToInt32(cy)
        gridxr = Convert.ToInt32(r)
        g = grid.CreateGraphics()
        tp = New System.Drawing.Pen(Color.Red, thick)
        rect = New Rectangle(x0 - gridxr, y0 - gridxr, gridxc, gridxc)
        g.SmoothingMode = SmoothingMode.AntiAlias
        g.DrawEllipse(tp, rect)

        ' cx and cy are reused here as trig terms: cz and cy are the sine and cosine of b0, cx and
        ' cw those of p.
        cz = Sin(b0)
        cy = Cos(b0)
        cx = Sin(p)
        cw = Cos(p)
        ' This gives 10 degrees per latitude step and 1.8 degrees per longitude step.
        LatStepRad = pi / LatSteps
        LonStepRad = 2 * pi / LonSteps

        XPlanePrev = 0
        YPlanePrev = 0
        ZPlanePrev = 0
        ' Each j traces a full great circle through the poles at (0, plus or minus r, 0). Eighteen
        ' circles 10 degrees apart over half a turn give meridians every 10 degrees all round.
        For j = 1 To LatSteps
            lat1 = LatStepRad * (j - Latstep - 1)
            CosThetaLat = Cos(lat1)
            SinThetaLat = Sin(lat1)
            For k = 1 To LonSteps
                lon1 = LonStepRad * (k - Lonstep - 1)
                CosThetaLon = Cos(lon1)
                XPlaneOld = r * SinThetaLat * CosThetaLon
                YPlaneOld = r * Sin(lon1)
                ZPlaneOld = r * CosThetaLat * CosThetaLon
                ' Tilts the sphere about the screen X axis by b0.
                YPlane = YPlaneOld * cy - ZPlaneOld * cz
                ZPlane = YPlaneOld * cz + ZPlaneOld * cy
                ' Turns by p in the screen plane, then moves to the panel centre with screen Y
                ' pointing down.
                XPlane = Width / 2 + (XPlaneOld * cw - YPlane * cx)
                ' With p = 0 and b0 = 0, the pole (0, r, 0) lands at (Width/2, Height/2 - r), the
                ' top of the circle.
                YPlane = Height / 2 - (XPlaneOld * cx + YPlane * cw)
                ' A segment is drawn only when both of its ends have Z > 0, so only the hemisphere
                ' facing the viewer is drawn.
                If (k > 0 And ZPlane > 0) Then
                    If (ZPlanePrev > 0) Then
                        g.DrawLine(tp, Convert.ToInt32(XPlanePrev), Convert.ToInt32(YPlanePrev), Convert.ToInt32(XPlane), Convert.ToInt32(YPlane))
                    End If
                End If
                XPlanePrev = XPlane
                YPlanePrev = YPlane
                ZPlanePrev = ZPlane
            Next
        Next

        For j = 1 To LatSteps
            ThetaLat = LatStepRad * (j - Latstep - 1)
            ' Y is the height along the pole, so this loop draws the parallels.
            SinThetaLat = Sin(ThetaLat)
            CosThetaLat = Cos(ThetaLat)
            For k = 1 To LonSteps
                ThetaLon = LonStepRad * (k - Lonstep - 1)
                XPlaneOld = r * CosThetaLat * Sin(ThetaLon)
                YPlaneOld = r * SinThetaLat
                ZPlaneOld = r * CosThetaLat * Cos(ThetaLon)
                YPlane = YPlaneOld * cy - ZPlaneOld * cz
                ZPlane = YPlaneOld * cz + ZPlaneOld * cy
                XPlane = Width / 2 + (XPlaneOld * cw - YPlane * cx)
                YPlane = Height / 2 - (XPlaneOld * cx + YPlane * cw)

                If (k > 0 And ZPlane > 0) Then
                    If (ZPlanePrev > 0) Then
                        g.DrawLine(tp, Convert.ToInt32(XPlanePrev), Convert.ToInt32(YPlanePrev), Convert.ToInt32(XPlane), Convert.ToInt32(YPlane))
                    End If
                End If
                XPlanePrev = XPlane
                YPlanePrev = YPlane
                ZPlanePrev = ZPlane
            Next
        Next

        'Draw solar coordinates
        font = New System.Drawing.Font("Arial", 11, FontStyle.Regular)
        strformat = New System.Drawing.StringFormat
        solid = New System.Drawing.SolidBrush(Color.Red)
        ' Rounds to one decimal of a degree, with Convert.ToInt32 rounding ties to even. For
        ' example, p = pi*125/1800 gives 125 tenths, so it shows 12.5.
        LonDeg = Convert.ToSingle(Convert.ToInt32(1800 * p / pi)) / 10
        LatDeg = Convert.ToSingle(Convert.ToInt32(1800 * b0 / pi)) / 10
        g.DrawString("P     = " & Convert.ToString(LonDeg), font, solid, 20, Height - 25, strformat)
        g.DrawString("Bo   = " & Convert.ToString(LatDeg), font, solid, 20, Height - 40, strformat)
        g.DrawString("Jane Doe 2012", font, solid, 5, 5, strformat)

        If (show_location > 0) Then
            ' Moves the click to centre-relative coordinates with y pointing up, and takes zz as
            ' the depth of the front surface point under it.
            xc = location_x - x0
            yc = y0 - location_y
            zz = Sqrt(r ^ 2 - location_r ^ 2)

            'Convert to inertial coordinates
            XPlaneOld = xc * cw + yc * cx
            YPlaneOld = yc * cw - xc * cx
            ZPlaneOld = YPlaneOld * cy + zz * cz
            YPlane = zz * cy - YPlaneOld * cz

            'Calculate latitude and longitude
            Lon = 180 * Atan2(XPlaneOld, YPlane) / pi
            Lat = 180 * Atan2(ZPlaneOld, Sqrt(XPlaneOld * XPlaneOld + YPlane * YPlane)) / pi
            LatDeg = Convert.ToSingle(Convert.ToInt32(10 * Lat)) / 10
            LonDeg = Convert.ToSingle(Convert.ToInt32(10 * Lon)) / 10

            g.DrawString("Lat = " & Convert.ToString(LatDeg), font, solid, Width - 100, Height - 40, strformat)
            g.DrawString("Lon = " & Convert.ToString(LonDeg), font, solid, Width - 100, Height - 25, strformat)
            ' Marks the clicked point with a cross whose arms reach 5 pixels from it.
            g.DrawLine(tp, location_x + 5, location_y + 5, location_x - 5, location_y - 5)
            g.DrawLine(tp, location_x + 5, location_y - 5, location_x - 5, location_y + 5)
            ' Clearing the flag limits the readout and cross to the paint right after the click; a
            ' later slider move repaints without them.
            show_location = 0
        End If
        tp.Dispose()
        font.Dispose()
        solid.Dispose()
        strformat.Dispose()
        g.Dispose()
    End Sub

    Private Sub visibility_Scroll(ByVal sender As Object, ByVal e As System.EventArgs) Handles visibility.Scroll
        ' sender.Value is resolved at run time, so the sender must expose a Value property. A
        ' value of 100 makes the form fully opaque.
        Me.Opacity = Convert.ToDouble(sender.Value) / 100
    End Sub

    Private Sub rotation_Scroll(ByVal sender As Object, ByVal e As System.EventArgs) Handles rotation.Scroll
        ' The slider value is in tenths of a degree, so 125 gives 12.5 degrees.
        p = pi * Convert.ToDouble(sender.Value) / 1800
        grid.Refresh()
    End Sub

    Private Sub thickness_Scroll(ByVal sender As Object, ByVal e As System.EventArgs) Handles thickness.Scroll
        ' The pen width is value/50 pixels, so a value of 50 gives 1 pixel.
        thick = Convert.ToSingle(sender.Value) / 50
        grid.Refresh()
    End Sub

    Private Sub tilt_Scroll(ByVal sender As Object, ByVal e As System.EventArgs) Handles tilt.Scroll
        b0 = pi * Convert.ToDouble(sender.Value) / 1800
        grid.Refresh()
    End Sub

    Private Sub SunGrid_SizeChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.SizeChanged
        ' The disk's centre and radius come from the panel's current size, so the grid is redrawn
        ' after a resize.
        grid.Refresh()
    End Sub

    Private Sub grid_MouseClick(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles grid.MouseClick
        Dim x0 As Integer, y0 As Integer, z0 As Double
        x0 = Convert.ToInt32(grid.Width / 2)
        y0 = Convert.ToInt32(grid.Height / 2)
        ' z0 is the same disk radius that grid_Paint uses as r. A click outside it leaves
        ' show_location at 0, so the repaint shows no readout. Inside it, location_r is at most
        ' the radius, which keeps the square root in grid_Paint from going negative.
        z0 = 0.5 * Min(grid.Width, grid.Height) - 5
        location_x = e.X
        location_y = e.Y
        location_r = Convert.ToInt32(Sqrt((location_x - x0) ^ 2 + (y0 - location_y) ^ 2))
        If (location_r <= z0) Then
            show_location = 1
        End If
        grid.Refresh()
    End Sub
End Class
