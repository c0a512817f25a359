''' <summary>
''' 003: a linkage with an input and an output slider on two guides joined by a coupler.
''' </summary>
Public Class RPmp4barpioTests
    ReadOnly Form As Type = GetType(RPmp4barpio.RPmp4barpio)
    ReadOnly Motion As New Records(Form, "PMP4BARPIO.DAT", 14, 7)
    ReadOnly Plane As New Frame(2, 3, 10, 10, -1, 1.5, -0.5, 1.5)

    ''' <summary>
    ''' Slider and pin of the input (k = 1) or output (k = 4) side of a row: the slider at S along
    ''' its guide, the pin at (S + GSI, ETA) in the guide's frame.
    ''' </summary>
    Private Function Side(row As Integer, k As Integer) As Point()
        Dim h = If(k = 1, 0, 5)
        Dim psi = Motion.Head(h + 2) * Math.PI / 180, s = Motion(row, k), gsi = Motion.Head(h + 3), eta = Motion.Head(h + 4)
        Return {Plane.At(s * Math.Cos(psi) + Motion.Head(h), s * Math.Sin(psi) + Motion.Head(h + 1)),
                Plane.At((s + gsi) * Math.Cos(psi) - eta * Math.Sin(psi) + Motion.Head(h), (s + gsi) * Math.Sin(psi) + eta * Math.Cos(psi) + Motion.Head(h + 1))}
    End Function

    Private Sub Linkage_stands_at(page As Bitmap, row As Integer)
        For Each k In {1, 4}
            Assert.True(Near(page, Side(row, k)(0), Color.Red, 0), $"slider {k} at row {row}")
            Assert.True(Ring(page, Side(row, k)(1), Color.Blue), $"pin {k} at row {row}")
        Next
    End Sub

    <Fact>
    Sub Run_plots_both_sliders_against_time_on_three_separate_axes()
        Dim f = Open(Form)
        Click(f, "Run")
        Dim t = Motion(201, 0)
        For Each y0 In {9, 1.6}
            Dim k = If(y0 = 9, 1, 4)
            Motion.Curve(Page(f), New Frame(2, y0, 10, 5, 0, t, 0, 1.6), k, Color.Blue, 1, 51, 101, 151, 201)
            Motion.Curve(Page(f), New Frame(2, y0, 10, 5, 0, t, -1, 1), k + 1, Color.Red, 26, 76, 126, 176)
            Motion.Curve(Page(f), New Frame(2, y0, 10, 5, 0, t, -2, 2), k + 2, Color.Magenta, 26, 76, 126, 176)
            ' The velocity axis stands at the frame's right edge, the acceleration axis 2 units
            ' further right.
            Dim mid = Int(684 - (y0 + 2.5) * 38)
            Assert.True(Near(Page(f), New Point(12 * 38, mid), Color.Black, 0))
            Assert.True(Near(Page(f), New Point(14 * 38, mid), Color.Black, 0))
        Next
        f.Close()
    End Sub

    <Fact>
    Sub NextP_shows_the_skeletons_then_the_animation_and_PrevP_goes_back()
        Dim f = Open(Form)
        Click(f, "Run", "NextP")
        Linkage_stands_at(Page(f), 101)
        Linkage_stands_at(Page(f), 201)
        Click(f, "NextP")
        Linkage_stands_at(Page(f), 201)
        Assert.False(Ring(Page(f), Side(101, 1)(1), Color.Blue))
        Click(f, "PrevP")
        Linkage_stands_at(Page(f), 101)
        f.Close()
    End Sub
End Class
