<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class RPmp6barpo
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

    'Windows フォーム デザイナーで必要です。
    Private components As System.ComponentModel.IContainer

    'メモ: 以下のプロシージャは Windows フォーム デザイナーで必要です。
    'Windows フォーム デザイナーを使用して変更できます。  
    'コード エディターを使って変更しないでください。
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.Run = New System.Windows.Forms.Button()
        Me.NextP = New System.Windows.Forms.Button()
        Me.PrevP = New System.Windows.Forms.Button()
        Me.SaveG = New System.Windows.Forms.Button()
        Me.PrintG = New System.Windows.Forms.Button()
        Me.PrintDocument1 = New System.Drawing.Printing.PrintDocument()
        Me.PictureBox1 = New System.Windows.Forms.PictureBox()
        Me.SaveFileDialog1 = New System.Windows.Forms.SaveFileDialog()
        Me.PrintDialog1 = New System.Windows.Forms.PrintDialog()
        CType(Me.PictureBox1, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'Run
        '
        Me.Run.Location = New System.Drawing.Point(3, 13)
        Me.Run.Name = "Run"
        Me.Run.Size = New System.Drawing.Size(75, 23)
        Me.Run.TabIndex = 0
        Me.Run.Text = "Run"
        Me.Run.UseVisualStyleBackColor = True
        '
        'NextP
        '
        Me.NextP.Location = New System.Drawing.Point(3, 42)
        Me.NextP.Name = "NextP"
        Me.NextP.Size = New System.Drawing.Size(75, 23)
        Me.NextP.TabIndex = 1
        Me.NextP.Text = "NextP"
        Me.NextP.UseVisualStyleBackColor = True
        '
        'PrevP
        '
        Me.PrevP.Location = New System.Drawing.Point(3, 72)
        Me.PrevP.Name = "PrevP"
        Me.PrevP.Size = New System.Drawing.Size(75, 25)
        Me.PrevP.TabIndex = 2
        Me.PrevP.Text = "PrevP"
        Me.PrevP.UseVisualStyleBackColor = True
        '
        'SaveG
        '
        Me.SaveG.Location = New System.Drawing.Point(2, 103)
        Me.SaveG.Name = "SaveG"
        Me.SaveG.Size = New System.Drawing.Size(76, 26)
        Me.SaveG.TabIndex = 3
        Me.SaveG.Text = "SaveG"
        Me.SaveG.UseVisualStyleBackColor = True
        '
        'PrintG
        '
        Me.PrintG.Location = New System.Drawing.Point(3, 136)
        Me.PrintG.Name = "PrintG"
        Me.PrintG.Size = New System.Drawing.Size(75, 23)
        Me.PrintG.TabIndex = 5
        Me.PrintG.Text = "PrintG"
        Me.PrintG.UseVisualStyleBackColor = True
        '
        'PictureBox1
        '
        Me.PictureBox1.Location = New System.Drawing.Point(84, 13)
        Me.PictureBox1.Name = "PictureBox1"
        Me.PictureBox1.Size = New System.Drawing.Size(1770, 1100)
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
        'RPmp6barf
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 12.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(1154, 700)
        Me.Controls.Add(Me.PictureBox1)
        Me.Controls.Add(Me.PrintG)
        Me.Controls.Add(Me.SaveG)
        Me.Controls.Add(Me.PrevP)
        Me.Controls.Add(Me.NextP)
        Me.Controls.Add(Me.Run)
        Me.Name = "RPmp6barf"
        Me.Text = "RPmp6barpo"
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
