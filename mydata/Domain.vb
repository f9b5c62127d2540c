' Custom-drawn Windows Forms controls: a radio button, a domain up-down, a text box with a
' placeholder and a pop-in button, and a Label that acts as a stateful image button. Radio and
' OButton draw everything from their own Paint handlers. ChoosBok and MyText let the base window
' procedure run first, then draw over the window's device context whenever message 15 or 307
' arrives. Most visual property setters store into a backing field and call Refresh so the next
' paint uses the value. OButton keeps mouse state in flags set by its mouse handlers and resolves
' image, fill and text colors from them on every paint.
Imports System.Runtime.InteropServices

''' <summary>
''' Gives the radio button a square indicator: the Paint handler covers the whole client area, then
''' draws the background, frame, indicator box, checked fill and caption itself.
''' </summary>
Public Class Radio
    Inherits System.Windows.Forms.RadioButton
    Public Sub New()
    End Sub
    Private Sub Radio_Paint(ByVal sender As System.Object, _
        ByVal e As System.Windows.Forms.PaintEventArgs) Handles Me.Paint

        ' The fill uses the full size, but the frame uses Width-1 and Height-1 so its right and
        ' bottom edges land inside the client area.
        e.Graphics.FillRectangle( _
            Brushes.WhiteSmoke, _
            New Rectangle(0, 0, Width, Height) _
        )
        e.Graphics.DrawRectangle( _
            Pens.Silver, _
            New Rectangle(0, 0, Width - 1, Height - 1) _
        )
        e.Graphics.SmoothingMode = Drawing2D.SmoothingMode.Default
        Dim box As New Pen(Color.Gray, 2)
        ' The indicator is a square whose side follows Height, not Width: for Height 30 it spans
        ' 20x20 at (5,5), and the checked fill below spans 14x14 at (8,8), inset 3 pixels on each
        ' side.
        e.Graphics.DrawRectangle( _
            box, _
            New Rectangle(5, 5, Height - 10, Height - 10) _
        )
        box.Dispose()
        ' For a Height of 16 or less the fill rectangle has zero or negative size.
        If Checked Then
            Dim fill As New SolidBrush(MainColor)
            e.Graphics.FillRectangle( _
                fill, _
                New Rectangle(8, 8, Height - 16, Height - 16) _
            )
            fill.Dispose()
        End If
        Dim f As New StringFormat
        f.Alignment = StringAlignment.Center
        f.LineAlignment = StringAlignment.Center
        f.FormatFlags = StringFormatFlags.NoWrap

        ' The caption rectangle starts at x = Height, just right of the square, and stops 3 pixels
        ' short of the right edge; with Width 120 and Height 30 it spans x 30 to 117, centered on
        ' both axes without wrapping.
        e.Graphics.DrawString( _
            Text, _
            FN_9B, Brushes.Gray, _
            New Rectangle(New Point(Height, 1), New Size(Width - Height - 3, Height)), _
            f _
         )
        f.Dispose()
        f = Nothing
    End Sub
