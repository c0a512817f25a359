' Draws the plot's point markers inside a 3D box, plus text labels, onto a Graphics object
' supplied by the caller. Each marker routine maps every point (1 to NDPLOT) from data space into
' box space using per-axis minimums, ratios, a shared scale and offsets. It then projects the
' result to 2D with the P3D_M coefficients and flips Y against P_H, and only the drawn shape
' differs between routines. Outline markers need P_PSELECTION and filled ones need P_BSELECTION,
' called before the loop so that P_PKIND or P_BCOLOR is ready. The label routines draw D_SYMBOL at
' P_XSTR/P_YSTR, either upright or turned 90 degrees counter-clockwise.
Partial Module Module1

    '*****************************
    Sub BPLOT3D(graph)
        '*****************************
        'プロットシンボル描画　立体内
        Dim ND As Integer
        Dim X1P, Y1P, Y1, X1, Z1 As Double
        Dim I2, I1 As Integer

        ' Called once before the loop, so every point is drawn with the same P_PKIND pen.
        P_PSELECTION()

        ' The point arrays are read from index 1 to NDPLOT, so slot 0 is never drawn; if NDPLOT is
        ' below 1, nothing is drawn.
        For ND = 1 To NDPLOT

            ' Each axis is shifted so its minimum becomes 0, then multiplied by that axis's ratio
            ' and the shared P_SCF, then offset. For example, XPLOT=7, XMINPLOT=2, P_XRA=3,
            ' P_SCF=2 and P_XS=10 give (7-2)*3*2+10 = 40.
            X1 = (XPLOT(ND) - XMINPLOT) * P_XRA * P_SCF + P_XS
            Y1 = (YPLOT(ND) - YMINPLOT) * P_YRA * P_SCF + P_YS
            Z1 = (ZPLOT(ND) - ZMINPLOT) * P_ZRA * P_SCF + P_ZS

            ' Only two projection rows are used, so depth (Z) affects the 2D point only through
            ' its M13/M23 weights.
            X1P = P_XORG + P3D_M11 * X1 + P3D_M12 * Y1 + P3D_M13 * Z1
            Y1P = P_YORG + P3D_M21 * X1 + P3D_M22 * Y1 + P3D_M23 * Z1

            ' Int rounds down before CInt, so 12.7 becomes 12 and -3.2 becomes -4, whereas CInt
            ' alone would round to the nearest value.
            I1 = CInt(Int(X1P))
            ' Screen Y grows downward, so the upward projected value is subtracted from the
            ' drawing height P_H.
            I2 = CInt(Int(P_H - Y1P))

            ' The two diagonals through the point make an X that is 10 pixels across.
            graph.DrawLine(P_PKIND, I1 - 5, I2 - 5, I1 + 5, I2 + 5)
            graph.DrawLine(P_PKIND, I1 - 5, I2 + 5, I1 + 5, I2 - 5)

        Next ND

    End Sub

    '*****************************
    Sub PPLOT3D(graph)
        '*****************************
        'プロットシンボル描画　立体内
        Dim ND As Integer
        Dim X1P, Y1P, Y1, X1, Z1 As Double
        Dim I2, I1 As Integer

        P_PSELECTION()

        For ND = 1 To NDPLOT

            X1 = (XPLOT(ND) - XMINPLOT) * P_XRA * P_SCF + P_XS
            Y1 = (YPLOT(ND) - YMINPLOT) * P_YRA * P_SCF + P_YS
            Z1 = (ZPLOT(ND) - ZMINPLOT) * P_ZRA * P_SCF + P_ZS

            X1P = P_XORG + P3D_M11 * X1 + P3D_M12 * Y1 + P3D_M13 * Z1
            Y1P = P_YORG + P3D_M21 * X1 + P3D_M22 * Y1 + P3D_M23 * Z1

            I1 = CInt(Int(X1P))
            I2 = CInt(Int(P_H - Y1P))

            ' A horizontal and a vertical stroke, each 10 pixels long, make a plus sign centered
            ' on the point.
            graph.DrawLine(P_PKIND, I1 - 5, I2, I1 + 5, I2)
            graph.DrawLine(P_PKIND, I1, I2 - 5, I1, I2 + 5)

        Next ND

    End Sub

    '*****************************
    Sub PCPLOT3D(graph)
        '*****************************
        'プロットシンボル　塗り丸
        '立体内

        Dim ND As Integer
        Dim X1P, Y1P, Y1, X1, Z1 As Double
        Dim I2, I1 As Integer

        ' Filled markers use the P_BCOLOR brush, so P_BSELECTION is called here instead of the pen
        ' routine.
        P_BSELECTION()

        For ND = 1 To NDPLOT

            X1 = (XPLOT(ND) - XMINPLOT) * P_XRA * P_SCF + P_XS
            Y1 = (YPLOT(ND) - YMINPLOT) * P_YRA * P_SCF + P_YS
            Z1 = (ZPLOT(ND) - ZMINPLOT) * P_ZRA * P_SCF + P_ZS

            X1P = P_XORG + P3D_M11 * X1 + P3D_M12 * Y1 + P3D_M13 * Z1
            Y1P = P_YORG + P3D_M21 * X1 + P3D_M22 * Y1 + P3D_M23 * Z1

            I1 = CInt(Int(X1P))
            I2 = CInt(Int(P_H - Y1P))

            ' The bounding box is offset by -5 so the 10-pixel circle is centered on the point.
            graph.FillEllipse(P_BCOLOR, I1 - 5, I2 - 5, 10, 10)

        Next ND

    End Sub

    '*****************************
    Sub PTPLOT3D(graph)
        '*****************************
        'プロットシンボル　塗り三角
        '立体内

        Dim ND As Integer
        Dim X1P, Y1P, Y1, X1, Z1 As Double
        Dim PNT() As Point
        Dim I2, I1 As Integer

        P_BSELECTION()

        For ND = 1 To NDPLOT

            X1 = (XPLOT(ND) - XMINPLOT) * P_XRA * P_SCF + P_XS
            Y1 = (YPLOT(ND) - YMINPLOT) * P_YRA * P_SCF + P_YS
            Z1 = (ZPLOT(ND) - ZMINPLOT) * P_ZRA * P_SCF + P_ZS

            X1P = P_XORG + P3D_M11 * X1 + P3D_M12 * Y1 + P3D_M13 * Z1
            Y1P = P_YORG + P3D_M21 * X1 + P3D_M22 * Y1 + P3D_M23 * Z1

            I1 = CInt(Int(X1P))
            I2 = CInt(Int(P_H - Y1P))

            ' The apex at I2-6 is above the point on screen and the base at I2+4 is below it, so
            ' the triangle points up.
            PNT = New Point() {New Point(I1, I2 - 6), New Point(I1 - 5, I2 + 4), New Point(I1 + 5, I2 + 4)}

            graph.FillPolygon(P_BCOLOR, PNT)

        Next ND

    End Sub

    '*****************************
    Sub PRPLOT3D(graph)
        '*****************************
        'プロットシンボル　塗り四角
        '立体内

        Dim ND As Integer
        Dim X1P, Y1P, Y1, X1, Z1 As Double
        Dim I2, I1 As Integer

        P_BSELECTION()

        For ND = 1 To NDPLOT

            X1 = (XPLOT(ND) - XMINPLOT) * P_XRA * P_SCF + P_XS
            Y1 = (YPLOT(ND) - YMINPLOT) * P_YRA * P_SCF + P_YS
            Z1 = (ZPLOT(ND) - ZMINPLOT) * P_ZRA * P_SCF + P_ZS

            X1P = P_XORG + P3D_M11 * X1 + P3D_M12 * Y1 + P3D_M13 * Z1
            Y1P = P_YORG + P3D_M21 * X1 + P3D_M22 * Y1 + P3D_M23 * Z1

            I1 = CInt(Int(X1P))
            I2 = CInt(Int(P_H - Y1P))

            ' A 10 by 10 square whose top-left corner sits 5 pixels up and left of the point.
            graph.FillRectangle(P_BCOLOR, I1 - 5, I2 - 5, 10, 10)

        Next ND

    End Sub

    '*****************************
    Sub PNPLOT3D(graph)
        '*****************************
        'プロットシンボル　塗り逆三角
        '立体内

        Dim ND As Integer
        Dim X1P, Y1P, Y1, X1, Z1 As Double
        Dim PNT() As Point
        Dim I2, I1 As Integer

        P_BSELECTION()

        For ND = 1 To NDPLOT

            X1 = (XPLOT(ND) - XMINPLOT) * P_XRA * P_SCF + P_XS
            Y1 = (YPLOT(ND) - YMINPLOT) * P_YRA * P_SCF + P_YS
            Z1 = (ZPLOT(ND) - ZMINPLOT) * P_ZRA * P_SCF + P_ZS

            X1P = P_XORG + P3D_M11 * X1 + P3D_M12 * Y1 + P3D_M13 * Z1
            Y1P = P_YORG + P3D_M21 * X1 + P3D_M22 * Y1 + P3D_M23 * Z1

            I1 = CInt(Int(X1P))
            I2 = CInt(Int(P_H - Y1P))

            ' The base is at I2-4 and the tip at I2+7, so the triangle points down and is 12
            ' pixels wide.
            PNT = New Point() {New Point(I1 - 6, I2 - 4), New Point(I1 + 6, I2 - 4), New Point(I1, I2 + 7)}

            graph.FillPolygon(P_BCOLOR, PNT)

        Next ND

    End Sub

    '*****************************
    Sub PDPLOT3D(graph)
        '*****************************
        'プロットシンボル　塗りダイヤ
        '立体内

        Dim ND As Integer
        Dim X1P, Y1P, Y1, X1, Z1 As Double
        Dim PNT() As Point
        Dim I2, I1 As Integer

        P_BSELECTION()

        For ND = 1 To NDPLOT

            X1 = (XPLOT(ND) - XMINPLOT) * P_XRA * P_SCF + P_XS
            Y1 = (YPLOT(ND) - YMINPLOT) * P_YRA * P_SCF + P_YS
            Z1 = (ZPLOT(ND) - ZMINPLOT) * P_ZRA * P_SCF + P_ZS

            X1P = P_XORG + P3D_M11 * X1 + P3D_M12 * Y1 + P3D_M13 * Z1
            Y1P = P_YORG + P3D_M21 * X1 + P3D_M22 * Y1 + P3D_M23 * Z1

            I1 = CInt(Int(X1P))
            I2 = CInt(Int(P_H - Y1P))

            ' The four corners lie 5 pixels left, below, right and above the point, forming a
            ' diamond.
            PNT = New Point() {New Point(I1 - 5, I2), New Point(I1, I2 + 5), New Point(I1 + 5, I2), New Point(I1, I2 - 5)}

            graph.FillPolygon(P_BCOLOR, PNT)

        Next ND

    End Sub

    '*****************************
    Sub DCPLOT3D(graph)
        '*****************************
        '     CIRCLE
        '立体内

        Dim ND As Integer
        Dim X1P, Y1P, Y1, X1, Z1 As Double
        Dim I2, I1 As Integer

        ' This marker needs both the P_PKIND pen for its outline and the P_BCOLOR brush for its
        ' center dot.
        P_PSELECTION()
        P_BSELECTION()

        For ND = 1 To NDPLOT

            X1 = (XPLOT(ND) - XMINPLOT) * P_XRA * P_SCF + P_XS
            Y1 = (YPLOT(ND) - YMINPLOT) * P_YRA * P_SCF + P_YS
            Z1 = (ZPLOT(ND) - ZMINPLOT) * P_ZRA * P_SCF + P_ZS

            X1P = P_XORG + P3D_M11 * X1 + P3D_M12 * Y1 + P3D_M13 * Z1
            Y1P = P_YORG + P3D_M21 * X1 + P3D_M22 * Y1 + P3D_M23 * Z1

            I1 = CInt(Int(X1P))
            I2 = CInt(Int(P_H - Y1P))

            ' The drawing order matters: the white fill hides anything already drawn beneath, then
            ' the outline is added, then a 4-pixel dot in P_BCOLOR is placed at the center.
            graph.FillEllipse(Brushes.White, I1 - 5, I2 - 5, 10, 10)
            graph.DrawEllipse(P_PKIND, I1 - 5, I2 - 5, 10, 10)
            graph.FillEllipse(P_BCOLOR, I1 - 2, I2 - 2, 4, 4)

        Next ND

    End Sub

    '*****************************
    Sub GSYMBOLS(graph)
        '*****************************
        'ＳＹＭＢＯＬの実行

        Dim CF As Font
        Dim CB As SolidBrush
        Dim IX, IY As Integer

        ' A new font and brush are created on each call and disposed at the end of the routine.
        CF = New Font("MSゴシック 太字", 12)
        CB = New SolidBrush(Color.Black)
        IX = CInt(Int(P_XSTR))
        ' The Y value is flipped against P_H and then moved up by P_HS, because DrawString places
        ' the text by its top-left corner.
        IY = CInt(Int(P_H - P_YSTR - P_HS))

        graph.DrawString(D_SYMBOL, CF, CB, IX, IY)

        CF.Dispose()
        CB.Dispose()
    End Sub

    '*****************************
    Sub GSYMBOLVS(graph)
        '*****************************
        'ＳＹＭＢＯＬの実行　左回り９０度
        Dim CF As Font
        Dim CB As SolidBrush
        Dim d As Object

        CF = New Font("MSゴシック 太字", 12)
        CB = New SolidBrush(Color.Black)


        ' d is late-bound; only its Width is read, which is used to center the rotated text.
        d = graph.MeasureString(D_SYMBOL, CF)

        Dim IX As Integer = CInt(Int(P_XSTR))
        Dim IY As Integer = CInt(Int(P_H - P_YSTR - P_HS))

        ' With width 40 and IY=100, the origin moves to 120. After the rotation, the text runs
        ' upward from 120 to 80, so it is centered on IY.
        graph.TranslateTransform(IX, IY + d.Width / 2)
        graph.RotateTransform(-90)
        graph.DrawString(D_SYMBOL, CF, CB, 0, 0)
        ' The transforms are undone in reverse order so that later drawing on this Graphics object
        ' is not rotated or shifted.
        graph.RotateTransform(90)
        graph.TranslateTransform(-IX, -IY - d.Width / 2)

        CF.Dispose()
        CB.Dispose()
    End Sub

    '*****************************
    Sub DSYMBOL(graph)
        '*****************************
        'DATA IN SYMBOLの実行

        Dim CF As Font
        Dim CB As SolidBrush
        Dim IX, IY As Integer

        ' Same placement as GSYMBOLS, but with an 11-point font instead of 12.
        CF = New Font("MSゴシック 太字", 11)
        CB = New SolidBrush(Color.Black)
        IX = CInt(Int(P_XSTR))
        IY = CInt(Int(P_H - P_YSTR - P_HS))

        graph.DrawString(D_SYMBOL, CF, CB, IX, IY)


        CF.Dispose()
        CB.Dispose()
    End Sub


End Module
