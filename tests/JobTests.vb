Imports System.Net
Imports System.Net.Sockets
Imports syveLor

''' <summary>
''' One test for each of Form1's links, listeners and saved settings, run through its own handlers.
''' </summary>
Public Class JobTests

    ''' <summary>
    ''' With HOME emptied by NewWorkFolder there is no settings.txt, so GetConfigSetting returns ""
    ''' for every key and each field shows Form1's own start value; the hole list holds all 18
    ''' holes.
    ''' </summary>
    <Fact>
    Public Sub FirstStartShowsDefaults()
        NewWorkFolder()
        Using f As Form1 = StartForm()
            Assert.Equal("10", Ctl(Of TextBox)(f, "txtRefreshRate").Text)
            Assert.Equal("12", Ctl(Of TextBox)(f, "txtIgnoreDist").Text)
            Assert.Equal(18, Ctl(Of CheckedListBox)(f, "chkHolesOfInterest").Items.Count)
        End Using
    End Sub

    <Fact>
    Public Sub ClosingSavesSettingsForNextStart()
        Dim f As Form1 = StartRound1("")
        Dim sFastMap As String = Ctl(Of TextBox)(f, "txtFastMap").Text
        Ctl(Of TextBox)(f, "txtIgnore").Text = "TEE" & Environment.NewLine & "HOLE"
        Ctl(Of TextBox)(f, "txtIgnoreDist").Text = "20"
        Ctl(Of CheckedListBox)(f, "chkHolesOfInterest").SetItemChecked(6, True)
        Ctl(Of DataGridView)(f, "gridPlayersOfInterest").Rows(1).Cells(0).Value = True
        ' Close, not Dispose, so the closing handlers run and write the settings that StartForm
        ' then reads back.
        f.Close()

        Using f2 As Form1 = StartForm()
            Assert.Equal(sFastMap, Ctl(Of TextBox)(f2, "txtFastMap").Text)
            Assert.Equal("1", Ctl(Of TextBox)(f2, "txtRound").Text)
            Assert.Equal({"TEE", "HOLE"}, Ctl(Of TextBox)(f2, "txtIgnore").Lines)
            Assert.Equal("20", Ctl(Of TextBox)(f2, "txtIgnoreDist").Text)
            Assert.Equal({"7"}, Ctl(Of CheckedListBox)(f2, "chkHolesOfInterest").CheckedItems.Cast(Of String))
            Dim gPlayers As DataGridView = Ctl(Of DataGridView)(f2, "gridPlayersOfInterest")
            Assert.Equal("12345|", CallPrivate(f2, "CompileClickedListOfPlayers", gPlayers))
        End Using
    End Sub

    ''' <summary>
    ''' Builds round 1 from a pairings feed with players1.csv holding only its header line, so the
    ''' extract links have something to fill.
    ''' </summary>
    Private Function StartWithPairings() As Form1
        Dim sFastMap As String = NewWorkFolder()
        ' Tour ID 45123 is above the range that mkPlayerID keeps, so it comes out as 25123 in both
        ' extracts (45123 less 20000, as RuleTests shows).
        File.WriteAllText(FEED & "\Pairings-1.xml", "<Tournament><Round RoundNumber=""1"">" &
            "<Pairing ID=""1""><Player TourID=""24374"" FirstName=""Shane"" LastName=""Lowry"" /><Player TourID=""45123"" FirstName=""Padraig"" LastName=""Harrington"" /></Pairing>" &
            "<Pairing ID=""2""><Player TourID=""12345"" FirstName=""Rory"" LastName=""Mcilroy"" /></Pairing></Round></Tournament>")
        'a players file for the round, so that setting the round shows no message
        WriteCompleteFile(sFastMap & "\players1.csv", "PlayerID" & vbLf)
        ' Both settings go in before StartForm, as Form1_Load reads them when the window is shown.
        SetConfigSetting("FASTMAPFOLDER", sFastMap)
        SetConfigSetting("ROUNDNUM", "1")
        Return StartForm()
    End Function

    <Fact>
    Public Sub ExtractPlayersWritesCsvAndFillsGrid()
        Using f As Form1 = StartWithPairings()
            ClickLink(f, "LinkLabel2")
            ' Environment.NewLine is swapped for "|" so the whole file compares as one line; rows
            ' follow the pairings' order, with a short name of first initial plus family name,
            ' upper case.
            Assert.Equal("PlayerID,Family Name,Given Name,SHORT NAME|24374,Lowry,Shane,SLOWRY|25123,Harrington,Padraig,PHARRINGTON|12345,Mcilroy,Rory,RMCILROY|",
                         ReadCompleteFile(Ctl(Of TextBox)(f, "txtFastMap").Text & "\players1.csv").Replace(Environment.NewLine, "|"))
            Dim gPlayers As DataGridView = Ctl(Of DataGridView)(f, "gridPlayersOfInterest")
            ' One row for each of the three players in the pairings.
            Assert.Equal(3, gPlayers.Rows.Count)
            Assert.Equal("Harrington", gPlayers.Rows(1).Cells(2).Value)
        End Using
    End Sub

    <Fact>
    Public Sub ExtractGroupingsWritesCsv()
        Using f As Form1 = StartWithPairings()
            ClickLink(f, "LinkLabel3")
            ' Pairing 1 has two players and pairing 2 one, so each line is only as long as its
            ' pairing.
            Assert.Equal("Pairings#,Player1,Player2,Player3|1,24374,25123|2,12345|",
                         ReadCompleteFile(Ctl(Of TextBox)(f, "txtFastMap").Text & "\pairings1.csv").Replace(Environment.NewLine, "|"))
        End Using
    End Sub

    <Fact>
    Public Sub ExtractTeeAndPinLocationsWriteTheRoundsHoles()
        Using f As Form1 = StartWithPairings()
            ' Round 2's tee for hole 1 (9, 9) must not appear, since ROUNDNUM is 1; hole 2 has no
            ' TeePosition, so its X and Y come out empty.
            File.WriteAllText(FEED & "\TeePosition.xml", "<Course><Round ID=""1""><Hole ID=""1""><TeePosition X=""100.5"" Y=""200.5"" /></Hole><Hole ID=""2""></Hole></Round>" &
                              "<Round ID=""2""><Hole ID=""1""><TeePosition X=""9"" Y=""9"" /></Hole></Round></Course>")
            File.WriteAllText(FEED & "\PinPosition.xml", "<Course><Round ID=""1""><Hole ID=""1""><PinPosition X=""150.5"" Y=""250.5"" /></Hole></Round></Course>")
            ClickLink(f, "LinkLabel4")
            ClickLink(f, "LinkLabel5")
            Dim sFastMap As String = Ctl(Of TextBox)(f, "txtFastMap").Text
            Assert.Equal("Hole,TeeX(ShotLink),TeeY(ShotLink)|1,100.5,200.5|2,,|", ReadCompleteFile(sFastMap & "\Tees1.csv").Replace(Environment.NewLine, "|"))
            Assert.Equal("Hole,PinX(ShotLink),PinY(ShotLink)|1,150.5,250.5|", ReadCompleteFile(sFastMap & "\Pins1.csv").Replace(Environment.NewLine, "|"))
        End Using
    End Sub

    <Fact>
    Public Sub ProcessReadsTheRoundsFilesAndWritesTickedPlayersShots()
        Using f As Form1 = StartRound1()
            ' Only 24374 is ticked by StartRound1's default, so 12345's shot reaches the grid but
            ' not the CSV.
            WriteBall("1-a", BallXML("24374", "7", "3", "10:15:58", "1000.5"))
            WriteBall("1-b", BallXML("12345", "4", "2", "11:00:00", "500"))
            WriteBall("2-a", BallXML("24374", "8", "1", "09:00:00", "1"))
            ClickLink(f, "lnkProcess")
            Dim gRaw As DataGridView = Ctl(Of DataGridView)(f, "gridRAW")
            Assert.Equal(2, gRaw.Rows.Count)
            ' The family name comes from players1.csv ("Lowry" rather than the message's "L"),
            ' while the given name is the message's FirstName "F".
            Assert.Equal("10:15:58,1,7,,24374,Lowry,F,3,1000.5,200.5,3.5" & Environment.NewLine, ShotsCSV(f))
        End Using
    End Sub

    <Fact>
    Public Sub PlayersOfInterestFollowSelectAllAndSave()
        Dim f As Form1 = StartRound1("")
        Dim gPlayers As DataGridView = Ctl(Of DataGridView)(f, "gridPlayersOfInterest")
        ' Column 0 of row 1 toggles player 12345's tick on.
        CallPrivate(f, "gridPlayersOfInterest_CellContentClick", gPlayers, New DataGridViewCellEventArgs(0, 1))
        ' Row index -1 is the header; the save that follows still gives "12345|", so a header
        ' click changes no tick.
        CallPrivate(f, "gridPlayersOfInterest_CellContentClick", gPlayers, New DataGridViewCellEventArgs(0, -1))
        LinkSaveAndCheck(f, "12345|")
        ' A second click on the same cell clears the tick, and the saved file becomes "".
        CallPrivate(f, "gridPlayersOfInterest_CellContentClick", gPlayers, New DataGridViewCellEventArgs(0, 1))
        LinkSaveAndCheck(f, "")
        ClickLink(f, "lnkSelectAll")
        LinkSaveAndCheck(f, "24374|12345|")
        f.Dispose()

        ' A fresh start reads PlayersOfInterest.txt, so the ticks from lnkSelectAll come back.
        Using f2 As Form1 = StartForm()
            Assert.Equal("24374|12345|", CallPrivate(f2, "CompileClickedListOfPlayers", Ctl(Of DataGridView)(f2, "gridPlayersOfInterest")))
        End Using
    End Sub

    ''' <summary>
    ''' LinkLabel7 writes the ticks to PlayersOfInterest.txt in the same "id|id|" form that
    ''' SetSelectedPlayerList takes.
    ''' </summary>
    Private Sub LinkSaveAndCheck(ByVal f As Form1, ByVal sExpected As String)
        ClickLink(f, "LinkLabel7")
        Assert.Equal(sExpected, ReadCompleteFile(GetMyDaldarixFolder() & "\PlayersOfInterest.txt"))
    End Sub

    <Fact>
    Public Sub SortingKeepsResortingUntilTheLinkIsClicked()
        Using f As Form1 = StartRound1()
            WriteBall("1-a", BallXML("24374", "7", "3", "10:15:58", "1"))
            ClickLink(f, "lnkProcess")
            Dim gRaw As DataGridView = Ctl(Of DataGridView)(f, "gridRAW")
            Dim lnkKeep As LinkLabel = Ctl(Of LinkLabel)(f, "lnkKeepResorting")
            ' Sorting the grid by hand is what shows the keep-resorting link.
            gRaw.Sort(gRaw.Columns("Time"), ComponentModel.ListSortDirection.Descending)
            Assert.True(lnkKeep.Visible)

            'a shot pushed by frmTCP or frmHTTP is appended, then sorted into place
            File.WriteAllText("pushed1.xml", BallXML("24374", "8", "1", "11:00:00", "2"))
            ' eNewTCPreadings takes a file path, as frmTCP's eUpdate hands it; with Time
            ' descending the newer 11:00:00 shot lands in row 0.
            CallPrivate(f, "eNewTCPreadings", Path.GetFullPath("pushed1.xml"))
            Assert.Equal("11:00:00", gRaw.Rows(0).Cells(6).Value)

            ' Once the link is clicked, resorting stops, so the 12:00:00 shot stays at the end
            ' (row 2) although it is the newest.
            ClickLink(f, "lnkKeepResorting")
            Assert.False(lnkKeep.Visible)
            File.WriteAllText("pushed2.xml", BallXML("24374", "9", "1", "12:00:00", "3"))
            CallPrivate(f, "eNewTCPreadings", Path.GetFullPath("pushed2.xml"))
            Assert.Equal("12:00:00", gRaw.Rows(2).Cells(6).Value)
        End Using
    End Sub

    <Fact>
    Public Sub TcpListenAddsEachMessagesShot()
        Using f As Form1 = StartRound1("24374|12345|")
            ' The port is set before lnkSocket, because StartListening reads TCPPORT only when it
            ' starts.
            SetConfigSetting("TCPPORT", "47611")
            ClickLink(f, "lnkSocket")
            For Each sXML As String In {BallXML("24374", "7", "3", "10:15:58", "1000.5"), BallXML("12345", "4", "2", "11:00:00", "500")}
                Using oClient As New TcpClient("127.0.0.1", 47611)
                    ' A leading Chr(0), which frmTCP strips before saving the message.
                    Dim bData As Byte() = Text.Encoding.UTF8.GetBytes(Chr(0) & sXML)
                    oClient.GetStream().Write(bData, 0, bData.Length)
                End Using
                Dim iRows As Integer = Ctl(Of DataGridView)(f, "gridRAW").Rows.Count
                ' eUpdate is raised through BeginInvoke, so WaitFor's DoEvents loop is what lets
                ' the row arrive.
                WaitFor(Function() Ctl(Of DataGridView)(f, "gridRAW").Rows.Count > iRows)
            Next
            Assert.Equal(2, Ctl(Of DataGridView)(f, "gridRAW").Rows.Count)
            Assert.Equal(2, ShotsCSV(f).Split({Environment.NewLine}, StringSplitOptions.RemoveEmptyEntries).Length)
        End Using
    End Sub

    Private Function StartHttp(ByVal sPort As String) As Form1
        Dim f As Form1 = StartRound1()
        ' Set before LinkLabel6, since frmHTTP reads HTTPPORT as it starts listening.
        SetConfigSetting("HTTPPORT", sPort)
        ClickLink(f, "LinkLabel6")
        Return f
    End Function

    ''' <summary>
    ''' UploadString sends a POST; a 400 from ListenLoop surfaces as a WebException carrying the
    ''' response, whose status is returned.
    ''' </summary>
    Private Function Post(ByVal sPort As String, ByVal sBody As String) As HttpStatusCode
        Try
            Using oClient As New WebClient
                oClient.UploadString("http://localhost:" & sPort & "/", sBody)
            End Using
            Return HttpStatusCode.OK
        Catch ex As WebException
            Return CType(ex.Response, HttpWebResponse).StatusCode
        End Try
    End Function

    <Fact>
    Public Sub HttpListenAddsEachJsonShot()
        Using f As Form1 = StartHttp("47612")
            Dim gRaw As DataGridView = Ctl(Of DataGridView)(f, "gridRAW")
            ' Coordinates are longitude first, and distanceToPin is in metres: 10.5 m is about 34
            ' ft, over the 12 ft default, so the shot is written.
            Assert.Equal(HttpStatusCode.OK, Post("47612", "{""playerId"":""24374"",""hole"":7,""shotNumber"":3,""time"":""2021-03-13T10:15:58.0000000-05:00"",""area"":""GREEN"",""coordinates"":[-6.2603,53.3498,0],""distanceToPin"":10.5}"))
            ' Each post waits for its row, so the rows keep the order the shots were posted in.
            WaitFor(Function() gRaw.Rows.Count = 1)
            Assert.Equal(HttpStatusCode.OK, Post("47612", "{""playerId"":""24374"",""hole"":7,""shotNumber"":4,""time"":""2021-03-13T10:20:00.0000000-05:00"",""area"":""GREEN"",""coordinates"":[-6.26,53.35,0],""distanceToPin"":5}"))
            WaitFor(Function() gRaw.Rows.Count = 2)

            Dim sRow As String = gRaw.Rows(0).Cells(7).Value
            ' -6.2603, 53.3498 converts to UTM 29N X 682352.9 and Y 5914683.0, as
            ' LatLonToUTM29NGivesAKnownPoint checks; the given name "Shane" comes from
            ' players1.csv.
            Assert.StartsWith("10:15:58,1,7,,24374,Lowry,Shane,3,682352.9", sRow)
            Assert.Matches(",5914683\.0\d*,0\.000$", sRow)
            Dim sLines As String() = ShotsCSV(f).Split({Environment.NewLine}, StringSplitOptions.RemoveEmptyEntries)
            ' Cell 7 holds each row's CSV line, and the file holds exactly those lines in grid
            ' order.
            Assert.Equal({sRow, gRaw.Rows(1).Cells(7).Value}, sLines)
        End Using
    End Sub

    <Fact>
    Public Sub HttpListenLeavesOutUnselectedPlayersAndUnreadableBodies()
        Using f As Form1 = StartHttp("47614")
            ' Player 12345 is not ticked, so ReadMessage leaves the shot out yet still returns
            ' True, and the answer is 200.
            Assert.Equal(HttpStatusCode.OK, Post("47614", "{""playerId"":""12345"",""hole"":4,""shotNumber"":2,""time"":""2021-03-13T11:00:00"",""area"":""GREEN"",""coordinates"":[-6.2,53.3,0],""distanceToPin"":20}"))
            ' Truncated JSON fails in DeserializeObject, so ReadMessage returns False and the
            ' status is 400.
            Assert.Equal(HttpStatusCode.BadRequest, Post("47614", "{""playerId"":""24374"""))
            ' Valid JSON without shotNumber and the later keys fails on the missing key, giving
            ' 400 as well.
            Assert.Equal(HttpStatusCode.BadRequest, Post("47614", "{""playerId"":""24374"",""hole"":7}"))
            Assert.Equal(HttpStatusCode.OK, Post("47614", "{""playerId"":""24374"",""hole"":7,""shotNumber"":3,""time"":""2021-03-13T10:15:58"",""area"":""GREEN"",""coordinates"":[-6.2,53.3,0],""distanceToPin"":20}"))
            'messages are handled in order, so the others have been handled once this row is in
            WaitFor(Function() Ctl(Of DataGridView)(f, "gridRAW").Rows.Count > 0)
            ' Only the ticked, complete shot made it into the grid.
            Assert.Equal(1, Ctl(Of DataGridView)(f, "gridRAW").Rows.Count)
            Assert.Equal("24374", Ctl(Of DataGridView)(f, "gridRAW").Rows(0).Cells(0).Value)
        End Using
    End Sub

    <Fact>
    Public Sub HttpListenAddsAnXmlBodysShot()
        Using f As Form1 = StartHttp("47613")
            ' A body starting with "<" is saved as an XML file and goes through eUpdate, the same
            ' path as a TCP message, so the expected line matches lnkProcess's.
            Assert.Equal(HttpStatusCode.OK, Post("47613", BallXML("24374", "7", "3", "10:15:58", "1000.5")))
            WaitFor(Function() Ctl(Of DataGridView)(f, "gridRAW").Rows.Count = 1)
            Assert.Equal("10:15:58,1,7,,24374,Lowry,F,3,1000.5,200.5,3.5" & Environment.NewLine, ShotsCSV(f))
        End Using
    End Sub

End Class
