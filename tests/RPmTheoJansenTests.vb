''' <summary>
''' 002: a walking machine of Jansen legs. Row i of the data is crank angle i - 1 degrees.
''' </summary>
Public Class RPmTheoJansenTests
    ReadOnly Form As Type = GetType(RPmTheoJansen.RPmTheoJansen)
    ReadOnly Foot As New Records(Form, "PMTHEOJANSEN.DAT", 23, 7)
    ReadOnly Trj As New Records(Form, "PMTHEOJANSEN.TRJ", 0, 23)
    ReadOnly Leg As New Frame(2, -0.5, 16, 16, -120, 20, -100, 40)
    ReadOnly Pair As New Frame(2, -0.5, 29.714285714285715, 16, -120, 120, -100, 40)

    ''' <summary>
    ''' Joint j of a row on a frame, mirrored in X for the far side's legs.
    ''' </summary>
    Private Function Joint(f As Frame, row As Integer, j As Integer, Optional mirror As Boolean = False) As Point
        Return f.At(If(mirror, -1, 1) * Trj(row, 1 + 2 * j), Trj(row, 2 + 2 * j))
    End Function

    ''' <summary>
    ''' The foot's X or Y (field 1 or 4) of a row, wrapped into 1..360 as the form takes it for
    ''' the shifted legs.
    ''' </summary>
    Private Function FootAt(row As Integer, k As Integer) As Double
        Return Foot(If(row > 360, row - 360, row), k)
    End Function

    Private Function XA(row As Integer) As Double
        Return FootAt(row, 1)
    End Function

    <Fact>
    Sub Run_plots_the_foot_X_and_Y_against_the_crank_angle()
        Dim f = Open(Form)
        Click(f, "Run")
        Foot.Curve(Page(f), New Frame(2, 9, 10, 6, 0, 360, -80, 0), 1, Color.Blue, 1, 91, 181, 271, 361)
        Foot.Curve(Page(f), New Frame(2, 1, 10, 6, 0, 360, -100, -20), 4, Color.Blue, 1, 91, 181, 271, 361)
        f.Close()
    End Sub

    <Fact>
    Sub Trajectory_cycles_the_locus_the_skeletons_and_page_1()
        Dim f = Open(Form)
        Click(f, "Run", "Trajectory")
        For Each row In {1, 91, 181, 271}
            Assert.True(Near(Page(f), Leg.At(Foot(row, 1), Foot(row, 4)), Color.Blue))
        Next
        Assert.False(Ring(Page(f), Joint(Leg, 1, 9), Color.Red))
        Click(f, "Trajectory")
        For Each row In {1, 341}
            Assert.True(Ring(Page(f), Joint(Leg, row, 9), Color.Red), $"joint 9 at row {row}")
            Assert.True(Near(Page(f), Joint(Leg, row, 0), Color.Black))
        Next
        Click(f, "Trajectory")
        Foot.Curve(Page(f), New Frame(2, 9, 10, 6, 0, 360, -80, 0), 1, Color.Blue, 1, 181)
        f.Close()
    End Sub

    <Fact>
    Sub NextP_and_PrevP_step_one_skeleton_by_5_degrees()
        Dim f = Open(Form)
        Click(f, "Run", "NextP", "NextP", "NextP")
        Dim p = Page(f)
        Assert.True(Ring(p, Joint(Leg, 11, 9), Color.Red))
        Assert.False(Ring(p, Joint(Leg, 1, 9), Color.Red))
        Assert.True(Near(p, Joint(Leg, 11, 0), Color.Black))
        ' The thigh triangle 8-9-10 is filled green.
        Dim c = Leg.At((Trj(11, 17) + Trj(11, 19) + Trj(11, 21)) / 3, (Trj(11, 18) + Trj(11, 20) + Trj(11, 22)) / 3)
        Assert.True(Near(p, c, Color.LimeGreen))
        Click(f, "PrevP", "PrevP")
        Assert.True(Ring(Page(f), Joint(Leg, 1, 9), Color.Red))
        Assert.False(Ring(Page(f), Joint(Leg, 11, 9), Color.Red))
        f.Close()
    End Sub

    <Fact>
    Sub Movies_end_on_the_last_frame_with_their_legs()
        Dim f = Open(Form)
        Click(f, "Run", "MovieSL")
        Assert.True(Ring(Page(f), Joint(Leg, 361, 9), Color.Red))
        Assert.False(Ring(Page(f), Joint(Leg, 181, 10), Color.Magenta))
        ' MovieDL adds the leg half a cycle on, in magenta and cyan.
        Click(f, "MovieDL")
        Assert.True(Ring(Page(f), Joint(Leg, 361, 9), Color.Red))
        Assert.True(Ring(Page(f), Joint(Leg, 181, 10), Color.Magenta))
        ' MovieQL adds the far pair, mirrored, on a frame twice as wide.
        Click(f, "MovieQL")
        Assert.True(Ring(Page(f), Joint(Pair, 361, 9), Color.Red))
        Assert.True(Ring(Page(f), Joint(Pair, 181, 10), Color.Magenta))
        Assert.True(Ring(Page(f), Joint(Pair, 1, 9, True), Color.Red))
        Assert.True(Ring(Page(f), Joint(Pair, 181, 10, True), Color.Magenta))
        ' A page button clicked while a movie plays does nothing, and the movie runs to its end.
        ClickDuring(f, "MovieSL", "NextP")
        Assert.True(Ring(Page(f), Joint(Leg, 361, 9), Color.Red))
        Assert.False(Ring(Page(f), Joint(Leg, 181, 10), Color.Magenta))
        f.Close()
    End Sub

    <Fact>
    Sub Relative_plots_the_four_feet_and_their_spreads()
        Dim f = Open(Form)
        Click(f, "Run", "Relative")
        Dim x As New Frame(2, 9.5, 10, 6, 0, 360, -100, 100)
        Dim dx As New Frame(15, 9.5, 10, 6, 0, 360, 60, 100)
        For Each row In {1, 61, 121}
            ' Feet 0 and 2 take the path's X negated, feet 1 and 3 as it is, half a cycle apart.
            Assert.True(Near(Page(f), x.At(row - 1, -XA(row)), Color.Blue))
            Assert.True(Near(Page(f), x.At(row - 1, XA(542 - row)), Color.Red))
            Assert.True(Near(Page(f), x.At(row - 1, -XA(row + 180)), Color.Magenta))
            Assert.True(Near(Page(f), dx.At(row - 1, -XA(row) - XA(542 - row)), Color.Blue))
        Next
        f.Close()
    End Sub

    <Fact>
    Sub Walking_plots_the_body_tilt_and_the_supporting_spread()
        Dim f = Open(Form)
        Click(f, "Run", "Walking")
        For Each row In {1, 61, 121}
            ' Feet 0 and 1 carry the body in the first half cycle; the body turns them level.
            Dim x0 = -XA(row), y0 = Foot(row, 4), x1 = XA(542 - row), y1 = FootAt(542 - row, 4)
            Dim phi = -Math.Atan((y0 - y1) / (x0 - x1))
            Assert.True(Near(Page(f), New Frame(2, -2.5, 10, 5, 0, 360, -1, 1).At(row - 1, phi * 180 / Math.PI), Color.Blue))
            Dim spread = Math.Cos(phi) * (x0 - x1) - Math.Sin(phi) * (y0 - y1)
            Assert.True(Near(Page(f), New Frame(15, 5.5, 10, 8, 0, 360, 60, 100).At(row - 1, spread), Color.Blue))
        Next
        f.Close()
    End Sub
End Class
