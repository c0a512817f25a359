Imports System.IO

''' <summary>
''' What every program does alike: its start, and saving and printing the shown page.
''' </summary>
Public Class ProgramTests
    ''' <summary>
    ''' Each case gives a form type and the space-separated names of the buttons that must be
    ''' visible once that program has started.
    ''' </summary>
    <Theory>
    <InlineData(GetType(RPmTheoJansen.RPmTheoJansen), "Run Trajectory NextP PrevP MovieSL MovieDL MovieQL Relative Walking SaveG PrintG")>
    <InlineData(GetType(RPmp4barpio.RPmp4barpio), "Run NextP PrevP SaveG PrintG")>
    <InlineData(GetType(RPfk2r.RPfk2r), "Run NextP PrevP SaveG PrintG")>
    <InlineData(GetType(RPmquadleg.RPmquadleg), "Run Trajectory NextP PrevP Movie2L Movie4L SaveG PrintG")>
    <InlineData(GetType(TorvaLio3Dch.TorvaLio3Dch), "Run NextP PrevP SaveG PrintG")>
    <InlineData(GetType(RCamcurve.RCamcurve), "Run NextP PrevP SaveG PrintG")>
    <InlineData(GetType(RPmp6barpo.RPmp6barpo), "Run NextP PrevP SaveG PrintG")>
    Sub Start_shows_the_form_with_its_buttons(form As Type, buttons As String)
        Dim shown As Form = Nothing
        Dim names As String() = Nothing
        ' The Forms timer ticks on the message loop that the entry point runs on this same thread.
        ' It stops itself so it fires only once, 500 ms after start.
        Dim t As New Timer With {.Interval = 500}
        AddHandler t.Tick,
            Sub()
                t.Stop()
                ' First throws if no open form has exactly the given type, so a wrong form type
                ' fails here.
                shown = Application.OpenForms.Cast(Of Form)().First(Function(o) o.GetType() Is form)
                ' Only visible buttons are named, so hidden controls do not count against the
                ' expected list.
                names = shown.Controls.OfType(Of Button)().Where(Function(b) b.Visible).Select(Function(b) b.Name).ToArray()
                ' The test relies on closing the form to end the entry point's run and let the
                ' Invoke below return.
                shown.Close()
            End Sub
        t.Start()
        ' The argument array holds one element, an empty String(), passed as Main's args.
        form.Assembly.EntryPoint.Invoke(Nothing, {New String() {}})
        Assert.NotNull(shown)
        ' Both lists are sorted, so the order of the controls on the form does not matter. The
        ' expected names must be separated by single spaces.
        Assert.Equal(buttons.Split(" "c).OrderBy(Function(n) n), names.OrderBy(Function(n) n))
    End Sub

    <Theory>
    <MemberData(NameOf(Forms))>
    Sub SaveG_writes_the_shown_page_as_BMP_and_nothing_when_cancelled(form As Type)
        Dim f = Open(form)
        Click(f, "Run")
        Dim file = Path.Combine(Path.GetTempPath(), Guid.NewGuid().ToString() & ".bmp")
        ' Cancel must return Nothing and leave no file, so a cancelled save writes nothing.
        Assert.Null(ClickThrough(f, "SaveG", "Cancel", file))
        Assert.False(IO.File.Exists(file))
        Assert.Equal("Saved in " & file, ClickThrough(f, "SaveG", "Save", file))
        Dim shown As New MemoryStream()
        Page(f).Save(shown, Imaging.ImageFormat.Bmp)
        ' The file must match, byte for byte, the page bitmap encoded as BMP here, so the saved
        ' image is exactly the shown page.
        Assert.Equal(shown.ToArray(), IO.File.ReadAllBytes(file))
        f.Close()
        IO.File.Delete(file)
    End Sub

    <Theory>
    <MemberData(NameOf(Forms))>
    Sub PrintG_prints_the_shown_page(form As Type)
        Dim f = Open(form)
        Click(f, "Run")
        ' The printed page is looked for as a PDF in the user profile's PDF folder. Files already
        ' there are recorded first, so only a new one counts.
        Dim printed = Path.Combine(Environment.GetFolderPath(Environment.SpecialFolder.UserProfile), "PDF")
        Dim before = If(Directory.Exists(printed), Directory.GetFiles(printed, "*.pdf"), {})
        ClickThrough(f, "PrintG", "OK")
        f.Close()
        ' Printing ends asynchronously, so the folder is polled up to 60 times at 500 ms, about 30
        ' seconds. An empty file counts as not yet written.
        For i = 1 To 60
            If Directory.Exists(printed) AndAlso Directory.GetFiles(printed, "*.pdf").Except(before).Any(Function(p) New FileInfo(p).Length > 0) Then Return
            Threading.Thread.Sleep(500)
        Next
        Assert.Fail("no printed page arrived in " & printed)
    End Sub

    ''' <summary>
    ''' Run fails on a short data file; with the whole file back, Run draws its page again.
    ''' </summary>
    <Theory>
    <InlineData(GetType(RPmTheoJansen.RPmTheoJansen), "PMTHEOJANSEN.DAT")>
    <InlineData(GetType(RPmquadleg.RPmquadleg), "PMQUADLEG.DAT")>
    <InlineData(GetType(TorvaLio3Dch.TorvaLio3Dch), "LORLEDEX3DCH.DAT")>
    <InlineData(GetType(RCamcurve.RCamcurve), "CAMCURVE.DAT")>
    <InlineData(GetType(RPmp6barpo.RPmp6barpo), "PMP6BARPO.DAT")>
    Sub Run_works_again_after_a_short_data_file(form As Type, file As String)
        Dim f = Open(form)
        Dim home = Environment.CurrentDirectory
        Dim cut = Path.Combine(Path.GetTempPath(), Guid.NewGuid().ToString())
        ' Only the first four lines of the real data file are copied, so the copy is too short for
        ' Run.
        IO.File.WriteAllLines(Path.Combine(Directory.CreateDirectory(cut).FullName, file), IO.File.ReadLines(Path.Combine(Folder(form), file)).Take(4))
        ' CreateDirectory makes the whole a/b/c chain, leaving the short copy three levels above
        ' the new working directory.
        Environment.CurrentDirectory = Directory.CreateDirectory(Path.Combine(cut, "a/b/c")).FullName
        Assert.ThrowsAny(Of Exception)(Sub() Click(f, "Run"))
        ' Restoring the working directory brings back the full file, and Run must then draw a page
        ' with a white pixel at (1, 1).
        Environment.CurrentDirectory = home
        Click(f, "Run")
        Assert.Equal(Color.White.ToArgb(), Page(f).GetPixel(1, 1).ToArgb())
        f.Close()
        ' The recursive delete also removes the a/b/c directories.
        Directory.Delete(cut, True)
    End Sub

    ''' <summary>
    ''' Each form type is wrapped in a one-element Object array, the row shape that MemberData
    ''' passes to a theory.
    ''' </summary>
    Public Shared Function Forms() As IEnumerable(Of Object())
        Return {GetType(RPmTheoJansen.RPmTheoJansen), GetType(RPmp4barpio.RPmp4barpio), GetType(RPfk2r.RPfk2r), GetType(RPmquadleg.RPmquadleg),
                GetType(TorvaLio3Dch.TorvaLio3Dch), GetType(RCamcurve.RCamcurve), GetType(RPmp6barpo.RPmp6barpo)}.Select(Function(t) New Object() {t})
    End Function
End Class
