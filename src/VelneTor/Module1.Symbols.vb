' Draws text labels onto a caller-supplied graphics object and formats a number into a display
' string, with all inputs and outputs passed through module-level fields. HDSYMBOL draws D_SYMBOL
' once at a fixed offset. PNUMCHK turns P_NUMBER into the string P_CNM with P_NDC decimals and
' sets P_LNM to its length. PSYMBOL draws SYMBOL one character at a time and reads the markers ^,
' _ and @ as layout commands for superscript, subscript, overstrike and a return to the baseline.
' Vertical positions are flipped as P_H minus y minus P_HS, so a larger y value draws higher up.
Partial Module Module1

    Public Sub HDSYMBOL(graph As Object)
        Dim brush As SolidBrush
        Dim labelFont As Font = New Font("MSゴシック", 7.0F)
        brush = New SolidBrush(Color.Black)
        ' The position is truncated toward negative infinity before conversion, and the Y value is
        ' measured down from P_H with P_HS as a further offset.
        Dim xPos As Integer = CInt(Int(P_XSTR))
        Dim yPos As Integer = CInt(Int(P_H - P_YSTR - P_HS))
        graph.DrawString(D_SYMBOL, labelFont, brush, xPos, yPos)
        labelFont.Dispose()
        brush.Dispose()
    End Sub

    Public Sub PNUMCHK()
        Dim absValue As Double
        Dim exponent, diff, k As Integer
        ' This scales P_NUMBER in place, so the division by P_DVV happens again on each call while
        ' P_NCA is 1.
        If P_NCA = 1 Then P_NUMBER = P_NUMBER / P_DVV
        absValue = Math.Abs(P_NUMBER)
        If absValue < 0.00000001 Then
            absValue = 0
            P_NUMBER = 0
        End If
        P_CNM = Str(absValue)
        ' This adds one unit of the digit just past the kept decimals, so that a value stored just
        ' under a decimal boundary is not cut one digit short by the truncation below.
        absValue = absValue + 10 ^ (-P_NDC - 1)
        P_CNM = Str(absValue)
        ' For a non-negative value Str puts a leading space where the sign would go, and these two
        ' lines remove it.
        P_LNM = Len(P_CNM) - 1
        P_CNM = Right(P_CNM, P_LNM)
        If absValue < 0.00001 Then
            exponent = 0
        Else
            ' Str writes fractions without a leading zero, for example " .5", so a "0" is put in
            ' front here.
            If absValue < 0.9999999 And Left(P_CNM, 1) = "." Then P_CNM = "0" & P_CNM
            ' The exponent is taken as the number of integer digits minus one, and the length
            ' arithmetic below depends on this.
            exponent = CInt(Int(Math.Log(absValue) / P_LD))
            If exponent < 0 Then exponent = 0
        End If
        P_LNM = Len(P_CNM)
        ' A whole number comes from Str with no decimal point, so ".0" is added to give the
        ' "int.frac" form that the diff calculation needs.
        If P_LNM < exponent + 3 Then
            P_LNM = P_LNM + 2
            P_CNM = P_CNM & ".0"
        End If
        ' Diff is the number of fraction digits beyond P_NDC. For example, 3.14159 with P_NDC 2
        ' becomes "3.14259" (length 7, exponent 0), so diff is 7-0-2-2=3 and Left keeps "3.14".
        diff = P_LNM - exponent - 2 - P_NDC
        If diff < 0 Then
            For k = 1 To Math.Abs(diff)
                P_CNM = P_CNM & "0"
            Next
        ElseIf diff > 0 Then
            P_CNM = Left(P_CNM, P_LNM - diff)
        End If
        If P_NUMBER < 0 Then P_CNM = "-" & P_CNM
        P_LNM = Len(P_CNM)
        ' With no decimals the string ends in a bare point, for example "5.0" is cut to "5." and
        ' then to "5".
        If P_NDC = 0 Then
            P_LNM = P_LNM - 1
            P_CNM = Left(P_CNM, P_LNM)
        End If
    End Sub

    Public Sub PSYMBOL(graph As Object)
        Dim brush As SolidBrush
        Dim bigFont, smallFont As Font
        Dim idx As Integer
        Dim supStarted, subMode, overMode As Boolean
        Dim supMode As Boolean = False
        subMode = False
        overMode = False
        Dim wasWide As Boolean = False
        supStarted = False
        bigFont = New Font("MSゴシック", 12.0F)
        smallFont = New Font("MSゴシック", 8.0F)
        brush = New SolidBrush(Color.Black)
        ' All advance widths scale with P_SCF. These are the full-size narrow and wide steps, the
        ' small-font steps, and the nudge for thin or broad Latin letters.
        Dim narrowStep As Double = 0.3 * P_SCF
        Dim adjustStep As Double = 0.06 * P_SCF
        Dim smallNarrowStep, smallWideStep As Double
        Dim wideStep As Double = 0.52 * P_SCF
        smallNarrowStep = 0.17 * P_SCF
        smallWideStep = 0.34 * P_SCF
        Dim xPos As Integer
        Dim xCur As Double = PXSYMBOL * P_SCF
        Dim yBase, ySub, yOver, ySup As Integer
        Dim yBaseD As Double = P_H - PYSYMBOL * P_SCF - P_HS
        ' The subscript drops 11 pixels, the superscript rises 4 pixels, and the overstrike line
        ' rises 10 pixels relative to the baseline.
        Dim ySubD As Double = P_H - PYSYMBOL * P_SCF - P_HS + 11
        Dim yOverD As Double
        Dim ySupD As Double = P_H - PYSYMBOL * P_SCF - P_HS - 4
        yOverD = P_H - PYSYMBOL * P_SCF - P_HS - 10
        yBase = CInt(Int(yBaseD))
        ySub = CInt(Int(ySubD))
        ySup = CInt(Int(ySupD))
        yOver = CInt(Int(yOverD))
        Dim symLen As Integer = Len(SYMBOL)
        Dim ch As String = SYMBOL
        ' A leading decimal point gets a zero in front, and so does "-.". This rewrites the shared
        ' SYMBOL field itself.
        If Left(ch, 1) = "." Then SYMBOL = " 0" & ch
        If Left(ch, 2) = "-." Then SYMBOL = "-0" & Right(ch, Len(ch) - 1)
        symLen = Len(SYMBOL)
        For idx = 1 To symLen
            ch = Mid(SYMBOL, idx, 1)
            ' The marker characters are not drawn. They only switch the mode in the blocks below.
            If ch <> "^" And ch <> "_" And ch <> "@" Then
                If Not supMode And Not subMode And Not overMode Then
                    ' Thin letters are moved right before drawing and the same amount is taken off
                    ' afterwards, so their net advance stays narrowStep.
                    If ch = "i" Then xCur = xCur + adjustStep
                    If ch = "j" Then xCur = xCur + adjustStep
                    If ch = "f" Then xCur = xCur + adjustStep
                    If ch = "l" Then xCur = xCur + adjustStep
                    If ch = "t" Then xCur = xCur + adjustStep
                    If ch = "r" Then xCur = xCur + adjustStep
                    If ch = "I" Then xCur = xCur + adjustStep
                    xPos = CInt(Int(xCur))
                    graph.DrawString(ch, bigFont, brush, xPos, yBase)
                    ' A character that StrConv leaves unchanged in full-width form is treated as
                    ' wide.
                    If StrConv(ch, VbStrConv.Wide) = ch Then
                        xCur = xCur + wideStep
                        wasWide = True
                    Else
                        xCur = xCur + narrowStep
                        If ch = "m" Then xCur = xCur + adjustStep
                        If ch = "w" Then xCur = xCur + adjustStep
                        If ch = "i" Then xCur = xCur - adjustStep
                        If ch = "j" Then xCur = xCur - adjustStep
                        If ch = "f" Then xCur = xCur - adjustStep
                        If ch = "l" Then xCur = xCur - adjustStep
                        If ch = "t" Then xCur = xCur - adjustStep
                        If ch = "r" Then xCur = xCur - adjustStep
                        If ch = "I" Then xCur = xCur - adjustStep
                        wasWide = False
                    End If
                End If
                If supMode Then
                    xPos = CInt(Int(xCur))
                    graph.DrawString(ch, smallFont, brush, xPos, ySup)
                    If StrConv(ch, VbStrConv.Wide) = ch Then
                        xCur = xCur + smallWideStep
                        wasWide = True
                    Else
                        xCur = xCur + smallNarrowStep
                        wasWide = False
                    End If
                End If
                If subMode Then
                    xPos = CInt(Int(xCur))
                    graph.DrawString(ch, smallFont, brush, xPos, ySub)
                    If StrConv(ch, VbStrConv.Wide) = ch Then
                        xCur = xCur + smallWideStep
                        wasWide = True
                    Else
                        xCur = xCur + smallNarrowStep
                        wasWide = False
                    End If
                End If
                If overMode Then
                    ' Overstrike moves back by the previous character's full-size step so the new
                    ' glyph lands above it.
                    If wasWide Then
                        xCur = xCur - wideStep
                    Else
                        xCur = xCur - narrowStep
                    End If
                    xPos = CInt(Int(xCur))
                    graph.DrawString(ch, bigFont, brush, xPos, yOver)
                    If StrConv(ch, VbStrConv.Wide) = ch Then
                        xCur = xCur + wideStep
                        wasWide = True
                    Else
                        xCur = xCur + narrowStep
                        wasWide = False
                    End If
                End If
            End If
            If ch = "^" Then
                ' The first ^ starts a superscript. A second ^ before any @ switches to overstrike
                ' instead.
                If supStarted Then
                    overMode = True
                    supMode = False
                    subMode = False
                Else
                    supStarted = True
                    overMode = False
                    supMode = True
                    subMode = False
                End If
            End If
            If ch = "_" Then
                overMode = False
                supMode = False
                subMode = True
            End If
            ' @ returns to the baseline and clears supStarted so that the next ^ starts a
            ' superscript again. The _ marker does not clear it.
            If ch = "@" Then
                overMode = False
                supMode = False
                subMode = False
                supStarted = False
            End If
        Next
        bigFont.Dispose()
        smallFont.Dispose()
        brush.Dispose()
    End Sub
End Module
