' Draws a soft shadow around a target form or context menu strip, using a separate borderless
' window that is ShadowWidth pixels larger than the target on every side. The target's Shown,
' Opened, SizeChanged and LocationChanged events, and the two property setters, call ReSet. ReSet
' sizes and positions this window, draws the shadow into the shared bitmap _ShadowImage, and then
' pushes that bitmap to the screen with per-pixel alpha through UpdateLayeredWindow. The order
' matters: the drawing code reads Width and Height, so SetSizeLocation must run first, and
' setPaint must run after the image is drawn.
Imports System.Runtime.InteropServices
Imports System.Drawing.Drawing2D


Public Class ShadowForm

#Region "窗体边缘阴影效果"

    ''''' APIs ,用以刷新窗体
    Private Declare Function SetClassLong Lib "user32" Alias "SetClassLongA" (ByVal hwnd As Int32, ByVal nIndex As Int32, ByVal dwNewLong As Int32) As Int32

    Private Declare Function GetClassLong Lib "user32" Alias "GetClassLongA" (ByVal hwnd As Int32, ByVal nIndex As Int32) As Int32

    <DllImport("gdi32.dll")> _
    Private Shared Function DeleteDC(ByVal hdc As IntPtr) As Boolean
    End Function
    <DllImport("user32.dll")> _
    Private Shared Function ReleaseDC(ByVal hwnd As IntPtr, ByVal hdc As IntPtr) As Integer
    End Function
    <DllImport("kernel32.dll")> _
    Private Shared Function GetLastError() As Integer
    End Function

    ''' <summary>
    ''' Returns zero on failure, and setPaint checks for that value.
    ''' </summary>
    <DllImport("user32.dll")> _
    Private Shared Function UpdateLayeredWindow(ByVal hwnd As IntPtr, ByVal sdc As IntPtr, _
ByRef loc As WinPoint, ByRef size As WinSize, ByVal srcdc As IntPtr, _
ByRef sloc As WinPoint, ByVal c As Integer, ByRef bd As BLENDFUNCTION, ByVal x As Integer) As Integer
    End Function

    <DllImport("gdi32.dll")> _
    Private Shared Function CreateCompatibleDC(ByVal hdc As IntPtr) As IntPtr
    End Function
    <DllImport("user32.dll")> _
    Private Shared Function GetDC(ByVal hwnd As IntPtr) As IntPtr
    End Function
    <DllImport("gdi32.dll")> _
    Private Shared Function DeleteObject(ByVal hObject As IntPtr) As Boolean
    End Function
    <DllImport("gdi32.dll")> _
    Private Shared Function SelectObject(ByVal hdc As IntPtr, ByVal obj As IntPtr) As Integer
    End Function

    ''' <summary>
    ''' Values for BLENDFUNCTION and the UpdateLayeredWindow flag, so the window is blended using
    ''' the bitmap's own alpha channel.
    ''' </summary>
    Private Const AC_SRC_OVER As Byte = 0
    Private Const AC_SRC_ALPHA As Byte = 1
    Private Const ULW_ALPHA As Integer = 2

    ''' <summary>
    ''' The fields are laid out in the same order as the native four-byte blend structure, because
    ''' they are passed by reference to UpdateLayeredWindow.
    ''' </summary>
    Public Structure BLENDFUNCTION
        Public BlendOp As Byte
        Public BlendFlags As Byte
        Public SourceConstantAlpha As Byte
        Public AlphaFormat As Byte
    End Structure

    Public Structure WinPoint
        Public x As Integer
        Public y As Integer
    End Structure

    Public Structure WinSize
        Public cx As Integer
        Public cy As Integer
    End Structure


    ''' <summary>
    ''' Read on every ReSet, so changing it takes effect at the next redraw.
    ''' </summary>
    Public isRoundShadow As Boolean = True
    Public isShowShadow As Boolean = True '显示阴影
    Private _ShadowWidth As Integer = 10 '阴影宽度
    Private _ShadowImage As Bitmap '阴影图形
    Private _ShadowLight As Integer = 12 '阴影光度


#Region "定义属性"
    ''' <summary>
    ''' Setting either property redraws at once through ReSet.
    ''' </summary>
    Public Property ShadowWidth() As Integer '阴影宽度
        Get
            Return _ShadowWidth
        End Get
        Set(ByVal value As Integer)
            _ShadowWidth = value
            Call ReSet()
        End Set
    End Property

    Public Property ShadowLight() As Integer '阴影光度
        Get
            Return _ShadowLight
        End Get
        Set(ByVal value As Integer)
            _ShadowLight = value
            Call ReSet()
        End Set
    End Property
