' Draws five pages of time-history graphs for a 3D camera head device from a text data file into
' the bitmap of PictureBox1, and lets the user page through, save or print them. Each button
' handler calls P_INITIALIZE for a new bitmap and Graphics, sets P_page, then calls Exe, which
' draws that page and ends in P_RELEASE. Page 1 reads the file into the class arrays. Pages 2 to 5
' plot from those arrays without reading, so they depend on an earlier page-1 pass. All drawing
' goes through shared plot globals such as X0PLOT, YPLOT and NUMPEN, which each panel sets before
' it calls PSCALE, an axis routine and SLINE.
Imports System.Drawing.Printing '印刷
Imports System.Drawing.Drawing2D
Public Class TorvaLio3Dch

    ''' <summary>
    ''' Upper bound that NextP clamps P_page to. Exe has a branch for pages 2 to 5 only, so a page
    ''' number above 5 would not match any branch and would fall through to the page-1 path.
    ''' </summary>
    Public Pagemax As Integer = 5

    Dim STUDENT_NAME As String
    Dim PROGRAM_NAME As String
    Dim RU As Double 'input module structure parameter[M]
    Dim RL As Double
    Dim ZU As Double
    Dim ZL As Double
    Dim L As Double
    Dim AAMP(3) As Double
    Dim APHASE(3) As Double
    Dim APERIOD(3) As Double
    ''' <summary>
    ''' TM and the two-dimensional arrays have rows 0 to 510, but only rows 1 to ND (501) are filled
    ''' and plotted, and row 0 is never touched. The second index 0 to 2 selects one of three
    ''' series, and index 3 is never used here.
    ''' </summary>
    Dim TM(510) As Double
    Dim A(510, 3) As Double 'output time-history [°]
    Dim DA(510, 3) As Double 'time derivative of input parameter [°/s]
    Dim DDA(510, 3) As Double
    Dim OMG(510, 3) As Double
    Dim DOMG(510, 3) As Double
    Dim THE(510, 3) As Double
    Dim DTHE(510, 3) As Double
    Dim DDTHE(510, 3) As Double
    ''' <summary>
    ''' Used as XMAXPLOT on every panel, so each time axis runs from 0 to OPTIME.
    ''' </summary>
    Dim OPTIME As Double 'simulation time [sec]
    ''' <summary>
    ''' Fixed at 501 just before the read, so the file must hold at least that many records.
    ''' </summary>
    Dim ND As Integer 'number of time-history data plotting[-]
    '------------------------------------------------------------------

    Private Sub Exe()
        Try
        ' P_page selects the page. A value of 1, or any value not matched below, falls through to
        ' reading the file and drawing page 1. Values 2 to 5 jump straight to their drawing code
        ' and reuse whatever the last page-1 read left in the arrays.
        If P_page = 1 Then

        ElseIf P_page = 2 Then
            GoTo label2

        ElseIf P_page = 3 Then
            GoTo label3
        ElseIf P_page = 4 Then
            GoTo label4
        ElseIf P_page = 5 Then
            GoTo label5
        End If
        ' The path is relative to the current working directory. File number 1 is the same one
        ' that FileClose(1) in the Finally block closes.
        FileOpen(1, "../../../LORLEDEX3DCH.DAT", OpenMode.Input)
        Input(1, STUDENT_NAME)
        Input(1, PROGRAM_NAME)
        ' Input reads values strictly in sequence, so the file header must give name, program
        ' name, RU, ZU, RL, ZL, L, OPTIME, then the three amplitudes, phases and periods. Note
        ' that ZU comes before RL.
        Input(1, RU)
        Input(1, ZU)
        Input(1, RL)
        Input(1, ZL)
        Input(1, L)
        Input(1, OPTIME)
        Input(1, AAMP(0))
        Input(1, AAMP(1))
        Input(1, AAMP(2))
        Input(1, APHASE(0))
        Input(1, APHASE(1))
        Input(1, APHASE(2))
        Input(1, APERIOD(0))
        Input(1, APERIOD(1))
        Input(1, APERIOD(2))
        ' NDPLOT is given the same count, so every plot loop covers exactly the rows read.
        ND = 501
        NDPLOT = ND
        For I = 1 To ND
            ' Each record holds 25 values. First comes the time. Then come value, first and second
            ' derivative of series 0, 1 and 2 (A, DA, DDA), then OMG and DOMG pairs for the three
            ' series, then THE, DTHE and DDTHE triples: 1 + 9 + 6 + 9 = 25. A short or malformed
            ' file makes Input throw, and the exception leaves through the Finally block to the
            ' calling handler.
            Input(1, TM(I))
            Input(1, A(I, 0))
            Input(1, DA(I, 0))
            Input(1, DDA(I, 0))
            Input(1, A(I, 1))
            Input(1, DA(I, 1))
            Input(1, DDA(I, 1))
            Input(1, A(I, 2))
            Input(1, DA(I, 2))
            Input(1, DDA(I, 2))
            Input(1, OMG(I, 0))
            Input(1, DOMG(I, 0))
            Input(1, OMG(I, 1))
            Input(1, DOMG(I, 1))
            Input(1, OMG(I, 2))
            Input(1, DOMG(I, 2))
            Input(1, THE(I, 0))
            Input(1, DTHE(I, 0))
            Input(1, DDTHE(I, 0))
            Input(1, THE(I, 1))
            Input(1, DTHE(I, 1))
            Input(1, DDTHE(I, 1))
            Input(1, THE(I, 2))
            Input(1, DTHE(I, 2))
            Input(1, DDTHE(I, 2))
        Next I
        FileClose(1)

        '------------------------------------------------------------------
        PLOTS(graph)
        Phead()

        'symbol 
        PXSYMBOL = 0.5
        PYSYMBOL = 15.5
        SYMBOL = "Specified angular"
        PSYMBOL(graph)
        PXSYMBOL = 0.5
        PYSYMBOL = 15.0
        SYMBOL = "motion of moving platform"
        PSYMBOL(graph)

        'standard plot parameters  1-1 
        X0PLOT = 2.0 : Y0PLOT = 5.0 : XSPLOT = 0.0 : YSPLOT = 0.0 : XFPLOT = 12.0 : YFPLOT = 9.0
        NXPLOT = 4 : NYPLOT = 4 : NVXPLOT = 2 : NVYPLOT = 1 : NDXPLOT = 2 : NDYPLOT = 0
        XMINPLOT = 0 : YMINPLOT = -40 : XMAXPLOT = OPTIME : YMAXPLOT = 40
        XANAME = "TIME  sec" : YANAME = "α@,βP@,γ@ ゜"
        NDPLOT = ND
        ' PSCALE is called after the limits are set and before the data loops and axis call. Every
        ' panel below repeats this order.
        PSCALE()
        '
        For I = 1 To NDPLOT
            ' XPLOT is filled from TM only here on this page. The next two loops replace only
            ' YPLOT and reuse these time values.
            XPLOT(I) = TM(I)
            YPLOT(I) = A(I, 0)
        Next I
        GAXES(graph)
        NUMPEN = 1 : SLINE(graph)
        For I = 1 To NDPLOT
            YPLOT(I) = A(I, 1)
        Next I
        NUMPEN = 2 : SLINE(graph)
        For I = 1 To NDPLOT
            YPLOT(I) = A(I, 2)
        Next I
        NUMPEN = 3 : SLINE(graph)
        ' Jumps to the end so the code for the later pages is not drawn onto this bitmap.
        GoTo label19
label2:
        PLOTS(graph)
        Phead()

        'symbol 
        PXSYMBOL = 0.5
        PYSYMBOL = 15.5
        SYMBOL = "Specified angular"
        PSYMBOL(graph)
        PXSYMBOL = 0.5
        PYSYMBOL = 15.0
        SYMBOL = "motion of moving platform"
        PSYMBOL(graph)

        'standard plot parameters  1-2
        X0PLOT = 2.0 : Y0PLOT = 9.5 : XSPLOT = 0.0 : YSPLOT = 0.0 : XFPLOT = 10.0 : YFPLOT = 3.6
        NXPLOT = 4 : NYPLOT = 4 : NVXPLOT = 1 : NVYPLOT = 1 : NDXPLOT = 2 : NDYPLOT = 0
        XMINPLOT = 0 : YMINPLOT = -20 : XMAXPLOT = OPTIME : YMAXPLOT = 20
        XANAME = "TIME  sec" : YANAME = "α ゜"
        NDPLOT = ND
        PSCALE()

        '
        For I = 1 To NDPLOT
            XPLOT(I) = TM(I)
            YPLOT(I) = A(I, 0)
        Next I
        GAXES(graph)
        NUMPEN = 1 : SLINE(graph)

        'standard plot parameters  1-3
        X0PLOT = 2.0 : Y0PLOT = 9.5 : XSPLOT = 0.0 : YSPLOT = 0.0 : XFPLOT = 10.0 : YFPLOT = 3.6
        ' The second and third series of a panel get an extra y scale from AYAXIS at X0APLOT. Here
        ' that is XFPLOT - XSPLOT = 10.0 - 0.0 = 10.0, the right edge of the 10-wide panel. The
        ' third series adds 2.5 to place its scale at 12.5.
        X0APLOT = XFPLOT - XSPLOT 'ｙ軸目盛の始まる位置
        NXPLOT = 4 : NYPLOT = 4 : NVXPLOT = 1 : NVYPLOT = 1 : NDXPLOT = 2 : NDYPLOT = 0
        XMINPLOT = 0 : YMINPLOT = -100 : XMAXPLOT = OPTIME : YMAXPLOT = 100
        XANAME = "TIME  sec" : YANAME = "α^^・@ ゜/s"
        ' Only the y range changes to ±100. XPLOT still holds the TM values written in the panel
        ' above.
        PSCALE()
        For I = 1 To NDPLOT
            YPLOT(I) = DA(I, 0)
        Next I
        AYAXIS(graph)
        NUMPEN = 2 : SLINE(graph)

        'standard plot parameters  1-4
        X0PLOT = 2.0 : Y0PLOT = 9.5 : XSPLOT = 0.0 : YSPLOT = 0.0 : XFPLOT = 10.0 : YFPLOT = 3.6
        X0APLOT = XFPLOT - XSPLOT + 2.5 'ｙ軸目盛の始まる位置
        NXPLOT = 4 : NYPLOT = 4 : NVXPLOT = 1 : NVYPLOT = 1 : NDXPLOT = 2 : NDYPLOT = 0
        XMINPLOT = 0 : YMINPLOT = -400 : XMAXPLOT = OPTIME : YMAXPLOT = 400
        XANAME = "TIME  sec" : YANAME = "α^^‥@ ゜/s^2"
        PSCALE()

        For I = 1 To NDPLOT
            YPLOT(I) = DDA(I, 0)
        Next I
        AYAXIS(graph)
        NUMPEN = 3 : SLINE(graph)

        'standard plot parameters  1-5
        X0PLOT = 2.0 : Y0PLOT = 4.7 : XSPLOT = 0.0 : YSPLOT = 0.0 : XFPLOT = 10.0 : YFPLOT = 3.6
        NXPLOT = 4 : NYPLOT = 4 : NVXPLOT = 1 : NVYPLOT = 1 : NDXPLOT = 2 : NDYPLOT = 0
        XMINPLOT = 0 : YMINPLOT = -20 : XMAXPLOT = OPTIME : YMAXPLOT = 20
        XANAME = "TIME  sec" : YANAME = "β ゜"
        PSCALE()
        '
        For I = 1 To NDPLOT
            YPLOT(I) = A(I, 1)
        Next I
        GAXES(graph)
        NUMPEN = 1 : SLINE(graph)

        'standard plot parameters  1-6
        X0PLOT = 2.0 : Y0PLOT = 4.7 : XSPLOT = 0.0 : YSPLOT = 0.0 : XFPLOT = 10.0 : YFPLOT = 3.6
        X0APLOT = XFPLOT - XSPLOT 'ｙ軸目盛の始まる位置
        NXPLOT = 4 : NYPLOT = 4 : NVXPLOT = 1 : NVYPLOT = 1 : NDXPLOT = 2 : NDYPLOT = 0
        XMINPLOT = 0 : YMINPLOT = -100 : XMAXPLOT = OPTIME : YMAXPLOT = 100
        XANAME = "TIME  sec" : YANAME = "β^^・@ ゜/s"
        PSCALE()

        '
        For I = 1 To NDPLOT
            YPLOT(I) = DA(I, 1)
        Next I
        AYAXIS(graph)
        NUMPEN = 2 : SLINE(graph)

        'standard plot parameters  1-7
        X0PLOT = 2.0 : Y0PLOT = 4.7 : XSPLOT = 0.0 : YSPLOT = 0.0 : XFPLOT = 10.0 : YFPLOT = 3.6
        X0APLOT = XFPLOT - XSPLOT + 2.5 'ｙ軸目盛の始まる位置
        NXPLOT = 4 : NYPLOT = 4 : NVXPLOT = 1 : NVYPLOT = 1 : NDXPLOT = 2 : NDYPLOT = 0
        XMINPLOT = 0 : YMINPLOT = -400 : XMAXPLOT = OPTIME : YMAXPLOT = 400
        XANAME = "TIME  sec" : YANAME = "β^^‥@゜/s^2"
        PSCALE()

        For I = 1 To NDPLOT
            YPLOT(I) = DDA(I, 1)
        Next I
        AYAXIS(graph)
        NUMPEN = 3 : SLINE(graph)

        'standard plot parameters  1-8
        X0PLOT = 2.0 : Y0PLOT = -0.1 : XSPLOT = 0.0 : YSPLOT = 0.0 : XFPLOT = 10.0 : YFPLOT = 3.6
        NXPLOT = 4 : NYPLOT = 4 : NVXPLOT = 1 : NVYPLOT = 1 : NDXPLOT = 2 : NDYPLOT = 0
        XMINPLOT = 0 : YMINPLOT = -20 : XMAXPLOT = OPTIME : YMAXPLOT = 20
        XANAME = "TIME  sec" : YANAME = "γ ゜"
        PSCALE()
        '
        For I = 1 To NDPLOT
            YPLOT(I) = A(I, 2)
        Next I
        GAXES(graph)
        NUMPEN = 1 : SLINE(graph)

        'standard plot parameters  1-9
        X0PLOT = 2.0 : Y0PLOT = -0.1 : XSPLOT = 0.0 : YSPLOT = 0.0 : XFPLOT = 10.0 : YFPLOT = 3.6
        X0APLOT = XFPLOT - XSPLOT 'ｙ軸目盛の始まる位置
        NXPLOT = 4 : NYPLOT = 4 : NVXPLOT = 1 : NVYPLOT = 1 : NDXPLOT = 2 : NDYPLOT = 0
        XMINPLOT = 0 : YMINPLOT = -100 : XMAXPLOT = OPTIME : YMAXPLOT = 100
        XANAME = "TIME  sec" : YANAME = "γ^^・@ ゜/s"
        PSCALE()

        For I = 1 To NDPLOT
            YPLOT(I) = DA(I, 2)
        Next I
        AYAXIS(graph)
        NUMPEN = 2 : SLINE(graph)

        'standard plot parameters 1-10
        X0PLOT = 2.0 : Y0PLOT = -0.1 : XSPLOT = 0.0 : YSPLOT = 0.0 : XFPLOT = 10.0 : YFPLOT = 3.6
        X0APLOT = XFPLOT - XSPLOT + 2.5 'ｙ軸目盛の始まる位置
        NXPLOT = 4 : NYPLOT = 4 : NVXPLOT = 1 : NVYPLOT = 1 : NDXPLOT = 2 : NDYPLOT = 0
        XMINPLOT = 0 : YMINPLOT = -400 : XMAXPLOT = OPTIME : YMAXPLOT = 400
        XANAME = "TIME  sec" : YANAME = "γ^^‥@゜/s^2"
        PSCALE()

        For I = 1 To NDPLOT
            YPLOT(I) = DDA(I, 2)
        Next I
        AYAXIS(graph)
        NUMPEN = 3 : SLINE(graph)

        ' Every page ends with this jump, so only one page is drawn per call.
        GoTo label19
label3:
        PLOTS(graph)
        Phead()

        'symbol 
        PXSYMBOL = 0.5
        PYSYMBOL = 15.5
        SYMBOL = "Specified angular"
        PSYMBOL(graph)
        PXSYMBOL = 0.5
        PYSYMBOL = 15.0
        SYMBOL = "acceleration of"
        PSYMBOL(graph)
        PXSYMBOL = 0.5
        PYSYMBOL = 14.5
        SYMBOL = "moving platform"
        PSYMBOL(graph)

        'standard plot parameters  2-1
        X0PLOT = 2.0 : Y0PLOT = 9.5 : XSPLOT = 0.0 : YSPLOT = 0.0 : XFPLOT = 10.0 : YFPLOT = 3.6
        NXPLOT = 4 : NYPLOT = 4 : NVXPLOT = 1 : NVYPLOT = 1 : NDXPLOT = 2 : NDYPLOT = 0
        XMINPLOT = 0 : YMINPLOT = -40 : XMAXPLOT = OPTIME : YMAXPLOT = 40
        XANAME = "TIME  sec" : YANAME = "ω_x@ ゜/s"
        ' NDPLOT is reset to ND here. Pages 4 and 5 do not set it and rely on the value left by an
        ' earlier page.
        NDPLOT = ND
        PSCALE()
        '
        For I = 1 To NDPLOT
            XPLOT(I) = TM(I)
            YPLOT(I) = OMG(I, 0)
        Next I
        GAXES(graph)
        NUMPEN = 1 : SLINE(graph)

        'standard plot parameters  2-2
        X0PLOT = 2.0 : Y0PLOT = 9.5 : XSPLOT = 0.0 : YSPLOT = 0.0 : XFPLOT = 10.0 : YFPLOT = 3.6
        X0APLOT = XFPLOT - XSPLOT 'ｙ軸目盛の始まる位置
        NXPLOT = 4 : NYPLOT = 4 : NVXPLOT = 1 : NVYPLOT = 1 : NDXPLOT = 2 : NDYPLOT = 0
        ' The derivative gets its own ±200 range, twice the span used for the matching angle
        ' panels on page 2.
        XMINPLOT = 0 : YMINPLOT = -200 : XMAXPLOT = OPTIME : YMAXPLOT = 200
        XANAME = "TIME  sec" : YANAME = "ω^^・_x@ ゜/s^2"
        PSCALE()

        '
        For I = 1 To NDPLOT
            YPLOT(I) = DOMG(I, 0)
        Next I
        AYAXIS(graph)
        NUMPEN = 2 : SLINE(graph)

        'standard plot parameters  2-3
        X0PLOT = 2.0 : Y0PLOT = 4.7 : XSPLOT = 0.0 : YSPLOT = 0.0 : XFPLOT = 10.0 : YFPLOT = 3.6
        NXPLOT = 4 : NYPLOT = 4 : NVXPLOT = 1 : NVYPLOT = 1 : NDXPLOT = 2 : NDYPLOT = 0
        XMINPLOT = 0 : YMINPLOT = -40 : XMAXPLOT = OPTIME : YMAXPLOT = 40
        XANAME = "TIME  sec" : YANAME = "ω_y@ ゜/s"
        PSCALE()

        '
        For I = 1 To NDPLOT
            YPLOT(I) = OMG(I, 1)
        Next I
        GAXES(graph)
        NUMPEN = 1 : SLINE(graph)

        'standard plot parameters  2-4
        X0PLOT = 2.0 : Y0PLOT = 4.7 : XSPLOT = 0.0 : YSPLOT = 0.0 : XFPLOT = 10.0 : YFPLOT = 3.6
        X0APLOT = XFPLOT - XSPLOT 'ｙ軸目盛の始まる位置
        NXPLOT = 4 : NYPLOT = 4 : NVXPLOT = 1 : NVYPLOT = 1 : NDXPLOT = 2 : NDYPLOT = 0
        XMINPLOT = 0 : YMINPLOT = -200 : XMAXPLOT = OPTIME : YMAXPLOT = 200
        XANAME = "TIME  sec" : YANAME = "ω^^・_y@ ゜/s^2"
        PSCALE()

        For I = 1 To NDPLOT
            YPLOT(I) = DOMG(I, 1)
        Next I
        AYAXIS(graph)
        NUMPEN = 2 : SLINE(graph)

        'standard plot parameters  2-5
        X0PLOT = 2.0 : Y0PLOT = -0.1 : XSPLOT = 0.0 : YSPLOT = 0.0 : XFPLOT = 10.0 : YFPLOT = 3.6
        NXPLOT = 4 : NYPLOT = 4 : NVXPLOT = 1 : NVYPLOT = 1 : NDXPLOT = 2 : NDYPLOT = 0
        XMINPLOT = 0 : YMINPLOT = -40 : XMAXPLOT = OPTIME : YMAXPLOT = 40
        XANAME = "TIME  sec" : YANAME = "ω_z@ ゜/s"
        PSCALE()

        '
        For I = 1 To NDPLOT
            ' This panel refills XPLOT from TM even though it already holds those values. Either
            ' way, each curve is drawn against time.
            XPLOT(I) = TM(I)
            YPLOT(I) = OMG(I, 2)
        Next I
        GAXES(graph)
        NUMPEN = 1 : SLINE(graph)

        'standard plot parameters  2-6
        X0PLOT = 2.0 : Y0PLOT = -0.1 : XSPLOT = 0.0 : YSPLOT = 0.0 : XFPLOT = 10.0 : YFPLOT = 3.6
        X0APLOT = XFPLOT - XSPLOT 'ｙ軸目盛の始まる位置
        NXPLOT = 4 : NYPLOT = 4 : NVXPLOT = 1 : NVYPLOT = 1 : NDXPLOT = 2 : NDYPLOT = 0
        XMINPLOT = 0 : YMINPLOT = -200 : XMAXPLOT = OPTIME : YMAXPLOT = 200
        XANAME = "TIME  sec" : YANAME = "ω^^・_z@ ゜/s^2"
        PSCALE()

        For I = 1 To NDPLOT
            YPLOT(I) = DOMG(I, 2)
        Next I
        AYAXIS(graph)
        NUMPEN = 2 : SLINE(graph)
        GoTo label19
label4:
        PLOTS(graph)
        Phead()

        'symbol 
        PXSYMBOL = 0.5
        PYSYMBOL = 15.5
        SYMBOL = "Joint input motion"
        PSYMBOL(graph)
        PXSYMBOL = 0.5
        PYSYMBOL = 15.0
        SYMBOL = "acceleration of"
        PSYMBOL(graph)
        PXSYMBOL = 0.5
        PYSYMBOL = 14.5
        SYMBOL = "moving platform"
        PSYMBOL(graph)

        'standard plot parameters  3-1
        X0PLOT = 2.0 : Y0PLOT = 4.5 : XSPLOT = 0.0 : YSPLOT = 0.0 : XFPLOT = 12.0 : YFPLOT = 9.0
        NXPLOT = 4 : NYPLOT = 4 : NVXPLOT = 1 : NVYPLOT = 1 : NDXPLOT = 2 : NDYPLOT = 1
        XMINPLOT = 0 : YMINPLOT = 0.0 : XMAXPLOT = OPTIME : YMAXPLOT = 0.4
        XANAME = "TIME  sec" : YANAME = "θ_0@ ～θ_2@ m"
        ' NDPLOT is not set on this page, so the loops use the count left in NDPLOT by an earlier
        ' page.
        PSCALE()
        '
        For I = 1 To NDPLOT
            XPLOT(I) = TM(I)
            YPLOT(I) = THE(I, 0)
        Next I
        GAXES(graph)
        NUMPEN = 1 : SLINE(graph)
        For I = 1 To NDPLOT
            YPLOT(I) = THE(I, 1)
        Next I
        NUMPEN = 2 : SLINE(graph)
        For I = 1 To NDPLOT
            YPLOT(I) = THE(I, 2)
        Next I
        NUMPEN = 3 : SLINE(graph)

        GoTo label19
label5:
        PLOTS(graph)
        Phead()

        'symbol 
        PXSYMBOL = 0.5
        PYSYMBOL = 15.5
        SYMBOL = "Joint input motion"
        PSYMBOL(graph)

        'standard plot parameters  3-2
        X0PLOT = 2.0 : Y0PLOT = 9.5 : XSPLOT = 0.0 : YSPLOT = 0.0 : XFPLOT = 10.0 : YFPLOT = 3.6
        NXPLOT = 4 : NYPLOT = 4 : NVXPLOT = 1 : NVYPLOT = 1 : NDXPLOT = 2 : NDYPLOT = 1
        XMINPLOT = 0 : YMINPLOT = 0.0 : XMAXPLOT = OPTIME : YMAXPLOT = 0.4
        XANAME = "TIME  sec" : YANAME = "θ_0@ m"
        PSCALE()
        '
        For I = 1 To NDPLOT
            XPLOT(I) = TM(I)
            YPLOT(I) = THE(I, 0)
        Next I
        GAXES(graph)
        NUMPEN = 1 : SLINE(graph)

        'standard plot parameters  3-3
        X0PLOT = 2.0 : Y0PLOT = 9.5 : XSPLOT = 0.0 : YSPLOT = 0.0 : XFPLOT = 10.0 : YFPLOT = 3.6
        X0APLOT = XFPLOT - XSPLOT 'ｙ軸目盛の始まる位置
        NXPLOT = 4 : NYPLOT = 4 : NVXPLOT = 1 : NVYPLOT = 1 : NDXPLOT = 2 : NDYPLOT = 1
        XMINPLOT = 0 : YMINPLOT = -1 : XMAXPLOT = OPTIME : YMAXPLOT = 1
        XANAME = "TIME  sec" : YANAME = "θ^^・@_0@ m/s"
        PSCALE()

        For I = 1 To NDPLOT
            YPLOT(I) = DTHE(I, 0)
        Next I
        AYAXIS(graph)
        NUMPEN = 2 : SLINE(graph)

        'standard plot parameters  3-4
        X0PLOT = 2.0 : Y0PLOT = 9.5 : XSPLOT = 0.0 : YSPLOT = 0.0 : XFPLOT = 10.0 : YFPLOT = 3.6
        ' As on page 2, the acceleration scale sits 2.5 to the right of the rate scale: 10.0 + 2.5
        ' = 12.5.
        X0APLOT = XFPLOT - XSPLOT + 2.5 'ｙ軸目盛の始まる位置
        NXPLOT = 4 : NYPLOT = 4 : NVXPLOT = 1 : NVYPLOT = 1 : NDXPLOT = 2 : NDYPLOT = 1
        XMINPLOT = 0 : YMINPLOT = -4 : XMAXPLOT = OPTIME : YMAXPLOT = 4
        XANAME = "TIME  sec" : YANAME = "θ^^‥@_0@ m/s^2"
        PSCALE()

        For I = 1 To NDPLOT
            YPLOT(I) = DDTHE(I, 0)
        Next I
        AYAXIS(graph)
        NUMPEN = 3 : SLINE(graph)
        'standard plot parameters  3-5
        X0PLOT = 2.0 : Y0PLOT = 4.7 : XSPLOT = 0.0 : YSPLOT = 0.0 : XFPLOT = 10.0 : YFPLOT = 3.6
        NXPLOT = 4 : NYPLOT = 4 : NVXPLOT = 1 : NVYPLOT = 1 : NDXPLOT = 2 : NDYPLOT = 1
        XMINPLOT = 0 : YMINPLOT = 0.0 : XMAXPLOT = OPTIME : YMAXPLOT = 0.4
        XANAME = "TIME  sec" : YANAME = "θ_1@ m"
        PSCALE()
        '
        For I = 1 To NDPLOT
            XPLOT(I) = TM(I)
            YPLOT(I) = THE(I, 1)
        Next I
        GAXES(graph)
        NUMPEN = 1 : SLINE(graph)

        'standard plot parameters  3-6
        X0PLOT = 2.0 : Y0PLOT = 4.7 : XSPLOT = 0.0 : YSPLOT = 0.0 : XFPLOT = 10.0 : YFPLOT = 3.6
        X0APLOT = XFPLOT - XSPLOT 'ｙ軸目盛の始まる位置
        NXPLOT = 4 : NYPLOT = 4 : NVXPLOT = 1 : NVYPLOT = 1 : NDXPLOT = 2 : NDYPLOT = 1
        XMINPLOT = 0 : YMINPLOT = -1 : XMAXPLOT = OPTIME : YMAXPLOT = 1
        XANAME = "TIME  sec" : YANAME = "θ^^・@_1@ m/s"
        PSCALE()

        For I = 1 To NDPLOT
            YPLOT(I) = DTHE(I, 1)
        Next I
        AYAXIS(graph)
        NUMPEN = 2 : SLINE(graph)

        'standard plot parameters  3-7
        X0PLOT = 2.0 : Y0PLOT = 4.7 : XSPLOT = 0.0 : YSPLOT = 0.0 : XFPLOT = 10.0 : YFPLOT = 3.6
        X0APLOT = XFPLOT - XSPLOT + 2.5 'ｙ軸目盛の始まる位置
        NXPLOT = 4 : NYPLOT = 4 : NVXPLOT = 1 : NVYPLOT = 1 : NDXPLOT = 2 : NDYPLOT = 1
        XMINPLOT = 0 : YMINPLOT = -4 : XMAXPLOT = OPTIME : YMAXPLOT = 4
        XANAME = "TIME  sec" : YANAME = "θ^^‥@_1@ m/s^2"
        PSCALE()

        For I = 1 To NDPLOT
            YPLOT(I) = DDTHE(I, 1)
        Next I
        AYAXIS(graph)
        NUMPEN = 3 : SLINE(graph)

        'standard plot parameters  3-8
        X0PLOT = 2.0 : Y0PLOT = -0.1 : XSPLOT = 0.0 : YSPLOT = 0.0 : XFPLOT = 10.0 : YFPLOT = 3.6
        NXPLOT = 4 : NYPLOT = 4 : NVXPLOT = 1 : NVYPLOT = 1 : NDXPLOT = 2 : NDYPLOT = 1
        XMINPLOT = 0 : YMINPLOT = 0.0 : XMAXPLOT = OPTIME : YMAXPLOT = 0.4
        XANAME = "TIME  sec" : YANAME = "θ_2@ m"
        PSCALE()
        '
        For I = 1 To NDPLOT
            XPLOT(I) = TM(I)
            YPLOT(I) = THE(I, 2)
        Next I
        GAXES(graph)
        NUMPEN = 1 : SLINE(graph)

        'standard plot parameters  3-9
        X0PLOT = 2.0 : Y0PLOT = -0.1 : XSPLOT = 0.0 : YSPLOT = 0.0 : XFPLOT = 10.0 : YFPLOT = 3.6
        X0APLOT = XFPLOT - XSPLOT 'ｙ軸目盛の始まる位置
        NXPLOT = 4 : NYPLOT = 4 : NVXPLOT = 1 : NVYPLOT = 1 : NDXPLOT = 2 : NDYPLOT = 1
        XMINPLOT = 0 : YMINPLOT = -1 : XMAXPLOT = OPTIME : YMAXPLOT = 1
        XANAME = "TIME  sec" : YANAME = "θ^^・@_2@ m/s"
        PSCALE()

        For I = 1 To NDPLOT
            YPLOT(I) = DTHE(I, 2)
        Next I
        AYAXIS(graph)
        NUMPEN = 2 : SLINE(graph)

        'standard plot parameters  3-10
        X0PLOT = 2.0 : Y0PLOT = -0.1 : XSPLOT = 0.0 : YSPLOT = 0.0 : XFPLOT = 10.0 : YFPLOT = 3.6
        X0APLOT = XFPLOT - XSPLOT + 2.5 'ｙ軸目盛の始まる位置
        NXPLOT = 4 : NYPLOT = 4 : NVXPLOT = 1 : NVYPLOT = 1 : NDXPLOT = 2 : NDYPLOT = 1
        XMINPLOT = 0 : YMINPLOT = -4 : XMAXPLOT = OPTIME : YMAXPLOT = 4
        XANAME = "TIME  sec" : YANAME = "θ^^‥@_2@ m/s^2"
        PSCALE()

        For I = 1 To NDPLOT
            YPLOT(I) = DDTHE(I, 2)
        Next I
        AYAXIS(graph)
        NUMPEN = 3 : SLINE(graph)

' Common exit for all five pages. Control then runs the Finally block.
label19:
        Finally
            ' Disposes only the Graphics object. The finished bitmap stays in PictureBox1.Image for
            ' saving and printing, and the flag set here re-enables the buttons. This runs after a
            ' failed read too, so the file is closed and the buttons work again.
            FileClose(1)
            P_RELEASE()
        End Try
    End Sub
    ''' <summary>
    ''' Draws the header shared by all pages: date and time, the name read from the file at (10,
    ''' 17.5), two title lines, then RU/ZU, RL/ZL and L. The name is empty until a page-1 read has
    ''' filled it.
    ''' </summary>
    Private Sub Phead()
        '
        PLOTDATE(graph)
        PLOTTIME(graph)

        'symbol 
        PXSYMBOL = 10
        PYSYMBOL = 17.5
        SYMBOL = STUDENT_NAME
        PSYMBOL(graph)
        PXSYMBOL = 0.5
        PYSYMBOL = 17
        SYMBOL = "Inverse kinematic of 3D-camera head device"
        PSYMBOL(graph)
        PXSYMBOL = 0.7
        PYSYMBOL = 16.5
        SYMBOL = " by  TORVALIO3DCH.BAS"
        PSYMBOL(graph)
        PXSYMBOL = 7
        PYSYMBOL = 16
        ' Str$ puts a leading space before non-negative numbers. For example, RU = 0.1 prints as "
        ' .1", which gives a gap after the colon.
        SYMBOL = "R_U@:" + Str$(RU) + ",Z_U@:" + Str$(ZU)
        PSYMBOL(graph)
        PXSYMBOL = 7
        PYSYMBOL = 15.5
        SYMBOL = "R_L@:" + Str$(RL) + ",Z_L@:" + Str$(ZL)
        PSYMBOL(graph)
        PXSYMBOL = 7
        PYSYMBOL = 15
        SYMBOL = "L@:" + Str$(L)
        PSYMBOL(graph)

    End Sub
    ''' <summary>
    ''' Creates a fresh bitmap for every page, sized to the client rectangle of PictureBox1, and
    ''' binds graph to it. graphIsReleased stays False until P_RELEASE finishes the page.
    ''' </summary>
    Private Sub P_INITIALIZE()
        'Bitmap(cnvBMP)の'設定
        PictureBox1.Image?.Dispose()
        PictureBox1.Image = New Bitmap(PictureBox1.ClientRectangle.Width, PictureBox1.ClientRectangle.Height)
        'graph変数をcnvBMPに結びつける．
        graph = Graphics.FromImage(PictureBox1.Image)
        graphIsReleased = False
    End Sub
    ''' <summary>
    ''' Called only from the Finally block of Exe. The flag is set after Dispose, so the guarded
    ''' handlers stay blocked until the Graphics object is released.
    ''' </summary>
    Private Sub P_RELEASE()
        graph.Dispose()
        graphIsReleased = True
    End Sub
    Private Sub Run_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Run.Click
        ' Run acts only while graphIsReleased is True, which P_RELEASE sets after each finished
        ' page. Run always restarts at page 1 so that the data file is read again.
        If graphIsReleased = True Then GoTo label1
        GoTo label2
