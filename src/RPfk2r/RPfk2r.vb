Imports System.Drawing.Printing
Imports System.Math

''' <summary>
''' This form draws four pages from one data file: joint angles and their rates (page 1), tip motion
''' (2), a skeleton diagram (3) and its animation (4). The shared plot settings are assigned before
''' each plot call that draws with them.
''' </summary>
Public Class RPfk2r
    Public Pagemax As Integer = 4

    Dim STUDENT_NAME, PROGRAM_NAME As String
    Dim X(3), Y(3), L(2), THES(2), THEF(2) As Double
    Dim OPTIME As Double

    Dim ND As Integer
    ''' <summary>
    ''' Samples are stored at indices 1 to ND, and index 0 is not used. ND must stay within the
    ''' bound of 210.
    ''' </summary>
    Dim TM(210), THE(210, 2), DTHE(210, 2), DDTHE(210, 2) As Double
    Dim XP(210), DXP(210), DDXP(210), YP(210), DYP(210), DDYP(210) As Double
    Dim XJ1(210), YJ1(210) As Double

    ''' <summary>
    ''' Draws page P_page. Page 1 falls through the Select to read the file. Pages 2 to 4 jump past
    ''' it and plot whatever the last page-1 pass loaded. graphIsReleased stays False for the whole
    ''' call and is set back only by P_RELEASE in the Finally after NEXTP1.
    ''' </summary>
    Private Sub Exe()
        Dim I, J As Integer
        Try
        Select Case P_page

            Case 1

            Case 2
                GoTo INP2

            Case 3
                GoTo INP3

            Case 4
                GoTo INP4

        End Select
        ' The path is relative to the working directory. Values are read in file order: 11 header
        ' values, then ND records of 13 values each, 2624 values in all for ND = 201.
        FileOpen(1, "../../../PFKP2R.DAT", OpenMode.Input)
        Input(1, STUDENT_NAME)
        Input(1, PROGRAM_NAME)
        Input(1, X(0))
        Input(1, Y(0))
        Input(1, L(0))
        Input(1, L(1))
        Input(1, THES(0))
        Input(1, THEF(0))
        Input(1, THES(1))
        Input(1, THEF(1))
        Input(1, OPTIME)

        ND = 201
        ' NDPLOT is the point count for the plot calls. Pages 3 and 4 lower it to 3 and 1, so the
        ' full series needs it set back to ND.
        NDPLOT = ND
        For I = 1 To NDPLOT

            Input(1, TM(I))

            Input(1, THE(I, 0))
            Input(1, DTHE(I, 0))
            Input(1, DDTHE(I, 0))

            Input(1, THE(I, 1))
            Input(1, DTHE(I, 1))
            Input(1, DDTHE(I, 1))

            Input(1, XP(I))
            Input(1, DXP(I))
            Input(1, DDXP(I))
            Input(1, YP(I))
            Input(1, DYP(I))
            Input(1, DDYP(I))

            ' This is the elbow position: the base point plus link L(0) along joint angle 0. The
            ' tip (XP, YP) comes from the file and is not recomputed.
            XJ1(I) = X(0) + L(0) * Cos(THE(I, 0) * DR)
            YJ1(I) = Y(0) + L(0) * Sin(THE(I, 0) * DR)
        Next I

        FileClose(1)

        PLOTS(graph)
        Phead()

        ' #Title of Input
        PXSYMBOL = 1
        PYSYMBOL = 16
        SYMBOL = "Input joint angles"
        PSYMBOL(graph)

        ' #Define X-Y coordinate of Coordinate Original
        X0PLOT = 2
        Y0PLOT = 8.5

        ' #Define Limit of X-Y axes
        XSPLOT = 0
        YSPLOT = 0
        XFPLOT = 10
        YFPLOT = 6

        ' #Define Number of Division
        NXPLOT = 4
        NYPLOT = 4

        ' #Define Vernier Number of X-Y axes
        NVXPLOT = 1
        NVYPLOT = 1

        ' #Define Number of decimal point of X-Y axes
        NDXPLOT = 2
        NDYPLOT = 0

        ' #Define X_Y data area 
        XMINPLOT = 0
        YMINPLOT = -180
        ' Every time axis runs from 0 to OPTIME. The y ranges are fixed per quantity.
        XMAXPLOT = OPTIME
        YMAXPLOT = 180

        ' #Set NAME AND UNIT OF X,Y values
        XANAME = "TIME sec"
        YANAME = "θ_0@ °"

        PSCALE()

        For I = 1 To NDPLOT
            XPLOT(I) = TM(I)
            YPLOT(I) = THE(I, 0)
        Next I

        GAXES(graph)
        NUMPEN = 1
        SLINE(graph)

        ' #Define X-Y coordinate of Coordinate Original by using XAPLOT YAPLOT 
        X0PLOT = 2
        Y0PLOT = 8.5
        ' This is the second curve on the same frame. X0APLOT takes the frame width still set from
        ' the first curve, 10 - 0 = 10, so it must be computed before XSPLOT and XFPLOT are
        ' assigned again.
        X0APLOT = XFPLOT - XSPLOT

        ' #Define Limit of X-Y axes
        XSPLOT = 0
        YSPLOT = 0
        XFPLOT = 10
        YFPLOT = 6

        ' #Define Number of Division
        NXPLOT = 4
        NYPLOT = 4

        ' #Define Vernier Number of X-Y axes
        NVXPLOT = 1
        NVYPLOT = 1

        ' #Define Number of decimal point of X-Y axes
        NDXPLOT = 2
        NDYPLOT = 0

        ' #Define X_Y data area 
        XMINPLOT = 0
        YMINPLOT = -100
        XMAXPLOT = OPTIME
        YMAXPLOT = 100

        ' #Set NAME AND UNIT OF X,Y values
        XANAME = "TIME sec"
        YANAME = "θ^^・@_0@ °/s"

        PSCALE()

        ' XPLOT still holds TM from the first curve. Only YPLOT is replaced for the overlaid
        ' curves.
        For J = 1 To NDPLOT
            YPLOT(J) = DTHE(J, 0)
        Next J

        AYAXIS(graph)
        NUMPEN = 2
        SLINE(graph)

        ' #Define X-Y coordinate of Coordinate Original by using XAPLOT YAPLOT 
        X0PLOT = 2
        Y0PLOT = 8.5
        ' For the third curve this gives 10 + 2 = 12, two units past the second curve's value.
        X0APLOT = XFPLOT - XSPLOT + 2

        ' #Define Limit of X-Y axes
        XSPLOT = 0
        YSPLOT = 0
        XFPLOT = 10
        YFPLOT = 6

        ' #Define Number of Division
        NXPLOT = 4
        NYPLOT = 4

        ' #Define Vernier Number of X-Y axes
        NVXPLOT = 1
        NVYPLOT = 1

        ' #Define Number of decimal point of X-Y axes
        NDXPLOT = 2
        NDYPLOT = 0

        ' #Define X_Y data area 
        XMINPLOT = 0
        YMINPLOT = -200
        XMAXPLOT = OPTIME
        YMAXPLOT = 200

        ' #Set NAME AND UNIT OF X,Y values
        XANAME = "TIME sec"
        YANAME = "θ^^‥@_0@ °/s^2"

        PSCALE()

        For J = 1 To NDPLOT
            YPLOT(J) = DDTHE(J, 0)
        Next J

        AYAXIS(graph)
        NUMPEN = 3
        SLINE(graph)

        ' #Define X-Y coordinate of Coordinate Original
        X0PLOT = 2
        ' Joint 1 uses the lower frame (Y0PLOT 0.5). Joint 0 used the upper one at 8.5.
        Y0PLOT = 0.5

        ' #Define Limit of X-Y axes
        XSPLOT = 0
        YSPLOT = 0
        XFPLOT = 10
        YFPLOT = 6

        ' #Define Number of Division
        NXPLOT = 4
        NYPLOT = 4

        ' #Define Vernier Number of X-Y axes
        NVXPLOT = 1
        NVYPLOT = 1

        ' #Define Number of decimal point of X-Y axes
        NDXPLOT = 2
        NDYPLOT = 0

        ' #Define X_Y data area 
        XMINPLOT = 0
        YMINPLOT = -180
        XMAXPLOT = OPTIME
        YMAXPLOT = 180

        ' #Set NAME AND UNIT OF X,Y values
        XANAME = "TIME sec"
        YANAME = "θ_1@ °"

        PSCALE()

        For I = 1 To NDPLOT
            XPLOT(I) = TM(I)
            YPLOT(I) = THE(I, 1)
        Next I


        GAXES(graph)
        NUMPEN = 1
        SLINE(graph)

        ' #Define X-Y coordinate of Coordinate Original by using XAPLOT YAPLOT 
        X0PLOT = 2
        Y0PLOT = 0.5
        X0APLOT = XFPLOT - XSPLOT

        ' #Define Limit of X-Y axes
        XSPLOT = 0
        YSPLOT = 0
        XFPLOT = 10
        YFPLOT = 6

        ' #Define Number of Division
        NXPLOT = 4
        NYPLOT = 4

        ' #Define Vernier Number of X-Y axes
        NVXPLOT = 1
        NVYPLOT = 1

        ' #Define Number of decimal point of X-Y axes
        NDXPLOT = 2
        NDYPLOT = 0

        ' #Define X_Y data area 
        XMINPLOT = 0
        YMINPLOT = -100
        XMAXPLOT = OPTIME
        YMAXPLOT = 100

        ' #Set NAME AND UNIT OF X,Y values
        XANAME = "TIME sec"
        YANAME = "θ^^・@_1@ °/s"


        PSCALE()

        For J = 1 To NDPLOT
            YPLOT(J) = DTHE(J, 1)
        Next J

        AYAXIS(graph)
        NUMPEN = 2
        SLINE(graph)

        ' #Define X-Y coordinate of Coordinate Original by using XAPLOT YAPLOT 
        X0PLOT = 2
        Y0PLOT = 0.5
        X0APLOT = XFPLOT - XSPLOT + 2

        ' #Define Limit of X-Y axes
        XSPLOT = 0
        YSPLOT = 0
        XFPLOT = 10
        YFPLOT = 6

        ' #Define Number of Division
        NXPLOT = 4
        NYPLOT = 4

        ' #Define Vernier Number of X-Y axes
        NVXPLOT = 1
        NVYPLOT = 1

        ' #Define Number of decimal point of X-Y axes
        NDXPLOT = 2
        NDYPLOT = 0

        ' #Define X_Y data area 
        XMINPLOT = 0
        YMINPLOT = -200
        XMAXPLOT = OPTIME
        YMAXPLOT = 200

        ' #Set NAME AND UNIT OF X,Y values
        XANAME = "TIME sec"
        YANAME = "θ^^‥@_1@ °/s^2"


        PSCALE()

        For J = 1 To NDPLOT
            YPLOT(J) = DDTHE(J, 1)
        Next J

        AYAXIS(graph)
        NUMPEN = 3
        SLINE(graph)

        GoTo NEXTP1

