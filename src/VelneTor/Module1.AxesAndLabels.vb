' Draws the axes, ticks, numeric labels and axis titles of a plot onto a late-bound graphics
' object, taking all geometry from shared module variables: origin P_XS/P_YS, axis lengths
' P_XL/P_YL, tick spacings P_XD/P_YD, scale P_SCF and canvas height P_H. Lines go straight to
' graph.DrawLine, with screen y computed as P_H minus the bottom-up offset. Text goes through
' DSYMBOL, HDSYMBOL, GSYMBOL or GSYMBOLV, and each call needs P_XSTR, P_YSTR and D_SYMBOL assigned
' first. The numeric label routines all follow one sequence: choose a power-of-ten factor for
' extreme ranges, step label values, call PNUMCHK, draw the resulting P_CNM, then add an optional
' exponent and the axis name.
Partial Module Module1

    ''' <summary>
    ''' Draws NXPLOT+1 upward ticks spaced P_XD, then the x axis line extended 0.45*P_SCF past P_XL,
    ''' ending in an arrowhead.
    ''' </summary>
    Sub AAXISX(ByVal graph As Object)

        Dim i, IX1, IX2, IY1, IY2 As Integer
        Dim APEN As New Pen(Color.Black, 1)
        IY1 = Int(P_H - P_YS)
        IY2 = Int(P_H - P_YS - 0.15 * P_SCF)

        For i = 0 To NXPLOT
            IX1 = Int(P_XS + i * P_XD)
            graph.DrawLine(APEN, IX1, IY1, IX1, IY2)
        Next i

        IX1 = Int(P_XS)
        ' The arrow tip sits 0.45*P_SCF beyond the axis end; the two barbs run back to 0.1*P_SCF
        ' past the end, offset ±0.12*P_SCF vertically.
        IX2 = Int(P_XS + P_XL + 0.45 * P_SCF)
        graph.DrawLine(APEN, IX1, IY1, IX2, IY1)
        IX1 = IX2
        IX2 = Int(P_XS + P_XL + 0.1 * P_SCF)
        IY2 = Int(P_H - P_YS - 0.12 * P_SCF)
        graph.DrawLine(APEN, IX1, IY1, IX2, IY2)
        IY2 = Int(P_H - P_YS + 0.12 * P_SCF)
        graph.DrawLine(APEN, IX1, IY1, IX2, IY2)

        APEN.Dispose()
    End Sub

    ''' <summary>
    ''' Mirror of AAXISX for the vertical axis: ticks of length 0.15*P_SCF point right, and the
    ''' arrow tip sits 0.45*P_SCF above P_YL.
    ''' </summary>
    Sub AAXISY(ByVal graph As Object)

        Dim i, IX1, IY1, IX2, IY2 As Integer
        Dim APEN As New Pen(Color.Black, 1)
        IX1 = Int(P_XS)
        IX2 = Int(P_XS + 0.15 * P_SCF)

        For i = 0 To NYPLOT
            IY1 = Int(P_H - P_YS - i * P_YD)
            graph.DrawLine(APEN, IX1, IY1, IX2, IY1)
        Next i

        IY1 = Int(P_H - P_YS)
        IY2 = Int(P_H - P_YS - P_YL - 0.45 * P_SCF)
        graph.DrawLine(APEN, IX1, IY1, IX1, IY2)
        IX2 = IX1
        ' The barbs start ±0.12*P_SCF either side of the axis and meet at the tip stored in
        ' IX2/IY2.
        IX1 = Int(P_XS + 0.12 * P_SCF)
        IY1 = Int(P_H - P_YS - P_YL - 0.1 * P_SCF)
        IY2 = Int(P_H - P_YS - P_YL - 0.45 * P_SCF)
        graph.DrawLine(APEN, IX1, IY1, IX2, IY2)
        IX1 = Int(P_XS - 0.12 * P_SCF)
        graph.DrawLine(APEN, IX1, IY1, IX2, IY2)

        APEN.Dispose()
    End Sub

    ''' <summary>
    ''' Labels the x axis. Label coordinates are offsets from P_YS, without the P_H flip that the
    ''' DrawLine routines use.
    ''' </summary>
    Sub AXISNX(ByVal graph As Object)

        Dim XXA, XA, XL As Double
        Dim LI, LFA As Double
        Dim XNMAX As Double
        Dim LNA, i, NDC As Integer
        XNMAX = Math.Abs(XMINPLOT)
        XXA = Math.Abs(XMAXPLOT)
        If XNMAX > XXA Then
            XXA = XNMAX
        End If
        P_NCA = 0
        P_NDC = NDXPLOT
        ' When the largest magnitude is below 0.001 or at least 10000, P_NCA=1 switches to scaled
        ' labels with factor P_DVV = 10^NDC, where NDC is the natural log divided by P_LD.
        If (XXA < 0.001 Or XXA >= 10000) Then
            P_NCA = 1
            NDC = Int(Math.Log(XXA) / P_LD)
            P_DVV = 10 ^ NDC
        End If
        XL = P_YS - 15
        ' Value step between labels, one label every NVXPLOT ticks; e.g. range 0..10, NXPLOT=10,
        ' NVXPLOT=2 gives LI=2 and labels 0,2,4… drawn 2*P_XD apart.
        LI = (XMAXPLOT - XMINPLOT) * NVXPLOT / NXPLOT
        For i = 0 To P_NXVL
            P_NUMBER = XMINPLOT + i * LI
            Call PNUMCHK()
            LFA = P_XS + i * NVXPLOT * P_XD
            ' Shifts the text left by 4.5 units per character so it sits roughly centred under its
            ' tick.
            XA = LFA - 4.5 * P_LNM
            P_XSTR = XA
            P_YSTR = XL
            D_SYMBOL = P_CNM
            Call DSYMBOL(graph)
        Next i
        ' Without scaling, the exponent block is skipped and only the axis name is drawn.
        If P_NCA = 0 Then GoTo 2
        XA = P_XS + P_XL + 15
        XL = P_YS - 5
        ' The net position is P_XS+P_XL-15, P_YS-35, just left of the axis end.
        XA = XA - 30
        XL = XL - 30
        P_XSTR = XA
        P_YSTR = XL
        P_CNM = Str(NDC)
        P_LNM = Len(P_CNM)
        ' Str puts a leading space before non-negative numbers, so NDC=5 gives " 5", which becomes
        ' "5"; a negative NDC keeps its minus sign.
        If NDC > 0 Then P_CNM = Right(P_CNM, P_LNM - 1)
        D_SYMBOL = "x10"
        Call DSYMBOL(graph)
        XA = XA + 25
        XL = XL + 5
        P_XSTR = XA
        P_YSTR = XL
        D_SYMBOL = P_CNM
        ' The exponent is drawn 25 units right of and 5 above "x10" so that it reads as a
        ' superscript.
        Call HDSYMBOL(graph)
