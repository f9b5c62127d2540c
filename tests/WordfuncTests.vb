Imports System.Drawing.Drawing2D
Imports System.IO
Imports System.Runtime.InteropServices

Public Class WordfuncTests
    ''' <summary>
    ''' Sequential layout makes Marshal.SizeOf equal to the byte count StructureToByteArray returns.
    ''' </summary>
    <StructLayout(LayoutKind.Sequential)>
    Structure Pair
        Public A As Integer
        Public B As Short
    End Structure

    <Fact>
    Public Sub WordTakesTheNthSpaceSeparatedWord()
        Dim n As Integer = 0
        ' Words are counted from 1: n 0 returns the first word and comes back as 1.
        Assert.Equal("我", Word("我 今天 学习啊!", n))
        Assert.Equal(1, n)
        Assert.Equal("学习啊!", Word("我 今天 学习啊!", 3))
        Assert.Equal("", Word("我 今天 学习啊!", 4))
        ' Every single space separates, so "a  b" has an empty second word and "b" as its third.
        Assert.Equal("", Word("a  b", 2))
        Assert.Equal("b", Word("a  b", 3))
    End Sub

    <Fact>
    Public Sub CutArrayRemovesTheItemsThatAreX()
        Dim x As New Object(), a As New Object(), b As New Object(), c As New Object()
        Dim items As Object() = {a, x, b, x, c}
        ' CutArray compacts the array in place and returns how many items remain; slots past that
        ' count are not checked.
        Assert.Equal(3, CutArray(items, x))
        Assert.Equal({a, b, c}, items.Take(3))
        Assert.Equal(3, CutArray({a, b, c}, x))
    End Sub

    <Fact>
    Public Sub LoadResDataReadsAndSavesAnEmbeddedResource()
        Dim bytes As Byte() = Nothing
        Dim file As String = Path.Combine(Path.GetTempPath(), "notify_test.wav")
        ' Success returns the text "True", fills bytes with the RIFF data and writes the same
        ' bytes to the file.
        Assert.Equal("True", LoadResData("notify.wav", bytes, file))
        Assert.Equal("RIFF", Text.Encoding.ASCII.GetString(bytes, 0, 4))
        Assert.Equal(bytes, IO.File.ReadAllBytes(file))
        ' A missing resource gives a message with a fixed prefix instead of throwing, and play
        ' must not throw for either name.
        Assert.StartsWith("读嵌入的资源文件失败! ", LoadResData("missing.wav"))
        play("notify.wav")
        play("missing.wav")
    End Sub

    <Fact>
    Public Sub CreateRoundPathSpansTheRectangle()
        Using p As GraphicsPath = CreateRoundPath(New Rectangle(10, 20, 100, 50), 5)
            Assert.Equal(New RectangleF(10, 20, 100, 50), p.GetBounds())
        End Using
    End Sub

    <Fact>
    Public Sub StructuresRoundTripThroughBytes()
        Dim bytes As Byte() = StructureToByteArray(New Pair With {.A = 7, .B = -2})
        Assert.Equal(Marshal.SizeOf(GetType(Pair)), bytes.Length)
        Dim back As Pair = ByteArrayToStructure(bytes, GetType(Pair))
        Assert.Equal(7, back.A)
        Assert.Equal(-2S, back.B)
        ' Three bytes are too few for Pair, so Nothing comes back.
        Assert.Null(ByteArrayToStructure(New Byte(2) {}, GetType(Pair)))
    End Sub

    <Fact>
    Public Sub IsDesignModeIsFalseAtRunTime()
        Assert.False(IsDesignMode())
    End Sub

    <Fact>
    Public Sub RegWriteAndRegReadRoundTripOrGiveTheDefault()
        RegWrite("TestKey", "值 1")
        Assert.Equal("值 1", RegRead("TestKey"))
        ' A fresh GUID name was never written, so the default comes back.
        Assert.Equal("none", RegRead("NeverWritten" & Guid.NewGuid().ToString("N"), "none"))
    End Sub

    <Fact>
    Public Sub ResourceManagerFindsItsResourceSet()
        Assert.NotNull(Global.mydata.My.Resources.ResourceManager.GetResourceSet(Globalization.CultureInfo.InvariantCulture, True, False))
    End Sub
End Class
