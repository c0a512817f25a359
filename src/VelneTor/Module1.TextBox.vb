Option Strict Off
Option Explicit On
Imports System.Math

Partial Module Module1

    Sub PBOXSTR(ByVal graph) 'This subroutine draws the text box in the picture

        Dim TSYMBOL As String 'temporary variables to store current values
        Dim TPXSYMBOL, TPYSYMBOL As Double
        Dim PXI, PWIDTH, PYI, PHEIGHT As Integer
        Dim PBOXPEN As New Pen(Color.Black, 1) 'pen to draw the borders of the box
        Dim M As Integer

        TSYMBOL = SYMBOL 'save the current settings
        TPXSYMBOL = PXSYMBOL
        TPYSYMBOL = PYSYMBOL
        PWIDTH = Int(PBOXWIDTH * P_SCF) 'find the pixel width of the box
        PHEIGHT = Int(PBOXHEIGHT * P_SCF) 'and the pixel height of the box
        PXI = Int(PXBOXSTR * P_SCF) 'find the pixel x coordinate of the upper left corner
        ' Drawing y grows upward, so the box's top edge (PYBOXSTR + PBOXHEIGHT) is scaled and
        ' subtracted from P_H. For example, P_H=400, PYBOXSTR=2, PBOXHEIGHT=1 and P_SCF=50 give
        ' 250.
        PYI = Int(P_H - (PYBOXSTR + PBOXHEIGHT) * P_SCF) 'and the pixel y coordinate of the upper left corner
        graph.FillRectangle(Brushes.White, PXI, PYI, PWIDTH, PHEIGHT)
        graph.DrawRectangle(PBOXPEN, PXI, PYI, PWIDTH, PHEIGHT) 'draw the borders of the box

        PXSYMBOL = PXBOXSTR + 0.15 'x coordinate of the strings in the box
        ' BOXSTRING is read from index 1, so it needs at least NUMPBOXSTR + 1 elements. A count of
        ' zero draws only the empty box.
        For M = 1 To NUMPBOXSTR
            SYMBOL = BOXSTRING(M) 'each of the strings that will appear in the box
            ' Lines are spaced 0.55 units apart, starting 0.35 units from PYBOXSTR. M=3 gives
            ' PYBOXSTR + 1.45.
            PYSYMBOL = PYBOXSTR + (M - 1) * 0.55 + 0.35 'y coordinate of each string in the box
            PSYMBOL(graph) 'place the string
        Next M
        SYMBOL = TSYMBOL
        PXSYMBOL = TPXSYMBOL
        PYSYMBOL = TPYSYMBOL
        PBOXPEN.Dispose()
    End Sub

End Module
