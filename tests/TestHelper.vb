Imports System.Reflection
Imports syveLor

<Assembly: CollectionBehavior(DisableTestParallelization:=True)>

''' <summary>
''' Runs Form1 as the program does, each test in a fresh working folder and a fresh HOME, and
''' reaches Form1's private members through reflection.
''' </summary>
Public Module TestHelper

    Public Const FEED As String = "c:\temp\msgs"
    Public Const PLAYERS_CSV As String = "PlayerID,Family Name,Given Name,SHORT NAME" & vbLf & "24374,Lowry,Shane,SLOWRY" & vbLf & "12345,Mcilroy,Rory,RMCILROY" & vbLf

    ''' <summary>
    ''' Empties HOME, makes a new working folder holding the feed folder c:\temp\msgs, and puts
    ''' stubs/ (notepad.exe) first on PATH. Returns the FastMap folder.
    ''' </summary>
    Public Function NewWorkFolder() As String
        Dim sHome As String = Environment.GetFolderPath(Environment.SpecialFolder.MyDocuments)
        If sHome.StartsWith(Path.GetTempPath) = False Then Throw New InvalidOperationException("HOME is " & sHome & ": run the tests with tests/test.runsettings")
        If Directory.Exists(sHome) Then Directory.Delete(sHome, True)
        Dim sWork As String = Path.Combine(Path.GetTempPath, "syveLor-work-" & Guid.NewGuid.ToString("N"))
        Directory.CreateDirectory(Path.Combine(sWork, FEED))
        Directory.CreateDirectory(GetMyDaldarixFolder)
        Environment.CurrentDirectory = sWork
        Environment.SetEnvironmentVariable("PATH", StubsFolder() & ":" & Environment.GetEnvironmentVariable("PATH"))
        Return Path.Combine(sWork, "fm")
    End Function

    Private Function StubsFolder(<Runtime.CompilerServices.CallerFilePath> Optional ByVal sThisFile As String = "") As String
        Return Path.Combine(Path.GetDirectoryName(Path.GetDirectoryName(sThisFile)), "stubs")
    End Function

    ''' <summary>
    ''' Round 1 with players1.csv in the FastMap folder and sTicked ("id|id|") as the last ticks.
    ''' </summary>
    Public Function StartRound1(Optional ByVal sTicked As String = "24374|") As Form1
        Dim sFastMap As String = NewWorkFolder()
        WriteCompleteFile(sFastMap & "\players1.csv", PLAYERS_CSV)
        WriteCompleteFile(GetMyDaldarixFolder() & "\PlayersOfInterest.txt", sTicked)
        SetConfigSetting("FASTMAPFOLDER", sFastMap)
        SetConfigSetting("ROUNDNUM", "1")
        Return StartForm()
    End Function

    ''' <summary>
    ''' Builds and shows Form1 as the program's start does, so that Form1_Load runs.
    ''' </summary>
    Public Function StartForm() As Form1
        Dim f As New Form1
        f.Show()
        Return f
    End Function

    Public Function Ctl(Of T As Control)(ByVal f As Form, ByVal sName As String) As T
        Return CType(f.Controls.Find(sName, True)(0), T)
    End Function

    Public Function CallPrivate(ByVal o As Object, ByVal sName As String, ParamArray oArgs() As Object) As Object
        Return o.GetType().GetMethod(sName, BindingFlags.NonPublic Or BindingFlags.Instance).Invoke(o, oArgs)
    End Function

    ''' <summary>
    ''' Calls a link's handler, as a click on it does.
    ''' </summary>
    Public Sub ClickLink(ByVal f As Form1, ByVal sLink As String)
        CallPrivate(f, sLink & "_LinkClicked", Nothing, Nothing)
    End Sub

    ''' <summary>
    ''' A BallPosition message with one player's latest stroke and resting point.
    ''' </summary>
    Public Function BallXML(ByVal sTourID As String, ByVal sHole As String, ByVal sNum As String, ByVal sTime As String, ByVal sX As String, Optional ByVal sZone As String = "GREEN", Optional ByVal sDist As String = "30.5") As String
        Return "<msg msgId=""1""><Player TourID=""" & sTourID & """ Hole=""" & sHole & """ FirstName=""F"" LastName=""L""><Hole ID=""" & sHole & """>" &
            "<Stroke Num=""" & sNum & """ Time=""" & sTime & """ InTheHole=""False"" />" &
            "<RestingPoint X=""" & sX & """ Y=""200.5"" Z=""3.5"" ZoneDesc=""" & sZone & """ DistanceToPin=""" & sDist & """ /></Hole></Player></msg>"
    End Function

    Public Sub WriteBall(ByVal sName As String, ByVal sXML As String)
        File.WriteAllText(Path.Combine(FEED, "BallPosition-" & sName & ".xml"), sXML)
    End Sub

    Public Function ShotsCSV(ByVal f As Form1) As String
        Return ReadCompleteFile(Ctl(Of TextBox)(f, "txtFastMap").Text & "\Shots-round1.csv")
    End Function

    ''' <summary>
    ''' Lets the window handle its events until bDone is true, for ten seconds at most.
    ''' </summary>
    Public Sub WaitFor(ByVal bDone As Func(Of Boolean))
        Dim swWait As Stopwatch = Stopwatch.StartNew
        Do Until bDone() Or swWait.Elapsed.TotalSeconds > 10
            Application.DoEvents()
            Threading.Thread.Sleep(20)
        Loop
    End Sub

End Module
