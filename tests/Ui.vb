Imports System.Reflection

<Assembly: CollectionBehavior(DisableTestParallelization:=True)>

Module Ui
    ''' <summary>Pumps the message loop until the condition holds or five seconds pass.</summary>
    Function Pump(condition As Func(Of Boolean)) As Boolean
        Dim until As Date = Date.Now.AddSeconds(5)
        Do
            Application.DoEvents()
            If condition() Then Return True
            Threading.Thread.Sleep(10)
        Loop While Date.Now < until
        Return False
    End Function

    Sub Click(c As Control)
        GetType(Control).GetMethod("OnClick", BindingFlags.NonPublic Or BindingFlags.Instance).Invoke(c, {EventArgs.Empty})
    End Sub
End Module
