Public Class PaintTests
    <Fact>
    Public Sub ShownMyTextAndChoosBokPaintThroughTheWindowDC()
        Using f As New Form()
            Dim t As New MyText() With {.Parent = f}
            Dim c As New ChoosBok() With {.Parent = f, .Top = 40}
            f.Show()
            Pump(Function() f.Visible)
            t.BorderColor = Color.Red
            c.BorderColor = Color.Blue
            t.Refresh()
            c.Refresh()
            Application.DoEvents()
        End Using
    End Sub

    <Fact>
    Public Sub SetAutoRgnRunsForEachStyle()
        Using f As New Form()
            f.Show()
            For Each style As Integer In {-1, 0, 1}
                SetAutoRgn(f.Handle, f.Size, style)
            Next
        End Using
    End Sub
End Class
