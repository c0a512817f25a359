''' <summary>
''' 008: a six-bar linkage with an output slider. Row i of the data is crank angle i - 1 degrees.
''' </summary>
Public Class RPmp6barpoTests
    ReadOnly Form As Type = GetType(RPmp6barpo.RPmp6barpo)
    ReadOnly Motion As New Records(Form, "PMP6BARPO.DAT", 16, 10)
    ReadOnly Trj As New Records(Form, "PMP6BARPO.TRJ", 0, 15)
    ReadOnly Plane As New Frame(2, 3, 15, 12, -1, 1.5, -0.5, 1.5)
    ''' <summary>
    ''' Row i is crank angle i - 1, so these rows are 45, 135, 225 and 315 degrees.
    ''' </summary>
    ReadOnly Rows As Integer() = {46, 136, 226, 316}

    Private Function Joint(row As Integer, j As Integer) As Point
        ' Joint j takes its X from field 1 + 2j and its Y from the next field. For j = 5 these are
        ' fields 11 and 12.
        Return Plane.At(Trj(row, 1 + 2 * j), Trj(row, 2 + 2 * j))
    End Function

    <Fact>
    Sub Run_plots_the_slider_motion_on_three_axes()
        Dim f = Open(Form)
        Click(f, "Run")
        ' Fields 1 to 3 share one frame, but each is scaled to its own vertical range.
        Motion.Curve(Page(f), New Frame(2, 3, 10, 8, 0, 360, 0.2, 1.2), 1, Color.Blue, Rows)
        Motion.Curve(Page(f), New Frame(2, 3, 10, 8, 0, 360, -6, 4), 2, Color.Red, Rows)
        Motion.Curve(Page(f), New Frame(2, 3, 10, 8, 0, 360, -30, 20), 3, Color.Magenta, Rows)
        ' The acceleration axis, 2 units right of the velocity axis, ticks every 10 like the
        ' frame's 5 divisions: -20 stands 1.6 units above the frame's foot.
        For Each x In {12 * 38 - 3, 14 * 38 - 3}
            ' With 38 pixels per unit from pixel row 684, 4.6 units is the frame's foot at 3 plus
            ' 1.6. The points sit 3 pixels left of the axes at 12 and 14 units.
            Assert.True(Near(Page(f), New Point(x, Int(684 - 4.6 * 38)), Color.Black, 0))
        Next
        f.Close()
    End Sub

    <Fact>
    Sub NextP_shows_coupler_motion_path_poses_and_animation_and_PrevP_goes_back()
        Dim f = Open(Form)
        Click(f, "Run", "NextP")
        For Each y0 In {8.5, 0.5}
            ' The upper chart holds fields 4 to 6 and the lower holds fields 7 to 9.
            Dim k = If(y0 = 8.5, 4, 7)
            Motion.Curve(Page(f), New Frame(2, y0, 10, 6, 0, 360, 0, 0.8), k, Color.Blue, Rows)
            Motion.Curve(Page(f), New Frame(2, y0, 10, 6, 0, 360, -4, 4), k + 1, Color.Red, Rows)
            Motion.Curve(Page(f), New Frame(2, y0, 10, 6, 0, 360, -40, 40), k + 2, Color.Magenta, Rows)
        Next
        Click(f, "NextP")
        For Each row In Rows
            ' This page plots field 4 against field 7 as a path on a square frame from 0 to 0.8.
            Assert.True(Near(Page(f), New Frame(2, 3, 10, 10, 0, 0.8, 0, 0.8).At(Motion(row, 4), Motion(row, 7)), Color.Red))
        Next
        Click(f, "NextP")
        Assert.True(Ring(Page(f), Joint(361, 5), Color.Red))
        Assert.True(Near(Page(f), Joint(181, 6), Color.Red, 0))
        Assert.True(Near(Page(f), Joint(361, 6), Color.Red, 0))
        Assert.True(Near(Page(f), Joint(361, 0), Color.Black))
        ' The coupler triangle's centre is the mean of joints 1, 4 and 2 (fields 3/4, 9/10 and
        ' 5/6). There the fill must be LimeGreen.
        Dim coupler = Plane.At((Trj(361, 3) + Trj(361, 9) + Trj(361, 5)) / 3, (Trj(361, 4) + Trj(361, 10) + Trj(361, 6)) / 3)
        Assert.True(Near(Page(f), coupler, Color.LimeGreen))
        Click(f, "NextP")
        Assert.True(Ring(Page(f), Joint(361, 5), Color.Red))
        Assert.True(Near(Page(f), Joint(361, 6), Color.Red, 0))
        ' The animation ends on row 361, so the pose at row 181 is no longer drawn.
        Assert.False(Near(Page(f), Joint(181, 6), Color.Red, 0))
        ' PrevP clicked while the animation plays does nothing, and the animation runs to its end.
        ClickDuring(f, "NextP", "PrevP")
        Assert.True(Ring(Page(f), Joint(361, 5), Color.Red))
        Assert.False(Near(Page(f), Joint(181, 6), Color.Red, 0))
        ' Once the animation is over, PrevP returns to the poses page, where row 181 shows again.
        Click(f, "PrevP")
        Assert.True(Near(Page(f), Joint(181, 6), Color.Red, 0))
        f.Close()
    End Sub
End Class
