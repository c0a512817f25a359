' Draws plot grid lines on a late-bound graphics object that must expose DrawLine, using layout
' values shared across the module: start offsets, lengths, division spacing and division counts.
' Linear grids put one line at each division; logarithmic grids also subdivide each division at
' log(IG)/P_LD fractions; the 3D grid maps points through a 2x3 matrix. Screen y is flipped by
' subtracting from P_H, so larger values sit higher. Each drawing routine creates its own black
' 1-pixel pen and disposes it before returning.
Option Strict Off
Option Explicit On
Partial Module Module1

    Sub GRID(ByVal graph)
        GRIDX(graph)
        GRIDY(graph)
    End Sub
    Sub GRIDX(ByVal graph)
        Dim XX As Integer, Y1 As Integer, Y2 As Integer

        Dim LPEN As New Pen(Drawing.Color.Black, 1) : Dim KX As Integer

        ' Y1 is the bottom edge and Y2 the top edge of the plot area in screen pixels.
        Y1 = Int(P_H - P_YS) : Y2 = Int(P_H - P_YS - P_YL)

        ' Draws NXPLOT+1 lines with both edges included; for example P_XS=50, P_XD=100 and
        ' NXPLOT=4 give x=50,150,250,350,450.
        For KX = 0 To NXPLOT
            XX = Int(P_XS + KX * P_XD)

            graph.DrawLine(LPEN, XX, Y1, XX, Y2)
        Next
        LPEN.Dispose()
    End Sub
    Sub GRIDY(ByVal graph)
        Dim YY As Integer, X1 As Integer, X2 As Integer

        Dim LPEN As New Pen(Drawing.Color.Black, 1) : Dim KY As Integer

        ' X1 and X2 are the left and right edges, so each horizontal line spans the full plot
        ' width.
        X1 = Int(P_XS) : X2 = Int(P_XS + P_XL)


        For KY = 0 To NYPLOT
            YY = Int(P_H - P_YS - KY * P_YD)

            graph.DrawLine(LPEN, X1, YY, X2, YY)
        Next
        LPEN.Dispose()
    End Sub
    Sub GRIDLX(ByVal graph)
        Dim XX As Integer, Y1 As Integer, Y2 As Integer, NX1 As Integer, NX2 As Integer

        Dim LPEN As New Pen(Drawing.Color.Black, 1) : Dim KX As Integer, IG As Integer

        ' Chooses tick density from division width: at least 4*P_SCF draws IG=1..9; from above
        ' 2*P_SCF to below 4*P_SCF draws IG=1..5; at most 2*P_SCF draws only IG=1 and 5.
        If P_XD >= 4.0# * P_SCF Then
            NX1 = 9
        Else
            NX1 = 5
        End If
        If P_XD <= 2.0# * P_SCF Then
            NX2 = 4
        Else
            NX2 = 1
        End If

        Y1 = Int(P_H - P_YS) : Y2 = Int(P_H - P_YS - P_YL)

        ' Stops at NXPLOT-1 because IG=1 gives Log(1)=0, which puts a line exactly on each
        ' division start; the far edge is drawn separately after the loop.
        For KX = 0 To NXPLOT - 1
            For IG = 1 To NX1 Step NX2
                XX = Int(P_XS + (KX + Math.Log(IG) / P_LD) * P_XD)

                graph.DrawLine(LPEN, XX, Y1, XX, Y2)
            Next
        Next
        ' end-plot
        XX = Int(P_XS + P_XL)
        graph.DrawLine(LPEN, XX, Y1, XX, Y2)

        LPEN.Dispose()
    End Sub

    Sub GRIDLY(ByVal graph)
        Dim YY As Integer, X1 As Integer, X2 As Integer, NY1 As Integer, NY2 As Integer

        Dim LPEN As New Pen(Drawing.Color.Black, 1) : Dim KY As Integer, IG As Integer

        ' Uses the same density rules as GRIDLX, applied to the vertical spacing.
        If P_YD >= 4.0# * P_SCF Then
            NY1 = 9
        Else
            NY1 = 5
        End If
        If P_YD <= 2.0# * P_SCF Then
            NY2 = 4
        Else
            NY2 = 1
        End If

        X1 = Int(P_XS) : X2 = Int(P_XS + P_XL)

        For KY = 0 To NYPLOT - 1
            For IG = 1 To NY1 Step NY2
                YY = Int(P_H - P_YS - (KY + Math.Log(IG) / P_LD) * P_YD)

                graph.DrawLine(LPEN, X1, YY, X2, YY)
            Next
        Next
        ' end-plot
        YY = Int(P_H - P_YS - P_YL)
        graph.DrawLine(LPEN, X1, YY, X2, YY)

        LPEN.Dispose()
    End Sub

    Sub GRID3D(ByVal graph)
        Dim x2d As Integer, y2d As Integer, XX1 As Double, XX2 As Double, YY1 As Double, YY2 As Double
        Dim ZZ1 As Double, ZZ2 As Double
        Dim Ix As Integer, Iy As Integer, Iz As Integer
        Dim X1 As Integer, Y1 As Integer, X2 As Integer, Y2 As Integer

        Dim LPEN As New Pen(Drawing.Color.Black, 1)


        ' The first family runs parallel to x, with one full-length line for each pair of y and z
        ' divisions.
        XX1 = P_XS : XX2 = P_XS + P_XL

        For Iz = 0 To NZPLOT

            ZZ1 = P_ZS + Iz * P_ZD

            For Iy = 0 To NYPLOT

                YY1 = P_YS + Iy * P_YD

                ' Screen x is P_XORG plus the first matrix row times (x,y,z); screen y subtracts
                ' the second row from P_H-P_YORG.
                X1 = Int(P_XORG + P3D_M11 * XX1 + P3D_M12 * YY1 + P3D_M13 * ZZ1)
                Y1 = Int(P_H - P_YORG - P3D_M21 * XX1 - P3D_M22 * YY1 - P3D_M23 * ZZ1)
                X2 = Int(P_XORG + P3D_M11 * XX2 + P3D_M12 * YY1 + P3D_M13 * ZZ1)
                Y2 = Int(P_H - P_YORG - P3D_M21 * XX2 - P3D_M22 * YY1 - P3D_M23 * ZZ1)

                graph.DrawLine(LPEN, X1, Y1, X2, Y2)
            Next
        Next

        ' The second family runs parallel to y, with one line for each x and z division.
        YY1 = P_YS : YY2 = P_YS + P_YL

        For Iz = 0 To NZPLOT

            ZZ1 = P_ZS + Iz * P_ZD

            For Ix = 0 To NXPLOT

                XX1 = P_XS + Ix * P_XD

                X1 = Int(P_XORG + P3D_M11 * XX1 + P3D_M12 * YY1 + P3D_M13 * ZZ1)
                Y1 = Int(P_H - P_YORG - P3D_M21 * XX1 - P3D_M22 * YY1 - P3D_M23 * ZZ1)
                X2 = Int(P_XORG + P3D_M11 * XX1 + P3D_M12 * YY2 + P3D_M13 * ZZ1)
                Y2 = Int(P_H - P_YORG - P3D_M21 * XX1 - P3D_M22 * YY2 - P3D_M23 * ZZ1)

                graph.DrawLine(LPEN, X1, Y1, X2, Y2)
            Next
        Next

        ' The third family runs parallel to z, with one line for each x and y division.
        ZZ1 = P_ZS : ZZ2 = P_ZS + P_ZL

        For Iy = 0 To NYPLOT

            YY1 = P_YS + Iy * P_YD

            For Ix = 0 To NXPLOT

                XX1 = P_XS + Ix * P_XD

                X1 = Int(P_XORG + P3D_M11 * XX1 + P3D_M12 * YY1 + P3D_M13 * ZZ1)
                Y1 = Int(P_H - P_YORG - P3D_M21 * XX1 - P3D_M22 * YY1 - P3D_M23 * ZZ1)
                X2 = Int(P_XORG + P3D_M11 * XX1 + P3D_M12 * YY1 + P3D_M13 * ZZ2)
                Y2 = Int(P_H - P_YORG - P3D_M21 * XX1 - P3D_M22 * YY1 - P3D_M23 * ZZ2)

                graph.DrawLine(LPEN, X1, Y1, X2, Y2)
            Next
        Next

        LPEN.Dispose()
    End Sub

    Sub SAAXES(ByVal graph)
        AAXISX(graph)
        AAXISY(graph)
    End Sub


End Module
