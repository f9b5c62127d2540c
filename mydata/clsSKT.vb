Imports System.Net
Imports System.Net.Sockets
Imports System.Net.IPAddress
Imports System.Threading

Public Class clsSKT
    ' ===============================================
    ' 事件声明
    Public Delegate Sub RecevMsgEventHandler(ByVal ip As String, ByVal info As String)
    Public Event RecevMsg As RecevMsgEventHandler
    ' 属性声明
    Public Sport As Integer = 13300 'Sport 是客户软件接收端口. 与任务服务器的Rport相同.
    Dim ReceiveSocket As UdpClient
    Dim SendSocket As UdpClient
    Dim receivePoint As IPEndPoint
    Dim sendPoint As IPEndPoint
    Dim receivingThread As Thread
    Dim main As Form

    Public Sub New(ByVal f As Form)
        main = f
        ' 创建发送端
        SendSocket = New UdpClient
        ' 创建适合监听和接收的 UdpClient 实例
        ' 创建 IPEndPoint 以从所有接口指定端口上的客户端接收
        ' 将任何 IP 地址作为 IPAddress.Any 发送或在地址要求时发送
        receivePoint = New IPEndPoint(IPAddress.Any, 13310)  '指定数据从所有IP来，指定端口为发送端指定的port-->发送端套接字指定 
        Try
            ' If the local port cannot be bound, the cause is shown and End terminates the whole application.
            ReceiveSocket = New UdpClient(receivePoint) '创建绑定到某本地端口的实例，使用receivePoint接收数据
        Catch ex As Exception
            ' The box has no owner: the form that is still loading ends with it.
            MessageBox.Show(CType(Nothing, IWin32Window), ex.Message)
            End
        End Try
        ' 创建监听线程（采用异步，会阻塞线程）
        receivingThread = New Thread(AddressOf ReceiveMessages)
        receivingThread.Start()
    End Sub

    Private Sub ReceiveMessages()
        ' 处理传入的消息数据
        '   将使用线程，接收到数小据后，通过主程与线程隔离之消息传递，完成界面刷新等操作
        '   在CLS中声明事件，由窗体自已实现，实现将线程事件发回窗体
        Dim relst(1) As String
        Dim info, ip As String

        Try
            Do While True
                ' 接收传入消息
                info = System.Text.Encoding.Unicode.GetString(ReceiveSocket.Receive(receivePoint))
                ip = receivePoint.Address.ToString
                relst(0) = ip
                relst(1) = info
                ' Invoke waits until UpdateUI finishes on the UI thread, so the next loop pass can
                ' reuse relst without overwriting values still being read.
                main.Invoke(New Action(Of Object)(AddressOf UpdateUI), CObj(relst))

                System.Threading.Thread.Sleep(1)
            Loop
        Catch ex As Exception
            ' A closed socket or a form that is gone ends the receiving thread, not the program.
        End Try
    End Sub

    Private Sub UpdateUI(ByVal a As Object)
        Dim r() As String = a
        Try
            ' Exceptions from event handlers are swallowed so they never reach the receiving
            ' thread.
            RaiseEvent RecevMsg(r(0), r(1))
        Catch ex As Exception
        End Try
    End Sub


    Public Sub Send(ByVal ip As String, ByVal info As String)
        ' Addresses shorter than five characters are dropped without sending.
        If ip.Length < 5 Then Exit Sub
        ' 将字符串编码到字节数组
        Dim sendBytes As Byte() = Text.Encoding.Unicode.GetBytes(info)

        ' 向所有接收机发送消息
        Try
            ' Unparsable addresses and send errors are swallowed; the caller gets no failure
            ' signal.
            SendSocket.Send(sendBytes, sendBytes.Length, New IPEndPoint(IPAddress.Parse(ip), Sport))
        Catch ex As Exception
        End Try
    End Sub

    Public Sub Dispose()
        receivingThread.Abort()
        ReceiveSocket.Close()
        SendSocket.Close()
    End Sub

'' ====================================================
End Class
