''' <summary>
''' Reads a cam motion table of 1001 time samples, each with displacement, velocity, acceleration
''' and jerk, and draws it as four graphs stacked down one bitmap shown in PictureBox1, with the
''' peak magnitudes printed underneath. Drawing works through shared plot settings: each graph sets
''' its origin, ranges and axis names, fills the XPLOT/YPLOT buffers, then calls the ruling, axis
''' and line routines. Every button first calls P_INITIALIZE to make a fresh bitmap and Graphics,
''' then Exe draws, and its Finally calls P_RELEASE. P_RELEASE disposes the Graphics and raises
''' graphIsReleased, which Run, Next, Save and Print check before acting. Only page 1 draws
''' anything, and Pagemax is 1.
''' </summary>
Public Class RCamcurve
    'グローバル変数の宣言---------------------------
    Public Pagemax As Integer = 1
    Dim STUDENT_NAME, PROGRAM_NAME As String
    ''' <summary>
    ''' Samples are stored at indexes 1 to 1001, so index 0 of each array stays unused.
    ''' </summary>
    Dim T(1001), S(1001), V(1001), A(1001), J(1001) As Double
    ''' <summary>
    ''' Peak absolute values of velocity, acceleration, jerk and the product V*A; for example V=2
    ''' with A=-3 gives |V*A| = 6.
    ''' </summary>
    Dim VM, AM, JM, QM As Double

    '計算実行用サブルーチン
    Private Sub Exe()
        Dim I As Integer

        Try
        ' On any page but 1 the jump lands just before Finally, so nothing is drawn and the blank
        ' bitmap from P_INITIALIZE is shown.
        If P_page <> 1 Then GoTo NEXTOUT
        ' The relative path is resolved against the working directory, three folders up.
        FileOpen(1, "../../../CAMCURVE.DAT", OpenMode.Input)
        ' Fields are read in file order: two text fields, then 1001 records of five numbers each
        ' (T, S, V, A, J).
        Input(1, STUDENT_NAME)
        Input(1, PROGRAM_NAME)
        ' Peaks are reset on every run so values from an earlier read cannot carry over.
        VM = 0 : AM = 0 : JM = 0 : QM = 0
        For I = 1 To 1001
            Input(1, T(I))
            Input(1, S(I))
            Input(1, V(I))
            Input(1, A(I))
            Input(1, J(I))
            If Math.Abs(V(I)) > VM Then VM = Math.Abs(V(I))
            If Math.Abs(A(I)) > AM Then AM = Math.Abs(A(I))
            If Math.Abs(J(I)) > JM Then JM = Math.Abs(J(I))
            If Math.Abs(V(I) * A(I)) > QM Then QM = Math.Abs(V(I) * A(I))
        Next I
        FileClose(1)                                    'データファイルを閉じる
        PLOTS(graph)
        ' The heading prints STUDENT_NAME, so it must come after the file has been read.
        Phead()
        'T-S GRAPH------------------------------------------------------------------
        NDPLOT = 1001
        ' All four graphs share the same settings except origin Y and Y range; origins step down
        ' by 5.2 (12, 6.8, 1.6, -3.6) so the graphs stack from top to bottom.
        X0PLOT = 2 : Y0PLOT = 12
        XSPLOT = 0 : YSPLOT = 0
        XFPLOT = 12 : YFPLOT = 4
        NXPLOT = 4 : NYPLOT = 4
        NVXPLOT = 1 : NVYPLOT = 1
        NDXPLOT = 2 : NDYPLOT = 2
        ' T and S are both plotted over 0 to 1.
        XMINPLOT = 0 : YMINPLOT = 0
        XMAXPLOT = 1 : YMAXPLOT = 1
        XANAME = "T" : YANAME = "S"
        PSCALE()                                        'GRAPH PAPER RULING
        ' XPLOT and YPLOT are shared buffers overwritten for each graph, so each one must be
        ' filled right before its SLINE call.
        For I = 1 To NDPLOT                             'PREPARE DATA 
            XPLOT(I) = T(I) : YPLOT(I) = S(I)
        Next I
        GAXES(graph)
        NUMPEN = 2                                      'LINE PEN NO.=2 (BLUE)
        SLINE(graph)
        '*** GRAPH V-T-----------------------------------------------------------------
        X0PLOT = 2 : Y0PLOT = 6.8
        XSPLOT = 0 : YSPLOT = 0
        XFPLOT = 12 : YFPLOT = 4
        NXPLOT = 4 : NYPLOT = 4
        NVXPLOT = 1 : NVYPLOT = 1
        NDXPLOT = 2 : NDYPLOT = 2
        XMINPLOT = 0 : YMINPLOT = 0
        ' Velocity is plotted from 0 to 4.
        XMAXPLOT = 1 : YMAXPLOT = 4
        XANAME = "T" : YANAME = "V"
        PSCALE()                                        'GRAPH PAPER RULING
        For I = 1 To NDPLOT                             'PREPARE DATA 
            XPLOT(I) = T(I) : YPLOT(I) = V(I)
        Next I
        GAXES(graph)
        NUMPEN = 2                                      'LINE PEN NO.=2 (BLUE)
        SLINE(graph)
        '*** GRAPH A-T-----------------------------------------------------------------
        X0PLOT = 2 : Y0PLOT = 1.6
        XSPLOT = 0 : YSPLOT = 0
        XFPLOT = 12 : YFPLOT = 4
        NXPLOT = 4 : NYPLOT = 4
        NVXPLOT = 1 : NVYPLOT = 1
        NDXPLOT = 2 : NDYPLOT = 0
        ' Acceleration is plotted from -10 to 10, with the axis passing through the middle of the
        ' graph.
        XMINPLOT = 0 : YMINPLOT = -10
        XMAXPLOT = 1 : YMAXPLOT = 10
        XANAME = "T" : YANAME = "A"
        PSCALE()                                        'GRAPH PAPER RULING
        For I = 1 To NDPLOT                             'PREPARE DATA 
            XPLOT(I) = T(I) : YPLOT(I) = A(I)
        Next I
        GAXES(graph)
        NUMPEN = 2                                      'LINE PEN NO.=2 (BLUE)
        SLINE(graph)
        '*** GRAPH J-T-----------------------------------------------------------------
        X0PLOT = 2 : Y0PLOT = -3.6
        XSPLOT = 0 : YSPLOT = 0
        XFPLOT = 12 : YFPLOT = 4
        NXPLOT = 4 : NYPLOT = 4
        NVXPLOT = 1 : NVYPLOT = 1
        NDXPLOT = 2 : NDYPLOT = 0
        ' Jerk is plotted from -100 to 100.
        XMINPLOT = 0 : YMINPLOT = -100
        XMAXPLOT = 1 : YMAXPLOT = 100
        XANAME = "T" : YANAME = "J"
        PSCALE()                                        'GRAPH PAPER RULING
        For I = 1 To NDPLOT                             'PREPARE DATA 
            XPLOT(I) = T(I) : YPLOT(I) = J(I)
        Next I
        GAXES(graph)
        NUMPEN = 2                                      'LINE PEN NO.=2 (BLUE)
        SLINE(graph)
        PXSYMBOL = 1 : PYSYMBOL = -5
        ' Str puts a leading space before non-negative numbers, so the label reads like "VM= 3.5";
        ' the two label lines sit below the lowest graph.
        SYMBOL = "VM=" + Str(VM) + " AM=" + Str(AM)
        PSYMBOL(graph)
        PXSYMBOL = 1 : PYSYMBOL = -5.6
        SYMBOL = "JM=" + Str(JM) + " QM=" + Str(QM)
        PSYMBOL(graph)
NEXTOUT:
        Finally
            ' Runs on every page, and after a failed read, so the file is closed, the flag is raised
            ' again and the buttons work.
            FileClose(1)
            P_RELEASE()
        End Try
    End Sub

    'PRINT HEADING ROUTINE-----------------------------------------------------
    Private Sub Phead()
        ' Date, time, student name, title and source label are placed at fixed positions near the
        ' top of the sheet.
        PLOTDATE(graph)                                 'PRINT DATE
        PLOTTIME(graph)                                 'PRINT TIME
        PXSYMBOL = 10 : PYSYMBOL = 17.5
        SYMBOL = STUDENT_NAME
        PSYMBOL(graph)
        PXSYMBOL = 1 : PYSYMBOL = 17.0
        SYMBOL = "カム曲線"
        PSYMBOL(graph)
        PXSYMBOL = 5 : PYSYMBOL = 17.0
        SYMBOL = "by RCAMCURVE.BAS"
        PSYMBOL(graph)
    End Sub

    'グラフィクス資源確保ルーチン
    Private Sub P_INITIALIZE()
        ' The old bitmap is disposed before a new one sized to the client area replaces it, so
        ' each run starts blank.
        Me.PictureBox1.Image?.Dispose()
        Me.PictureBox1.Image = New Bitmap(Me.PictureBox1.ClientRectangle.Width, Me.PictureBox1.ClientRectangle.Height)
        'PictureBox1に描画するためのGraphicsオブジェクトの取得
        graph = Graphics.FromImage(Me.PictureBox1.Image)
        'フラグを下げる
        graphIsReleased = False
    End Sub
    'グラフィクス資源解放ルーチン
    Private Sub P_RELEASE()
        ' Only the Graphics is disposed; the drawn bitmap stays in PictureBox1 for display, saving
        ' and printing.
        graph.Dispose()
        '描画できるようにフラグを立てる
        graphIsReleased = True
    End Sub

    'Runボタンのクリックイベント
    Private Sub Run_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Run.Click
        'まだ描画中の場合は戻る
        If graphIsReleased = False Then
            ' Returns while graphIsReleased is False, so a second run cannot start on top of one
            ' still drawing.
            Exit Sub
        End If
        'クリア
        P_INITIALIZE()
        'ページを１に
        P_page = 1
        '実行ルーチン呼び出し
        Call Exe()
    End Sub
    '次のページ
    Private Sub NextP_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles NextP.Click
        'まだ描画中の場合は戻る
        If graphIsReleased = False Then
            Exit Sub
        End If
        'クリア
        P_INITIALIZE()
        'ページを１つ進める
        P_page = P_page + 1
        '描画ページの限界を超えていたら戻す
        If P_page > Pagemax Then P_page = Pagemax
        '実行ルーチン呼び出し
        Call Exe()
    End Sub
    '前のページ
    Private Sub PrevP_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles PrevP.Click
        'クリア(前の処理が描画中でも強制的に行う)
        P_INITIALIZE()
        'ページを１つ戻す
        P_page = P_page - 1
        '描画ページの限界を超えていたら戻す
        If P_page <= 0 Then P_page = 1
        '実行ルーチン呼び出し
        Call Exe()
    End Sub
    '描画したものを保存させるメソッド
    Private Sub SaveG_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles SaveG.Click
        ' Saving is refused while drawing is in progress.
        If graphIsReleased = False Then Exit Sub
        Dim Filename As String
        '保存先の選択
        If SaveFileDialog1.ShowDialog = Windows.Forms.DialogResult.OK Then
            '保存ファイル名を取得する
            Filename = SaveFileDialog1.FileName
        Else
            Exit Sub
        End If
        'ちゃんと現在のPicture1内の描画データを保存している。
        PictureBox1.Image.Save(Filename, System.Drawing.Imaging.ImageFormat.Bmp)
        MessageBox.Show("Saved in " & Filename)
    End Sub
    '印刷する
    Private Sub PrintG_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles PrintG.Click
        If graphIsReleased = False Then Exit Sub
        '印刷ドキュメントの作成
        Dim pd As New System.Drawing.Printing.PrintDocument()
        'PrintPageのイベントハンドラに処理を追加
        AddHandler pd.PrintPage, AddressOf pd_PrintPage

        Dim pdialog As New PrintDialog()

        pdialog.Document = pd

        If pdialog.ShowDialog() = DialogResult.OK Then
            ' Print raises PrintPage for the page before the documents are disposed below.
            pd.Print()
        End If
        pdialog.Dispose()
        pd.Dispose()
    End Sub
    ''' <summary>
    ''' The displayed bitmap is drawn at the top-left corner of the printed page.
    ''' </summary>
    Private Sub pd_PrintPage(ByVal sender As Object, ByVal e As System.Drawing.Printing.PrintPageEventArgs)

        '印刷処理（図形の描画）
        e.Graphics.DrawImage(PictureBox1.Image, 0, 0)

    End Sub
    Private Sub PictureBox1_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles PictureBox1.Click

    End Sub
End Class
