''' <summary>
''' Draws five pages of plots for a six-bar linkage from two text files of precomputed motion, using
''' drawing fields and routines shared with the rest of the program. Run sets page 1, which reads
''' the .DAT file (linkage parameters plus 361 rows of output and coupler-point motion) and the .TRJ
''' file (seven joint positions per row) into this class's arrays, then plots output displacement,
''' velocity and acceleration. Pages 2 to 5 skip the reading and draw from those arrays:
''' coupler-point curves, the coupler locus, a skeleton diagram and an animation. Every button
''' checks graphIsReleased, then P_INITIALIZE makes a new bitmap and Graphics, and Exe's Finally
''' block calls P_RELEASE, so each page is drawn on a fresh bitmap.
''' </summary>
Public Class RPmp6barpo
    '
    '    PMP6BARPO.BAS : MOTION OF 6-BAR POSITIVE CRANK SLIDER
    '        -SLIDER OUTPUT MOTION PROGRAM VBNET
    '
    Public Pagemax As Integer = 5

    ''' <summary>
    ''' Both strings come from the first two fields of the .DAT file, and STUDENT_NAME is printed in
    ''' every page header.
    ''' </summary>
    Dim STUDENT_NAME, PROGRAM_NAME As String
    ''' <summary>
    ''' These arrays have 363 slots, but only indices 1 to 361 are filled, one per data row. THE
    ''' holds the crank angle and is the x axis of pages 1 and 2.
    ''' </summary>
    Dim THE(362), S(362), DS(362), DDS(362), XP(362), DXP(362), DDXP(362), YP(362), DYP(362), DDYP(362) As Double
    ''' <summary>
    ''' XJ and YJ hold the joint positions for each row, and columns 0 to 6 are the ones read and
    ''' drawn. The small arrays are filled from the .DAT header.
    ''' </summary>
    Dim XJ(362, 7), YJ(362, 7), X(7), Y(7), L(4), GSI(2), ETA(2) As Double
    ''' <summary>
    ''' XG, YG and PSIG place the straight line drawn on pages 4 and 5, and DTHE is printed in the
    ''' header.
    ''' </summary>
    Dim XG, YG, PSIG, DTHE As Double
    ''' <summary>
    ''' ND is set to 361 when page 1 runs. The plot and animation loops use it as their row count.
    ''' </summary>
    Dim ND As Integer

    ''' <summary>
    ''' Draws the page chosen by P_page. Page 1 falls through the Select into the file reading, and
    ''' the other pages jump past it. Pages 2 to 5 therefore draw whatever a page-1 pass last stored
    ''' in the fields.
    ''' </summary>
    Private Sub Exe()

        Dim IP As Integer

        Try
        ' Case 1 has no jump, so page 1 continues to the reading code below. Any value outside 1
        ' to 5 would do the same.
        Select Case P_page

            Case 1

            Case 2
                GoTo P2

            Case 3
                GoTo P3

            Case 4
                GoTo P4

            Case 5
                GoTo P5

        End Select

        ' The Input calls must follow the exact field order of the file: two names, two X/Y pairs,
        ' four L values, two GSI/ETA pairs, XG, YG, PSIG, DTHE, then 361 rows of ten values each.
        ' The relative path is resolved against the current working directory.
        FileOpen(1, "../../../PMP6BARPO.DAT", OpenMode.Input)
        Input(1, STUDENT_NAME)
        Input(1, PROGRAM_NAME)
        For I = 0 To 1
            Input(1, X(I))
            Input(1, Y(I))
        Next
        For I = 0 To 3
            Input(1, L(I))
        Next
        For I = 0 To 1
            Input(1, GSI(I))
            Input(1, ETA(I))
        Next
        Input(1, XG)
        Input(1, YG)
        Input(1, PSIG)
        Input(1, DTHE)

        ' NDPLOT tells the drawing routines how many XPLOT/YPLOT points to use. Here it is the
        ' full 361 rows, starting at index 1.
        ND = 361
        NDPLOT = ND
        For II = 1 To NDPLOT
            Input(1, THE(II))
            Input(1, S(II))
            Input(1, DS(II))
            Input(1, DDS(II))
            Input(1, XP(II))
            Input(1, DXP(II))
            Input(1, DDXP(II))
            Input(1, YP(II))
            Input(1, DYP(II))
            Input(1, DDYP(II))
        Next
        FileClose(1)

        ' Each .TRJ row repeats the crank angle, so THE is overwritten with the same index range,
        ' followed by seven X/Y joint pairs.
        FileOpen(1, "../../../PMP6BARPO.TRJ", OpenMode.Input)
        For II = 1 To NDPLOT
            Input(1, THE(II))
            Input(1, XJ(II, 0))
            Input(1, YJ(II, 0))
            Input(1, XJ(II, 1))
            Input(1, YJ(II, 1))
            Input(1, XJ(II, 2))
            Input(1, YJ(II, 2))
            Input(1, XJ(II, 3))
            Input(1, YJ(II, 3))
            Input(1, XJ(II, 4))
            Input(1, YJ(II, 4))
            Input(1, XJ(II, 5))
            Input(1, YJ(II, 5))
            Input(1, XJ(II, 6))
            Input(1, YJ(II, 6))

        Next II
        FileClose(1)
        '
        '   ***** PLOT BARS DISPLACEMENT VELOCITY ACCELERATION DIAGRAMS
        '
        PLOTS(graph)
        Phead()

        '
        '   *** PLOT OUTPUT DISPLACEMENT VELOCITY ACCELERATION DIAGRAMS
        '
        PXSYMBOL = 1
        ' Text positions such as (1, 16) are in the same page units that Phead uses for its header
        ' lines at 15.8 to 17.5.
        PYSYMBOL = 16
        SYMBOL = "Output displacement"
        PSYMBOL(graph)
        '
        X0PLOT = 2
        Y0PLOT = 3
        XSPLOT = 0
        YSPLOT = 0
        XFPLOT = 10
        YFPLOT = 8
        NXPLOT = 4
        NYPLOT = 5
        NVXPLOT = 1
        NVYPLOT = 1
        NDXPLOT = 0
        NDYPLOT = 1
        XMINPLOT = 0
        YMINPLOT = 0.2
        XMAXPLOT = 360
        YMAXPLOT = 1.2
        XANAME = "θ°"
        YANAME = "ｓ m"
        PSCALE()
        ' XPLOT is filled with the crank angles only here. The next two curves replace only YPLOT
        ' and reuse these x values.
        For II = 1 To NDPLOT
            XPLOT(II) = THE(II)
            YPLOT(II) = S(II)
        Next
        GAXES(graph)
        NUMPEN = 1
        SLINE(graph)
        X0PLOT = 2
        Y0PLOT = 3
        ' This uses the previous block's XFPLOT − XSPLOT, which is 10 − 0 = 10, before those
        ' fields are reset. The acceleration block adds 2 to get 12, so each extra y axis gets its
        ' own value.
        X0APLOT = XFPLOT - XSPLOT
        XSPLOT = 0
        YSPLOT = 0
        XFPLOT = 10
        YFPLOT = 8
        NXPLOT = 4
        NYPLOT = 5
        NVXPLOT = 1
        NVYPLOT = 1
        NDXPLOT = 0
        NDYPLOT = 1
        XMINPLOT = 0
        YMINPLOT = -6
        XMAXPLOT = 360
        YMAXPLOT = 4
        XANAME = "θ°"
        YANAME = "ｓ^^・@ m/s"
        PSCALE()
        For II = 1 To NDPLOT
            YPLOT(II) = DS(II)
        Next
        ' AYAXIS takes the place of GAXES for the second and third curves, which are drawn over
        ' the first on the same frame. NUMPEN 1, 2 and 3 tell the three curves apart.
        AYAXIS(graph)
        NUMPEN = 2
        SLINE(graph)
        '
        X0PLOT = 2
        Y0PLOT = 3
        X0APLOT = XFPLOT - XSPLOT + 2
        XSPLOT = 0
        YSPLOT = 0
        XFPLOT = 10
        YFPLOT = 8
        NXPLOT = 4
        NYPLOT = 5
        NVXPLOT = 1
        NVYPLOT = 1
        NDXPLOT = 0
        NDYPLOT = 0
        XMINPLOT = 0
        YMINPLOT = -30
        XMAXPLOT = 360
        YMAXPLOT = 20
        XANAME = "θ°"
        YANAME = "ｓ^^‥@m/s^2"
        PSCALE()
        For II = 1 To NDPLOT
            YPLOT(II) = DDS(II)
        Next II
        AYAXIS(graph)
        NUMPEN = 3
        SLINE(graph)
        ' Each page branch jumps to PEND, which is still inside the Try, so the Finally block runs
        ' on every path.
        GoTo PEND
