' Stand-in for the COM object WScript.Shell, which is not on Linux: CreateObject("Wscript.Shell")
' makes this class of the program. Only RegWrite and RegRead, handed on to Microsoft.Win32.Registry.
Imports Microsoft.Win32
Imports System.Runtime.InteropServices

<ProgId("Wscript.Shell")>
Public Class WScriptShell
    ''' <summary>The value is stored as it is given: a string as REG_SZ, the only type the program writes.</summary>
    Public Sub RegWrite(ByVal name As String, ByVal value As Object, Optional ByVal type As String = "REG_SZ")
        Dim i As Integer = name.LastIndexOf("\")
        Registry.SetValue(name.Substring(0, i), name.Substring(i + 1), value)
    End Sub

    ''' <summary>Nothing for a value or key that was never written.</summary>
    Public Function RegRead(ByVal name As String) As Object
        Dim i As Integer = name.LastIndexOf("\")
        Return Registry.GetValue(name.Substring(0, i), name.Substring(i + 1), Nothing)
    End Function
End Class