INP2:
        PLOTS(graph)
        Phead()

        ' #Title of Input
        PXSYMBOL = 1
        PYSYMBOL = 16
        SYMBOL = "Tip motion"
        PSYMBOL(graph)

        ' #Define X-Y coordinate of Coordinate Original
        X0PLOT = 2
        Y0PLOT = 8.5

        ' #Define Limit of X-Y axes
        XSPLOT = 0
        YSPLOT = 0
        XFPLOT = 10
        YFPLOT = 6

        ' #Define Number of Division
        NXPLOT = 4
        NYPLOT = 4

        ' #Define Vernier Number of X-Y axes
        NVXPLOT = 1
        NVYPLOT = 1

        ' #Define Number of decimal point of X-Y axes
        NDXPLOT = 2
        NDYPLOT = 2

        ' #Define X_Y data area 
        XMINPLOT = 0
        YMINPLOT = -1
        XMAXPLOT = OPTIME
        YMAXPLOT = 1

        ' #Set NAME AND UNIT OF X,Y values
        XANAME = "TIME sec"
        YANAME = "X_P@ m"
        NDPLOT = ND
        PSCALE()

        For I = 1 To NDPLOT
            XPLOT(I) = TM(I)
            YPLOT(I) = XP(I)
        Next I

        GAXES(graph)
        NUMPEN = 1
        SLINE(graph)

        ' #Define X-Y coordinate of Coordinate Original by using XAPLOT YAPLOT 
        X0PLOT = 2
        Y0PLOT = 8.5
        X0APLOT = XFPLOT - XSPLOT

        ' #Define Limit of X-Y axes
        XSPLOT = 0
        YSPLOT = 0
        XFPLOT = 10
        YFPLOT = 6

        ' #Define Number of Division
        NXPLOT = 4
        NYPLOT = 4

        ' #Define Vernier Number of X-Y axes
        NVXPLOT = 1
        NVYPLOT = 1

        ' #Define Number of decimal point of X-Y axes
        NDXPLOT = 2
        NDYPLOT = 1

        ' #Define X_Y data area 
        XMINPLOT = 0
        YMINPLOT = -2
        XMAXPLOT = OPTIME
        YMAXPLOT = 2

        ' #Set NAME AND UNIT OF X,Y values
        XANAME = "TIME sec"
        YANAME = "X^^・@_P@ m/s"

        PSCALE()

        For J = 1 To NDPLOT
            YPLOT(J) = DXP(J)
        Next J

        AYAXIS(graph)
        NUMPEN = 2
        SLINE(graph)

        ' #Define X-Y coordinate of Coordinate Original by using XAPLOT YAPLOT 
        X0PLOT = 2
        Y0PLOT = 8.5
        X0APLOT = XFPLOT - XSPLOT + 2

        ' #Define Limit of X-Y axes
        XSPLOT = 0
        YSPLOT = 0
        XFPLOT = 10
        YFPLOT = 6

        ' #Define Number of Division
        NXPLOT = 4
        NYPLOT = 4

        ' #Define Vernier Number of X-Y axes
        NVXPLOT = 1
        NVYPLOT = 1

        ' #Define Number of decimal point of X-Y axes
        NDXPLOT = 2
        NDYPLOT = 1

        ' #Define X_Y data area 
        XMINPLOT = 0
        YMINPLOT = -4
        XMAXPLOT = OPTIME
        YMAXPLOT = 4

        ' #Set NAME AND UNIT OF X,Y values
        XANAME = "TIME sec"
        YANAME = "X^^‥@_P@ m/s^2"

        PSCALE()

        For J = 1 To NDPLOT
            YPLOT(J) = DDXP(J)
        Next J

        AYAXIS(graph)
        NUMPEN = 3
        SLINE(graph)

        ' #Define X-Y coordinate of Coordinate Original
        X0PLOT = 2
        Y0PLOT = 0.5

        ' #Define Limit of X-Y axes
        XSPLOT = 0
        YSPLOT = 0
        XFPLOT = 10
        YFPLOT = 6

        ' #Define Number of Division
        NXPLOT = 4
        NYPLOT = 4

        ' #Define Vernier Number of X-Y axes
        NVXPLOT = 1
        NVYPLOT = 1

        ' #Define Number of decimal point of X-Y axes
        NDXPLOT = 2
        NDYPLOT = 2

        ' #Define X_Y data area 
        XMINPLOT = 0
        YMINPLOT = -1
        XMAXPLOT = OPTIME
        YMAXPLOT = 1

        ' #Set NAME AND UNIT OF X,Y values
        XANAME = "TIME sec"
        YANAME = "Y_P@ m"
        PSCALE()

        For I = 1 To NDPLOT
            XPLOT(I) = TM(I)
            YPLOT(I) = YP(I)
        Next I

        GAXES(graph)
        NUMPEN = 1
        SLINE(graph)

        ' #Define X-Y coordinate of Coordinate Original by using XAPLOT YAPLOT 
        X0PLOT = 2
        Y0PLOT = 0.5
        X0APLOT = XFPLOT - XSPLOT

        ' #Define Limit of X-Y axes
        XSPLOT = 0
        YSPLOT = 0
        XFPLOT = 10
        YFPLOT = 6

        ' #Define Number of Division
        NXPLOT = 4
        NYPLOT = 4

        ' #Define Vernier Number of X-Y axes
        NVXPLOT = 1
        NVYPLOT = 1

        ' #Define Number of decimal point of X-Y axes
        NDXPLOT = 2
        NDYPLOT = 1

        ' #Define X_Y data area 
        XMINPLOT = 0
        YMINPLOT = -2
        XMAXPLOT = OPTIME
        YMAXPLOT = 2

        ' #Set NAME AND UNIT OF X,Y values
        XANAME = "TIME sec"
        YANAME = "Y^^・@_P@ m/s"

        PSCALE()

        For J = 1 To NDPLOT
            YPLOT(J) = DYP(J)
        Next J

        AYAXIS(graph)
        NUMPEN = 2
        SLINE(graph)

        ' #Define X-Y coordinate of Coordinate Original by using XAPLOT YAPLOT 
        X0PLOT = 2
        Y0PLOT = 0.5
        X0APLOT = XFPLOT - XSPLOT + 2

        ' #Define Limit of X-Y axes
        XSPLOT = 0
        YSPLOT = 0
        XFPLOT = 10
        YFPLOT = 6

        ' #Define Number of Division
        NXPLOT = 4
        NYPLOT = 4

        ' #Define Vernier Number of X-Y axes
        NVXPLOT = 1
        NVYPLOT = 1

        ' #Define Number of decimal point of X-Y axes
        NDXPLOT = 2
        NDYPLOT = 1

        ' #Define X_Y data area 
        XMINPLOT = 0
        YMINPLOT = -4
        XMAXPLOT = OPTIME
        YMAXPLOT = 4

        ' #Set NAME AND UNIT OF X,Y values
        XANAME = "TIME sec"
        YANAME = "Y^^‥@_P@ m/s^2"

        PSCALE()

        For J = 1 To NDPLOT
            YPLOT(J) = DDYP(J)
        Next J

        AYAXIS(graph)
        NUMPEN = 3
        SLINE(graph)

        GoTo NEXTP1

