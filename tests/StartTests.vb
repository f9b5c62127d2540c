Imports System.Net.Sockets
Imports System.Text

Public Class StartTests
    <Fact>
    Public Sub MainWindowListsAReceivedMessageAndClosesByItsCloseButton()
        ' The My.Forms default instance, whose load reads the ini and creates the socket on port
        ' 13310.
        Dim f As Form1 = Global.mydata.My.MyProject.Forms.Form1
        Dim closing As Boolean
        AddHandler f.FormClosing, Sub() closing = True
        f.Show()
        Pump(Function() f.Visible)
        Using u As New UdpClient()
            Dim data As Byte() = Encoding.Unicode.GetBytes("任务 1")
            u.Send(data, data.Length, "127.0.0.1", 13310)
        End Using
        Assert.True(Pump(Function() f.lstMsg.Items.Count = 1))
        ' Each item is the sender's address, a space and the text.
        Assert.Equal("127.0.0.1 任务 1", f.lstMsg.Items(0))
        ' The close button must pass through FormClosing and leave the window disposed.
        Raise(f.UBClose, "OnClick")
        Assert.True(Pump(Function() f.IsDisposed))
        Assert.True(closing)
    End Sub
End Class
