' Draws the text in D_SYMBOL as a vertical column: each character is rotated a quarter turn and
' placed upward from a start point derived from the module's page values, and inline markers
' switch between baseline, superscript, subscript and overlay columns. Two small routines stamp
' the current date and time as unpadded numbers at fixed positions. All three routines create
' their own font and brush and dispose of them before returning.
Partial Module Module1


    Sub GSYMBOLV(ByVal graph As Object)
        Dim count As Integer
        Dim line_character As String
        Dim supMode, subMode, overMode, supStarted, wasWide As Boolean
        Dim bigFont, smallFont As Font
        Dim brush As SolidBrush
        Dim narrowStep, adjustStep, smallWideStep, smallNarrowStep, wideStep As Double
        Dim yPos As Integer
        Dim xSub, xBase, xSup, xOver As Integer
        Dim yCur As Double
        Dim PX As Double

        supMode = False
        subMode = False
        overMode = False
        supStarted = False
        wasWide = False
        ' Both fonts and the brush are created on every call and disposed of at the end of the
        ' loop, so nothing is shared between calls.
        bigFont = New Font("MSゴシック 太字", 12)
        smallFont = New Font("MSゴシック 太字", 8)
        brush = New SolidBrush(Color.Black)
        ' Every advance scales with P_SCF; at P_SCF = 100 the steps are 28.5 narrow, 52 wide, 17
        ' and 34 for the small font, and 2 for the narrow-letter nudge.
        narrowStep = P_SCF * 0.285
        adjustStep = P_SCF * 0.02
        smallNarrowStep = P_SCF * 0.17
        smallWideStep = P_SCF * 0.34
        wideStep = P_SCF * 0.52

        ' Text runs up the page, so each drawn character lowers yCur by its advance.
        yCur = P_H - P_YSTR - P_HS          '座標計算で+でScaled 2014.2.5

        ' Subscripts sit 11 to the right of the baseline column, superscripts 4 to the left, and
        ' overlays 15 to the left.
        PX = P_XSTR
        xBase = Int(PX)     '記号欄
        xSub = Int(PX + 11)    '左列  '2014.2.1
        xSup = Int(PX - 4)    '右列  '2014.2.1
        xOver = Int(PX - 15)

        For count = 1 To Len(D_SYMBOL)

            line_character = Mid(D_SYMBOL, count, 1)

            ' The marker characters ^, _ and @ change mode only; they are never drawn and never
            ' move yCur.
            If line_character <> "^" And line_character <> "_" And line_character <> "@" Then
                If supMode = False And subMode = False And overMode = False Then
                    If line_character = "i" Then yCur = yCur - adjustStep
                    If line_character = "j" Then yCur = yCur - adjustStep
                    If line_character = "f" Then yCur = yCur - adjustStep
                    If line_character = "l" Then yCur = yCur - adjustStep
                    If line_character = "t" Then yCur = yCur - adjustStep
                    If line_character = "r" Then yCur = yCur - adjustStep
                    If line_character = "I" Then yCur = yCur - adjustStep
                    yPos = Int(yCur)
                    Dim textSize As Object = graph.MeasureString(line_character, bigFont)
                    ' After the -90 rotation a string runs upward from the origin, so the
                    ' half-width offset centres the glyph on yPos; at width 10 and yPos 400 it
                    ' spans 405 to 395.
                    graph.TranslateTransform(xBase, yPos + textSize.Width / 2)
                    graph.RotateTransform(-90)
                    graph.DrawString(line_character, bigFont, brush, 0, 0)
                    ' The rotation and translation are undone in reverse order, which restores the
                    ' transform the caller passed in, so the next glyph starts from the same
                    ' frame.
                    graph.RotateTransform(90)
                    graph.TranslateTransform(-xBase, -yPos - textSize.Width / 2)
                    ' A character that full-width conversion leaves unchanged takes the larger
                    ' advance. wasWide keeps that choice for the overlay mode.
                    If StrConv(line_character, VbStrConv.Wide) = line_character Then
                        yCur = yCur - wideStep
                        wasWide = True
                    Else
                        yCur = yCur - narrowStep
                        ' Worked through for "i" at yCur 500: it is drawn at 498, moves to 469.5,
                        ' and ends at 471.5, which is a net advance of 28.5.
                        If line_character = "i" Then yCur = yCur + adjustStep
                        If line_character = "j" Then yCur = yCur + adjustStep
                        If line_character = "f" Then yCur = yCur + adjustStep
                        If line_character = "l" Then yCur = yCur + adjustStep
                        If line_character = "t" Then yCur = yCur + adjustStep
                        If line_character = "r" Then yCur = yCur + adjustStep
                        If line_character = "I" Then yCur = yCur + adjustStep
                        wasWide = False
                    End If
                End If
                ' Each marker sets at most one of the three modes, so only one of these drawing
                ' blocks runs for any character.
                If supMode = True Then
                    yPos = Int(yCur)
                    Dim textSize As Object = graph.MeasureString(line_character, smallFont)
                    graph.TranslateTransform(xSup, yPos + textSize.Width / 2)
                    graph.RotateTransform(-90)
                    graph.DrawString(line_character, smallFont, brush, 0, 0)
                    graph.RotateTransform(90)
                    graph.TranslateTransform(-xSup, -yPos - textSize.Width / 2)
                    If StrConv(line_character, VbStrConv.Wide) = line_character Then
                        yCur = yCur - smallWideStep
                        wasWide = True
                    Else
                        yCur = yCur - smallNarrowStep
                        wasWide = False
                    End If
                End If
                If subMode = True Then
                    yPos = Int(yCur)
                    Dim textSize As Object = graph.MeasureString(line_character, smallFont)
                    graph.TranslateTransform(xSub, yPos + textSize.Width / 2)
                    graph.RotateTransform(-90)
                    graph.DrawString(line_character, smallFont, brush, 0, 0)
                    graph.RotateTransform(90)
                    graph.TranslateTransform(-xSub, -yPos - textSize.Width / 2)
                    If StrConv(line_character, VbStrConv.Wide) = line_character Then
                        yCur = yCur - smallWideStep
                        wasWide = True
                    Else
                        yCur = yCur - smallNarrowStep
                        wasWide = False
                    End If
                End If
                If overMode = True Then
                    ' An overlay first moves back up by one full-size step, chosen by wasWide from
                    ' the previous character, so it is drawn beside that character instead of
                    ' after it. This happens even when the previous character was a small one that
                    ' only advanced 17 or 34.
                    If wasWide = True Then yCur = yCur + wideStep Else yCur = yCur + narrowStep
                    yPos = Int(yCur)
                    Dim textSize As Object = graph.MeasureString(line_character, bigFont)
                    graph.TranslateTransform(xOver, yPos + textSize.Width / 2)
                    graph.RotateTransform(-90)
                    graph.DrawString(line_character, bigFont, brush, 0, 0)
                    graph.RotateTransform(90)
                    graph.TranslateTransform(-xOver, -yPos - textSize.Width / 2)
                    If StrConv(line_character, VbStrConv.Wide) = line_character Then
                        yCur = yCur - wideStep
                        wasWide = True
                    Else
                        yCur = yCur - narrowStep
                        wasWide = False
                    End If
                End If
            End If

            ' The first ^ after the start or after an @ opens superscript mode. A later ^ opens
            ' overlay mode, because _ does not clear supStarted, so "^a_b^c" puts c in the overlay
            ' column.
            If line_character = "^" Then
                If supStarted = True Then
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
            If line_character = "_" Then
                overMode = False
                supMode = False
                subMode = True
            End If
            If line_character = "@" Then
                ' Leaving superscript mode adds an extra 5-unit gap before the baseline resumes.
                If supMode = True Then yCur = yCur - 5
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


    ''' <summary>
    ''' Stamps today's date with no zero padding, so month 3 and day 7 end in "/3/7".
    ''' </summary>
    Sub PLOTDATE(ByVal graph As Object)
        Dim labelFont As Font
        Dim brush As SolidBrush
        Dim D_DATE As Date
        Dim DTL As String
        Dim YY, MM, DD As Integer


        labelFont = New Font("MSゴシック", 12)
        brush = New SolidBrush(Color.Black)

        D_DATE = DateTime.Now
        YY = D_DATE.Year
        MM = D_DATE.Month
        DD = D_DATE.Day
        DTL = YY.ToString + "/" + MM.ToString + "/" + DD.ToString

        graph.DrawString(DTL, labelFont, brush, 38, 10)
        labelFont.Dispose()
        brush.Dispose()
    End Sub

    ''' <summary>
    ''' Stamps the current time to the right of the date with no zero padding, so 9:05:03 appears as
    ''' "9:5:3".
    ''' </summary>
    Sub PLOTTIME(ByVal graph As Object)
        Dim labelFont As Font
        Dim brush As SolidBrush
        Dim D_DATE As Date
        Dim DTL As String
        Dim HH, MM, SS As Integer

        labelFont = New Font("MSゴシック", 12)
        brush = New SolidBrush(Color.Black)

        D_DATE = DateTime.Now
        HH = D_DATE.Hour
        MM = D_DATE.Minute
        SS = D_DATE.Second
        DTL = HH.ToString + ":" + MM.ToString + ":" + SS.ToString

        graph.DrawString(DTL, labelFont, brush, 110, 10)
        labelFont.Dispose()
        brush.Dispose()
    End Sub
End Module
