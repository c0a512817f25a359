' Draws the string D_SYMBOL onto a graphics object one character at a time, moving a horizontal
' pen position in steps scaled by P_SCF. The vertical position comes from P_H minus P_YSTR and
' P_HS. The characters '^', '_' and '@' are never drawn; they switch the mode instead. A first '^'
' starts superscript, and a second '^' before any '@' raises later characters over the previous
' one. '_' starts subscript and '@' returns to normal text. The module values P_XSTR, P_YSTR, P_H,
' P_HS, P_SCF and D_SYMBOL must be set before GSYMBOL is called.
Imports System.Math

Partial Module Module1

    'スケールファクター
    'A4面の縦
    '文字列の座標（左下）
    '文字列ー「記号」
#Region "サブルーチン・GSYMBOL(記号)"
    Public Sub GSYMBOL(ByVal graph)
        Dim DFont1, DFont2 As System.Drawing.Font
        Dim DBrush As System.Drawing.SolidBrush
        Dim DL_1 As Integer
        Dim O_SLEN As Double
        Dim O_SLEN_K As Double
        Dim O_KARI As Double
        Dim O_KARI_K As Double
        Dim O_KARI_M As Double

        Dim DPX As Double
        Dim DPX1 As Integer

        Dim SS_1 As String
        Dim B_FLG_SUP, B_FLG_SUB, B_FLG_KB, B_FLG_ZS As Boolean
        Dim B_FLG_HSJ As Boolean

        B_FLG_SUP = False
        B_FLG_SUB = False
        B_FLG_KB = False
        B_FLG_ZS = False

        B_FLG_HSJ = False

        'ﾌｫﾝﾄｻｲｽﾞ・通常文字用　/　添え字用
        DFont1 = New Font("MSゴシック", 12)
        DFont2 = New Font("MSゴシック", 8)
        DBrush = New SolidBrush(Color.Black)
        ' Advance widths scale with P_SCF. With P_SCF = 100, a half-width character advances 30, a
        ' full-width one 52, a small script character 17 or 34, and the narrow-letter nudge is 6.
        O_SLEN = 0.3 * P_SCF
        O_SLEN_K = 0.06 * P_SCF
        O_KARI = 0.52 * P_SCF
        O_KARI_K = 0.17 * P_SCF
        O_KARI_M = 0.34 * P_SCF

        DPX = P_XSTR
        Dim DPY, DPY2, DPY3, DPY4 As Integer
        Dim DPY_D, DPY2_D, DPY3_D, DPY4_D As Double
        ' Subtracting from P_H turns the vertical coordinate upside down. Superscript sits 4 units
        ' higher, raised overlays 15 units higher and subscript 11 units lower than the base line.
        DPY_D = P_H - P_YSTR - P_HS
        DPY2_D = P_H - P_YSTR - P_HS + 11 '添え字用
        DPY3_D = P_H - P_YSTR - P_HS - 4
        DPY4_D = P_H - P_YSTR - P_HS - 15

        ' Only the drawing coordinates are truncated to integers. DPX itself stays a Double, so
        ' rounding errors do not build up along the string.
        DPY = Int(DPY_D)
        DPY2 = Int(DPY2_D) '添え字用
        DPY3 = Int(DPY3_D)
        DPY4 = Int(DPY4_D)

        DL_1 = Len(D_SYMBOL)
        SS_1 = D_SYMBOL
        '印字処理（文字列）
        For L_1 = 1 To DL_1
            SS_1 = Mid(D_SYMBOL, L_1, 1)

            ' Mode characters skip drawing and only change the flags further down.
            If SS_1 <> "^" And SS_1 <> "_" And SS_1 <> "@" Then
                If B_FLG_SUP = False And B_FLG_SUB = False And B_FLG_ZS = False Then
                    ' Narrow letters are drawn shifted right by the nudge, and the same nudge is
                    ' taken back after drawing. With P_SCF = 100, "i" is drawn at DPX+6 and the
                    ' net advance is still 30.
                    If SS_1 = "i" Then DPX = DPX + O_SLEN_K
                    If SS_1 = "j" Then DPX = DPX + O_SLEN_K
                    If SS_1 = "f" Then DPX = DPX + O_SLEN_K
                    If SS_1 = "l" Then DPX = DPX + O_SLEN_K
                    If SS_1 = "t" Then DPX = DPX + O_SLEN_K
                    If SS_1 = "r" Then DPX = DPX + O_SLEN_K
                    If SS_1 = "I" Then DPX = DPX + O_SLEN_K '大文字i
                    DPX1 = Int(DPX)
                    '文字列印字
                    graph.DrawString(SS_1, DFont1, DBrush, DPX1, DPY)
                    ' A character is treated as full-width when converting it to wide form leaves
                    ' it unchanged.
                    If StrConv(SS_1, VbStrConv.Wide) = SS_1 Then
                        '全角であれば移行長さ0.52 
                        DPX = DPX + O_KARI
                        B_FLG_HSJ = True
                    Else
                        '半角であれば移行長さ0.3 
                        DPX = DPX + O_SLEN
                        ' "m" and "w" get an extra nudge, so with P_SCF = 100 they advance 36
                        ' instead of 30.
                        If SS_1 = "m" Then DPX = DPX + O_SLEN_K
                        If SS_1 = "w" Then DPX = DPX + O_SLEN_K
                        If SS_1 = "i" Then DPX = DPX - O_SLEN_K
                        If SS_1 = "j" Then DPX = DPX - O_SLEN_K
                        If SS_1 = "f" Then DPX = DPX - O_SLEN_K
                        If SS_1 = "l" Then DPX = DPX - O_SLEN_K
                        If SS_1 = "t" Then DPX = DPX - O_SLEN_K
                        If SS_1 = "r" Then DPX = DPX - O_SLEN_K
                        If SS_1 = "I" Then DPX = DPX - O_SLEN_K 'Ｉ
                        B_FLG_HSJ = False
                    End If
                End If
                '印字処理（添え字）
                If B_FLG_SUP = True Then
                    ' Superscript uses the small font. It advances half the normal widths,
                    ' roughly, so following script characters stay packed close together.
                    DPX1 = Int(DPX) '添え字の位置調整（Ｘ)
                    graph.DrawString(SS_1, DFont2, DBrush, DPX1, DPY3)
                    If StrConv(SS_1, VbStrConv.Wide) = SS_1 Then
                        '全角であれば移行長さ0.34
                        DPX = DPX + O_KARI_M
                        B_FLG_HSJ = True
                    Else
                        '半角であれば移行長さ0.17
                        DPX = DPX + O_KARI_K
                        B_FLG_HSJ = False
                    End If
                End If
                '印字処理（添え字）
                If B_FLG_SUB = True Then
                    DPX1 = Int(DPX) '添え字の位置調整（Ｘ)
                    'Ｙ座標は文字列用と異なる。
                    graph.DrawString(SS_1, DFont2, DBrush, DPX1, DPY2)
                    If StrConv(SS_1, VbStrConv.Wide) = SS_1 Then
                        '全角であれば移行長さ0.34
                        DPX = DPX + O_KARI_M
                        B_FLG_HSJ = True
                    Else
                        '半角であれば移行長さ0.17
                        DPX = DPX + O_KARI_K
                        B_FLG_HSJ = False
                    End If
                End If
                '印字処理（括弧閉じ)
                If B_FLG_ZS = True Then
                    '全角文字であれば移行量0.52 　半角であれば移行量0.3 
                    If B_FLG_HSJ = True Then
                        ' The pen steps back by the width of the character drawn last, which
                        ' B_FLG_HSJ records. The character is then drawn raised above that one and
                        ' the width is added back. Each character in this mode therefore sits on
                        ' top of its predecessor.
                        DPX = DPX - O_KARI
                    Else
                        DPX = DPX - O_SLEN
                    End If
                    DPX1 = Int(DPX) '文字の位置調整（Ｘ)
                    graph.DrawString(SS_1, DFont1, DBrush, DPX1, DPY4)
                    If StrConv(SS_1, VbStrConv.Wide) = SS_1 Then
                        '全角であれば移行長さ0.52
                        DPX = DPX + O_KARI
                        B_FLG_HSJ = True
                    Else
                        '半角であれば移行長さ0.3
                        DPX = DPX + O_SLEN
                        B_FLG_HSJ = False
                    End If
                End If

            End If
            If SS_1 = "^" Then
                ' B_FLG_KB remains set after a '_'. Because of this, a '^' that follows subscript
                ' also goes into overlay mode, unless an '@' comes between them.
                If B_FLG_KB = True Then
                    B_FLG_ZS = True
                    B_FLG_SUP = False
                    B_FLG_SUB = False
                Else
                    B_FLG_KB = True
                    B_FLG_ZS = False
                    B_FLG_SUP = True
                    B_FLG_SUB = False
                End If
            End If
            If SS_1 = "_" Then
                B_FLG_ZS = False
                B_FLG_SUP = False
                B_FLG_SUB = True
            End If
            ' '@' is the only character that clears B_FLG_KB, so a later '^' once again starts
            ' superscript.
            If SS_1 = "@" Then
                B_FLG_ZS = False
                B_FLG_SUP = False
                B_FLG_SUB = False
                B_FLG_KB = False
            End If
        Next

        ' The fonts and the brush are created on every call, so they are released here once the
        ' drawing is finished.
        DFont1.Dispose()
        DFont2.Dispose()
        DBrush.Dispose()
    End Sub
#End Region
End Module