' Page 2 draws two panels of three curves each. Y0PLOT 8.5 is used for the x-coordinate motion of
' the coupler point and 0.5 for its y-coordinate motion.
P2:
        '
        '   *** PLOT COUPLER DISPLACEMENT VELOCITY ACCELERATION DIAGRAMS
        '
        PLOTS(graph)
        Phead()
        '
        PXSYMBOL = 1
        PYSYMBOL = 16
        SYMBOL = "Motion of coupler"
        PSYMBOL(graph)
        '
        X0PLOT = 2
        Y0PLOT = 8.5
        XSPLOT = 0
        YSPLOT = 0
        XFPLOT = 10
        YFPLOT = 6
        NXPLOT = 4
        NYPLOT = 4
        NVXPLOT = 1
        NVYPLOT = 1
        NDXPLOT = 0
        NDYPLOT = 1
        XMINPLOT = 0
        YMINPLOT = 0
        XMAXPLOT = 360
        YMAXPLOT = 0.8
        XANAME = "θ°"
        YANAME = "X_P@ m"
        ' NDPLOT is set to ND again because page 4 can leave it at another value.
        NDPLOT = ND
        PSCALE()
        For II = 1 To NDPLOT
            XPLOT(II) = THE(II)
            YPLOT(II) = XP(II)
        Next II
        GAXES(graph)
        NUMPEN = 1
        SLINE(graph)
        '
        X0PLOT = 2
        Y0PLOT = 8.5
        X0APLOT = XFPLOT - XSPLOT
        XSPLOT = 0
        YSPLOT = 0
        XFPLOT = 10
        YFPLOT = 6
        NXPLOT = 4
        NYPLOT = 4
        NVXPLOT = 1
        NVYPLOT = 1
        NDXPLOT = 0
        NDYPLOT = 0
        XMINPLOT = 0
        YMINPLOT = -4
        XMAXPLOT = 360
        YMAXPLOT = 4
        XANAME = "θ°"
        YANAME = "X^^・@_P@ m/s"
        PSCALE()
        For II = 1 To NDPLOT
            YPLOT(II) = DXP(II)
        Next II
        AYAXIS(graph)
        NUMPEN = 2
        SLINE(graph)
        '
        X0PLOT = 2
        Y0PLOT = 8.5
        X0APLOT = XFPLOT - XSPLOT + 2
        XSPLOT = 0
        YSPLOT = 0
        XFPLOT = 10
        YFPLOT = 6
        NXPLOT = 4
        NYPLOT = 4
        NVXPLOT = 1
        NVYPLOT = 1
        NDXPLOT = 0
        NDYPLOT = 0
        XMINPLOT = 0
        YMINPLOT = -40
        XMAXPLOT = 360
        YMAXPLOT = 40
        XANAME = "θ°"
        YANAME = "X^^‥@_P@ m/s^2"
        PSCALE()
        For II = 1 To NDPLOT
            YPLOT(II) = DDXP(II)
        Next II
        AYAXIS(graph)
        NUMPEN = 3
        SLINE(graph)
        '
        X0PLOT = 2
        Y0PLOT = 0.5
        XSPLOT = 0
        YSPLOT = 0
        XFPLOT = 10
        YFPLOT = 6
        NXPLOT = 4
        NYPLOT = 4
        NVXPLOT = 1
        NVYPLOT = 1
        NDXPLOT = 0
        NDYPLOT = 1
        XMINPLOT = 0
        YMINPLOT = 0
        XMAXPLOT = 360
        YMAXPLOT = 0.8
        XANAME = "θ°"
        YANAME = "Y_P@ m"
        NDPLOT = ND
        PSCALE()
        ' XPLOT has to be refilled with THE here. In the second panel, the GAXES curve sets x
        ' again before the two overlaid curves reuse it.
        For II = 1 To NDPLOT
            XPLOT(II) = THE(II)
            YPLOT(II) = YP(II)
        Next II
        GAXES(graph)
        NUMPEN = 1
        SLINE(graph)
        '
        X0PLOT = 2
        Y0PLOT = 0.5
        X0APLOT = XFPLOT - XSPLOT
        XSPLOT = 0
        YSPLOT = 0
        XFPLOT = 10
        YFPLOT = 6
        NXPLOT = 4
        NYPLOT = 4
        NVXPLOT = 1
        NVYPLOT = 1
        NDXPLOT = 0
        NDYPLOT = 0
        XMINPLOT = 0
        YMINPLOT = -4
        XMAXPLOT = 360
        YMAXPLOT = 4
        XANAME = "θ°"
        YANAME = "Y^^・@_P@ m/s"
        NDPLOT = ND
        PSCALE()
        For II = 1 To NDPLOT
            YPLOT(II) = DYP(II)
        Next II
        AYAXIS(graph)
        NUMPEN = 2
        SLINE(graph)
        '
        X0PLOT = 2
        Y0PLOT = 0.5
        X0APLOT = XFPLOT - XSPLOT + 2
        XSPLOT = 0
        YSPLOT = 0
        XFPLOT = 10
        YFPLOT = 6
        NXPLOT = 4
        NYPLOT = 4
        NVXPLOT = 1
        NVYPLOT = 1
        NDXPLOT = 0
        NDYPLOT = 0
        XMINPLOT = 0
        YMINPLOT = -40
        XMAXPLOT = 360
        YMAXPLOT = 40
        XANAME = "θ°"
        YANAME = "Y^^‥@_P@ m/s^2"
        NDPLOT = ND
        PSCALE()
        For II = 1 To NDPLOT
            YPLOT(II) = DDYP(II)
        Next II
        AYAXIS(graph)
        NUMPEN = 3
        SLINE(graph)
        GoTo PEND
