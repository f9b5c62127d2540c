''' <summary>
''' Checks how the custom controls OButton, Radio, MyText and ChoosBok draw and change state, by
''' rendering them and reading single pixels. Drawn renders a control with DrawToBitmap, Filled
''' makes a solid 40×40 image, and Centre samples the middle pixel as an ARGB integer; ChoosBok is
''' read from the screen through Grab instead. Every test first shows a host form through Shown so
''' the controls get window handles. Input is simulated by calling the protected On... methods
''' through Raise.
''' </summary>
Public Class ControlTests
    ''' <summary>
    ''' Captures only what the control paints through its normal paint path, not what is drawn
    ''' straight onto its window.
    ''' </summary>
    Shared Function Drawn(c As Control) As Bitmap
        Dim b As New Bitmap(c.Width, c.Height)
        c.DrawToBitmap(b, New Rectangle(0, 0, c.Width, c.Height))
        Return b
    End Function

    ''' <summary>
    ''' With ImageLayout.Stretch the button's centre pixel takes this image's colour.
    ''' </summary>
    Shared Function Filled(c As Color) As Bitmap
        Dim b As New Bitmap(40, 40)
        Using g As Graphics = Graphics.FromImage(b)
            g.Clear(c)
        End Using
        Return b
    End Function

    ''' <summary>
    ''' Compared as ToArgb integers, because Color equality also compares names, and a pixel read
    ''' back never equals a named colour such as Color.Red.
    ''' </summary>
    Shared Function Centre(c As Control) As Integer
        Using b As Bitmap = Drawn(c)
            Return b.GetPixel(c.Width \ 2, c.Height \ 2).ToArgb()
        End Using
    End Function

    <Fact>
    Public Sub OButtonFillFollowsItsState()
        Using f As Form = Shown(New Form())
            Dim b As New OButton() With {.Parent = f, .Size = New Size(60, 30)}
            b.colorNormal = Color.Red : b.colorHover = Color.Green : b.colorDown = Color.Blue
            b.colorEnabled = Color.Gray : b.colorCheck = Color.Yellow
            ' The expected fills show the order of precedence: checked beats normal, hover beats
            ' checked, down beats hover, and disabled beats down.
            Assert.Equal(Color.Red.ToArgb(), Centre(b))
            b.Checked = True
            Assert.Equal(Color.Yellow.ToArgb(), Centre(b))
            Raise(b, "OnMouseEnter")
            Assert.Equal(Color.Green.ToArgb(), Centre(b))
            Raise(b, "OnMouseDown", At(5, 5))
            Assert.Equal(Color.Blue.ToArgb(), Centre(b))
            b.Enabled = False
            Assert.Equal(Color.Gray.ToArgb(), Centre(b))
            b.Enabled = True
            Raise(b, "OnMouseUp", At(5, 5))
            ' The mouse has not left, so emptying colorHover checks that an empty hover colour is
            ' skipped and the normal fill is drawn.
            b.colorHover = Color.Empty
            b.Checked = False
            Assert.Equal(Color.Red.ToArgb(), Centre(b))
        End Using
    End Sub

    <Fact>
    Public Sub OButtonDrawsTheSImagesWhenChecked()
        Using f As Form = Shown(New Form())
            Dim b As New OButton() With {.Parent = f, .Size = New Size(60, 30), .ImageLayout = ImageLayout.Stretch}
            ' The S images are the checked set: unchecked shows ImageNormal, checked shows SImage,
            ' and checked with hover shows SImageHover.
            b.ImageNormal = Filled(Color.Red) : b.SImage = Filled(Color.Blue) : b.SImageHover = Filled(Color.Green)
            Assert.Equal(Color.Red.ToArgb(), Centre(b))
            b.Checked = True
            Assert.Equal(Color.Blue.ToArgb(), Centre(b))
            Raise(b, "OnMouseEnter")
            Assert.Equal(Color.Green.ToArgb(), Centre(b))
        End Using
    End Sub

    <Fact>
    Public Sub OButtonCaptionAndBackColor()
        Using f As Form = Shown(New Form())
            Dim b As New OButton() With {.Parent = f, .Size = New Size(120, 60), .colorNormalFore = Color.Black}
            b.BackColor = Color.White
            ' Counts pixels whose red channel is below 128 over the whole 120×60 bitmap; on a
            ' white back colour, only the black caption can produce any.
            Dim dark As Func(Of Integer) = Function()
                                               Using bmp As Bitmap = Drawn(b)
                                                   Return Enumerable.Range(0, 120 * 60).Count(Function(i) bmp.GetPixel(i Mod 120, i \ 120).R < 128)
                                               End Using
                                           End Function
            Assert.Equal(0, dark())
            b.TextName = "WWW"
            Assert.True(dark() > 0)
            b.TextName = ""
            Assert.Equal(0, dark())
            b.colorNormal = Color.Red
            b.BackColor = Color.Blue
            ' Setting BackColor also replaces colorNormal, so the fill is blue rather than the red
            ' set just before it.
            Assert.Equal(Color.Blue, b.colorNormal)
            Assert.Equal(Color.Blue.ToArgb(), Centre(b))
        End Using
    End Sub

    <Fact>
    Public Sub RadioFillsItsBoxOnlyWhenChecked()
        Using f As Form = Shown(New Form())
            Dim r As New Radio() With {.Parent = f, .Size = New Size(120, 24), .Text = "选项"}
            Using b As Bitmap = Drawn(r)
                ' In the unchecked control, (5,12) is expected on the gray outline and (11,11) not
                ' yet in MainColor; checking fills that spot with MainColor.
                Assert.Equal(Color.Gray.ToArgb(), b.GetPixel(5, 12).ToArgb())
                Assert.NotEqual(MainColor.ToArgb(), b.GetPixel(11, 11).ToArgb())
            End Using
            r.Checked = True
            Using b As Bitmap = Drawn(r)
                Assert.Equal(MainColor.ToArgb(), b.GetPixel(11, 11).ToArgb())
            End Using
        End Using
    End Sub

    <Fact>
    Public Sub MyTextHintFollowsFocusAndText()
        Using f As Form = Shown(New Form())
            Dim t As New MyText() With {.Parent = f}
            ' The hint is the text box's only child Label, and it is visible only while the box is
            ' unfocused and empty.
            Dim hint As Label = t.Controls.OfType(Of Label).Single()
            Assert.True(hint.Visible)
            Raise(t, "OnEnter")
            Assert.False(hint.Visible)
            Raise(t, "OnLeave")
            Assert.True(hint.Visible)
            t.Text = "abc"
            Assert.False(hint.Visible)
            ' Leaving while text is present keeps the hint hidden, and clearing the text brings it
            ' back without a focus change.
            Raise(t, "OnLeave")
            Assert.False(hint.Visible)
            t.Text = ""
            Assert.True(hint.Visible)
        End Using
    End Sub

    <Fact>
    Public Sub MyTextButtonShowsOnHoverWithShowBtnAndRaisesBtnClick()
        Using f As Form = Shown(New Form())
            Dim t As New MyText() With {.Parent = f, .Width = 200}
            Dim btn As Button = t.Controls.OfType(Of Button).Single()
            Dim clicked As Boolean
            AddHandler t.BtnClick, Sub() clicked = True
            ' x 190 on a 200-wide box is at the right edge; hovering there shows the button only
            ' once ShowBtn is set.
            Raise(t, "OnMouseMove", At(190, 5))
            Assert.False(btn.Visible)
            t.ShowBtn = True
            Raise(t, "OnMouseMove", At(190, 5))
            Assert.True(btn.Visible)
            btn.PerformClick()
            Assert.True(clicked)
            ' After a click the next move hides the button again, and a multiline box never shows
            ' it.
            Raise(t, "OnMouseMove", At(190, 5))
            Assert.False(btn.Visible)
            t.Multiline = True
            Raise(t, "OnMouseMove", At(190, 5))
            Assert.False(btn.Visible)
        End Using
    End Sub

    <Fact>
    Public Sub ChoosBokDrawsItsBorderAndAlignsItsText()
        ' A manual position at the origin puts the control at a known place on screen for Grab.
        Using f As Form = Shown(New Form() With {.Location = New Point(0, 0), .StartPosition = FormStartPosition.Manual})
            Dim c As New ChoosBok() With {.Parent = f, .Width = 200, .BorderColor = Color.Red, .Text = "WWWW"}
            Dim firstDark As Func(Of Integer) =
                Function()
                    ' Refresh and DoEvents push the new alignment to the screen before it is
                    ' copied.
                    c.Refresh()
                    Application.DoEvents()
                    Using b As Bitmap = Grab(c)
                        Assert.Equal(Color.Red.ToArgb(), b.GetPixel(0, c.Height \ 2).ToArgb())
                        ' Returns the first column inside the 1-pixel border, scanning rows 2
                        ' pixels in from top and bottom, that holds a dark pixel: the text's left
                        ' edge.
                        Return Enumerable.Range(1, c.Width - 2).First(Function(x) Enumerable.Range(2, c.Height - 4).Any(Function(y) b.GetPixel(x, y).R < 128))
                    End Using
                End Function
            c.TextAlign = HorizontalAlignment.Left
            Dim left As Integer = firstDark()
            c.TextAlign = HorizontalAlignment.Right
            ' Right alignment must move that edge more than 40 pixels along the 200-wide box.
            Assert.True(firstDark() > left + 40)
        End Using
    End Sub
End Class
