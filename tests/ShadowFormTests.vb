''' <summary>
''' Checks that ShadowForm covers its target plus ShadowWidth on every side in screen coordinates
''' and follows it. A form target is tracked through moves, resizes, hiding, showing and closing, a
''' child control through its screen position, and a ContextMenuStrip from the moment it opens.
''' </summary>
Public Class ShadowFormTests
    <Fact>
    Public Sub ShadowFollowsTheFormAndClosesWithIt()
        Dim f As New Form() With {.StartPosition = FormStartPosition.Manual, .Location = New Point(100, 100), .Size = New Size(300, 200)}
        Dim s As New ShadowForm(f)
        Shown(f)
        Assert.True(s.Visible)
        ' With the default width this means 10 pixels per side: 300×200 at (100,100) gives 320×220
        ' at (90,90).
        Assert.Equal(New Rectangle(90, 90, 320, 220), s.Bounds)
        f.Location = New Point(150, 120)
        f.Size = New Size(400, 250)
        ' The shadow catches up later, so the check is pumped: (150,120) and 400×250 give
        ' (140,110) and 420×270.
        Assert.True(Pump(Function() s.Bounds = New Rectangle(140, 110, 420, 270)))
        f.Hide()
        Assert.False(s.Visible)
        f.Show()
        Assert.True(s.Visible)
        f.Close()
        Assert.True(Pump(Function() s.IsDisposed))
    End Sub

    <Fact>
    Public Sub ShadowOfAChildControlSitsAroundItOnTheScreen()
        Using f As Form = Shown(New Form() With {.StartPosition = FormStartPosition.Manual, .Location = New Point(100, 100)})
            Dim c As New Panel() With {.Location = New Point(20, 30), .Size = New Size(50, 40), .Parent = f}
            Dim s As New ShadowForm(c)
            s.Show()
            s.ShadowWidth = 10
            ' Width 10 around a 50×40 panel at (20,30) gives (10,20) in client coordinates and
            ' 70×60, converted to screen.
            Assert.Equal(New Rectangle(f.PointToScreen(New Point(10, 20)), New Size(70, 60)), s.Bounds)
            c.Left = 40
            Assert.Equal(f.PointToScreen(New Point(30, 20)), s.Location)
        End Using
    End Sub

    <Fact>
    Public Sub ContextMenuShadowShowsWhenItOpens()
        Using f As Form = Shown(New Form()), m As New ContextMenuStrip()
            m.Items.Add("项")
            Dim s As New ShadowForm(m) With {.ShadowWidth = 6}
            Assert.False(s.Visible)
            m.Show(f, New Point(10, 10))
            Assert.True(Pump(Function() s.Visible))
            ' Width 6 adds 12 to each dimension.
            Assert.Equal(New Size(m.Width + 12, m.Height + 12), s.Size)
            m.Close()
            s.Dispose()
        End Using
    End Sub
End Class
