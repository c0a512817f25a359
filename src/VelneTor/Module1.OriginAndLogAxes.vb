' Draws a labelled pair of plot axes onto the graphics object passed in, using module-level plot
' geometry (P_H, P_X0, P_Y0, P_XS, P_YS, P_XL, P_YL, P_XD, P_YD, P_SCF) and data ranges. ORGAXES
' draws the tick marks, then both axis lines with arrowheads, then the numeric tick labels, an
' optional "x10" exponent per axis, and the axis titles. Each piece of text goes to the drawing
' routines through P_XSTR, P_YSTR and D_SYMBOL, which must be set before each call. LNAXES, NLAXES
' and LLAXES only run grid and axis routines in fixed pairings.
Partial Module Module1

#Region " Axis Drawing "
    Public Sub ORGAXES(ByVal graph)
        Dim APEN As New Pen(Color.Black, 1)
        Dim IX1, IX2, IY1, IY2 As Integer
        ' Tick direction follows where zero lies: a range straddling zero centres each tick
        ' ±0.07·P_SCF on the axis, an all-positive range draws it upward (screen y shrinks upward,
        ' since rows are P_H minus offsets), otherwise downward.
        If YMINPLOT < 0 And YMAXPLOT > 0 Then
            IY1 = Int(P_H - P_Y0 + 0.07 * P_SCF)
            IY2 = Int(P_H - P_Y0 - 0.07 * P_SCF)
        ElseIf YMAXPLOT > 0 Then
            IY1 = Int(P_H - P_Y0 - 0.15 * P_SCF)
            IY2 = Int(P_H - P_Y0)
        Else
            IY1 = Int(P_H - P_Y0)
            IY2 = Int(P_H - P_Y0 + 0.15 * P_SCF)
        End If
        Dim J As Integer
        ' The loop runs NXPLOT+1 times, one tick per division boundary, spaced P_XD from P_XS.
        For J = 0 To NXPLOT
            IX1 = Int(P_XS + J * P_XD)
            graph.DrawLine(APEN, IX1, IY1, IX1, IY2)
        Next J
        IY1 = Int(P_H - P_Y0)
        IX1 = Int(P_XS)
        ' The axis line starts left of P_XS only when both minima are negative, and always
        ' overshoots the right end by 0.45·P_SCF to carry the arrowhead drawn next.
        If YMINPLOT < 0 And XMINPLOT < 0 Then IX1 = Int(P_XS - 0.45 * P_SCF)
        IX2 = Int(P_XS + P_XL + 0.45 * P_SCF)
        graph.DrawLine(APEN, IX1, IY1, IX2, IY1)
        ' The arrowhead is two strokes back from the tip to 0.1·P_SCF past the data end, at
        ' ±0.12·P_SCF vertically.
        IX1 = IX2
        IX2 = Int(P_XS + P_XL + 0.1 * P_SCF)
        IY2 = Int(P_H - P_Y0 - 0.12 * P_SCF)
        graph.DrawLine(APEN, IX1, IY1, IX2, IY2)
        IY2 = Int(P_H - P_Y0 + 0.12 * P_SCF)
        graph.DrawLine(APEN, IX1, IY1, IX2, IY2)
        If XMINPLOT < 0 And XMAXPLOT > 0 Then
            IX1 = Int(P_X0 + 0.07 * P_SCF)
            IX2 = Int(P_X0 - 0.07 * P_SCF)
        ElseIf XMAXPLOT > 0 Then
            IX1 = Int(P_X0)
            IX2 = Int(P_X0 + 0.15 * P_SCF)
        Else
            IX1 = Int(P_X0 - 0.15 * P_SCF)
            IX2 = Int(P_X0)
        End If
        Dim I As Integer
        For I = 0 To NYPLOT
            IY1 = Int(P_H - P_YS - I * P_YD)
            graph.DrawLine(APEN, IX1, IY1, IX2, IY1)
        Next I
        IX1 = Int(P_X0)
        IY1 = Int(P_H - P_YS)
        If XMINPLOT < 0 Then IY1 = Int(P_H - P_YS + 0.45 * P_SCF)
        IY2 = Int(P_H - P_YS - P_YL - 0.45 * P_SCF)
        graph.DrawLine(APEN, IX1, IY1, IX1, IY2)
        IY1 = IY2
        IX1 = Int(P_X0)
        IX2 = Int(P_X0 - 0.12 * P_SCF)
        IY2 = Int(P_H - P_YS - P_YL - 0.05 * P_SCF)
        graph.DrawLine(APEN, IX1, IY1, IX2, IY2)
        IX2 = Int(P_X0 + 0.12 * P_SCF)
        graph.DrawLine(APEN, IX1, IY1, IX2, IY2)
        Dim XP, YP As Double, N As Integer
        ' The larger absolute X bound picks the label format: below 0.001 or at least 10000 sets
        ' P_NCA=1 and exponent N, so the labels share one "x10^N" factor.
        XP = Math.Abs(XMINPLOT) : YP = Math.Abs(XMAXPLOT)
        Dim DV As Double = YP
        If XP > DV Then DV = XP
        ' P_NCA is reset for each axis so the X exponent state does not leak into the Y labels.
        P_NCA = 0 : P_NDC = NDXPLOT
        If DV < 0.001 Or DV >= 10000 Then
            P_NCA = 1 : N = Int(Math.Log(DV) / P_LD)
            P_DVV = 10 ^ N
        End If
        Dim XSTR, YSTR As Double
        If YMINPLOT < 0 And YMAXPLOT > 0 Then
            YSTR = P_Y0 - 17.0
        ElseIf YMAXPLOT > 0 Then
            YSTR = P_Y0 - 15.0
        Else
            YSTR = P_Y0 - 10.0
        End If
        ' Only every NVXPLOT-th tick is labelled; e.g. range 0..10, NXPLOT=10, NVXPLOT=2 gives Q=2
        ' and labels 0, 2, 4… at P_XS + I·2·P_XD.
        Dim Q As Double = (XMAXPLOT - XMINPLOT) * NVXPLOT / NXPLOT
        For I = 0 To P_NXVL
            P_NUMBER = XMINPLOT + I * Q
            PNUMCHK()
            Dim XAA As Double = P_XS + I * NVXPLOT * P_XD
            ' The text is shifted left by 4.5 per character of P_LNM, as left after PNUMCHK.
            XSTR = XAA - 4.5 * P_LNM
            ' A zero label left of the origin is moved right of the Y axis when Y goes negative,
            ' keeping it off the vertical axis line.
            If XSTR < P_X0 And Math.Abs(P_NUMBER) < 1.0E-05 And YMINPLOT < 0 Then
                XSTR = P_X0 + 3.0
            End If
            P_XSTR = XSTR : P_YSTR = YSTR
            D_SYMBOL = P_CNM
            Call DSYMBOL(graph)
        Next I
        If P_NCA <> 0 Then
            XSTR = P_XS + P_XL + 15.0
            If YMINPLOT < 0 And YMAXPLOT > 0 Then
                YSTR = P_Y0 - 18.0
            ElseIf YMAXPLOT > 0 Then
                YSTR = P_Y0 - 11.0
            Else
                YSTR = P_Y0 - 6.0
            End If
            XSTR -= 30.0 : YSTR -= 30.0
            P_XSTR = XSTR : P_YSTR = YSTR
            P_CNM = Str(N)
            P_LNM = Len(P_CNM)
            ' Str puts a leading space before a positive number, so that character is dropped.
            If N > 0 Then P_CNM = Right(P_CNM, P_LNM - 1)
            D_SYMBOL = "x10"
            Call DSYMBOL(graph)
            XSTR += 25.0 : YSTR += 5.0
            P_XSTR = XSTR : P_YSTR = YSTR
            D_SYMBOL = P_CNM
            Call HDSYMBOL(graph)
        End If
        ' The title is centred at about 3 units per character and moved to P_X0+40 if it would
        ' start left of the origin.
        D_SYMBOL = XANAME
        Dim J1 As Integer = Len(D_SYMBOL)
        XSTR = P_XS + P_XL * 0.5 - J1 * 3.0
        If XSTR < P_X0 Then XSTR = P_X0 + 40.0
        If YMINPLOT < 0 And YMAXPLOT > 0 Then
            YSTR = P_Y0 - 42.0
        ElseIf YMAXPLOT > 0 Then
            YSTR = P_Y0 - 35.0
        Else
            YSTR = P_Y0 - 30.0
        End If
        P_XSTR = XSTR : P_YSTR = YSTR
        Call GSYMBOL(graph)
        XP = Math.Abs(YMINPLOT) : YP = Math.Abs(YMAXPLOT) : DV = YP
        If XP > DV Then DV = XP
        P_NCA = 0 : P_NDC = NDYPLOT
        If DV < 0.001 Or DV >= 10000 Then
            P_NCA = 1 : N = Int(Math.Log(DV) / P_LD)
            P_DVV = 10 ^ N
        End If
        ' J2 records the widest Y label, which later sets the Y title's horizontal offset.
        Dim J2 As Integer : Q = (YMAXPLOT - YMINPLOT) * NVYPLOT / NYPLOT : J2 = 0
        Dim XAA1 As Double = P_X0 - 10.0
        For I = 0 To P_NYVL
            P_NUMBER = YMINPLOT + I * Q
            PNUMCHK()
            If P_LNM > J2 Then J2 = P_LNM
            ' Labels end near P_X0-10, moving left 7.5 per character.
            XSTR = XAA1 - 7.5 * P_LNM
            YSTR = P_YS + I * NVYPLOT * P_YD - 3.0
            ' A zero Y label below the origin is lifted above it when X goes negative, clearing
            ' the horizontal axis.
            If YSTR < P_Y0 And Math.Abs(P_NUMBER) < 1.0E-05 And XMINPLOT < 0 Then
                YSTR = P_Y0 + 10.0
            End If
            P_XSTR = XSTR : P_YSTR = YSTR
            D_SYMBOL = P_CNM
            Call DSYMBOL(graph)
        Next I
        If P_NCA <> 0 Then
            XSTR = P_X0 - 19.0 : YSTR = P_YS + P_YL + 12.0
            P_XSTR = XSTR : P_YSTR = YSTR
            P_CNM = Str(N)
            P_LNM = Len(P_CNM)
            If N > 0 Then P_CNM = Right(P_CNM, P_LNM - 1)
            D_SYMBOL = "x10"
            Call DSYMBOL(graph)
            XSTR += 25.0 : YSTR += 5.0
            P_XSTR = XSTR : P_YSTR = YSTR
            D_SYMBOL = P_CNM
            Call HDSYMBOL(graph)
        End If
        D_SYMBOL = YANAME
        J1 = Len(D_SYMBOL)
        YSTR = P_YS + P_YL * 0.5 - J1 * 5.0
        XSTR = P_X0 - J2 * 3.0 - 40.0
        If XMINPLOT < 0 And YMINPLOT < 0 Then
            YSTR = P_Y0 + 40.0
        End If
        P_XSTR = XSTR : P_YSTR = YSTR
        Call GSYMBOLV(graph)
        ' The pen is released only after the final draw call.
        APEN.Dispose()
    End Sub
    Public Sub LNAXES(ByVal graph)
        Call GRIDLX(graph)
        Call GRIDY(graph)
        Call LAXISNX(graph)
        Call AXISNY(graph)
    End Sub
    Public Sub NLAXES(ByVal graph)
        Call GRIDX(graph)
        Call GRIDLY(graph)
        Call AXISNX(graph)
        Call LAXISNY(graph)
    End Sub
    Public Sub LLAXES(ByVal graph)
        Call GRIDLX(graph)
        Call GRIDLY(graph)
        Call LAXISNX(graph)
        Call LAXISNY(graph)
    End Sub
#End Region
End Module