2:
        D_SYMBOL = XANAME
        LNA = Len(D_SYMBOL)
        ' Centres the name under the axis, allowing 3 units of half-width per character.
        XA = P_XS + P_XL * 0.5 - LNA * 3
        XL = P_YS - 35
        P_XSTR = XA
        P_YSTR = XL
        Call GSYMBOL(graph)

    End Sub

    ''' <summary>
    ''' Labels the y axis. Labels are right-aligned 10 units left of the axis, using 7.5 units per
    ''' character.
    ''' </summary>
    Sub AXISNY(ByVal graph As Object)

        Dim LNAX, XL As Double
        Dim YA, LI, XA As Double
        Dim YYA As Double
        Dim YA1, LNA, i, NDC As Integer
        YA = Math.Abs(YMINPLOT)
        YYA = Math.Abs(YMAXPLOT)
        If YA > YYA Then
            YYA = YA
        End If
        P_NCA = 0
        P_NDC = NDYPLOT
        If (YYA < 0.001 Or YYA >= 10000) Then
            P_NCA = 1
            NDC = Int(Math.Log(YYA) / P_LD)
            P_DVV = 10 ^ NDC
        End If
        LI = (YMAXPLOT - YMINPLOT) * NVYPLOT / NYPLOT
        LNA = 0
        LNAX = P_XS - 10
        For i = 0 To P_NYVL
            P_NUMBER = YMINPLOT + i * LI
            Call PNUMCHK()
            ' LNA keeps the longest label length so the vertical axis name can be placed clear of
            ' the widest label.
            If P_LNM > LNA Then LNA = P_LNM
            XA = LNAX - 7.5 * P_LNM
            XL = P_YS + i * NVYPLOT * P_YD - 3
            P_XSTR = XA
            P_YSTR = XL
            D_SYMBOL = P_CNM
            Call DSYMBOL(graph)
        Next i
        If P_NCA = 0 Then GoTo 2
        XA = P_XS - 19
        XL = P_YS + P_YL + 12
        P_XSTR = XA
        P_YSTR = XL
        P_CNM = Str(NDC)
        P_LNM = Len(P_CNM)
        If NDC > 0 Then P_CNM = Right(P_CNM, P_LNM - 1)
        D_SYMBOL = "x10"
        Call DSYMBOL(graph)
        XA = XA + 25
        XL = XL + 5
        P_XSTR = XA
        P_YSTR = XL
        D_SYMBOL = P_CNM
        Call HDSYMBOL(graph)
