''' <summary>
''' Shows messages arriving through clsSKT in lstMsg and sends typed text to the address in
''' txtServer. The address is read from the ini file on load and saved back on each send, and the
''' socket is disposed when the form closes.
''' </summary>
Public Class Form1
    Dim WithEvents skt As clsSKT

    Private Sub Form1_Load(sender As Object, e As EventArgs) Handles MyBase.Load
        SetIniFile()
        txtServer.Text = GetIniS("Server", "IP")
        skt = New clsSKT(Me)
    End Sub

    Private Sub btnSend_Click(sender As Object, e As EventArgs) Handles btnSend.Click
        SetIniS("Server", "IP", txtServer.Text)
        skt.Send(txtServer.Text, txtMsg.Text)
    End Sub

    Private Sub skt_RecevMsg(ip As String, info As String) Handles skt.RecevMsg
        lstMsg.Items.Add(ip & " " & info)
        If PlaySound Then play("notify.wav")
    End Sub

    Private Sub Form1_FormClosed(sender As Object, e As FormClosedEventArgs) Handles MyBase.FormClosed
        skt.Dispose()
    End Sub
End Class
