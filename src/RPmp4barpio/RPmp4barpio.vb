' Reads a data file describing the motion of a planar 4-bar linkage with input and output sliders,
' then draws one of three pages onto a bitmap shown in PictureBox1. Drawing works through shared
' plotting state: layout, axis and data values are set in fields such as XPLOT, YPLOT and NDPLOT,
' and then a routine such as PSCALE, GAXES or SLINE is called. Only page 1 opens and reads the
' file. Pages 2 and 3 reuse the arrays and the converted angles left by the last page 1 run, so
' page 1 must run first. Each button handler checks graphIsReleased, calls P_INITIALIZE for a
' fresh bitmap and Graphics, sets P_page and calls Exe, whose Finally block calls P_RELEASE.
Imports System.Math
Imports System.Drawing.Drawing2D
Imports System.Drawing.Imaging
Public Class RPmp4barpio
    ''' <summary>
    ''' Upper limit that NextP_Click clamps P_page to; page 3 is the animated page.
    ''' </summary>
    Public Pagemax As Integer = 3
    Dim STUDENT_NAME As String
    Dim PROGRAM_NAME As String
    'DVRPMP4H.BASの変数
    Dim TM(202) As Double
    Dim SI(202) As Double
    Dim DSI(202) As Double
    Dim DDSI(202) As Double
    Dim SO(202) As Double
    Dim DSO(202) As Double
    Dim DDSO(202) As Double
    ''' <summary>
    ''' XGI/YGI and XGO/YGO are the origins of the input and output slider guide lines used on pages
    ''' 2 and 3.
    ''' </summary>
    Dim XGI As Double
    Dim YGI As Double
    Dim XGO As Double
    Dim YGO As Double
    Dim XS As Double
    Dim XF As Double
    ''' <summary>
    ''' Guide angles: they are read from the file and then multiplied by DR once per page 1 run,
    ''' before Cos and Sin use them.
    ''' </summary>
    Dim PSII As Double
    Dim PSIO As Double
    ''' <summary>
    ''' Offsets from the slider position to the linked joint: GSI along the guide and ETA
    ''' perpendicular to it (see the M1 and R1 formulas in Exe).
    ''' </summary>
    Dim GSII As Double
    Dim ETAI As Double
    Dim GSIO As Double
    Dim ETAO As Double
    Dim L As Double
    Dim OPTIME As Double
    ''' <summary>
    ''' Time of the last sample, TM(ND); used as the x-axis maximum of every page 1 graph.
    ''' </summary>
    Dim TFIN As Double
    Dim ND As Integer
    '
    Private Sub Exe()

        Dim I As Integer
        Dim CST As Double
        Dim CSO As Double
        Dim SNT As Double
        Dim SNO As Double
        Dim XGM As Double
        Dim YGM As Double
        Dim XM1, XGR, YM1, YGR, XR1, YR1 As Double
        Try
        '
        If P_page <> 2 AndAlso P_page <> 3 Then
            '-------------------------------------------------------------
            ' Page 1. Input/output motion
            '-------------------------------------------------------------
            '
            ' ---- DATA
            FileOpen(1, "../../../PMP4BARPIO.DAT", OpenMode.Input)

            Input(1, STUDENT_NAME)
            Input(1, PROGRAM_NAME)
            Input(1, XGI)
            Input(1, YGI)
            Input(1, PSII)
            Input(1, GSII)
            Input(1, ETAI)
            Input(1, XGO)
            Input(1, YGO)
            Input(1, PSIO)
            Input(1, GSIO)
            Input(1, ETAO)
            Input(1, L)
            Input(1, XS)
            Input(1, XF)
            Input(1, OPTIME)
            '
            ND = 201
            ' NDPLOT tells the plot routines how many XPLOT/YPLOT points to use; every page 1 loop
            ' fills all 201.
            NDPLOT = ND
            For I = 1 To NDPLOT
                Input(1, TM(I))
                Input(1, SI(I))
                Input(1, DSI(I))
                Input(1, DDSI(I))
                Input(1, SO(I))
                Input(1, DSO(I))
                Input(1, DDSO(I))
            Next
            FileClose(1)

            '
            PSII *= DR
            PSIO *= DR
            '
            TFIN = TM(ND)
            '
            '------------------------------------------------------------------
            '
            '------------------- Page 1. Input/Output motion
            '
            PLOTS(graph)
            Call Phead()
            PXSYMBOL = 1.0
            PYSYMBOL = 16.0
            SYMBOL = "Input/output motion"
            PSYMBOL(graph)
            '
            X0PLOT = 2.0
            Y0PLOT = 9.0
            XSPLOT = 0.0
            YSPLOT = 0.0
            XFPLOT = 10.0
            YFPLOT = 5.0
            '
            NXPLOT = 4
            NYPLOT = 4
            NVXPLOT = 1
            NVYPLOT = 1
            NDXPLOT = 2
            NDYPLOT = 2
            XMINPLOT = 0.0
            YMINPLOT = 0.0
            XMAXPLOT = TFIN
            YMAXPLOT = 1.6
            '
            XANAME = "Time sec"
            YANAME = "ｓ_i@ m"
            PSCALE()
            For I = 1 To NDPLOT
                XPLOT(I) = TM(I)
                YPLOT(I) = SI(I)
            Next
            GAXES(graph)
            NUMPEN = 1
            SLINE(graph)
            '
            '
            X0PLOT = 2.0
            Y0PLOT = 9.0
            XSPLOT = 0.0
            YSPLOT = 0.0
            XFPLOT = 10.0
            YFPLOT = 5.0
            '
            X0APLOT = XFPLOT - XSPLOT
            NXPLOT = 4
            NYPLOT = 4
            NVXPLOT = 1
            NVYPLOT = 1
            NDXPLOT = 2
            NDYPLOT = 1
            XMINPLOT = 0.0
            YMINPLOT = -1.0
            XMAXPLOT = TFIN
            YMAXPLOT = 1.0
            '
            XANAME = "Time sec"
            YANAME = "ｓ^^・@_i@ m/s"
            PSCALE()
            ' Only YPLOT is replaced; XPLOT still holds TM from the displacement loop.
            For I = 1 To NDPLOT
                YPLOT(I) = DSI(I)
            Next
            AYAXIS(graph)
            NUMPEN = 2
            SLINE(graph)
            '
            X0PLOT = 2.0
            Y0PLOT = 9.0
            XSPLOT = 0.0
            YSPLOT = 0.0
            XFPLOT = 10.0
            YFPLOT = 5.0
            '
            X0APLOT = XFPLOT - XSPLOT + 2
            NXPLOT = 4
            NYPLOT = 4
            NVXPLOT = 1
            NVYPLOT = 1
            NDXPLOT = 2
            NDYPLOT = 1
            XMINPLOT = 0.0
            YMINPLOT = -2.0
            XMAXPLOT = TFIN
            YMAXPLOT = 2.0
            '
            XANAME = "θ°"
            YANAME = "ｓ^^‥@_i@ m/s^2"
            PSCALE()
            For I = 1 To NDPLOT
                YPLOT(I) = DDSI(I)
            Next
            AYAXIS(graph)
            NUMPEN = 3
            SLINE(graph)
            '
            X0PLOT = 2.0
            Y0PLOT = 1.6
            XSPLOT = 0.0
            YSPLOT = 0.0
            XFPLOT = 10.0
            YFPLOT = 5.0
            '
            NXPLOT = 4
            NYPLOT = 4
            NVXPLOT = 1
            NVYPLOT = 1
            NDXPLOT = 2
            NDYPLOT = 2
            XMINPLOT = 0.0
            YMINPLOT = 0.0
            XMAXPLOT = TFIN
            YMAXPLOT = 1.6
            '
            XANAME = "Time sec"
            YANAME = "ｓ_o@ m"
            PSCALE()
            ' XPLOT is refilled here because this is the first curve of the second graph.
            For I = 1 To NDPLOT
                XPLOT(I) = TM(I)
                YPLOT(I) = SO(I)
            Next
            GAXES(graph)
            NUMPEN = 1
            SLINE(graph)
            '
            '
            X0PLOT = 2.0
            Y0PLOT = 1.6
            XSPLOT = 0.0
            YSPLOT = 0.0
            XFPLOT = 10.0
            YFPLOT = 5.0
            '
            X0APLOT = XFPLOT - XSPLOT
            NXPLOT = 4
            NYPLOT = 4
            NVXPLOT = 1
            NVYPLOT = 1
            NDXPLOT = 2
            NDYPLOT = 1
            XMINPLOT = 0.0
            YMINPLOT = -1.0
            XMAXPLOT = TFIN
            YMAXPLOT = 1.0
            '
            XANAME = "Time sec"
            YANAME = "ｓ^^・@_o@ m/s"
            PSCALE()
            For I = 1 To NDPLOT
                YPLOT(I) = DSO(I)
            Next
            AYAXIS(graph)
            NUMPEN = 2
            SLINE(graph)
            '
            X0PLOT = 2.0
            Y0PLOT = 1.6
            XSPLOT = 0.0
            YSPLOT = 0.0
            XFPLOT = 10.0
            YFPLOT = 5.0
            '
            X0APLOT = XFPLOT - XSPLOT + 2
            NXPLOT = 4
            NYPLOT = 4
            NVXPLOT = 1
            NVYPLOT = 1
            NDXPLOT = 2
            NDYPLOT = 1
            XMINPLOT = 0.0
            YMINPLOT = -2.0
            XMAXPLOT = TFIN
            YMAXPLOT = 2.0
            '
            XANAME = "θ°"
            YANAME = "ｓ^^‥@_o@ m/s^2"
            PSCALE()
            For I = 1 To NDPLOT
                YPLOT(I) = DDSO(I)
            Next
            AYAXIS(graph)
            NUMPEN = 3
            SLINE(graph)
            '
        ElseIf P_page = 2 Then
            '
            '---------------------- Page 2. Skeleton diagram
            '
            ' Page 2
            '
            PLOTS(graph)
            Call Phead()
            PXSYMBOL = 1.0
            PYSYMBOL = 16.0
            SYMBOL = "Skeleton diagram"
            PSYMBOL(graph)
            '
            X0PLOT = 2.0
            Y0PLOT = 3.0
            XSPLOT = 0.0
            YSPLOT = 0.0
            XFPLOT = 10.0
            YFPLOT = 10.0
            '
            NXPLOT = 5
            NYPLOT = 4
            NVXPLOT = 1
            NVYPLOT = 1
            NDXPLOT = 1
            NDYPLOT = 1
            XMINPLOT = -1.0
            YMINPLOT = -0.5
            XMAXPLOT = 1.5
            YMAXPLOT = 1.5
            '
            XANAME = "X m"
            YANAME = "Y m"
            '
            NDPLOT = ND
            PSCALE()
            GAXES(graph)
            '
            NDPLOT = 2
            ' 
            CST = Cos(PSII)
            SNT = Sin(PSII)
            CSO = Cos(PSIO)
            SNO = Sin(PSIO)
            '
            NDPLOT = 2
            ' Guide lines are drawn from each origin along its direction, 1.0 m for the input
            ' guide and 1.3 m for the output guide, with pen 7.
            XPLOT(1) = XGI
            YPLOT(1) = YGI
            XPLOT(2) = XPLOT(1) + 1.0 * CST
            YPLOT(2) = YPLOT(1) + 1.0 * SNT
            NUMPEN = 7
            SLINE(graph)
            '
            XPLOT(1) = XGO
            YPLOT(1) = YGO
            XPLOT(2) = XPLOT(1) + 1.3 * CSO
            YPLOT(2) = YPLOT(1) + 1.3 * SNO
            NUMPEN = 7
            SLINE(graph)
            '
            For I = 1 To ND Step 10
                ' Slider point is origin + s·direction. M1 adds GSII along the guide and ETAI
                ' across it. Example: PSII = 0, s = 0.5, GSII = 0.1, ETAI = 0.2 and origin (0,0)
                ' give GM = (0.5, 0) and M1 = (0.6, 0.2). R1 and GR follow the same pattern on the
                ' output side.
                XGM = SI(I) * CST + XGI
                YGM = SI(I) * SNT + YGI
                XM1 = (SI(I) + GSII) * CST - ETAI * SNT + XGI
                YM1 = (SI(I) + GSII) * SNT + ETAI * CST + YGI
                XR1 = (SO(I) + GSIO) * CSO - ETAO * SNO + XGO
                YR1 = (SO(I) + GSIO) * SNO + ETAO * CSO + YGO
                XGR = SO(I) * CSO + XGO
                YGR = SO(I) * SNO + YGO
                '
                NDPLOT = 4
                XPLOT(1) = XGM
                YPLOT(1) = YGM
                XPLOT(2) = XM1
                YPLOT(2) = YM1
                XPLOT(3) = XR1
                YPLOT(3) = YR1
                XPLOT(4) = XGR
                YPLOT(4) = YGR
                NUMPEN = 1
                '
                SLINE(graph)
                '
                XPLOT(2) = XGR
                YPLOT(2) = YGR
                NDPLOT = 2
                NUMPEN = 2
                PCPLOT(graph)
                '
                XPLOT(1) = XM1
                YPLOT(1) = YM1
                XPLOT(2) = XR1
                YPLOT(2) = YR1
                NDPLOT = 2
                NUMPEN = 1
                CPLOT(graph)
                '
            Next
            ' Restores NDPLOT to the full sample count after the 2- and 4-point drawings.
            NDPLOT = ND
        ElseIf P_page = 3 Then
            '-------------------------- Page 3
            For I = 1 To ND Step 10
                PLOTS(graph)
                Call Phead()
                PXSYMBOL = 1.0
                PYSYMBOL = 16.0
                SYMBOL = "Skeleton diagram"
                PSYMBOL(graph)
                '
                X0PLOT = 2.0
                Y0PLOT = 3.0
                XSPLOT = 0.0
                YSPLOT = 0.0
                XFPLOT = 10.0
                YFPLOT = 10.0
                '
                NXPLOT = 5
                NYPLOT = 4
                NVXPLOT = 1
                NVYPLOT = 1
                NDXPLOT = 1
                NDYPLOT = 1
                XMINPLOT = -1.0
                YMINPLOT = -0.5
                XMAXPLOT = 1.5
                YMAXPLOT = 1.5
                '
                XANAME = "X m"
                YANAME = "Y m"
                '
                NDPLOT = ND
                PSCALE()
                GAXES(graph)
                '
                NDPLOT = 2
                ' 
                CST = Cos(PSII)
                SNT = Sin(PSII)
                CSO = Cos(PSIO)
                SNO = Sin(PSIO)
                '
                NDPLOT = 2
                XPLOT(1) = XGI
                YPLOT(1) = YGI
                XPLOT(2) = XPLOT(1) + 1.0 * CST
                YPLOT(2) = YPLOT(1) + 1.0 * SNT
                NUMPEN = 7
                SLINE(graph)
                '
                XPLOT(1) = XGO
                YPLOT(1) = YGO
                XPLOT(2) = XPLOT(1) + 1.3 * CSO
                YPLOT(2) = YPLOT(1) + 1.3 * SNO
                NUMPEN = 7
                SLINE(graph)
                '
                XGM = SI(I) * CST + XGI
                YGM = SI(I) * SNT + YGI
                XM1 = (SI(I) + GSII) * CST - ETAI * SNT + XGI
                YM1 = (SI(I) + GSII) * SNT + ETAI * CST + YGI
                XR1 = (SO(I) + GSIO) * CSO - ETAO * SNO + XGO
                YR1 = (SO(I) + GSIO) * SNO + ETAO * CSO + YGO
                XGR = SO(I) * CSO + XGO
                YGR = SO(I) * SNO + YGO
                '
                NDPLOT = 4
                XPLOT(1) = XGM
                YPLOT(1) = YGM
                XPLOT(2) = XM1
                YPLOT(2) = YM1
                XPLOT(3) = XR1
                YPLOT(3) = YR1
                XPLOT(4) = XGR
                YPLOT(4) = YGR
                NUMPEN = 1
                '
                SLINE(graph)
                '
                XPLOT(2) = XGR
                YPLOT(2) = YGR
                NDPLOT = 2
                NUMPEN = 2
                PCPLOT(graph)
                '
                XPLOT(1) = XM1
                YPLOT(1) = YM1
                XPLOT(2) = XR1
                YPLOT(2) = YR1
                NDPLOT = 2
                NUMPEN = 1
                CPLOT(graph)
                '
                PictureBox1.Refresh()
                System.Threading.Thread.Sleep(10)
                System.Windows.Forms.Application.DoEvents()
            Next
            NDPLOT = ND
        End If
        '
        Finally
            ' This runs after a failed read too, so the file is closed and the buttons work again.
            FileClose(1)
            P_RELEASE()
        End Try
        '
    End Sub
    ''' <summary>
    ''' Writes the date, the time, STUDENT_NAME from the last file read, and the two title lines at
    ''' fixed positions above the page title.
    ''' </summary>
    Private Sub Phead()
        '  Print date and output
        '
        PLOTDATE(graph)
        PLOTTIME(graph)
        PXSYMBOL = 10.0
        PYSYMBOL = 17.5
        SYMBOL = STUDENT_NAME
        PSYMBOL(graph)
        PXSYMBOL = 1.0
        PYSYMBOL = 17.0
        SYMBOL = "Kinematic Analysis of Planar 4-Bar Linkage "
        PSYMBOL(graph)
        PXSYMBOL = 2.0
        PYSYMBOL = 16.5
        SYMBOL = "with Input/Output Slider by RPMP4BARPIO.BAS"
        PSYMBOL(graph)
        '
    End Sub
    ''' <summary>
    ''' Replaces the picture box image with a blank bitmap of its client size and opens a Graphics
    ''' on it. Clearing graphIsReleased blocks all button handlers until P_RELEASE.
    ''' </summary>
    Private Sub P_INITIALIZE()
        '
        PictureBox1.Image?.Dispose()
        PictureBox1.Image = New Bitmap(PictureBox1.ClientRectangle.Width, PictureBox1.ClientRectangle.Height)

        '
        graph = Graphics.FromImage(PictureBox1.Image)
        graphIsReleased = False
        '
    End Sub
    ''' <summary>
    ''' Disposes only the Graphics. The bitmap stays in PictureBox1.Image, where SaveG and PrintG
    ''' read it. Setting the flag re-enables the buttons.
    ''' </summary>
    Private Sub P_RELEASE()
        '
        graph.Dispose()
        graphIsReleased = True
        '
    End Sub

    ''' <summary>
    ''' Always restarts at page 1, so the file is read again.
    ''' </summary>
    Private Sub Run_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Run.Click
        If graphIsReleased Then
            P_INITIALIZE()
            P_page = 1
            Exe()
        End If
    End Sub

    Private Sub NextP_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles NextP.Click
        If graphIsReleased Then

            P_INITIALIZE()
            ' At page 3, Next stays on page 3 and replays the animation.
            P_page += 1
            If P_page > Pagemax Then P_page = Pagemax

            Exe()
        End If
    End Sub

    Private Sub PrevP_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles PrevP.Click
        If graphIsReleased Then
            P_INITIALIZE()
            ' From page 1 this clamps back to 1 and re-reads the file.
            P_page -= 1
            If P_page <= 0 Then
                P_page = 1
            End If
            Exe()
        End If
    End Sub

    ''' <summary>
    ''' Writes BMP data whatever extension the user types; Cancel leaves without saving.
    ''' </summary>
    Private Sub SaveG_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles SaveG.Click
        If graphIsReleased Then
            ' クリックでダイアログを表示
            Dim fName As String
            If Me.SaveFileDialog1.ShowDialog() = Windows.Forms.DialogResult.OK Then
                fName = Me.SaveFileDialog1.FileName
            Else
                Exit Sub
            End If
            ' Saves the image from the last completed Exe, since the handler only runs when
            ' graphIsReleased is True.
            PictureBox1.Image.Save(fName, ImageFormat.Bmp)

            MessageBox.Show("Saved in " & fName)
        End If

    End Sub

    ''' <summary>
    ''' The dialog picks the printer, and pd_PrintPage supplies the single page. Both objects are
    ''' disposed whether or not printing was confirmed.
    ''' </summary>
    Private Sub PrintG_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles PrintG.Click
        If graphIsReleased Then
            Dim pd As New System.Drawing.Printing.PrintDocument()
            AddHandler pd.PrintPage, AddressOf pd_PrintPage

            Dim pdlg As New PrintDialog()
            pdlg.Document = pd

            If pdlg.ShowDialog() = Windows.Forms.DialogResult.OK Then
                pd.Print()
            End If
            pdlg.Dispose()
            pd.Dispose()
        End If
    End Sub
    Private Sub pd_PrintPage(ByVal sender As System.Object, ByVal e As System.Drawing.Printing.PrintPageEventArgs)
        ' Draws the bitmap unscaled at the page's top-left origin. HasMorePages is left False, so
        ' one page prints.
        e.Graphics.DrawImage(PictureBox1.Image, 0, 0)
    End Sub


    Private Sub PictureBox1_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles PictureBox1.Click

    End Sub

End Class