2:
        D_SYMBOL = YANAME
        YA1 = Len(D_SYMBOL)
        XL = P_YS + P_YL * 0.5 - YA1 * 3.5
        ' E.g. a longest label of 6 characters puts the name at P_XS-68.
        XA = P_XS - LNA * 3 - 50
        P_XSTR = XA
        P_YSTR = XL
        Call GSYMBOLV(graph)

    End Sub

    ''' <summary>
    ''' Draws a y axis at data abscissa X0APLOT, mapped to pixels by P_SCF and P_X0, and running
    ''' from P_YS to P_YF.
    ''' </summary>
    Sub AYAXIS(ByVal graph As Object)
        Dim XXA As Double
        Dim IX0APLOT, I0, I1, I2, i, NDC, YA1, LNA As Integer
        Dim OC, XMINS, YA, YXT, LI, LFA As Double
        Dim XYA As Double
        Dim APEN As New Pen(Color.Black, 1)

        XMINS = X0APLOT * P_SCF + P_X0
        IX0APLOT = Int(XMINS)
        I1 = Int(P_H - P_YS)
        I2 = Int(P_H - P_YF)
        graph.DrawLine(APEN, IX0APLOT, I1, IX0APLOT, I2)
        ' For negative X0APLOT the ticks point right and the labels go on the left; otherwise the
        ' ticks point left and the labels go on the right.
        If X0APLOT < 0 Then
            YA = XMINS
            XYA = XMINS + 5
        Else
            YA = XMINS - 5
            XYA = XMINS
        End If

        For i = 0 To NYPLOT
            LFA = P_YS + P_YD * i
            I0 = Int(XYA)
            I1 = Int(YA)
            I2 = Int(P_H - LFA)
            graph.DrawLine(APEN, I0, I2, I1, I2)
        Next i

        XXA = Math.Abs(YMINPLOT)
        OC = Math.Abs(YMAXPLOT)
        YXT = OC
        If XXA > YXT Then
            YXT = XXA
        End If
        P_NCA = 0
        P_NDC = NDYPLOT
        If (YXT < 0.001 Or YXT >= 10000) Then
            P_NCA = 1
            NDC = Int(Math.Log(YXT) / P_LD)
            P_DVV = 10 ^ NDC
        End If
        LI = (YMAXPLOT - YMINPLOT) * NVYPLOT / NYPLOT
        LNA = 0
        If X0APLOT < 0 Then
            I1 = Int(XMINS - 2)
        Else
            I1 = Int(XMINS + 7)
        End If
        For i = 0 To P_NYVL
            P_NUMBER = YMINPLOT + i * LI
            Call PNUMCHK()
            If P_LNM > LNA Then LNA = P_LNM
            If X0APLOT < 0 Then
                ' Left-side labels are right-aligned: 7.5 units per character plus a 10-unit gap
                ' before the anchor XMINS-2.
                I2 = Int(I1 - 7.5 * P_LNM - 10)
            Else
                I2 = I1
            End If
            ' CInt rounds to the nearest integer, half to even, unlike the flooring Int used for
            ' the tick pixels.
            I0 = CInt(P_YS + i * NVYPLOT * P_YD - 3 + 2)
            P_XSTR = I2
            P_YSTR = I0
            D_SYMBOL = P_CNM
            Call DSYMBOL(graph)
        Next i
        If P_NCA = 0 Then GoTo 2
        I2 = CInt(XMINS)
        ' The exponent goes above the axis top when YFPLOT>1, otherwise 40 units below the axis
        ' start.
        If YFPLOT > 1 Then
            I0 = CInt(P_YS + P_YL + 12)
        Else
            I0 = CInt(P_YS - 40)
        End If
        P_XSTR = I2
        P_YSTR = I0
        D_SYMBOL = "x10"
        Call DSYMBOL(graph)
        P_CNM = Str(NDC)
        P_LNM = Len(P_CNM)
        If NDC > 0 Then P_CNM = Right(P_CNM, P_LNM - 1)
        I2 = I2 + 25
        I0 = I0 + 5
        P_XSTR = I2
        P_YSTR = I0
        D_SYMBOL = P_CNM
        Call HDSYMBOL(graph)
