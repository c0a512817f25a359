' Draws a boxed legend onto a Graphics surface: it first draws a white rectangle with a black
' border, then for each entry it draws a text label through PSYMBOL and a line sample or marker
' chosen by a type keyword. It works through shared module state (SYMBOL, PXSYMBOL, PYSYMBOL,
' NUMPEN, PENTHICK). It saves that state on entry, overwrites it for each entry, and restores it
' at the end. Legend positions are given in plot units: they are scaled by P_SCF and measured
' upward, so screen y is taken as P_H minus the scaled value.
Partial Module Module1

    Sub PLEGEND(ByVal graph)
        Dim tsym As String, penold As Integer = PENTHICK
        Dim xslegend As Double, yslegend As Double
        Dim tgxcod As Integer, wgrid As Integer, hgrid As Integer
        Dim sx As Integer, sy As Integer, i As Integer
        Dim penbk As Pen = New Pen(Color.Black, 1)
        Dim sx0 As Integer, sy0 As Integer, sx1 As Integer
        Dim delx As Integer
        Dim ptriangle() As Point, sbullet() As Point, pdiamond() As Point
        Dim pftriangle() As Point, pfbullet() As Point, pfdiamond() As Point

        ' Save the caller's label text, label position and pen number, because the loop overwrites
        ' them for every entry.
        tsym = SYMBOL
        xslegend = PXSYMBOL
        yslegend = PYSYMBOL
        tgxcod = NUMPEN
        wgrid = Int(PLEGENDWIDTH * P_SCF)
        hgrid = Int(PLEGENDHEIGHT * P_SCF)
        sx0 = Int(PXLEGEND * P_SCF)
        ' The box's top edge in pixels is the flipped y of its upper unit edge; for example, with
        ' P_H=600, PYLEGEND=1, PLEGENDHEIGHT=2 and P_SCF=50, sy0 = 600 - 3*50 = 450.
        sy0 = Int(P_H - (PYLEGEND + PLEGENDHEIGHT) * P_SCF)
        graph.FillRectangle(Brushes.White, sx0, sy0, wgrid, hgrid)
        graph.DrawRectangle(penbk, sx0, sy0, wgrid, hgrid)
        ' Every label starts 1.2 units inside the box, just right of the sample area, which ends
        ' at 1.15 units.
        PXSYMBOL = PXLEGEND + 1.2

        ' Despite its name, delx is the absolute pixel x where line samples begin, 0.15 units
        ' inside the box; sx1 is where solid samples end and sx is the marker centre halfway
        ' between them.
        delx = Int((PXLEGEND + 0.15) * P_SCF)
        sx1 = Int((PXLEGEND + 1.15) * P_SCF)
        sx = Int((PXLEGEND + 0.65) * P_SCF)
        For i = 1 To NUMLEGEND
            SYMBOL = LEGENDSTRING(i)
            ' Rows are 0.55 units apart, and the first row sits 0.35 units above the box bottom;
            ' for example, entry 3 is at PYLEGEND + 1.45.
            PYSYMBOL = PYLEGEND + (i - 1) * 0.55 + 0.35
            PSYMBOL(graph)
            ' The same row height is converted to pixels so that the sample lines up with its
            ' label.
            sy = Int(P_H - (PYLEGEND + (i - 1) * 0.55 + 0.35) * P_SCF)
            NUMPEN = NUMPLEGEND(i)
            PENTHICK = NUMTLEGEND(i)
            ' Both selections run after NUMPEN and PENTHICK are set for this entry and before
            ' P_PKIND or P_BCOLOR are used to draw.
            P_PSELECTION()
            P_BSELECTION()

            ' The keyword tests are independent Ifs, so an unrecognised keyword leaves only the
            ' label drawn.
            If LMTYPE(i) = "SLINE" Then
                graph.DrawLine(P_PKIND, delx, sy, sx1, sy)
            End If

            If LMTYPE(i) = "BLINE" Then
                ' Dashed patterns use fixed pixel offsets covering 38 px whatever P_SCF is, while
                ' SLINE spans from delx to sx1 and so scales.
                graph.DrawLine(P_PKIND, delx, sy, delx + 10, sy)
                graph.DrawLine(P_PKIND, delx + 14, sy, delx + 24, sy)
                graph.DrawLine(P_PKIND, delx + 28, sy, delx + 38, sy)
            End If
            If LMTYPE(i) = "CLINE" Then
                graph.DrawLine(P_PKIND, delx, sy, delx + 15, sy)
                graph.DrawLine(P_PKIND, delx + 17, sy, delx + 21, sy)
                graph.DrawLine(P_PKIND, delx + 23, sy, delx + 38, sy)

            End If
            If LMTYPE(i) = "WLINE" Then
                graph.DrawLine(P_PKIND, delx, sy, delx + 12, sy)
                graph.DrawLine(P_PKIND, delx + 15, sy, delx + 17, sy)
                graph.DrawLine(P_PKIND, delx + 21, sy, delx + 23, sy)
                graph.DrawLine(P_PKIND, delx + 26, sy, delx + 38, sy)
            End If

            If LMTYPE(i) = "CPLOT" Then
                ' Hollow markers are filled white first so anything beneath them is hidden, then
                ' outlined with the entry's pen, roughly 10 px across.
                graph.FillEllipse(Brushes.White, sx - 5, sy - 5, 10, 10)
                graph.DrawEllipse(P_PKIND, sx - 5, sy - 5, 10, 10)
            End If
            If LMTYPE(i) = "TPLOT" Then
                ptriangle = New Point() {New Point(sx, sy - 6), New Point(sx - 5, sy + 4),
                                         New Point(sx + 5, sy + 4)}
                graph.FillPolygon(Brushes.White, ptriangle)
                graph.DrawPolygon(P_PKIND, ptriangle)
            End If
            If LMTYPE(i) = "RPLOT" Then
                graph.FillRectangle(Brushes.White, sx - 5, sy - 5, 10, 10)
                graph.DrawRectangle(P_PKIND, sx - 5, sy - 5, 10, 10)
            End If
            If LMTYPE(i) = "NPLOT" Then
                sbullet = New Point() {New Point(sx - 5, sy - 4), New Point(sx + 5, sy - 4),
                                       New Point(sx, sy + 7)}
                graph.FillPolygon(Brushes.White, sbullet)
                graph.DrawPolygon(P_PKIND, sbullet)
            End If
            If LMTYPE(i) = "DPLOT" Then
                pdiamond = New Point() {New Point(sx - 5, sy), New Point(sx, sy + 5),
                                        New Point(sx + 5, sy), New Point(sx, sy - 5)}
                graph.FillPolygon(Brushes.White, pdiamond)
                graph.DrawPolygon(P_PKIND, pdiamond)
            End If
            If LMTYPE(i) = "PPLOT" Then
                graph.DrawLine(P_PKIND, sx - 5, sy, sx + 5, sy)
                graph.DrawLine(P_PKIND, sx, sy - 5, sx, sy + 5)
            End If
            If LMTYPE(i) = "BPLOT" Then
                graph.DrawLine(P_PKIND, sx - 5, sy - 5, sx + 5, sy + 5)
                graph.DrawLine(P_PKIND, sx - 5, sy + 5, sx + 5, sy - 5)
            End If
            ' The P-prefixed keywords draw solid shapes in P_BCOLOR with no outline.
            If LMTYPE(i) = "PCPLOT" Then
                graph.FillEllipse(P_BCOLOR, sx - 5, sy - 5, 10, 10)
            End If
            If LMTYPE(i) = "PTPLOT" Then
                pftriangle = New Point() {New Point(sx, sy - 7), New Point(sx - 6, sy + 4),
                                          New Point(sx + 6, sy + 4)}
                graph.FillPolygon(P_BCOLOR, pftriangle)
            End If
            If LMTYPE(i) = "PRPLOT" Then
                graph.FillRectangle(P_BCOLOR, sx - 5, sy - 5, 10, 10)
            End If
            If LMTYPE(i) = "PNPLOT" Then
                pfbullet = New Point() {New Point(sx - 5, sy - 4), New Point(sx + 5, sy - 4),
                                        New Point(sx, sy + 7)}
                graph.FillPolygon(P_BCOLOR, pfbullet)
            End If
            If LMTYPE(i) = "PDPLOT" Then
                pfdiamond = New Point() {New Point(sx - 5, sy), New Point(sx, sy + 5),
                                         New Point(sx + 5, sy), New Point(sx, sy - 5)}
                graph.FillPolygon(P_BCOLOR, pfdiamond)
            End If
            ' DCPLOT draws a hollow circle with a 4 px filled dot at its centre.
            If LMTYPE(i) = "DCPLOT" Then
                graph.FillEllipse(Brushes.White, sx - 5, sy - 5, 10, 10)
                graph.DrawEllipse(P_PKIND, sx - 5, sy - 5, 10, 10)
                graph.FillEllipse(P_BCOLOR, sx - 2, sy - 2, 4, 4)
            End If
        Next i
        SYMBOL = tsym
        PXSYMBOL = xslegend
        PYSYMBOL = yslegend
        NUMPEN = tgxcod
        PENTHICK = penold
        ' The pen selection runs again so that the restored NUMPEN and PENTHICK are applied;
        ' P_BSELECTION is not re-run here.
        P_PSELECTION()

        ' Only the locally created border pen is disposed.
        penbk.Dispose()
    End Sub


End Module
