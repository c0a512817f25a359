Imports System.IO
Imports System.Reflection

<Assembly: CollectionBehavior(DisableTestParallelization:=True)>

''' <summary>
''' Drives the forms as a user does, through their buttons, and reads their pages: Module1 draws
''' with P_SCF 38 pixels per plot unit on a page 684 pixels high.
''' </summary>
Module Ui
    Public ReadOnly Root As String = Path.GetFullPath(Path.Combine(AppDomain.CurrentDomain.BaseDirectory, "../../../.."))

    ''' <summary>
    ''' The part's folder: src/ and the form's name.
    ''' </summary>
    Function Folder(form As Type) As String
        Return Path.Combine(Root, "src", form.Name)
    End Function

    ''' <summary>
    ''' Creates a program's form and shows it, working in the folder its start command runs from.
    ''' </summary>
    Function Open(form As Type) As Form
        Environment.CurrentDirectory = Path.Combine(Folder(form), "bin/Debug/net48")
        Dim f As Form = Activator.CreateInstance(form)
        f.Show()
        Return f
    End Function

    Sub Click(f As Form, ParamArray buttons() As String)
        For Each b In buttons
            CType(f.Controls(b), Button).PerformClick()
        Next
    End Sub

    ''' <summary>
    ''' Clicks first and, from a timer that fires in its frame loop, then clicks button.
    ''' </summary>
    Sub ClickDuring(f As Form, first As String, button As String)
        Dim t As New Timer With {.Interval = 50}, clicked = False
        AddHandler t.Tick, Sub()
                               t.Stop()
                               clicked = True
                               Click(f, button)
                           End Sub
        t.Start()
        Click(f, first)
        t.Stop()
        Assert.True(clicked, button & " was not clicked during " & first)
    End Sub

    Function Page(f As Form) As Bitmap
        Return CType(f.Controls("PictureBox1"), PictureBox).Image
    End Function

    ''' <summary>
    ''' The numbers of a program's data file in order, its quoted names left out.
    ''' </summary>
    Function Data(form As Type, file As String) As Double()
        Return IO.File.ReadAllText(Path.Combine(Folder(form), file)).Split({","c, ControlChars.Lf, ControlChars.Cr}, StringSplitOptions.RemoveEmptyEntries) _
            .Where(Function(s) Not s.StartsWith("""")).Select(Function(s) Double.Parse(s, Globalization.CultureInfo.InvariantCulture)).ToArray()
    End Function

    ''' <summary>
    ''' True when a pixel of colour c lies within r pixels of p.
    ''' </summary>
    Function Near(bmp As Bitmap, p As Point, c As Color, Optional r As Integer = 1) As Boolean
        For x = p.X - r To p.X + r
            For y = p.Y - r To p.Y + r
                If bmp.GetPixel(x, y).ToArgb() = c.ToArgb() Then Return True
            Next
        Next
        Return False
    End Function

    ''' <summary>
    ''' True when p is the white centre of an open joint ring of colour c, as CPLOT draws it.
    ''' </summary>
    Function Ring(bmp As Bitmap, p As Point, c As Color) As Boolean
        Return Near(bmp, p, Color.White, 0) AndAlso Near(bmp, p, c, 6)
    End Function

    ''' <summary>
    ''' Clicks a button whose job opens modal dialogs, answering each from a timer that fires in
    ''' its modal loop: the empty file-name box gets path and the button named press is clicked;
    ''' a message box is closed and its text returned.
    ''' </summary>
    Function ClickThrough(f As Form, button As String, press As String, Optional path As String = "") As String
        Dim said As String = Nothing
        Dim t As New Timer With {.Interval = 300}
        AddHandler t.Tick,
            Sub()
                For Each d In Application.OpenForms.Cast(Of Form)().Where(Function(o) o IsNot f).ToList()
                    Dim text = d.GetType().GetField("msgbox_text", BindingFlags.NonPublic Or BindingFlags.Instance)
                    If text IsNot Nothing Then
                        said = text.GetValue(d)
                        d.Close()
                        Continue For
                    End If
                    For Each box In d.Controls.OfType(Of ComboBox)().Where(Function(b) b.Text = "")
                        box.Text = path
                    Next
                    d.Controls.OfType(Of Button)().FirstOrDefault(Function(b) b.Text = press)?.PerformClick()
                Next
            End Sub
        t.Start()
        Click(f, button)
        t.Stop()
        Return said
    End Function
End Module

''' <summary>
''' A plot frame as the forms set it: origin X0, Y0 and size XF, YF in plot units, showing
''' XMIN..XMAX by YMIN..YMAX.
''' </summary>
Class Frame
    ReadOnly X0, Y0, XF, YF, XMIN, XMAX, YMIN, YMAX As Double

    Sub New(x0 As Double, y0 As Double, xf As Double, yf As Double, xmin As Double, xmax As Double, ymin As Double, ymax As Double)
        Me.X0 = x0 : Me.Y0 = y0 : Me.XF = xf : Me.YF = yf
        Me.XMIN = xmin : Me.XMAX = xmax : Me.YMIN = ymin : Me.YMAX = ymax
    End Sub

    ''' <summary>
    ''' The pixel where Module1 puts the data point (x, y).
    ''' </summary>
    Function At(x As Double, y As Double) As Point
        Return New Point(Int(((x - XMIN) / (XMAX - XMIN) * XF + X0) * 38), Int(684 - ((y - YMIN) / (YMAX - YMIN) * YF + Y0) * 38))
    End Function
End Class

''' <summary>
''' The records of a program's data file: header numbers, then rows of width numbers each.
''' </summary>
Class Records
    ReadOnly D As Double(), Header, Width As Integer

    Sub New(form As Type, file As String, header As Integer, width As Integer)
        D = Data(form, file) : Me.Header = header : Me.Width = width
    End Sub

    ''' <summary>
    ''' Field k (from 0) of row (from 1).
    ''' </summary>
    Default ReadOnly Property Item(row As Integer, k As Integer) As Double
        Get
            Return D(Header + (row - 1) * Width + k)
        End Get
    End Property

    Function Head(k As Integer) As Double
        Return D(k)
    End Function

    ''' <summary>
    ''' Asserts that field k, drawn against field 0 on the frame, passes each row's point in c.
    ''' </summary>
    Sub Curve(page As Bitmap, f As Frame, k As Integer, c As Color, ParamArray rows() As Integer)
        For Each row In rows
            Assert.True(Near(page, f.At(Item(row, 0), Item(row, k)), c), $"field {k} at row {row} in {c.Name}")
        Next
    End Sub
End Class
