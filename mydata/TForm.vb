''' <summary>
''' Draws a borderless window frame itself and rebuilds the usual window behaviour from mouse
''' events. Paint fills the form, the caption band (Padding.Top high), the icon, the title and the
''' border. Load slices the caption button images out of the strip labels. A double press on the
''' caption toggles maximize, and a single press drags the window. Near an edge, MouseMove picks a
''' resize cursor, MouseDown records Mpoint, and later moves store target bounds in Rc and start
''' TformTime, whose tick applies them. MouseUp resets Mpoint to -2, and every appearance setter,
''' activation change and text change triggers a repaint.
''' </summary>
Public Class TForm
    ''' <summary>
    ''' Press position in client coordinates; (-2,-2) marks that no resize press is active.
    ''' </summary>
    Dim Mpoint As New Point(-2, -2)
    Private m_captioncolor As Color
    Private m_borderwidth As Integer
    Private m_borderColor As Color
    Declare Function SendMessage Lib "user32" Alias "SendMessageA" (ByVal hwnd As Integer, ByVal wMsg As Integer, ByVal wParam As Integer, ByVal lParam As Integer) As Integer
    Declare Function ReleaseCapture Lib "user32" Alias "ReleaseCapture" () As Integer
    Private Declare Function GetForegroundWindow Lib "user32" Alias "GetForegroundWindow" () As Integer

    Public Event ToSmall()
    ''' <summary>
    ''' UB and ICM are filled only in Load; ICM is 2 rows by 4 columns, row 0 for the normal images
    ''' and row 1 for the S images, with columns for normal, hover, down and enabled.
    ''' </summary>
    Dim UB() As OButton
    Dim ICM(,) As Label
    Dim m_Top As Boolean
    Dim m_Box As Boolean

    Public Shadows Property MaximizeBox As Boolean
        Get
            Return MyBase.MaximizeBox
        End Get
        Set(value As Boolean)
            UBMax.Visible = value
            MyBase.MaximizeBox = value
        End Set
    End Property
    Public Shadows Property MinimizeBox As Boolean
        Get
            Return MyBase.MinimizeBox
        End Get
        Set(value As Boolean)
            UBMin.Visible = value
            MyBase.MinimizeBox = value
        End Set
    End Property
    Public Property BoxTop As Boolean
        Get
            Return m_Top
        End Get
        Set(value As Boolean)
            m_Top = value
            ' Only shows or hides the lock button; TopMost itself changes in UbLock_Click.
            UbLock.Visible = m_Top
            Refresh()
        End Set
    End Property
    Public Property BoxIco As Boolean
        Get
            Return m_Box
        End Get
        Set(value As Boolean)
            m_Box = value
            UBIco.Visible = m_Box
            Refresh()
        End Set
    End Property
    Public Property CaptionColor() As Color
        Get
            Return m_captioncolor
        End Get
        Set(ByVal value As Color)
            ' No Refresh here, unlike the other colour setters, so the new caption colour appears
            ' on the next repaint.
            m_captioncolor = value
        End Set
    End Property
    Public Property BorderColor() As Color
        Get
            Return m_borderColor
        End Get
        Set(ByVal value As Color)
            m_borderColor = value
            Refresh()
        End Set
    End Property
    Public Property BorderWidth() As Integer
        Get
            Return m_borderwidth
        End Get
        Set(ByVal value As Integer)
            m_borderwidth = value
            Refresh()
        End Set
    End Property
    Private Sub TForm_Activated(sender As Object, e As EventArgs) Handles MyBase.Activated
        Refresh()
    End Sub
    Private Sub TForm_Deactivate(sender As Object, e As EventArgs) Handles MyBase.Deactivate
        Refresh()
    End Sub

    Private Sub TForm_MouseDown(sender As Object, e As MouseEventArgs) Handles MyBase.MouseDown
        Focus()
        ' A non-default cursor means MouseMove already found the pointer on a resize edge, so the
        ' press starts a resize instead of a caption action.
        If Cursor = Cursors.Default And e.Y < Padding.Top Then
            ' Icon hit box: x from 6 to 31 and a 24 px band centred in the caption; with
            ' Padding.Top 40 that is y from 8 to 32.
            If e.X < 32 And e.X > 5 And e.Y > (Padding.Top - 24) / 2 And e.Y < Padding.Top - (Padding.Top - 24) / 2 Then
                SysMenu.Show(PointToScreen(e.Location))
            Else
                ' Static keeps the tick of the previous caption press across calls; two presses
                ' under 300 ms apart toggle maximize, but only when MaximizeBox is set.
                Static t As Long = 0
                If Math.Abs(My.Computer.Clock.TickCount - t) < 300 And MaximizeBox Then
                    If WindowState = FormWindowState.Maximized Then
                        WindowState = FormWindowState.Normal
                    Else
                        WindowState = FormWindowState.Maximized
                    End If
                ElseIf WindowState = FormWindowState.Normal Then
                    ' Capture is released so the message can hand the drag to the system; a
                    ' maximized window is not dragged.
                    ReleaseCapture()
                    SendMessage(Me.Handle.ToInt32, &H112, 61462, 0)
                End If
                ' Updated after every caption press, so a third quick press toggles the state
                ' again.
                t = My.Computer.Clock.TickCount
            End If
        Else
            If WindowState = FormWindowState.Normal Then
                Mpoint = e.Location
            End If
        End If
    End Sub
    Private Sub TForm_MouseMove(sender As Object, e As MouseEventArgs) Handles MyBase.MouseMove
        ' No resize cursor and no resizing unless the window is Normal and MaximizeBox is set.
        If WindowState <> FormWindowState.Normal Or MaximizeBox = False Then Exit Sub
        ' -2 in Mpoint.X means no press is active; it starts so and MouseUp sets it. Until then a move only picks
        ' the resize cursor.
        If Mpoint.X = -2 Then
            Dim csp As Cursor
            ' Corners are tested before edges so the 5 px corner squares get diagonal cursors;
            ' with Width 400, x above 395 and y within 5 px of the bottom gives SizeNWSE.
            If (e.X < 5 And e.Y < 5) Or (e.X > Width - 5 And e.Y > Height - 5) Then
                csp = Cursors.SizeNWSE : GoTo 100
            End If
            If (e.X > Width - 5 And e.Y < 5) Or (e.X < 5 And e.Y > Height - 5) Then
                csp = Cursors.SizeNESW : GoTo 100
            End If
            If e.Y < 5 Or e.Y > Height - 5 Then
                csp = Cursors.SizeNS : GoTo 100
            End If
            If e.X < 5 Or e.X > Width - 5 Then
                csp = Cursors.SizeWE : GoTo 100
            End If
            csp = Cursors.Default
