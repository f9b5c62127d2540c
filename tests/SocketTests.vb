Imports System.Net
Imports System.Net.Sockets
Imports System.Reflection
Imports System.Text

Public Class SocketTests
    Shared Function Listen() As UdpClient
        ' Binds the port that clsSKT.Send targets; the 500 ms timeout makes Received give Nothing
        ' instead of blocking.
        Dim u As New UdpClient(13300)
        u.Client.ReceiveTimeout = 500
        Return u
    End Function

    Shared Function Received(u As UdpClient) As String
        Dim from As New IPEndPoint(IPAddress.Any, 0)
        Try
            ' Decoded as UTF-16, as clsSKT sends it; a timeout surfaces as SocketException.
            Return Encoding.Unicode.GetString(u.Receive(from))
        Catch ex As SocketException
            Return Nothing
        End Try
    End Function

    Shared Function ReceivingThread(skt As clsSKT) As Threading.Thread
        ' Reads the private receivingThread field so the test can wait for that thread to end.
        Return GetType(clsSKT).GetField("receivingThread", BindingFlags.NonPublic Or BindingFlags.Instance).GetValue(skt)
    End Function

    <Fact>
    Public Sub DatagramRaisesRecevMsgOnTheFormsThread()
        Using f As Form = Shown(New Form())
            Dim skt As New clsSKT(f)
            Try
                Dim got As String = Nothing, thread As Integer
                AddHandler skt.RecevMsg, Sub(ip, info)
                                             got = ip & "|" & info
                                             thread = Threading.Thread.CurrentThread.ManagedThreadId
                                         End Sub
                Using u As New UdpClient()
                    Dim data As Byte() = Encoding.Unicode.GetBytes("新任务 ok")
                    ' Port 13310 is where clsSKT listens.
                    u.Send(data, data.Length, "127.0.0.1", 13310)
                End Using
                Assert.True(Pump(Function() got IsNot Nothing))
                Assert.Equal("127.0.0.1|新任务 ok", got)
                ' The handler must run on the test thread, which owns the form, not on the
                ' receiving thread.
                Assert.Equal(Threading.Thread.CurrentThread.ManagedThreadId, thread)
            Finally
                skt.Dispose()
            End Try
        End Using
    End Sub

    <Fact>
    Public Sub SendDeliversUtf16ToPort13300AndDropsShortOrBadAddresses()
        Using f As New Form(), u As UdpClient = Listen()
            Dim skt As New clsSKT(f)
            Try
                skt.Send("0", "short")
                skt.Send("no.such.address", "bad")
                Assert.Null(Received(u))
                skt.Send("0.0.0.0", "任务")
                Assert.Equal("任务", Received(u))
            Finally
                skt.Dispose()
            End Try
        End Using
    End Sub

    <Fact>
    Public Sub DisposeEndsTheThreadAndFreesPort13310()
        Using f As New Form()
            Dim skt As New clsSKT(f)
            Dim thread As Threading.Thread = ReceivingThread(skt)
            skt.Dispose()
            ' After Dispose, the thread ends within 2 s and port 13310 can be bound again.
            Assert.True(thread.Join(2000))
            Using again As New UdpClient(13310)
            End Using
        End Using
    End Sub

    <Fact>
    Public Sub ADatagramForAFormThatIsGoneEndsTheReceivingWithoutAnError()
        Dim f As Form = Shown(New Form())
        Dim skt As New clsSKT(f)
        Dim thread As Threading.Thread = ReceivingThread(skt)
        ' With the form gone, the first datagram ends the receiving thread; the second one arrives
        ' after it has ended.
        f.Dispose()
        Using u As New UdpClient()
            u.Send({65, 0}, 2, "127.0.0.1", 13310)
            Assert.True(thread.Join(2000))
            u.Send({65, 0}, 2, "127.0.0.1", 13310)
        End Using
        ' The thread's own loop, run here, where an error that escapes it shows.
        GetType(clsSKT).GetMethod("ReceiveMessages", BindingFlags.NonPublic Or BindingFlags.Instance).Invoke(skt, Nothing)
        skt.Dispose()
    End Sub
End Class