INP3:
        PLOTS(graph)
        Phead()

        ' #Title of Input
        PXSYMBOL = 1
        PYSYMBOL = 16
        SYMBOL = "Skeleton diagram"
        PSYMBOL(graph)

        ' #Define X-Y coordinate of Coordinate Original
        X0PLOT = 2
        Y0PLOT = 0.5
        XSPLOT = 0
        YSPLOT = 0
        ' Both axes span 1.5 m (-0.5 to 1) over 14 units, about 9.33 units per metre each, so the
        ' arm is drawn without distortion.
        XFPLOT = 14
        YFPLOT = 14

        NXPLOT = 3
        NYPLOT = 3

        NVXPLOT = 1
        NVYPLOT = 1

        NDXPLOT = 2
        NDYPLOT = 2

        XMINPLOT = -0.5
        YMINPLOT = -0.5
        XMAXPLOT = 1
        YMAXPLOT = 1

        XANAME = "X m"
        YANAME = "Y m"

        NDPLOT = ND
        PSCALE()

        For I = 1 To NDPLOT
            XPLOT(I) = XP(I)
            YPLOT(I) = YP(I)
        Next I

        GAXES(graph)
        NUMPEN = 2
        SLINE(graph)
        ' From here XPLOT/YPLOT hold only three points (base, elbow and tip), which overwrites the
        ' start of the tip path. Page 4 therefore reloads the path on every frame.
        NDPLOT = 3

        XPLOT(1) = X(0)
        YPLOT(1) = Y(0)
        ' Every 10th sample is drawn: I = 1, 11, ..., 201, which gives 21 poses. Point 1 stays the
        ' base, so only points 2 and 3 change.
        For I = 1 To ND Step 10

            XPLOT(2) = XJ1(I)
            YPLOT(2) = YJ1(I)
            XPLOT(3) = XP(I)
            YPLOT(3) = YP(I)

            NUMPEN = 1
            SLINE(graph)
            NUMPEN = 2
            CPLOT(graph)

        Next I

        ' With NDPLOT = 1, only point 1 (the base) is passed to DCPLOT.
        NDPLOT = 1
        NUMPEN = 7
        DCPLOT(graph)

        NDPLOT = ND
        GoTo NEXTP1