' Page 3 plots YP against XP over the 361 rows, which traces the path of the coupler point. Both
' axes run from 0 to 0.8.
P3:

        '
        '   *** PLOT LOCUS OF COUPLER POINT TPCOV
        '
        PLOTS(graph)
        Phead()
        '
        PXSYMBOL = 1
        PYSYMBOL = 16
        SYMBOL = "Locus of coupler"
        PSYMBOL(graph)
        '
        X0PLOT = 2
        Y0PLOT = 3
        XSPLOT = 0
        YSPLOT = 0
        XFPLOT = 10
        YFPLOT = 10
        NXPLOT = 4
        NYPLOT = 4
        NVXPLOT = 1
        NVYPLOT = 1
        NDXPLOT = 1
        NDYPLOT = 1
        XMINPLOT = 0
        YMINPLOT = 0
        XMAXPLOT = 0.8
        YMAXPLOT = 0.8
        XANAME = "X_P@ m"
        YANAME = "Y_P@ m"
        NDPLOT = ND
        PSCALE()
        For II = 1 To NDPLOT
            XPLOT(II) = XP(II)
            YPLOT(II) = YP(II)
        Next II
        GAXES(graph)
        NUMPEN = 2
        SLINE(graph)
        GoTo PEND

' Page 4 draws the coupler-point path, then the straight line from (XG, YG), then the linkage at
' one pose out of every 20 rows.
P4:
        '
        '   *** PLOT FINAL BAR OUTPUT MOTION TERMINALS DIAGRAMS
        '
        PLOTS(graph)
        Phead()
        '
        PXSYMBOL = 1
        PYSYMBOL = 16
        SYMBOL = "Skeleton diagram"
        PSYMBOL(graph)
        '
        X0PLOT = 2
        Y0PLOT = 3
        XSPLOT = 0
        YSPLOT = 0
        XFPLOT = 15
        YFPLOT = 12
        NXPLOT = 5
        NYPLOT = 4
        NVXPLOT = 1
        NVYPLOT = 1
        NDXPLOT = 1
        NDYPLOT = 1
        XMINPLOT = -1
        YMINPLOT = -0.5
        XMAXPLOT = 1.5
        YMAXPLOT = 1.5
        XANAME = "X m"
        YANAME = "Y m"
        NDPLOT = ND
        PSCALE()
        For II = 1 To NDPLOT
            XPLOT(II) = XP(II)
            YPLOT(II) = YP(II)
        Next II
        GAXES(graph)
        NUMPEN = 2
        SLINE(graph)
        '
        NDPLOT = 2
        XPLOT(1) = XG
        YPLOT(1) = YG
        ' The end point lies 1.4 along the direction PSIG * DR from (XG, YG).
        XPLOT(2) = XG + 1.4 * Math.Cos(PSIG * DR)
        YPLOT(2) = YG + 1.4 * Math.Sin(PSIG * DR)
        NUMPEN = 7
        SLINE(graph)
        ' Step 20 gives rows 1, 21, …, 361, so 19 poses are drawn on top of each other.
        For II = 1 To ND Step 20
            ' Joints 0 to 3 are joined as one open chain of four points, and joints 4 to 6 as a
            ' second chain of three points.
            NDPLOT = 4
            XPLOT(1) = XJ(II, 0)
            YPLOT(1) = YJ(II, 0)
            XPLOT(2) = XJ(II, 1)
            YPLOT(2) = YJ(II, 1)
            XPLOT(3) = XJ(II, 2)
            YPLOT(3) = YJ(II, 2)
            XPLOT(4) = XJ(II, 3)
            YPLOT(4) = YJ(II, 3)
            NUMPEN = 1
            SLINE(graph)
            '
            NDPLOT = 3
            XPLOT(1) = XJ(II, 4)
            YPLOT(1) = YJ(II, 4)
            XPLOT(2) = XJ(II, 5)
            YPLOT(2) = YJ(II, 5)
            XPLOT(3) = XJ(II, 6)
            YPLOT(3) = YJ(II, 6)
            NUMPEN = 1
            SLINE(graph)
            '
            NDPOLYGON = 3
            XPOLYGON(1) = XJ(II, 1)
            YPOLYGON(1) = YJ(II, 1)
            XPOLYGON(2) = XJ(II, 4)
            YPOLYGON(2) = YJ(II, 4)
            XPOLYGON(3) = XJ(II, 2)
            YPOLYGON(3) = YJ(II, 2)
            NUMPEN = 1
            NUMPOLYGON = 4
            POLYGONPLOT(graph)
            '
            '   PLOT TRIANGULAR COUPLER PP-QR-RP
            NDPLOT = 6
            XPLOT(1) = XJ(II, 0)
            YPLOT(1) = YJ(II, 0)
            XPLOT(2) = XJ(II, 1)
            YPLOT(2) = YJ(II, 1)
            XPLOT(3) = XJ(II, 2)
            YPLOT(3) = YJ(II, 2)
            XPLOT(4) = XJ(II, 3)
            YPLOT(4) = YJ(II, 3)
            XPLOT(5) = XJ(II, 4)
            YPLOT(5) = YJ(II, 4)
            XPLOT(6) = XJ(II, 5)
            YPLOT(6) = YJ(II, 5)

            NUMPEN = 2
            CPLOT(graph)
            NDPLOT = 1
            XPLOT(1) = XJ(II, 6)
            YPLOT(1) = YJ(II, 6)
            NUMPEN = 2
            PCPLOT(graph)
            '   PLOT DOTTED LINES E-E BASE
            NDPLOT = 2
            XPLOT(1) = XJ(II, 0)
            YPLOT(1) = YJ(II, 0)
            XPLOT(2) = XJ(II, 3)
            YPLOT(2) = YJ(II, 3)

            NUMPEN = 7
            DCPLOT(graph)
        Next II
        ' The loop leaves NDPLOT at 2. Restoring it to ND keeps the shared count equal to the full
        ' row count after this page.
        NDPLOT = ND
        GoTo PEND
