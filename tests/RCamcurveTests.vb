''' <summary>
''' 007: a normalised cam curve, S, V, A and J against T on one page.
''' </summary>
Public Class RCamcurveTests
    ReadOnly Form As Type = GetType(RCamcurve.RCamcurve)
    ReadOnly Cam As New Records(Form, "CAMCURVE.DAT", 0, 5)
    ReadOnly Charts As Frame() = {New Frame(2, 12, 12, 4, 0, 1, 0, 1), New Frame(2, 6.8, 12, 4, 0, 1, 0, 4),
                                  New Frame(2, 1.6, 12, 4, 0, 1, -10, 10), New Frame(2, -3.6, 12, 4, 0, 1, -100, 100)}

    ''' <summary>
    ''' Each of S, V, A, J passes through its record's value at T = 0.25, 0.5 and 0.75.
    ''' </summary>
    Private Sub Curves_stand_where_the_data_says(page As Bitmap)
        For k = 0 To 3
            Cam.Curve(page, Charts(k), 1 + k, Color.Red, 251, 501, 751)
        Next
    End Sub

    <Fact>
    Sub Run_draws_S_V_A_J_and_their_peaks()
        Dim f = Open(Form)
        Click(f, "Run")
        Curves_stand_where_the_data_says(Page(f))
        ' The peak values are written below the last chart, at PYSYMBOL -5 and -5.6.
        Dim ink = Enumerable.Range(40, 300).Count(Function(x) Page(f).GetPixel(x, 871).R < 128 OrElse Page(f).GetPixel(x, 894).R < 128)
        Assert.True(ink > 10)
        f.Close()
    End Sub

    <Fact>
    Sub NextP_and_PrevP_redraw_the_one_page()
        Dim f = Open(Form)
        Click(f, "Run", "NextP")
        Curves_stand_where_the_data_says(Page(f))
        Click(f, "PrevP")
        Curves_stand_where_the_data_says(Page(f))
        f.Close()
    End Sub
End Class