INP4:
        ' There is one full page redraw per sample, 201 frames. The 10 ms sleep alone adds about 2
        ' s.
        For I = 1 To ND

            PLOTS(graph)
            Phead()

            ' #Title of Input
            PXSYMBOL = 1
            PYSYMBOL = 16
            SYMBOL = "Skeleton diagram"
            PSYMBOL(graph)

            PXSYMBOL = 1
            PYSYMBOL = 15.5
            SYMBOL = "(Movie)"
            PSYMBOL(graph)

            ' #Define X-Y coordinate of Coordinate Original
            X0PLOT = 2
            Y0PLOT = 0.5
            XSPLOT = 0
            YSPLOT = 0
            XFPLOT = 14
            YFPLOT = 14

            NXPLOT = 3
            NYPLOT = 3

            NVXPLOT = 1
            NVYPLOT = 1

            NDXPLOT = 2
            NDYPLOT = 2

            XMINPLOT = -0.5
            YMINPLOT = -0.5
            XMAXPLOT = 1
            YMAXPLOT = 1

            XANAME = "X m"
            YANAME = "Y m"

            NDPLOT = ND
            PSCALE()

            For J = 1 To NDPLOT
                XPLOT(J) = XP(J)
                YPLOT(J) = YP(J)
            Next J

            GAXES(graph)
            NUMPEN = 2
            SLINE(graph)
            NDPLOT = 3

            XPLOT(1) = X(0)
            YPLOT(1) = Y(0)
            XPLOT(2) = XJ1(I)
            YPLOT(2) = YJ1(I)
            XPLOT(3) = XP(I)
            YPLOT(3) = YP(I)

            NUMPEN = 1
            SLINE(graph)
            NUMPEN = 2
            CPLOT(graph)

            NDPLOT = 1
            NUMPEN = 7
            DCPLOT(graph)
            ' Refresh shows the frame, and DoEvents lets the window repaint and take input during
            ' the loop. Button clicks that arrive here are ignored because graphIsReleased is still
            ' False.
            PictureBox1.Refresh()
            System.Threading.Thread.Sleep(10)
            Application.DoEvents()
        Next I

        ' NDPLOT is left at the full count for the next page.
        NDPLOT = ND

