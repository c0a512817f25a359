' Draws the tick numbers, power-of-ten multipliers and axis names for a 3D plot, after GRID3D has
' drawn the grid. The X, Y and Z axes each go through the same steps. First the axis magnitude is
' found and a shared exponent J is chosen when it is needed. Then evenly spaced values are
' formatted through PNUMCHK and drawn with DSYMBOL at projected points. Finally an optional "x10"
' multiplier and the axis name are placed. All inputs and outputs pass through module-level
' fields, so the order of assignments before each drawing call matters.
Imports System.Drawing.Drawing2D

Partial Module Module1

    'NUMBER SCALE VARIABLES

    Sub GAXES3D(ByVal graph As Object)
        Dim J As Integer
        Dim LENX As Integer
        Dim LENS As Integer
        ' The grid is drawn first, so every label that follows lands on top of it.
        GRID3D(graph)
        Dim XMAGN As Double
        Dim XMIN, XMAX As Double
        ' The magnitude is the larger absolute limit: for limits -20000 and 500 it is 20000, which
        ' triggers exponent scaling.
        XMIN = Math.Abs(XMINPLOT)
        XMAX = Math.Abs(XMAXPLOT)
        XMAGN = XMAX
        If XMIN > XMAX Then
            XMAGN = XMIN
        End If
        P_NCA = 0
        P_NDC = NDXPLOT
        ' Outside the range 0.001 to below 10000, P_NCA flags scaling and J becomes the exponent
        ' from the natural log divided by P_LD, with P_DVV holding 10^J.
        If XMAGN < 0.001 Or XMAGN >= 10000 Then
            P_NCA = 1
            J = Int(Math.Log(XMAGN) / P_LD)
            P_DVV = 10 ^ J
        End If
        Dim DXNVL As Double
        ' Value step between labels: for limits 0 and 10, NVXPLOT 2 and NXPLOT 10, each label is 2
        ' more than the last.
        DXNVL = (XMAXPLOT - XMINPLOT) * NVXPLOT / NXPLOT
        P_NDC = NDXPLOT
        LENX = 0
        Dim YS1 As Double
        Dim ZS1 As Double
        Dim XA1 As Double
        Dim XP1 As Double
        Dim YP1 As Double
        YS1 = P_YS + P_YL
        ZS1 = P_ZS
        For I As Integer = 0 To P_NXVL
            P_NUMBER = XMINPLOT + I * DXNVL
            ' The formatted text and its length are read from P_CNM and P_LNM right after this
            ' call.
            PNUMCHK()
            If P_LNM > LENX Then LENX = P_LNM
            XA1 = P_XS + I * NVXPLOT * P_XD
            ' Only the first two rows of the P3D matrix are used, mapping the 3D point to screen X
            ' and Y around P_XORG and P_YORG.
            XP1 = P_XORG + P3D_M11 * XA1 + P3D_M12 * YS1 + P3D_M13 * ZS1
            YP1 = P_YORG + P3D_M21 * XA1 + P3D_M22 * YS1 + P3D_M23 * ZS1
            P_XSTR = XP1 - 1
            P_YSTR = YP1 - 10
            D_SYMBOL = P_CNM
            DSYMBOL(graph)
        Next
        ' Without scaling, J is not meaningful for this axis, so the multiplier block is skipped.
        If P_NCA = 0 Then GoTo 53
        XA1 = P_XS + P_XL
        XP1 = P_XORG + P3D_M11 * XA1 + P3D_M12 * YS1 + P3D_M13 * ZS1
        YP1 = P_YORG + P3D_M21 * XA1 + P3D_M22 * YS1 + P3D_M23 * ZS1
        P_XSTR = XP1 + 30
        P_YSTR = YP1 - 24
        ' Str pads non-negative numbers with a space, so J = 5 gives " 5", trimmed to "5", while
        ' -3 gives "-3" unchanged.
        P_CNM = Str(J)
        P_LNM = Len(P_CNM)
        If J > 0 Then P_CNM = Right(P_CNM, P_LNM - 1)
        D_SYMBOL = "x10"
        DSYMBOL(graph)
        ' The exponent goes just right of "x10" and 5 units lower on screen.
        P_XSTR = P_XSTR + 25
        P_YSTR = P_YSTR + 5
        D_SYMBOL = P_CNM
        HDSYMBOL(graph)
53:     D_SYMBOL = XANAME
        LENS = Len(D_SYMBOL)
        XA1 = P_XS + P_XL * 0.5
        XP1 = P_XORG + P3D_M11 * XA1 + P3D_M12 * YS1 + P3D_M13 * ZS1
        YP1 = P_YORG + P3D_M21 * XA1 + P3D_M22 * YS1 + P3D_M23 * ZS1
        ' A shift of three units per character keeps longer names roughly centred on the edge
        ' midpoint.
        P_XSTR = XP1 - LENS * 3 + 15
        P_YSTR = YP1 - 40
        GSYMBOL(graph)
