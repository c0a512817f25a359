' Draws a 3D axis frame onto a late-bound graphics object. Each axis gets a line, an arrowhead and
' tick marks, projected through the P3D_M coefficients, and then numeric labels, an optional
' power-of-ten multiplier and a title. Line endpoints map a point (x, y, z) to pixels as P_XORG
' plus the first matrix row, and as P_H minus P_YORG minus the second row, so pixel y grows
' downward. All inputs and outputs go through module-level state: plot ranges, tick counts and
' geometry are read from globals, and label text moves through P_NUMBER, P_CNM, P_LNM, D_SYMBOL,
' P_XSTR and P_YSTR around PNUMCHK and the symbol routines.
Option Strict Off
Option Explicit On
Imports System.Math

Partial Module Module1

	''' <summary>
	''' Under Option Strict Off, graph is late-bound, so any object exposing a matching DrawLine is
	''' accepted and a mismatch only fails at run time.
	''' </summary>
	Public Sub AXES3D(ByVal graph As Object)

		'  DRAW COORDINATE AXIS

		Dim APEN As New Pen(Color.Black, 1)

		Dim N, I, J, NDCSV As Integer

		Dim K, L, M As Integer

		Dim NCC, LSYM As Integer

		Dim SL, SK As Double

		Dim XS, XF, YS, YF, ZS, ZF As Double

		Dim XD, YD, ZD As Double

		Dim D, E, F, G As Double

		Dim XINC, YINC, ZINC As Double

		XS = P_XS
		' The axis runs 0.45*P_SCF past its data length so the arrowhead sits beyond the last
		' tick.
		XF = P_XS + P_XL + 0.45 * P_SCF
		YS = P_YS
		ZS = P_ZS

		J = Int(P_XORG + P3D_M11 * XS + P3D_M12 * YS + P3D_M13 * ZS)
		N = Int(P_H - P_YORG - P3D_M21 * XS - P3D_M22 * YS - P3D_M23 * ZS)
		I = Int(P_XORG + P3D_M11 * XF + P3D_M12 * YS + P3D_M13 * ZS)
		NDCSV = Int(P_H - P_YORG - P3D_M21 * XF - P3D_M22 * YS - P3D_M23 * ZS)
		graph.DrawLine(APEN, J, N, I, NDCSV)

		' Both arrowhead barbs start at the tip and end 0.35*P_SCF back along x and 0.2*P_SCF to
		' either side in y.
		XS = XF
		XF = XS - 0.35 * P_SCF
		SL = YS - 0.2 * P_SCF

		J = Int(P_XORG + P3D_M11 * XS + P3D_M12 * YS + P3D_M13 * ZS)
		N = Int(P_H - P_YORG - P3D_M21 * XS - P3D_M22 * YS - P3D_M23 * ZS)
		I = Int(P_XORG + P3D_M11 * XF + P3D_M12 * SL + P3D_M13 * ZS)
		NDCSV = Int(P_H - P_YORG - P3D_M21 * XF - P3D_M22 * SL - P3D_M23 * ZS)
		graph.DrawLine(APEN, J, N, I, NDCSV)


		' J and N are not recomputed, so this second barb also starts at the tip pixel.
		SL = YS + 0.2 * P_SCF

		I = Int(P_XORG + P3D_M11 * XF + P3D_M12 * SL + P3D_M13 * ZS)
		NDCSV = Int(P_H - P_YORG - P3D_M21 * XF - P3D_M22 * SL - P3D_M23 * ZS)
		graph.DrawLine(APEN, J, N, I, NDCSV)

		SL = YS + 0.25 * P_SCF
		SK = ZS + 0.25 * P_SCF

		' There are NXPLOT+1 ticks, each drawn as two 0.25*P_SCF strokes from the axis, one toward
		' +y and one toward +z, sharing the start pixel J, N.
		For K = 0 To NXPLOT

			XD = P_XS + K * P_XD

			J = Int(P_XORG + P3D_M11 * XD + P3D_M12 * YS + P3D_M13 * ZS)
			N = Int(P_H - P_YORG - P3D_M21 * XD - P3D_M22 * YS - P3D_M23 * ZS)
			I = Int(P_XORG + P3D_M11 * XD + P3D_M12 * SL + P3D_M13 * ZS)
			NDCSV = Int(P_H - P_YORG - P3D_M21 * XD - P3D_M22 * SL - P3D_M23 * ZS)
			graph.DrawLine(APEN, J, N, I, NDCSV)

			I = Int(P_XORG + P3D_M11 * XD + P3D_M12 * YS + P3D_M13 * SK)
			NDCSV = Int(P_H - P_YORG - P3D_M21 * XD - P3D_M22 * YS - P3D_M23 * SK)
			graph.DrawLine(APEN, J, N, I, NDCSV)

		Next K

		XS = P_XS
		YS = P_YS
		YF = P_YS + P_YL + 0.45 * P_SCF
		XD = P_XS
		ZS = P_ZS

		J = Int(P_XORG + P3D_M11 * XD + P3D_M12 * YS + P3D_M13 * ZS)
		N = Int(P_H - P_YORG - P3D_M21 * XD - P3D_M22 * YS - P3D_M23 * ZS)
		I = Int(P_XORG + P3D_M11 * XD + P3D_M12 * YF + P3D_M13 * ZS)
		NDCSV = Int(P_H - P_YORG - P3D_M21 * XD - P3D_M22 * YF - P3D_M23 * ZS)
		graph.DrawLine(APEN, J, N, I, NDCSV)

		' The Y arrowhead mirrors the X one, with its barbs spread in x instead of y.
		YS = YF
		YF = YS - 0.35 * P_SCF
		SL = XD - 0.2 * P_SCF

		J = Int(P_XORG + P3D_M11 * XD + P3D_M12 * YS + P3D_M13 * ZS)
		N = Int(P_H - P_YORG - P3D_M21 * XD - P3D_M22 * YS - P3D_M23 * ZS)
		I = Int(P_XORG + P3D_M11 * SL + P3D_M12 * YF + P3D_M13 * ZS)
		NDCSV = Int(P_H - P_YORG - P3D_M21 * SL - P3D_M22 * YF - P3D_M23 * ZS)
		graph.DrawLine(APEN, J, N, I, NDCSV)

		SL = XD + 0.2 * P_SCF

		I = Int(P_XORG + P3D_M11 * SL + P3D_M12 * YF + P3D_M13 * ZS)
		NDCSV = Int(P_H - P_YORG - P3D_M21 * SL - P3D_M22 * YF - P3D_M23 * ZS)
		graph.DrawLine(APEN, J, N, I, NDCSV)

		SL = XD + 0.25 * P_SCF
		SK = ZS + 0.25 * P_SCF

		For L = 0 To NYPLOT

			YD = P_YS + L * P_YD

			J = Int(P_XORG + P3D_M11 * XS + P3D_M12 * YD + P3D_M13 * ZS)
			N = Int(P_H - P_YORG - P3D_M21 * XS - P3D_M22 * YD - P3D_M23 * ZS)
			I = Int(P_XORG + P3D_M11 * SL + P3D_M12 * YD + P3D_M13 * ZS)
			NDCSV = Int(P_H - P_YORG - P3D_M21 * SL - P3D_M22 * YD - P3D_M23 * ZS)
			graph.DrawLine(APEN, J, N, I, NDCSV)

			I = Int(P_XORG + P3D_M11 * XD + P3D_M12 * YD + P3D_M13 * SK)
			NDCSV = Int(P_H - P_YORG - P3D_M21 * XD - P3D_M22 * YD - P3D_M23 * SK)
			graph.DrawLine(APEN, J, N, I, NDCSV)

		Next L

		ZS = P_ZS
		ZF = P_ZS + P_ZL + 0.45 * P_SCF
		XD = P_XS
		YD = P_YS

		J = Int(P_XORG + P3D_M11 * XD + P3D_M12 * YD + P3D_M13 * ZS)
		N = Int(P_H - P_YORG - P3D_M21 * XD - P3D_M22 * YD - P3D_M23 * ZS)
		I = Int(P_XORG + P3D_M11 * XD + P3D_M12 * YD + P3D_M13 * ZF)
		NDCSV = Int(P_H - P_YORG - P3D_M21 * XD - P3D_M22 * YD - P3D_M23 * ZF)
		graph.DrawLine(APEN, J, N, I, NDCSV)

		' The Z arrowhead is built in pixels rather than world units: from the tip, both barbs
		' drop 17 pixels and spread 6 to either side, whatever the projection.
		J = I
		N = NDCSV
		I = J - 6
		NDCSV = N + 17

		graph.DrawLine(APEN, J, N, I, NDCSV)

		I = J + 6

		graph.DrawLine(APEN, J, N, I, NDCSV)

		SL = P_XS + 0.25 * P_SCF
		YS = P_YS + 0.25 * P_SCF

		' Z ticks run from the line at (P_XS, P_YS) toward +x and +y.
		For M = 0 To NZPLOT

			ZD = P_ZS + M * P_ZD

			J = Int(P_XORG + P3D_M11 * XD + P3D_M12 * YD + P3D_M13 * ZD)
			N = Int(P_H - P_YORG - P3D_M21 * XD - P3D_M22 * YD - P3D_M23 * ZD)

			I = Int(P_XORG + P3D_M11 * SL + P3D_M12 * YD + P3D_M13 * ZD)
			NDCSV = Int(P_H - P_YORG - P3D_M21 * SL - P3D_M22 * YD - P3D_M23 * ZD)
			graph.DrawLine(APEN, J, N, I, NDCSV)

			I = Int(P_XORG + P3D_M11 * XD + P3D_M12 * YS + P3D_M13 * ZD)
			NDCSV = Int(P_H - P_YORG - P3D_M21 * XD - P3D_M22 * YS - P3D_M23 * ZD)
			graph.DrawLine(APEN, J, N, I, NDCSV)

		Next M

		' The larger magnitude of the range ends decides scaling. Below 0.001, or from 10000 up,
		' P_NCA flags a multiplier with exponent L = Int(Log(D)/P_LD) and P_DVV = 10^L. Otherwise
		' P_NCA stays 0 and L is not used for labels.
		E = Abs(XMINPLOT)
		F = Abs(XMAXPLOT)

		D = F
		If E > F Then
			D = E
		End If

		P_NCA = 0
		P_NDC = NDXPLOT
		If D < 0.001 Or D >= 10000 Then
			P_NCA = 1
			L = Int(Log(D) / P_LD)
			P_DVV = 10 ^ L
		End If

		' This is the value step between labels, with one label every NVXPLOT ticks. For a range 0
		' to 10 with NXPLOT 10 and NVXPLOT 2, XINC is 2 and label M sits at tick 2*M.
		XINC = (XMAXPLOT - XMINPLOT) * NVXPLOT / NXPLOT

		NCC = 0
		' ZS and ZF are reused here as the y and z coordinates of the line the labels follow.
		ZS = P_YS
		ZF = P_ZS

		For M = 0 To P_NXVL
			P_NUMBER = XMINPLOT + M * XINC
			' After PNUMCHK, P_CNM is used as the label text and P_LNM as its length, and NCC
			' keeps the longest length.
			PNUMCHK()
			If P_LNM > NCC Then NCC = P_LNM
			XD = P_XS + (M * NVXPLOT) * P_XD

			' Text anchors add the second matrix row to P_YORG without the P_H subtraction used
			' for line endpoints.
			SL = P_XORG + P3D_M11 * XD + P3D_M12 * ZS + P3D_M13 * ZF
			SK = P_YORG + P3D_M21 * XD + P3D_M22 * ZS + P3D_M23 * ZF
			P_XSTR = SL - 28
			P_YSTR = SK + 12
			' The first label, at the origin corner, gets an extra offset of -10 and -15.
			If M = 0 Then
				P_XSTR = P_XSTR - 10
				P_YSTR = P_YSTR - 15
			End If

			D_SYMBOL = P_CNM

			DSYMBOL(graph)
		Next M

		If P_NCA <> 0 Then

			XD = P_XS + P_XL
			SL = P_XORG + P3D_M11 * XD + P3D_M12 * ZS + P3D_M13 * ZF
			SK = P_YORG + P3D_M21 * XD + P3D_M22 * ZS + P3D_M23 * ZF
			P_XSTR = SL - 15
			P_YSTR = SK + 30

			' Str gives a positive number a leading space, which Right strips: L = 5 yields " 5"
			' and then "5". A negative L such as -4 is left as "-4".
			P_CNM = Str(L)
			P_LNM = Len(P_CNM)

			If L > 0 Then P_CNM = Right(P_CNM, P_LNM - 1)

			' The multiplier is drawn as "x10", then the exponent is drawn through HDSYMBOL 25 and
			' 5 units further on.
			D_SYMBOL = "x10"

			DSYMBOL(graph)

			P_XSTR = P_XSTR + 25
			P_YSTR = P_YSTR + 5

			D_SYMBOL = P_CNM

			HDSYMBOL(graph)

		End If

		D_SYMBOL = XANAME

		LSYM = Len(D_SYMBOL)
		XD = P_XS + P_XL * 0.5
		SL = P_XORG + P3D_M11 * XD + P3D_M12 * ZS + P3D_M13 * ZF
		SK = P_YORG + P3D_M21 * XD + P3D_M22 * ZS + P3D_M23 * ZF
		' The title is roughly centered by shifting it 3 units left per character from the axis
		' midpoint.
		P_XSTR = SL - LSYM * 3 - 35
		P_YSTR = SK + 35
		GSYMBOL(graph)

		E = Abs(YMINPLOT)
		F = Abs(YMAXPLOT)

		D = F

		If E > D Then
			D = E
		End If

		P_NCA = 0
		P_NDC = NDYPLOT

		If D < 0.001 Or D >= 10000 Then
			P_NCA = 1
			L = Int(Log(D) / P_LD)
			P_DVV = 10 ^ L
		End If

		YINC = (YMAXPLOT - YMINPLOT) * NVYPLOT / NYPLOT

		NCC = 0
		XD = P_XS
		ZF = P_ZS

		' For Y labels, x stays at P_XS and z at P_ZS while ZS walks along y. The anchor moves
		' left 7.5 units per label character.
		For M = 0 To P_NYVL
			P_NUMBER = YMINPLOT + M * YINC
			PNUMCHK()
			If P_LNM > NCC Then NCC = P_LNM
			ZS = P_YS + (M * NVYPLOT) * P_YD
			SL = P_XORG + P3D_M11 * XD + P3D_M12 * ZS + P3D_M13 * ZF
			SK = P_YORG + P3D_M21 * XD + P3D_M22 * ZS + P3D_M23 * ZF
			P_XSTR = SL - 7.5 * P_LNM + 25
			P_YSTR = SK + 8
			D_SYMBOL = P_CNM
			DSYMBOL(graph)
		Next M

		If P_NCA <> 0 Then

			ZS = P_YS + P_YL
			SL = P_XORG + P3D_M11 * XD + P3D_M12 * ZS + P3D_M13 * ZF
			SK = P_YORG + P3D_M21 * XD + P3D_M22 * ZS + P3D_M23 * ZF
			P_XSTR = SL - 10
			P_YSTR = SK + 35

			P_CNM = Str(L)
			P_LNM = Len(P_CNM)

			If L > 0 Then P_CNM = Right(P_CNM, P_LNM - 1)

			D_SYMBOL = "x10"

			DSYMBOL(graph)


			P_XSTR = P_XSTR + 25
			P_YSTR = P_YSTR + 5

			D_SYMBOL = P_CNM

			HDSYMBOL(graph)

		End If

		D_SYMBOL = YANAME

		LSYM = Len(D_SYMBOL)

		ZS = P_YS + P_YL * 0.5
		SL = P_XORG + P3D_M11 * XD + P3D_M12 * ZS + P3D_M13 * ZF
		SK = P_YORG + P3D_M21 * XD + P3D_M22 * ZS + P3D_M23 * ZF

		P_XSTR = SL - LSYM * 3 + 35
		P_YSTR = SK + 40

		GSYMBOL(graph)

		E = Abs(ZMINPLOT)
		F = Abs(ZMAXPLOT)
		G = F

		If E > F Then
			G = E
		End If

		P_NCA = 0
		P_NDC = NDZPLOT

		' This is the same scaling test as for the other axes, with the larger magnitude held in G
		' instead of D.
		If G < 0.001 Or G >= 10000 Then
			P_NCA = 1
			L = Int(Log(G) / P_LD)
			P_DVV = 10 ^ L
		End If

		ZINC = (ZMAXPLOT - ZMINPLOT) * NVZPLOT / NZPLOT

		NCC = 0
		XD = P_XS
		ZS = P_YS

		For M = 0 To P_NZVL
			P_NUMBER = ZMINPLOT + M * ZINC
			PNUMCHK()
			If P_LNM > NCC Then NCC = P_LNM
			' Z labels step along z from (P_XS, P_YS), and each is shifted left 7.5 units per
			' character plus 7.
			ZF = P_ZS + (M * NVZPLOT) * P_ZD


			SL = P_XORG + P3D_M11 * XD + P3D_M12 * ZS + P3D_M13 * ZF
			SK = P_YORG + P3D_M21 * XD + P3D_M22 * ZS + P3D_M23 * ZF

			P_XSTR = SL - 7.5 * P_LNM - 7
			P_YSTR = SK + 10.5

			D_SYMBOL = P_CNM

			DSYMBOL(graph)
		Next M

		If P_NCA <> 0 Then

			ZF = P_ZS + P_ZL

			SL = P_XORG + P3D_M11 * XD + P3D_M12 * ZS + P3D_M13 * ZF
			SK = P_YORG + P3D_M21 * XD + P3D_M22 * ZS + P3D_M23 * ZF

			P_XSTR = SL - 35
			P_YSTR = SK + 28

			P_CNM = Str(L)
			P_LNM = Len(P_CNM)

			If L > 0 Then P_CNM = Right(P_CNM, P_LNM - 1)
			D_SYMBOL = "x10"

			DSYMBOL(graph)
			P_XSTR = P_XSTR + 25
			P_YSTR = P_YSTR + 5

			D_SYMBOL = P_CNM

			HDSYMBOL(graph)

		End If

		D_SYMBOL = ZANAME

		LSYM = Len(D_SYMBOL)

		ZF = P_ZS + P_ZL * 0.5
		SL = P_XORG + P3D_M11 * XD + P3D_M12 * ZS + P3D_M13 * ZF
		SK = P_YORG + P3D_M21 * XD + P3D_M22 * ZS + P3D_M23 * ZF

		' NCC now holds the longest Z label length, so the Z title is pushed left past those
		' labels. Its vertical anchor is reduced by 3 units per title character before GSYMBOLV
		' draws it.
		P_XSTR = SL - NCC * 3 - 50
		P_YSTR = SK - LSYM * 3

		GSYMBOLV(graph)

		APEN.Dispose()
	End Sub

End Module
