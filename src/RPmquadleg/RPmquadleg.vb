' Draws plots and animations of a walking-leg linkage from a table of joint coordinates read from
' PMQUADLEG.DAT. Exe dispatches on P_page: only page 1 reads the file, fills THE, XJ and YJ, and
' derives the body-frame arrays; pages 2 to 7 jump past the read and reuse what the last page-1
' run left, so Run must be clicked first. Each button handler checks graphIsReleased, calls
' P_INITIALIZE for a fresh bitmap, sets P_page and any leg position, then calls Exe, whose Finally
' closes file 1 and calls P_RELEASE. Legplot draws one linkage pose at row LPC for pages 4 to 7.
Option Explicit On

Public Class RPmquadleg
    ''' <summary>
    ''' Equals the highest page number that Exe's Select Case dispatches to.
    ''' </summary>
    Public Pagemax As Integer = 7
    Dim STUDENT_NAME, PROGRAM_NAME As String
    ''' <summary>
    ''' Rows 1 to 361 are used (index 0 stays unused); XJ and YJ hold 18 joints per row in columns 0
    ''' to 17.
    ''' </summary>
    Dim THE(362), XJ(362, 18), YJ(362, 18), X(9), Y(9), L(5), GSI(3), ETA(3), THE0, DTHE As Double
    ''' <summary>
    ''' Per-row results of the body-frame transform, filled only for rows 1 to NDPLOTH.
    ''' </summary>
    Dim PHI(361), XG(361), YG(361) As Double
    ''' <summary>
    ''' Positions of joints 17 (SRD) and 13 (FFD) relative to joint 4, expressed in the rotated
    ''' frame.
    ''' </summary>
    Dim XSRD(361), YSRD(361), XFFD(361), YFFD(361) As Double
    ''' <summary>
    ''' Position of joint 8 relative to joint 4 in the same rotated frame.
    ''' </summary>
    Dim XFRD(361), YFRD(361) As Double
    Dim P_plotleg As Integer
    ''' <summary>
    ''' ND is the full row count (361); NDPLOTH limits the body-frame work and the page-1 plots to
    ''' the first 181 rows.
    ''' </summary>
    Dim ND, NDPLOTH As Integer

    ''' <summary>
    ''' Runs one page, chosen by P_page, and always ends in Finally, so the Graphics is released
    ''' even when drawing or reading fails.
    ''' </summary>
    Private Sub Exe()

        Dim DUMMY As Double
        Dim I, J As Integer

        Try
        ' Case 1 falls through to the file read below; every other page skips it and draws from
        ' the arrays already in memory.
        Select Case P_page
            Case 1
            Case 2
                GoTo 2000
            Case 3
                GoTo 3000
            Case 4
                GoTo 4000
            Case 5
                GoTo 5000
            Case 6
                GoTo 6000
            Case 7
                GoTo 7000
        End Select

        FileOpen(1, "../../../PMQUADLEG.DAT", OpenMode.Input)
        Input(1, STUDENT_NAME)
        Input(1, PROGRAM_NAME)
        Input(1, X(0))
        Input(1, Y(0))
        Input(1, X(1))
        Input(1, Y(1))
        Input(1, X(7))
        Input(1, Y(7))
        ' Reads the L, GSI and ETA parameters in a fixed order; the file's field order must match
        ' these loops exactly.
        For I = 0 To 4
            Input(1, L(I))
        Next
        For I = 0 To 2
            Input(1, GSI(I))
            Input(1, ETA(I))
        Next
        Input(1, THE0)
        Input(1, DTHE)
        ' NDPLOT, a shared plot setting, doubles here as the read loop's row count.
        ND = 361
        NDPLOT = ND
        ' Each row has two groups, each starting with an angle: joints 0 to 8, then joints 9 to
        ' 17. Every joint contributes X, two discarded values, Y and two more discarded values.
        For I = 1 To NDPLOT
            Input(1, THE(I))
            Input(1, XJ(I, 0))
            Input(1, DUMMY)
            Input(1, DUMMY)
            Input(1, YJ(I, 0))
            Input(1, DUMMY)
            Input(1, DUMMY)
            Input(1, XJ(I, 1))
            Input(1, DUMMY)
            Input(1, DUMMY)
            Input(1, YJ(I, 1))
            Input(1, DUMMY)
            Input(1, DUMMY)
            Input(1, XJ(I, 2))
            Input(1, DUMMY)
            Input(1, DUMMY)
            Input(1, YJ(I, 2))
            Input(1, DUMMY)
            Input(1, DUMMY)
            Input(1, XJ(I, 3))
            Input(1, DUMMY)
            Input(1, DUMMY)
            Input(1, YJ(I, 3))
            Input(1, DUMMY)
            Input(1, DUMMY)
            Input(1, XJ(I, 4))
            Input(1, DUMMY)
            Input(1, DUMMY)
            Input(1, YJ(I, 4))
            Input(1, DUMMY)
            Input(1, DUMMY)
            Input(1, XJ(I, 5))
            Input(1, DUMMY)
            Input(1, DUMMY)
            Input(1, YJ(I, 5))
            Input(1, DUMMY)
            Input(1, DUMMY)
            Input(1, XJ(I, 6))
            Input(1, DUMMY)
            Input(1, DUMMY)
            Input(1, YJ(I, 6))
            Input(1, DUMMY)
            Input(1, DUMMY)
            Input(1, XJ(I, 7))
            Input(1, DUMMY)
            Input(1, DUMMY)
            Input(1, YJ(I, 7))
            Input(1, DUMMY)
            Input(1, DUMMY)
            Input(1, XJ(I, 8))
            Input(1, DUMMY)
            Input(1, DUMMY)
            Input(1, YJ(I, 8))
            Input(1, DUMMY)
            Input(1, DUMMY)


            ' The second group's angle is stored in the same THE(I) slot, so the stored value is
            ' the last one read.
            Input(1, THE(I))
            Input(1, XJ(I, 9))
            Input(1, DUMMY)
            Input(1, DUMMY)
            Input(1, YJ(I, 9))
            Input(1, DUMMY)
            Input(1, DUMMY)
            Input(1, XJ(I, 10))
            Input(1, DUMMY)
            Input(1, DUMMY)
            Input(1, YJ(I, 10))
            Input(1, DUMMY)
            Input(1, DUMMY)
            Input(1, XJ(I, 11))
            Input(1, DUMMY)
            Input(1, DUMMY)
            Input(1, YJ(I, 11))
            Input(1, DUMMY)
            Input(1, DUMMY)
            Input(1, XJ(I, 12))
            Input(1, DUMMY)
            Input(1, DUMMY)
            Input(1, YJ(I, 12))
            Input(1, DUMMY)
            Input(1, DUMMY)
            Input(1, XJ(I, 13))
            Input(1, DUMMY)
            Input(1, DUMMY)
            Input(1, YJ(I, 13))
            Input(1, DUMMY)
            Input(1, DUMMY)
            Input(1, XJ(I, 14))
            Input(1, DUMMY)
            Input(1, DUMMY)
            Input(1, YJ(I, 14))
            Input(1, DUMMY)
            Input(1, DUMMY)
            Input(1, XJ(I, 15))
            Input(1, DUMMY)
            Input(1, DUMMY)
            Input(1, YJ(I, 15))
            Input(1, DUMMY)
            Input(1, DUMMY)
            Input(1, XJ(I, 16))
            Input(1, DUMMY)
            Input(1, DUMMY)
            Input(1, YJ(I, 16))
            Input(1, DUMMY)
            Input(1, DUMMY)
            Input(1, XJ(I, 17))
            Input(1, DUMMY)
            Input(1, DUMMY)
            Input(1, YJ(I, 17))
            Input(1, DUMMY)
            Input(1, DUMMY)
        Next
        FileClose(1)

        ' Only rows 1 to 181 are transformed; rows 182 to 361 of PHI, XG and the relative arrays
        ' stay at zero.
        NDPLOTH = 181
        For I = 1 To NDPLOTH
            ' PHI is minus the angle of the line from joint 17 to joint 4, so rotating by PHI
            ' makes that line horizontal (YR equals YRR afterwards). If both X values match, the
            ' quotient is infinite and Atan gives ±π/2; if both points coincide, the result is
            ' NaN.
            PHI(I) = -Math.Atan((YJ(I, 4) - YJ(I, 17)) / (XJ(I, 4) - XJ(I, 17)))
            Dim C1, S1, XR, XRR, YR, YRR As Double
            Dim XF, YF, XB, YB As Double
            C1 = Math.Cos(PHI(I)) : S1 = Math.Sin(PHI(I))
            ' Standard rotation by PHI: x' = x·cos − y·sin and y' = x·sin + y·cos, applied to
            ' joints 4, 17, 13 and 8.
            XR = XJ(I, 4) * C1 - YJ(I, 4) * S1 : YR = XJ(I, 4) * S1 + YJ(I, 4) * C1
            XRR = XJ(I, 17) * C1 - YJ(I, 17) * S1 : YRR = XJ(I, 17) * S1 + YJ(I, 17) * C1


            XF = XJ(I, 13) * C1 - YJ(I, 13) * S1 : YF = XJ(I, 13) * S1 + YJ(I, 13) * C1


            XB = XJ(I, 8) * C1 - YJ(I, 8) * S1 : YB = XJ(I, 8) * S1 + YJ(I, 8) * C1


            ' The origin seen from rotated joint 4: for example, XR = 3 and YR = −5 give XG = −3
            ' and YG = 5.
            XG(I) = -XR : YG(I) = -YR


            ' Subtracting rotated joint 4 puts every point in a frame centred on joint 4 and
            ' aligned with the 4–17 line.
            XSRD(I) = XRR - XR : YSRD(I) = YRR - YR
            XFFD(I) = XF - XR : YFFD(I) = YF - YR
            XFRD(I) = XB - XR : YFRD(I) = YB - YR


        Next
        ' Starts LEGPOS so that the first NextP click gives −4 + 5 = 1, the first row.
        LEGPOS = -4

1000:       'GRAPH CG
        Call PLOTS(graph)
        Call Phead()
        PXSYMBOL = 1 : PYSYMBOL = 16 : SYMBOL = "Motion of robot" : Call PSYMBOL(graph)
        X0PLOT = 2 : Y0PLOT = 9.5 : XSPLOT = 0 : YSPLOT = 0 : XFPLOT = 10 : YFPLOT = 6
        NXPLOT = 4 : NYPLOT = 4 : NVXPLOT = 1 : NVYPLOT = 1 : NDXPLOT = 0 : NDYPLOT = 1
        XMINPLOT = 0 : YMINPLOT = -10 : XMAXPLOT = 180 : YMAXPLOT = 10
        XANAME = "θ°" : YANAME = "X_G@,Y_G@ cm" : Call PSCALE()
        ' The θ axis runs 0–180 to match the 181 transformed rows; NDPLOT is set back to ND
        ' afterwards for the other pages.
        NDPLOT = NDPLOTH
        For I = 1 To NDPLOT : XPLOT(I) = THE(I) : YPLOT(I) = XG(I) : Next : Call GAXES(graph)
        NUMPEN = 1 : Call SLINE(graph)
        For I = 1 To NDPLOT : YPLOT(I) = YG(I) : Next
        NUMPEN = 2 : Call SLINE(graph)
        X0PLOT = 2 : Y0PLOT = 0 : XSPLOT = 0 : YSPLOT = 0 : XFPLOT = 10 : YFPLOT = 8
        NXPLOT = 6 : NYPLOT = 4 : NVXPLOT = 1 : NVYPLOT = 1 : NDXPLOT = 0 : NDYPLOT = 0
        XMINPLOT = -20 : YMINPLOT = -10 : XMAXPLOT = 10 : YMAXPLOT = 10
        XANAME = "X_G@,X_SR@,X_FF@,X_FR@ cm" : YANAME = "Y_G@,Y_SR@,Y_FF@,Y_FR@ cm" : Call PSCALE()
        NDPLOT = NDPLOTH
        ' The first trace on this plot is the path of the origin, drawn with pen 1; pens 2 to 4
        ' then add joints 17, 13 and 8, all relative to joint 4.
        For I = 1 To NDPLOT : XPLOT(I) = XG(I) : YPLOT(I) = YG(I) : Next : Call GAXES(graph)
        NUMPEN = 1 : Call SLINE(graph)
        For I = 1 To NDPLOT : XPLOT(I) = XSRD(I) : YPLOT(I) = YSRD(I) : Next
        NUMPEN = 2 : Call SLINE(graph)
        For I = 1 To NDPLOT : XPLOT(I) = XFFD(I) : YPLOT(I) = YFFD(I) : Next
        NUMPEN = 3 : Call SLINE(graph)
        For I = 1 To NDPLOT : XPLOT(I) = XFRD(I) : YPLOT(I) = YFRD(I) : Next
        NUMPEN = 4 : Call SLINE(graph)
        NDPLOT = ND
        GoTo 8000


2000:       'GRAPH Leg tip 4 paths
        Call PLOTS(graph)
        Call Phead()
        PXSYMBOL = 1 : PYSYMBOL = 16 : SYMBOL = "Motion of leg tip" : Call PSYMBOL(graph)
        X0PLOT = 2 : Y0PLOT = 9 : XSPLOT = 0 : YSPLOT = 0 : XFPLOT = 10 : YFPLOT = 6
        NXPLOT = 4 : NYPLOT = 4 : NVXPLOT = 1 : NVYPLOT = 1 : NDXPLOT = 0 : NDYPLOT = 1
        XMINPLOT = 0 : YMINPLOT = -12 : XMAXPLOT = 360 : YMAXPLOT = 12
        XANAME = "θ°" : YANAME = "X_F@,X_R@ cm"
        NDPLOT = ND : Call PSCALE()
        ' Joint 4 (pen 1) and joint 8 (pen 2) are plotted against θ over all 361 rows, X on the
        ' upper plot and Y on the lower one.
        For I = 1 To NDPLOT : XPLOT(I) = THE(I) : YPLOT(I) = XJ(I, 4) : Next : Call GAXES(graph)
        NUMPEN = 1 : Call SLINE(graph)
        For I = 1 To NDPLOT : YPLOT(I) = XJ(I, 8) : Next
        NUMPEN = 2 : Call SLINE(graph)
        X0PLOT = 2 : Y0PLOT = 1 : XSPLOT = 0 : YSPLOT = 0 : XFPLOT = 10 : YFPLOT = 6
        NXPLOT = 4 : NYPLOT = 4 : NVXPLOT = 1 : NVYPLOT = 1 : NDXPLOT = 0 : NDYPLOT = 1
        XMINPLOT = 0 : YMINPLOT = -12 : XMAXPLOT = 360 : YMAXPLOT = 12
        XANAME = "θ°" : YANAME = "Y_F@,Y_R@ cm"
        NDPLOT = ND : Call PSCALE()
        For I = 1 To NDPLOT : XPLOT(I) = THE(I) : YPLOT(I) = YJ(I, 4) : Next : Call GAXES(graph)
        NUMPEN = 1 : Call SLINE(graph)
        For I = 1 To NDPLOT : YPLOT(I) = YJ(I, 8) : Next
        NUMPEN = 2 : Call SLINE(graph)
        GoTo 8000

3000:       'GRAPH leg tip Trajectory
        Call PLOTS(graph)
        Call Phead()
        PXSYMBOL = 1 : PYSYMBOL = 16 : SYMBOL = "Trajectory of leg tip" : Call PSYMBOL(graph)
        X0PLOT = 2 : Y0PLOT = -0.5 : XSPLOT = 0 : YSPLOT = 0 : XFPLOT = 16 : YFPLOT = 16
        NXPLOT = 6 : NYPLOT = 6 : NVXPLOT = 1 : NVYPLOT = 1 : NDXPLOT = 0 : NDYPLOT = 0
        XMINPLOT = -12 : YMINPLOT = -12 : XMAXPLOT = 12 : YMAXPLOT = 12
        XANAME = "X cm" : YANAME = "Y cm"
        NDPLOT = ND : Call PSCALE() : Call GAXES(graph)
        ' Draws the closed paths of joints 4 and 8 in the fixed frame over all rows.
        For I = 1 To NDPLOT : XPLOT(I) = XJ(I, 4) : YPLOT(I) = YJ(I, 4) : Next
        NUMPEN = 1 : Call SLINE(graph)
        For I = 1 To NDPLOT : XPLOT(I) = XJ(I, 8) : YPLOT(I) = YJ(I, 8) : Next
        NUMPEN = 2 : Call SLINE(graph)
        GoTo 8000


4000:
        'GRAPH skeleton
        Call PLOTS(graph)
        Call Phead()
        PXSYMBOL = 1 : PYSYMBOL = 16 : SYMBOL = "Skeleton diagram" : Call PSYMBOL(graph)
        X0PLOT = 2 : Y0PLOT = -0.5 : XSPLOT = 0 : YSPLOT = 0 : XFPLOT = 16 : YFPLOT = 16
        NXPLOT = 6 : NYPLOT = 6 : NVXPLOT = 1 : NVYPLOT = 1 : NDXPLOT = 0 : NDYPLOT = 0
        XMINPLOT = -12 : YMINPLOT = -12 : XMAXPLOT = 12 : YMAXPLOT = 12
        XANAME = "X cm" : YANAME = "Y cm"
        NDPLOT = ND : Call PSCALE() : Call GAXES(graph)
        For I = 1 To NDPLOT : XPLOT(I) = XJ(I, 4) : YPLOT(I) = YJ(I, 4) : Next
        NUMPEN = 1 : Call SLINE(graph)
        For I = 1 To NDPLOT : XPLOT(I) = XJ(I, 8) : YPLOT(I) = YJ(I, 8) : Next
        NUMPEN = 2 : Call SLINE(graph)

        BLINKCOLOR = 1
        MLINKCOLOR = 4
        JOINTCOLOR = 2
        ' Overlays poses at rows 1, 21, …, 361: 19 skeletons on one page.
        For J = 1 To ND Step 20
            LPC = J
            Call Legplot()
        Next
        GoTo 8000


5000:       'Stop leg
        Call PLOTS(graph)
        Call Phead()
        PXSYMBOL = 1 : PYSYMBOL = 16 : SYMBOL = "Skeleton diagram" : Call PSYMBOL(graph)
        X0PLOT = 2 : Y0PLOT = -0.5 : XSPLOT = 0 : YSPLOT = 0 : XFPLOT = 16 : YFPLOT = 16
        NXPLOT = 6 : NYPLOT = 6 : NVXPLOT = 1 : NVYPLOT = 1 : NDXPLOT = 0 : NDYPLOT = 0
        XMINPLOT = -12 : YMINPLOT = -12 : XMAXPLOT = 12 : YMAXPLOT = 12
        XANAME = "X cm" : YANAME = "Y cm"
        NDPLOT = ND : Call PSCALE() : Call GAXES(graph)
        For I = 1 To NDPLOT : XPLOT(I) = XJ(I, 4) : YPLOT(I) = YJ(I, 4) : Next
        NUMPEN = 1 : Call SLINE(graph)
        For I = 1 To NDPLOT : XPLOT(I) = XJ(I, 8) : YPLOT(I) = YJ(I, 8) : Next
        NUMPEN = 2 : Call SLINE(graph)

        BLINKCOLOR = 1
        MLINKCOLOR = 4
        JOINTCOLOR = 2


        ' LEGPOS stays in 1..361 because of the wraparound in NextP and PrevP, so the Legplot row
        ' index stays in the array bounds.
        LPC = LEGPOS

        Call Legplot()
        ' Labels the pose with LPC − 1: row 1 shows as "θ= 0°", because Str puts a leading space
        ' before non-negative numbers.
        PXSYMBOL = 15 : PYSYMBOL = 16.5 : SYMBOL = "θ=" + Str(LPC - 1) + "°" + "　　　" : Call PSYMBOL(graph)
        GoTo 8000


6000:       'Movie single leg
        BLINKCOLOR = 1
        MLINKCOLOR = 4
        JOINTCOLOR = 2
        ' Rows 1, 11, …, 361 give 37 frames. Each frame redraws the whole page on the same
        ' Graphics and then shows it.
        For J = 1 To ND Step 10
            LPC = J
            Call PLOTS(graph)
            Call Phead()
            PXSYMBOL = 1 : PYSYMBOL = 16 : SYMBOL = "Skeleton diagram" : Call PSYMBOL(graph)
            X0PLOT = 2 : Y0PLOT = -0.5 : XSPLOT = 0 : YSPLOT = 0 : XFPLOT = 16 : YFPLOT = 16
            NXPLOT = 6 : NYPLOT = 6 : NVXPLOT = 1 : NVYPLOT = 1 : NDXPLOT = 0 : NDYPLOT = 0
            XMINPLOT = -12 : YMINPLOT = -12 : XMAXPLOT = 12 : YMAXPLOT = 12
            XANAME = "X cm" : YANAME = "Y cm"
            NDPLOT = ND : Call PSCALE() : Call GAXES(graph)
            For I = 1 To NDPLOT : XPLOT(I) = XJ(I, 4) : YPLOT(I) = YJ(I, 4) : Next
            NUMPEN = 1 : Call SLINE(graph)
            For I = 1 To NDPLOT : XPLOT(I) = XJ(I, 8) : YPLOT(I) = YJ(I, 8) : Next
            NUMPEN = 2 : Call SLINE(graph)

            LPC = J
            Call Legplot()
            PXSYMBOL = 15 : PYSYMBOL = 16.5 : SYMBOL = "θ=" + Str(LPC - 1) + "°" + "　　　" : Call PSYMBOL(graph)

            ' Refresh pushes the bitmap to the screen. DoEvents keeps the window responsive during
            ' the loop, while graphIsReleased stays False, so the buttons do nothing until the
            ' movie ends.
            PictureBox1.Refresh()
            System.Threading.Thread.Sleep(10)

            Application.DoEvents()
        Next
        ' Legplot leaves NDPLOT at 1, so it is reset to the full row count.
        NDPLOT = ND
        GoTo 8000

7000:       'Movie 4 legs
        BLINKCOLOR = 1
        MLINKCOLOR = 4
        JOINTCOLOR = 2
        For J = 1 To ND Step 10
            LPC = J
            Call PLOTS(graph)
            Call Phead()
            PXSYMBOL = 1 : PYSYMBOL = 16 : SYMBOL = "Skeleton diagram" : Call PSYMBOL(graph)
            X0PLOT = 2 : Y0PLOT = -0.5 : XSPLOT = 0 : YSPLOT = 0 : XFPLOT = 16 : YFPLOT = 16
            NXPLOT = 6 : NYPLOT = 6 : NVXPLOT = 1 : NVYPLOT = 1 : NDXPLOT = 0 : NDYPLOT = 0
            XMINPLOT = -12 : YMINPLOT = -12 : XMAXPLOT = 12 : YMAXPLOT = 12
            XANAME = "X cm" : YANAME = "Y cm"
            NDPLOT = ND : Call PSCALE() : Call GAXES(graph)
            For I = 1 To NDPLOT : XPLOT(I) = XJ(I, 4) : YPLOT(I) = YJ(I, 4) : Next
            NUMPEN = 1 : Call SLINE(graph)
            For I = 1 To NDPLOT : XPLOT(I) = XJ(I, 8) : YPLOT(I) = YJ(I, 8) : Next
            NUMPEN = 2 : Call SLINE(graph)

            ' The second leg is drawn in other colours, half a cycle (180 rows) ahead: J = 191
            ' gives 371 − 360 = 11, and J = 181 gives 361, which wraps to 1.
            BLINKCOLOR = 3
            MLINKCOLOR = 6
            JOINTCOLOR = 3
            LPC = J + 180
            If LPC >= 361 Then
                LPC = LPC - 360
            End If
            Call Legplot()

            ' The colours are restored before the reference leg at row J is drawn, so the θ label
            ' refers to J.
            BLINKCOLOR = 1
            MLINKCOLOR = 4
            JOINTCOLOR = 2
            LPC = J
            Call Legplot()
            PXSYMBOL = 15 : PYSYMBOL = 16.5 : SYMBOL = "θ=" + Str(LPC - 1) + "°" + "　　　" : Call PSYMBOL(graph)

            PictureBox1.Refresh()
            System.Threading.Thread.Sleep(10)

            Application.DoEvents()
        Next
        NDPLOT = ND

8000:         're-choice P_PAGE
        Finally
            ' This runs after a failed read too, so the file is closed and the buttons work again.
            FileClose(1)
            Call P_RELEASE()
        End Try

    End Sub

    ''' <summary>
    ''' Draws one linkage pose from row LPC of XJ and YJ, using joints 0 to 8 only. It overwrites
    ''' NDPLOT, XPLOT, YPLOT and the polygon buffers, so callers must set these again before
    ''' plotting whole traces.
    ''' </summary>
    Private Sub Legplot()
        NDPLOT = 2
        ' A link from joint 0 to joint 2 in BLINKCOLOR, followed by joints 0, 1 and 2 passed to
        ' DCPLOT with pen 7.
        XPLOT(1) = XJ(LPC, 0) : YPLOT(1) = YJ(LPC, 0)
        XPLOT(2) = XJ(LPC, 2) : YPLOT(2) = YJ(LPC, 2)
        NUMPEN = BLINKCOLOR : Call SLINE(graph)
        NDPLOT = 3
        XPLOT(1) = XJ(LPC, 0) : YPLOT(1) = YJ(LPC, 0)
        XPLOT(2) = XJ(LPC, 1) : YPLOT(2) = YJ(LPC, 1)
        XPLOT(3) = XJ(LPC, 2) : YPLOT(3) = YJ(LPC, 2)
        NUMPEN = 7 : Call DCPLOT(graph)
        ' A four-sided link through joints 2, 5, 3 and 4, drawn with outline pen BLINKCOLOR and
        ' fill MLINKCOLOR.
        NUMPEN = BLINKCOLOR : NDPOLYGON = 4
        XPOLYGON(1) = XJ(LPC, 2) : YPOLYGON(1) = YJ(LPC, 2)
        XPOLYGON(2) = XJ(LPC, 5) : YPOLYGON(2) = YJ(LPC, 5)
        XPOLYGON(3) = XJ(LPC, 3) : YPOLYGON(3) = YJ(LPC, 3)
        XPOLYGON(4) = XJ(LPC, 4) : YPOLYGON(4) = YJ(LPC, 4)
        NUMPOLYGON = MLINKCOLOR : Call POLYGONPLOT(graph)
        NDPLOT = 2
        XPLOT(1) = XJ(LPC, 1) : YPLOT(1) = YJ(LPC, 1)
        XPLOT(2) = XJ(LPC, 3) : YPLOT(2) = YJ(LPC, 3)
        NUMPEN = BLINKCOLOR : Call SLINE(graph)
        NDPLOT = 2
        XPLOT(1) = XJ(LPC, 5) : YPLOT(1) = YJ(LPC, 5)
        XPLOT(2) = XJ(LPC, 6) : YPLOT(2) = YJ(LPC, 6)
        NUMPEN = BLINKCOLOR : Call SLINE(graph)
        ' A three-sided link through joints 6, 7 and 8, in the same colours as the four-sided one.
        NDPOLYGON = 3
        XPOLYGON(1) = XJ(LPC, 6) : YPOLYGON(1) = YJ(LPC, 6)
        XPOLYGON(2) = XJ(LPC, 7) : YPOLYGON(2) = YJ(LPC, 7)
        XPOLYGON(3) = XJ(LPC, 8) : YPOLYGON(3) = YJ(LPC, 8)
        NUMPOLYGON = MLINKCOLOR : Call POLYGONPLOT(graph)

        ' Joints 2 to 8 go to CPLOT in JOINTCOLOR; joint 7 then gets a separate DCPLOT with pen 7.
        NDPLOT = 7
        XPLOT(1) = XJ(LPC, 2) : YPLOT(1) = YJ(LPC, 2)
        XPLOT(2) = XJ(LPC, 3) : YPLOT(2) = YJ(LPC, 3)
        XPLOT(3) = XJ(LPC, 4) : YPLOT(3) = YJ(LPC, 4)
        XPLOT(4) = XJ(LPC, 5) : YPLOT(4) = YJ(LPC, 5)
        XPLOT(5) = XJ(LPC, 6) : YPLOT(5) = YJ(LPC, 6)
        XPLOT(6) = XJ(LPC, 7) : YPLOT(6) = YJ(LPC, 7)
        XPLOT(7) = XJ(LPC, 8) : YPLOT(7) = YJ(LPC, 8)
        NUMPEN = JOINTCOLOR : Call CPLOT(graph)

        NUMPEN = 7
        NDPLOT = 1
        XPLOT(1) = XJ(LPC, 7) : YPLOT(1) = YJ(LPC, 7)
        Call DCPLOT(graph)
        ' Leaves NUMPEN at the link colour once the pose is drawn.
        NUMPEN = BLINKCOLOR
    End Sub

    ''' <summary>
    ''' Writes the page header: date, time, the name read from the file, and two title lines at
    ''' fixed plot coordinates.
    ''' </summary>
    Private Sub Phead()
        Call PLOTDATE(graph) : Call PLOTTIME(graph)
        PXSYMBOL = 10 : PYSYMBOL = 17.5 : SYMBOL = STUDENT_NAME : Call PSYMBOL(graph)
        PXSYMBOL = 1 : PYSYMBOL = 17
        SYMBOL = "Kinematic Analysis of Quad Legged Walking Machine" : Call PSYMBOL(graph)
        PXSYMBOL = 3 : PYSYMBOL = 16.5
        SYMBOL = " with 1 DOF by RPMQUADLEG.BAS" : Call PSYMBOL(graph)
    End Sub


    ''' <summary>
    ''' Each page gets a fresh bitmap and a Graphics on it; graphIsReleased is False while drawing
    ''' is under way.
    ''' </summary>
    Private Sub P_INITIALIZE() 'CLEAR PICTUREBOX1 AND INITIALIZE "GRAPH"
        ' The ?. handles the first call, when no image exists yet; disposing the old bitmap frees
        ' it before it is replaced.
        PictureBox1.Image?.Dispose()
        PictureBox1.Image = New Bitmap(PictureBox1.ClientRectangle.Width, PictureBox1.ClientRectangle.Height)
        ' graph must be created here before Exe runs, because every drawing call in Exe and
        ' Legplot targets it.
        graph = Graphics.FromImage(PictureBox1.Image)
        graphIsReleased = False
    End Sub

    ''' <summary>
    ''' Disposing the Graphics leaves the bitmap in PictureBox1.Image for saving and printing;
    ''' graphIsReleased = True marks the drawing as finished.
    ''' </summary>
    Private Sub P_RELEASE()
        ' Must run exactly once per P_INITIALIZE; Exe's Finally ensures this for every page.
        graph.Dispose()
        graphIsReleased = True
    End Sub

    Private Sub Run_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Run.Click
        ' Every button acts only after a page has finished and released its Graphics.
        If graphIsReleased Then  'Check if a previous graph has been deleted for a new graph
            P_INITIALIZE() 'Initialize graphic image
            ' Page 1 is the only page that reloads the data file, so it also resets LEGPOS and the
            ' body-frame arrays.
            P_page = 1
            Exe()
        End If
    End Sub

    ''' <summary>
    ''' The row shown on page 5, stepped by 5 with each NextP or PrevP click.
    ''' </summary>
    Dim LEGPOS As Integer
    ''' <summary>
    ''' Row index that Legplot reads; set by the caller before each call.
    ''' </summary>
    Dim LPC As Integer
    Dim BLINKCOLOR, MLINKCOLOR, JOINTCOLOR As Integer


    Private Sub NextP_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles NextP.Click
        If graphIsReleased Then
            Call P_INITIALIZE()
            P_page = 5
            ' Steps 1, 6, …, 356; the next step reaches 361, which wraps back to 1.
            LEGPOS = LEGPOS + 5
            If LEGPOS >= 361 Then
                LEGPOS = 1
            End If
            Call Exe()
        End If
    End Sub


    Private Sub PrevP_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles PrevP.Click
        If graphIsReleased Then
            Call P_INITIALIZE()
            P_page = 5
            ' From 1 a step reaches −4, which wraps to 361, then 356 and so on. A first click
            ' before any Run starts from 0 and also lands on 361.
            LEGPOS = LEGPOS - 5
            If LEGPOS <= 0 Then
                LEGPOS = 361
            End If
            Call Exe()
        End If
    End Sub

    Private Sub SaveG_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles SaveG.Click

        If graphIsReleased Then
            Dim SAVENAME As String
            If SaveFileDialog1.ShowDialog() = System.Windows.Forms.DialogResult.OK Then
                SAVENAME = SaveFileDialog1.FileName
            Else
                Exit Sub
            End If
            ' Saved as BMP whatever extension is typed; cancelling the dialog leaves without
            ' saving.
            PictureBox1.Image.Save(SAVENAME, System.Drawing.Imaging.ImageFormat.Bmp)
            MessageBox.Show("Saved in " + SAVENAME)
        End If
    End Sub

    Private Sub PrintG_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles PrintG.Click
        If graphIsReleased Then  'Check if a previous graph has been deleted for a new graph
            Dim pd As New Drawing.Printing.PrintDocument
            ' The handler draws the bitmap at the page's top-left corner at its own pixel size,
            ' with no scaling.
            AddHandler pd.PrintPage, AddressOf pd_PrintPage
            Dim printDialog1 As New PrintDialog()
            printDialog1.Document = pd
            If printDialog1.ShowDialog() = DialogResult.OK Then
                pd.Print()
            End If
            printDialog1.Dispose()
            pd.Dispose()

        End If
    End Sub

    Private Sub pd_PrintPage(ByVal sender As System.Object, ByVal e As System.Drawing.Printing.PrintPageEventArgs)
        ' Reads PictureBox1.Image, which P_RELEASE leaves in place after drawing.
        e.Graphics.DrawImage(PictureBox1.Image, 0, 0)
    End Sub


    Private Sub Trajectory_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Trajectory.Click
        If graphIsReleased Then
            Call P_INITIALIZE()
            ' Cycles through pages 1 to 4: from 4, or from any page 5 to 7, the next value reaches
            ' 5 or more and wraps to 1, which rereads the file.
            P_page = P_page + 1
            If P_page >= 5 Then
                P_page = 1
            End If

            Call Exe()
        End If
    End Sub


    Private Sub Movie2L_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Movie2L.Click
        If graphIsReleased Then
            Call P_INITIALIZE()
            ' Single-leg animation; it relies on data loaded by an earlier page-1 run.
            P_page = 6
            Call Exe()
        End If
    End Sub

    Private Sub Movie4L_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Movie4L.Click
        If graphIsReleased Then
            Call P_INITIALIZE()
            ' Two-leg animation with the legs half a cycle apart.
            P_page = 7
            Call Exe()
        End If
    End Sub

    Private Sub PictureBox1_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles PictureBox1.Click

    End Sub

End Class
