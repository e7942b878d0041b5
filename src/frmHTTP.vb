Imports System.Globalization
Imports System.Net
Imports System.Web.Script.Serialization

''' <summary>
''' Takes shots posted over HTTP. An XML body is saved to a file in GetTempFolder and eUpdate hands
''' on its path, as frmTCP does. Any other body is one shot as JSON, raised as eDecodedUpdate when
''' its player is in the selected list. Both events are raised on the window's own thread.
''' </summary>
Public Class frmHTTP

    Public Event eUpdate(ByVal sNewXML As String)
    Public Event eDecodedUpdate(ByVal sPlayerID As String, ByVal sHole As String, ByVal sShotNum As String, ByVal sShotTime As String, ByVal sArea As String, ByVal sXYZ As String, ByVal distanceToPin As Double)

    'used when the setting HTTPPORT is empty
    Const DEFAULT_PORT As String = "8080"
    Dim _sSelectedPlayers As String = ""
    Dim _oListener As HttpListener
    Dim _iMsgCount As Integer = 0

    ''' <summary>
    ''' Takes the "id|id|" list that Form1.CompileClickedListOfPlayers makes.
    ''' </summary>
    Public Sub SetSelectedPlayerList(ByVal sPlayers As String)
        _sSelectedPlayers = sPlayers
    End Sub

    Public Sub StartListening()
        Dim sPort As String = GetConfigSetting("HTTPPORT")
        If sPort = "" Then sPort = DEFAULT_PORT
        Try
            _oListener = New HttpListener
            _oListener.Prefixes.Add("http://localhost:" & sPort & "/")
            _oListener.Start()
            ShowLine(txtLog, "Listening on http://localhost:" & sPort & "/")
            Dim thListen As New Threading.Thread(AddressOf ListenLoop)
            thListen.IsBackground = True
            thListen.Start()
        Catch ex As Exception
            ShowLine(txtLog, "Failed to listen on port " & sPort & ": " & ex.Message)
        End Try
    End Sub

    Private Sub ListenLoop()
        Try
            Do
                Dim oContext As HttpListenerContext = _oListener.GetContext()
                If oContext.Request.HttpMethod = "POST" Then
                    Dim sBody As String = New IO.StreamReader(oContext.Request.InputStream).ReadToEnd()
                    If ReadMessage(sBody) = False Then oContext.Response.StatusCode = 400
                Else
                    ShowLine(txtLog, oContext.Request.HttpMethod & " request, nothing to read")
                End If
                oContext.Response.Close()
            Loop
        Catch ex As Exception
            'GetContext fails once the window has closed and the listener has stopped
        End Try
    End Sub

    ''' <summary>
    ''' Returns False when the body cannot be parsed, and then raises nothing.
    ''' </summary>
    Private Function ReadMessage(ByVal sBody As String) As Boolean
        If sBody.TrimStart.StartsWith("<") Then
            _iMsgCount = _iMsgCount + 1
            Dim sFile As String = IO.Path.Combine(GetTempFolder(), "HTTP" & _iMsgCount.ToString & ".xml")
            WriteCompleteFile(sFile, sBody)
            ShowLine(txtLog, "XML message saved to " & sFile)
            BeginInvoke(New MethodInvoker(Sub() RaiseEvent eUpdate(sFile)))
            Return True
        End If

        Try
            Dim oShot As Dictionary(Of String, Object) = New JavaScriptSerializer().DeserializeObject(sBody)
            Dim sPlayerID As String = InvariantText(oShot("playerId"))
            Dim sHole As String = InvariantText(oShot("hole"))
            Dim sShotNum As String = InvariantText(oShot("shotNumber"))
            Dim sShotTime As String = InvariantText(oShot("time"))
            Dim sArea As String = InvariantText(oShot("area"))
            'longitude first, as Form1.eNewDecodedreadings reads field 1 as the latitude
            Dim sXYZ As String = String.Join(",", CType(oShot("coordinates"), Object()).Select(Function(o) InvariantText(o)))
            Dim dDist As Double = Convert.ToDouble(oShot("distanceToPin"), CultureInfo.InvariantCulture)

            If _sSelectedPlayers.Split("|").Contains(sPlayerID) = False Then
                ShowLine(txtLog, "Left out shot " & sShotNum & " on hole " & sHole & ": player " & sPlayerID & " is not selected")
                Return True
            End If
            ShowLine(txtLog, "Shot " & sShotNum & " on hole " & sHole & " for player " & sPlayerID)
            BeginInvoke(New MethodInvoker(Sub() RaiseEvent eDecodedUpdate(sPlayerID, sHole, sShotNum, sShotTime, sArea, sXYZ, dDist)))
            Return True
        Catch ex As Exception
            ShowLine(txtLog, "Unreadable message: " & ex.Message)
            Return False
        End Try
    End Function

    Private Function InvariantText(ByVal oValue As Object) As String
        Return Convert.ToString(oValue, CultureInfo.InvariantCulture)
    End Function

    Private Sub frmHTTP_FormClosed(sender As Object, e As FormClosedEventArgs) Handles Me.FormClosed
        'frees the port, so the next click can listen on it again
        If _oListener IsNot Nothing Then _oListener.Close()
    End Sub

End Class
