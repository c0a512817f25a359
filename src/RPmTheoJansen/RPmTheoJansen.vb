' Loads precomputed linkage data from two text files and draws one of nine plot pages onto a
' bitmap shown in PictureBox1: time plots, foot loci, still and animated skeleton frames, and a
' four-foot walking analysis derived from one foot track. Each drawing button runs in the same
' order: it acts only while graphIsReleased is True, calls P_INITIALIZE for a fresh bitmap and
' Graphics, sets P_page, then calls Exe, whose Finally block calls P_RELEASE. Only page 1 reads
' the files and fills the shared arrays (XA, YA, XJ, YJ, XAA, XAB, XORG, YORG, PHD), so every
' other page draws from what page 1 stored. Legplot and Legplot2 draw one linkage pose, chosen by
' the row in LPC, through the same shared plot variables (XPLOT, YPLOT, NDPLOT, NUMPEN) that each
' page sets before it calls the plotting routines.
Imports System.Drawing.Printing
Public Class RPmTheoJansen
    Public Pagemax As Integer = 9
    Dim STUDENT_NAME As String
    ''' <summary>
    ''' Filled at indices 1 to 361, first from the DAT file and then again from the TRJ file; the
    ''' later read is the one kept.
    ''' </summary>
    Dim THE(0 To 362) As Double
    Dim PROGRAM_NAME As String
    Dim XA(0 To 362) As Double, DXA(0 To 362) As Double, DDXA(0 To 362) As Double, YA(0 To 362) As Double
    Dim DYA(0 To 362) As Double, DDYA(0 To 362) As Double
    ''' <summary>
    ''' Only the first index 0 to 3 is filled in page 1, one row per derived foot; index 4 stays
    ''' zero. XAB and YAB hold the same four feet after the rotation in page 1.
    ''' </summary>
    Dim XAA(0 To 4, 0 To 362) As Double, YAA(0 To 4, 0 To 362) As Double
    Dim XAB(0 To 4, 0 To 362) As Double, YAB(0 To 4, 0 To 362) As Double
    ''' <summary>
    ''' Declared without a type, so these are Object arrays; page 1 stores Double values in them at
    ''' indices 1 to 361 for the page 9 plots.
    ''' </summary>
    Dim XORG(0 To 362), YORG(0 To 362), PHD(0 To 362)
    ''' <summary>
    ''' Row is the step index 1 to 361 and column is a joint 0 to 10, read from the TRJ file; column
    ''' 11 is never filled by the shown reads.
    ''' </summary>
    Dim XJ(0 To 362, 0 To 11) As Double, YJ(0 To 362, 0 To 11) As Double
    ''' <summary>
    ''' Only X and Y at indices 0, 3 and 6 are read from the file; L takes indices 0 to 6.
    ''' </summary>
    Dim X(0 To 11) As Double, Y(0 To 11) As Double, L(0 To 7) As Double
    Dim GSI(0 To 4) As Double, ETA(0 To 4) As Double
    Dim THE0 As Double, DTHE As Double
    ''' <summary>
    ''' Inside Exe a local Double named PHI hides this array, so the angle computed there never
    ''' lands in this field.
    ''' </summary>
    Dim PHI(0 To 362) As Double
    Dim XG(0 To 362) As Double, YG(0 To 362) As Double
    Dim XSRD(0 To 362) As Double, YSRD(0 To 362) As Double
    Dim XFFD(0 To 362) As Double, YFFD(0 To 362) As Double
    Dim XFRD(0 To 362) As Double, YFRD(0 To 362) As Double

    ''' <summary>
    ''' In VB.NET all four names share the trailing Integer type. ND is the step count (361), LEGPOS
    ''' is the pose shown on page 4, and LPC is the XJ/YJ row that Legplot and Legplot2 read.
    ''' </summary>
    Dim P_plotleg, ND, LEGPOS, LPC As Integer
    ''' <summary>
    ''' Pen numbers: BLINKCOLOR, MLINKCOLOR and JOINTCOLOR feed Legplot, and the names ending in 2
    ''' feed Legplot2, so pages 6 and 7 can draw two legs in different colours.
    ''' </summary>
    Dim BLINKCOLOR, MLINKCOLOR, JOINTCOLOR As Integer
    Dim BLINKCOLOR2, MLINKCOLOR2, JOINTCOLOR2 As Integer
    ''' <summary>
    ''' Draws the page chosen by P_page. Every plot on a page follows one order: set origin, size,
    ''' tick and range values, call PSCALE, fill XPLOT and YPLOT from 1 to NDPLOT, then call GAXES
    ''' and SLINE with the pen in NUMPEN. Pages 2 to 9 only read arrays that page 1 filled.
    ''' </summary>
    Private Sub Exe()
        Dim C1, S1, PHI, XCHG As Double
        Dim i, IJ, j, K, LL, M, NN As Integer

        Try
        If P_page = 1 Then
            ' The path is relative to the process working directory. Values are read strictly in
            ' order, so the file must list name, program name, three X/Y pairs, seven L values,
            ' four GSI/ETA pairs, THE0, DTHE, then 361 rows of seven numbers.
            FileOpen(1, "../../../PMTHEOJANSEN.DAT", OpenMode.Input)
            '
            Input(1, STUDENT_NAME)
            Input(1, PROGRAM_NAME)
            Input(1, X(0))
            Input(1, Y(0))
            Input(1, X(3))
            Input(1, Y(3))
            Input(1, X(6))
            Input(1, Y(6))
            For i = 0 To 6
                Input(1, L(i))
            Next i
            For i = 0 To 3
                Input(1, GSI(i))
                Input(1, ETA(i))
            Next i
            Input(1, THE0)
            Input(1, DTHE)
            ' ND fixes the row count at 361. A shorter file makes Input throw, and the Finally
            ' block still closes file 1 and releases the bitmap.
            ND = 361
            NDPLOT = ND
            For i = 1 To NDPLOT
                Input(1, THE(i))
                Input(1, XA(i))
                Input(1, DXA(i))
                Input(1, DDXA(i))
                Input(1, YA(i))
                Input(1, DYA(i))
                Input(1, DDYA(i))
            Next i
            '
            FileClose(1)
            '
            FileOpen(1, "../../../PMTHEOJANSEN.TRJ", OpenMode.Input)
            ' Each TRJ row holds THE followed by 11 X/Y joint pairs for joints 0 to 10, in that
            ' order; 23 values per row for 361 rows.
            For i = 1 To NDPLOT
                Input(1, THE(i))
                Input(1, XJ(i, 0))
                Input(1, YJ(i, 0))
                Input(1, XJ(i, 1))
                Input(1, YJ(i, 1))
                Input(1, XJ(i, 2))
                Input(1, YJ(i, 2))
                Input(1, XJ(i, 3))
                Input(1, YJ(i, 3))
                Input(1, XJ(i, 4))
                Input(1, YJ(i, 4))
                Input(1, XJ(i, 5))
                Input(1, YJ(i, 5))
                Input(1, XJ(i, 6))
                Input(1, YJ(i, 6))
                Input(1, XJ(i, 7))
                Input(1, YJ(i, 7))
                Input(1, XJ(i, 8))
                Input(1, YJ(i, 8))
                Input(1, XJ(i, 9))
                Input(1, YJ(i, 9))
                Input(1, XJ(i, 10))
                Input(1, YJ(i, 10))
            Next i
            FileClose(1)
            '
            For i = 1 To NDPLOT
                ' Builds four feet from the one track XA/YA. Feet 0 and 2 mirror X and run
                ' forward, with foot 2 offset by 180 steps; feet 1 and 3 run the track backward,
                ' with foot 1 offset by 180. For i=1 this gives K=541-360=181, LL=181, M=361; for
                ' i=180 it gives K=362-360=2, LL=360, M=182.
                IJ = i
                K = 542 - i
                If K > 360 Then K = K - 360
                LL = i + 180
                If LL > 360 Then LL = LL - 360
                M = 362 - i
                If M < 0 Then M = M + 360
                XAA(0, i) = -XA(IJ)
                YAA(0, i) = YA(IJ)
                XAA(1, i) = XA(K)
                YAA(1, i) = YA(K)
                XAA(2, i) = -XA(LL)
                YAA(2, i) = YA(LL)
                XAA(3, i) = XA(M)
                YAA(3, i) = YA(M)
                ' Steps 1 to 180 use feet 0 and 1 as the pair, and steps 181 to 361 use feet 2 and
                ' 3. PHI is minus the slope angle of the line between the pair.
                If i < 181 Then
                    ' If the pair has equal X, the Double division gives an infinity and Atan
                    ' returns a right angle instead of throwing.
                    PHI = -Math.Atan((YAA(0, i) - YAA(1, i)) / (XAA(0, i) - XAA(1, i)))
                Else
                    PHI = -Math.Atan((YAA(2, i) - YAA(3, i)) / (XAA(2, i) - XAA(3, i)))
                End If
                C1 = Math.Cos(PHI)
                S1 = Math.Sin(PHI)
                ' Rotates all four feet by PHI with the standard 2D rotation matrix. Because PHI
                ' cancels the pair's slope, the chosen pair ends up with equal rotated Y values.
                For j = 0 To 3
                    XAB(j, i) = C1 * XAA(j, i) - S1 * YAA(j, i)
                    YAB(j, i) = S1 * XAA(j, i) + C1 * YAA(j, i)
                Next j
                ' NN picks the rotated foot that serves as the reference, foot 1 in the first half
                ' and foot 3 in the second, to match the pair used for PHI.
                If (i < 181) Then
                    NN = 1
                Else
                    NN = 3
                End If
                ' XORG and YORG are that reference foot's rotated position with its sign flipped,
                ' so they place the frame origin relative to the foot.
                XORG(i) = -XAB(NN, i)
                YORG(i) = -YAB(NN, i)
                ' PHD keeps this step's angle, scaled by RD, for the φ plot on page 9.
                PHD(i) = PHI * RD
            Next i
            '
            XCHG = XORG(180) - XORG(1)
            For i = 181 To NDPLOT
                XORG(i) = XORG(i) + XCHG
            Next i
            '
            LEGPOS = -4
            '
            'プロット
            PLOTS(graph)
            Phead()
            '
            PXSYMBOL = 1.0
            PYSYMBOL = 16.0
            SYMBOL = "Motion of robot"
            PSYMBOL(graph)
            'Scale set
            X0PLOT = 2
            ' The two page-1 plots share width, height and X range, and differ only in Y0PLOT (9
            ' and 1), so they stack one above the other.
            Y0PLOT = 9
            XSPLOT = 0.0
            YSPLOT = 0.0
            XFPLOT = 10
            YFPLOT = 6
            NXPLOT = 4
            NYPLOT = 4
            NVXPLOT = 1
            NVYPLOT = 1
            NDXPLOT = 0
            NDYPLOT = 0
            XMINPLOT = 0.0
            YMINPLOT = -80.0
            XMAXPLOT = 360.0
            YMAXPLOT = 0.0
            XANAME = "θ°"
            YANAME = "X_A@ mm"
            PSCALE()
            NDPLOT = ND
            For i = 1 To NDPLOT
                XPLOT(i) = THE(i)
                YPLOT(i) = XA(i)
            Next i
            GAXES(graph)
            NUMPEN = 1
            SLINE(graph)
            '
            X0PLOT = 2
            Y0PLOT = 1
            XSPLOT = 0.0
            YSPLOT = 0.0
            XFPLOT = 10
            YFPLOT = 6
            NXPLOT = 6
            NYPLOT = 4
            NVXPLOT = 1
            NVYPLOT = 1
            NDXPLOT = 0
            NDYPLOT = 0
            XMINPLOT = 0.0
            YMINPLOT = -100.0
            XMAXPLOT = 360.0
            YMAXPLOT = -20.0
            XANAME = "θ°"
            YANAME = "Y_A@ mm"
            PSCALE()
            For i = 1 To NDPLOT
                XPLOT(i) = THE(i)
                YPLOT(i) = YA(i)
            Next i
            GAXES(graph)
            NUMPEN = 1
            SLINE(graph)
            '
        ElseIf P_page = 2 Then
            '4脚移動ロボット
            PLOTS(graph)
            ' Page 2 plots YA against XA for all 361 steps, giving the foot's path in the plane
            ' rather than against θ.
            Phead()

            PXSYMBOL = 1
            PYSYMBOL = 16
            SYMBOL = "Locus of foot"
            PSYMBOL(graph)

            'Scale set
            X0PLOT = 2
            Y0PLOT = -0.5
            XSPLOT = 0.0
            YSPLOT = 0.0
            XFPLOT = 16
            YFPLOT = 16
            NXPLOT = 7
            NYPLOT = 7
            NVXPLOT = 1
            NVYPLOT = 1
            NDXPLOT = 0
            NDYPLOT = 0
            XMINPLOT = -120.0
            YMINPLOT = -100.0
            XMAXPLOT = 20.0
            YMAXPLOT = 40.0
            XANAME = "X mm"
            YANAME = "Y mm"
            NDPLOT = ND
            PSCALE()

            'i番目の足先座標の表示とプロット
            For i = 1 To NDPLOT
                XPLOT(i) = XA(i)
                YPLOT(i) = YA(i)
            Next i
            'プロット
            GAXES(graph)
            NUMPEN = 1
            SLINE(graph)

        ElseIf P_page = 3 Then

            '骨格図のスケルトン
            PLOTS(graph)
            Phead()

            PXSYMBOL = 1
            PYSYMBOL = 16
            SYMBOL = "Skeleton diagram"
            PSYMBOL(graph)

            'Scale set
            X0PLOT = 2
            Y0PLOT = -0.5
            XSPLOT = 0.0
            YSPLOT = 0.0
            XFPLOT = 16
            YFPLOT = 16
            NXPLOT = 7
            NYPLOT = 7
            NVXPLOT = 1
            NVYPLOT = 1
            NDXPLOT = 0
            NDYPLOT = 0
            XMINPLOT = -120.0
            YMINPLOT = -100.0
            XMAXPLOT = 20.0
            YMAXPLOT = 40.0
            XANAME = "X mm"
            YANAME = "Y mm"

            'i番目の足先座標の表示とプロット
            NDPLOT = ND
            PSCALE()
            For i = 1 To NDPLOT
                XPLOT(i) = XA(i)
                YPLOT(i) = YA(i)
            Next i
            GAXES(graph)
            NUMPEN = 1
            SLINE(graph)
            '
            BLINKCOLOR = 1
            MLINKCOLOR = 4
            JOINTCOLOR = 2
            ' Overlays poses every 20 steps on the locus: j = 1, 21, …, 361, which makes 19
            ' skeletons drawn on the same bitmap.
            For j = 1 To ND Step 20
                LPC = j
                Legplot()
            Next j

        ElseIf P_page = 4 Then
            '骨格図のスケルトン
            PLOTS(graph)
            Phead()

            PXSYMBOL = 1
            PYSYMBOL = 16
            SYMBOL = "Skeleton diagram"
            PSYMBOL(graph)

            'Scale set
            X0PLOT = 2
            Y0PLOT = -0.5
            XSPLOT = 0.0
            YSPLOT = 0.0
            XFPLOT = 16
            YFPLOT = 16
            NXPLOT = 7
            NYPLOT = 7
            NVXPLOT = 1
            NVYPLOT = 1
            NDXPLOT = 0
            NDYPLOT = 0
            XMINPLOT = -120.0
            YMINPLOT = -100.0
            XMAXPLOT = 20.0
            YMAXPLOT = 40.0
            XANAME = "X mm"
            YANAME = "Y mm"

            'i番目の足先座標の表示とプロット
            NDPLOT = ND
            PSCALE()
            For i = 1 To NDPLOT
                XPLOT(i) = XA(i)
                YPLOT(i) = YA(i)
            Next i
            GAXES(graph)
            NUMPEN = 1
            SLINE(graph)
            BLINKCOLOR = 1
            MLINKCOLOR = 4
            JOINTCOLOR = 2
            ' LEGPOS comes from NextP or PrevP. The label shows LPC-1, so LPC=1 reads θ=0 and
            ' LPC=361 reads θ=360.
            LPC = LEGPOS
            Legplot()
            '
            PXSYMBOL = 15
            PYSYMBOL = 16.5
            SYMBOL = "θ=" & Str(LPC - 1) & "°" & "　　　"
            PSYMBOL(graph)
            '

        ElseIf P_page = 5 Then
            '骨格図のスケルトン
            BLINKCOLOR = 1
            MLINKCOLOR = 4
            JOINTCOLOR = 2
            ' Animates 37 frames (j = 1, 11, …, 361). Every frame repeats PLOTS, the header, the
            ' scale and the locus before drawing the pose, so each frame is a complete page.
            For j = 1 To ND Step 10
                LPC = j
                PLOTS(graph)
                Phead()
                PXSYMBOL = 1
                PYSYMBOL = 16
                SYMBOL = "Skeleton diagram"
                PSYMBOL(graph)

                'Scale set
                X0PLOT = 2
                Y0PLOT = -0.5
                XSPLOT = 0.0
                YSPLOT = 0.0
                XFPLOT = 16
                YFPLOT = 16
                NXPLOT = 7
                NYPLOT = 7
                NVXPLOT = 1
                NVYPLOT = 1
                NDXPLOT = 0
                NDYPLOT = 0
                XMINPLOT = -120.0
                YMINPLOT = -100.0
                XMAXPLOT = 20.0
                YMAXPLOT = 40.0
                XANAME = "X mm"
                YANAME = "Y mm"

                'i番目の足先座標の表示とプロット
                NDPLOT = ND
                PSCALE()
                For i = 1 To NDPLOT
                    XPLOT(i) = XA(i)
                    YPLOT(i) = YA(i)
                Next i
                GAXES(graph)
                NUMPEN = 1
                SLINE(graph)
                '
                LPC = j
                Legplot()
                '
                PXSYMBOL = 15
                PYSYMBOL = 16.5
                SYMBOL = "θ=" & Str(LPC - 1) & "°" & "　　　"
                PSYMBOL(graph)
                ' Refresh shows the frame, Sleep paces it, and DoEvents keeps the form responsive.
                ' Buttons clicked meanwhile run their handlers inside this loop. They do nothing
                ' then, because graphIsReleased stays False until P_RELEASE.
                PictureBox1.Refresh()
                System.Threading.Thread.Sleep(10)
                Application.DoEvents()

            Next j
            '
            NDPLOT = ND
        ElseIf P_page = 6 Then
            '骨格図のスケルトン
            BLINKCOLOR = 1
            MLINKCOLOR = 4
            JOINTCOLOR = 2
            For j = 1 To ND Step 10
                LPC = j
                PLOTS(graph)
                Phead()

                PXSYMBOL = 1
                PYSYMBOL = 16
                SYMBOL = "Biped walking"
                PSYMBOL(graph)

                'Scale set
                X0PLOT = 2
                Y0PLOT = -0.5
                XSPLOT = 0.0
                YSPLOT = 0.0
                XFPLOT = 16
                YFPLOT = 16
                NXPLOT = 7
                NYPLOT = 7
                NVXPLOT = 1
                NVYPLOT = 1
                NDXPLOT = 0
                NDYPLOT = 0
                XMINPLOT = -120.0
                YMINPLOT = -100.0
                XMAXPLOT = 20.0
                YMAXPLOT = 40.0
                XANAME = "X mm"
                YANAME = "Y mm"

                'i番目の足先座標の表示とプロット
                NDPLOT = ND
                PSCALE()
                GAXES(graph)

                For i = 1 To NDPLOT
                    XPLOT(i) = XA(i)
                    YPLOT(i) = YA(i)
                Next i
                NUMPEN = 1
                SLINE(graph)
                '透視図の描画
                BLINKCOLOR = 3
                MLINKCOLOR = 6
                JOINTCOLOR = 3
                ' The second leg runs half a cycle ahead and is drawn first in the other colours.
                ' For j=1, LPC=181; for j=181, LPC=361 wraps to 1.
                LPC = j + 180
                If LPC >= 361 Then LPC = LPC - 360
                Legplot()
                '透視図の描画
                BLINKCOLOR = 1
                MLINKCOLOR = 4
                JOINTCOLOR = 2
                LPC = j

                Legplot()

                PXSYMBOL = 15
                PYSYMBOL = 16.5
                SYMBOL = "θ=" & Str(LPC - 1) & "°" & "　　　"
                PSYMBOL(graph)
                ' This uses the same Refresh, Sleep and DoEvents pacing as page 5, so button
                ' clicks are again processed during the loop.
                PictureBox1.Refresh()
                System.Threading.Thread.Sleep(10)
                Application.DoEvents()
            Next j
            '
            NDPLOT = ND
        ElseIf P_page = 7 Then
            '骨格図のスケルトン
            BLINKCOLOR = 1
            MLINKCOLOR = 4
            JOINTCOLOR = 2
            For j = 1 To ND Step 10
                LPC = j
                PLOTS(graph)
                Phead()

                PXSYMBOL = 1
                PYSYMBOL = 16
                SYMBOL = "Strandbeest (Quadruped walking)"
                PSYMBOL(graph)

                'Scale set
                X0PLOT = 2
                Y0PLOT = -0.5
                XSPLOT = 0.0
                YSPLOT = 0.0
                XFPLOT = 29.714285714285715
                YFPLOT = 16
                NXPLOT = 12
                NYPLOT = 7
                NVXPLOT = 1
                NVYPLOT = 1
                NDXPLOT = 0
                NDYPLOT = 0
                XMINPLOT = -120.0
                YMINPLOT = -100.0
                XMAXPLOT = 120.0
                YMAXPLOT = 40.0
                XANAME = "X cm"
                YANAME = "Y cm"

                'i番目の足先座標の表示とプロット
                NDPLOT = ND
                PSCALE()
                GAXES(graph)

                For i = 1 To NDPLOT
                    XPLOT(i) = XA(i)
                    YPLOT(i) = YA(i)
                Next i
                NUMPEN = 1
                SLINE(graph)
                ' The second locus is the same track mirrored in X, drawn with pen 2, so it
                ' matches the legs that Legplot2 draws.
                For i = 1 To NDPLOT
                    XPLOT(i) = -XA(i)
                    YPLOT(i) = YA(i)
                Next i
                NUMPEN = 2
                SLINE(graph)

                '透視図の描画
                BLINKCOLOR = 3
                MLINKCOLOR = 6
                JOINTCOLOR = 3
                LPC = j + 180
                If LPC >= 361 Then LPC = LPC - 360
                Legplot()
                '前足左足
                BLINKCOLOR = 1
                MLINKCOLOR = 4
                JOINTCOLOR = 2
                LPC = j
                Legplot()
                '後足右足
                BLINKCOLOR2 = 3
                MLINKCOLOR2 = 6
                JOINTCOLOR2 = 3
                ' The rear pair runs the steps in reverse, through 542-j. For j=1 that is 541,
                ' which wraps to 181; for j=181 it is 361, which wraps to 1.
                LPC = 362 - j + 180
                If LPC >= 361 Then LPC = LPC - 360
                Legplot2()
                '後足左足
                BLINKCOLOR2 = 1
                MLINKCOLOR2 = 4
                JOINTCOLOR2 = 2
                ' For j=1, 361 wraps to 1; for j=11 it gives 351. The θ label below uses this last
                ' LPC, so it shows 362-j-1 and not j-1.
                LPC = 362 - j
                If LPC >= 361 Then LPC = LPC - 360
                Legplot2()
                PXSYMBOL = 15
                PYSYMBOL = 16.5
                SYMBOL = "θ=" & Str(LPC - 1) & "°" & "　　　"
                PSYMBOL(graph)
                PictureBox1.Refresh()
                System.Threading.Thread.Sleep(10)
                Application.DoEvents()

            Next j
            '
            NDPLOT = ND

        ElseIf P_page = 8 Then
            '4脚移動相対運動
            PLOTS(graph)
            Phead()

            PXSYMBOL = 1
            PYSYMBOL = 16
            SYMBOL = "Motion of 4 feet (Walking direction:+X)"
            PSYMBOL(graph)

            'Scale set
            X0PLOT = 2
            Y0PLOT = 9.5
            XSPLOT = 0.0
            YSPLOT = 0.0
            XFPLOT = 10
            YFPLOT = 6
            NXPLOT = 4
            NYPLOT = 4
            NVXPLOT = 1
            NVYPLOT = 1
            NDXPLOT = 0
            NDYPLOT = 0
            XMINPLOT = 0.0
            YMINPLOT = -100.0
            XMAXPLOT = 360.0
            YMAXPLOT = 100.0
            XANAME = "θ°"
            YANAME = "X mm"

            'i番目の足先座標の表示とプロット
            'XAA(0,I),YAA(0,I),XAA(1,I),YAA(1,I)
            'XAB(0,I),        ,XAB(1,I),        , I , 0 TO 180
            'XAA(2,I),YAA(2,I),XAA(3,I),YAA(3,I)
            'XAB(2,I),        ,XAB(3,I),        , I , 181 TO 361
            'X軸方向座標
            NDPLOT = ND
            PSCALE()
            ' The four X tracks of XAA share one scale and use pens 1 to 4 in foot order; the Y
            ' tracks below follow the same pen order.
            For i = 1 To NDPLOT
                XPLOT(i) = THE(i)
                YPLOT(i) = XAA(0, i)
            Next i
            GAXES(graph)
            NUMPEN = 1
            SLINE(graph)
            '
            For i = 1 To NDPLOT
                YPLOT(i) = XAA(1, i)
            Next i
            NUMPEN = 2
            SLINE(graph)
            '
            For i = 1 To NDPLOT
                YPLOT(i) = XAA(2, i)
            Next i
            NUMPEN = 3
            SLINE(graph)
            '
            For i = 1 To NDPLOT
                YPLOT(i) = XAA(3, i)
            Next i
            NUMPEN = 4
            SLINE(graph)
            '
            'Y軸方向座標
            'Scale set
            X0PLOT = 2
            Y0PLOT = 2
            XSPLOT = 0.0
            YSPLOT = 0.0
            XFPLOT = 10
            YFPLOT = 6
            NXPLOT = 4
            NYPLOT = 4
            NVXPLOT = 1
            NVYPLOT = 1
            NDXPLOT = 0
            NDYPLOT = 0
            XMINPLOT = 0.0
            YMINPLOT = -200.0
            XMAXPLOT = 360.0
            YMAXPLOT = 0.0
            XANAME = "θ°"
            YANAME = "Y mm"
            NDPLOT = ND
            PSCALE()
            For i = 1 To NDPLOT
                XPLOT(i) = THE(i)
                YPLOT(i) = YAA(0, i)
            Next i
            GAXES(graph)
            NUMPEN = 1
            SLINE(graph)

            For i = 1 To NDPLOT
                YPLOT(i) = YAA(1, i)
            Next i
            NUMPEN = 2
            SLINE(graph)

            For i = 1 To NDPLOT
                YPLOT(i) = YAA(2, i)
            Next i
            NUMPEN = 3
            SLINE(graph)

            For i = 1 To NDPLOT
                YPLOT(i) = YAA(3, i)
            Next i
            NUMPEN = 4
            SLINE(graph)

            '速度
            'X軸方向
            'Scale set
            X0PLOT = 15
            Y0PLOT = 9.5
            XSPLOT = 0.0
            YSPLOT = 0.0
            XFPLOT = 10
            YFPLOT = 6
            NXPLOT = 4
            NYPLOT = 4
            NVXPLOT = 1
            NVYPLOT = 1
            NDXPLOT = 0
            NDYPLOT = 0
            XMINPLOT = 0.0
            YMINPLOT = 60.0
            XMAXPLOT = 360.0
            YMAXPLOT = 100.0
            XANAME = "θ°"
            YANAME = "ΔX_A@ mm"
            NDPLOT = ND
            PSCALE()

            'i番目の速度の値
            For i = 1 To NDPLOT
                XPLOT(i) = THE(i)
                ' The X gap between the paired feet 0 and 1 uses pen 1, and the gap between feet 2
                ' and 3 uses pen 3, before any rotation.
                YPLOT(i) = XAA(0, i) - XAA(1, i)
            Next i
            GAXES(graph)
            NUMPEN = 1
            SLINE(graph)

            For i = 1 To NDPLOT
                YPLOT(i) = XAA(2, i) - XAA(3, i)
            Next i
            NUMPEN = 3
            SLINE(graph)
            '
            X0PLOT = 15
            Y0PLOT = 2
            XSPLOT = 0.0
            YSPLOT = 0.0
            XFPLOT = 10
            YFPLOT = 6
            NXPLOT = 4
            NYPLOT = 4
            NVXPLOT = 1
            NVYPLOT = 1
            NDXPLOT = 0
            NDYPLOT = 0
            XMINPLOT = 0.0
            YMINPLOT = -20.0
            XMAXPLOT = 360.0
            YMAXPLOT = 20.0
            XANAME = "θ°"
            YANAME = "ΔY_A@ mm"
            'i番目の歩先（足先）座標の表示とプロット
            NDPLOT = ND
            PSCALE()

            'i番目の歩先（足先）座標の表示とプロット
            For i = 1 To NDPLOT
                XPLOT(i) = THE(i)
                YPLOT(i) = YAA(0, i) - YAA(1, i)
            Next i
            GAXES(graph)
            NUMPEN = 1
            SLINE(graph)

            For i = 1 To NDPLOT
                YPLOT(i) = YAA(2, i) - YAA(3, i)
            Next i
            NUMPEN = 3
            SLINE(graph)

        ElseIf P_page = 9 Then

            'ムカデランの軌跡
            '骨格図のスケルトン
            PLOTS(graph)
            Phead()

            PXSYMBOL = 1
            PYSYMBOL = 16
            SYMBOL = "Performance of quadruped walking"
            PSYMBOL(graph)

            'Scale set
            X0PLOT = 2
            Y0PLOT = 10.5
            XSPLOT = 0.0
            YSPLOT = 0.0
            XFPLOT = 10
            YFPLOT = 5
            NXPLOT = 4
            NYPLOT = 3
            NVXPLOT = 1
            NVYPLOT = 1
            NDXPLOT = 0
            NDYPLOT = 0
            XMINPLOT = 0.0
            YMINPLOT = 0.0
            XMAXPLOT = 360.0
            YMAXPLOT = 150.0
            XANAME = "θ°"
            YANAME = "X mm"
            NDPLOT = ND
            PSCALE()
            ' Plots XORG after the second half was shifted by XCHG, so the curve continues across
            ' step 181 instead of jumping back.
            For i = 1 To NDPLOT
                XPLOT(i) = THE(i)
                YPLOT(i) = XORG(i)
            Next i
            GAXES(graph)
            NUMPEN = 1
            SLINE(graph)
            '
            X0PLOT = 2
            Y0PLOT = 4
            XSPLOT = 0.0
            YSPLOT = 0.0
            XFPLOT = 10
            YFPLOT = 5
            NXPLOT = 4
            NYPLOT = 4
            NVXPLOT = 1
            NVYPLOT = 1
            NDXPLOT = 0
            NDYPLOT = 0
            XMINPLOT = 0.0
            YMINPLOT = 80.0
            XMAXPLOT = 360.0
            YMAXPLOT = 100.0
            XANAME = "θ°"
            YANAME = "Y mm"
            NDPLOT = ND
            PSCALE()
            For i = 1 To NDPLOT
                XPLOT(i) = THE(i)
                YPLOT(i) = YORG(i)
            Next i
            GAXES(graph)
            NUMPEN = 1
            SLINE(graph)

            'Scale set
            X0PLOT = 2
            Y0PLOT = -2.5
            XSPLOT = 0.0
            YSPLOT = 0.0
            XFPLOT = 10
            YFPLOT = 5
            NXPLOT = 4
            NYPLOT = 4
            NVXPLOT = 1
            NVYPLOT = 1
            NDXPLOT = 0
            NDYPLOT = 1
            XMINPLOT = 0.0
            YMINPLOT = -1.0
            XMAXPLOT = 360.0
            YMAXPLOT = 1.0
            XANAME = "θ°"
            YANAME = "φ°"
            NDPLOT = ND
            PSCALE()
            ' NDYPLOT is 1 for this plot alone, and the range is −1 to 1 for the PHD values.
            For i = 1 To NDPLOT
                XPLOT(i) = THE(i)
                YPLOT(i) = PHD(i)
            Next i
            GAXES(graph)
            NUMPEN = 1
            SLINE(graph)
            '
            X0PLOT = 15
            Y0PLOT = 5.5
            XSPLOT = 0.0
            YSPLOT = 0.0
            XFPLOT = 10
            YFPLOT = 8
            NXPLOT = 4
            NYPLOT = 4
            NVXPLOT = 1
            NVYPLOT = 1
            NDXPLOT = 0
            NDYPLOT = 0
            XMINPLOT = 0.0
            YMINPLOT = 60.0
            XMAXPLOT = 360.0
            YMAXPLOT = 100.0
            XANAME = "θ°"
            YANAME = "Distance between supporting feet mm　　　　     　　　　　"
            NDPLOT = ND
            PSCALE()

            'i番目の足先座標の表示とプロット
            For i = 1 To NDPLOT
                XPLOT(i) = THE(i)
                ' Uses the rotated feet of whichever pair set PHI in that half: feet 0 and 1 up to
                ' step 180, feet 2 and 3 after it.
                If i < 181 Then
                    YPLOT(i) = XAB(0, i) - XAB(1, i)
                Else
                    YPLOT(i) = XAB(2, i) - XAB(3, i)
                End If
            Next i
            GAXES(graph)
            NUMPEN = 1
            SLINE(graph)

        Else
        End If

        '終了処理
        Finally
            ' This runs after a failed read too, so the file is closed and the buttons work again.
            FileClose(1)
            ' With no Catch clause, an exception from the reads still propagates to the button
            ' handler after this cleanup runs.
            P_RELEASE()
        End Try

    End Sub

    ''' <summary>
    ''' Draws one linkage pose from row LPC of XJ and YJ: line segments with pen BLINKCOLOR, two
    ''' filled triangles (joints 2-3-7 and 8-9-10) with MLINKCOLOR, round markers at joints 0 and 6
    ''' with pen 7, and joint markers at six joints with JOINTCOLOR. It leaves NDPLOT at 6, so
    ''' callers set NDPLOT back to ND before the next full-curve plot. LPC must lie between 1 and
    ''' 361.
    ''' </summary>
    Private Sub Legplot()
        ' 足先の描画
        'X'の大腿ベクトルの描画
        NDPLOT = 2
        XPLOT(1) = XJ(LPC, 0)
        YPLOT(1) = YJ(LPC, 0)
        XPLOT(2) = XJ(LPC, 1)
        YPLOT(2) = YJ(LPC, 1)
        NUMPEN = BLINKCOLOR
        SLINE(graph)

        '骨格図の描画(球関節)
        NDPLOT = 1
        XPLOT(1) = XJ(LPC, 0)
        YPLOT(1) = YJ(LPC, 0)
        NUMPEN = 7
        DCPLOT(graph)

        'X'の腸骨ベクトルの描画
        NUMPEN = BLINKCOLOR
        NDPLOT = 2
        XPLOT(1) = XJ(LPC, 1)
        YPLOT(1) = YJ(LPC, 1)
        XPLOT(2) = XJ(LPC, 2)
        YPLOT(2) = YJ(LPC, 2)
        NUMPEN = BLINKCOLOR
        SLINE(graph)

        'X' リンク0-1リンク平行四辺形の描画
        NDPLOT = 2
        XPLOT(1) = XJ(LPC, 4)
        YPLOT(1) = YJ(LPC, 4)
        XPLOT(2) = XJ(LPC, 5)
        YPLOT(2) = YJ(LPC, 5)
        NUMPEN = BLINKCOLOR
        SLINE(graph)

        'ポリゴンの描画
        NDPOLYGON = 3
        XPOLYGON(1) = XJ(LPC, 2)
        YPOLYGON(1) = YJ(LPC, 2)
        XPOLYGON(2) = XJ(LPC, 3)
        YPOLYGON(2) = YJ(LPC, 3)
        XPOLYGON(3) = XJ(LPC, 7)
        YPOLYGON(3) = YJ(LPC, 7)
        NUMPOLYGON = MLINKCOLOR
        POLYGONPLOT(graph)

        'リンク3の描画
        NDPLOT = 2
        XPLOT(1) = XJ(LPC, 6)
        YPLOT(1) = YJ(LPC, 6)
        XPLOT(2) = XJ(LPC, 5)
        YPLOT(2) = YJ(LPC, 5)
        NUMPEN = BLINKCOLOR
        SLINE(graph)

        '骨格図の描画(球関節)
        NDPLOT = 1
        XPLOT(1) = XJ(LPC, 6)
        YPLOT(1) = YJ(LPC, 6)
        NUMPEN = 7
        DCPLOT(graph)

        'リンク4の描画
        NDPLOT = 2
        XPLOT(1) = XJ(LPC, 7)
        YPLOT(1) = YJ(LPC, 7)
        XPLOT(2) = XJ(LPC, 9)
        YPLOT(2) = YJ(LPC, 9)
        NUMPEN = BLINKCOLOR
        SLINE(graph)

        'ポリゴンの描画
        NDPOLYGON = 3
        XPOLYGON(1) = XJ(LPC, 8)
        YPOLYGON(1) = YJ(LPC, 8)
        XPOLYGON(2) = XJ(LPC, 9)
        YPOLYGON(2) = YJ(LPC, 9)
        XPOLYGON(3) = XJ(LPC, 10)
        YPOLYGON(3) = YJ(LPC, 10)
        NUMPOLYGON = MLINKCOLOR
        POLYGONPLOT(graph)

        NDPLOT = 6
        XPLOT(1) = XJ(LPC, 1)
        YPLOT(1) = YJ(LPC, 1)
        XPLOT(2) = XJ(LPC, 2)
        YPLOT(2) = YJ(LPC, 2)
        XPLOT(3) = XJ(LPC, 7)
        YPLOT(3) = YJ(LPC, 7)
        XPLOT(4) = XJ(LPC, 9)
        YPLOT(4) = YJ(LPC, 9)
        XPLOT(5) = XJ(LPC, 10)
        YPLOT(5) = YJ(LPC, 10)
        XPLOT(6) = XJ(LPC, 8)
        YPLOT(6) = YJ(LPC, 8)
        NUMPEN = JOINTCOLOR
        CPLOT(graph)
        '
        NUMPEN = BLINKCOLOR
        '
    End Sub      '

    ''' <summary>
    ''' The same drawing as Legplot, with every X negated and the colours taken from the fields
    ''' ending in 2, so it gives the mirrored leg. A change to one routine needs the matching change
    ''' in the other to keep the two legs alike.
    ''' </summary>
    Private Sub Legplot2()
        ' 足先の描画
        'X'の大腿ベクトルの描画
        NDPLOT = 2
        XPLOT(1) = -XJ(LPC, 0)
        YPLOT(1) = YJ(LPC, 0)
        XPLOT(2) = -XJ(LPC, 1)
        YPLOT(2) = YJ(LPC, 1)
        NUMPEN = BLINKCOLOR2
        SLINE(graph)

        '骨格図の描画(球関節)
        NDPLOT = 1
        XPLOT(1) = -XJ(LPC, 0)
        YPLOT(1) = YJ(LPC, 0)
        NUMPEN = 7
        DCPLOT(graph)

        'X'の腸骨ベクトルの描画
        NUMPEN = BLINKCOLOR2
        NDPLOT = 2
        XPLOT(1) = -XJ(LPC, 1)
        YPLOT(1) = YJ(LPC, 1)
        XPLOT(2) = -XJ(LPC, 2)
        YPLOT(2) = YJ(LPC, 2)
        NUMPEN = BLINKCOLOR2
        SLINE(graph)

        'X' リンク0-1リンク平行四辺形の描画
        NDPLOT = 2
        XPLOT(1) = -XJ(LPC, 4)
        YPLOT(1) = YJ(LPC, 4)
        XPLOT(2) = -XJ(LPC, 5)
        YPLOT(2) = YJ(LPC, 5)
        NUMPEN = BLINKCOLOR2
        SLINE(graph)

        'ポリゴンの描画
        NDPOLYGON = 3
        XPOLYGON(1) = -XJ(LPC, 2)
        YPOLYGON(1) = YJ(LPC, 2)
        XPOLYGON(2) = -XJ(LPC, 3)
        YPOLYGON(2) = YJ(LPC, 3)
        XPOLYGON(3) = -XJ(LPC, 7)
        YPOLYGON(3) = YJ(LPC, 7)
        NUMPOLYGON = MLINKCOLOR2
        POLYGONPLOT(graph)

        'リンク3の描画
        NDPLOT = 2
        XPLOT(1) = -XJ(LPC, 6)
        YPLOT(1) = YJ(LPC, 6)
        XPLOT(2) = -XJ(LPC, 5)
        YPLOT(2) = YJ(LPC, 5)
        NUMPEN = BLINKCOLOR2
        SLINE(graph)

        '骨格図の描画(球関節)
        NDPLOT = 1
        XPLOT(1) = -XJ(LPC, 6)
        YPLOT(1) = YJ(LPC, 6)
        NUMPEN = 7
        DCPLOT(graph)

        'リンク4の描画
        NDPLOT = 2
        XPLOT(1) = -XJ(LPC, 7)
        YPLOT(1) = YJ(LPC, 7)
        XPLOT(2) = -XJ(LPC, 9)
        YPLOT(2) = YJ(LPC, 9)
        NUMPEN = BLINKCOLOR2
        SLINE(graph)

        'ポリゴンの描画
        NDPOLYGON = 3
        XPOLYGON(1) = -XJ(LPC, 8)
        YPOLYGON(1) = YJ(LPC, 8)
        XPOLYGON(2) = -XJ(LPC, 9)
        YPOLYGON(2) = YJ(LPC, 9)
        XPOLYGON(3) = -XJ(LPC, 10)
        YPOLYGON(3) = YJ(LPC, 10)
        NUMPOLYGON = MLINKCOLOR2
        POLYGONPLOT(graph)

        NDPLOT = 6
        XPLOT(1) = -XJ(LPC, 1)
        YPLOT(1) = YJ(LPC, 1)
        XPLOT(2) = -XJ(LPC, 2)
        YPLOT(2) = YJ(LPC, 2)
        XPLOT(3) = -XJ(LPC, 7)
        YPLOT(3) = YJ(LPC, 7)
        XPLOT(4) = -XJ(LPC, 9)
        YPLOT(4) = YJ(LPC, 9)
        XPLOT(5) = -XJ(LPC, 10)
        YPLOT(5) = YJ(LPC, 10)
        XPLOT(6) = -XJ(LPC, 8)
        YPLOT(6) = YJ(LPC, 8)
        NUMPEN = JOINTCOLOR2
        CPLOT(graph)
        '
        NUMPEN = BLINKCOLOR2
        '
    End Sub      '


    ''' <summary>
    ''' Writes the date, the time, STUDENT_NAME and the title lines at fixed positions. STUDENT_NAME
    ''' is empty until page 1 has read the DAT file.
    ''' </summary>
    Private Sub Phead()
        PLOTDATE(graph)
        PLOTTIME(graph)
        PXSYMBOL = 10
        PYSYMBOL = 17.5
        SYMBOL = STUDENT_NAME
        PSYMBOL(graph)
        '
        PXSYMBOL = 1
        PYSYMBOL = 17
        SYMBOL = "Kinematic Analysis of Quad Legged Walking Machine"
        PSYMBOL(graph)
        '
        PXSYMBOL = 3
        PYSYMBOL = 16.5
        SYMBOL = " with 1 DOF by RPMQUADLEG.BAS"
        PSYMBOL(graph)
        '
    End Sub              '
    ''' <summary>
    ''' Creates a fresh bitmap for each page, sized to PictureBox1's client area (1770 × 1100 as
    ''' laid out), not to the form. Setting graphIsReleased to False marks a drawing in progress.
    ''' </summary>
    Private Sub P_INITIALIZE()
        '仮想グラフィック領域イメージの定義
        '仮想グラフィック領域イメージ(Bitmap)の生成
        PictureBox1.Image?.Dispose()
        ' The Graphics object created next draws into this bitmap and must be released through
        ' P_RELEASE before another page starts.
        PictureBox1.Image = New Bitmap(PictureBox1.ClientRectangle.Width, PictureBox1.ClientRectangle.Height)
        'Graphicsオブジェクトの生成
        graph = Graphics.FromImage(PictureBox1.Image)
        graphIsReleased = False
    End Sub
    '
    Private Sub P_RELEASE()
        ' Setting graphIsReleased to True marks the bitmap as finished. The buttons act only in
        ' that state.
        graph.Dispose()
        graphIsReleased = True
    End Sub
    '
    Private Sub Run_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Run.Click
        ' Run is the only handler that sets page 1, the page that reads both files and rebuilds
        ' every derived array and resets LEGPOS to -4.
        If (graphIsReleased) Then
            Call P_INITIALIZE()
            P_page = 1
            Call Exe()
        End If
    End Sub
    

    Private Sub NextP_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles NextP.Click
        If (graphIsReleased) Then
            Call P_INITIALIZE()
            ' NextP and PrevP expect page 1 to have filled XJ and YJ already.
            P_page = 4
            ' Page 1 leaves LEGPOS at -4, so the first NextP gives 1 (θ=0). Wrapping: 356+5 = 361
            ' is at least 361 and becomes 1, so pose 361 is reached only through PrevP.
            LEGPOS = LEGPOS + 5
            If LEGPOS >= 361 Then LEGPOS = 1
            Call Exe()
        End If
    End Sub

    Private Sub PrevP_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles PrevP.Click
        If (graphIsReleased) Then
            Call P_INITIALIZE()
            P_page = 4
            ' From -4 the first PrevP gives -9, which wraps to 361. From 1 it gives -4, which also
            ' wraps to 361.
            LEGPOS = LEGPOS - 5
            If LEGPOS <= 0 Then LEGPOS = 361
            Call Exe()
        End If
    End Sub
    ''' <summary>
    ''' Saves the bitmap on screen, only when no drawing is in progress. The format is BMP whatever
    ''' extension the chosen name has, and cancelling the dialog returns without saving.
    ''' </summary>
    Private Sub SaveG_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles SaveG.Click
        If (graphIsReleased) Then
            'すぐにグラフィックがクリアされないように
            '表示中のBitmap(現在の描画内容)をファイルに書き出す。
            Dim myFile As String
            '書き込むファイル名を指定
            If SaveFileDialog1.ShowDialog() = Windows.Forms.DialogResult.OK Then
                myFile = SaveFileDialog1.FileName
            Else
                Return
            End If

            'ファイルに書き出す
            PictureBox1.Image.Save(myFile, Imaging.ImageFormat.Bmp)

            'バックアップファイルに書き出したことを表示する
            MessageBox.Show("Saved in " + myFile)
        End If
    End Sub
    ''' <summary>
    ''' Print runs synchronously, so the document and dialog are disposed only after printing has
    ''' finished or been cancelled.
    ''' </summary>
    Private Sub PrintG_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles PrintG.Click
        If (graphIsReleased) Then
            'PrintDocumentオブジェクトを作成
            Dim pd As New PrintDocument()
            'PrintPageイベントハンドラを追加する
            AddHandler pd.PrintPage, AddressOf pd_PrintPage
            'PrintDialogオブジェクトを作成
            Dim pdlg As New PrintDialog()
            pdlg.Document = pd
            'ダイアログを表示する
            If pdlg.ShowDialog() = DialogResult.OK Then
                'ダイアログボックスで[OK]が選択された時は印刷する
                pd.Print()
            End If
            pdlg.Dispose()
            pd.Dispose()
        End If
    End Sub
    ''' <summary>
    ''' Draws the whole bitmap from the top-left of the page graphics. HasMorePages keeps its
    ''' default of False, so one page prints.
    ''' </summary>
    Private Sub pd_PrintPage(ByVal sender As System.Object, _
          ByVal e As System.Drawing.Printing.PrintPageEventArgs)
        'PictureBoxのイメージを印刷する
        e.Graphics.DrawImage(PictureBox1.Image, 0, 0)
    End Sub
    ''' <summary>
    ''' Cycles through pages 1, 2 and 3. Any page of 3 or above, including 4 to 9, steps to 1, which
    ''' reloads the files and resets LEGPOS.
    ''' </summary>
    Private Sub Trajectory_Click(sender As Object, e As EventArgs) Handles Trajectory.Click
        If (graphIsReleased) Then
            Call P_INITIALIZE()
            P_page += 1
            If P_page >= 4 Then P_page = 1
            Call Exe()
        End If
    End Sub
    ''' <summary>
    ''' Starts the single-leg animation of page 5, which returns only after all 37 frames have been
    ''' drawn.
    ''' </summary>
    Private Sub MovieSL_Click(sender As Object, e As EventArgs) Handles MovieSL.Click
        If (graphIsReleased) Then
            Call P_INITIALIZE()
            P_page = 5
            Call Exe()
        End If
    End Sub
    ''' <summary>
    ''' Page 6 animates two legs half a cycle apart.
    ''' </summary>
    Private Sub MovieDL_Click(sender As Object, e As EventArgs) Handles MovieDL.Click
        If (graphIsReleased) Then
            Call P_INITIALIZE()
            P_page = 6
            Call Exe()
        End If
    End Sub
    ''' <summary>
    ''' Page 7 animates four legs: two drawn by Legplot and two mirrored by Legplot2.
    ''' </summary>
    Private Sub MovieQL_Click(sender As Object, e As EventArgs) Handles MovieQL.Click
        If (graphIsReleased) Then
            Call P_INITIALIZE()
            P_page = 7
            Call Exe()
        End If
    End Sub
    ''' <summary>
    ''' Page 8 plots the four derived foot tracks against θ, with their pair gaps beside them.
    ''' </summary>
    Private Sub Relative_Click(sender As Object, e As EventArgs) Handles Relative.Click
        If (graphIsReleased) Then
            Call P_INITIALIZE()
            P_page = 8
            Call Exe()
        End If
    End Sub
    ''' <summary>
    ''' Page 9 plots the stitched frame position, the tilt and the distance between the supporting
    ''' feet.
    ''' </summary>
    Private Sub Walking_Click(sender As Object, e As EventArgs) Handles Walking.Click
        If (graphIsReleased) Then
            Call P_INITIALIZE()
            P_page = 9
            Call Exe()
        End If
    End Sub


    Private Sub PictureBox1_Click(sender As Object, e As EventArgs) Handles PictureBox1.Click

    End Sub
End Class
