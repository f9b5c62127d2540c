''' <summary>
''' Checks TForm's own caption buttons, system menu, double press, edge resizing and painting, by
''' showing the form, raising input through Raise and reading bounds, cursors, menu states and
''' pixels. Button images come from the label strips ICM0–ICM3 and ICMs0–ICMs3. A drag changes the
''' bounds only when TformTime fires, not in the mouse event. Presses at y 28 fall in the caption
''' band. Pixel renders the whole form with DrawToBitmap.
''' </summary>
Public Class TFormTests
    Shared Function Pixel(f As Form, x As Integer, y As Integer) As Color
        Using b As New Bitmap(f.Width, f.Height)
            f.DrawToBitmap(b, New Rectangle(0, 0, f.Width, f.Height))
            Return b.GetPixel(x, y)
        End Using
    End Function

    <Fact>
    Public Sub CaptionButtonsGetOneFrameOfTheirStrips()
        Using f As TForm = Shown(New TForm())
            For Each b As OButton In {f.UbLock, f.UBIco, f.UBMin, f.UBMax, f.UBClose}
                ' Each strip holds five frames side by side, so each button image is one fifth of
                ' the strip's width.
                Assert.Equal(New Size(f.ICM0.Image.Width \ 5, f.ICM0.Image.Height), b.ImageNormal.Size)
            Next
            Dim strips As Label() = {f.ICM0, f.ICM1, f.ICM2, f.ICM3, f.ICMs0, f.ICMs1, f.ICMs2, f.ICMs3}
            Dim images As Image() = {f.UBMax.ImageNormal, f.UBMax.ImageHover, f.UBMax.ImageDown, f.UBMax.ImageEnabled,
                                     f.UBMax.SImage, f.UBMax.SImageHover, f.UBMax.SImageDown, f.UBMax.SImageEnabled}
            For i As Integer = 0 To 7
                ' The strips are listed in the same order as UBMax's eight images, and strip x 95
                ' matches image x 5, so UBMax's frame starts 90 pixels into every strip.
                Assert.Equal(CType(strips(i).Image, Bitmap).GetPixel(95, 15), CType(images(i), Bitmap).GetPixel(5, 15))
            Next
        End Using
    End Sub

    <Fact>
    Public Sub CloseButtonClosesThroughFormClosing()
        Dim f As TForm = Shown(New TForm())
        Dim closing As Boolean
        AddHandler f.FormClosing, Sub() closing = True
        Raise(f.UBClose, "OnClick")
        Assert.True(Pump(Function() f.IsDisposed))
        Assert.True(closing)
    End Sub

    <Fact>
    Public Sub MaximizeMinimizeAndPinButtons()
        Using f As TForm = Shown(New TForm() With {.BoxTop = True})
            Raise(f.UBMax, "OnClick")
            Assert.True(f.UBMax.Checked)
            ' Maximizing fills the primary screen's width.
            Assert.True(Pump(Function() f.Width = Screen.PrimaryScreen.Bounds.Width))
            Raise(f.UbLock, "OnClick")
            ' The pin toggles TopMost and its own Checked state together.
            Assert.True(f.TopMost And f.UbLock.Checked)
            Raise(f.UbLock, "OnClick")
            Assert.False(f.TopMost Or f.UbLock.Checked)
            Raise(f.UBMin, "OnClick")
            Assert.True(Pump(Function() f.WindowState = FormWindowState.Minimized))
        End Using
    End Sub

    <Fact>
    Public Sub SmallWindowButtonRaisesToSmall()
        Using f As TForm = Shown(New TForm())
            Dim small As Boolean
            AddHandler f.ToSmall, Sub() small = True
            Raise(f.UBIco, "OnClick")
            Assert.True(small)
        End Using
    End Sub

    <Fact>
    Public Sub BoxPropertiesShowAndHideTheirButtons()
        Using f As TForm = Shown(New TForm())
            ' By default the pin and small-window buttons are hidden while maximize, minimize and
            ' close show; the Box properties and MaximizeBox/MinimizeBox switch them.
            Assert.False(f.UbLock.Visible Or f.UBIco.Visible)
            Assert.True(f.UBMax.Visible And f.UBMin.Visible And f.UBClose.Visible)
            f.BoxTop = True : f.BoxIco = True : f.MaximizeBox = False : f.MinimizeBox = False
            Assert.True(f.UbLock.Visible And f.UBIco.Visible)
            Assert.False(f.UBMax.Visible Or f.UBMin.Visible)
        End Using
    End Sub

    <Fact>
    Public Sub SystemMenuAtTheIconEnablesItemsByWindowState()
        Using f As TForm = Shown(New TForm())
            ' A press at (15,28) is on the icon and opens SysMenu.
            Raise(f, "OnMouseDown", At(15, 28))
            Assert.True(Pump(Function() f.SysMenu.Visible))
            ' In normal state restore is the only item disabled; once minimized, maximize and move
            ' are disabled and restore is enabled.
            Assert.Equal({True, True, False, True}, {f.mMin.Enabled, f.mMax.Enabled, f.mNormal.Enabled, f.mMove.Enabled})
            f.SysMenu.Close()
            f.WindowState = FormWindowState.Minimized
            Pump(Function() f.WindowState = FormWindowState.Minimized)
            f.SysMenu.Show(f, New Point(15, 28))
            Assert.Equal({True, False, True, False}, {f.mMin.Enabled, f.mMax.Enabled, f.mNormal.Enabled, f.mMove.Enabled})
            f.SysMenu.Close()
        End Using
    End Sub

    <Fact>
    Public Sub SecondCaptionPressWithin300msMaximizes()
        Using f As TForm = Shown(New TForm() With {.MaximizeBox = False})
            Dim maximized As Func(Of Boolean) = Function() f.Width = Screen.PrimaryScreen.Bounds.Width
            ' Two quick presses do nothing while MaximizeBox is off; the 400 ms sleep then makes
            ' the next press count as a first press.
            Raise(f, "OnMouseDown", At(200, 28))
            Raise(f, "OnMouseDown", At(200, 28))
            Assert.False(Pump(maximized, 0.5))
            f.MaximizeBox = True
            Threading.Thread.Sleep(400)
            Raise(f, "OnMouseDown", At(200, 28))
            Assert.False(Pump(maximized, 0.5))
            Raise(f, "OnMouseDown", At(200, 28))
            Raise(f, "OnMouseDown", At(200, 28))
            Assert.True(Pump(maximized))
        End Using
    End Sub

    <Fact>
    Public Sub EdgesPickResizeCursorsOnANewWindow()
        Using f As TForm = Shown(New TForm())
            Dim w As Integer = f.Width, h As Integer = f.Height
            ' Points 2 pixels in from a side give the WE or NS cursor and corners the diagonal
            ' ones; (100,100) is inside the form and gets Default.
            Dim cases = {(2, 100, Cursors.SizeWE), (w - 2, 100, Cursors.SizeWE), (100, 2, Cursors.SizeNS),
                         (100, h - 2, Cursors.SizeNS), (2, 2, Cursors.SizeNWSE), (w - 2, h - 2, Cursors.SizeNWSE),
                         (w - 2, 2, Cursors.SizeNESW), (2, h - 2, Cursors.SizeNESW), (100, 100, Cursors.Default)}
            For Each c In cases
                Raise(f, "OnMouseMove", At(c.Item1, c.Item2))
                Assert.Equal(c.Item3, f.Cursor)
            Next
            f.MaximizeBox = False
            Raise(f, "OnMouseMove", At(2, 100))
            ' With MaximizeBox off, an edge no longer offers resizing.
            Assert.Equal(Cursors.Default, f.Cursor)
        End Using
    End Sub

    <Fact>
    Public Sub DraggingAnEdgeAppliesTheBoundsThroughTheTimer()
        Cursor.Position = New Point(0, 0)
        Using f As TForm = Shown(New TForm())
            Dim before As Rectangle = f.Bounds
            Raise(f, "OnMouseMove", At(2, 100))
            Raise(f, "OnMouseDown", At(2, 100))
            Raise(f, "OnMouseMove", At(-18, 100))
            ' The move only records the drag; the bounds stay the same until TformTime fires.
            Assert.Equal(before, f.Bounds)
            Pump(Function() f.Bounds <> before)
            ' Dragging the left edge from 2 to −18 moves X by −20 and widens the form by 20, so
            ' the right edge stays put.
            Assert.Equal(New Rectangle(before.X - 20, before.Y, before.Width + 20, before.Height), f.Bounds)
            Raise(f, "OnMouseUp", At(-18, 100))
            ' Releasing the mouse resets the cursor.
            Assert.Equal(Cursors.Default, f.Cursor)
            before = f.Bounds
            Raise(f, "OnMouseMove", At(f.Width - 2, 100))
            Raise(f, "OnMouseDown", At(f.Width - 2, 100))
            Raise(f, "OnMouseMove", At(f.Width + 18, 100))
            ' A right-edge drag of 20 only widens the form; waiting for the timer to stop means
            ' the last bounds are applied.
            Pump(Function() Not f.TformTime.Enabled)
            Assert.Equal(New Rectangle(before.X, before.Y, before.Width + 20, before.Height), f.Bounds)
        End Using
    End Sub

    <Fact>
    Public Sub PaintsCaptionBandBorderOrTheBackgroundImage()
        Using f As TForm = Shown(New TForm() With {.BorderWidth = 4, .BorderColor = Color.Red})
            ' Without a background image, y 50 is in the MainColor caption band, the body is white
            ' and x 1 lies in the 4-pixel red border.
            Assert.Equal(MainColor.ToArgb(), Pixel(f, 300, 50).ToArgb())
            Assert.Equal(Color.White.ToArgb(), Pixel(f, 300, 200).ToArgb())
            Assert.Equal(Color.Red.ToArgb(), Pixel(f, 1, 200).ToArgb())
            Using img As New Bitmap(f.Width, f.Height)
                Using g As Graphics = Graphics.FromImage(img)
                    g.Clear(Color.Blue)
                End Using
                f.BackgroundImage = img
                ' A background image covers the band and the border alike.
                Assert.Equal(Color.Blue.ToArgb(), Pixel(f, 300, 50).ToArgb())
                Assert.Equal(Color.Blue.ToArgb(), Pixel(f, 1, 200).ToArgb())
            End Using
        End Using
    End Sub
End Class
