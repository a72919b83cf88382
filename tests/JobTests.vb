' One test a job of Form1, run on a shown Form1 as the program joins it; the drawings are read back
' from the screen over PictureBox1.
<Assembly: CollectionBehavior(DisableTestParallelization:=True)>

Public Class JobTests
    ''' <summary>
    ''' Count matches exact ARGB values, so these colours count only if Form1 draws in exactly these
    ''' values.
    ''' </summary>
    Private Shared ReadOnly PaleRed As Color = Color.FromArgb(255, 200, 200)
    Private Shared ReadOnly PaleBlue As Color = Color.FromArgb(200, 200, 255)

    ''' <summary>
    ''' Pumps messages 20 times with 25 ms pauses, about half a second, so the form is painted on
    ''' screen before a test reads pixels back.
    ''' </summary>
    Private Shared Function ShowForm() As Form1
        Dim f As New Form1()
        f.Show()
        For i As Integer = 1 To 20
            Application.DoEvents()
            Threading.Thread.Sleep(25)
        Next
        Return f
    End Function

    Private Shared Function Field(ByVal f As Form1, ByVal name As String) As Object
        ' GetField returns Nothing for an unknown name, so a renamed field fails here with a
        ' NullReferenceException.
        Return GetType(Form1).GetField(name, BindingFlags.NonPublic Or BindingFlags.Instance).GetValue(f)
    End Function

    ' Raises the event on PictureBox1 itself, at the screen point of (x, y, z), so that Form1's
    ' Handles clauses run.
    Private Shared Sub Mouse(ByVal f As Form1, ByVal eventName As String, ByVal x As Double, ByVal y As Double, ByVal z As Double)
        ' Projects the 3D point onto the screen axes u and v left by uvaxis.
        Dim dx As Double = x * ux + y * uy + z * uz
        Dim dy As Double = x * vx + y * vy + z * vz
        ' Y is flipped because screen rows grow downward; with a 400-pixel box, xo is 200 and Unit
        ' is 20, so dx = 2 lands at pixel x 240.
        Dim e As New MouseEventArgs(MouseButtons.Left, 1, CInt(xo + dx * Unit), CInt(BoxH - (yo + dy * Unit)), 0)
        ' Calls Control's protected On-method, which raises the event to its handlers; eventName
        ' must be the bare event name, such as "MouseDown".
        GetType(Control).GetMethod("On" & eventName, BindingFlags.NonPublic Or BindingFlags.Instance).Invoke(f.PictureBox1, {e})
    End Sub

    ' A button, then a click, a move and a click at (x, y, z), as a user sets the radius or width.
    Private Shared Sub Pick(ByVal f As Form1, ByVal button As Button, ByVal x As Double, ByVal y As Double, ByVal z As Double)
        button.PerformClick()
        ' The first click starts the pick, the move makes the value follow the pointer, and the
        ' second click fixes it.
        Mouse(f, "MouseDown", x / 2, y / 2, z / 2)
        Mouse(f, "MouseMove", x, y, z)
        Mouse(f, "MouseDown", x, y, z)
    End Sub

    Private Shared Function ShowStrip() As Form1
        Dim f As Form1 = ShowForm()
        ' Radius 2.3 is taken from the Y axis and width 2.5 from the X axis.
        Pick(f, f.Button1, 0, 2.3, 0)
        Pick(f, f.Button2, 2.5, 0, 0)
        Return f
    End Function

    Private Shared Function Count(ByVal f As Form1, ByVal cl As Color) As Integer
        Dim box As PictureBox = f.PictureBox1
        Dim n As Integer = 0
        Using bmp As New Bitmap(box.Width, box.Height), g As Graphics = Graphics.FromImage(bmp)
            ' Reads the real screen, so the form must be shown and not covered; this is why test
            ' parallelization is turned off.
            g.CopyFromScreen(box.PointToScreen(Point.Empty), Point.Empty, box.Size)
            For x As Integer = 0 To bmp.Width - 1
                For y As Integer = 0 To bmp.Height - 1
                    ' Only exact matches count; blended shades of a colour are missed.
                    If bmp.GetPixel(x, y).ToArgb() = cl.ToArgb() Then n += 1
                Next
            Next
        End Using
        Return n
    End Function

    <Fact>
    Public Sub Start_fills_instructions_and_draws_axes()
        Using f As Form1 = ShowForm()
            Assert.Contains("操作", f.Label3.Text)
            ' Unit is a tenth of half the width, so the box spans -10 to 10 units across.
            Assert.Equal(f.PictureBox1.Width * 0.5, xo)
            Assert.Equal(f.PictureBox1.Width * 0.5 / 10, Unit)
            Assert.True(Count(f, Color.Black) > 1000)
        End Using
    End Sub

    <Fact>
    Public Sub Exit_button_ends_the_started_program()
        Application.DoEvents() ' lets the forms that other tests closed leave the screen
        ' Runs the program as its own process so that its exit ends that process and not the test
        ' host.
        Dim app As Process = Process.Start("mono", """" & GetType(Form1).Assembly.Location & """")
        Try
            ' --sync waits until a window titled exactly Form1 exists and prints its id; timeout
            ' stops the wait after 60 seconds.
            Dim find As New ProcessStartInfo("timeout", "60 xdotool search --sync --name ^Form1$")
            find.UseShellExecute = False : find.RedirectStandardOutput = True
            Dim window As String = Process.Start(find).StandardOutput.ReadToEnd().Trim()
            Assert.NotEqual("", window)
            ' Gives the form time to finish starting before keys are sent.
            Threading.Thread.Sleep(3000)
            ' Focus starts on Button1, first in the tab order; Shift+Tab wraps to Button6, the last.
            Process.Start("xdotool", "windowfocus --sync " & window & " key shift+Tab space").WaitForExit()
            Assert.True(app.WaitForExit(30000))
        Finally
            ' Kills a program that is still running so that a failed test does not leave it open.
            If Not app.HasExited Then app.Kill()
        End Try
    End Sub

    <Fact>
    Public Sub Radius_follows_the_pointer_and_is_set_by_the_second_click()
        Using f As Form1 = ShowForm()
            f.Button1.PerformClick()
            Mouse(f, "MouseDown", 0, 1, 0)
            Mouse(f, "MouseMove", 0, 3, 0)
            ' While picking, Rad follows the pointer's Y distance.
            Assert.Equal(3.0, Field(f, "Rad"))
            Mouse(f, "MouseDown", 0, 2.3, 0)
            Assert.Equal(2.3, Field(f, "Rad"))
        End Using
    End Sub

    <Fact>
    Public Sub Width_is_set_from_the_X_axis()
        Using f As Form1 = ShowForm()
            Pick(f, f.Button2, 2.5, 0, 0)
            Assert.Equal(2.5, Field(f, "Band"))
        End Using
    End Sub

    <Fact>
    Public Sub Clicks_before_a_mode_button_change_nothing()
        Using f As Form1 = ShowForm()
            Mouse(f, "MouseDown", 0, 2, 0)
            Mouse(f, "MouseMove", 3, 0, 0)
            Mouse(f, "MouseDown", 3, 0, 0)
            ' With no mode button pressed, both values keep their starting 0.0.
            Assert.Equal(0.0, Field(f, "Rad"))
            Assert.Equal(0.0, Field(f, "Band"))
        End Using
    End Sub

    <Fact>
    Public Sub Strip_draws_its_edge_dots()
        Using f As Form1 = ShowStrip()
            ' Button5 clears first, so the count before drawing holds only the axes.
            f.Button5.PerformClick()
            Dim before As Integer = Count(f, Color.Blue)
            f.Button3.PerformClick()
            Assert.True(Count(f, Color.Blue) > before + 2000)
        End Using
    End Sub

    <Fact>
    Public Sub Direction_draws_strong_and_pale_lines()
        Using f As Form1 = ShowStrip()
            f.Button5.PerformClick()
            f.Button4.PerformClick()
            For Each cl As Color In {Color.Red, Color.Blue, PaleRed, PaleBlue}
                ' The colour's name becomes the failure message, so it shows which colour fell
                ' short.
                Assert.True(Count(f, cl) > 500, cl.ToString())
            Next
        End Using
    End Sub

    <Fact>
    Public Sub Clear_removes_the_drawing_and_keeps_radius_and_width()
        Using f As Form1 = ShowStrip()
            f.Button5.PerformClick()
            Dim axes As Integer = Count(f, Color.Blue)
            f.Button3.PerformClick()
            f.Button5.PerformClick()
            ' Clearing after drawing brings the blue count back to the axes alone and leaves no
            ' red.
            Assert.Equal(axes, Count(f, Color.Blue))
            Assert.Equal(0, Count(f, Color.Red))
            Assert.Equal(2.3, Field(f, "Rad"))
            Assert.Equal(2.5, Field(f, "Band"))
        End Using
    End Sub
End Class
