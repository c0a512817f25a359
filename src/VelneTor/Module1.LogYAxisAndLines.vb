Imports VB = Microsoft.VisualBasic
Partial Module Module1

    Public P_PKIND As Object

    Public Sub LAXISNY(graph As Object)
        Dim XS1, YN As Double 'Y axis first line(log tick)
        Dim J As Integer
        Dim Y As Double
        Dim YNINTEGER As Integer
        XS1 = P_XS - 15
        For J = 0 To P_NYVL
            P_NUMBER = YMINPLOT + J 'Number for label placement; value of ymin plot
            ' Adding 0.1 before Int stops a value like 1.9999999 from flooring to 1; the label
            ' exponent is the nearest integer when the error is under 0.1.
            YNINTEGER = Int(P_NUMBER + 0.1)
            YN = P_YS + J * P_YD
            P_XSTR = XS1 - 15 ''x place for label placement
            P_YSTR = YN - 2 'y place for label placement
            ' Exponent 0 is labelled " 1" because 10^0 is 1, so no "10" with an exponent is drawn
            ' for it.
            If YNINTEGER = 0 Then
                D_SYMBOL = " 1"
                DSYMBOL(graph) ' Draws label
            Else
                D_SYMBOL = "10" 'Labels numbers
                DSYMBOL(graph) ' Draws label
                P_XSTR = P_XSTR + 15
                P_YSTR = P_YSTR + 5
                ' Str puts a leading space before non-negative numbers, so the exponent text
                ' starts one space in.
                D_SYMBOL = Str(YNINTEGER)
                HDSYMBOL(graph) ' Draws Label
            End If
        Next J
        D_SYMBOL = YANAME 'Adds name to label
        Dim STRING_LEN As Integer
        STRING_LEN = Len(D_SYMBOL)
        ' Centres the title along the axis at about 7 units per character, half of that per
        ' character. Example: P_YS=50, P_YL=200, 10 characters gives 50+100-35=115.
        YN = P_YS + 0.5 * P_YL - STRING_LEN * 3.5
        XS1 = P_XS - 50
        P_XSTR = XS1
        P_YSTR = YN
        GSYMBOLV(graph)
    End Sub
    Public Sub SLINE(graph As Object) 'Straight line graph for uniform r
        Dim X1, Y1, X2, Y2 As Integer 'Current coordinates of plot line
        Dim PStyle As Integer 'Pen style for print
        Dim I As Integer
        P_PSELECTION()
        ' Screen y grows downward, so y is subtracted from P_H. Assigning to Integer throws
        ' OverflowException if a scaled value is outside the Integer range.
        X1 = Int((XPLOT(1) - XMINPLOT) * P_XRA * P_SCF + P_XS) 'Sets two different coordinate systems for x plot and y plot so that the two can be coordinated
        Y1 = Int(P_H - (YPLOT(1) - YMINPLOT) * P_YRA * P_SCF - P_YS)

        ' Starts at index 1, the same point as X1,Y1, so the first DrawLine has zero length. Index
        ' 0 is never read. XPLOT(1) is read even when NDPLOT is below 1, and then no line is
        ' drawn.
        For I = 1 To NDPLOT
            X2 = Int((XPLOT(I) - XMINPLOT) * P_XRA * P_SCF + P_XS)
            Y2 = Int(P_H - (YPLOT(I) - YMINPLOT) * P_YRA * P_SCF - P_YS)
            graph.DrawLine(P_PKIND, X1, Y1, X2, Y2)
            X1 = X2
            Y1 = Y2

        Next I
    End Sub
    Public Sub BLINE(graph As Object)
        P_PSELECTION()
        Dim LL As Double
        Dim WD As Double
        Dim WS As Double
        Dim TEMP As Double
        LL = 12
        WD = 5
        TEMP = 0
        WS = 0

        Dim XC1, YC1, XC2, YC2 As Double
        Dim X1, Y1, X2, Y2 As Integer 'Current coordinates of plot symbol
        Dim PSTYLE As Integer 'pen style for plotting
        Dim LINESTYLE As Integer

        ' *** Straight Line segments ***
        Dim I As Integer

        LINESTYLE = 1
        XC1 = (XPLOT(1) - XMINPLOT) * P_XRA * P_SCF + P_XS
        ' Kept unflipped so segment lengths can be measured. The flip to screen y happens only in
        ' the Integer coordinates.
        YC1 = (YPLOT(1) - YMINPLOT) * P_YRA * P_SCF + P_YS
        'First determine the center point coordinates, based on actual values of X and Y
        'then convert these to the scaled center point coordinates
        For I = 1 To NDPLOT
            XC2 = (XPLOT(I) - XMINPLOT) * P_XRA * P_SCF + P_XS
            YC2 = (YPLOT(I) - YMINPLOT) * P_YRA * P_SCF + P_YS
            ' WS is the scaled length of this data segment. TEMP is the length used so far in the
            ' current dash or gap.
            WS = Math.Sqrt(((XC2 - XC1) ^ 2) + ((YC2 - YC1) ^ 2))
            TEMP = TEMP + WS
            X1 = Int(XC1)
            Y1 = Int(P_H - YC1)
            X2 = Int(XC2)
            Y2 = Int(P_H - YC2)
            ' Whole data segments are drawn or skipped, never split. Dash and gap lengths are only
            ' approximate, and the pattern only appears when points are close together compared
            ' with the 12 and 5 lengths.
            If LINESTYLE = 1 And TEMP < LL Then
                graph.DrawLine(P_PKIND, X1, Y1, X2, Y2)
            ElseIf LINESTYLE = 1 And TEMP >= LL Then
                LINESTYLE = 2
                ' The segment that ended the phase starts the new one's length, so it counts
                ' toward the gap. Here the segment that ends a dash is not drawn, and the segment
                ' that ends a gap is drawn.
                TEMP = WS
            ElseIf LINESTYLE = 2 And TEMP < WD Then
            ElseIf LINESTYLE = 2 And TEMP >= WD Then
                LINESTYLE = 1
                TEMP = WS
                graph.DrawLine(P_PKIND, X1, Y1, X2, Y2)
            Else

            End If
            XC1 = XC2
            YC1 = YC2
        Next I

    End Sub
    Public Sub CLINE(graph As Object)
        P_PSELECTION()
        Dim LOne, SPace, DOt, GAp As Double
        Dim TEMP, WS As Double
        ' Dash 20, space 5, dot 5, gap 5 gives a dash-dot pattern.
        LOne = 20
        SPace = 5
        DOt = 5
        GAp = 5
        TEMP = 0
        WS = 0

        Dim XC1, YC1, XC2, YC2 As Double
        Dim X1, Y1, X2, Y2 As Integer 'Current coordinates of plot symbol
        Dim PSTYLE As Integer 'pen style for plotting
        Dim LINESTYLE As Integer
        ' *** Straight Line segments ***
        Dim I As Integer

        LINESTYLE = 1
        XC1 = (XPLOT(1) - XMINPLOT) * P_XRA * P_SCF + P_XS
        YC1 = (YPLOT(1) - YMINPLOT) * P_YRA * P_SCF + P_YS
        'First determine the center point coordinates, based on actual values of X and Y
        'then convert these to the scaled center point coordinates
        For I = 1 To NDPLOT
            XC2 = (XPLOT(I) - XMINPLOT) * P_XRA * P_SCF + P_XS
            YC2 = (YPLOT(I) - YMINPLOT) * P_YRA * P_SCF + P_YS
            WS = Math.Sqrt(((XC2 - XC1) ^ 2) + ((YC2 - YC1) ^ 2))
            TEMP = TEMP + WS
            X1 = Int(XC1)
            Y1 = Int(P_H - YC1)
            X2 = Int(XC2)
            Y2 = Int(P_H - YC2)
            If LINESTYLE = 1 And TEMP < LOne Then
                graph.DrawLine(P_PKIND, X1, Y1, X2, Y2)
            ElseIf LINESTYLE = 1 And TEMP >= LOne Then
                LINESTYLE = 2
                TEMP = WS
            ElseIf LINESTYLE = 2 And TEMP < SPace Then
            ElseIf LINESTYLE = 2 And TEMP >= SPace Then
                LINESTYLE = 3
                TEMP = WS
                graph.DrawLine(P_PKIND, X1, Y1, X2, Y2)
            ElseIf LINESTYLE = 3 And TEMP < DOt Then
                graph.DrawLine(P_PKIND, X1, Y1, X2, Y2)
            ElseIf LINESTYLE = 3 And TEMP >= DOt Then
                LINESTYLE = 4
                TEMP = WS
            ElseIf LINESTYLE = 4 And TEMP < GAp Then
            ElseIf LINESTYLE = 4 And TEMP >= GAp Then
                LINESTYLE = 1
                TEMP = WS
                graph.DrawLine(P_PKIND, X1, Y1, X2, Y2)
            Else

            End If
            XC1 = XC2
            YC1 = YC2
        Next I


    End Sub
    Public Sub WLINE(graph As Object)
        'LINE IS PSTYLE = 0 1)SPACE 3)GAP 5)GAP2
        'SPACE IS PSTYLE = 1 2)LINE
        'GAP IS PSTYLE = 2 4)LINE
        'GAP2 IS PSTYLE = 3 6)SPACE
        P_PSELECTION()
        Dim LOne, SPace, DOt, GAp, G2, G3 As Double
        Dim TEMP, WS As Double
        ' Dash 18, then two dot-and-gap pairs of 5, gives a dash-dot-dot pattern.
        LOne = 18
        SPace = 5
        DOt = 5
        GAp = 5
        G2 = 5
        G3 = 5
        TEMP = 0
        WS = 0

        Dim XC1, YC1, XC2, YC2 As Double
        Dim X1, Y1, X2, Y2 As Integer 'Current coordinates of plot symbol
        Dim PSTYLE As Integer 'pen style for plotting
        Dim LINESTYLE As Integer
        ' *** Straight Line segments ***
        Dim I As Integer

        LINESTYLE = 1
        XC1 = (XPLOT(1) - XMINPLOT) * P_XRA * P_SCF + P_XS
        YC1 = (YPLOT(1) - YMINPLOT) * P_YRA * P_SCF + P_YS
        'First determine the center point coordinates, based on actual values of X and Y
        'then convert these to the scaled center point coordinates
        For I = 1 To NDPLOT
            XC2 = (XPLOT(I) - XMINPLOT) * P_XRA * P_SCF + P_XS
            YC2 = (YPLOT(I) - YMINPLOT) * P_YRA * P_SCF + P_YS
            WS = Math.Sqrt(((XC2 - XC1) ^ 2) + ((YC2 - YC1) ^ 2))
            TEMP = TEMP + WS
            X1 = Int(XC1)
            Y1 = Int(P_H - YC1)
            X2 = Int(XC2)
            Y2 = Int(P_H - YC2)
            If LINESTYLE = 1 And TEMP < LOne Then
                graph.DrawLine(P_PKIND, X1, Y1, X2, Y2)
            ElseIf LINESTYLE = 1 And TEMP >= LOne Then
                LINESTYLE = 2
                TEMP = WS
            ElseIf LINESTYLE = 2 And TEMP < SPace Then
            ElseIf LINESTYLE = 2 And TEMP >= SPace Then
                LINESTYLE = 3
                TEMP = WS
                graph.DrawLine(P_PKIND, X1, Y1, X2, Y2)
            ElseIf LINESTYLE = 3 And TEMP < DOt Then
                graph.DrawLine(P_PKIND, X1, Y1, X2, Y2)
            ElseIf LINESTYLE = 3 And TEMP >= DOt Then
                LINESTYLE = 4
                TEMP = WS
            ElseIf LINESTYLE = 4 And TEMP < GAp Then
            ElseIf LINESTYLE = 4 And TEMP >= GAp Then
                LINESTYLE = 5
                TEMP = WS
                graph.DrawLine(P_PKIND, X1, Y1, X2, Y2)
            ElseIf LINESTYLE = 5 And TEMP < G2 Then
                graph.DrawLine(P_PKIND, X1, Y1, X2, Y2)
            ElseIf LINESTYLE = 5 And TEMP >= G2 Then
                LINESTYLE = 6
                TEMP = WS
            ElseIf LINESTYLE = 6 And TEMP < G3 Then
            ElseIf LINESTYLE = 6 And TEMP >= G3 Then
                LINESTYLE = 1
                TEMP = WS
                graph.DrawLine(P_PKIND, X1, Y1, X2, Y2)
            Else

            End If
            XC1 = XC2
            YC1 = YC2
        Next I


    End Sub

End Module
