Imports syveLor

''' <summary>
''' The rules under Form1's links and listeners (ignored areas and distances, holes and players of
''' interest, repeated shots, player IDs, coordinates), each group through Form1's own functions.
''' </summary>
Public Class RuleTests

    <Fact>
    Public Sub IgnoreAreas()
        Using f As Form1 = StartRound1()
            'an empty list ignores all but GREEN, in any case
            Assert.False(CallPrivate(f, "inIgnoredList", "green"))
            Assert.True(CallPrivate(f, "inIgnoredList", "FAIRWAY"))
            'a list ignores exactly its lines
            Ctl(Of TextBox)(f, "txtIgnore").Text = "TEE" & Environment.NewLine & "HOLE"
            Assert.True(CallPrivate(f, "inIgnoredList", "HOLE"))
            Assert.False(CallPrivate(f, "inIgnoredList", "hole"))
            Assert.False(CallPrivate(f, "inIgnoredList", "FAIRWAY"))

            'a holed shot is area HOLE, and the list drops it
            WriteBall("1-a", BallXML("24374", "7", "3", "10:15:58", "1").Replace("InTheHole=""False""", "InTheHole=""true"""))
            ClickLink(f, "lnkProcess")
            Assert.Equal(0, Ctl(Of DataGridView)(f, "gridRAW").Rows.Count)
        End Using
    End Sub

    <Fact>
    Public Sub IgnoreDistance()
        Using f As Form1 = StartRound1()
            Assert.True(CallPrivate(f, "isShotLongEnough", ""))
            Assert.True(CallPrivate(f, "isShotLongEnough", "12"))
            Assert.False(CallPrivate(f, "isShotLongEnough", "11.9"))
            Ctl(Of TextBox)(f, "txtIgnoreDist").Text = "12.5"
            Assert.False(CallPrivate(f, "isShotLongEnough", "12.4"))
            Ctl(Of TextBox)(f, "txtIgnoreDist").Text = ""
            Assert.True(CallPrivate(f, "isShotLongEnough", "1"))

            'a short shot stays in the grid but is not selected, so it is not written
            Ctl(Of TextBox)(f, "txtIgnoreDist").Text = "12"
            WriteBall("1-a", BallXML("24374", "7", "3", "10:15:58", "1", "GREEN", "11.9"))
            ClickLink(f, "lnkProcess")
            Assert.Equal(1, Ctl(Of DataGridView)(f, "gridRAW").Rows.Count)
            Assert.Equal("", ShotsCSV(f))
            'a decoded shot's distance is in metres: 3.5 m is 11 ft, under 12
            CallPrivate(f, "eNewDecodedreadings", "24374", "7", "4", "2021-03-13T10:20:00.0000000-05:00", "GREEN", "-6.26,53.35,0", 3.5)
            Assert.Equal(2, Ctl(Of DataGridView)(f, "gridRAW").Rows.Count)
            Assert.Equal("", ShotsCSV(f))
        End Using
    End Sub

    <Fact>
    Public Sub HolesAndPlayersOfInterest()
        Using f As Form1 = StartRound1()
            'no hole ticked: every hole of a ticked player passes
            Assert.True(CallPrivate(f, "isShotOfInterest", "24374", "4"))
            Assert.False(CallPrivate(f, "isShotOfInterest", "12345", "4"))
            Assert.False(CallPrivate(f, "isShotOfInterest", "99999", "4"))
            Ctl(Of CheckedListBox)(f, "chkHolesOfInterest").SetItemChecked(6, True)
            Assert.True(CallPrivate(f, "isShotOfInterest", "24374", "7"))
            Assert.False(CallPrivate(f, "isShotOfInterest", "24374", "4"))
            Assert.False(CallPrivate(f, "isShotOfInterest", "24374", "07"))

            'with Load Only Holes Of Interest, other shots do not reach the grid
            Ctl(Of CheckBox)(f, "chkOnlyHolesOfInterest").Checked = True
            WriteBall("1-a", BallXML("24374", "4", "3", "10:15:58", "1"))
            WriteBall("1-b", BallXML("12345", "7", "3", "10:15:58", "1"))
            WriteBall("1-c", BallXML("24374", "7", "3", "10:15:58", "1"))
            ClickLink(f, "lnkProcess")
            Assert.Equal(1, Ctl(Of DataGridView)(f, "gridRAW").Rows.Count)
        End Using
    End Sub

    <Fact>
    Public Sub RepeatedShots()
        Using f As Form1 = StartRound1()
            WriteBall("1-a", BallXML("24374", "7", "3", "10:15:58", "1"))
            ClickLink(f, "lnkProcess")
            Dim gRaw As DataGridView = Ctl(Of DataGridView)(f, "gridRAW")

            'the same shot at the same place is dropped
            File.WriteAllText("same.xml", BallXML("24374", "7", "3", "10:15:58", "1"))
            CallPrivate(f, "eNewTCPreadings", Path.GetFullPath("same.xml"))
            Assert.Equal(1, gRaw.Rows.Count)

            'the same shot number at another place becomes shot 93, one second later
            File.WriteAllText("moved.xml", BallXML("24374", "7", "3", "10:15:58", "2"))
            CallPrivate(f, "eNewTCPreadings", Path.GetFullPath("moved.xml"))
            Assert.Equal(2, gRaw.Rows.Count)
            Assert.Equal("93", gRaw.Rows(1).Cells(4).Value)
            Assert.Equal("10:15:59", gRaw.Rows(1).Cells(6).Value)

            'a third place clashes with both and becomes 993, two seconds later
            Dim oArgs As Object() = {"24374", "7", "3", "3,4,5", 0}
            Assert.True(CallPrivate(f, "isNewShot", oArgs))
            Assert.Equal("993", oArgs(2))
            Assert.Equal(2, oArgs(4))

            'decoded shots are told apart by their time; a clash with 3, then with 93, gives 993
            Dim oArgs2 As Object() = {"24374", "7", "10:15:58", "3"}
            Assert.False(CallPrivate(f, "isNewShot2", oArgs2))
            oArgs2 = New Object() {"24374", "7", "10:30:00", "3"}
            Assert.True(CallPrivate(f, "isNewShot2", oArgs2))
            Assert.Equal("993", oArgs2(3))
        End Using
    End Sub

    <Fact>
    Public Sub ImarenaSettingHidesTheExtractLinks()
        NewWorkFolder()
        SetConfigSetting("ImarenaSDK", "1")
        Using f As Form1 = StartForm()
            For Each sLink As String In {"LinkLabel2", "LinkLabel3", "LinkLabel4", "LinkLabel5"}
                Assert.False(Ctl(Of LinkLabel)(f, sLink).Visible)
            Next
            Assert.True(Ctl(Of LinkLabel)(f, "lnkProcess").Visible)
        End Using
    End Sub

    <Fact>
    Public Sub PlayerIDsAboveRangeDropByTenThousands()
        Using f As Form1 = StartRound1()
            Assert.Equal("25123", CallPrivate(f, "mkPlayerID", "45123"))
            Assert.Equal("32000", CallPrivate(f, "mkPlayerID", "32000"))
            Assert.Equal("22001", CallPrivate(f, "mkPlayerID", "32001"))
            Assert.Equal("123", CallPrivate(f, "mkPlayerID", "00123"))
        End Using
    End Sub

    <Fact>
    Public Sub LatLonToUTM29NGivesAKnownPoint()
        Dim dX As Double = 0
        Dim dY As Double = 0
        Assert.True(New clsCoordTransform().LatLonToUTM29N(53.3498, -6.2603, dX, dY))
        Assert.Equal(682352.9, dX, 1)
        Assert.Equal(5914683.01, dY, 1)
    End Sub

End Class
