' Projects the first NDPLOT points of the module-level arrays XPLOT, YPLOT and ZPLOT onto a 2D
' Graphics surface, drawing them either as a dashed polyline or as one marker per point. Each
' routine calls P_PSELECTION first, then maps every point the same way: subtract the axis minimum,
' scale by the per-axis ratio and P_SCF, add the axis offset, apply the 2x3 P3D_M projection plus
' origin, and subtract from P_H so that larger projected values appear higher on screen. The
' arrays, scales and matrix are shared state and must be set before any of these routines runs.
' Markers are filled white before being outlined with P_PKIND, so they cover anything already
' drawn beneath them.
Option Strict Off
Option Explicit On
Imports VB = Microsoft.VisualBasic
Imports System
Imports System.Windows.Forms
Imports System.Drawing
Partial Module Module1

    ''' <summary>
    ''' Draws the polyline with a repeating six-phase pattern held in IT: odd phases draw segments
    ''' and even phases skip them, giving a long dash of LT1, then gap, short dash, gap, short dash,
    ''' gap, each LT2 to LT6 long. Length is measured on unrounded projected coordinates, and a
    ''' phase can only change at a vertex, so the pattern is exact only when segments are short
    ''' relative to these lengths.
    ''' </summary>
    Public Sub WLINE3D(ByVal graph)
        P_PSELECTION()
        Dim L1, XA, YA, XB, YB As Integer
        Dim LT1 As Double = 18
        Dim LT2 As Double = 5
        Dim LT3 As Double = 5
        Dim LT4 As Double = 5
        Dim LT5 As Double = 5
        Dim LT6 As Double = 5
        Dim DIST As Double = 0
        Dim LAST As Double = 0
        Dim IT As Integer = 1
        Dim xx As Double
        Dim yy As Double
        Dim xx2, yy2 As Double
        Dim x1, y1, z1, x2, y2, z2 As Double

        ' The first point is projected before the loop, and the loop starts again at index 1, so
        ' its first pass is a zero-length segment with LAST = 0. Index 1 is read here even when
        ' NDPLOT is zero or less, in which case the loop does not run.
        x1 = (XPLOT(1) - XMINPLOT) * P_XRA * P_SCF + P_XS
        y1 = (YPLOT(1) - YMINPLOT) * P_YRA * P_SCF + P_YS
        z1 = (ZPLOT(1) - ZMINPLOT) * P_ZRA * P_SCF + P_ZS

        xx = P_XORG + P3D_M11 * x1 + P3D_M12 * y1 + P3D_M13 * z1
        yy = P_YORG + P3D_M21 * x1 + P3D_M22 * y1 + P3D_M23 * z1

        ' Int rounds toward negative infinity, and P_H - yy flips the vertical axis to screen
        ' coordinates.
        XA = Int(xx)
        YA = Int(P_H - yy)
        For L1 = 1 To NDPLOT
            x2 = (XPLOT(L1) - XMINPLOT) * P_XRA * P_SCF + P_XS
            y2 = (YPLOT(L1) - YMINPLOT) * P_YRA * P_SCF + P_YS
            z2 = (ZPLOT(L1) - ZMINPLOT) * P_ZRA * P_SCF + P_ZS

            xx2 = P_XORG + P3D_M11 * x2 + P3D_M12 * y2 + P3D_M13 * z2
            yy2 = P_YORG + P3D_M21 * x2 + P3D_M22 * y2 + P3D_M23 * z2
            ' LAST is the on-screen length of the current segment, and DIST is the length
            ' accumulated in the current phase.
            LAST = System.Math.Sqrt((xx2 - xx) ^ 2 + (yy2 - yy) ^ 2)
            DIST = DIST + LAST
            XB = Int(xx2)
            YB = Int(P_H - yy2)
            ' Example with 4-unit segments: phase 1 draws at DIST 4, 8, 12 and 16; at 20 it
            ' switches to a gap. The next segment gives 4 + 4 = 8 >= 5, so phase 3 begins and that
            ' segment is drawn.
            If IT = 1 And DIST < LT1 Then
                'In the first section draw a line.
                graph.DrawLine(P_PKIND, XA, YA, XB, YB)
            ElseIf IT = 1 And DIST >= LT1 Then
                IT = 2
                ' Restarting at LAST rather than 0 counts the segment that crossed the threshold
                ' toward the new phase. In phase 1 that crossing segment is left undrawn.
                DIST = LAST
            ElseIf IT = 2 And DIST < LT2 Then
            ElseIf IT = 2 And DIST >= LT2 Then
                'The space set by LT2 ends.
                IT = 3
                DIST = LAST

                ' When a gap ends, the crossing segment is drawn as the start of the next dash.
                graph.DrawLine(P_PKIND, XA, YA, XB, YB)

            ElseIf IT = 3 And DIST < LT3 Then
                graph.DrawLine(P_PKIND, XA, YA, XB, YB)
            ElseIf IT = 3 And DIST >= LT3 Then
                IT = 4
                DIST = LAST
            ElseIf IT = 4 And DIST < LT4 Then
            ElseIf IT = 4 And DIST >= LT4 Then
                'The space set by LT4 ends.
                IT = 5
                DIST = LAST

                graph.DrawLine(P_PKIND, XA, YA, XB, YB)

            ElseIf IT = 5 And DIST < LT5 Then
                graph.DrawLine(P_PKIND, XA, YA, XB, YB)
            ElseIf IT = 5 And DIST >= LT5 Then
                IT = 6
                DIST = LAST
            ElseIf IT = 6 And DIST < LT6 Then
            ElseIf IT = 6 And DIST >= LT6 Then
                ' last section ends, reset count and start again
                IT = 1
                ' After the final gap the cycle returns to the 18-unit dash, and the crossing
                ' segment is drawn as its start.
                DIST = LAST

                graph.DrawLine(P_PKIND, XA, YA, XB, YB)

            Else
            End If

            ' The current end point becomes the next segment's start in both projected and rounded
            ' pixel form.
            xx = xx2
            yy = yy2
            XA = XB
            YA = YB
        Next L1

    End Sub
    ''' <summary>
    ''' Draws a 10x10 circle centred on each projected point; the bounding box starts 5 pixels left
    ''' of and above the centre.
    ''' </summary>
    Public Sub CPLOT3D(ByVal graph)
        P_PSELECTION()
        Dim N1, n3, L1 As Integer
        Dim XX, YY As Double
        Dim x1, y1, z1 As Double
        For L1 = 1 To NDPLOT
            x1 = (XPLOT(L1) - XMINPLOT) * P_XRA * P_SCF + P_XS
            y1 = (YPLOT(L1) - YMINPLOT) * P_YRA * P_SCF + P_YS
            z1 = (ZPLOT(L1) - ZMINPLOT) * P_ZRA * P_SCF + P_ZS

            XX = P_XORG + P3D_M11 * x1 + P3D_M12 * y1 + P3D_M13 * z1
            YY = P_YORG + P3D_M21 * x1 + P3D_M22 * y1 + P3D_M23 * z1

            N1 = Int(XX)
            n3 = Int(P_H - YY)

            graph.FillEllipse(Brushes.White, N1 - 5, n3 - 5, 10, 10)
            graph.DrawEllipse(P_PKIND, N1 - 5, n3 - 5, 10, 10)
        Next L1
    End Sub

    ''' <summary>
    ''' Uses the same projection as CPLOT3D but draws a 2x2 dot, which suits dense point sets.
    ''' </summary>
    Public Sub CPLOT3DSMALL(ByVal graph)
        P_PSELECTION()
        Dim N1, n3, L1 As Integer
        Dim XX, YY As Double
        Dim x1, y1, z1 As Double
        For L1 = 1 To NDPLOT
            x1 = (XPLOT(L1) - XMINPLOT) * P_XRA * P_SCF + P_XS
            y1 = (YPLOT(L1) - YMINPLOT) * P_YRA * P_SCF + P_YS
            z1 = (ZPLOT(L1) - ZMINPLOT) * P_ZRA * P_SCF + P_ZS

            XX = P_XORG + P3D_M11 * x1 + P3D_M12 * y1 + P3D_M13 * z1
            YY = P_YORG + P3D_M21 * x1 + P3D_M22 * y1 + P3D_M23 * z1

            N1 = Int(XX)
            n3 = Int(P_H - YY)

            graph.FillEllipse(Brushes.White, N1 - 1, n3 - 1, 2, 2)
            graph.DrawEllipse(P_PKIND, N1 - 1, n3 - 1, 2, 2)
        Next L1
    End Sub
    ''' <summary>
    ''' Draws an upward triangle with its apex 6 pixels above the point and its base 4 pixels below
    ''' it, spanning 10 pixels each way.
    ''' </summary>
    Public Sub TPLOT3D(ByVal graph)
        P_PSELECTION()
        Dim mm(2) As Point
        Dim N1, n3, L1 As Integer
        Dim XX, YY As Double
        Dim x1, y1, z1 As Double
        For L1 = 1 To NDPLOT
            x1 = (XPLOT(L1) - XMINPLOT) * P_XRA * P_SCF + P_XS
            y1 = (YPLOT(L1) - YMINPLOT) * P_YRA * P_SCF + P_YS
            z1 = (ZPLOT(L1) - ZMINPLOT) * P_ZRA * P_SCF + P_ZS

            XX = P_XORG + P3D_M11 * x1 + P3D_M12 * y1 + P3D_M13 * z1
            YY = P_YORG + P3D_M21 * x1 + P3D_M22 * y1 + P3D_M23 * z1

            N1 = Int(XX)
            n3 = Int(P_H - YY)

            ' A single three-element array is reused for every point, because each polygon is
            ' drawn before the next overwrite.
            mm(0) = New Point(N1, n3 - 6)
            mm(1) = New Point(N1 - 5, n3 + 4)
            mm(2) = New Point(N1 + 5, n3 + 4)
            graph.FillPolygon(Brushes.White, mm)
            graph.DrawPolygon(P_PKIND, mm)

        Next L1
    End Sub
    ''' <summary>
    ''' Draws a 10x10 square whose top-left corner sits 5 pixels left of and above the projected
    ''' point.
    ''' </summary>
    Public Sub RPLOT3D(ByVal graph)
        P_PSELECTION()
        Dim N1, n3, L1 As Integer
        Dim XX, YY As Double
        Dim x1, y1, z1 As Double
        For L1 = 1 To NDPLOT
            x1 = (XPLOT(L1) - XMINPLOT) * P_XRA * P_SCF + P_XS
            y1 = (YPLOT(L1) - YMINPLOT) * P_YRA * P_SCF + P_YS
            z1 = (ZPLOT(L1) - ZMINPLOT) * P_ZRA * P_SCF + P_ZS

            XX = P_XORG + P3D_M11 * x1 + P3D_M12 * y1 + P3D_M13 * z1
            YY = P_YORG + P3D_M21 * x1 + P3D_M22 * y1 + P3D_M23 * z1

            N1 = Int(XX)
            n3 = Int(P_H - YY)

            graph.FillRectangle(Brushes.White, N1 - 5, n3 - 5, 10, 10)
            graph.DrawRectangle(P_PKIND, N1 - 5, n3 - 5, 10, 10)
        Next L1
    End Sub
    ''' <summary>
    ''' Draws a downward triangle with its base 4 pixels above the point and its apex 7 pixels
    ''' below, mirroring TPLOT3D.
    ''' </summary>
    Public Sub NPLOT3D(ByVal graph)
        P_PSELECTION()
        Dim mm(2) As Point
        Dim N1, n3, L1 As Integer
        Dim XX, YY As Double
        Dim x1, y1, z1 As Double
        For L1 = 1 To NDPLOT
            x1 = (XPLOT(L1) - XMINPLOT) * P_XRA * P_SCF + P_XS
            y1 = (YPLOT(L1) - YMINPLOT) * P_YRA * P_SCF + P_YS
            z1 = (ZPLOT(L1) - ZMINPLOT) * P_ZRA * P_SCF + P_ZS

            XX = P_XORG + P3D_M11 * x1 + P3D_M12 * y1 + P3D_M13 * z1
            YY = P_YORG + P3D_M21 * x1 + P3D_M22 * y1 + P3D_M23 * z1

            N1 = Int(XX)
            n3 = Int(P_H - YY)

            mm(0) = New Point(N1 - 5, n3 - 4)
            mm(1) = New Point(N1 + 5, n3 - 4)
            mm(2) = New Point(N1, n3 + 7)
            graph.FillPolygon(Brushes.White, mm)
            graph.DrawPolygon(P_PKIND, mm)
        Next L1
    End Sub
    ''' <summary>
    ''' Draws a diamond whose four vertices lie 5 pixels left, below, right and above the projected
    ''' point, in that order.
    ''' </summary>
    Public Sub DPLOT3D(ByVal graph)
        P_PSELECTION()
        Dim mm(3) As Point
        Dim N1, n3, L1 As Integer
        Dim XX, YY As Double
        Dim x1, y1, z1 As Double

        For L1 = 1 To NDPLOT
            x1 = (XPLOT(L1) - XMINPLOT) * P_XRA * P_SCF + P_XS
            y1 = (YPLOT(L1) - YMINPLOT) * P_YRA * P_SCF + P_YS
            z1 = (ZPLOT(L1) - ZMINPLOT) * P_ZRA * P_SCF + P_ZS

            XX = P_XORG + P3D_M11 * x1 + P3D_M12 * y1 + P3D_M13 * z1
            YY = P_YORG + P3D_M21 * x1 + P3D_M22 * y1 + P3D_M23 * z1

            N1 = Int(XX)
            n3 = Int(P_H - YY)

            mm(0) = New Point(N1 - 5, n3)
            mm(1) = New Point(N1, n3 + 5)
            mm(2) = New Point(N1 + 5, n3)
            mm(3) = New Point(N1, n3 - 5)
            graph.FillPolygon(Brushes.White, mm)
            graph.DrawPolygon(P_PKIND, mm)
        Next L1

    End Sub
End Module