29:
        ' The Y axis uses the X axis steps, with its labels placed along the edge at the far X
        ' end.
        Dim YMAGN As Double
        Dim YMIN, YMAX As Double
        YMIN = Math.Abs(YMINPLOT)
        YMAX = Math.Abs(YMAXPLOT)
        YMAGN = YMAX
        If YMIN > YMAX Then
            YMAGN = YMIN
        End If
        P_NCA = 0
        P_NDC = NDYPLOT
        If YMAGN < 0.001 Or YMAGN >= 10000 Then
            P_NCA = 1
            J = Int(Math.Log(YMAGN) / P_LD)
            P_DVV = 10 ^ J
        End If
        Dim DYNVL As Double
        DYNVL = (YMAXPLOT - YMINPLOT) * NVYPLOT / NYPLOT
        P_NDC = NDYPLOT
        LENX = 0
        XA1 = P_XS + P_XL
        ZS1 = P_ZS
        For I As Integer = 0 To P_NYVL
            P_NUMBER = YMINPLOT + I * DYNVL
            PNUMCHK()
            If P_LNM > LENX Then LENX = P_LNM
            YS1 = P_YS + I * NVYPLOT * P_YD
            XP1 = P_XORG + P3D_M11 * XA1 + P3D_M12 * YS1 + P3D_M13 * ZS1
            YP1 = P_YORG + P3D_M21 * XA1 + P3D_M22 * YS1 + P3D_M23 * ZS1
            ' The shift grows by 7.5 per character, so labels of different lengths end near the
            ' same point left of the tick.
            P_XSTR = XP1 - 7.5 * P_LNM - 6
            P_YSTR = YP1 - 13
            D_SYMBOL = P_CNM
            DSYMBOL(graph)
        Next
        If P_NCA = 0 Then GoTo 35
        YS1 = P_YS
        XP1 = P_XORG + P3D_M11 * XA1 + P3D_M12 * YS1 + P3D_M13 * ZS1
        YP1 = P_YORG + P3D_M21 * XA1 + P3D_M22 * YS1 + P3D_M23 * ZS1
        P_XSTR = XP1 - 30
        P_YSTR = YP1 - 35
        P_CNM = Str(J)
        P_LNM = Len(P_CNM)
        If J > 0 Then P_CNM = Right(P_CNM, P_LNM - 1)
        D_SYMBOL = "x10"
        DSYMBOL(graph)
        P_XSTR = P_XSTR + 25
        P_YSTR = P_YSTR + 5
        D_SYMBOL = P_CNM
        HDSYMBOL(graph)
35:     D_SYMBOL = YANAME
        LENS = Len(D_SYMBOL)
        YS1 = P_YS + P_YL * 0.5
        XP1 = P_XORG + P3D_M11 * XA1 + P3D_M12 * YS1 + P3D_M13 * ZS1
        YP1 = P_YORG + P3D_M21 * XA1 + P3D_M22 * YS1 + P3D_M23 * ZS1
        P_XSTR = XP1 - LENS * 3 - 25
        P_YSTR = YP1 - 40
        GSYMBOL(graph)
30:
        ' The Z axis repeats the pattern along the edge where X is at its far end and Y is at its
        ' start.
        Dim ZMAGN As Double
        Dim ZMIN, ZMAX As Double
        ZMIN = Math.Abs(ZMINPLOT)
        ZMAX = Math.Abs(ZMAXPLOT)
        ZMAGN = ZMAX
        If ZMIN > ZMAX Then
            ZMAGN = ZMIN
        End If
        P_NCA = 0
        P_NDC = NDZPLOT
        If ZMAGN < 0.001 Or ZMAGN >= 10000 Then
            P_NCA = 1
            J = Int(Math.Log(ZMAGN) / P_LD)
            P_DVV = 10 ^ J
        End If
        Dim DZNVL As Double
        DZNVL = (ZMAXPLOT - ZMINPLOT) * NVZPLOT / NZPLOT
        P_NDC = NDZPLOT
        ' LENX keeps only the widest Z label, because it is reset here and is read only when the Z
        ' name is placed.
        LENX = 0
        XA1 = P_XS + P_XL
        YS1 = P_YS
        For I As Integer = 0 To P_NZVL
            P_NUMBER = ZMINPLOT + I * DZNVL
            PNUMCHK()
            If P_LNM > LENX Then LENX = P_LNM
            ZS1 = P_ZS + I * NVZPLOT * P_ZD
            XP1 = P_XORG + P3D_M11 * XA1 + P3D_M12 * YS1 + P3D_M13 * ZS1
            YP1 = P_YORG + P3D_M21 * XA1 + P3D_M22 * YS1 + P3D_M23 * ZS1
            P_XSTR = XP1 - 7.5 * P_LNM - 8
            P_YSTR = YP1 + 0.5
            D_SYMBOL = P_CNM
            DSYMBOL(graph)
        Next
10:     If P_NCA = 0 Then GoTo 20
        ZS1 = P_ZS + P_ZL
        XP1 = P_XORG + P3D_M11 * XA1 + P3D_M12 * YS1 + P3D_M13 * ZS1
        YP1 = P_YORG + P3D_M21 * XA1 + P3D_M22 * YS1 + P3D_M23 * ZS1
        P_XSTR = XP1 - 19
        P_YSTR = YP1 + 12
        P_CNM = Str(J)
        P_LNM = Len(P_CNM)
        If J > 0 Then P_CNM = Right(P_CNM, P_LNM - 1)
        D_SYMBOL = "x10"
        DSYMBOL(graph)
        P_XSTR = P_XSTR + 25
        P_YSTR = P_YSTR + 5
        D_SYMBOL = P_CNM
        HDSYMBOL(graph)
20:     D_SYMBOL = ZANAME
        LENS = Len(D_SYMBOL)
        ZS1 = P_ZS + P_ZL * 0.5
        XP1 = P_XORG + P3D_M11 * XA1 + P3D_M12 * YS1 + P3D_M13 * ZS1
        YP1 = P_YORG + P3D_M21 * XA1 + P3D_M22 * YS1 + P3D_M23 * ZS1
        ' The Z name is pushed left past the widest Z label and raised by three units per
        ' character of its own length.
        P_XSTR = XP1 - LENX * 3 - 45
        P_YSTR = YP1 - LENS * 3
        GSYMBOLV(graph)
    End Sub

End Module
