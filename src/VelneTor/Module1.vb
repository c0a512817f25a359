' Keeps the shared state and setup routines for a pen-plotter style drawing layer on a Graphics
' surface. PLOTS resets the surface, pen, brush, scale factor and 3D projection. The scale
' routines then turn axis settings given in plot units (origin, start, end and the data MIN/MAX
' range) into drawing coordinates by multiplying by P_SCF, and store the results in the P_ fields
' that drawing code reads. A log-scaled axis needs both its scale routine and the matching
' conversion of XPLOT or YPLOT. Pen and brush selection replace the shared P_PKIND and P_BCOLOR
' objects, disposing the old one first.
Public Partial Module Module1

#Region "Variables"

#Region "2DPlot"

    ''' <summary>
    ''' Point buffers of 40001 elements; the log conversion loops use indices 1 to NDPLOT, so index
    ''' 0 is not touched by them.
    ''' </summary>
    Public XPLOT(40000) As Double
    Public YPLOT(40000) As Double
    Public ZPLOT(40000) As Double
    ''' <summary>
    ''' Polygon vertex buffers of 1011 elements each.
    ''' </summary>
    Public XPOLYGON(1010) As Double
    Public YPOLYGON(1010) As Double
    Public ZPOLYGON(1010) As Double
    ''' <summary>
    ''' PLOTS sets this to False once the surface has been prepared.
    ''' </summary>
    Public graphIsReleased As Boolean = True
    Public graph As Graphics


    ''' <summary>
    ''' Natural log of 10; dividing Math.Log by it gives a base-10 log, e.g. Math.Log(1000) / P_LD =
    ''' 3.
    ''' </summary>
    Public P_LD As Double = Math.Log(10.0)
    Public P_page As Integer

    Public PAI As Double = Math.PI
    Public PAI2 As Double = PAI * 2
    ''' <summary>
    ''' Degree-to-radian factor, with RD as its inverse: 90 * DR = PI / 2 and PI / 2 * RD = 90.
    ''' </summary>
    Public DR As Double = PAI / 180.0#
    Public RD As Double = 180.0# / PAI
    Public P_THICK As Integer
    Public X0PLOT As Double
    Public Y0PLOT As Double
    Public XSPLOT As Double
    Public YSPLOT As Double
    Public X0APLOT As Double
    Public XFPLOT As Double
    Public YFPLOT As Double
    Public Z0PLOT As Double
    Public ZSPLOT As Double
    Public ZFPLOT As Double

    Public NXPLOT As Integer
    Public NYPLOT As Integer
    Public NVXPLOT As Integer
    Public NVYPLOT As Integer
    Public NDXPLOT As Integer
    Public NDYPLOT As Integer
    Public NZPLOT As Integer
    Public NVZPLOT As Integer
    Public NDZPLOT As Integer

    Public XMINPLOT As Double
    Public YMINPLOT As Double
    Public XMAXPLOT As Double
    Public YMAXPLOT As Double
    Public ZMINPLOT As Double
    Public ZMAXPLOT As Double
    Public XANAME As String
    Public YANAME As String
    Public ZANAME As String
    Public XORG3D As Double
    Public YORG3D As Double
    Public NUMPEN As Integer
    Public NDPLOT As Integer
    ''' <summary>
    ''' Drawing units per plot unit; PLOTS sets it to 38, and every SPSCALE position is a plot-unit
    ''' value times this.
    ''' </summary>
    Public P_SCF As Double
    Public P_H As Double
    Public P_HS As Double
    Public P_X0 As Double
#End Region


#Region "PlotVariables"
    Public P_Y0 As Double
    Public P_XS As Double
    Public P_YS As Double
    Public P_XF As Double
    Public P_YF As Double
    Public P_XL As Double
    Public P_YL As Double
    Public P_Z0 As Double
    Public P_ZS As Double
    Public P_ZF As Double
    Public P_ZL As Double
    Public P_XD As Double
    Public P_YD As Double
    Public P_XRA As Double
    Public P_YRA As Double
    Public P_ZD As Double
    Public P_ZRA As Double
    Public P_XORG As Double
    Public P_YORG As Double
    Public P_NXVL As Integer
    Public P_NYVL As Integer
    Public P_NZVL As Integer
    Public P_XSTR As Double
    Public P_YSTR As Double
    Public P_COLOR As Long
    Public PXSYMBOL As Double
    Public PYSYMBOL As Double
    Public SYMBOL As String
    Public P_NUMBER As Double
    Public P_DVV As Double
    Public P_NCA As Integer
    Public P_NDC As Integer
    Public P_LNM As Integer
    Public P_LCD As Integer
    Public PENTHICK As Integer
    Public NDPOLYGON As Integer
    Public NUMPOLYGON As Integer
    Public P_CNM As String
    Public D_SYMBOL As String
    Public Line_style As Integer
    Public Line_width As Integer
    Public PLXMAXP As Integer
    Public PLXMINP As Integer
    Public PLYMAXP As Integer
    Public PLYMINP As Integer
#End Region

#Region "P3D"
    ''' <summary>
    ''' Chooses which coefficient set PROJECTIONMETHOD loads; only 0 to 3 change the coefficients.
    ''' </summary>
    Public P3D_PRJ As Integer = 0
    ''' <summary>
    ''' Six projection coefficients in two rows of three, filled by PROJECTIONMETHOD from P3D_PRJ.
    ''' </summary>
    Public P3D_M11 As Double
    Public P3D_M12 As Double
    Public P3D_M13 As Double
    Public P3D_M21 As Double
    Public P3D_M22 As Double
    Public P3D_M23 As Double
#End Region

#Region "PlotBoxLegend"

    Public PXBOXSTR As Double
    Public PYBOXSTR As Double
    Public PBOXWIDTH As Double
    Public PBOXHEIGHT As Double
    ''' <summary>
    ''' Fixed capacity of 21 strings, indices 0 to 20; the legend arrays below have the same size.
    ''' </summary>
    Public BOXSTRING(20) As String
    Public NUMPBOXSTR As Integer
    Public PXLEGEND As Double
    Public PYLEGEND As Double
    Public PLEGENDWIDTH As Double
    Public PLEGENDHEIGHT As Double
    Public LEGENDSTRING(20) As String
    Public NUMLEGEND As Integer
    Public LMTYPE(20) As String
    Public NUMPLEGEND(20) As String
    Public NUMTLEGEND(20) As String
    Public NUMCLEGEND(20) As String

