Imports System.IO

Public Class IniTests
    ''' <summary>
    ''' Backslashes are replaced with forward slashes before the path is given to File.
    ''' </summary>
    ReadOnly path As String

    Public Sub New()
        ' xUnit builds a new instance for each test, so every test points the ini functions at
        ' ini_test and starts without the file.
        SetIniFile("ini_test")
        path = AppProFileName("ini_test").Replace("\", "/")
        File.Delete(path)
    End Sub

    <Fact>
    Public Sub MissingKeyGivesTheDefaultAndWritesIt()
        ' A missing key returns the default and stores it, so a second call with another default
        ' still gets "abc"; GetIniN's default is not written.
        Assert.Equal("abc", GetIniS("Server", "IP", "abc"))
        Assert.Equal("abc", GetIniS("Server", "IP", "other"))
        Assert.Equal(7, GetIniN("Server", "Port", 7))
        Assert.DoesNotContain("Port", File.ReadAllText(path))
    End Sub

    <Fact>
    Public Sub ValuesRoundTrip()
        SetIniS("Server", "IP", "127.0.0.1")
        SetIniS("Server", "Name", "任务 服务器")
        SetIniN("Server", "Port", 13300)
        SetIniN("Server", "Offset", -5)
        Assert.Equal("127.0.0.1", GetIniS("Server", "IP"))
        Assert.Equal("任务 服务器", GetIniS("Server", "Name"))
        Assert.Equal(13300, GetIniN("Server", "Port"))
        Assert.Equal(-5, GetIniN("Server", "Offset"))
    End Sub

    <Fact>
    Public Sub SectionsAndKeysMatchWithoutCaseAndValuesAreTrimmed()
        File.WriteAllText(path, "[server]" & vbCrLf & "  ip =  10.0.0.1  " & vbCrLf)
        ' Section and key names match without regard to case, and values lose their surrounding
        ' spaces.
        Assert.Equal("10.0.0.1", GetIniS("Server", "IP"))
        ' Writing under another casing updates the existing key, so the section still holds one
        ' key.
        SetIniS("SERVER", "Ip", "127.0.0.1")
        Assert.Equal(1, GetIniInfo("server"))
    End Sub

    <Fact>
    Public Sub DelIniKeyRemovesOnlyThatKey()
        SetIniS("A", "One", "1")
        SetIniS("A", "Two", "2")
        DelIniKey("A", "One")
        ' GetINI with its own default shows the key is absent, not empty.
        Assert.Equal("gone", GetINI("A", "One", "gone", path))
        Assert.Equal("2", GetIniS("A", "Two"))
    End Sub

    <Fact>
    Public Sub DelIniSecRemovesTheWholeSection()
        SetIniS("A", "One", "1")
        SetIniS("B", "Two", "2")
        DelIniSec("A")
        Assert.Equal("gone", GetINI("A", "One", "gone", path))
        Assert.DoesNotContain("[A]", File.ReadAllText(path))
        Assert.Equal("2", GetIniS("B", "Two"))
    End Sub

    <Fact>
    Public Sub GetIniInfoCountsTheKeysOfASection()
        Assert.Equal(0, GetIniInfo("A"))
        SetIniS("A", "One", "1")
        SetIniS("A", "Two", "2")
        SetIniS("A", "Three", "3")
        SetIniS("B", "Four", "4")
        Assert.Equal(3, GetIniInfo("A"))
        Assert.Equal(0, GetIniInfo("Missing"))
    End Sub

    <Fact>
    Public Sub GetIniAndWriteIniWorkOnANamedFile()
        Dim named As String = System.IO.Path.Combine(System.IO.Path.GetTempPath(), "named_test.ini")
        File.Delete(named)
        ' WriteINI returns non-zero on success, and the file it creates holds exactly one header
        ' and one key line, each ending in CRLF.
        Assert.NotEqual(0, WriteINI("Main", "Key", "value", named))
        Assert.Equal("value", GetINI("main", "key", "", named))
        Assert.Equal("none", GetINI("Main", "Other", "none", named))
        Assert.Equal("[Main]" & vbCrLf & "Key=value" & vbCrLf, File.ReadAllText(named))
    End Sub
End Class
