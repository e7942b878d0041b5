Imports System.Globalization
Imports System.IO

''' <summary>
''' Small helpers that Form1, frmTCP and frmHTTP share: numbers and times from the feed's text,
''' CSV fields, whole-file reads and writes, the listeners' log, and the program's folders and settings.
''' </summary>
Public Module modGeneral

    ''' <summary>
    ''' The whole number in the text, or 0 when the text is not one ("" gives 0).
    ''' </summary>
    Public Function ToInt(ByVal sText As String) As Integer
        Dim iRes As Integer = 0
        Integer.TryParse(sText, NumberStyles.Integer, CultureInfo.InvariantCulture, iRes)
        Return iRes
    End Function

    ''' <summary>
    ''' The number in the text, or 0. "." is the decimal point whatever the machine's culture,
    ''' as the feed writes DistanceToPin="12.5".
    ''' </summary>
    Public Function ToDouble(ByVal sText As String) As Double
        Dim dRes As Double = 0
        Double.TryParse(sText, NumberStyles.Float, CultureInfo.InvariantCulture, dRes)
        Return dRes
    End Function

    ''' <summary>
    ''' Reads the feed's times, such as 2021-03-13T10:15:58.0000000-05:00, keeping the clock time
    ''' as written whatever the machine's time zone.
    ''' </summary>
    Public Function ToDate(ByVal sText As String) As Date
        Dim dtoRes As DateTimeOffset
        DateTimeOffset.TryParse(sText, CultureInfo.InvariantCulture, DateTimeStyles.None, dtoRes)
        Return dtoRes.DateTime
    End Function

    ''' <summary>
    ''' The field at the 0-based index, or "" past the end of the line.
    ''' </summary>
    Public Function getCSVField(ByVal iField As Integer, ByVal sLine As String, ByVal sSep As String) As String
        Dim sFields As String() = sLine.Split(sSep)
        If iField >= sFields.Length Then Return ""
        Return sFields(iField)
    End Function

    Public Function getCSVFieldN(ByVal iField As Integer, ByVal sLine As String, ByVal sSep As String) As Double
        Return ToDouble(getCSVField(iField, sLine, sSep))
    End Function

    Public Sub WriteCompleteFile(ByVal sFile As String, ByVal sText As String)
        File.WriteAllText(sFile, sText)
    End Sub

    ''' <summary>
    ''' The file's text, or "" when it does not exist (as on the first start).
    ''' </summary>
    Public Function ReadCompleteFile(ByVal sFile As String) As String
        If File.Exists(sFile) = False Then Return ""
        Return File.ReadAllText(sFile)
    End Function

    Public Function ReadAllLines(ByVal sFile As String) As List(Of String)
        Return File.ReadAllLines(sFile).ToList
    End Function

    Public Sub CopyFile(ByVal sFrom As String, ByVal sTo As String)
        File.Copy(sFrom, sTo, True)
    End Sub

    ''' <summary>
    ''' Starts sApp with sArgs. Every caller passes False, False, False, a plain start, so the
    ''' three flags change nothing.
    ''' </summary>
    Public Sub StartNewApp(ByVal sApp As String, ByVal sArgs As String, ByVal b1 As Boolean, ByVal b2 As Boolean, ByVal b3 As Boolean)
        Process.Start(sApp, Chr(34) & sArgs & Chr(34))
    End Sub

    ''' <summary>
    ''' Adds a line to a listener window's log, from any thread.
    ''' </summary>
    Public Sub ShowLine(ByVal txtLog As TextBox, ByVal sLine As String)
        If txtLog.InvokeRequired Then
            txtLog.BeginInvoke(New MethodInvoker(Sub() ShowLine(txtLog, sLine)))
            Exit Sub
        End If
        txtLog.AppendText(sLine & Environment.NewLine)
    End Sub

    ''' <summary>
    ''' Waits dSecs seconds while the window goes on handling its events.
    ''' </summary>
    Public Sub pauseForSecs(ByVal dSecs As Double)
        Dim swWait As Stopwatch = Stopwatch.StartNew
        Do While swWait.Elapsed.TotalSeconds < dSecs
            Application.DoEvents()
            Threading.Thread.Sleep(10)
        Loop
    End Sub

    ''' <summary>
    ''' The folder for the program's own files, in the user's documents.
    ''' </summary>
    Public Function GetMyDaldarixFolder() As String
        Return Path.Combine(Environment.GetFolderPath(Environment.SpecialFolder.MyDocuments), "Daldarix")
    End Function

    ''' <summary>
    ''' Holds Synd.xml, Round.xml and the messages that frmTCP and frmHTTP receive.
    ''' </summary>
    Public Function GetTempFolder() As String
        Return Path.Combine(GetMyDaldarixFolder(), "temp")
    End Function

    ''' <summary>
    ''' Settings live in settings.txt in GetMyDaldarixFolder, one KEY=value to a line. A key that
    ''' is not there gives "".
    ''' </summary>
    Public Function GetConfigSetting(ByVal sKey As String) As String
        For Each sLine As String In ReadCompleteFile(SettingsFile).Split(ControlChars.Lf)
            If sLine.StartsWith(sKey & "=") Then Return sLine.Substring(sKey.Length + 1).TrimEnd(ControlChars.Cr)
        Next
        Return ""
    End Function

    Public Sub SetConfigSetting(ByVal sKey As String, ByVal sValue As String)
        Dim sLines As List(Of String) = ReadCompleteFile(SettingsFile).Split(ControlChars.Lf).ToList
        sLines.RemoveAll(Function(sLine) sLine = "" Or sLine.StartsWith(sKey & "="))
        sLines.Add(sKey & "=" & sValue)
        WriteCompleteFile(SettingsFile, String.Join(ControlChars.Lf, sLines) & ControlChars.Lf)
    End Sub

    Private Function SettingsFile() As String
        Return Path.Combine(GetMyDaldarixFolder(), "settings.txt")
    End Function

End Module
