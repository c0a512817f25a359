' Draws one marker per data point on a GDI+ drawing surface, with one routine per marker shape.
' Each routine first calls P_PSELECTION or P_BSELECTION, then walks points 1 through NDPLOT of
' XPLOT and YPLOT. It maps each point to pixels with the same scale-and-offset formula, so all the
' shapes land on the same spot. The hollow routines fill white and then outline with the pen
' P_PKIND. The filled routines in the region below paint only with the brush in P_BCOLOR.
Imports System.Math
Imports System.Drawing.Drawing2D
Imports Microsoft.VisualBasic

Partial Module Module1


    ''' <summary>
    ''' Holds the brush that every filled-marker routine passes to its fill call. It is declared
    ''' Object, so the brush type is only checked at run time, inside the fill call.
    ''' </summary>
    Public P_BCOLOR As Object

    ''' <summary>
    ''' Hollow circle 10 pixels across. The box starts 5 pixels left of and above the point, so the
    ''' circle is centred on it. The white fill comes before the outline because reversing them
    ''' would paint over the inner half of the pen stroke.
    ''' </summary>
    Sub CPLOT(ByVal graph)

        ' Runs before the loop so the pen P_PKIND used below is chosen once for the whole series.
        P_PSELECTION()
        Dim I, XX, YY As Integer

        ' The arrays are read from index 1, so slot 0 is never drawn. If NDPLOT is 0 or less, the
        ' loop body never runs and nothing is drawn.
        For I = 1 To NDPLOT

            ' Shifts by XMINPLOT, then scales by P_XRA and P_SCF, then offsets by P_XS. Example:
            ' x=3, XMINPLOT=1, P_XRA=10, P_SCF=2, P_XS=50 gives (2*10*2)+50 = 90. Int rounds down
            ' toward negative infinity before the value is stored as Integer.
            XX = Int((XPLOT(I) - XMINPLOT) * P_XRA * P_SCF + P_XS)
            ' Subtracts from the height P_H because screen y grows downward, so larger data values
            ' sit higher. Example: P_H=400, y=5, YMINPLOT=0, P_YRA=10, P_SCF=2, P_YS=50 gives
            ' 400-100-50 = 250.
            YY = Int(P_H - (YPLOT(I) - YMINPLOT) * P_YRA * P_SCF - P_YS)
            graph.FillEllipse(Brushes.White, XX - 5, YY - 5, 10, 10)
            graph.DrawEllipse(P_PKIND, XX - 5, YY - 5, 10, 10)

        Next I

    End Sub

    ''' <summary>
    ''' Same as CPLOT but with a 2-pixel circle offset by 1, close to a single dot.
    ''' </summary>
    Sub CPLOTSMALL(ByVal graph)

        P_PSELECTION()
        Dim I, XX, YY As Integer
        For I = 1 To NDPLOT
            XX = Int((XPLOT(I) - XMINPLOT) * P_XRA * P_SCF + P_XS)
            YY = Int(P_H - (YPLOT(I) - YMINPLOT) * P_YRA * P_SCF - P_YS)
            graph.FillEllipse(Brushes.White, XX - 1, YY - 1, 2, 2)
            graph.DrawEllipse(P_PKIND, XX - 1, YY - 1, 2, 2)
        Next I

    End Sub

    ''' <summary>
    ''' Same as CPLOT but with a 20-pixel circle offset by 10.
    ''' </summary>
    Sub CPLOTLARGE(ByVal graph)

        P_PSELECTION()
        Dim I, XX, YY As Integer
        For I = 1 To NDPLOT
            XX = Int((XPLOT(I) - XMINPLOT) * P_XRA * P_SCF + P_XS)
            YY = Int(P_H - (YPLOT(I) - YMINPLOT) * P_YRA * P_SCF - P_YS)
            graph.FillEllipse(Brushes.White, XX - 10, YY - 10, 20, 20)
            graph.DrawEllipse(P_PKIND, XX - 10, YY - 10, 20, 20)
        Next I

    End Sub

    ''' <summary>
    ''' Upright hollow triangle with its apex 6 pixels above the point and its base 4 below. It is
    ''' 10 wide and 10 tall, so it is not vertically centred on the point.
    ''' </summary>
    Sub TPLOT(ByVal graph)

        P_PSELECTION()
        Dim I, XX, YY As Integer
        ' Reused for every point, with all three corners overwritten on each pass.
        Dim P(2) As Point

        For I = 1 To NDPLOT
            XX = Int((XPLOT(I) - XMINPLOT) * P_XRA * P_SCF + P_XS)
            YY = Int(P_H - (YPLOT(I) - YMINPLOT) * P_YRA * P_SCF - P_YS)
            P(0) = New Point(XX, YY - 6)
            P(1) = New Point(XX - 5, YY + 4)
            P(2) = New Point(XX + 5, YY + 4)
            ' FillPolygon and DrawPolygon close the shape from the last corner back to the first,
            ' so three points are enough.
            graph.FillPolygon(Brushes.White, P)
            graph.DrawPolygon(P_PKIND, P)
        Next I

    End Sub

    ''' <summary>
    ''' Hollow square 10 pixels on a side, centred the same way as the circle.
    ''' </summary>
    Sub RPLOT(ByVal graph)

        P_PSELECTION()
        Dim I, XX, YY As Integer
        For I = 1 To NDPLOT
            XX = Int((XPLOT(I) - XMINPLOT) * P_XRA * P_SCF + P_XS)
            YY = Int(P_H - (YPLOT(I) - YMINPLOT) * P_YRA * P_SCF - P_YS)
            graph.FillRectangle(Brushes.White, XX - 5, YY - 5, 10, 10)
            graph.DrawRectangle(P_PKIND, XX - 5, YY - 5, 10, 10)
        Next I

    End Sub

    ''' <summary>
    ''' Inverted hollow triangle, a mirror of TPLOT. Its base is 4 pixels above the point and its
    ''' apex 7 below.
    ''' </summary>
    Sub NPLOT(ByVal graph)

        P_PSELECTION()
        Dim I, XX, YY As Integer
        Dim P(2) As Point

        For I = 1 To NDPLOT
            XX = Int((XPLOT(I) - XMINPLOT) * P_XRA * P_SCF + P_XS)
            YY = Int(P_H - (YPLOT(I) - YMINPLOT) * P_YRA * P_SCF - P_YS)
            P(0) = New Point(XX - 5, YY - 4)
            P(1) = New Point(XX + 5, YY - 4)
            P(2) = New Point(XX, YY + 7)
            graph.FillPolygon(Brushes.White, P)
            graph.DrawPolygon(P_PKIND, P)
        Next I

    End Sub

    ''' <summary>
    ''' Hollow diamond with its four corners 5 pixels left, below, right and above the point.
    ''' </summary>
    Sub DPLOT(ByVal graph)

        P_PSELECTION()
        Dim I, XX, YY As Integer
        Dim P(3) As Point
        For I = 1 To NDPLOT
            XX = Int((XPLOT(I) - XMINPLOT) * P_XRA * P_SCF + P_XS)
            YY = Int(P_H - (YPLOT(I) - YMINPLOT) * P_YRA * P_SCF - P_YS)
            P(0) = New Point(XX - 5, YY)
            P(1) = New Point(XX, YY + 5)
            P(2) = New Point(XX + 5, YY)
            P(3) = New Point(XX, YY - 5)
            graph.FillPolygon(Brushes.White, P)
            graph.DrawPolygon(P_PKIND, P)
        Next I

    End Sub

    ''' <summary>
    ''' Plus sign made of two 10-pixel strokes through the point. There is no white fill, so
    ''' anything drawn beneath stays visible around the strokes.
    ''' </summary>
    Sub PPLOT(ByVal graph)

        P_PSELECTION()
        Dim I, XX, YY As Integer
        For I = 1 To NDPLOT

            XX = Int((XPLOT(I) - XMINPLOT) * P_XRA * P_SCF + P_XS)
            YY = Int(P_H - (YPLOT(I) - YMINPLOT) * P_YRA * P_SCF - P_YS)
            graph.DrawLine(P_PKIND, XX - 5, YY, XX + 5, YY)
            graph.DrawLine(P_PKIND, XX, YY - 5, XX, YY + 5)

        Next I

    End Sub

    ''' <summary>
    ''' Diagonal cross with strokes running corner to corner of a 10-pixel box around the point,
    ''' also with no fill.
    ''' </summary>
    Sub BPLOT(ByVal graph)

        P_PSELECTION()
        Dim I, XX, YY As Integer
        For I = 1 To NDPLOT
            XX = Int((XPLOT(I) - XMINPLOT) * P_XRA * P_SCF + P_XS)
            YY = Int(P_H - (YPLOT(I) - YMINPLOT) * P_YRA * P_SCF - P_YS)
            graph.DrawLine(P_PKIND, XX - 5, YY - 5, XX + 5, YY + 5)
            graph.DrawLine(P_PKIND, XX - 5, YY + 5, XX + 5, YY - 5)
        Next I

    End Sub

#Region "Blackpoints"
    '* ****************************************************************
    '* PCPLOT Draws A Blackpoint On The Plot                           *
    '* ****************************************************************

    Sub PCPLOT(ByVal graph)

        ' Runs before the loop, and the fills below use P_BCOLOR with no outline pen.
        P_BSELECTION()
        Dim I, XX, YY As Integer
        For I = 1 To NDPLOT
            XX = Int((XPLOT(I) - XMINPLOT) * P_XRA * P_SCF + P_XS)
            YY = Int(P_H - (YPLOT(I) - YMINPLOT) * P_YRA * P_SCF - P_YS)
            graph.FillEllipse(P_BCOLOR, XX - 5, YY - 5, 10, 10)

        Next I

    End Sub

    '* ****************************************************************
    '* PCPLOTSMALL Draws A Small Blackpoint On The Plot                *
    '* ****************************************************************

    Sub PCPLOTSMALL(ByVal graph)

        P_BSELECTION()
        Dim I, XX, YY As Integer
        For I = 1 To NDPLOT
            XX = Int((XPLOT(I) - XMINPLOT) * P_XRA * P_SCF + P_XS)
            YY = Int(P_H - (YPLOT(I) - YMINPLOT) * P_YRA * P_SCF - P_YS)
            graph.FillEllipse(P_BCOLOR, XX - 1, YY - 1, 2, 2)

        Next I

    End Sub

    '* ****************************************************************
    '* PCPLOTLARGE Draws A Large Blackpoint On The Plot                *
    '* ****************************************************************

    Sub PCPLOTLARGE(ByVal graph)

        P_BSELECTION()
        Dim I, XX, YY As Integer
        For I = 1 To NDPLOT
            XX = Int((XPLOT(I) - XMINPLOT) * P_XRA * P_SCF + P_XS)
            YY = Int(P_H - (YPLOT(I) - YMINPLOT) * P_YRA * P_SCF - P_YS)
            graph.FillEllipse(P_BCOLOR, XX - 10, YY - 10, 20, 20)

        Next I

    End Sub

    '* ******************************************
    '* Driver For Triangular Data Plot          *
    '* ******************************************

    Sub PTPLOT(ByVal graph)

        ' Filled with P_BCOLOR and one pixel larger on each side than TPLOT's triangle: apex 7
        ' above, base 12 wide and 4 below.
        P_BSELECTION()
        Dim I, XX, YY As Integer
        Dim P(2) As Point

        For I = 1 To NDPLOT
            XX = Int((XPLOT(I) - XMINPLOT) * P_XRA * P_SCF + P_XS)
            YY = Int(P_H - (YPLOT(I) - YMINPLOT) * P_YRA * P_SCF - P_YS)
            P(0) = New Point(XX, YY - 7)
            P(1) = New Point(XX - 6, YY + 4)
            P(2) = New Point(XX + 6, YY + 4)
            graph.FillPolygon(P_BCOLOR, P)

        Next I

    End Sub

    '* ******************************************
    '* Driver For Rectangular Data Plot         *
    '* ******************************************

    Sub PRPLOT(ByVal graph)

        ' Solid square with the same 10-pixel box as RPLOT.
        P_BSELECTION()
        Dim I, XX, YY As Integer
        For I = 1 To NDPLOT
            XX = Int((XPLOT(I) - XMINPLOT) * P_XRA * P_SCF + P_XS)
            YY = Int(P_H - (YPLOT(I) - YMINPLOT) * P_YRA * P_SCF - P_YS)
            graph.FillRectangle(P_BCOLOR, XX - 5, YY - 5, 10, 10)

        Next I

    End Sub

    '* ******************************************
    '* Driver For INVERTED TRIANGLE Data Plot   *
    '* ******************************************

    Sub PNPLOT(ByVal graph)

        ' Filled with P_BCOLOR and wider than NPLOT's triangle: base 12 across at 4 above the
        ' point, apex 7 below.
        P_BSELECTION()
        Dim I, XX, YY As Integer
        Dim P(2) As Point

        For I = 1 To NDPLOT
            XX = Int((XPLOT(I) - XMINPLOT) * P_XRA * P_SCF + P_XS)
            YY = Int(P_H - (YPLOT(I) - YMINPLOT) * P_YRA * P_SCF - P_YS)
            P(0) = New Point(XX - 6, YY - 4)
            P(1) = New Point(XX + 6, YY - 4)
            P(2) = New Point(XX, YY + 7)
            graph.FillPolygon(P_BCOLOR, P)

        Next I

    End Sub

#End Region

End Module