' Page 5 redraws the whole page for one pose out of every 10 rows. Step 10 gives rows 1, 11, …,
' 361, so there are 37 frames.
P5:

        '
        '   *** ANIMETION OF BAR MOTION AT FINAL OUTPUT TERMINALS DIAGRAMS
        '

        For II = 1 To ND Step 10
            PLOTS(graph)
            Phead()
            '
            PXSYMBOL = 1
            PYSYMBOL = 16
            SYMBOL = "Skeleton diagram"
            PSYMBOL(graph)
            '
            X0PLOT = 2
            Y0PLOT = 3
            XSPLOT = 0
            YSPLOT = 0
            XFPLOT = 15
            YFPLOT = 12
            NXPLOT = 5
            NYPLOT = 4
            NVXPLOT = 1
            NVYPLOT = 1
            NDXPLOT = 1
            NDYPLOT = 1
            XMINPLOT = -1
            YMINPLOT = -0.5
            XMAXPLOT = 1.5
            YMAXPLOT = 1.5
            XANAME = "X m"
            YANAME = "Y m"
            NDPLOT = ND
            PSCALE()
            ' IP is used for the path loop because II holds the frame row and must not change
            ' inside the frame.
            For IP = 1 To NDPLOT
                XPLOT(IP) = XP(IP)
                YPLOT(IP) = YP(IP)
            Next IP
            GAXES(graph)
            NUMPEN = 2
            SLINE(graph)
            '
            NDPLOT = 2
            XPLOT(1) = XG
            YPLOT(1) = YG
            XPLOT(2) = XG + 1.4 * Math.Cos(PSIG * DR)
            YPLOT(2) = YG + 1.4 * Math.Sin(PSIG * DR)
            NUMPEN = 7
            SLINE(graph)
            '
            NDPLOT = 4
            XPLOT(1) = XJ(II, 0)
            YPLOT(1) = YJ(II, 0)
            XPLOT(2) = XJ(II, 1)
            YPLOT(2) = YJ(II, 1)
            XPLOT(3) = XJ(II, 2)
            YPLOT(3) = YJ(II, 2)
            XPLOT(4) = XJ(II, 3)
            YPLOT(4) = YJ(II, 3)
            NUMPEN = 1
            SLINE(graph)
            '
            NDPLOT = 3
            XPLOT(1) = XJ(II, 4)
            YPLOT(1) = YJ(II, 4)
            XPLOT(2) = XJ(II, 5)
            YPLOT(2) = YJ(II, 5)
            XPLOT(3) = XJ(II, 6)
            YPLOT(3) = YJ(II, 6)
            NUMPEN = 1
            SLINE(graph)
            '
            NDPOLYGON = 3
            XPOLYGON(1) = XJ(II, 1)
            YPOLYGON(1) = YJ(II, 1)
            XPOLYGON(2) = XJ(II, 4)
            YPOLYGON(2) = YJ(II, 4)
            XPOLYGON(3) = XJ(II, 2)
            YPOLYGON(3) = YJ(II, 2)
            NUMPEN = 1
            NUMPOLYGON = 4
            POLYGONPLOT(graph)
            '
            '   PLOT TRIANGULAR COUPLER PP-QR-RP
            NDPLOT = 6
            XPLOT(1) = XJ(II, 0)
            YPLOT(1) = YJ(II, 0)
            XPLOT(2) = XJ(II, 1)
            YPLOT(2) = YJ(II, 1)
            XPLOT(3) = XJ(II, 2)
            YPLOT(3) = YJ(II, 2)
            XPLOT(4) = XJ(II, 3)
            YPLOT(4) = YJ(II, 3)
            XPLOT(5) = XJ(II, 4)
            YPLOT(5) = YJ(II, 4)
            XPLOT(6) = XJ(II, 5)
            YPLOT(6) = YJ(II, 5)

            NUMPEN = 2
            CPLOT(graph)
            NDPLOT = 1
            XPLOT(1) = XJ(II, 6)
            YPLOT(1) = YJ(II, 6)
            NUMPEN = 2
            PCPLOT(graph)
            '   PLOT DOTTED LINES E-E BASE
            NDPLOT = 2
            XPLOT(1) = XJ(II, 0)
            YPLOT(1) = YJ(II, 0)
            XPLOT(2) = XJ(II, 3)
            YPLOT(2) = YJ(II, 3)

            NUMPEN = 7
            DCPLOT(graph)


            ' Refresh shows the bitmap drawn so far, and Sleep sets the pause between frames.
            ' DoEvents handles pending window messages, but the buttons do nothing here because
            ' graphIsReleased stays False until the Finally block runs.
            PictureBox1.Refresh()
            System.Threading.Thread.Sleep(10)
            Application.DoEvents()
        Next II

        NDPLOT = ND