NEXTP1:
        Finally
            ' This runs after a failed read too, so the file is closed and the buttons work again.
            FileClose(1)
            P_RELEASE()
        End Try
    End Sub

    Private Sub Phead()
        PLOTDATE(graph)
        PLOTTIME(graph)

        ' #Title of Input
        PXSYMBOL = 10
        PYSYMBOL = 17.5
        SYMBOL = STUDENT_NAME
        PSYMBOL(graph)

        ' #Title of Input
        PXSYMBOL = 1
        PYSYMBOL = 17
        SYMBOL = "Forward Kinematics Analysis of Planar 2R Manipulator"
        PSYMBOL(graph)

        ' #Title of Input
        PXSYMBOL = 3
        PYSYMBOL = 16.5
        SYMBOL = "by RPFKP2R.BAS"
        PSYMBOL(graph)

        PXSYMBOL = 7
        PYSYMBOL = 16
        ' Str leaves a leading space before non-negative numbers, which shows after each = and →.
        SYMBOL = "L_0@=" & Str(L(0)) & ", L_1@=" & Str(L(1))
        PSYMBOL(graph)

        PXSYMBOL = 7
        PYSYMBOL = 15.5
        SYMBOL = "θ_0@:" & Str(THES(0)) & "→" & Str(THEF(0))
        PSYMBOL(graph)

        PXSYMBOL = 12
        PYSYMBOL = 15.5
        SYMBOL = "θ_1@:" & Str(THES(1)) & "→" & Str(THEF(1))
        PSYMBOL(graph)
    End Sub

    Private Sub P_INITIALIZE()
        ' Each page draws on a new bitmap sized to the picture box, which replaces the previous
        ' page's image.
        PictureBox1.Image?.Dispose()
        PictureBox1.Image = New Bitmap(PictureBox1.ClientRectangle.Width, PictureBox1.ClientRectangle.Height)
        graph = Graphics.FromImage(PictureBox1.Image)
        ' graphIsReleased False marks a page in progress. The handlers below refuse to start
        ' another page until P_RELEASE sets it True.
        graphIsReleased = False

    End Sub

    Private Sub P_RELEASE()
        ' Only the Graphics is released. The bitmap stays in PictureBox1.Image for saving and
        ' printing.
        graph.Dispose()
        graphIsReleased = True
    End Sub
    Private Sub Run_Click(sender As Object, e As EventArgs) Handles Run.Click
        ' Run always restarts at page 1, the only page that reads the data file.
        If graphIsReleased Then
            P_INITIALIZE()
            P_page = 1
            Exe()
        End If
    End Sub

    Private Sub NextP_Click(sender As Object, e As EventArgs) Handles NextP.Click
        If graphIsReleased Then
            P_INITIALIZE()
            ' The page is clamped to Pagemax, so NextP on page 4 replays the animation.
            P_page = P_page + 1
            If P_page > Pagemax Then
                P_page = Pagemax
            End If
            Exe()
        End If
    End Sub

    Private Sub PrevP_Click(sender As Object, e As EventArgs) Handles PrevP.Click
        If graphIsReleased Then
            P_INITIALIZE()
            P_page = P_page - 1
            ' The page is clamped at 1, so PrevP on page 1 reads the file and redraws page 1
            ' again.
            If P_page <= 0 Then
                P_page = 1
            End If
            Exe()
        End If
    End Sub

    Private Sub SaveG_Click(sender As Object, e As EventArgs) Handles SaveG.Click
        If graphIsReleased Then
            Dim myFile As String

            ' ダイアログボックスを表示する
            If SaveFileDialog1.ShowDialog() = Windows.Forms.DialogResult.OK Then
                myFile = SaveFileDialog1.FileName
            Else
                ' キャンセルされた
                Exit Sub
            End If
            ' The image is written as BMP whatever extension the name has.
            PictureBox1.Image.Save(myFile, Imaging.ImageFormat.Bmp)
            MessageBox.Show("Saved in " & myFile)
        End If

    End Sub

    Private Sub PrintG_Click(sender As Object, e As EventArgs) Handles PrintG.Click
        If graphIsReleased Then
            Dim pd As New Drawing.Printing.PrintDocument()

            AddHandler pd.PrintPage, AddressOf pd_PrintPage

            ' PrintDialogにPrintDocumentを設定する
            Dim pDialog As New PrintDialog()
            pDialog.Document = pd

            ' ダイアログを表示して、ユーザーがOKをすれば印刷する
            If pDialog.ShowDialog() = Windows.Forms.DialogResult.OK Then
                pd.Print()
            End If
            pDialog.Dispose()
            pd.Dispose()
        End If
    End Sub

    Private Sub pd_PrintPage(ByVal sender As System.Object, ByVal e As System.Drawing.Printing.PrintPageEventArgs)
        ' Only one page is printed, since HasMorePages is left False.
        e.Graphics.DrawImage(PictureBox1.Image, 0, 0)
    End Sub
End Class
