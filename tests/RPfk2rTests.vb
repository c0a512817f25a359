''' <summary>
''' 004: a two-link arm; the elbow is L0 from the base at THE0, the tip comes from the data.
''' </summary>
Public Class RPfk2rTests
    ReadOnly Form As Type = GetType(RPfk2r.RPfk2r)
    ReadOnly Arm As New Records(Form, "PFKP2R.DAT", 9, 13)
    ReadOnly Plane As New Frame(2, 0.5, 14, 14, -0.5, 1, -0.5, 1)

    Private Function Elbow(row As Integer) As Point
        ' Field 1 holds the angle in degrees, turned into radians. At 90 degrees the elbow stands
        ' Head(2) straight above the base at (Head(0), Head(1)).
        Dim the = Arm(row, 1) * Math.PI / 180
        Return Plane.At(Arm.Head(0) + Arm.Head(2) * Math.Cos(the), Arm.Head(1) + Arm.Head(2) * Math.Sin(the))
    End Function

    Private Function Tip(row As Integer) As Point
        ' The tip is not computed; its X and Y are read directly from fields 7 and 10.
        Return Plane.At(Arm(row, 7), Arm(row, 10))
    End Function

    ''' <summary>
    ''' Fields k, k + 1, k + 2 (value, rate, acceleration) on the upper (y0 8.5) or lower chart.
    ''' </summary>
    Private Sub Chart(page As Bitmap, y0 As Double, k As Integer, ParamArray ranges() As Double)
        ' The time axis runs from 0 to Head(8). Each curve's vertical range is symmetric, minus to
        ' plus its entry in ranges.
        Dim t = Arm.Head(8)
        Arm.Curve(page, New Frame(2, y0, 10, 6, 0, t, -ranges(0), ranges(0)), k, Color.Blue, 51, 101, 151, 201)
        Arm.Curve(page, New Frame(2, y0, 10, 6, 0, t, -ranges(1), ranges(1)), k + 1, Color.Red, 26, 76, 126, 176)
        Arm.Curve(page, New Frame(2, y0, 10, 6, 0, t, -ranges(2), ranges(2)), k + 2, Color.Magenta, 26, 76, 126, 176)
    End Sub

    <Fact>
    Sub Run_plots_the_joint_angles_rates_and_accelerations()
        Dim f = Open(Form)
        Click(f, "Run")
        ' Fields 1 to 3 go on the upper chart and fields 4 to 6 on the lower, each within ±180,
        ' ±100 and ±200.
        Chart(Page(f), 8.5, 1, 180, 100, 200)
        Chart(Page(f), 0.5, 4, 180, 100, 200)
        f.Close()
    End Sub

    <Fact>
    Sub NextP_shows_tip_motion_poses_and_animation_and_PrevP_goes_back()
        Dim f = Open(Form)
        Click(f, "Run", "NextP")
        Chart(Page(f), 8.5, 7, 1, 2, 4)
        Chart(Page(f), 0.5, 10, 1, 2, 4)
        Click(f, "NextP")
        ' The pose page shows rows 101 and 201 together, with the base drawn in black.
        For Each row In {101, 201}
            Assert.True(Ring(Page(f), Elbow(row), Color.Red), $"elbow at row {row}")
            Assert.True(Ring(Page(f), Tip(row), Color.Red), $"tip at row {row}")
        Next
        Assert.True(Near(Page(f), Plane.At(Arm.Head(0), Arm.Head(1)), Color.Black))
        Click(f, "NextP")
        Assert.True(Ring(Page(f), Elbow(201), Color.Red))
        Assert.True(Ring(Page(f), Tip(201), Color.Red))
        ' The animation page keeps only its last pose, row 201, so row 101's elbow must be gone
        ' until PrevP.
        Assert.False(Ring(Page(f), Elbow(101), Color.Red))
        Click(f, "PrevP")
        Assert.True(Ring(Page(f), Elbow(101), Color.Red))
        f.Close()
    End Sub
End Class