#End Region

#End Region


#Region "Subroutines"

    ''' <summary>
    ''' graph has no declared type, so Clear is late bound. P_H becomes 18 * 38 = 684 drawing units,
    ''' and the pen and brush start as black before any selection call.
    ''' </summary>
    Public Sub PLOTS(ByVal graph)

        graph.Clear(Color.White)

        If P_PKIND IsNot Nothing Then P_PKIND.Dispose()
        P_PKIND = New Pen(Color.Black, 1)


        If P_BCOLOR IsNot Nothing Then P_BCOLOR.Dispose()
        P_BCOLOR = New SolidBrush(Color.Black)

        P_SCF = 38
        P_H = 18 * P_SCF
        P_HS = 10

        ' Resetting to 0 before PROJECTIONMETHOD always leaves the isometric coefficients in place
        ' after PLOTS.
        P3D_PRJ = 0
        PROJECTIONMETHOD()

        PENTHICK = 1
        NUMPEN = 1
        NUMPOLYGON = 1
        PXSYMBOL = 0
        PYSYMBOL = 0
        SYMBOL = " "
        graphIsReleased = False

    End Sub

    ''' <summary>
    ''' PENTHICK 1, 2, 3, 4 give widths 2, 1, 5, 3; any other value keeps the previous P_THICK. A
    ''' NUMPEN outside 0 to 7 leaves the current pen neither disposed nor replaced.
    ''' </summary>
    Public Sub P_PSELECTION()
        If PENTHICK = 1 Then P_THICK = 2
        If PENTHICK = 2 Then P_THICK = 1
        If PENTHICK = 3 Then P_THICK = 5
        If PENTHICK = 4 Then P_THICK = 3
        ' The old pen is disposed only when one of the branches below will create its replacement,
        ' so P_PKIND never refers to a disposed pen after this call.
        If NUMPEN >= 0 And NUMPEN <= 7 And P_PKIND IsNot Nothing Then P_PKIND.Dispose()
        If NUMPEN = 0 Then P_PKIND = New Pen(Color.White, P_THICK)
        If NUMPEN = 1 Then P_PKIND = New Pen(Color.Blue, P_THICK)
        If NUMPEN = 2 Then P_PKIND = New Pen(Color.Red, P_THICK)
        If NUMPEN = 3 Then P_PKIND = New Pen(Color.Magenta, P_THICK)
        If NUMPEN = 4 Then P_PKIND = New Pen(Color.LimeGreen, P_THICK)
        If NUMPEN = 5 Then P_PKIND = New Pen(Color.Yellow, P_THICK)
        If NUMPEN = 6 Then P_PKIND = New Pen(Color.Cyan, P_THICK)
        If NUMPEN = 7 Then P_PKIND = New Pen(Color.Black, P_THICK)
    End Sub

    ''' <summary>
    ''' Brush counterpart of P_PSELECTION, with the same 0 to 7 colour table keyed on NUMPEN; other
    ''' values keep the current brush.
    ''' </summary>
    Public Sub P_BSELECTION()
        If NUMPEN >= 0 And NUMPEN <= 7 And P_BCOLOR IsNot Nothing Then P_BCOLOR.Dispose()
        If NUMPEN = 0 Then P_BCOLOR = New SolidBrush(Color.White)
        If NUMPEN = 1 Then P_BCOLOR = New SolidBrush(Color.Blue)
        If NUMPEN = 2 Then P_BCOLOR = New SolidBrush(Color.Red)
        If NUMPEN = 3 Then P_BCOLOR = New SolidBrush(Color.Magenta)
        If NUMPEN = 4 Then P_BCOLOR = New SolidBrush(Color.LimeGreen)
        If NUMPEN = 5 Then P_BCOLOR = New SolidBrush(Color.Yellow)
        If NUMPEN = 6 Then P_BCOLOR = New SolidBrush(Color.Cyan)
        If NUMPEN = 7 Then P_BCOLOR = New SolidBrush(Color.Black)
    End Sub

    ''' <summary>
    ''' Same colour table as P_BSELECTION but keyed on NUMPOLYGON, for polygon fills; it shares and
    ''' replaces the same P_BCOLOR.
    ''' </summary>
    Public Sub P_BPSELECTION()
        If NUMPOLYGON >= 0 And NUMPOLYGON <= 7 And P_BCOLOR IsNot Nothing Then P_BCOLOR.Dispose()
        If NUMPOLYGON = 0 Then P_BCOLOR = New SolidBrush(Color.White)
        If NUMPOLYGON = 1 Then P_BCOLOR = New SolidBrush(Color.Blue)
        If NUMPOLYGON = 2 Then P_BCOLOR = New SolidBrush(Color.Red)
        If NUMPOLYGON = 3 Then P_BCOLOR = New SolidBrush(Color.Magenta)
        If NUMPOLYGON = 4 Then P_BCOLOR = New SolidBrush(Color.LimeGreen)
        If NUMPOLYGON = 5 Then P_BCOLOR = New SolidBrush(Color.Yellow)
        If NUMPOLYGON = 6 Then P_BCOLOR = New SolidBrush(Color.Cyan)
        If NUMPOLYGON = 7 Then P_BCOLOR = New SolidBrush(Color.Black)
    End Sub

    ''' <summary>
    ''' Linear scaling for both axes. Example: XSPLOT=0, XFPLOT=10, XMINPLOT=0, XMAXPLOT=100,
    ''' NXPLOT=10 gives P_XL=380, P_XD=38 drawing units per division and P_XRA=0.1 plot units per
    ''' data unit (P_XRA is not multiplied by P_SCF).
    ''' </summary>
    Public Sub PSCALE()
        SPSCALE()
        P_XD = P_XL / NXPLOT
        P_YD = P_YL / NYPLOT
        P_XRA = Math.Abs((XFPLOT - XSPLOT) / (XMAXPLOT - XMINPLOT))
        P_YRA = Math.Abs((YFPLOT - YSPLOT) / (YMAXPLOT - YMINPLOT))

        ' A non-positive label step defaults to the division count, which makes P_NXVL equal 1 and
        ' keeps the division below from using zero.
        If NVXPLOT <= 0 Then NVXPLOT = NXPLOT
        If NVYPLOT <= 0 Then NVYPLOT = NYPLOT

        ' Int truncates, e.g. 10 divisions with NVXPLOT=4 gives P_NXVL=2.
        P_NXVL = Int(NXPLOT / NVXPLOT)
        P_NYVL = Int(NYPLOT / NVYPLOT)
    End Sub

    ''' <summary>
    ''' The origin is added to start and end before scaling; lengths use Abs, so a reversed axis
    ''' still gets a positive length. Example: X0PLOT=2, XSPLOT=0, XFPLOT=10 gives P_XS=76,
    ''' P_XF=456, P_XL=380.
    ''' </summary>
    Public Sub SPSCALE()
        P_X0 = X0PLOT * P_SCF
        P_Y0 = Y0PLOT * P_SCF
        P_XS = (X0PLOT + XSPLOT) * P_SCF
        P_YS = (Y0PLOT + YSPLOT) * P_SCF
        P_XF = (X0PLOT + XFPLOT) * P_SCF
        P_YF = (Y0PLOT + YFPLOT) * P_SCF
        P_XL = Math.Abs(XFPLOT - XSPLOT) * P_SCF
        P_YL = Math.Abs(YFPLOT - YSPLOT) * P_SCF
    End Sub

    ''' <summary>
    ''' Log x, linear y. The decade exponents come from Log10 plus 0.1 then Int, so a result such as
    ''' 2.9999999 still becomes 3. XMINPLOT=1, XMAXPLOT=1000 become 0 and 3, so NXPLOT=3 divisions
    ''' of P_XL/3 each. XMINPLOT and XMAXPLOT are overwritten with exponents, so they must hold data
    ''' values again before another call.
    ''' </summary>
    Public Sub LNPSCALE()
        SPSCALE()
        PLXMINP = Int(Math.Log(XMINPLOT) / P_LD + 0.1)
        XMINPLOT = PLXMINP
        PLXMAXP = Int(Math.Log(XMAXPLOT) / P_LD + 0.1)
        XMAXPLOT = PLXMAXP
        P_XRA = Math.Abs((XFPLOT - XSPLOT) / (PLXMAXP - PLXMINP))
        P_YRA = Math.Abs((YFPLOT - YSPLOT) / (YMAXPLOT - YMINPLOT))

        ' Only y needs the label-step default; x divisions are whole decades.
        If NVYPLOT <= 0 Then NVYPLOT = NYPLOT
        P_NXVL = PLXMAXP - PLXMINP
        NXPLOT = P_NXVL
        P_NYVL = Int(NYPLOT / NVYPLOT)
        P_XD = P_XL / NXPLOT
        P_YD = P_YL / NYPLOT

    End Sub

    ''' <summary>
    ''' Mirror of LNPSCALE: linear x, log y, with YMINPLOT and YMAXPLOT overwritten by their decade
    ''' exponents.
    ''' </summary>
    Public Sub NLPSCALE()
        SPSCALE()
        PLYMINP = Int(Math.Log(YMINPLOT) / P_LD + 0.1)
        YMINPLOT = PLYMINP
        PLYMAXP = Int(Math.Log(YMAXPLOT) / P_LD + 0.1)
        YMAXPLOT = PLYMAXP
        P_XRA = Math.Abs((XFPLOT - XSPLOT) / (XMAXPLOT - XMINPLOT))
        P_YRA = Math.Abs((YFPLOT - YSPLOT) / (PLYMAXP - PLYMINP))

        If NVXPLOT <= 0 Then NVXPLOT = NXPLOT
        P_NYVL = PLYMAXP - PLYMINP
        NYPLOT = P_NYVL
        P_NXVL = Int(NXPLOT / NVXPLOT)
        P_XD = P_XL / NXPLOT
        P_YD = P_YL / NYPLOT

    End Sub

    ''' <summary>
    ''' Both axes logarithmic; NVXPLOT and NVYPLOT are not used here because each axis gets one
    ''' division per decade.
    ''' </summary>
    Public Sub LLPSCALE()
        SPSCALE()
        PLXMINP = Int(Math.Log(XMINPLOT) / P_LD + 0.1)
        XMINPLOT = PLXMINP
        PLXMAXP = Int(Math.Log(XMAXPLOT) / P_LD + 0.1)
        XMAXPLOT = PLXMAXP
        PLYMINP = Int(Math.Log(YMINPLOT) / P_LD + 0.1)
        YMINPLOT = PLYMINP
        PLYMAXP = Int(Math.Log(YMAXPLOT) / P_LD + 0.1)
        YMAXPLOT = PLYMAXP
        P_XRA = Math.Abs((XFPLOT - XSPLOT) / (PLXMAXP - PLXMINP))
        P_YRA = Math.Abs((YFPLOT - YSPLOT) / (PLYMAXP - PLYMINP))

        P_NXVL = PLXMAXP - PLXMINP
        NXPLOT = P_NXVL

        P_NYVL = PLYMAXP - PLYMINP
        NYPLOT = P_NYVL

        P_XD = P_XL / NXPLOT
        P_YD = P_YL / NYPLOT

    End Sub
    ''' <summary>
    ''' Replaces XPLOT(1..NDPLOT) in place with base-10 logs to match an axis scaled by LNPSCALE or
    ''' LLPSCALE. Math.Log returns -Infinity for 0 and NaN for negatives, and a second call would
    ''' take the log of the logs.
    ''' </summary>
    Public Sub LNCONV()
        Dim NP As Integer
        For NP = 1 To NDPLOT
            XPLOT(NP) = Math.Log(XPLOT(NP)) / P_LD
        Next
    End Sub

    ''' <summary>
    ''' Same in-place conversion for YPLOT, paired with NLPSCALE.
    ''' </summary>
    Public Sub NLCONV()
        Dim NP As Integer
        For NP = 1 To NDPLOT
            YPLOT(NP) = Math.Log(YPLOT(NP)) / P_LD
        Next
    End Sub

    ''' <summary>
    ''' Converts both arrays in one pass, paired with LLPSCALE.
    ''' </summary>
    Public Sub LLCONV()
        Dim NP As Integer
        For NP = 1 To NDPLOT
            XPLOT(NP) = Math.Log(XPLOT(NP)) / P_LD
            YPLOT(NP) = Math.Log(YPLOT(NP)) / P_LD
        Next
    End Sub

    ''' <summary>
    ''' Linear scaling as in PSCALE, extended with the z axis; each axis gets its own division
    ''' length, data ratio and label step.
    ''' </summary>
    Public Sub PSCALE3D()
        SPSCALE3D()
        P_XD = P_XL / NXPLOT
        P_YD = P_YL / NYPLOT
        P_ZD = P_ZL / NZPLOT
        P_XRA = Math.Abs((XFPLOT - XSPLOT) / (XMAXPLOT - XMINPLOT))
        P_YRA = Math.Abs((YFPLOT - YSPLOT) / (YMAXPLOT - YMINPLOT))
        P_ZRA = Math.Abs((ZFPLOT - ZSPLOT) / (ZMAXPLOT - ZMINPLOT))

        If NVXPLOT <= 0 Then NVXPLOT = NXPLOT
        If NVYPLOT <= 0 Then NVYPLOT = NYPLOT
        If NVZPLOT <= 0 Then NVZPLOT = NZPLOT

        P_NXVL = Int(NXPLOT / NVXPLOT)
        P_NYVL = Int(NYPLOT / NVYPLOT)
        P_NZVL = Int(NZPLOT / NVZPLOT)

    End Sub

    ''' <summary>
    ''' Adds the z positions and the 3D origin offsets, all scaled by P_SCF like the x and y values
    ''' from SPSCALE.
    ''' </summary>
    Public Sub SPSCALE3D()
        SPSCALE()
        P_Z0 = Z0PLOT * P_SCF
        P_ZS = (Z0PLOT + ZSPLOT) * P_SCF
        P_ZF = (Z0PLOT + ZFPLOT) * P_SCF
        P_ZL = Math.Abs(ZFPLOT - ZSPLOT) * P_SCF
        P_XORG = XORG3D * P_SCF
        P_YORG = YORG3D * P_SCF
    End Sub

    ''' <summary>
    ''' For isometric, M11=-0.866, M12=0.866, M21=M22=-0.5, M23=1. Any P3D_PRJ outside 0 to 3 falls
    ''' to the empty Else and keeps the previous coefficients.
    ''' </summary>
    Public Sub PROJECTIONMETHOD()

        If P3D_PRJ = 0 Then          '' Rotated Isometric
            P3D_M11 = -Math.Sqrt(3.0) * 0.5
            P3D_M12 = Math.Sqrt(3.0) * 0.5
            P3D_M13 = 0
            P3D_M21 = -0.5
            P3D_M22 = -0.5
            P3D_M23 = 1

        ElseIf P3D_PRJ = 1 Then          '' Rotated Dimetric
            P3D_M11 = -1.0 / Math.Sqrt(2.0)
            P3D_M12 = 1.0
            P3D_M13 = 0
            P3D_M21 = -1.0 / Math.Sqrt(2.0)
            P3D_M22 = 0
            P3D_M23 = 1

        ElseIf P3D_PRJ = 2 Then          '' Rotated Trimetric
            P3D_M11 = -1.0 / (2.0 * Math.Sqrt(2.0))
            P3D_M12 = 1.0
            P3D_M13 = 0
            P3D_M21 = -1.0 / (2.0 * Math.Sqrt(2.0))
            P3D_M22 = 0
            P3D_M23 = 1

        ElseIf P3D_PRJ = 3 Then          '' non-Rotated Trimetric
            P3D_M11 = -1.0 / Math.Sqrt(2.0)
            P3D_M12 = 1.0 / Math.Sqrt(2.0)
            P3D_M13 = 0
            P3D_M21 = -1.0 / Math.Sqrt(2.0)
            P3D_M22 = -1.0 / Math.Sqrt(2.0)
            P3D_M23 = 1

        Else

        End If

    End Sub

    ''##############################################################################5.1 GRID
    Public Sub GAXES(ByVal graph)
        ' The grid is drawn first, then the x and y axes, all on the same graph.
        GRID(graph)
        AXISNX(graph)
        AXISNY(graph)
    End Sub

    Public Sub AXES(ByVal graph)
        ' Same sequence as GAXES, with SAAXES in place of GRID.
        SAAXES(graph)
        AXISNX(graph)
        AXISNY(graph)
    End Sub

#End Region

End Module