label1:
        ' 加
        '初期化
        P_INITIALIZE()
        P_page = 1
        Exe()
label2:
    End Sub

    ''' <summary>
    ''' Runs only when the last page has finished. For example, page 5 becomes 6, which is clamped
    ''' back to 5, so page 5 is redrawn. Moving forward from page 1 never rereads the file.
    ''' </summary>
    Private Sub NextP_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles NextP.Click
        If graphIsReleased = True Then GoTo label1
        GoTo label2
label1:
        ' 加
        '初期化
        P_INITIALIZE()
        P_page = P_page + 1
        If P_page > Pagemax Then P_page = Pagemax
        Exe()
label2:
    End Sub

    ''' <summary>
    ''' Unlike the other handlers, this one does not check graphIsReleased. Page 1 becomes 0, which
    ''' is clamped back to 1, so Exe rereads the data file.
    ''' </summary>
    Private Sub PrevP_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles PrevP.Click
        ' 加
        '初期化
        P_INITIALIZE()
        P_page = P_page - 1
        If P_page <= 0 Then
            P_page = 1
        End If
        Exe()
    End Sub

    ''' <summary>
    ''' Guarded like NextP. Cancelling the dialog returns before anything is written.
    ''' </summary>
    Private Sub SaveG_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles SaveG.Click
        If graphIsReleased = True Then GoTo label1
        GoTo label2
label1:
        Dim fileName As String = ""
        Dim result As DialogResult = SaveFileDialog1.ShowDialog()
        If result = Windows.Forms.DialogResult.OK Then
            fileName = SaveFileDialog1.FileName
        Else
            Return
        End If
        ' Always writes BMP data, whatever extension the chosen file name has.
        PictureBox1.Image.Save(fileName, System.Drawing.Imaging.ImageFormat.Bmp)
        MessageBox.Show("Saved in " & fileName)
label2:
    End Sub

    ''' <summary>
    ''' Guarded like NextP. A new PrintDocument is created on each click and gets its own PrintPage
    ''' handler.
    ''' </summary>
    Private Sub PrintG_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles PrintG.Click

        If graphIsReleased = True Then GoTo label1
        GoTo label2
label1:
        Dim pd As New PrintDocument()
        AddHandler pd.PrintPage, AddressOf pd_PrintPage

        ' PrintDialogBox の設定
        Dim pDialog As New PrintDialog()
        pDialog.Document = pd

        ' [印刷]ボタンがクリックされたら印刷
        If (pDialog.ShowDialog() = DialogResult.OK) Then
            ' HasMorePages is never set, so Print raises PrintPage once and prints a single page.
            ' Print returns only after printing, so the Dispose calls below run afterwards.
            pd.Print()
        End If
        pDialog.Dispose()
        pd.Dispose()
label2:
    End Sub

    Private Sub pd_PrintPage(ByVal sender As System.Object, ByVal e As PrintPageEventArgs)
        ' Draws the whole bitmap at the graphics origin of the page, without scaling it to fit the
        ' paper.
        e.Graphics.DrawImage(PictureBox1.Image, 0, 0)
    End Sub

    Private Sub PictureBox1_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles PictureBox1.Click

    End Sub
End Class
