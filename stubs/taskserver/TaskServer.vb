' Stand-in for the task server, which can't be had here. It listens on UDP 13300 and prints the
' sender and text of each datagram; each line typed on its input goes as a task message to UDP
' 13310 at the address given on its command line. Text travels in UTF-16, as clsSKT sends it.
Imports System.Net
Imports System.Net.Sockets
Imports System.Text
Imports System.Threading

Module TaskServer
    Sub Main(args As String())
        If args.Length = 0 Then
            Console.WriteLine("usage: taskserver.exe CLIENT-ADDRESS")
            Return
        End If
        Console.InputEncoding = Encoding.UTF8
        Console.OutputEncoding = New UTF8Encoding(False)
        Dim client As New IPEndPoint(IPAddress.Parse(args(0)), 13310)
        Dim socket As New UdpClient(13300)
        Dim listener As New Thread(
            Sub()
                Dim from As New IPEndPoint(IPAddress.Any, 0)
                Do
                    Dim data As Byte() = socket.Receive(from)
                    Console.WriteLine(from.Address.ToString() & " " & Encoding.Unicode.GetString(data))
                Loop
            End Sub)
        listener.IsBackground = True
        listener.Start()
        Dim line As String = Console.ReadLine()
        Do While line IsNot Nothing
            Dim data As Byte() = Encoding.Unicode.GetBytes(line)
            socket.Send(data, data.Length, client)
            line = Console.ReadLine()
        Loop
    End Sub
End Module
