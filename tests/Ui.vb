Imports System.Reflection

<Assembly: CollectionBehavior(DisableTestParallelization:=True)>

Module Ui
    ''' <summary>Pumps the message loop until the condition holds or the seconds pass.</summary>
    Function Pump(condition As Func(Of Boolean), Optional seconds As Double = 5) As Boolean
        Dim until As Date = Date.Now.AddSeconds(seconds)
        Do
            Application.DoEvents()
            If condition() Then Return True
            Threading.Thread.Sleep(10)
        Loop While Date.Now < until
        Return False
    End Function

    ''' <summary>Calls a control's protected On... method, as its window does on user input.</summary>
    Sub Raise(c As Control, method As String, Optional e As EventArgs = Nothing)
        GetType(Control).GetMethod(method, BindingFlags.NonPublic Or BindingFlags.Instance).Invoke(c, {If(e, EventArgs.Empty)})
    End Sub

    Function At(x As Integer, y As Integer) As MouseEventArgs
        Return New MouseEventArgs(MouseButtons.Left, 1, x, y, 0)
    End Function

    ''' <summary>What the screen shows of the control: drawing done on its window directly, too.</summary>
    Function Grab(c As Control) As Bitmap
        Dim b As New Bitmap(c.Width, c.Height)
        Using g As Graphics = Graphics.FromImage(b)
            g.CopyFromScreen(c.PointToScreen(Point.Empty), Point.Empty, c.Size)
        End Using
        Return b
    End Function

    Function Shown(f As Form) As Form
        f.Show()
        Pump(Function() f.Visible)
        Return f
    End Function
End Module