PEND:
        Finally
            ' Every page path ends here, so the Graphics is always disposed once drawing finishes.
            ' This runs after a failed read too, so the file is closed and the buttons work again.
            FileClose(1)
            P_RELEASE()
        End Try
    End Sub


    ''' <summary>
    ''' Writes the page header: date, time, name, two title lines and the DTHE value. Str puts a
    ''' leading space before positive numbers.
    ''' </summary>
    Private Sub Phead()
        PLOTDATE(graph)
        PLOTTIME(graph)
        '
        PXSYMBOL = 10
        PYSYMBOL = 17.5
        SYMBOL = STUDENT_NAME
        PSYMBOL(graph)
        PXSYMBOL = 1
        PYSYMBOL = 17
        SYMBOL = "Kinematic Analysis of Planar 6-Bar Linkage "
        PSYMBOL(graph)
        PXSYMBOL = 2
        PYSYMBOL = 16.5
        SYMBOL = "with Output Slider by RPMP6BARPO.BAS"
        PSYMBOL(graph)
        PXSYMBOL = 7.5
        PYSYMBOL = 15.8
        SYMBOL = "θ^^・@=" + Str(DTHE) + " [rpm]"
        PSYMBOL(graph)
    End Sub

    ''' <summary>
    ''' A new bitmap the size of the picture box replaces the previous page. graphIsReleased is
    ''' False while a page is being drawn.
    ''' </summary>
    Private Sub P_INITIALIZE()
        ' The old bitmap is disposed before it is replaced, so each page starts on a blank image
        ' sized to the current client area.
        PictureBox1.Image?.Dispose()
        PictureBox1.Image = New Bitmap(PictureBox1.ClientRectangle.Width, PictureBox1.ClientRectangle.Height)
        graph = Graphics.FromImage(PictureBox1.Image)
        graphIsReleased = False
    End Sub
    ''' <summary>
    ''' Disposing the Graphics ends drawing on the bitmap. The flag then goes True, so Run, NextP,
    ''' PrevP, SaveG and PrintG only act on a finished page.
    ''' </summary>
    Private Sub P_RELEASE()
        graph.Dispose()
        graphIsReleased = True
    End Sub
    Private Sub Run_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Run.Click

        ' This sets page 1 so that the data files are read again before anything is drawn.
        If graphIsReleased = True Then
            Call P_INITIALIZE()
            P_page = 1
            Call Exe()
        End If

    End Sub
    Private Sub NextP_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles NextP.Click
        If graphIsReleased Then
            Call P_INITIALIZE()
            P_page = P_page + 1
            ' The page number stops at Pagemax, so pressing Next on page 5 redraws page 5.
            If P_page > Pagemax Then P_page = Pagemax
            Call Exe()
        End If
    End Sub

    Private Sub PrevP_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles PrevP.Click
        If graphIsReleased Then
            Call P_INITIALIZE()
            P_page = P_page - 1
            ' The page number does not go below 1, so pressing Prev on page 1 redraws page 1 and
            ' reads the files again.
            If P_page <= 0 Then P_page = 1
            Call Exe()
        End If
    End Sub

    Private Sub SaveG_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles SaveG.Click
        Dim strfilename As String = Nothing
        If graphIsReleased Then

            If SaveFileDialog1.ShowDialog() = Windows.Forms.DialogResult.OK Then
                strfilename = SaveFileDialog1.FileName
            Else
                Exit Sub
            End If

            ' The image is always written in BMP format, whatever file extension the user chose.
            PictureBox1.Image.Save(strfilename, System.Drawing.Imaging.ImageFormat.Bmp)

            MessageBox.Show("Saved in " & strfilename)

        End If
    End Sub

    Private Sub PrintG_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles PrintG.Click

        If graphIsReleased Then

            Dim pd As New System.Drawing.Printing.PrintDocument

            ' The handler is attached before the dialog is shown, so pd.Print raises PrintPage for
            ' the current image.
            AddHandler pd.PrintPage, AddressOf pd_PrintPage

            Dim printDlg As New PrintDialog

            printDlg.Document = pd

            If printDlg.ShowDialog = DialogResult.OK Then

                pd.Print()

            End If
            printDlg.Dispose()
            pd.Dispose()
        End If

    End Sub

    Private Sub pd_PrintPage(ByVal sender As Object, ByVal e As System.Drawing.Printing.PrintPageEventArgs)
        ' The bitmap is drawn at the printer page's origin without scaling. HasMorePages is never
        ' set, so only one page prints.
        e.Graphics.DrawImage(PictureBox1.Image, 0, 0)

    End Sub


    Private Sub PictureBox1_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles PictureBox1.Click

    End Sub
End Class
