Imports System.Reflection

' Drives Form1 as the application framework creates and shows it. Modal windows are closed from
' a timer that the test starts itself.
Public Class Form1Tests

    ''' <summary>
    ''' The mask keeps only the low 24 RGB bits, so colour comparisons ignore alpha; Rgb masks
    ''' pixels the same way.
    ''' </summary>
    Private Shared ReadOnly FirstColour As Integer = Color.DeepSkyBlue.ToArgb() And &HFFFFFF
    Private Shared ReadOnly Manual As String = Application.StartupPath & "\Parts\関数のグラフ操作説明書.pdf"

    ''' <summary>
    ''' Show runs the form's Load handler, so settings such as the saved location are applied before
    ''' a test inspects the form; callers dispose it with Using.
    ''' </summary>
    Private Shared Function Shown() As Form1
        Dim f As New Form1
        f.Show()
        Return f
    End Function

    ' Calls a private method, or reads a private field, of Form1.
    Private Shared Function Member(f As Form1, name As String, ParamArray args() As Object) As Object
        ' A method of that name is tried first and a field only when no method matches; a name
        ' that is neither ends in an exception from GetValue.
        Dim flags = BindingFlags.NonPublic Or BindingFlags.Instance
        Dim m = GetType(Form1).GetMethod(name, flags)
        If m IsNot Nothing Then Return m.Invoke(f, args)
        Return GetType(Form1).GetField(name, flags).GetValue(f)
    End Function

    ' Runs act; a modal window that it opens is closed from a timer and returned.
    Private Shared Function DialogOf(act As Action) As Form
        ' The Tick handler can only run while messages are pumped, which happens inside the modal
        ' loop that act enters; if act opens no modal window it returns without pumping, the timer
        ' never ticks, and Nothing comes back, which tests read as "no warning shown".
        Dim seen As Form = Nothing
        Using t As New Timer With {.Interval = 200}
            AddHandler t.Tick, Sub()
                                   seen = Application.OpenForms.Cast(Of Form).FirstOrDefault(Function(o) o.Modal)
                                   If seen Is Nothing Then Return
                                   ' Stopping first keeps later ticks from closing any other modal
                                   ' window before the timer is disposed.
                                   t.Stop()
                                   seen.Close()
                               End Sub
            t.Start()
            act()
        End Using
        Return seen
    End Function

    ' Puts the formula in 関数式 and presses 描画; returns the warning that it showed, if any.
    Private Shared Function Draw(f As Form1, formula As String) As Form
        f.txtFunc.Text = formula
        Return DialogOf(AddressOf f.btnStart.PerformClick)
    End Function

    Private Shared Function Canvas(f As Form1) As Bitmap
        Return Member(f, "CanvasGraph")
    End Function

    Private Shared Function Rgb(b As Bitmap, x As Integer, y As Integer) As Integer
        Return b.GetPixel(x, y).ToArgb() And &HFFFFFF
    End Function

    ''' <summary>
    ''' Only every second column and row is read, a quarter of the pixels; any pixel with alpha
    ''' other than 0 counts as drawn.
    ''' </summary>
    Private Shared Function Blank(b As Bitmap) As Boolean
        For x = 0 To b.Width - 1 Step 2
            For y = 0 To b.Height - 1 Step 2
                If b.GetPixel(x, y).A <> 0 Then Return False
            Next
        Next
        Return True
    End Function

    <Fact>
    Public Sub StartOpensAtSavedPlaceWithGridAndEmptyPanel()
        ' The settings are written before Shown so that Load reads them.
        Global.fGraph.My.MySettings.Default.Left = 40
        Global.fGraph.My.MySettings.Default.Top = 30
        Using f = Shown()
            Assert.Equal(New Point(40, 30), f.Location)
            Dim plane As Bitmap = DirectCast(Member(f, "picPlane"), PictureBox).Image
            Assert.Equal(Color.DarkSlateGray.ToArgb(), plane.GetPixel(200, 5).ToArgb())
            Assert.Equal(Color.LightBlue.ToArgb(), plane.GetPixel(20, 5).ToArgb())
            Assert.Null(DirectCast(Member(f, "picFunctionText"), PictureBox).Image)
        End Using
    End Sub

    <Fact>
    Public Sub DrawPutsTheFirstColourOnTheLineAndInThePanel()
        Using f = Shown()
            Draw(f, "y=2x+1")
            ' Together with the y=-x check at (221,221), these points fit an origin at pixel
            ' (200,200) and 20 pixels per unit: x=0 gives y=1, 20 pixels above 200 is row 180; x=1
            ' gives y=3, column 220, row 140.
            Assert.Equal(FirstColour, Rgb(Canvas(f), 200, 180))
            Assert.Equal(FirstColour, Rgb(Canvas(f), 220, 140))
            Dim panel As Bitmap = Member(f, "CanvasF")
            Assert.Equal(FirstColour, Rgb(panel, 15, 20))
            ' Something must be drawn on row 12 somewhere between x 35 and 134.
            Assert.Contains(Enumerable.Range(35, 100), Function(x) panel.GetPixel(x, 12).A <> 0)
        End Using
    End Sub

    <Fact>
    Public Sub EmptyFieldOrNonFunctionDrawsNothing()
        Using f = Shown()
            ' An empty field shows no warning, draws nothing and leaves focus in the field.
            Assert.Null(Draw(f, ""))
            Assert.True(Blank(Canvas(f)))
            Assert.Same(f.txtFunc, f.ActiveControl)
            For Each refused In {"y=x+x²", "5", "x"}
                ' Each refused formula shows a warning, leaves the canvas blank and clears the
                ' field.
                Assert.NotNull(Draw(f, refused))
                Assert.True(Blank(Canvas(f)))
                Assert.Equal("", f.txtFunc.Text)
            Next
        End Using
    End Sub

    <Fact>
    Public Sub ClearEmptiesTheField()
        Using f = Shown()
            f.txtFunc.Text = "y=2x"
            f.btnClear.PerformClick()
            Assert.Equal("", f.txtFunc.Text)
        End Using
    End Sub

    <Fact>
    Public Sub AgainClearsGraphsAndStartsTheColoursAgain()
        Using f = Shown()
            Draw(f, "y=2x+1")
            Draw(f, "y=-x")
            ' After the reset the colour sequence restarts, so the next graph again gets the first
            ' colour.
            f.againAToolStripMenuItem.PerformClick()
            Assert.True(Blank(Canvas(f)))
            Assert.Null(DirectCast(Member(f, "picFunctionText"), PictureBox).Image)
            Draw(f, "y=-x")
            Assert.Equal(FirstColour, Rgb(Canvas(f), 221, 221))
        End Using
    End Sub

    <Fact>
    Public Sub CloseEndsTheFormAndKeepsItsPlace()
        ' No Using here: closing from the menu is expected to dispose the form itself.
        Dim f = Shown()
        f.Location = New Point(123, 45)
        f.closeCToolStripMenuItem.PerformClick()
        Assert.True(f.IsDisposed)
        Assert.Equal(123, Global.fGraph.My.MySettings.Default.Left)
        Assert.Equal(45, Global.fGraph.My.MySettings.Default.Top)
    End Sub

    <Fact>
    Public Sub ManualOpensInTheBrowserDialog()
        Using f = Shown()
            ' The manual item opens Browser modally; the PDF it names must sit under Parts in the
            ' startup folder.
            Assert.IsType(Of Browser)(DialogOf(AddressOf f.操作説明MToolStripMenuItem.PerformClick))
            Assert.True(IO.File.Exists(Manual))
        End Using
    End Sub

    <Fact>
    Public Sub VersionDialogShowsTheAssemblyVersion()
        Using f = Shown()
            Dim about = DialogOf(AddressOf f.バージョン情報hToolStripMenuItem.PerformClick)
            ' The label is checked to contain the assembly version that AboutBox1 formats into it.
            Assert.Contains(GetType(Form1).Assembly.GetName().Version.ToString(), DirectCast(about, AboutBox1).LabelVersion.Text)
        End Using
    End Sub

    <Fact>
    Public Sub InputIsRefusedOutOfRangeOrWithDecimalFractions()
        Using f = Shown()
            ' A two-digit coefficient is accepted and counted; three digits or a decimal fraction
            ' is refused with a warning and leaves the count at 1.
            Assert.Null(Draw(f, "y=12x"))
            Assert.Equal(1, Member(f, "CntGraph"))
            For Each refused In {"y=123x", "y=1.5/2x"}
                Assert.NotNull(Draw(f, refused))
                Assert.Equal(1, Member(f, "CntGraph"))
            Next
        End Using
    End Sub

    <Fact>
    Public Sub AtMostTenGraphs()
        Using f = Shown()
            ' Eleven constant graphs are attempted; any warning for the last one is closed by
            ' DialogOf, and the count stops at 10.
            For i = 1 To 11
                Draw(f, "y=" & i)
            Next
            Assert.Equal(10, Member(f, "CntGraph"))
        End Using
    End Sub

    <Fact>
    Public Sub CalcFoldsSignsProductsAndFractions()
        Using f = Shown()
            ' Results keep a decimal form when a decimal takes part: 2*(-1.5)+3 is -3.0+3, giving
            ' "0.0", while 6/(-2) stays "-3"; dividing by 0.0 gives an empty string.
            Assert.Equal("0.0", Member(f, "Calc", "2*(-1.5)+3"))
            Assert.Equal("2.0", Member(f, "Calc", "-1*(-2.0)"))
            Assert.Equal("-3", Member(f, "Calc", "6/(-2)"))
            Assert.Equal("2.0", Member(f, "Calc", "1/2*4"))
            Assert.Equal("", Member(f, "Calc", "6/0.0"))
        End Using
    End Sub

    <Fact>
    Public Sub RestoreWritesTheProducts()
        Using f = Shown()
            ' Restore writes each implied product explicitly and expands powers: "-x²" becomes
            ' -1*x*x and "x³" becomes x*x*x.
            Assert.Equal("2*x+1", Member(f, "Restore", "2x+1"))
            Assert.Equal("-1*x*x", Member(f, "Restore", "-x²"))
            Assert.Equal("x*x*x", Member(f, "Restore", "x³"))
            Assert.Equal("-1/2*x+3", Member(f, "Restore", "-1/2x+3"))
            Assert.Equal("6/x", Member(f, "Restore", "6/x"))
        End Using
    End Sub

    <Fact>
    Public Sub ArrangeBracketsTheFractions()
        Using f = Shown()
            ' Each fraction is wrapped in brackets while a leading minus stays outside; formulas
            ' without a fraction come back unchanged.
            Assert.Equal("y=-[6/x]", Member(f, "Arrange", "y=-6/x"))
            Assert.Equal("y=-[1/2]x+3", Member(f, "Arrange", "y=-1/2x+3"))
            Assert.Equal("y=2x+1", Member(f, "Arrange", "y=2x+1"))
            Assert.Equal("y=[1/2]x+[1/2]", Member(f, "Arrange", "y=1/2x+1/2"))
            Assert.Equal("y=[11/2]x+[1/2]", Member(f, "Arrange", "y=11/2x+1/2"))
        End Using
    End Sub

    <Fact>
    Public Sub KeyPressTurnsMinusAndPowersAndRefusesOtherCharacters()
        Using f = Shown()
            ' The handler is called directly with txtFunc as sender, and the changed event
            ' arguments are returned for inspection.
            Dim Press = Function(c As Char) As KeyPressEventArgs
                            Dim e As New KeyPressEventArgs(c)
                            Member(f, "txtFunc_KeyPress", f.txtFunc, e)
                            Return e
                        End Function
            ' The ASCII minus is turned into a full-width minus, while letters and Enter are
            ' marked handled, so they never reach the field.
            Assert.Equal("－"c, Press("-"c).KeyChar)
            Assert.True(Press("a"c).Handled)
            Assert.True(Press(ChrW(13)).Handled)
            Dim digit = Press("2"c)
            Assert.False(digit.Handled)
            Assert.Equal("2"c, digit.KeyChar)
            ' The caret itself is swallowed, but the handler keeps it between calls, so the next 2
            ' or 3 comes out as a superscript.
            Assert.True(Press("^"c).Handled)
            Assert.Equal("²"c, Press("2"c).KeyChar)
            Press("^"c)
            Assert.Equal("³"c, Press("3"c).KeyChar)
        End Using
    End Sub
End Class