End Class
''' <summary>
''' Draws a DomainUpDown with its own border color and text alignment by hiding the inner edit box,
''' then painting the background, border and current text over the window after the base window
''' procedure runs.
''' </summary>
Public Class ChoosBok
    Inherits DomainUpDown
    Sub New()
        ' Depends on the base control's child order: index 0 is taken as the up/down buttons and
        ' index 1 as the edit TextBox, and assigning a non-TextBox to Edit throws.
        Buttons = Controls(0)
        Edit = Controls(1)
        ' The edit box is hidden so only the text painted in WndProc is seen; its Width still
        ' bounds the drawn text while the buttons are visible.
        Edit.Hide()
        Edit.Left = 20
    End Sub
    Dim m_bColor As Color = SystemColors.WindowFrame
    Dim WithEvents Edit As TextBox
    Dim WithEvents Buttons As Control
    ''' <summary>
    ''' Refresh forces a repaint, so WndProc redraws the border in the new color.
    ''' </summary>
    Property BorderColor() As Color
        Get
            Return m_bColor
        End Get
        Set(ByVal value As Color)
            m_bColor = value
            Refresh()
        End Set
    End Property
    Dim m_align As HorizontalAlignment
    ''' <summary>
    ''' Only the custom text drawing in WndProc reads this value: Left maps to Near, Right to Far,
    ''' and anything else to Center.
    ''' </summary>
    Property TextAlign() As HorizontalAlignment
        Get
            Return m_align
        End Get
        Set(ByVal value As HorizontalAlignment)
            m_align = value
            Refresh()
        End Set
    End Property
    ''' <summary>
    ''' The base control paints first; on message 15 or 307 this then draws over the whole window
    ''' through a window device context, so the custom look replaces what the base drew.
    ''' </summary>
    Protected Overrides Sub WndProc(ByRef m As System.Windows.Forms.Message)
        MyBase.WndProc(m)
        If m.Msg = 15 Or m.Msg = 307 Then
            Dim h As IntPtr = GetWindowDC(m.HWnd)
            Dim g As Graphics = Graphics.FromHdc(h)
            ' Both brushes, the StringFormat and the Graphics are disposed before ReleaseDC, which
            ' comes last because the Graphics wraps that handle.
            Dim back As New SolidBrush(Me.BackColor), fore As New SolidBrush(ForeColor)
            g.FillRectangle( _
                back, _
                New Rectangle(0, 0, Width, Height) _
            )
            ' DrawBorder at the full Width and Height draws a one-pixel solid frame on the outer
            ' edge, over the edge of the fill.
            ControlPaint.DrawBorder( _
                g, _
                New Rectangle(0, 0, Width, Height), _
                BorderColor, _
                ButtonBorderStyle.Solid _
            )
            Dim f As New StringFormat()
            f.FormatFlags = StringFormatFlags.NoWrap
            If TextAlign = HorizontalAlignment.Left Then
                f.Alignment = StringAlignment.Near
            ElseIf TextAlign = HorizontalAlignment.Right Then
                f.Alignment = StringAlignment.Far
            Else
                f.Alignment = StringAlignment.Center
            End If
            f.LineAlignment = StringAlignment.Center
            ' With the buttons hidden, the text may use the full width; otherwise its layout
            ' rectangle is limited to the hidden edit box's width so it stays clear of the
            ' buttons.
            If Buttons.Visible = False Then
                g.DrawString( _
                    Text, _
                    Font, _
                    fore, _
                    New Rectangle(1, 1, Width, Height), _
                    f _
                )
            Else
                g.DrawString( _
                    Text, _
                    Font, _
                    fore, _
                    New Rectangle(1, 1, Edit.Width, Height), _
                    f _
                )

            End If
            f.Dispose()
            back.Dispose() : fore.Dispose()
            g.Dispose()
            ReleaseDC(m.HWnd, h)
        End If

    End Sub
    ''' <summary>
    ''' The real edit box is hidden, so a change of Text only shows once the custom text is painted
    ''' again; Refresh forces that.
    ''' </summary>
    Private Sub ChoosBok_TextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Me.TextChanged
        Refresh()
    End Sub
