''' <summary>
''' Draws a 3D coordinate frame on a 2D surface by orthographic projection. uvaxis turns a viewing
''' direction c into two screen axes, u for screen right and v for screen up, and stores them in
''' module fields. DrawAxis3D then maps each world point P to the pixel (xo + s·(P·u), BoxH − (yo +
''' s·(P·v))). DrawAxis3D reads ux through vz, so uvaxis must run first. The box height, origin
''' offset, axis lengths, Unit and Nscale are shared fields that are set outside this module.
''' </summary>
Module Module1
    ''' <summary>
    ''' BoxH turns an upward world y into a downward GDI pixel row.
    ''' </summary>
    Public BoxW, BoxH As Double
    ''' <summary>
    ''' Pixel position of the world origin, measured from the left and bottom of the box.
    ''' </summary>
    Public xo, yo As Double
    ''' <summary>
    ''' Axis half-lengths in pixels; Unit is not applied to them.
    ''' </summary>
    Public Xl, Yl, Zl As Double
    Public Unit As Double
    ''' <summary>
    ''' The grid spans −Nscale to Nscale world units in both x and y.
    ''' </summary>
    Public Nscale As Integer

    ''' <summary>
    ''' uvaxis does not write these, because its parameters of the same names shadow them.
    ''' </summary>
    Public cx, cy, cz As Double
    Public vx, vy, vz As Double
    Public ux, uy, uz As Double
    ''' <summary>
    ''' c should be a unit vector. Example: c = (1,0,0) gives v = (0,0,1), v × c = (0,1,0), det = 1
    ''' and u = (0,1,0), so the screen shows world Y to the right and world Z up.
    ''' </summary>
    Public Sub uvaxis(ByVal cx As Double, ByVal cy As Double, ByVal cz As Double)
        Dim A(3, 3) As Double
        Dim w1, w2, w3, w As Double

        ' v is world Z minus its part along c, so it stays perpendicular to a unit c. When c is
        ' parallel to Z, w is 0, so v and u are set below instead.
        w1 = -cx * cz
        w2 = -cy * cz
        w3 = 1 - cz * cz
        w = Math.Sqrt(w1 * w1 + w2 * w2 + w3 * w3)
        vx = w1 / w
        vy = w2 / w
        vz = w3 / w

        ' Row 1 holds the x and y of c, and row 2 holds the x and y of v × c.
        A(1, 1) = cx
        A(1, 2) = cy
        A(2, 1) = vy * cz - cy * vz
        A(2, 2) = -(vx * cz - cx * vz)

        ' u = (−cy, cx)/det is horizontal and perpendicular to c, and the sign of det sets its
        ' direction. For a vertical c, det and w are 0, so these give NaN until the block below
        ' overwrites them.
        ux = -A(1, 2) / (A(1, 1) * A(2, 2) - A(1, 2) * A(2, 1))
        uy = A(1, 1) / (A(1, 1) * A(2, 2) - A(1, 2) * A(2, 1))
        uz = 0
        If cx = 0 And cy = 0 Then
            ' Looking straight along Z: world Y is screen up and u = v × c = (cz, 0, 0).
            vx = 0 : vy = 1 : vz = 0
            ux = cz : uy = 0
        End If

        ' Only the direction of u is kept.
        w = Math.Sqrt(ux * ux + uy * uy + uz * uz)
        ux /= w
        uy /= w
        uz /= w
    End Sub
    Public Sub DrawAxis3D(ByVal g As Graphics)
        Dim X0, Y0, Z0 As Double
        Dim xs0, ys0 As Double
        Dim St As String
        Dim Xw, Yw As Double
        Dim ix, iy As Integer

        Dim p0, p1 As Point
        Dim bord As Pen
        Dim cr As SolidBrush
        Dim Fnt As Font

        cr = New SolidBrush(Color.Blue)
        Fnt = New System.Drawing.Font("MS UI Gothic", 10, FontStyle.Bold)
        bord = New Pen(Color.FromArgb(255, 200, 200, 220), 1)

        ' Grid lines parallel to world Y at x = ±i in the z = 0 plane. Because i starts at 1, the
        ' x = 0 line is left to the Y axis.
        For i = 1 To Nscale
            X0 = i
            Y0 = -Nscale
            Z0 = 0
            Xw = X0 * ux + Y0 * uy + Z0 * uz
            Yw = X0 * vx + Y0 * vy + Z0 * vz

            xs0 = Unit * Xw
            ys0 = Unit * Yw

            ' Converting the Double coordinates to Integer rounds them to whole pixels.
            p0 = New Point(xo + xs0, BoxH - (yo + ys0))

            X0 = i
            Y0 = Nscale
            Z0 = 0
            Xw = X0 * ux + Y0 * uy + Z0 * uz
            Yw = X0 * vx + Y0 * vy + Z0 * vz

            xs0 = Unit * Xw
            ys0 = Unit * Yw

            p1 = New Point(xo + xs0, BoxH - (yo + ys0))
            g.DrawLine(bord, p0, p1)

            X0 = -i
            Y0 = -Nscale
            Z0 = 0
            Xw = X0 * ux + Y0 * uy + Z0 * uz
            Yw = X0 * vx + Y0 * vy + Z0 * vz

            xs0 = Unit * Xw
            ys0 = Unit * Yw

            p0 = New Point(xo + xs0, BoxH - (yo + ys0))

            X0 = -i
            Y0 = Nscale
            Z0 = 0
            Xw = X0 * ux + Y0 * uy + Z0 * uz
            Yw = X0 * vx + Y0 * vy + Z0 * vz

            xs0 = Unit * Xw
            ys0 = Unit * Yw

            p1 = New Point(xo + xs0, BoxH - (yo + ys0))
            g.DrawLine(bord, p0, p1)
        Next
        ' Grid lines parallel to world X at y = ±i.
        For i = 1 To Nscale
            X0 = -Nscale
            Y0 = i
            Z0 = 0
            Xw = X0 * ux + Y0 * uy + Z0 * uz
            Yw = X0 * vx + Y0 * vy + Z0 * vz

            xs0 = Unit * Xw
            ys0 = Unit * Yw

            p0 = New Point(xo + xs0, BoxH - (yo + ys0))

            X0 = Nscale
            Y0 = i
            Z0 = 0
            Xw = X0 * ux + Y0 * uy + Z0 * uz
            Yw = X0 * vx + Y0 * vy + Z0 * vz

            xs0 = Unit * Xw
            ys0 = Unit * Yw

            p1 = New Point(xo + xs0, BoxH - (yo + ys0))
            g.DrawLine(bord, p0, p1)

            X0 = -Nscale
            Y0 = -i
            Z0 = 0
            Xw = X0 * ux + Y0 * uy + Z0 * uz
            Yw = X0 * vx + Y0 * vy + Z0 * vz

            xs0 = Unit * Xw
            ys0 = Unit * Yw

            p0 = New Point(xo + xs0, BoxH - (yo + ys0))

            X0 = Nscale
            Y0 = -i
            Z0 = 0
            Xw = X0 * ux + Y0 * uy + Z0 * uz
            Yw = X0 * vx + Y0 * vy + Z0 * vz

            xs0 = Unit * Xw
            ys0 = Unit * Yw

            p1 = New Point(xo + xs0, BoxH - (yo + ys0))
            g.DrawLine(bord, p0, p1)
        Next
        bord.Dispose()
        bord = New Pen(Color.Black, 1)

        X0 = -1
        Y0 = 0
        Z0 = 0
        Xw = X0 * ux + Y0 * uy + Z0 * uz
        Yw = X0 * vx + Y0 * vy + Z0 * vz

        ' The unit direction is scaled by Xl, so the X axis spans ±Xl pixels whatever Unit is.
        xs0 = Xw * Xl
        ys0 = Yw * Xl

        p0 = New Point(xs0 + xo, BoxH - (ys0 + yo))

        X0 = 1
        Y0 = 0
        Z0 = 0
        Xw = X0 * ux + Y0 * uy + Z0 * uz
        Yw = X0 * vx + Y0 * vy + Z0 * vz

        xs0 = Xw * Xl
        ys0 = Yw * Xl

        p1 = New Point(xs0 + xo, BoxH - (ys0 + yo))

        g.DrawLine(bord, p0, p1)
        St = "X"

        ix = xs0 + xo
        ' The label sits at the +X tip, 5 pixels lower.
        iy = (BoxH - (ys0 + yo - 5))
        g.DrawString(St, Fnt, cr, ix, iy)

        X0 = 0
        Y0 = -1
        Z0 = 0
        Xw = X0 * ux + Y0 * uy + Z0 * uz
        Yw = X0 * vx + Y0 * vy + Z0 * vz

        xs0 = Xw * Yl
        ys0 = Yw * Yl

        p0 = New Point(xs0 + xo, BoxH - (ys0 + yo))

        X0 = 0
        Y0 = 1
        Z0 = 0
        Xw = X0 * ux + Y0 * uy + Z0 * uz
        Yw = X0 * vx + Y0 * vy + Z0 * vz

        xs0 = Xw * Yl
        ys0 = Yw * Yl

        p1 = New Point(xs0 + xo, BoxH - (ys0 + yo))

        g.DrawLine(bord, p0, p1)
        St = "Y"

        ix = xs0 + xo
        iy = (BoxH - (ys0 + yo - 5))
        g.DrawString(St, Fnt, cr, ix, iy)

        bord.Dispose()
        ' Only the negative Z half is drawn dotted blue, at 0.6 of Zl.
        bord = New Pen(Color.Blue, 1)
        bord.DashStyle = Drawing2D.DashStyle.Dot
        X0 = 0
        Y0 = 0
        Z0 = -1
        Xw = X0 * ux + Y0 * uy + Z0 * uz
        Yw = X0 * vx + Y0 * vy + Z0 * vz

        xs0 = Xw * Zl * 0.6
        ys0 = Yw * Zl * 0.6

        p0 = New Point(xs0 + xo, BoxH - (ys0 + yo))
        p1 = New Point(xo, BoxH - yo)
        g.DrawLine(bord, p0, p1)

        bord.Dispose()
        bord = New Pen(Color.Black, 1)
        X0 = 0
        Y0 = 0
        Z0 = 1
        Xw = X0 * ux + Y0 * uy + Z0 * uz
        Yw = X0 * vx + Y0 * vy + Z0 * vz

        xs0 = Xw * Zl
        ys0 = Yw * Zl

        p0 = New Point(xs0 + xo, BoxH - (ys0 + yo))
        p1 = New Point(xo, BoxH - yo)
        g.DrawLine(bord, p0, p1)
        St = "Z"

        ' The Z label sits 12 pixels left of and 10 pixels above the +Z tip.
        ix = xs0 + xo - 12
        iy = (BoxH - (ys0 + yo + 10))
        g.DrawString(St, Fnt, cr, ix, iy)
        ' Releases the GDI objects created in this call.
        bord.Dispose() : cr.Dispose() : Fnt.Dispose()

    End Sub

End Module
