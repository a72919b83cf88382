' Draws a Möbius band in an oblique 3D view inside PictureBox1 and lets the user choose its size
' with the mouse. Every model point (x, y, z) is projected the same way: dx and dy are dot
' products with the shared components ux, uy, uz and vx, vy, vz, scaled by Unit and placed
' relative to the origin (xo, BoxH - yo). Button1 or Button2 chooses whether clicks set the
' centre-circle radius Rad or the half-width Band. A first click starts a drag and a second click
' fixes the value. Button3 then draws the band from Rad and Band, and Button4 draws its direction
' segments.
Imports System.Drawing.Drawing2D

Public Class Form1
    ''' <summary>
    ''' Starts at 0, so clicks and drags change nothing until Button1 or Button2 sets the mode.
    ''' </summary>
    Dim FlagMode As Integer '1:円　2：帯
    Dim Rad As Double   '円の半径
    Dim Band As Double   '帯の幅（Ｘ軸に平行）
    ''' <summary>
    ''' Toggled by each click in MouseDown; while True, MouseMove previews the value under the
    ''' pointer.
    ''' </summary>
    Dim ifMove As Boolean  '半径、幅の移動中（クリックしてから点を動かす）
    Private Sub Form1_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) _
    Handles MyBase.Load
        ''画面の設定
        With PictureBox1
            BoxW = .width
            BoxH = .height
        End With
        ' The origin sits at half the width and 40% of the height measured up from the bottom,
        ' because every projected point is drawn at BoxH - (yo + dy*Unit).
        xo = BoxW * 0.5 : yo = BoxH * 0.4
        Xl = BoxW * 0.5 : Yl = BoxH * 0.6 : Zl = BoxH * 0.6
        ' Unit is pixels per model unit, Xl/Nscale = BoxW*0.05; a 400-pixel-wide box gives 20
        ' pixels per unit.
        Nscale = 10 : Unit = Xl / Nscale

        Dim str As String = " " & vbLf & _
         " 操作：" & vbLf & _
         " 1." & "　" & "円の半径を決める" & vbLf & _
         " " & "　" & "Y軸上をクリックして指定" & vbLf & _
         " " & vbLf & _
         " 2." & "　" & "帯のはばを決める" & vbLf & _
         " " & "　" & "X軸上をクリックして指定" & vbLf & _
         " " & "　" & "（原点からクリック点が幅の半分）" & vbLf & _
         " " & vbLf & _
         " 3." & "　" & "メービウス描画ボタンを押す" & vbLf & _
         " 4." & "　" & "方向描画ボタンを押す" & vbLf & _
         " "
        Label3.ForeColor = Color.Black
        Label3.Text = str
        ifMove = False
    End Sub

    Private Sub PictureBox1_MouseDown(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) _
    Handles PictureBox1.MouseDown
        ''クリックで座標の値を使い、半径もしくは帯の幅を決める
        Dim P1, P2 As Point
        Dim x, y, z As Double
        With PictureBox1
            Dim g As Graphics = .creategraphics
            Dim MyPen As New Pen(Color.Red, 5)
            ' Xm and Ym invert the screen mapping of the projection, turning the click position
            ' back into model-space dx and dy.
            Dim Xm As Double = (e.X - xo) / Unit
            Dim Ym As Double = (BoxH - yo - e.Y) / Unit
            If FlagMode = 1 Then
                ''円の半径を決める
                ifMove = Not ifMove
                ' The first click turns ifMove on so MouseMove follows the pointer; the second
                ' turns it off and the value is fixed below.
                If ifMove = False Then
                    ' Overdraw the old circle in white, then redraw the axes it may have covered.
                    BaseCir(g, Rad, Color.White)
                    DrawAxis3D(g)
                    ' A point (0, y, 0) on the Y axis projects to dy = y*vy, so y = Ym/vy, rounded
                    ' to one decimal; e.g. Ym = 2.4 with vy = 0.8 gives Rad = 3.
                    Rad = Math.Round(Ym / vy, 1)
                    BaseCir(g, Rad, Color.Blue)
                    ' Redraw the red marker along the Y axis from the origin to (0, 8, 0), the
                    ' same one Button1 draws.
                    P1 = New Point(xo, BoxH - yo)
                    x = 0 : y = 8 : z = 0
                    Dim dx As Double = x * ux + y * uy + z * uz
                    Dim dy As Double = x * vx + y * vy + z * vz
                    P2 = New Point(xo + dx * Unit, BoxH - (yo + dy * Unit))
                    g.DrawLine(MyPen, P1, P2)
                End If
            ElseIf FlagMode = 2 Then
                ''帯の幅を決める
                ifMove = Not ifMove
                If ifMove = False Then
                    BaseBand(g, Band, Color.White)
                    DrawAxis3D(g)
                    ' Same inversion along the X axis: (x, 0, 0) projects to dx = x*ux, so Band =
                    ' Xm/ux, rounded to one decimal.
                    Band = Math.Round(Xm / ux, 1)
                    BaseBand(g, Band, Color.Black)
                    P1 = New Point(xo, BoxH - yo)
                    x = 3 : y = 0 : z = 0
                    Dim dx As Double = x * ux + y * uy + z * uz
                    Dim dy As Double = x * vx + y * vy + z * vz
                    P2 = New Point(xo + dx * Unit, BoxH - (yo + dy * Unit))
                    g.DrawLine(MyPen, P1, P2)
                    ''帯が決まったら直ちに円も描く
                    x = -Band : y = Rad : z = 0
                    ' The green segment joins (-Band, Rad, 0) and (Band, Rad, 0), which are
                    ' exactly the band's two edge points at th = 0 in Button3.
                    dx = x * ux + y * uy + z * uz
                    dy = x * vx + y * vy + z * vz
                    P1 = New Point(xo + dx * Unit, BoxH - (yo + dy * Unit))
                    x = Band : y = Rad : z = 0
                    dx = x * ux + y * uy + z * uz
                    dy = x * vx + y * vy + z * vz
                    P2 = New Point(xo + dx * Unit, BoxH - (yo + dy * Unit))
                    ' The red pen is disposed before the variable is reused; the green pen that
                    ' replaces it is disposed at the end.
                    MyPen.Dispose()
                    MyPen = New Pen(Color.Green, 2) : g.DrawLine(MyPen, P1, P2)
                End If
            End If
            MyPen.Dispose() : g.Dispose()
        End With
    End Sub

    Private Sub PictureBox1_MouseMove(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles PictureBox1.MouseMove
        ''ドラッグにより半径もしくは帯の幅を変える
        With PictureBox1
            Dim g As Graphics = .creategraphics
            Dim xm As Double = (e.X - xo) / Unit
            Dim ym As Double = (BoxH - yo - e.Y) / Unit
            ' Only while ifMove is set: erase the previous preview in white, recompute with the
            ' same inversion as MouseDown, and redraw, so the value follows the pointer live.
            If FlagMode = 1 And ifMove = True Then
                ''半径を変える
                BaseCir(g, Rad, Color.White)
                Rad = Math.Round(ym / vy, 1)
                BaseCir(g, Rad, Color.Blue)
            ElseIf FlagMode = 2 And ifMove = True Then
                ''幅を変える
                BaseBand(g, Band, Color.White)
                Band = Math.Round(xm / ux, 1)
                BaseBand(g, Band, Color.Black)
            End If
            g.Dispose()
        End With
    End Sub

    ''' <summary>
    ''' Plots a circle of radius Rad in the Y-Z plane (x = 0) as about 200 small 3x3 squares at
    ''' angle steps of π/100; passing white erases an earlier one.
    ''' </summary>
    Sub BaseCir(ByVal g As Graphics, ByVal Rad As Double, ByVal cl As Color)
        ''底の円を描く
        Dim x, y, z As Double
        Dim dth As Double = Math.PI / 100
        For th As Double = 0 To 2 * Math.PI Step dth
            Dim px As Double = Math.Cos(th)
            Dim py As Double = Math.Sin(th)
            x = 0 : y = px * Rad : z = py * Rad
            Dim dx As Double = x * ux + y * uy + z * uz
            Dim dy As Double = x * vx + y * vy + z * vz
            Dim X0 As Integer = xo + dx * Unit
            Dim Y0 As Integer = BoxH - (yo + dy * Unit)
            Dim MyBrush As SolidBrush = New SolidBrush(cl)
            g.FillRectangle(MyBrush, X0, Y0, 3, 3)
            MyBrush.Dispose()
        Next
    End Sub

    ''' <summary>
    ''' Draws a thick line from the origin to (Band, 0, 0) on the X axis as the half-width
    ''' indicator; passing white erases it.
    ''' </summary>
    Sub BaseBand(ByVal g As Graphics, ByVal Band As Double, ByVal cl As Color)
        ''幅を表す帯の描画
        Dim P1, P2 As Point
        P1 = New Point(xo, BoxH - yo)
        Dim x As Double = Band : Dim y As Double = 0 : Dim z As Double = 0
        Dim dx As Double = x * ux + y * uy + z * uz
        Dim dy As Double = x * vx + y * vy + z * vz
        Dim x1 As Integer = xo + dx * Unit
        Dim y1 As Integer = BoxH - (yo + dy * Unit)
        P2 = New Point(x1, y1)
        Dim MyPen As New Pen(cl, 5)
        g.DrawLine(MyPen, P1, P2)
        MyPen.Dispose()
    End Sub

    Private Sub PictureBox1_Paint(ByVal sender As Object, ByVal e As PaintEventArgs) _
    Handles PictureBox1.Paint
        ''座標平面、軸の描画
        With sender
            Dim g As Graphics = e.Graphics
            ' (0.6, -0.7, sqrt(0.15) ≈ 0.387) is a unit view direction; it is passed to uvaxis and
            ' reused by Button4's facing test.
            cx = 0.6 : cy = -0.7 : cz = Math.Sqrt(1 - cx ^ 2 - cy ^ 2)
            uvaxis(cx, cy, cz)
            ' Clearing here means anything drawn through CreateGraphics is lost whenever the box
            ' repaints.
            g.Clear(.backcolor())
            DrawAxis3D(g)
        End With
    End Sub

    Private Sub Button1_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) _
    Handles Button1.Click
        ''円の半径を指定する
        Dim P1, P2 As Point
        Dim x, y, z As Double
        With PictureBox1
            Dim g As Graphics = .creategraphics
            Dim MyPen As New Pen(Color.Red, 5)
            P1 = New Point(xo, BoxH - yo)
            x = 0 : y = 8 : z = 0
            Dim dx As Double = x * ux + y * uy + z * uz
            Dim dy As Double = x * vx + y * vy + z * vz
            P2 = New Point(xo + dx * Unit, BoxH - (yo + dy * Unit))
            g.DrawLine(MyPen, P1, P2)
        End With
        ' Mode 1: later clicks and drags set the radius.
        FlagMode = 1
    End Sub

    Private Sub Button3_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) _
    Handles Button3.Click
        ''メービウスの帯を描く
        With PictureBox1
            Dim g As Graphics = .creategraphics
            Dim MyBrush As New SolidBrush(Color.Blue)
            Dim MyPen As New Pen(Color.FromArgb(255, 200, 200, 200), 1)
            Dim Dth As Double = Math.PI / 100
            ' th runs over 0..4π, so th2 = th/2 makes one full turn; during one lap of the circle
            ' (th from 0 to 2π) the width direction turns only half way, which gives the single
            ' twist.
            For th As Double = 0 To 4 * Math.PI Step Dth
                Dim p As Point, q As Point
                Dim x, y, z As Double
                Dim th2 As Double = th / 2
                Dim cth As Double = Math.Cos(th)
                Dim sth As Double = Math.Sin(th)
                Dim W0, w1, w2 As Double
                W0 = Band * Math.Cos(th2)
                w1 = Rad
                w2 = Band * Math.Sin(th2)
                x = W0
                ' (w1, w2) is rotated by th in the Y-Z plane, so the point is Rad along the
                ' circle's radius plus Band*sin(th2) along its tangent, with Band*cos(th2) along
                ' X. At th = 0 this gives (Band, Rad, 0); at th = 2π it gives (-Band, Rad, 0),
                ' with the edges swapped.
                y = w1 * cth - w2 * sth
                z = w1 * sth + w2 * cth
                Dim dx As Double = x * ux + y * uy + z * uz
                Dim dy As Double = x * vx + y * vy + z * vz
                Dim x1 As Integer = xo + dx * Unit
                Dim y1 As Integer = BoxH - (yo + dy * Unit)
                p = New Point(x1, y1)
                g.FillRectangle(MyBrush, x1, y1, 5, 5)
                ' Negating both width components gives the opposite edge point, and the grey line
                ' between the two is one cross-line of the band.
                W0 = -W0 : w2 = -w2
                x = W0
                y = w1 * cth - w2 * sth
                z = w1 * sth + w2 * cth
                dx = x * ux + y * uy + z * uz
                dy = x * vx + y * vy + z * vz
                x1 = xo + dx * Unit
                y1 = BoxH - (yo + dy * Unit)
                q = New Point(x1, y1)
                g.DrawLine(MyPen, p, q)
            Next
        End With
    End Sub

    Private Sub Button2_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) _
    Handles Button2.Click
        ''帯の幅を指定する
        Dim P1, P2 As Point
        Dim x, y, z As Double
        With PictureBox1
            Dim g As Graphics = .creategraphics
            Dim MyPen As New Pen(Color.Red, 5)
            P1 = New Point(xo, BoxH - yo)
            x = 3 : y = 0 : z = 0
            Dim dx As Double = x * ux + y * uy + z * uz
            Dim dy As Double = x * vx + y * vy + z * vz
            P2 = New Point(xo + dx * Unit, BoxH - (yo + dy * Unit))
            g.DrawLine(MyPen, P1, P2)
        End With
        ' Mode 2, with ifMove reset so the next click starts a fresh drag.
        FlagMode = 2 : ifMove = False
    End Sub

    Private Sub Button4_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) _
    Handles Button4.Click
        ''方向を描く
        With PictureBox1
            Dim g As Graphics = .creategraphics
            Dim MyBrush As New SolidBrush(Color.Blue)
            Dim dth As Double = Math.PI / 100
            For th As Double = 0 To 4 * Math.PI Step dth
                Dim x, y, z, Nx, Ny, Nz, Tx, Ty, Tz As Double
                Dim th2 As Double = th / 2
                Dim cth As Double = Math.Cos(th)
                Dim sth As Double = Math.Sin(th)
                Dim tx0, ty0, tz0 As Double
                ' P0 is the centre-circle point at angle th, the shared start of both direction
                ' segments.
                tx0 = 0 : ty0 = Rad * cth : tz0 = Rad * sth
                Dim px0 As Double = tx0 * ux + ty0 * uy + tz0 * uz
                Dim py0 As Double = tx0 * vx + ty0 * vy + tz0 * vz
                Dim P0x As Integer = xo + px0 * Unit
                Dim P0y As Integer = BoxH - (yo + py0 * Unit)
                Dim P0 As New Point(P0x, P0y)
                Dim x0, y0, tc As Double     ''主節円上の点
                x0 = Band * Math.Cos(th2) : tc = Rad : y0 = Band * Math.Sin(th2)
                '法線　ｎ
                Nx = x0
                ' N is the same width offset Button3 uses, rotated into place; T below is the
                ' tangent of the circle.
                Ny = -y0 * sth
                Nz = y0 * cth
                '接線　ｔ
                Tx = 0 : Ty = -Rad * sth : Tz = Rad * cth
                Dim EX As Double  ''ｎ×ｔの第一成分
                Dim EY As Double  ''ｎ×ｔの第二成分
                Dim EZ As Double  ''ｎ×ｔの第三成分
                Dim EXx As Double  ''視点方向との内積による方向判断
                ' E = N × T; its dot product with the view direction (cx, cy, cz) decides whether
                ' this part of the band faces the viewer: solid red and blue pens if it does, pale
                ' ones if not.
                EX = Ny * Tz - Nz * Ty
                EY = Nz * Tx - Nx * Tz
                EZ = Nx * Ty - Ny * Tx
                EXx = EX * cx + EY * cy + EZ * cz
                Dim MyPen1, MyPen2 As Pen
                If EXx > 0 Then
                    MyPen1 = New Pen(Color.Red, 2)
                    MyPen2 = New Pen(Color.Blue, 2)
                Else
                    MyPen1 = New Pen(Color.FromArgb(255, 200, 200), 2)
                    MyPen2 = New Pen(Color.FromArgb(200, 200, 255), 2)
                End If
                ''帯の点
                x = x0 : y = tc * cth - y0 * sth : z = tc * sth + y0 * cth
                Dim dx As Double = x * ux + y * uy + z * uz
                Dim dy As Double = x * vx + y * vy + z * vz
                Dim x2 As Integer = xo + dx * Unit
                Dim y2 As Integer = BoxH - (yo + dy * Unit)
                Dim P1 As New Point(x2, y2)
                ' Red runs from P0 to the +N edge point, and blue runs to the opposite edge point.
                g.DrawLine(MyPen1, P0, P1)
                g.FillRectangle(MyBrush, x2, y2, 5, 5)

                ''帯の反対側の点->x0とy0の符号を逆にしたもの
                x0 = -x0 : y0 = -y0
                x = x0 : y = tc * cth - y0 * sth : z = tc * sth + y0 * cth
                dx = x * ux + y * uy + z * uz
                dy = x * vx + y * vy + z * vz
                Dim x3 As Integer = xo + dx * Unit
                Dim y3 As Integer = BoxH - (yo + dy * Unit)
                Dim P3 As New Point(x3, y3)
                g.DrawLine(MyPen2, P0, P3)
                MyPen1.Dispose() : MyPen2.Dispose()
                ' Delays each step of the loop.
                sleep()
            Next
            MyBrush.Dispose() : g.Dispose()
        End With
    End Sub
    ''' <summary>
    ''' Busy-waits through 5000 × 10000 empty iterations on the calling thread; the delay depends on
    ''' machine speed, and the form does not repaint while it runs.
    ''' </summary>
    Sub sleep()
        For i As Integer = 1 To 5000
            For j As Integer = 1 To 10000
                Dim m As Integer = 0
            Next
        Next
    End Sub
    Private Sub Button5_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) _
    Handles Button5.Click
        ''クリアボタン
        With PictureBox1
            Dim g As Graphics = .creategraphics
            ' Resets the view direction and clears the box to its back colour, as Paint does; Rad,
            ' Band and FlagMode keep their values.
            cx = 0.6 : cy = -0.7 : cz = Math.Sqrt(1 - cx ^ 2 - cy ^ 2)
            uvaxis(cx, cy, cz)
            g.Clear(.backcolor())
            DrawAxis3D(g)
        End With
    End Sub

    ''' <summary>
    ''' End stops the application at once, without the usual form-closing sequence.
    ''' </summary>
    Private Sub Button6_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) _
    Handles Button6.Click
        ''終了ボタン
        End
    End Sub

    Private Sub PictureBox1_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles PictureBox1.Click

    End Sub
End Class