End Class
''' <summary>
''' A TextBox with a custom border color, a gray placeholder label shown while it is empty and
''' unfocused, and a small button near the right edge that appears on hover when ShowBtn is set and
''' raises BtnClick.
''' </summary>
Public Class MyText
    Inherits TextBox

    Private Lab As Label
    Private WithEvents Btn As Button
    Dim m_color As Color = Color.Black
    Property BorderColor() As Color
        Get
            Return m_color
        End Get
        Set(ByVal value As Color)
            m_color = value
            ' Sends message 307 to its own handle, which runs WndProc's border-drawing branch so
            ' the new color appears at once.
            SendMessageA(Me.Handle.ToInt32(), 307, 0, 0)
        End Set
    End Property
    Protected Overrides Sub WndProc(ByRef m As System.Windows.Forms.Message)
        MyBase.WndProc(m)
        ' After base painting, draws a one-pixel border in BorderColor over the window's outer
        ' edge.
        If m.Msg = 15 Or m.Msg = 307 Then
            Dim h As IntPtr = GetWindowDC(m.HWnd)
            Dim g As Graphics = Graphics.FromHdc(h)
            ControlPaint.DrawBorder( _
                g, _
                New Rectangle(0, 0, Me.Width, Me.Height), _
                BorderColor, _
                ButtonBorderStyle.Solid)
            g.Dispose()
            ReleaseDC(m.HWnd, h)
        End If

    End Sub

    Sub New()
        ' The placeholder is a transparent child Label using the text box's font; it starts
        ' visible with its default text.
        Lab = New Label()
        Lab.TextAlign = ContentAlignment.MiddleLeft
        Lab.Font = Font
        Lab.AutoSize = True
        Lab.ForeColor = Color.LightGray
        Lab.BackColor = Color.Transparent
        Lab.Enabled = False
        Lab.Parent = Me
        LabText = "请输入"
        Btn = New Button
        Btn.FlatStyle = FlatStyle.Flat
        Btn.BackColor = BackColor
        Btn.ForeColor = ForeColor
        Btn.FlatAppearance.BorderSize = 0
        Btn.FlatAppearance.MouseDownBackColor = BackColor
        Btn.FlatAppearance.MouseOverBackColor = BackColor
        Btn.AutoSize = False
        ' Tag doubles as the ShowBtn flag; False keeps the button from appearing until ShowBtn is
        ' set.
        Btn.Tag = False
        Btn.Parent = Me
        Btn.Visible = False
        Btn.TextAlign = ContentAlignment.TopCenter
        ' The width fixes the hover zone: Resize sets Btn.Left to Width - 30, and MouseMove
        ' compares the cursor X against Btn.Left.
        Btn.Width = 30
        Btn.Height = 50
        Btn.Text = "···"
        Btn.Cursor = Cursors.Arrow
    End Sub

    Property LabText() As String
        Get
            Return Lab.Text
        End Get
        Set(ByVal value As String)
            Lab.Text = value
        End Set
    End Property
    ''' <summary>
    ''' Stored in Btn.Tag rather than in a field; the getter converts Tag back to Boolean.
    ''' </summary>
    Property ShowBtn() As Boolean
        Get
            Return Btn.Tag
        End Get
        Set(ByVal value As Boolean)
            Btn.Tag = value
        End Set
    End Property

    Private Sub MyText_Disposed(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Disposed
        Lab.Dispose()
        Lab = Nothing
    End Sub

    ''' <summary>
    ''' A multiline box pins the placeholder at the top-left. A single-line box centers it
    ''' vertically and moves the button to the right edge. The division yields a Double that is
    ''' rounded to Integer: Height 22 and label height 15 give 3.5, which rounds to 4.
    ''' </summary>
    Private Sub MyText_Resize(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Resize
        If Multiline Then
            Lab.Left = DefaultPadding.Left + 3
            Lab.Top = DefaultPadding.Top + 3
        Else
            Lab.Left = DefaultPadding.Left + 3
            Lab.Top = (Height - Lab.Height) / 2
            Btn.Left = Width - Btn.Width
            Btn.Top = -2
        End If
    End Sub
    ''' <summary>
    ''' Entering hides the placeholder whatever the content; Leave shows it again only when Text is
    ''' empty.
    ''' </summary>
    Private Sub MyText_Enter(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Enter
        Lab.Visible = False
    End Sub
    Private Sub MyText_Leave(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Leave
        Lab.Visible = Text.Length = 0
    End Sub

    ''' <summary>
    ''' The button is shown only when the cursor is right of Btn.Left, the box is single-line,
    ''' ShowBtn is set and the button is not already visible; any other move over the text box hides
    ''' it. Once shown, the cursor is over the button, and Btn_MouseLeave hides it when the cursor
    ''' moves off.
    ''' </summary>
    Private Sub MyText_MouseMove(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles Me.MouseMove
        If (e.X > Btn.Left) And Not Multiline And Not Btn.Visible And Btn.Tag = True Then
            Btn.Visible = True
        Else
            Btn.Visible = False
        End If
    End Sub
    Event BtnClick()
    Private Sub Btn_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Btn.Click
        RaiseEvent BtnClick()
    End Sub
    Private Sub Btn_MouseLeave(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Btn.MouseLeave
        Btn.Visible = False
    End Sub

    ''' <summary>
    ''' Text set while the box lacks focus reruns the Leave logic, so the placeholder follows
    ''' programmatic changes; Leave ignores its arguments, so Nothing is passed.
    ''' </summary>
    Private Sub MyText_TextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Me.TextChanged
        If Not Me.Focused Then
            MyText_Leave(Me, Nothing)
        End If
    End Sub

End Class

''' <summary>
''' A Label turned into a button. Mouse handlers set the hover and Down flags and call Refresh. The
''' Paint handler picks a fill color, image and text color from those flags, Enabled and Checked,
''' then draws an optional red shadow, the TextName heading and Text.
''' </summary>
Public Class OButton
    Inherits Label

    ''' <summary>
    ''' Painting only tests whether Shadow is greater than zero; any larger value draws the same
    ''' shadow.
    ''' </summary>
    Private m_Shadow As Integer
    Property Shadow() As Integer
        Get
            Return m_Shadow
        End Get
        Set(ByVal value As Integer)
            m_Shadow = value
        End Set
    End Property
    Dim MeImage As Image = Nothing
    Dim MeColor As Color
    Dim m_nfcolor As Color
    Dim m_cfcolor As Color
    ''' <summary>
    ''' A Color field left unset equals Nothing, which is an empty Color; Paint treats that as
    ''' keeping the earlier choice.
    ''' </summary>
    Dim m_bordercolor As Color = Nothing
    Dim m_image As Image
    Dim m_ImageHover As Image
    Dim m_ImageDown As Image
    Dim m_ImageEnabled As Image
    Dim m_simage As Image
    Dim m_sImageHover As Image
    Dim m_sImageDown As Image
    Dim m_sImageEnabled As Image

    Dim m_hovercolor As Color
    Dim m_checkcolor As Color
    Dim m_downcolor As Color
    Dim m_enabledcolor As Color
    Dim m_normalcolor As Color
    Dim hover As Boolean
    Dim m_check As Boolean
    Dim Down As Boolean

    Sub New()
        InitializeComponent()
        BorderStyle = BorderStyle.None
        AutoSize = False
    End Sub
    ''' <summary>
    ''' sLab is never given a parent or made visible; it only holds the TextName string, and Paint
    ''' draws the heading only while it exists.
    ''' </summary>
    Dim sLab As Label
    Property TextName() As String
        Get
            If Not sLab Is Nothing Then Return sLab.Text
            Return ""
        End Get
        Set(ByVal value As String)
            ' value must not be Nothing, because its Length is read first; an empty string
            ' disposes the holder, so the heading is no longer drawn.
            If value.Length > 0 Then
                If sLab Is Nothing Then
                    sLab = New Label
                    sLab.AutoSize = True
                    sLab.Font = FN_9B
                    sLab.Visible = False
                End If
                sLab.Text = value
            ElseIf Not sLab Is Nothing Then
                sLab.Dispose()
                sLab = Nothing
            End If
            Refresh()
        End Set
    End Property
    Property Checked() As Boolean
        Get
            Return m_check
        End Get
        Set(ByVal value As Boolean)
            m_check = value
            Refresh()
        End Set
    End Property

    ''' <summary>
    ''' ImageDown, ImageHover, SImageDown, SImageHover, colorDown and colorHover do not call
    ''' Refresh; they appear at the next mouse-driven repaint.
    ''' </summary>
    Property ImageDown() As Image
        Get
            Return m_ImageDown
        End Get
        Set(ByVal value As Image)
            m_ImageDown = value
        End Set
    End Property
    Property ImageHover() As Image
        Get
            Return m_ImageHover
        End Get
        Set(ByVal value As Image)
            m_ImageHover = value
        End Set
    End Property
    Property ImageNormal() As Image
        Get
            Return m_image
        End Get
        Set(ByVal value As Image)
            m_image = value
            Refresh()
        End Set
    End Property
    Property ImageEnabled() As Image
        Get
            Return m_ImageEnabled
        End Get
        Set(ByVal value As Image)
            m_ImageEnabled = value
            Refresh()
        End Set
    End Property

    Property SImageDown() As Image
        Get
            Return m_sImageDown
        End Get
        Set(ByVal value As Image)
            m_sImageDown = value
        End Set
    End Property
    Property SImageHover() As Image
        Get
            Return m_sImageHover
        End Get
        Set(ByVal value As Image)
            m_sImageHover = value
        End Set
    End Property
    Property SImage() As Image
        Get
            Return m_simage
        End Get
        Set(ByVal value As Image)
            m_simage = value
            Refresh()
        End Set
    End Property
    Property SImageEnabled() As Image
        Get
            Return m_sImageEnabled
        End Get
        Set(ByVal value As Image)
            m_sImageEnabled = value
            Refresh()
        End Set
    End Property


    Property colorDown() As Color
        Get
            Return m_downcolor
        End Get
        Set(ByVal value As Color)
            m_downcolor = value
        End Set
    End Property

    Property colorCheckFore() As Color
        Get
            Return m_cfcolor
        End Get
        Set(ByVal value As Color)
            m_cfcolor = value
            Refresh()
        End Set
    End Property
    Property colorNormalFore() As Color
        Get
            Return m_nfcolor
        End Get
        Set(ByVal value As Color)
            m_nfcolor = value
            Refresh()
        End Set
    End Property
    Property colorHover() As Color
        Get
            Return m_hovercolor
        End Get
        Set(ByVal value As Color)
            m_hovercolor = value
        End Set
    End Property

    Property BorderColor() As Color
        Get
            Return m_bordercolor
        End Get
        Set(ByVal value As Color)
            m_bordercolor = value
            Refresh()
        End Set
    End Property
    Property colorEnabled() As Color
        Get
            Return m_enabledcolor
        End Get
        Set(ByVal value As Color)
            m_enabledcolor = value
            Refresh()
        End Set
    End Property
    ''' <summary>
    ''' Maps onto the inherited BackgroundImageLayout; Paint only checks for Center, and every other
    ''' value stretches the image over the whole control.
    ''' </summary>
    Property ImageLayout() As ImageLayout
        Get
            Return BackgroundImageLayout
        End Get
        Set(ByVal value As ImageLayout)
            BackgroundImageLayout = value
        End Set
    End Property
    Property colorNormal() As Color
        Get
            Return m_normalcolor
        End Get
        Set(ByVal value As Color)
            m_normalcolor = value
            Refresh()
        End Set
    End Property

    Property colorCheck() As Color
        Get
            Return m_checkcolor
        End Get
        Set(ByVal value As Color)
            m_checkcolor = value
            Refresh()
        End Set
    End Property

    ''' <summary>
    ''' Any BackColor change overwrites colorNormal, so set colorNormal after BackColor when the two
    ''' should differ.
    ''' </summary>
    Private Sub OButton_BackColorChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.BackColorChanged
        colorNormal = BackColor
    End Sub
    ''' <summary>
    ''' Focus is taken on press; Down stays set until MouseUp, and Paint gives Down priority over
    ''' hover.
    ''' </summary>
    Private Sub OButton_MouseDown(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles Me.MouseDown
        Focus()
        Down = True
        Refresh()
    End Sub
    Private Sub OButton_MouseEnter(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.MouseEnter
        hover = True
        Refresh()
    End Sub
    Private Sub OButton_MouseLeave(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.MouseLeave
        hover = False
        Refresh()
    End Sub
    Private Sub OButton_MouseUp(ByVal sender As System.Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles Me.MouseUp
        Down = False
        Refresh()
    End Sub
    ''' <summary>
    ''' Uses the unchecked image set unless Checked is set and SImage is present. In both sets the
    ''' order is disabled, then pressed, then hover, and an empty color or a Nothing image keeps the
    ''' base choice. Example: Checked with SImage Nothing, enabled and not hovered, falls to the
    ''' ElseIf Checked branch and uses ImageHover if that is set.
    ''' </summary>
    Private Sub OButton_Paint(ByVal sender As Object, ByVal e As System.Windows.Forms.PaintEventArgs) Handles Me.Paint
        Dim cfcolor As Color = m_nfcolor
        If Not Checked Or SImage Is Nothing Then
            MeImage = ImageNormal
            MeColor = colorNormal
            If Not Enabled Then
                If Not ImageEnabled Is Nothing Then MeImage = ImageEnabled
                If colorEnabled <> Nothing Then MeColor = colorEnabled
                If colorNormalFore <> Nothing Then cfcolor = colorNormalFore
            ElseIf Down Then
                If Not ImageDown Is Nothing Then MeImage = ImageDown
                If colorDown <> Nothing Then MeColor = colorDown
            ElseIf hover Then
                If Not ImageHover Is Nothing Then MeImage = ImageHover
                If colorHover <> Nothing Then MeColor = colorHover
                If m_cfcolor <> Nothing Then cfcolor = m_cfcolor
            ElseIf Checked Then
                If Not SImage Is Nothing Then
                    MeImage = SImage
                ElseIf Not ImageHover Is Nothing Then
                    MeImage = ImageHover
                End If
                If colorCheck <> Nothing Then MeColor = colorCheck
                If m_cfcolor <> Nothing Then cfcolor = m_cfcolor
            End If
        Else
            MeImage = SImage
            MeColor = colorCheck
            If Not Enabled Then
                If Not SImageEnabled Is Nothing Then MeImage = SImageEnabled
                If colorEnabled <> Nothing Then MeColor = colorEnabled
            ElseIf Down Then
                If Not SImageDown Is Nothing Then MeImage = SImageDown
                If colorDown <> Nothing Then MeColor = colorDown
            ElseIf hover Then
                If Not SImageHover Is Nothing Then MeImage = SImageHover
                If colorHover <> Nothing Then MeColor = colorHover
            End If
        End If
        With e.Graphics
            Dim b As Brush
            ' If MeColor is still empty, the fill falls back to BackColor.
            If MeColor <> Nothing Then
                b = New SolidBrush(MeColor)
            Else
                b = New SolidBrush(BackColor)
            End If
            .FillRectangle(b, New Rectangle(0, 0, Width, Height))
            b.Dispose()
            b = Nothing
            If Not MeImage Is Nothing Then
                Dim ToolImgArea As New Rectangle(0, 0, Width, Height)
                ' Center draws the image at its own size in the middle; Width 101 and an image
                ' width of 40 give X = 30.5, which rounds to 30. Any other layout stretches the
                ' image over the whole control.
                If ImageLayout = Windows.Forms.ImageLayout.Center Then
                    ToolImgArea.X = (Width - MeImage.Width) / 2
                    ToolImgArea.Y = (Height - MeImage.Height) / 2
                    ToolImgArea.Size = MeImage.Size
                End If
                .DrawImage(MeImage, ToolImgArea, New Rectangle(0, 0, MeImage.Width, MeImage.Height), GraphicsUnit.Pixel)
            End If

            .SmoothingMode = Drawing2D.SmoothingMode.AntiAlias
            ' Draws three nested rounded outlines, each inset one pixel, in red with alpha
            ' (s+i)^3. s is 3 when only hovering, giving alphas 27, 64 and 125 from the outside
            ' in, and 4 when pressed or checked, giving 64, 125 and 216.
            If (Checked Or hover) And Shadow > 0 Then
                Dim p As New Pen(Color.FromArgb(0), 1)
                Dim s As Integer = 3
                If Down Or Checked Then s += 1
                For i As Integer = 0 To 2
                    p.Color = Color.FromArgb(CInt((s + i) ^ 3), 255, 0, 0)
                    Dim r As New Rectangle(i, i, Width - 2 * i - 1, Height - 2 * i - 1)
                    Dim path As Drawing2D.GraphicsPath = CreateRoundPath(r, 4)
                    .DrawPath(p, path)
                    path.Dispose()
                    path = Nothing
                Next
                p.Dispose()
                p = Nothing
            End If

            Dim f As New StringFormat()
            f.FormatFlags = StringFormatFlags.NoWrap
            ' Maps the nine ContentAlignment values onto the two StringFormat axes: the left
            ' column to Near, center to Center, right to Far; the bottom row to Far, middle to
            ' Center, top to Near.
            If TextAlign = ContentAlignment.BottomLeft Or TextAlign = ContentAlignment.MiddleLeft Or TextAlign = ContentAlignment.TopLeft Then
                f.Alignment = StringAlignment.Near
            ElseIf TextAlign = ContentAlignment.BottomCenter Or TextAlign = ContentAlignment.MiddleCenter Or TextAlign = ContentAlignment.TopCenter Then
                f.Alignment = StringAlignment.Center
            Else
                f.Alignment = StringAlignment.Far
            End If

            If TextAlign = ContentAlignment.BottomLeft Or TextAlign = ContentAlignment.BottomCenter Or TextAlign = ContentAlignment.BottomRight Then
                f.LineAlignment = StringAlignment.Far
            ElseIf TextAlign = ContentAlignment.MiddleCenter Or TextAlign = ContentAlignment.MiddleLeft Or TextAlign = ContentAlignment.MiddleRight Then
                f.LineAlignment = StringAlignment.Center
            Else
                f.LineAlignment = StringAlignment.Near
            End If
            b = New SolidBrush(cfcolor)
            ' The heading is drawn in a fixed band at (16,22), 24 pixels tall and 32 pixels
            ' narrower than the control, regardless of Padding.
            If Not sLab Is Nothing Then
                .DrawString( _
                    TextName, _
                    FN_11B, _
                    b, _
                    New Rectangle(New Point(16, 22), New Size(Width - 32, 24)), _
                    f _
                )
            End If
            ' Text is laid out inside the padding rectangle, with the same alignment and color as
            ' the heading.
            If Text.Length > 0 Then
                .DrawString( _
                    Text, _
                    FN_9, _
                    b, _
                    New Rectangle(New Point(Padding.Left, Padding.Top), New Size(Width - Padding.Left - Padding.Right, Height - Padding.Top - Padding.Bottom)), _
                    f _
                )
            End If
            f.Dispose()
            f = Nothing
            b.Dispose()
            b = Nothing
        End With
    End Sub
End Class
