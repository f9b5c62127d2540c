''' <summary>
''' Checks drawing that shows only on the screen itself, read back through Grab while the message
''' loop is pumped. One test covers MyText's border and one covers the rounded window region from
''' SetAutoRgn. Each check pumps until the pixel matches or five seconds pass.
''' </summary>
Public Class PaintTests
    Shared Function ScreenPixel(c As Control, x As Integer, y As Integer) As Integer
        Using b As Bitmap = Grab(c)
            Return b.GetPixel(x, y).ToArgb()
        End Using
    End Function

    <Fact>
    Public Sub ShownMyTextDrawsItsBorderThroughTheWindowDC()
        Using f As Form = Shown(New Form())
            Dim t As New MyText() With {.Parent = f, .Width = 120}
            Pump(Function() t.Visible)
            t.BorderColor = Color.Red
            ' A border colour change must repaint with no further input.
            Assert.True(Pump(Function() ScreenPixel(t, 60, 0) = Color.Red.ToArgb()))
            t.BorderColor = Color.Blue
            Assert.True(Pump(Function() ScreenPixel(t, 60, 0) = Color.Blue.ToArgb()))
        End Using
    End Sub

    <Fact>
    Public Sub SetAutoRgnRoundsTheWindowsCorners()
        Using f As Form = Shown(New Form() With {.FormBorderStyle = FormBorderStyle.None, .BackColor = Color.Red, .Size = New Size(200, 150)})
            Assert.True(Pump(Function() ScreenPixel(f, 0, 0) = Color.Red.ToArgb()))
            SetAutoRgn(f.Handle, f.Size, 0)
            ' Once the region is set, the top-left corner lies outside the window, while the
            ' middle of the top edge stays red.
            Assert.True(Pump(Function() ScreenPixel(f, 0, 0) <> Color.Red.ToArgb()))
            Assert.Equal(Color.Red.ToArgb(), ScreenPixel(f, 100, 0))
        End Using
    End Sub
End Class
