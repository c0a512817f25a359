''' <summary>
''' Module1's plotting jobs, drawn into a bitmap the way the forms draw: PLOTS, the frame, the
''' scale routine, then the routine under test.
''' </summary>
Public Class Module1Tests
    Implements IDisposable
    ReadOnly Bmp As New Bitmap(1200, 800)
    ReadOnly G As Graphics = Graphics.FromImage(Bmp)
    ReadOnly Plain As New Frame(2, 2, 10, 6, 0, 10, 0, 6)

    Sub New()
        PLOTS(G)
        SetFrame(2, 2, 10, 6, 5, 3, 0, 10, 0, 6)
    End Sub

    ''' <summary>
    ''' Ends the drawing as the forms' P_RELEASE does, so that their Run works again.
    ''' </summary>
    Sub Dispose() Implements IDisposable.Dispose
        G.Dispose()
        graphIsReleased = True
    End Sub

    Sub SetFrame(x0 As Double, y0 As Double, xf As Double, yf As Double, nx As Integer, ny As Integer,
                 xmin As Double, xmax As Double, ymin As Double, ymax As Double)
        X0PLOT = x0 : Y0PLOT = y0 : XSPLOT = 0 : YSPLOT = 0 : XFPLOT = xf : YFPLOT = yf
        NXPLOT = nx : NYPLOT = ny : NVXPLOT = 1 : NVYPLOT = 1 : NDXPLOT = 1 : NDYPLOT = 1
        XMINPLOT = xmin : XMAXPLOT = xmax : YMINPLOT = ymin : YMAXPLOT = ymax
        XANAME = "X" : YANAME = "Y"
    End Sub

    Sub Points(ParamArray xy() As Double)
        NDPLOT = xy.Length \ 2
        For i = 1 To NDPLOT
            XPLOT(i) = xy(2 * i - 2) : YPLOT(i) = xy(2 * i - 1)
        Next
    End Sub

    Function Dark(x As Integer, y As Integer) As Boolean
        Return Bmp.GetPixel(x, y).R < 128 AndAlso Bmp.GetPixel(x, y).G < 128
    End Function

    Function InkIn(x As Integer, y As Integer, w As Integer, h As Integer) As Boolean
        Return Enumerable.Range(x, w).Any(Function(i) Enumerable.Range(y, h).Any(Function(j) Dark(i, j)))
    End Function

    ''' <summary>
    ''' The box around the dark (text or line) pixels of a bitmap.
    ''' </summary>
    Shared Function Ink(b As Bitmap) As Rectangle
        Dim xs As New List(Of Integer), ys As New List(Of Integer)
        For x = 0 To b.Width - 1
            For y = 0 To b.Height - 1
                If b.GetPixel(x, y).GetBrightness() < 0.5 Then xs.Add(x) : ys.Add(y)
            Next
        Next
        Return Rectangle.FromLTRB(xs.Min(), ys.Min(), xs.Max(), ys.Max())
    End Function

    <Fact>
    Sub Linear_axes_hold_the_curve_where_its_data_lies()
        ' GAXES rules a grid; the red line from (0, 0) to (10, 6) passes (5, 3).
        PSCALE() : GAXES(G)
        Points(0, 0, 10, 6) : NUMPEN = 2 : SLINE(G)
        Assert.True(Near(Bmp, Plain.At(5, 3), Color.Red))
        Assert.True(Dark(Plain.At(2, 1).X, Plain.At(2, 1).Y + 10))
        ' AXES draws the axes and their ticks but no grid inside the frame.
        PLOTS(G) : PSCALE() : AXES(G)
        Assert.True(Dark(Plain.At(5, 0).X + 10, Plain.At(5, 0).Y))
        Assert.False(Dark(Plain.At(2, 1).X, Plain.At(2, 1).Y + 10))
        ' ORGAXES crosses the axes at the data origin inside the frame.
        PLOTS(G)
        SetFrame(7, 5, 5, 3, 5, 3, -5, 5, -3, 3) : XSPLOT = -5 : YSPLOT = -3 : XFPLOT = 5 : YFPLOT = 3
        PSCALE() : ORGAXES(G)
        Assert.True(Dark(7 * 38 + 60, 684 - 5 * 38))
        Assert.True(Dark(7 * 38, 684 - 5 * 38 - 60))
        Assert.False(Dark(7 * 38 + 60, 684 - 5 * 38 - 60))
        ' AYAXIS stands X0APLOT units right of the frame's origin, its labels right of it.
        PLOTS(G) : SetFrame(2, 2, 10, 6, 5, 3, 0, 10, 0, 6) : X0APLOT = 12 : PSCALE() : AYAXIS(G)
        Assert.True(Dark(14 * 38, 684 - 5 * 38))
        Assert.True(InkIn(14 * 38 + 7, 684 - 8 * 38 - 10, 30, 20))
    End Sub

    <Fact>
    Sub Axes_label_values_below_a_thousandth()
        ' The labels of 0 to 0.0005 are scaled by 10^-4, which must not round to zero.
        SetFrame(2, 2, 10, 6, 5, 5, 0, 10, 0, 0.0005)
        PSCALE() : GAXES(G) : AXES(G) : X0APLOT = 12 : AYAXIS(G)
        ZMINPLOT = 0 : ZMAXPLOT = 0.0005 : NZPLOT = 5 : ZFPLOT = 6 : NDZPLOT = 1
        PSCALE3D() : GAXES3D(G) : AXES3D(G)
    End Sub

    <Fact>
    Sub Markers_sit_on_their_points_in_their_pens_colours()
        PSCALE()
        ' CPLOT: open ring, white inside.
        Points(2, 3) : NUMPEN = 2 : CPLOT(G)
        Dim p = Plain.At(2, 3)
        Assert.True(Near(Bmp, New Point(p.X - 5, p.Y), Color.Red))
        Assert.True(Near(Bmp, p, Color.White, 0))
        ' PCPLOT: a filled disc.
        Points(4, 3) : NUMPEN = 4 : PCPLOT(G)
        Assert.True(Near(Bmp, Plain.At(4, 3), Color.LimeGreen, 0))
        ' DCPLOT: a ring with a dot, both in the pen's colour.
        Points(6, 3) : NUMPEN = 1 : DCPLOT(G)
        p = Plain.At(6, 3)
        Assert.True(Near(Bmp, p, Color.Blue, 0))
        Assert.True(Near(Bmp, New Point(p.X + 5, p.Y), Color.Blue))
        ' CPLOTLARGE: a 20-pixel ring centred on its point.
        Points(8, 3) : NUMPEN = 2 : CPLOTLARGE(G)
        p = Plain.At(8, 3)
        Assert.True(Near(Bmp, New Point(p.X - 10, p.Y), Color.Red))
        Assert.True(Near(Bmp, New Point(p.X + 10, p.Y), Color.Red))
        Assert.True(Near(Bmp, New Point(p.X + 4, p.Y), Color.White, 0))
    End Sub

    <Fact>
    Sub Polygon_is_filled_in_its_colour_and_outlined_in_the_pen()
        PSCALE()
        NDPOLYGON = 3
        XPOLYGON(1) = 2 : YPOLYGON(1) = 1 : XPOLYGON(2) = 8 : YPOLYGON(2) = 1 : XPOLYGON(3) = 5 : YPOLYGON(3) = 5
        NUMPOLYGON = 4 : NUMPEN = 1 : POLYGONPLOT(G)
        Assert.True(Near(Bmp, Plain.At(5, 2.3), Color.LimeGreen, 0))
        Assert.True(Near(Bmp, Plain.At(5, 1), Color.Blue))
        Assert.True(Near(Bmp, Plain.At(2, 1), Color.Blue))
        Assert.True(Near(Bmp, Plain.At(5, 0.5), Color.White, 0))
    End Sub

    ''' <summary>
    ''' Lengths of the red and white runs along a row, in order from the first red pixel.
    ''' </summary>
    Function Runs(y As Integer) As List(Of Integer)
        Dim all As New List(Of Integer)
        Dim red = False
        For x = Plain.At(0, 0).X To Plain.At(10, 0).X
            Dim now = Bmp.GetPixel(x, y).ToArgb() = Color.Red.ToArgb()
            If all.Count = 0 AndAlso Not now Then Continue For
            If all.Count = 0 OrElse now <> red Then all.Add(0) : red = now
            all(all.Count - 1) += 1
        Next
        Return all
    End Function

    <Fact>
    Sub Dashed_and_chain_lines_repeat_their_patterns()
        For Each kind In {1, 2, 3}
            PLOTS(G) : PSCALE() : NUMPEN = 2
            NDPLOT = 401
            For i = 1 To NDPLOT
                XPLOT(i) = (i - 1) * 0.025 : YPLOT(i) = 3
            Next
            If kind = 1 Then BLINE(G)
            If kind = 2 Then CLINE(G)
            If kind = 3 Then WLINE(G)
            Dim r = Runs(Plain.At(0, 3).Y)
            ' Red runs are at even places: BLINE dashes of about 12, CLINE a long dash and a dot,
            ' WLINE a long dash and two dots.
            Dim red = Enumerable.Range(0, r.Count \ 2 - 1).Select(Function(k) If(r(2 * k) > 10, "-", ".")).ToList()
            Dim pattern = String.Concat(red.Take(6))
            If kind = 1 Then Assert.Equal("------", pattern)
            If kind = 2 Then Assert.Equal("-.-.-.", pattern)
            If kind = 3 Then Assert.Equal("-..-..", pattern)
            Assert.True(r.Where(Function(n, k) k Mod 2 = 1).Take(6).All(Function(n) n >= 2 AndAlso n <= 8))
        Next
    End Sub

    <Fact>
    Sub Log_scales_put_decades_at_equal_steps()
        ' 9 units for 1 to 1000: 3 units, 114 pixels, a decade. The line runs from 10 to 100.
        Dim decade As New Frame(2, 2, 9, 6, 0, 3, 0, 3)
        SetFrame(2, 2, 9, 6, 3, 3, 1, 1000, 0, 3)
        LNPSCALE() : Points(10, 1, 100, 2) : LNCONV() : LNAXES(G) : NUMPEN = 2 : SLINE(G)
        Assert.True(Near(Bmp, decade.At(1, 1), Color.Red))
        Assert.True(Near(Bmp, decade.At(2, 2), Color.Red))
        Assert.True(Dark(decade.At(Math.Log10(2), 0).X, decade.At(0, 2.5).Y))
        PLOTS(G) : SetFrame(2, 2, 9, 6, 3, 3, 0, 3, 1, 1000)
        NLPSCALE() : Points(1, 10, 2, 100) : NLCONV() : NLAXES(G) : NUMPEN = 2 : SLINE(G)
        Assert.True(Near(Bmp, decade.At(1, 1), Color.Red))
        Assert.True(Near(Bmp, decade.At(2, 2), Color.Red))
        Assert.True(Dark(decade.At(2.5, 0).X, decade.At(0, Math.Log10(5)).Y))
        PLOTS(G) : SetFrame(2, 2, 9, 6, 3, 3, 1, 1000, 1, 1000)
        LLPSCALE() : Points(10, 10, 100, 100) : LLCONV() : LLAXES(G) : NUMPEN = 2 : SLINE(G)
        Assert.True(Near(Bmp, decade.At(1, 1), Color.Red))
        Assert.True(Near(Bmp, decade.At(2, 2), Color.Red))
        Assert.True(Dark(decade.At(Math.Log10(2), 0).X, decade.At(0, 2.5).Y))
        Assert.True(Dark(decade.At(2.5, 0).X, decade.At(0, Math.Log10(5)).Y))
    End Sub

    <Fact>
    Sub Three_D_axes_project_curve_and_marker()
        ' Frame 6 units on each axis for 0 to 3, its origin at (12, 3) on the page.
        SetFrame(0, 0, 6, 6, 3, 3, 0, 3, 0, 3)
        Z0PLOT = 0 : ZSPLOT = 0 : ZFPLOT = 6 : NZPLOT = 3 : NVZPLOT = 1 : NDZPLOT = 1 : ZMINPLOT = 0 : ZMAXPLOT = 3
        XORG3D = 12 : YORG3D = 3 : ZANAME = "Z"
        PSCALE3D() : GAXES3D(G)
        NDPLOT = 2 : XPLOT(1) = 0 : YPLOT(1) = 0 : ZPLOT(1) = 0 : XPLOT(2) = 0 : YPLOT(2) = 3 : ZPLOT(2) = 3
        NUMPEN = 1 : SLINE3D(G)
        NDPLOT = 1 : XPLOT(1) = 1 : YPLOT(1) = 2 : ZPLOT(1) = 1
        NUMPEN = 2 : CPLOT3D(G)
        ' Rotated isometric: screen x = 456 + (y - x) * cos 30°, screen y = 570 + (x + y) / 2 - z,
        ' with x, y, z in pixels (76 per unit).
        Dim c = Math.Sqrt(3) / 2
        Assert.True(Near(Bmp, New Point(Int(456 + 114 * c), 570 + 57 - 114), Color.Blue))
        Assert.True(Near(Bmp, New Point(Int(456 + 76 * c) - 5, 570 + 114 - 76), Color.Red, 2))
        Assert.True(Near(Bmp, New Point(Int(456 + 76 * c) + 5, 570 + 114 - 76), Color.Red, 2))
        Assert.True(Dark(Int(456 - 114 * c), 570 + 57))
    End Sub

    Function Drawn(text As String, vertical As Boolean) As Rectangle
        Using b As New Bitmap(300, 200), g2 = Graphics.FromImage(b)
            PLOTS(g2)
            PXSYMBOL = 2 : PYSYMBOL = 14 : SYMBOL = text
            If vertical Then PSYMBOLV(g2) Else PSYMBOL(g2)
            Return Ink(b)
        End Using
    End Function

    <Fact>
    Sub Markup_raises_lowers_and_overlays_characters()
        Dim plain = Drawn("X", False)
        Assert.True(Drawn("X^2@", False).Top < plain.Top - 2)
        Assert.True(Drawn("X_2@", False).Bottom > plain.Bottom + 2)
        Assert.True(Drawn("X_2@Y", False).Right > Drawn("X2", False).Right)
        ' Vertical text reads upward: a superscript lies left, a second "^" overlays the next
        ' character on the one before it, so the dot over s takes no more height than s.
        Dim s = Drawn("ｓ", True)
        Assert.True(Drawn("X^2@", True).Left < Drawn("X", True).Left - 2)
        Dim dotted = Drawn("ｓ^^・@", True)
        Assert.InRange(dotted.Top, s.Top - 2, s.Bottom)
        Assert.InRange(dotted.Bottom, s.Top, s.Bottom + 2)
        Assert.True(dotted.Left < s.Left)
    End Sub

    <Fact>
    Sub Legend_samples_follow_their_pens()
        ' The last drawing leaves a red brush, which the samples must not take.
        PSCALE() : Points(9, 5) : NUMPEN = 2 : PCPLOT(G)
        PXLEGEND = 2 : PYLEGEND = 2 : PLEGENDWIDTH = 5 : PLEGENDHEIGHT = 2
        NUMLEGEND = 4
        LEGENDSTRING(1) = "line" : LMTYPE(1) = "SLINE" : NUMPLEGEND(1) = "2" : NUMTLEGEND(1) = "1"
        LEGENDSTRING(2) = "disc" : LMTYPE(2) = "PCPLOT" : NUMPLEGEND(2) = "4" : NUMTLEGEND(2) = "1"
        LEGENDSTRING(3) = "square" : LMTYPE(3) = "PRPLOT" : NUMPLEGEND(3) = "1" : NUMTLEGEND(3) = "1"
        LEGENDSTRING(4) = "dot" : LMTYPE(4) = "DCPLOT" : NUMPLEGEND(4) = "7" : NUMTLEGEND(4) = "1"
        PLEGEND(G)
        Dim row = Function(i As Integer) New Point(Int(2.65 * 38), Int(684 - (2 + (i - 1) * 0.55 + 0.35) * 38))
        Assert.True(Near(Bmp, row(1), Color.Red, 0))
        Assert.True(Near(Bmp, row(2), Color.LimeGreen, 0))
        Assert.True(Near(Bmp, row(3), Color.Blue, 0))
        Assert.True(Near(Bmp, row(4), Color.Black, 0))
        Assert.True(InkIn(122, row(1).Y - 10, 60, 16))
        Assert.True(Dark(76, 684 - 4 * 38 + 20))
    End Sub

    <Fact>
    Sub Text_box_covers_what_lies_beneath_and_holds_its_lines()
        G.FillRectangle(Brushes.Red, 0, 0, 600, 684)
        PXBOXSTR = 2 : PYBOXSTR = 2 : PBOXWIDTH = 5 : PBOXHEIGHT = 2
        NUMPBOXSTR = 2 : BOXSTRING(1) = "ABC" : BOXSTRING(2) = "DEF"
        PBOXSTR(G)
        Assert.True(Dark(76, 684 - 3 * 38))
        Assert.True(Dark(76 + 2 * 38, 684 - 4 * 38))
        Assert.True(Near(Bmp, New Point(76 + 4 * 38, 684 - 3 * 38), Color.White, 0))
        Assert.True(Near(Bmp, New Point(76 + 6 * 38, 684 - 3 * 38), Color.Red, 0))
        Assert.True(InkIn(82, Int(684 - 2.35 * 38 - 10), 60, 16))
        Assert.True(InkIn(82, Int(684 - 2.9 * 38 - 10), 60, 16))
    End Sub

    <Fact>
    Sub Stamp_shows_todays_date_and_the_time()
        For tries = 1 To 3
            Dim before = Date.Now
            Using stamp As New Bitmap(300, 40), expected As New Bitmap(300, 40), g1 = Graphics.FromImage(stamp), g2 = Graphics.FromImage(expected)
                g1.Clear(Color.White) : g2.Clear(Color.White)
                PLOTDATE(g1) : PLOTTIME(g1)
                If Date.Now.Second <> before.Second Then Continue For
                Dim f As New Font("MSゴシック", 12)
                g2.DrawString($"{before.Year}/{before.Month}/{before.Day}", f, Brushes.Black, 38, 10)
                g2.DrawString($"{before.Hour}:{before.Minute}:{before.Second}", f, Brushes.Black, 110, 10)
                Dim ms1 As New IO.MemoryStream(), ms2 As New IO.MemoryStream()
                stamp.Save(ms1, Imaging.ImageFormat.Bmp) : expected.Save(ms2, Imaging.ImageFormat.Bmp)
                Assert.Equal(ms2.ToArray(), ms1.ToArray())
                Assert.True(Ink(stamp).Left >= 38)
                Return
            End Using
        Next
    End Sub
End Class