2:
        D_SYMBOL = YANAME
        YA1 = Len(D_SYMBOL)
        I0 = CInt(P_YS + P_YL * 0.5 - YA1 * 3)
        If X0APLOT < 0 Then
            I2 = Int(I1 - LNA * 3 - 50)
        Else
            ' On the right side the name clears the widest label at 7 units per character plus 15.
            I2 = Int(I1 + LNA * 7 + 15)
        End If
        P_XSTR = I2
        P_YSTR = I0
        Call GSYMBOLV(graph)

        APEN.Dispose()
    End Sub

    ''' <summary>
    ''' Labels a logarithmic x axis, one decade per tick, written as powers of ten.
    ''' </summary>
    Sub LAXISNX(ByVal graph As Object)

        Dim A0, LNA, i As Integer
        Dim XA, XL, LFA, LNAX As Double
        LNAX = P_YS - 15
        For i = 0 To P_NXVL
            P_NUMBER = XMINPLOT + i
            ' Adding 0.1 before the floor keeps a value such as 2.9999 from dropping to 2; for
            ' negatives, Int(-1.9+0.1) gives -2.
            A0 = Int(P_NUMBER + 0.1)
            LFA = P_XS + i * P_XD
            P_XSTR = LFA - 10
            P_YSTR = LNAX - 1
            ' The zero exponent is shown as " 1" instead of 10 with exponent 0.
            If A0 = 0 Then
                D_SYMBOL = " 1"
                Call DSYMBOL(graph)
            Else
                D_SYMBOL = "10"
                Call DSYMBOL(graph)
                P_XSTR = P_XSTR + 15
                P_YSTR = P_YSTR + 5
                ' Here Str output keeps its leading space for positive exponents, e.g. " 3".
                D_SYMBOL = Str(A0)
                Call HDSYMBOL(graph)
            End If
        Next i
        D_SYMBOL = XANAME
        LNA = Len(D_SYMBOL)
        XA = P_XS + P_XL * 0.5 - LNA * 3
        XL = P_YS - 30
        P_XSTR = XA
        P_YSTR = XL
        Call GSYMBOL(graph)

    End Sub

End Module
