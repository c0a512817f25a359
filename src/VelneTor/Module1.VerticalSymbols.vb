' Draws the global SYMBOL string vertically onto graph, one character at a time, each rotated -90
' degrees so the text reads bottom to top. The start point comes from PXSYMBOL, PYSYMBOL and the
' scale P_SCF. The markers "^", "_" and "@" in the string switch between normal, superscript,
' subscript and a shifted mode. Each mode has its own column and font. PY carries the upward
' position from one character to the next.
Partial Module Module1

    ''' <summary>
    ''' graph is late-bound and must provide MeasureString, TranslateTransform, RotateTransform and
    ''' DrawString. Each draw undoes its own translate and rotate, so the transform is restored
    ''' after every character.
    ''' </summary>
    Sub PSYMBOLV(ByVal graph)
        Dim SUP, SUB1, ZURE As Boolean
        SUP = False : SUB1 = False : ZURE = False
        Dim JPN As Boolean
        JPN = False
        Dim SUPSTARTED As Boolean
        SUPSTARTED = False
        Dim BFONT, KFONT As Font
        BFONT = New Font("MSゴシック", 12)
        KFONT = New Font("MSゴシック", 8)
        Dim BRUSH As New SolidBrush(Color.Black)
        ' All steps scale with P_SCF. SPC and SPCJ are the main-font steps, SPZJ and SPCK the
        ' small-font steps, and SPCZ a small per-letter adjustment.
        Dim SPC As Double = 0.285 * P_SCF
        Dim SPCZ As Double = 0.02 * P_SCF
        Dim SPCJ As Double = 0.52 * P_SCF
        Dim SPZJ As Double = 0.17 * P_SCF
        Dim SPCK As Double = 0.34 * P_SCF
        Dim TPX, BPX, SPX, ZPX As Integer
        ' Int truncates each column. With PXSYMBOL*P_SCF = 100, TPX=100, SPX=111 (subscript),
        ' ZPX=96 (superscript) and BPX=90 (shifted).
        Dim PX As Double = PXSYMBOL * P_SCF
        Dim SX As Double = PXSYMBOL * P_SCF + 11
        Dim ZX As Double = PXSYMBOL * P_SCF - 4
        Dim BX As Double = PXSYMBOL * P_SCF - 10
        TPX = Int(PX) : SPX = Int(SX) : ZPX = Int(ZX) : BPX = Int(BX)
        Dim TPY As Integer
        ' Page height minus the offsets turns a bottom-up position into a top-down one, so
        ' decreasing PY moves the text up the page.
        Dim PY As Double = P_H - PYSYMBOL * P_SCF - P_HS
        Dim SYMBOLMOJI As Integer = Len(SYMBOL)
        Dim I As Integer
        Dim MOJI As String
        ' This rewrites the global SYMBOL itself: ".5" becomes " 0.5" and "-.5" becomes "-0.5".
        ' The length is then taken again.
        If Left(SYMBOL, 1) = "." Then SYMBOL = " 0" & SYMBOL
        If Left(SYMBOL, 2) = "-." Then SYMBOL = "-0" & Right(SYMBOL, Len(SYMBOL) - 1)
        SYMBOLMOJI = Len(SYMBOL)
        For I = 1 To SYMBOLMOJI
            MOJI = Mid(SYMBOL, I, 1)
            If MOJI <> "^" And MOJI <> "_" And MOJI <> "@" Then
                If Not SUP And Not SUB1 And Not ZURE Then
                    ' These letters are drawn SPCZ higher, and the same amount is added back in
                    ' the advance below. Their net step is still SPC.
                    If MOJI = "i" Then PY = PY - SPCZ
                    If MOJI = "j" Then PY = PY - SPCZ
                    If MOJI = "f" Then PY = PY - SPCZ
                    If MOJI = "l" Then PY = PY - SPCZ
                    If MOJI = "t" Then PY = PY - SPCZ
                    If MOJI = "r" Then PY = PY - SPCZ
                    If MOJI = "I" Then PY = PY - SPCZ
                    TPY = Int(PY)
                    Dim WI As Object
                    WI = graph.MeasureString(MOJI, BFONT)
                    ' The offset of half the measured width, followed by the -90 rotation, centres
                    ' the glyph vertically on TPY.
                    graph.TranslateTransform(TPX, TPY + WI.Width / 2)
                    graph.RotateTransform(-90)
                    graph.DrawString(MOJI, BFONT, BRUSH, 0, 0)
                    graph.RotateTransform(90)
                    graph.TranslateTransform(-TPX, -TPY - WI.Width / 2)
                    ' A character that equals its wide conversion, such as a full-width one, gets
                    ' the larger SPCJ step. JPN records which step was used, for the shifted mode.
                    If StrConv(MOJI, VbStrConv.Wide, 0) = MOJI Then
                        PY = PY - SPCJ : JPN = True
                    Else
                        PY = PY - SPC
                        ' For m and w the step is SPC+SPCZ.
                        If MOJI = "m" Then PY = PY - SPCZ
                        If MOJI = "w" Then PY = PY - SPCZ
                        If MOJI = "i" Then PY = PY + SPCZ
                        If MOJI = "j" Then PY = PY + SPCZ
                        If MOJI = "f" Then PY = PY + SPCZ
                        If MOJI = "l" Then PY = PY + SPCZ
                        If MOJI = "t" Then PY = PY + SPCZ
                        If MOJI = "r" Then PY = PY + SPCZ
                        If MOJI = "I" Then PY = PY + SPCZ
                        JPN = False
                    End If
                End If
                If SUP Then
                    TPY = Int(PY)
                    Dim WJ As Object
                    WJ = graph.MeasureString(MOJI, KFONT)
                    graph.TranslateTransform(ZPX, TPY + WJ.Width / 2)
                    graph.RotateTransform(-90)
                    graph.DrawString(MOJI, KFONT, BRUSH, 0, 0)
                    graph.RotateTransform(90)
                    graph.TranslateTransform(-ZPX, -TPY - WJ.Width / 2)
                    If StrConv(MOJI, VbStrConv.Wide, 0) = MOJI Then
                        PY = PY - SPCK : JPN = True
                    Else : PY = PY - SPZJ : JPN = False
                    End If
                End If
                If SUB1 Then
                    TPY = Int(PY)
                    Dim WK As Object
                    WK = graph.MeasureString(MOJI, KFONT)
                    graph.TranslateTransform(SPX, TPY + WK.Width / 2)
                    graph.RotateTransform(-90)
                    graph.DrawString(MOJI, KFONT, BRUSH, 0, 0)
                    graph.RotateTransform(90)
                    graph.TranslateTransform(-SPX, -TPY - WK.Width / 2)
                    If StrConv(MOJI, VbStrConv.Wide, 0) = MOJI Then
                        PY = PY - SPCK : JPN = True
                    Else : PY = PY - SPZJ : JPN = False
                    End If
                End If
                If ZURE Then
                    ' Shifted mode first moves back down by the last step (SPCJ or SPC, chosen by
                    ' JPN). The character is then drawn beside the previous one at BPX.
                    If JPN Then PY = PY + SPCJ Else PY = PY + SPC
                    TPY = Int(PY)
                    Dim WZ As Object
                    WZ = graph.MeasureString(MOJI, BFONT)
                    graph.TranslateTransform(BPX, TPY + WZ.Width / 2)
                    graph.RotateTransform(-90)
                    graph.DrawString(MOJI, BFONT, BRUSH, 0, 0)
                    graph.RotateTransform(90)
                    graph.TranslateTransform(-BPX, -TPY - WZ.Width / 2)
                    If StrConv(MOJI, VbStrConv.Wide, 0) = MOJI Then
                        PY = PY - SPCJ : JPN = True
                    Else : PY = PY - SPC : JPN = False
                    End If
                End If
            End If
            If MOJI = "^" Then
                ' The first "^" enters superscript. A second "^" before any "@" enters shifted
                ' mode, because only "@" clears SUPSTARTED.
                If SUPSTARTED Then ZURE = True : SUP = False : SUB1 = False Else SUPSTARTED = True : ZURE = False : SUP = True : SUB1 = False
            End If
            ' "_" leaves SUPSTARTED as it is, so a later "^" can still enter shifted mode.
            If MOJI = "_" Then ZURE = False : SUP = False : SUB1 = True
            If MOJI = "@" Then
                ' Leaving superscript adds a 5-pixel gap that does not scale with P_SCF.
                If SUP Then PY = PY - 5
                ZURE = False : SUP = False : SUB1 = False : SUPSTARTED = False
            End If
        Next I
        BFONT.Dispose()
        KFONT.Dispose()
        BRUSH.Dispose()
    End Sub
End Module
