Partial Module Module1


    ''' <summary>
    ''' The graph parameter hides the module field of the same name and is late bound, so every
    ''' drawing call is resolved at run time.
    ''' </summary>
    Sub GSYMBOLV(ByVal graph As Object)
        Dim count As Integer
        Dim line_character As String
        Dim V_FLAGu, V_FLAGuv, V_FLAGp, V_FLAGe, SFLAG As Boolean
        Dim sig_font, sig_mojiF As Font
        Dim Wp As SolidBrush
        Dim can_symbol_s, can_symbol_w, can_t, can_g, can_symbol_h As Double
        Dim iX, iXg As Integer
        Dim iX_P As Integer
        Dim Rgt, Lfs, Rgs As Double
        Dim dx0, dy0, dx1, dy1, dx2, dy2, dx3 As Integer
        Dim ekraku, ekrakuzu As Double
        Dim PX As Double
        Dim PY, PXG As Integer
        Dim pnWday As String



        V_FLAGu = False
        V_FLAGuv = False
        V_FLAGp = False
        V_FLAGe = False
        SFLAG = False
        sig_font = New Font("MSゴシック 太字", 12)
        sig_mojiF = New Font("MSゴシック 太字", 8)
        Wp = New SolidBrush(Color.Black)
        can_symbol_s = P_SCF * 0.285
        can_symbol_w = P_SCF * 0.02
        can_g = P_SCF * 0.17
        can_t = P_SCF * 0.34
        can_symbol_h = P_SCF * 0.52

        ekraku = P_YSTR             'グラフスタート地点
        ' The label runs upward from the bottom of the graph, because decreasing y moves up the
        ' page. For example P_H 500, P_YSTR 40 and P_HS 60 give a start of 400.
        ekrakuzu = P_H - ekraku - P_HS          '座標計算で+でScaled 2014.2.5

        PX = P_XSTR
        ' The columns are fixed pixel offsets from P_XSTR: lower sub-labels at +11, the main
        ' glyphs at 0, upper sub-labels at -4 and the overlay mode at -15.
        Lfs = PX + 11
        Rgs = PX - 4
        Rgt = PX - 15
        dx1 = Int(PX)     '記号欄
        dx0 = Int(Lfs)    '左列  '2014.2.1
        dx2 = Int(Rgs)    '右列  '2014.2.1
        dx3 = Int(Rgt)

        ' Markup: the first "^" switches to upper sub-labels, a second "^" before "@" switches to
        ' the overlay mode, "_" switches to lower sub-labels and "@" returns to main glyphs. At
        ' most one of the three mode flags is ever true.
        For count = 1 To Len(D_SYMBOL)

            line_character = Mid(D_SYMBOL, count, 1)

            If line_character <> "^" And line_character <> "_" And line_character <> "@" Then
                If V_FLAGu = False And V_FLAGuv = False And V_FLAGp = False Then
                    If line_character = "i" Then ekrakuzu = ekrakuzu - can_symbol_w
                    If line_character = "j" Then ekrakuzu = ekrakuzu - can_symbol_w
                    If line_character = "f" Then ekrakuzu = ekrakuzu - can_symbol_w
                    If line_character = "l" Then ekrakuzu = ekrakuzu - can_symbol_w
                    If line_character = "t" Then ekrakuzu = ekrakuzu - can_symbol_w
                    If line_character = "r" Then ekrakuzu = ekrakuzu - can_symbol_w
                    If line_character = "I" Then ekrakuzu = ekrakuzu - can_symbol_w
                    iX = Int(ekrakuzu)
                    Dim sig_symbolS As Object = graph.MeasureString(line_character, sig_font)
                    ' The text is rotated -90 so it reads bottom to top. The transform is undone
                    ' in reverse order so the next glyph starts again from page coordinates.
                    graph.TranslateTransform(dx1, iX + sig_symbolS.Width / 2)
                    graph.RotateTransform(-90)
                    graph.DrawString(line_character, sig_font, Wp, 0, 0)
                    graph.RotateTransform(90)
                    graph.TranslateTransform(-dx1, -iX - sig_symbolS.Width / 2)
                    ' A character that full-width conversion leaves unchanged takes the larger
                    ' advance. SFLAG keeps that choice for the overlay mode.
                    If StrConv(line_character, VbStrConv.Wide) = line_character Then
                        ekrakuzu = ekrakuzu - can_symbol_h
                        SFLAG = True
                    Else
                        ekrakuzu = ekrakuzu - can_symbol_s
                        If line_character = "i" Then ekrakuzu = ekrakuzu + can_symbol_w
                        If line_character = "j" Then ekrakuzu = ekrakuzu + can_symbol_w
                        If line_character = "f" Then ekrakuzu = ekrakuzu + can_symbol_w
                        If line_character = "l" Then ekrakuzu = ekrakuzu + can_symbol_w
                        If line_character = "t" Then ekrakuzu = ekrakuzu + can_symbol_w
                        If line_character = "r" Then ekrakuzu = ekrakuzu + can_symbol_w
                        If line_character = "I" Then ekrakuzu = ekrakuzu + can_symbol_w
                        SFLAG = False
                    End If
                End If
                If V_FLAGu = True Then
                    iX = Int(ekrakuzu)
                    Dim sig_symbolS As Object = graph.MeasureString(line_character, sig_mojiF)
                    graph.TranslateTransform(dx2, iX + sig_symbolS.Width / 2)
                    graph.RotateTransform(-90)
                    graph.DrawString(line_character, sig_mojiF, Wp, 0, 0)
                    graph.RotateTransform(90)
                    graph.TranslateTransform(-dx2, -iX - sig_symbolS.Width / 2)
                    If StrConv(line_character, VbStrConv.Wide) = line_character Then
                        ' The sub-labels advance 0.34 (full width) or 0.17 (narrow) times P_SCF,
                        ' so they pack tighter than the main glyphs.
                        ekrakuzu = ekrakuzu - can_t
                        SFLAG = True
                    Else
                        ekrakuzu = ekrakuzu - can_g
                        SFLAG = False
                    End If
                End If
                If V_FLAGuv = True Then
                    iX = Int(ekrakuzu)
                    Dim sig_symbolS As Object = graph.MeasureString(line_character, sig_mojiF)
                    graph.TranslateTransform(dx0, iX + sig_symbolS.Width / 2)
                    graph.RotateTransform(-90)
                    graph.DrawString(line_character, sig_mojiF, Wp, 0, 0)
                    graph.RotateTransform(90)
                    graph.TranslateTransform(-dx0, -iX - sig_symbolS.Width / 2)
                    If StrConv(line_character, VbStrConv.Wide) = line_character Then
                        ekrakuzu = ekrakuzu - can_t
                        SFLAG = True
                    Else
                        ekrakuzu = ekrakuzu - can_g
                        SFLAG = False
                    End If
                End If
                If V_FLAGp = True Then
                    ' This steps back by the previous glyph's advance, so the overlay glyph sits
                    ' beside the main glyph it belongs to instead of below it.
                    If SFLAG = True Then ekrakuzu = ekrakuzu + can_symbol_h Else ekrakuzu = ekrakuzu + can_symbol_s
                    iX = Int(ekrakuzu)
                    Dim sig_symbolS As Object = graph.MeasureString(line_character, sig_font)
                    graph.TranslateTransform(dx3, iX + sig_symbolS.Width / 2)
                    graph.RotateTransform(-90)
                    graph.DrawString(line_character, sig_font, Wp, 0, 0)
                    graph.RotateTransform(90)
                    graph.TranslateTransform(-dx3, -iX - sig_symbolS.Width / 2)
                    If StrConv(line_character, VbStrConv.Wide) = line_character Then
                        ekrakuzu = ekrakuzu - can_symbol_h
                        SFLAG = True
                    Else
                        ekrakuzu = ekrakuzu - can_symbol_s
                        SFLAG = False
                    End If
                End If
            End If

            If line_character = "^" Then
                If V_FLAGe = True Then
                    V_FLAGp = True
                    V_FLAGu = False
                    V_FLAGuv = False
                Else
                    V_FLAGe = True
                    V_FLAGp = False
                    V_FLAGu = True
                    V_FLAGuv = False
                End If

            End If
            If line_character = "_" Then
                V_FLAGp = False
                V_FLAGu = False
                V_FLAGuv = True
            End If
            If line_character = "@" Then
                ' Leaving the upper sub-labels adds a fixed gap of 5 pixels before the next main
                ' glyph.
                If V_FLAGu = True Then ekrakuzu = ekrakuzu - 5
                V_FLAGp = False
                V_FLAGu = False
                V_FLAGuv = False
                V_FLAGe = False

            End If
        Next
        sig_font.Dispose()
        sig_mojiF.Dispose()
        Wp.Dispose()
    End Sub


    Sub PLOTDATE(ByVal graph As Object)
        Dim sig_font As Font
        Dim Wp As SolidBrush
        Dim D_DATE As Date
        Dim DTL As String
        Dim YY, MM, DD As Integer


        sig_font = New Font("MSゴシック", 12)
        Wp = New SolidBrush(Color.Black)

        D_DATE = DateTime.Now
        YY = D_DATE.Year
        MM = D_DATE.Month
        DD = D_DATE.Day
        ' Month and day are not zero padded, so the width of this string changes with the date.
        DTL = YY.ToString + "/" + MM.ToString + "/" + DD.ToString

        graph.DrawString(DTL, sig_font, Wp, 38, 10)
        sig_font.Dispose()
        Wp.Dispose()
    End Sub

    Sub PLOTTIME(ByVal graph As Object)
        Dim sig_font As Font
        Dim Wp As SolidBrush
        Dim D_DATE As Date
        Dim DTL As String
        Dim HH, MM, SS As Integer

        sig_font = New Font("MSゴシック", 12)
        Wp = New SolidBrush(Color.Black)

        D_DATE = DateTime.Now
        HH = D_DATE.Hour
        MM = D_DATE.Minute
        SS = D_DATE.Second
        ' The fields are not zero padded, so a minute of five prints as "5".
        DTL = HH.ToString + ":" + MM.ToString + ":" + SS.ToString

        ' This is a fixed pixel position to the right of the date stamp at x = 38.
        graph.DrawString(DTL, sig_font, Wp, 110, 10)
        sig_font.Dispose()
        Wp.Dispose()
    End Sub
End Module
