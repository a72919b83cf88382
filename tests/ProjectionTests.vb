''' <summary>
''' Checks that uvaxis, given a unit view direction, sets the shared screen axes u and v
''' perpendicular to it: view (0, 0.6, 0.8) gives v = (0, -0.8, 0.6) and u = (-1, 0, 0), and view
''' (0, 0, 1) gives u = (1, 0, 0) and v = (0, 1, 0); DrawAxis3D then only has to run on a 10×10
''' bitmap without throwing.
''' </summary>
Public Class ProjectionTests
    <Fact>
    Public Sub Uvaxis_gives_screen_axes_perpendicular_to_the_view()
        uvaxis(0, 0.6, 0.8)
        Assert.Equal(0, vx, 12) : Assert.Equal(-0.8, vy, 12) : Assert.Equal(0.6, vz, 12)
        Assert.Equal(-1, ux, 12) : Assert.Equal(0, uy, 12) : Assert.Equal(0, uz, 12)
        Dim cz As Double = Math.Sqrt(0.15)
        uvaxis(0.6, -0.7, cz)
        Assert.Equal(0, 0.6 * ux - 0.7 * uy + cz * uz, 12)
        Assert.Equal(0, 0.6 * vx - 0.7 * vy + cz * vz, 12)
        uvaxis(0, 0, 1)
        Assert.Equal(0, vx, 12) : Assert.Equal(1, vy, 12) : Assert.Equal(0, vz, 12)
        Assert.Equal(1, ux, 12) : Assert.Equal(0, uy, 12) : Assert.Equal(0, uz, 12)
        DrawAxis3D(Graphics.FromImage(New Bitmap(10, 10)))
    End Sub
End Class
