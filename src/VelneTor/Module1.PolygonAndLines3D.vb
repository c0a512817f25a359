' Draws plot data onto a Graphics object: diamond or ringed-dot markers at 2D points, a filled and
' outlined polygon, and 3D polylines drawn solid, dashed or dash-dot. Each routine maps data to
' pixels by subtracting the plot minimum, multiplying by the axis ratio and shared scale factor,
' and adding an offset. Y is flipped against P_H because screen Y grows downward. The 3D routines
' also project through the P3D_M coefficients and origin. Each routine first calls the pen or
' brush selection routines, then draws with P_PKIND and P_BCOLOR.
Imports System.Drawing.Drawing2D
Imports System.Drawing.Printing

Partial Module Module1

    Public Sub PDPLOT(ByVal graph)
        P_BSELECTION()
        Dim I As Integer
        Dim X, Y As Integer
        Dim ppt() As Point

        For I = 1 To NDPLOT
            ' For example, with XMINPLOT 0, P_XRA 1, P_SCF 2 and P_XS 10, a value of 5 lands at
            ' pixel 20.
            X = Int((XPLOT(I) - XMINPLOT) * P_XRA * P_SCF + P_XS)
            Y = Int(P_H - ((YPLOT(I) - YMINPLOT) * P_YRA * P_SCF) - P_YS)

            ' Diamond corners lie 5 px left of, below, right of and above the point.
            ppt = New Point() {New Point(X - 5, Y), New Point(X, Y + 5), New Point(X + 5, Y), New Point(X, Y - 5)}

            graph.FillPolygon(P_BCOLOR, ppt)

        Next I
    End Sub

    Public Sub DCPLOT(ByVal graph)
        P_PSELECTION()
        P_BSELECTION()
        Dim X, Y As Integer

        For I = 1 To NDPLOT
            X = Int((XPLOT(I) - XMINPLOT) * P_XRA * P_SCF + P_XS)
            Y = Int(P_H - ((YPLOT(I) - YMINPLOT) * P_YRA * P_SCF) - P_YS)

            ' The white fill hides whatever lies under the marker before the 10 px ring and the 4
            ' px centre dot are drawn.
            graph.FillEllipse(Brushes.White, X - 5, Y - 5, 10, 10)
            graph.DrawEllipse(P_PKIND, X - 5, Y - 5, 10, 10)

            graph.FillEllipse(P_BCOLOR, X - 2, Y - 2, 4, 4)
        Next I
    End Sub

    ''' <summary>
    ''' Fills the polygon XPOLYGON, YPOLYGON(1 to NDPOLYGON) with the NUMPOLYGON colour and outlines
    ''' it with the NUMPEN pen.
    ''' </summary>
    Public Sub POLYGONPLOT(ByVal graph)
        P_PSELECTION()
        P_BPSELECTION()
        Dim I As Integer
        Dim ppt(NDPOLYGON - 1) As Point

        For I = 1 To NDPOLYGON
            ppt(I - 1) = New Point(Int((XPOLYGON(I) - XMINPLOT) * P_XRA * P_SCF + P_XS),
                                   Int(P_H - ((YPOLYGON(I) - YMINPLOT) * P_YRA * P_SCF) - P_YS))
        Next I

        graph.FillPolygon(P_BCOLOR, ppt)
        graph.DrawPolygon(P_PKIND, ppt)
    End Sub

    Public Sub SLINE3D(ByVal graph)
        P_PSELECTION()
        'Creating a Line Object
        Dim X, Y, X1, Y1 As Integer
        Dim XN, YN, ZN As Double

        XN = (XPLOT(1) - XMINPLOT) * P_XRA * P_SCF + P_XS
        ' This Y is not flipped yet; the flip against P_H happens after projection.
        YN = (YPLOT(1) - YMINPLOT) * P_YRA * P_SCF + P_YS
        ZN = (ZPLOT(1) - ZMINPLOT) * P_ZRA * P_SCF + P_ZS

        ' The first point is projected ahead of the loop, so the I=1 pass draws a zero-length line
        ' and every later pass joins point I-1 to point I.
        X1 = Int(P_XORG + (P3D_M11 * XN) + (P3D_M12 * YN) + (P3D_M13 * ZN))
        Y1 = Int(P_H - P_YORG - (P3D_M21 * XN) - (P3D_M22 * YN) - (P3D_M23 * ZN))

        For I = 1 To NDPLOT
            XN = (XPLOT(I) - XMINPLOT) * P_XRA * P_SCF + P_XS
            YN = (YPLOT(I) - YMINPLOT) * P_YRA * P_SCF + P_YS
            ZN = (ZPLOT(I) - ZMINPLOT) * P_ZRA * P_SCF + P_ZS

            X = Int(P_XORG + (P3D_M11 * XN) + (P3D_M12 * YN) + (P3D_M13 * ZN))
            Y = Int(P_H - P_YORG - (P3D_M21 * XN) - (P3D_M22 * YN) - (P3D_M23 * ZN))

            graph.DrawLine(P_PKIND, X1, Y1, X, Y)

            X1 = X
            Y1 = Y
        Next I
    End Sub

    Public Sub BLINE3D(ByVal graph)
        P_PSELECTION()
        'Creating a Line Object
        Dim X, Y, X1, Y1 As Double
        Dim XN, YN, ZN As Double
        Dim XA, YA As Integer
        Dim XB, YB As Integer
        ' A dash covers 12 px and a gap covers 5 px, both measured along the projected screen
        ' path.
        Dim TD As Double = 12
        Dim TS As Double = 5
        Dim SL As Double = 0
        Dim D As Double = 0
        Dim I As Integer
        Dim IST As Integer = 1

        XN = (XPLOT(1) - XMINPLOT) * P_XRA * P_SCF + P_XS
        YN = (YPLOT(1) - YMINPLOT) * P_YRA * P_SCF + P_YS
        ZN = (ZPLOT(1) - ZMINPLOT) * P_ZRA * P_SCF + P_ZS

        X1 = P_XORG + (P3D_M11 * XN) + (P3D_M12 * YN) + (P3D_M13 * ZN)
        Y1 = P_YORG + (P3D_M21 * XN) + (P3D_M22 * YN) + (P3D_M23 * ZN)

        XA = Int(X1)
        YA = Int(P_H - Y1)

        For I = 1 To NDPLOT
            XN = (XPLOT(I) - XMINPLOT) * P_XRA * P_SCF + P_XS
            YN = (YPLOT(I) - YMINPLOT) * P_YRA * P_SCF + P_YS
            ZN = (ZPLOT(I) - ZMINPLOT) * P_ZRA * P_SCF + P_ZS

            X = P_XORG + (P3D_M11 * XN) + (P3D_M12 * YN) + (P3D_M13 * ZN)
            Y = P_YORG + (P3D_M21 * XN) + (P3D_M22 * YN) + (P3D_M23 * ZN)

            ' The distance comes from the unrounded projected coordinates, not from the integer
            ' pixels.
            D = Math.Sqrt((X - X1) ^ 2 + (Y - Y1) ^ 2)
            SL += D
            XB = Int(X)
            YB = Int(P_H - Y)

            ' SL counts length in the current phase. The segment that reaches the limit is not
            ' drawn, and SL restarts at that segment's length. A phase can only end at a whole
            ' segment. With 4 px segments: SL goes 4 and 8 (drawn), then 12 (switch to gap, SL=4),
            ' then 8 (≥5, drawn, back to dash with SL=4).
            If IST = 1 And SL < TD Then
                graph.DrawLine(P_PKIND, XA, YA, XB, YB)
            ElseIf IST = 1 And SL >= TD Then
                IST = 2
                SL = D
            ElseIf IST = 2 And SL < TS Then
            ElseIf IST = 2 And SL >= TS Then
                ' The segment that closes the gap is drawn and counts as the start of the next
                ' dash.
                IST = 1
                SL = D
                graph.DrawLine(P_PKIND, XA, YA, XB, YB)
            Else
            End If

            ' The previous point is carried forward in both double and pixel form so the next pass
            ' can measure and draw from it.
            X1 = X
            Y1 = Y
            XA = XB
            YA = YB
        Next I
    End Sub

    Public Sub CLINE3D(ByVal graph)
        P_PSELECTION()
        Dim X, Y, X1, Y1 As Double
        Dim XN, YN, ZN As Double
        Dim D As Double = 0
        Dim XA, YA As Integer
        Dim XB, YB As Integer
        ' The phases run in order: IST 1 is a 20 px dash, 2 a 5 px gap, 3 a 5 px dot, 4 a 5 px
        ' gap, then back to 1.
        Dim IST As Integer = 1
        Dim D1 As Double = 5
        Dim D2 As Double = 5
        Dim D3 As Double = 5
        Dim SL As Double = 0
        Dim TD As Double = 20

        XN = (XPLOT(1) - XMINPLOT) * P_XRA * P_SCF + P_XS
        YN = (YPLOT(1) - YMINPLOT) * P_YRA * P_SCF + P_YS
        ZN = (ZPLOT(1) - ZMINPLOT) * P_ZRA * P_SCF + P_ZS

        X1 = P_XORG + (P3D_M11 * XN) + (P3D_M12 * YN) + (P3D_M13 * ZN)
        Y1 = P_YORG + (P3D_M21 * XN) + (P3D_M22 * YN) + (P3D_M23 * ZN)

        XA = Int(X1)
        YA = Int(P_H - Y1)

        For I = 1 To NDPLOT
            XN = (XPLOT(I) - XMINPLOT) * P_XRA * P_SCF + P_XS
            YN = (YPLOT(I) - YMINPLOT) * P_YRA * P_SCF + P_YS
            ZN = (ZPLOT(I) - ZMINPLOT) * P_ZRA * P_SCF + P_ZS

            X = P_XORG + (P3D_M11 * XN) + (P3D_M12 * YN) + (P3D_M13 * ZN)
            Y = P_YORG + (P3D_M21 * XN) + (P3D_M22 * YN) + (P3D_M23 * ZN)

            D = Math.Sqrt((X - X1) ^ 2 + (Y - Y1) ^ 2)
            SL += D
            XB = Int(X)
            YB = Int(P_H - Y)

            If IST = 1 And SL < TD Then
                graph.DrawLine(P_PKIND, XA, YA, XB, YB)
            ElseIf IST = 1 And SL >= TD Then
                IST = 2
                SL = D
            ElseIf IST = 2 And SL < D1 Then
            ElseIf IST = 2 And SL >= D1 Then
                ' The segment that ends the first gap is drawn as the start of the dot.
                IST = 3
                SL = D
                graph.DrawLine(P_PKIND, XA, YA, XB, YB)
            ElseIf IST = 3 And SL < D2 Then
                graph.DrawLine(P_PKIND, XA, YA, XB, YB)
            ElseIf IST = 3 And SL >= D2 Then
                ' The dot ends on this segment, which is skipped and starts the second gap's
                ' length.
                IST = 4
                SL = D
            ElseIf IST = 4 And SL < D3 Then
            ElseIf IST = 4 And SL >= D3 Then
                ' The segment that ends the second gap is drawn and starts the next long dash.
                IST = 1
                SL = D
                graph.DrawLine(P_PKIND, XA, YA, XB, YB)
            Else
            End If

            X1 = X
            Y1 = Y
            XA = XB
            YA = YB
        Next I
    End Sub

End Module
