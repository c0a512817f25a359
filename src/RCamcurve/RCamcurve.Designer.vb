<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class RCamcurve
    Inherits System.Windows.Forms.Form

    'フォームがコンポーネントの一覧をクリーンアップするために dispose をオーバーライドします。
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        Try
            If disposing AndAlso components IsNot Nothing Then
                components.Dispose()
            End If
        Finally
            MyBase.Dispose(disposing)
        End Try
    End Sub

    'Windows フォーム デザイナで必要です。
    Private components As System.ComponentModel.IContainer

    'メモ: 以下のプロシージャは Windows フォーム デザイナで必要です。
    'Windows フォーム デザイナを使用して変更できます。  
    'コード エディタを使って変更しないでください。
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.Run = New System.Windows.Forms.Button
        Me.NextP = New System.Windows.Forms.Button
        Me.PrevP = New System.Windows.Forms.Button
        Me.SaveG = New System.Windows.Forms.Button
        Me.PrintG = New System.Windows.Forms.Button
        Me.PrintDocument1 = New System.Drawing.Printing.PrintDocument
        Me.PictureBox1 = New System.Windows.Forms.PictureBox
        Me.SaveFileDialog1 = New System.Windows.Forms.SaveFileDialog
        Me.PrintDialog1 = New System.Windows.Forms.PrintDialog
        CType(Me.PictureBox1, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'Run
        '
        Me.Run.Location = New System.Drawing.Point(4, 16)
        Me.Run.Margin = New System.Windows.Forms.Padding(4, 4, 4, 4)
        Me.Run.Name = "Run"
        Me.Run.Size = New System.Drawing.Size(100, 29)
        Me.Run.TabIndex = 0
        Me.Run.Text = "Run"
        Me.Run.UseVisualStyleBackColor = True
        '
        'NextP
        '
        Me.NextP.Location = New System.Drawing.Point(4, 52)
        Me.NextP.Margin = New System.Windows.Forms.Padding(4, 4, 4, 4)
        Me.NextP.Name = "NextP"
        Me.NextP.Size = New System.Drawing.Size(100, 29)
        Me.NextP.TabIndex = 1
        Me.NextP.Text = "NextP"
        Me.NextP.UseVisualStyleBackColor = True
        '
        'PrevP
        '
        Me.PrevP.Location = New System.Drawing.Point(4, 90)
        Me.PrevP.Margin = New System.Windows.Forms.Padding(4, 4, 4, 4)
        Me.PrevP.Name = "PrevP"
        Me.PrevP.Size = New System.Drawing.Size(100, 31)
        Me.PrevP.TabIndex = 2
        Me.PrevP.Text = "PrevP"
        Me.PrevP.UseVisualStyleBackColor = True
        '
        'SaveG
        '
        Me.SaveG.Location = New System.Drawing.Point(3, 129)
        Me.SaveG.Margin = New System.Windows.Forms.Padding(4, 4, 4, 4)
        Me.SaveG.Name = "SaveG"
        Me.SaveG.Size = New System.Drawing.Size(101, 32)
        Me.SaveG.TabIndex = 3
        Me.SaveG.Text = "SaveG"
        Me.SaveG.UseVisualStyleBackColor = True
        '
        'PrintG
        '
        Me.PrintG.Location = New System.Drawing.Point(4, 170)
        Me.PrintG.Margin = New System.Windows.Forms.Padding(4, 4, 4, 4)
        Me.PrintG.Name = "PrintG"
        Me.PrintG.Size = New System.Drawing.Size(100, 29)
        Me.PrintG.TabIndex = 5
        Me.PrintG.Text = "PrintG"
        Me.PrintG.UseVisualStyleBackColor = True
        '
        'PictureBox1
        '
        Me.PictureBox1.Location = New System.Drawing.Point(112, 16)
        Me.PictureBox1.Margin = New System.Windows.Forms.Padding(4, 4, 4, 4)
        Me.PictureBox1.Name = "PictureBox1"
        Me.PictureBox1.Size = New System.Drawing.Size(2360, 1375)
        Me.PictureBox1.TabIndex = 6
        Me.PictureBox1.TabStop = False
        '
        'SaveFileDialog1
        '
        Me.SaveFileDialog1.DefaultExt = "bmp"
        Me.SaveFileDialog1.Filter = "Image Files(*.BMP)|*.BMP"
        '
        'PrintDialog1
        '
        Me.PrintDialog1.UseEXDialog = True
        '
        'RCamcurve
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(8.0!, 15.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(1539, 875)
        Me.Controls.Add(Me.PictureBox1)
        Me.Controls.Add(Me.PrintG)
        Me.Controls.Add(Me.SaveG)
        Me.Controls.Add(Me.PrevP)
        Me.Controls.Add(Me.NextP)
        Me.Controls.Add(Me.Run)
        Me.Margin = New System.Windows.Forms.Padding(4, 4, 4, 4)
        Me.Name = "RCamcurve"
        Me.Text = "RCamcurve"
        CType(Me.PictureBox1, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents Run As System.Windows.Forms.Button
    Friend WithEvents NextP As System.Windows.Forms.Button
    Friend WithEvents PrevP As System.Windows.Forms.Button
    Friend WithEvents SaveG As System.Windows.Forms.Button
    Friend WithEvents PrintG As System.Windows.Forms.Button
    Friend WithEvents PrintDocument1 As System.Drawing.Printing.PrintDocument
    Friend WithEvents PictureBox1 As System.Windows.Forms.PictureBox
    Friend WithEvents SaveFileDialog1 As System.Windows.Forms.SaveFileDialog
    Friend WithEvents PrintDialog1 As System.Windows.Forms.PrintDialog

End Class
