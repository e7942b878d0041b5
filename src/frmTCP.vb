Imports System.Net
Imports System.Net.Sockets

''' <summary>
''' Takes shots pushed over TCP. Each connection carries one XML message, everything the sender
''' writes until it closes. The message is saved to a file in GetTempFolder and eUpdate hands that
''' file's path to Form1 on the window's own thread.
''' </summary>
Public Class frmTCP

    Public Event eUpdate(ByVal sNewXML As String)

    'used when the setting TCPPORT is empty
    Const DEFAULT_PORT As String = "5000"
    Dim _iMsgCount As Integer = 0

    Public Sub StartListening()
        Dim sPort As String = GetConfigSetting("TCPPORT")
        If sPort = "" Then sPort = DEFAULT_PORT
        Try
            Dim oListener As New TcpListener(IPAddress.Loopback, ToInt(sPort))
            oListener.Start()
            ShowLine(txtLog, "Listening on port " & sPort)
            Dim thListen As New Threading.Thread(Sub() ListenLoop(oListener))
            thListen.IsBackground = True
            thListen.Start()
        Catch ex As Exception
            ShowLine(txtLog, "Failed to listen on port " & sPort & ": " & ex.Message)
        End Try
    End Sub

    Private Sub ListenLoop(ByVal oListener As TcpListener)
        Do
            Dim oClient As TcpClient = oListener.AcceptTcpClient()
            Try
                'the feed's text can hold Chr(0), as Form1's Button1 shows
                Dim sMsg As String = New IO.StreamReader(oClient.GetStream()).ReadToEnd().Replace(Chr(0), "")
                _iMsgCount = _iMsgCount + 1
                Dim sFile As String = IO.Path.Combine(GetTempFolder(), "TCP" & _iMsgCount.ToString & ".xml")
                WriteCompleteFile(sFile, sMsg)
                ShowLine(txtLog, "Message " & _iMsgCount.ToString & " (" & sMsg.Length.ToString & " chars) saved to " & sFile)
                BeginInvoke(New MethodInvoker(Sub() RaiseEvent eUpdate(sFile)))
            Catch ex As Exception
                ShowLine(txtLog, "Failed to read message: " & ex.Message)
            End Try
            oClient.Close()
        Loop
    End Sub

    Private Sub frmTCP_FormClosing(sender As Object, e As FormClosingEventArgs) Handles Me.FormClosing
        'Form1 keeps this instance and shows it again, so closing only hides it and listening goes on
        If e.CloseReason = CloseReason.UserClosing Then
            e.Cancel = True
            Hide()
        End If
    End Sub

End Class