100:        If Cursor <> csp Then Cursor = csp
        Else

            Dim a As Integer
            Dim b As Integer
            ' a and b are the pointer's offset from the press point.
            a = e.X - Mpoint.X : b = e.Y - Mpoint.Y
            If Cursor = Cursors.SizeWE Then
                ' Left edge: the right edge stays put while the left moves by a; e.g. Mpoint.X 2
                ' and e.X -8 give a = -10, so Left shrinks by 10 and Width grows by 10.
                If Mpoint.X < 5 Then
                    Rc.X = Me.Left + a : Rc.Y = Me.Top : Rc.Width = Me.Width - a : Rc.Height = Me.Height
                Else
                    ' Right edge: the width changes at once and Mpoint follows the pointer, so the
                    ' next offset counts only new movement.
                    Mpoint.X = e.X
                    Me.Width = Me.Width + a

                    Rc.X = Me.Left : Rc.Y = Me.Top : Rc.Width = Me.Width : Rc.Height = Me.Height
                End If
                ' Bounds are applied on the timer tick, so a burst of moves overwrites Rc and only
                ' the latest bounds are set.
                TformTime.Enabled = True
            ElseIf Cursor = Cursors.SizeNS Then
                If Mpoint.Y < 5 Then
                    Rc.X = Me.Left : Rc.Y = Me.Top + b : Rc.Width = Me.Width : Rc.Height = Me.Height - b
                Else
                    Mpoint.Y = Mpoint.Y + b
                    Rc.X = Me.Left : Rc.Y = Me.Top : Rc.Width = Me.Width : Rc.Height = Me.Height + b
                End If
                TformTime.Enabled = True
            ElseIf Cursor = Cursors.SizeNWSE Then
                If Mpoint.Y < 5 Then
                    Rc.X = Me.Left + a : Rc.Y = Me.Top + b : Rc.Width = Me.Width - a : Rc.Height = Me.Height - b
                Else
                    Mpoint.Y = Mpoint.Y + b : Mpoint.X = Mpoint.X + a
                    Rc.X = Me.Left : Rc.Y = Me.Top : Rc.Width = Me.Width + a : Rc.Height = Me.Height + b
                End If
                TformTime.Enabled = True
            ElseIf Cursor = Cursors.SizeNESW Then
                ' A press within 10 px of the top means the top-right corner, otherwise the
                ' bottom-left.
                If Mpoint.Y < 10 Then
                    Mpoint.X = Mpoint.X + a
                    Rc.X = Me.Left : Rc.Y = Me.Top + b : Rc.Width = Me.Width + a : Rc.Height = Me.Height - b
                Else
                    Mpoint.Y = Mpoint.Y + b
                    Rc.X = Me.Left + a : Rc.Y = Me.Top : Rc.Width = Me.Width - a : Rc.Height = Me.Height + b
                End If
                TformTime.Enabled = True
            End If

        End If

    End Sub
    Private Sub TForm_MouseUp(sender As Object, e As MouseEventArgs) Handles MyBase.MouseUp
        ' Ends the press; the next move goes back to choosing a cursor.
        Mpoint.X = -2
        If Cursor <> Cursors.Default Then
            Cursor = Cursors.Default
        End If
    End Sub
    Private Sub TForm_MouseLeave(sender As Object, e As EventArgs) Handles MyBase.MouseLeave
        ' Only the cursor is reset here; Mpoint keeps its value until MouseUp.
        Cursor = Cursors.Default
    End Sub
    ''' <summary>
    ''' Left empty so the background is not erased first; Paint covers the whole form itself.
    ''' </summary>
    Protected Overrides Sub OnPaintBackground(e As System.Windows.Forms.PaintEventArgs)
    End Sub


    Private Sub UBClose_Click(sender As Object, e As EventArgs) Handles UBClose.Click
        SendMessage(Me.Handle.ToInt32, &H10, 0, 0)
    End Sub
    Private Sub UBMax_Click(sender As Object, e As EventArgs) Handles UBMax.Click
        If WindowState <> FormWindowState.Maximized Then
            WindowState = FormWindowState.Maximized
            ' Checked is set only by this toggle, not by the double-press toggle in MouseDown.
            UBMax.Checked = True
        Else
            WindowState = FormWindowState.Normal
            UBMax.Checked = False
        End If
    End Sub
    Private Sub UBMin_Click(sender As Object, e As EventArgs) Handles UBMin.Click
        WindowState = FormWindowState.Minimized
    End Sub
    Private Sub UbLock_Click(sender As Object, e As EventArgs) Handles UbLock.Click
        UbLock.Checked = Not UbLock.Checked
        Me.TopMost = UbLock.Checked
    End Sub
    
    Private Sub mClose_Click(sender As Object, e As EventArgs) Handles mClose.Click
        Call UBClose_Click(sender, e)
    End Sub
    Private Sub mMax_Click(sender As Object, e As EventArgs) Handles mMax.Click
        Call UBMax_Click(sender, e)
    End Sub
    Private Sub mMin_Click(sender As Object, e As EventArgs) Handles mMin.Click
        Call UBMin_Click(sender, e)
    End Sub
    Private Sub mNormal_Click(sender As Object, e As EventArgs) Handles mNormal.Click
        ' Shares the maximize toggle: from Maximized it restores, and from Minimized it maximizes.
        Call UBMax_Click(sender, e)
    End Sub
    Private Sub mMove_Click(sender As Object, e As EventArgs) Handles mMove.Click
        ' Centre of the caption band, turned into screen coordinates for the cursor jump.
        Dim p As Point = New Point(CInt(Me.Width / 2), CInt(Me.Padding.Top / 2))
        p = PointToScreen(p)
        Me.Cursor = Cursors.NoMove2D
        SetCursorPos(p.X, p.Y)
    End Sub

    ''' <summary>
    ''' Cuts frame n (1-based) out of a strip of five equal frames. The column act of the row is used
    ''' when it has an image, else column 0. ByRef, so the caller's old image is disposed and
    ''' replaced. Example: a 150 px strip gives wid 30, and n = 3 copies x 60 to 89.
    ''' </summary>
    Private Sub GetImg(ByRef Ima As Image, ByVal n As Integer, ByVal act As Integer, row As Integer)

        Dim im As Image = ICM(row, 0).Image
        If ICM(row, act).Image IsNot Nothing Then im = ICM(row, act).Image


        Dim wid As Integer = im.Width \ 5
        Dim frame As New Bitmap(wid, im.Height)
        Dim g As Graphics = Graphics.FromImage(frame)
        g.DrawImage(im, New Rectangle(0, 0, wid, im.Height), _
                    New Rectangle((n - 1) * wid, 0, wid, im.Height), GraphicsUnit.Pixel)
        g.Dispose()
        If Ima IsNot Nothing Then Ima.Dispose()
        Ima = frame
    End Sub


    Private Sub TForm_Paint(sender As Object, e As System.Windows.Forms.PaintEventArgs) Handles MyBase.Paint
        If Me.BackgroundImage IsNot Nothing Then
            ' A background image is stretched over the whole form, and no caption, title or border
            ' is drawn.
            e.Graphics.DrawImage(Me.BackgroundImage, New Rectangle(0, 0, Me.Width, Me.Height), _
                            New Rectangle(0, 0, Me.BackgroundImage.Width, Me.BackgroundImage.Height), GraphicsUnit.Pixel)
            Return
        End If

        Dim myBrush As SolidBrush = New SolidBrush(BackColor)
        Dim myGraphics As Graphics = e.Graphics
        Dim myPen As New Pen(BorderColor, BorderWidth)
        myGraphics.FillRectangle(myBrush, New Rectangle(0, 0, Me.Width, Me.Height))

        myBrush.Color = MainColor
        myGraphics.FillRectangle(myBrush, New Rectangle(0, 0, Me.Width, Me.Padding.Top))
        myBrush.Color = CaptionColor
        If Me.ShowIcon Then
            ' The 30 px icon is centred in the caption and the title starts at x 45 to clear it;
            ' with Padding.Top 40 the icon is at y 5 and the text at y 9.
            myGraphics.DrawIcon(Me.Icon, New Rectangle(8, CInt((Padding.Top - 30) / 2), 30, 30))
            myGraphics.DrawString(Me.Text, FN_12B, myBrush, New Point(45, CInt((Me.Padding.Top - 22) / 2)))
        Else
            myGraphics.DrawString(Me.Text, FN_12B, myBrush, New Point(8, CInt((Me.Padding.Top - 22) / 2)))
        End If
        If Me.BorderWidth > 0 Then
            ' Width and height are reduced by BorderWidth so the right and bottom strokes stay
            ' within the form.
            myGraphics.DrawRectangle(myPen, New Rectangle(0, 0, Width - BorderWidth, Height - BorderWidth))
        End If
        myBrush.Dispose()
        myBrush = Nothing
        myPen.Dispose()
        myPen = Nothing
    End Sub
    Private Sub SysMenu_Opening(sender As Object, e As System.ComponentModel.CancelEventArgs) Handles SysMenu.Opening
        ' Recomputed each time the menu opens, so the items follow the current window state and
        ' the box flags.
        mMin.Enabled = WindowState <> FormWindowState.Maximized And MinimizeBox
        mMax.Enabled = WindowState <> FormWindowState.Minimized And MaximizeBox
        mNormal.Enabled = WindowState <> FormWindowState.Normal
        mMove.Enabled = WindowState = FormWindowState.Normal
    End Sub

    Private Sub UBIco_Click(sender As Object, e As EventArgs) Handles UBIco.Click
        RaiseEvent ToSmall()
    End Sub

    Private Sub TForm_Load(sender As Object, e As EventArgs) Handles MyBase.Load
        ' Control box is right-aligned with a 5 px margin and centred vertically in the caption.
        Ctrbox.Location = New Point(Me.Width - Ctrbox.Width - 5, CInt((Padding.Top - Ctrbox.Height) / 2))
        UB = {UbLock, UBIco, UBMin, UBMax, UBClose}
        ICM = {{ICM0, ICM1, ICM2, ICM3}, {ICMs0, ICMs1, ICMs2, ICMs3}}
        For Each b As OButton In UB
            ' Each button's Tag is its 1-based frame number in the five-frame strips, and columns
            ' 0 to 3 give the four states.
            GetImg(b.ImageNormal, b.Tag, 0, 0) : GetImg(b.ImageHover, b.Tag, 1, 0)
            GetImg(b.ImageDown, b.Tag, 2, 0) : GetImg(b.ImageEnabled, b.Tag, 3, 0)
            GetImg(b.SImage, b.Tag, 0, 1) : GetImg(b.SImageHover, b.Tag, 1, 1)
            GetImg(b.SImageDown, b.Tag, 2, 1) : GetImg(b.SImageEnabled, b.Tag, 3, 1)
        Next
    End Sub

    Private Sub TformTime_Tick(sender As Object, e As EventArgs) Handles TformTime.Tick
        ' One-shot: the timer disables itself, and the next resize move re-enables it.
        TformTime.Enabled = False
        Me.SetBounds(Rc.X, Rc.Y, Rc.Width, Rc.Height)
    End Sub

    ''' <summary>
    ''' Pending bounds written by MouseMove and applied by TformTime_Tick.
    ''' </summary>
    Dim Rc As Rectangle
    Private Sub TForm_TextChanged(sender As Object, e As EventArgs) Handles MyBase.TextChanged
        Refresh()
    End Sub
End Class
