''' <summary>
''' 005: a quadruped walking machine. Row i of the data is crank angle i - 1 degrees; joints 9 to
''' 17 are the other leg pair half a cycle later.
''' </summary>
Public Class RPmquadlegTests
    ''' <summary>
    ''' Frame, Records, Open, Click, Page, Near and Ring come from Ui, so every check is the pixel
    ''' colour at the point where the data row should be drawn.
    ''' </summary>
    ReadOnly Form As Type = GetType(RPmquadleg.RPmquadleg)
    ''' <summary>
    ''' PMQUADLEG.DAT has 19 header numbers, then rows of 110 fields, so field k of row r is number
    ''' 19 + (r - 1) * 110 + k.
    ''' </summary>
    ReadOnly Legs As New Records(Form, "PMQUADLEG.DAT", 19, 110)
    ''' <summary>
    ''' The walking plane maps -12..12 on both axes to pixels, and the data origin (0, 0) lands on
    ''' pixel (380, 399).
    ''' </summary>
    ReadOnly Plane As New Frame(2, -0.5, 16, 16, -12, 12, -12, 12)

    Private Function X(row As Integer, j As Integer) As Double
        ' Each joint takes six fields, with x first: joint 4 uses field 25, and the second pair
        ' starts at field 56, so joint 17 uses field 104.
        Return Legs(row, If(j < 9, 1 + 6 * j, 56 + 6 * (j - 9)))
    End Function

    Private Function Y(row As Integer, j As Integer) As Double
        ' The y field is three past the x field, so joint 4 uses field 28 and joint 17 uses field
        ' 107.
        Return Legs(row, If(j < 9, 4 + 6 * j, 59 + 6 * (j - 9)))
    End Function

    Private Function Joint(row As Integer, j As Integer) As Point
        Return Plane.At(X(row, j), Y(row, j))
    End Function

    ''' <summary>
    ''' Page 1: the body against the angle, and the paths of the body and the feet in a frame
    ''' turned so that feet 4 and 17 stand level, with foot 4 at its origin.
    ''' </summary>
    Private Sub Body_and_feet_stand_where_the_data_says(page As Bitmap)
        ' The angle axis spans 0..180, so only rows up to 181 can be checked on it.
        Dim t As New Frame(2, 9.5, 10, 6, 0, 180, -10, 10)
        Dim paths As New Frame(2, 0, 10, 8, -20, 10, -10, 10)
        ' These rows are the crank angles 30, 90 and 150 degrees.
        For Each row In {31, 91, 151}
            ' A turn by phi sends the vector from foot 4 to foot 17 to y = 0, because cos(phi) *
            ' (dx * tan(phi) + dy) is 0 when tan(phi) = -dy/dx.
            Dim phi = -Math.Atan((Y(row, 4) - Y(row, 17)) / (X(row, 4) - X(row, 17)))
            Dim level = Function(px As Double, py As Double) New PointF(
                (px - X(row, 4)) * Math.Cos(phi) - (py - Y(row, 4)) * Math.Sin(phi),
                (px - X(row, 4)) * Math.Sin(phi) + (py - Y(row, 4)) * Math.Cos(phi))
            ' The body is the data origin, moved and turned with the feet.
            Dim body = level(0, 0), front = level(X(row, 13), Y(row, 13)), rear = level(X(row, 8), Y(row, 8))
            Assert.True(Near(page, t.At(row - 1, body.X), Color.Blue))
            Assert.True(Near(page, t.At(row - 1, body.Y), Color.Red))
            Assert.True(Near(page, paths.At(body.X, body.Y), Color.Blue))
            Assert.True(Near(page, paths.At(front.X, front.Y), Color.Magenta))
            Assert.True(Near(page, paths.At(rear.X, rear.Y), Color.LimeGreen))
        Next
    End Sub

    <Fact>
    Sub Run_plots_the_body_and_the_feet_relative_to_the_supporting_foot()
        Dim f = Open(Form)
        Click(f, "Run")
        Body_and_feet_stand_where_the_data_says(Page(f))
        f.Close()
    End Sub

    <Fact>
    Sub Trajectory_cycles_foot_motion_foot_paths_poses_and_page_1()
        Dim f = Open(Form)
        Click(f, "Run", "Trajectory")
        ' These rows are the angles 45, 135, 225 and 315 degrees on a 0..360 axis, with x on the
        ' upper chart and y on the lower one.
        For Each row In {46, 136, 226, 316}
            For Each foot In {4, 8}
                Dim c = If(foot = 4, Color.Blue, Color.Red)
                Assert.True(Near(Page(f), New Frame(2, 9, 10, 6, 0, 360, -12, 12).At(row - 1, X(row, foot)), c))
                Assert.True(Near(Page(f), New Frame(2, 1, 10, 6, 0, 360, -12, 12).At(row - 1, Y(row, foot)), c))
            Next
        Next
        Click(f, "Trajectory")
        For Each row In {46, 136, 226, 316}
            Assert.True(Near(Page(f), Joint(row, 4), Color.Blue))
            Assert.True(Near(Page(f), Joint(row, 8), Color.Red))
        Next
        ' The pose page has not been reached yet, so no ring may stand at the row 361 pose.
        Assert.False(Ring(Page(f), Joint(361, 4), Color.Red))
        Click(f, "Trajectory")
        Assert.True(Ring(Page(f), Joint(361, 4), Color.Red))
        Assert.True(Ring(Page(f), Joint(361, 8), Color.Red))
        Assert.True(Near(Page(f), Joint(361, 0), Color.Black))
        ' A fourth click brings back page 1, so Trajectory cycles through four pages.
        Click(f, "Trajectory")
        Body_and_feet_stand_where_the_data_says(Page(f))
        f.Close()
    End Sub

    <Fact>
    Sub NextP_and_PrevP_step_one_pose_by_5_degrees()
        Dim f = Open(Form)
        ' Five NextP clicks end on row 21 and four PrevP clicks return to row 1, so the test
        ' expects the first NextP to show row 1 and each later click to move five rows.
        Click(f, "Run", "NextP", "NextP", "NextP", "NextP", "NextP")
        Assert.True(Ring(Page(f), Joint(21, 4), Color.Red))
        Assert.False(Ring(Page(f), Joint(1, 4), Color.Red))
        ' This point is the mean of joints 2, 3, 4 and 5.
        Dim coupler = Plane.At((X(21, 2) + X(21, 5) + X(21, 3) + X(21, 4)) / 4, (Y(21, 2) + Y(21, 5) + Y(21, 3) + Y(21, 4)) / 4)
        Assert.True(Near(Page(f), coupler, Color.LimeGreen))
        Click(f, "PrevP", "PrevP", "PrevP", "PrevP")
        Assert.True(Ring(Page(f), Joint(1, 4), Color.Red))
        Assert.False(Ring(Page(f), Joint(21, 4), Color.Red))
        f.Close()
    End Sub

    <Fact>
    Sub Movies_end_on_the_last_frame_with_their_legs()
        Dim f = Open(Form)
        Click(f, "Run", "Movie2L")
        Assert.True(Ring(Page(f), Joint(361, 4), Color.Red))
        Assert.False(Ring(Page(f), Joint(181, 4), Color.Magenta))
        Click(f, "Movie4L")
        Assert.True(Ring(Page(f), Joint(361, 4), Color.Red))
        Assert.True(Ring(Page(f), Joint(181, 4), Color.Magenta))
        ' A page button clicked while a movie plays does nothing, and the movie runs to its end.
        ClickDuring(f, "Movie2L", "NextP")
        ' Row 181 has no magenta ring, so the page shows Movie2L's last frame and not what Movie4L
        ' left.
        Assert.True(Ring(Page(f), Joint(361, 4), Color.Red))
        Assert.False(Ring(Page(f), Joint(181, 4), Color.Magenta))
        f.Close()
    End Sub
End Class
