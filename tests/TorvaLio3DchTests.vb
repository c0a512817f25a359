''' <summary>
''' 006: the inverse kinematics of a three-legged camera-head platform against time.
''' </summary>
Public Class TorvaLio3DchTests
    ReadOnly Form As Type = GetType(TorvaLio3Dch.TorvaLio3Dch)
    ReadOnly Motion As New Records(Form, "LORLEDEX3DCH.DAT", 15, 25)
    ReadOnly Rows As Integer() = {63, 188, 313, 438}
    ReadOnly Pens As Color() = {Color.Blue, Color.Red, Color.Magenta}

    ''' <summary>
    ''' Three charts stacked at Y0 9.5, 4.7 and -0.1, chart k holding fields first + k * stride
    ''' + n in blue, red and magenta, each on its range (low, high pairs).
    ''' </summary>
    Private Sub Stacked(page As Bitmap, first As Integer, stride As Integer, ParamArray ranges() As Double)
        For k = 0 To 2
            For n = 0 To ranges.Length \ 2 - 1
                Motion.Curve(page, New Frame(2, {9.5, 4.7, -0.1}(k), 10, 3.6, 0, Motion(501, 0), ranges(2 * n), ranges(2 * n + 1)),
                             first + k * stride + n, Pens(n), Rows)
            Next
        Next
    End Sub

    <Fact>
    Sub Run_plots_the_three_platform_angles()
        Dim f = Open(Form)
        Click(f, "Run")
        For k = 0 To 2
            Motion.Curve(Page(f), New Frame(2, 5, 12, 9, 0, Motion(501, 0), -40, 40), 1 + 3 * k, Pens(k), Rows)
        Next
        f.Close()
    End Sub

    <Fact>
    Sub NextP_steps_through_rates_angular_velocity_and_inputs_and_PrevP_goes_back()
        Dim f = Open(Form)
        Click(f, "Run", "NextP")
        Stacked(Page(f), 1, 3, -20, 20, -100, 100, -400, 400)
        Click(f, "NextP")
        Stacked(Page(f), 10, 2, -40, 40, -200, 200)
        Click(f, "NextP")
        For k = 0 To 2
            Motion.Curve(Page(f), New Frame(2, 4.5, 12, 9, 0, Motion(501, 0), 0, 0.4), 16 + 3 * k, Pens(k), Rows)
        Next
        Click(f, "NextP")
        Stacked(Page(f), 16, 3, 0, 0.4, -1, 1, -4, 4)
        Click(f, "PrevP")
        Motion.Curve(Page(f), New Frame(2, 4.5, 12, 9, 0, Motion(501, 0), 0, 0.4), 16, Color.Blue, Rows)
        f.Close()
    End Sub
End Class
