Imports MMControls
Imports Xunit

Public Class MMControlsTests

    ''' <summary>
    ''' A 14 by 14 bitmap of one colour. Any pixel sampled inside a box's picture then tells which
    ''' of the two pictures is drawn.
    ''' </summary>
    Private Shared Function Solid(c As Color) As Bitmap
        Dim b As New Bitmap(14, 14)
        Using g = Graphics.FromImage(b)
            g.Clear(c)
        End Using
        Return b
    End Function

    ''' <summary>
    ''' Renders the whole control off-screen with DrawToBitmap and returns one pixel as ARGB, so
    ''' colours compare as plain integers. x and y must lie inside the control.
    ''' </summary>
    Private Shared Function PixelAt(c As Control, x As Integer, y As Integer) As Integer
        Dim b As New Bitmap(c.Width, c.Height)
        c.DrawToBitmap(b, New Rectangle(0, 0, c.Width, c.Height))
        Return b.GetPixel(x, y).ToArgb()
    End Function

    ''' <summary>
    ''' Samples every column of the last pixel row. It renders the control once per pixel, so the
    ''' cost grows with the width.
    ''' </summary>
    Private Shared Function BottomRow(c As Control) As IEnumerable(Of Integer)
        Return Enumerable.Range(0, c.Width).Select(Function(x) PixelAt(c, x, c.Height - 1))
    End Function

    ''' <summary>
    ''' Invokes the protected OnClick through reflection, so a click happens without a cursor or
    ''' focus.
    ''' </summary>
    Private Shared Sub Click(c As Control)
        c.GetType().GetMethod("OnClick", Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Instance).Invoke(c, {EventArgs.Empty})
    End Sub

    <Fact>
    Public Sub EachControlShowsOnAFormAndCheckControlsSwitchPicturesOnClick()
        ' A large font: the captions' text is taller than the pictures.
        Dim check As New MMCheckBox With {.Font = New Font(FontFamily.GenericSansSerif, 30), .Text = "check, gy"}
        Dim radio As New MMRadiobutton With {.Font = New Font(FontFamily.GenericSansSerif, 30), .Text = "radio, gy"}
        Using f As New Form()
            f.Controls.AddRange(New Control() {New MMButton With {.Text = "b"}, check, radio, New MMGroupBox, New MMProgressBar With {.Max = 10, .Value = 5}, New MMTextScroller, New MMTreeView})
            f.Show()
            Application.DoEvents()
            Assert.All(f.Controls.Cast(Of Control)(), Sub(c) Assert.True(c.Visible AndAlso c.IsHandleCreated))
            ' Typed as Object so the same late-bound calls serve both control types.
            For Each box As Object In New Object() {check, radio}
                box.checkedImage = Solid(Color.Red)
                box.uncheckedImage = Solid(Color.Blue)
                ' x = 2 at mid-height falls inside the picture: blue while unchecked, red once the
                ' click has set Checked.
                Assert.Equal(Color.Blue.ToArgb(), PixelAt(box, 2, box.Height \ 2))
                Click(box)
                Assert.True(box.Checked)
                Assert.Equal(Color.Red.ToArgb(), PixelAt(box, 2, box.Height \ 2))
                ' The caption fits: nothing of it reaches the bottom row.
                Assert.All(BottomRow(box), Sub(p) Assert.Equal(f.BackColor.ToArgb(), p))
            Next
        End Using
    End Sub

    ''' <summary>
    ''' At max 10 with value 10, the middle pixel has red 216 from the fill. A value of 11 above max
    ''' gives red 0, so no fill is drawn.
    ''' </summary>
    <Theory>
    <InlineData(10, 10, 216)>
    <InlineData(10, 11, 0)>
    Public Sub ProgressBarFillsOnlyWhenValueFitsAPositiveMax(max As Integer, value As Integer, expectedRed As Integer)
        ' 104 pixels wide, so x = 50 lies in the middle of the bar.
        Using bar As New MMProgressBar With {.Width = 104, .Height = 10, .Max = max, .Value = value}
            Assert.Equal(expectedRed, Color.FromArgb(PixelAt(bar, 50, 5)).R)
        End Using
    End Sub
End Class