#End Region

    Protected Overrides ReadOnly Property CreateParams() As System.Windows.Forms.CreateParams
        Get
            Dim cp As System.Windows.Forms.CreateParams = MyBase.CreateParams
            ' Adds the layered-window extended style, which UpdateLayeredWindow needs in order to
            ' work on this window.
            cp.ExStyle = cp.ExStyle Or &H80000
            Return cp
        End Get
    End Property


    '-----------------------------------------------------
    Private WithEvents ZForm As Form

    Private WithEvents ZMenu As ContextMenuStrip

    Private WithEvents ZControl As Control


    ''' <summary>
    ''' The target is accepted as Object. Assigning it to ZForm throws if it is not a Form, and the
    ''' code then tries ZMenu. Exactly one of the two stays set, or neither, while ZControl always
    ''' holds the target.
    ''' </summary>
    Public Sub New(ByVal obj As Object)
        InitializeComponent()
        ZControl = obj
        Try
            ZForm = obj
        Catch ex As Exception
            Try
                ZMenu = obj
            Catch ex1 As Exception

            End Try
        End Try
    End Sub

#Region "事件相应"

    '窗体激活时
    Private Sub ShadowForm_Activated(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Activated
        ' Hands focus back to the target when the shadow window is activated. The shadow copies a
        ' form's TopMost setting, or stays on top when it is shadowing a menu.
        ZControl.focus()
        If ZForm Is Nothing = False Then
            Me.TopMost = ZForm.TopMost
        Else
            Me.TopMost = True
        End If
    End Sub


    ''' <summary>
    ''' A menu's size is only final once it opens, so the shadow is shown and redrawn here. Redraw
    ''' errors are ignored.
    ''' </summary>
    Private Sub ZMenu_Opened(ByVal sender As Object, ByVal e As EventArgs) Handles ZMenu.Opened
        Me.Show()
        Try
            ReSet()
        Catch ex As Exception

        End Try
    End Sub

    Private Sub ZForm_Show(ByVal sender As Object, ByVal e As EventArgs) Handles ZForm.Shown
        Me.Show()
        ReSet()
    End Sub


    '创造点滴防止程序关闭失败
    Private Sub zcontrol_HandleDestroyed(ByVal sender As Object, ByVal e As System.EventArgs) Handles ZControl.HandleDestroyed
        ' Closes together with the target so this window is not left open after the target's
        ' handle is gone. Dispose, since Mono ignores Close on a disabled form such as this one.
        Dispose()
    End Sub


#End Region


#Region "方法"

    Private Sub LocationChange() Handles ZControl.LocationChanged '控件显示位置变化时
        ' Only position is tracked here. Size changes go through ReSet. A child control's location is
        ' in its parent's client area, so it is taken to the screen.
        Dim p As Point = If(ZControl.Parent Is Nothing, ZControl.Location, ZControl.Parent.PointToScreen(ZControl.Location))
        ' For example, a target at (100, 50) with a ShadowWidth of 10 puts this window at (90,
        ' 40).
        Location = New Point(p.X - _ShadowWidth, p.Y - _ShadowWidth)
    End Sub

    Private Sub SizeChange() Handles ZControl.SizeChanged '控件大小改变时
        Call ReSet()
    End Sub

    Private Sub ReSet()
        ' Does nothing when the shadow is switched off or in design mode, so the window keeps its
        ' last size and image.
        If isShowShadow = True And IsDesignMode() = False Then
            Call SetSizeLocation() '设置窗体的尺寸和位置
            Call SetShadowImage() '设置图像
            Call setPaint()      '装载图像
        End If
    End Sub

    Private Sub SetSizeLocation() '设置窗体的尺寸和位置
        ' For example, a 300×200 target with a width of 10 gives a 320×220 window.
        Me.Size = New Size(ZControl.Size.Width + 2 * _ShadowWidth, ZControl.Size.Height + 2 * _ShadowWidth)
        Call LocationChange()
    End Sub

    Private Function SetShadowImage() As Bitmap
        '设置阴影图像
        If IsNothing(_ShadowImage) = True OrElse _ShadowImage.Width < Width OrElse _ShadowImage.Height < Height Then
            ' The bitmap is created at primary screen size, or larger when this window is, and reused on every redraw.
            _ShadowImage = New Bitmap(Math.Max(Width, Screen.PrimaryScreen.Bounds.Width), Math.Max(Height, Screen.PrimaryScreen.Bounds.Height))
        End If
        Dim g As Graphics = Graphics.FromImage(_ShadowImage)
        ' The bitmap is reused and may be larger than the window, so old shadow pixels must be
        ' cleared before each redraw.
        g.Clear(Color.Transparent)
        g.Dispose()
        If isRoundShadow Then
            _ShadowImage = SetRoundShadowStyle()
        Else
            _ShadowImage = SetShadowStyle()
        End If
        Return _ShadowImage
    End Function

    '设置阴影风格
    Private Function SetRoundShadowStyle()
        Dim g As Graphics = Graphics.FromImage(_ShadowImage)
        g.SmoothingMode = SmoothingMode.HighQuality
        Dim p As Pen = New Pen(Color.FromArgb(0), 2) '2为笔触宽度，值越大作用范围越大，阴影看上去更明显
        Dim _Alpha_d As Integer
        Dim i As Integer
        For i = 1 To _ShadowWidth
            ' Rings are inset by i, so the outermost ring is the faintest. With ShadowLight 12 the
            ' divisor is 1.7: i=1 gives about 0.35, which rounds to 0, and i=10 gives about 34.6,
            ' which rounds to 35. A larger ShadowLight gives a lighter shadow.
            _Alpha_d = (i / ((_ShadowLight + 5) / 10)) ^ 2
            If _Alpha_d > 255 Then
                _Alpha_d = 255
            End If
            p.Color = Color.FromArgb(_Alpha_d, 0, 0, 0)
            ' The width and height subtract 2i+1, so the right and bottom edges stay inside the
            ' window. The second argument is 0.6×ShadowWidth, which is 6 for a width of 10.
            Using path As GraphicsPath = CreateRoundPath(New Rectangle(i, i, Me.Width - 2 * i - 1, Me.Height - 2 * i - 1), ShadowWidth * 0.6)
                g.DrawPath(p, path)
            End Using
        Next
        g.Dispose()
        p.Dispose()
        p = Nothing
        Return _ShadowImage
    End Function
    Protected Overridable Function SetShadowStyle()
        Dim g As Graphics = Graphics.FromImage(_ShadowImage)
        Dim p As Pen = New Pen(Color.FromArgb(0), 2) '2为笔触宽度，值越大作用范围越大，阴影看上去更明显
        Dim i As Integer
        For i = 0 To _ShadowWidth
            ' Alpha rises linearly from 0 at the outer edge. With a width of 10, i=5 gives 12.75,
            ' which rounds to 13, and i=10 gives 25.5, which rounds to 26.
            p.Color = Color.FromArgb(25.5 / _ShadowWidth * (i), 0, 0, 0) '保持_Alpha随i逐渐增大而增大。用于背景色和前景色融合
            g.DrawRectangle(p, New Rectangle(i, i, Me.Width - 2 * i - 1, Me.Height - 2 * i - 1)) '外层蒙版渐进实现阴影
        Next
        g.Dispose()
        p.Dispose()
        p = Nothing
        Return _ShadowImage
    End Function


    '设置阴影
    Private Sub setPaint() '设置阴影
        ' Every GDI handle obtained here is released in the Finally block, even when the update
        ' fails.
        Dim oldBits As IntPtr = IntPtr.Zero '原有位图的句柄
        Dim screenDC As IntPtr = GetDC(IntPtr.Zero) '获得屏幕DC的句柄
        Dim hBitmap As IntPtr = IntPtr.Zero '指向新位图的句柄
        Dim memDc As IntPtr = CreateCompatibleDC(screenDC) '创建与屏幕兼容的内存DC
        Try
            Dim topLoc As New WinPoint()
            topLoc.x = Left
            topLoc.y = Top

            Dim bitMapSize As New WinSize()
            bitMapSize.cx = Width
            bitMapSize.cy = Height

            Dim blendFunc As New BLENDFUNCTION()
            Dim srcLoc As New WinPoint()
            srcLoc.x = 0
            srcLoc.y = 0
            ' Makes a GDI bitmap from _ShadowImage. It is selected into memDc as the source for
            ' UpdateLayeredWindow, and the previous object is kept in oldBits.
            hBitmap = _ShadowImage.GetHbitmap(Color.FromArgb(0))
            oldBits = SelectObject(memDc, hBitmap) '将位图第一个参数各指定的DC中

            blendFunc.BlendOp = AC_SRC_OVER '只允许AC_SRC_OVER
            ' A constant alpha of 255, together with AC_SRC_ALPHA, means only the bitmap's
            ' per-pixel alpha controls transparency.
            blendFunc.SourceConstantAlpha = 255
            blendFunc.AlphaFormat = AC_SRC_ALPHA
            blendFunc.BlendFlags = 0
            Dim inte As Integer
            Try
                ' On failure the Win32 error code is read into inte. Exceptions are swallowed, so
                ' a failed redraw never reaches the caller.
                If UpdateLayeredWindow(Me.Handle, screenDC, topLoc, bitMapSize, memDc, srcLoc, 0, blendFunc, ULW_ALPHA) = 0 Then
                    inte = GetLastError()
                End If
            Catch ex As Exception

            End Try
        Finally
            ' The original object is selected back into memDc before the bitmap is deleted,
            ' because GDI should not delete a bitmap that is still selected into a DC.
            If (hBitmap <> IntPtr.Zero) Then
                SelectObject(memDc, oldBits) '恢复设置
                DeleteObject(hBitmap) '删除新建位图
            End If
            ReleaseDC(IntPtr.Zero, screenDC) '释放屏幕DC
            DeleteDC(memDc) '删除hDC
        End Try
    End Sub


#End Region


#End Region


    '联系
    Private Sub zcontrol_VisibleChanged(ByVal sender As Object, ByVal e As EventArgs) Handles ZControl.VisibleChanged
        ' Only hides the shadow. Showing it again is left to Shown, Opened and
        ' ZForm_VisibleChanged.
        If sender.visible = False Then
            Visible = False
        End If
    End Sub
    Private Sub ZForm_VisibleChanged(ByVal sender As Object, ByVal e As EventArgs) Handles ZForm.VisibleChanged
        ' Brings the shadow back when the form becomes visible again. It does not redraw, so the
        ' last image and position are reused.
        If Me.Visible = False And ZForm.Visible = True Then
            Me.Visible = True
        End If
    End Sub

End Class
