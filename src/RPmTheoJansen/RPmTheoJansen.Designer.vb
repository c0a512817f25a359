<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class RPmTheoJansen
    Inherits System.Windows.Forms.Form

    'Form overrides dispose to clean up the component list.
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

    'Required by the Windows Form Designer
    Private components As System.ComponentModel.IContainer

    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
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
        Me.Trajectory = New System.Windows.Forms.Button()
        Me.MovieSL = New System.Windows.Forms.Button()
        Me.MovieDL = New System.Windows.Forms.Button()
        Me.MovieQL = New System.Windows.Forms.Button()
        Me.Relative = New System.Windows.Forms.Button()
        Me.Walking = New System.Windows.Forms.Button()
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
        Me.NextP.Location = New System.Drawing.Point(3, 81)
        Me.NextP.Name = "NextP"
        Me.NextP.Size = New System.Drawing.Size(75, 23)
        Me.NextP.TabIndex = 1
        Me.NextP.Text = "NextP"
        Me.NextP.UseVisualStyleBackColor = True
        '
        'PrevP
        '
        Me.PrevP.Location = New System.Drawing.Point(4, 110)
        Me.PrevP.Name = "PrevP"
        Me.PrevP.Size = New System.Drawing.Size(75, 25)
        Me.PrevP.TabIndex = 2
        Me.PrevP.Text = "PrevP"
        Me.PrevP.UseVisualStyleBackColor = True
        '
        'SaveG
        '
        Me.SaveG.Location = New System.Drawing.Point(4, 330)
        Me.SaveG.Name = "SaveG"
        Me.SaveG.Size = New System.Drawing.Size(76, 26)
        Me.SaveG.TabIndex = 3
        Me.SaveG.Text = "SaveG"
        Me.SaveG.UseVisualStyleBackColor = True
        '
        'PrintG
        '
        Me.PrintG.Location = New System.Drawing.Point(2, 362)
        Me.PrintG.Name = "PrintG"
        Me.PrintG.Size = New System.Drawing.Size(78, 28)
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
        'Trajectory
        '
        Me.Trajectory.Location = New System.Drawing.Point(3, 42)
        Me.Trajectory.Name = "Trajectory"
        Me.Trajectory.Size = New System.Drawing.Size(75, 23)
        Me.Trajectory.TabIndex = 7
        Me.Trajectory.Text = "Trajectory"
        Me.Trajectory.UseVisualStyleBackColor = True
        '
        'MovieSL
        '
        Me.MovieSL.Location = New System.Drawing.Point(3, 153)
        Me.MovieSL.Name = "MovieSL"
        Me.MovieSL.Size = New System.Drawing.Size(75, 23)
        Me.MovieSL.TabIndex = 8
        Me.MovieSL.Text = "MovieSL"
        Me.MovieSL.UseVisualStyleBackColor = True
        '
        'MovieDL
        '
        Me.MovieDL.Location = New System.Drawing.Point(3, 182)
        Me.MovieDL.Name = "MovieDL"
        Me.MovieDL.Size = New System.Drawing.Size(75, 23)
        Me.MovieDL.TabIndex = 9
        Me.MovieDL.Text = "MovieDL"
        Me.MovieDL.UseVisualStyleBackColor = True
        '
        'MovieQL
        '
        Me.MovieQL.Location = New System.Drawing.Point(4, 213)
        Me.MovieQL.Name = "MovieQL"
        Me.MovieQL.Size = New System.Drawing.Size(73, 22)
        Me.MovieQL.TabIndex = 10
        Me.MovieQL.Text = "MovieQL"
        Me.MovieQL.UseVisualStyleBackColor = True
        '
        'Relative
        '
        Me.Relative.Location = New System.Drawing.Point(6, 255)
        Me.Relative.Name = "Relative"
        Me.Relative.Size = New System.Drawing.Size(72, 27)
        Me.Relative.TabIndex = 11
        Me.Relative.Text = "Relative"
        Me.Relative.UseVisualStyleBackColor = True
        '
        'Walking
        '
        Me.Walking.Location = New System.Drawing.Point(4, 288)
        Me.Walking.Name = "Walking"
        Me.Walking.Size = New System.Drawing.Size(73, 27)
        Me.Walking.TabIndex = 12
        Me.Walking.Text = "Walking"
        Me.Walking.UseVisualStyleBackColor = True
        '
        'RPmTheoJansen
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 12.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(1154, 700)
        Me.Controls.Add(Me.Walking)
        Me.Controls.Add(Me.Relative)
        Me.Controls.Add(Me.MovieQL)
        Me.Controls.Add(Me.MovieDL)
        Me.Controls.Add(Me.MovieSL)
        Me.Controls.Add(Me.Trajectory)
        Me.Controls.Add(Me.PictureBox1)
        Me.Controls.Add(Me.PrintG)
        Me.Controls.Add(Me.SaveG)
        Me.Controls.Add(Me.PrevP)
        Me.Controls.Add(Me.NextP)
        Me.Controls.Add(Me.Run)
        Me.Name = "RPmTheoJansen"
        Me.Text = "RPmTheoJansen"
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
    Friend WithEvents Trajectory As System.Windows.Forms.Button
    Friend WithEvents MovieSL As System.Windows.Forms.Button
    Friend WithEvents MovieDL As System.Windows.Forms.Button
    Friend WithEvents MovieQL As System.Windows.Forms.Button
    Friend WithEvents Relative As System.Windows.Forms.Button
    Friend WithEvents Walking As System.Windows.Forms.Button
End Class
