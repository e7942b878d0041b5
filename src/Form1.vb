' Turns golf shot-tracking XML feeds into CSV files and a live grid of shots for the players and
' holes being followed. Feed XML is downloaded or copied into the temp folders, then reread in
' bulk, pushed in one file at a time by the TCP or HTTP listener forms, or pushed as
' already-decoded fields. Every one of those paths adds rows to gridRAW, selects the rows that
' pass the hole, player and distance filters, and rewrites the shots CSV from the selected rows
' only. The players grid is the shared state that names each shot and decides whether it is of
' interest; it is loaded from a players CSV that the player extract writes. Settings and the
' checked holes and players are saved when the form closes and restored when it loads.
Imports System.Windows
Imports System.Xml

Public Class Form1
    
    'SRT shotlink support (Oct21)

    Dim _sRoundXML As String = ""
    ''' <summary>
    ''' Local copy of the syndication feed, placed under the temp folder in Form1_Load and filled by
    ''' LinkRefreshTee.
    ''' </summary>
    Dim _sSyndXML As String = ""

    ''' <summary>
    ''' Countdown in seconds, seeded by StartCountDown from the refresh-rate box.
    ''' </summary>
    Dim _iCountDown As Integer = 30
    ''' <summary>
    ''' Raw lines of the round's players CSV, header line included. LoadPlayerList fills it,
    ''' txtRound_TextChanged clears it, and FindPlayername scans it.
    ''' </summary>
    Dim _sPlayerList As New List(Of String)
    ''' <summary>
    ''' msgId of the last msg element parsed. It is cleared before each shot read and compared by
    ''' Messageupdated.
    ''' </summary>
    Dim _sLoadedMsg As String
    Dim _iLoadedInx As Integer
    Dim _frmTCP As frmTCP
    ''' <summary>
    ''' Set back to Nothing by eClosed when the HTTP form closes, so the next LinkLabel6 click
    ''' builds a fresh form. _frmTCP is never reset once it has been created.
    ''' </summary>
    Dim _frmHTTP As frmHTTP
    ''' <summary>
    ''' Set only in LoadSettings when its config key is "1". Form1_Load then hides the four extract
    ''' links.
    ''' </summary>
    Dim _bImgarenaSDK As Boolean = False  'temp to disable screen buttons as we cant use it via server


    ''' <summary>
    ''' The result is the decimal text of the adjusted integer, so any zero padding in the raw text
    ''' is not kept. For example, 45123 loses 10000 twice and becomes "25123".
    ''' </summary>
    Private Function mkPlayerID(sRawID As String) As String
        'make sure the playerID is 5 digits (SDD) data feed was going a bit loco and would go over 45000 for some reason and then drop bacl at 00nnn
        Dim iRawNum As Integer = ToInt(sRawID)
        ' Only values above 32000 are reduced, so 32000 itself and anything below it pass through
        ' unchanged.
        Do While iRawNum > 32000
            iRawNum = iRawNum - 10000
        Loop
        Return iRawNum.ToString
    End Function

    ''' <summary>
    ''' Streams the fixed tee or pin XML file and keeps the hole, round and coordinate values in
    ''' local strings across elements. A CSV row is emitted at each Hole end tag. Returns False
    ''' early when the file is missing.
    ''' </summary>
    Private Function ExtractSRTTeesnPinsXML(ByVal sRequiredRound As String, ByVal bTees As Boolean, ByVal sCSV As String) As Boolean
        'create a CSV file with the tee or pin positions for the round number we are interested.

        Dim sXMLFile As String = "c:\temp\msgs\TeePosition.xml"
        If bTees = False Then sXMLFile = "c:\temp\msgs\PinPosition.xml"
        If System.IO.File.Exists(sXMLFile) = False Then Return False
        Dim READER As XmlTextReader = New XmlTextReader(sXMLFile)

        Dim sHoleID As String = ""
        Dim sHoleX As String = ""
        Dim sHoleY As String = ""

        Dim sPinX As String = ""
        Dim sPinY As String = ""

        ' Set from a Round element's ID and kept until the next Round element, so each Hole is
        ' credited to the most recent Round seen before it.
        Dim sRoundID As String = ""
        Dim sPinID As String = ""
        Dim sRoundPairingID As String = ""

        Dim sOutputCSV As String = "Hole,TeeX(ShotLink),TeeY(ShotLink)" & Environment.NewLine
        If bTees = False Then sOutputCSV = "Hole,PinX(ShotLink),PinY(ShotLink)" & Environment.NewLine

        Dim iHoles As Integer = 0
        lblStatus.Text = "Reading Synd XML For Tees & Pins"
        lblStatus.Refresh()
        While READER.Read()


            Select Case READER.NodeType
                Case XmlNodeType.Element

                    Dim bHole As Boolean = False
                    Dim bRound As Boolean = False
                    Dim bTeePosition As Boolean = False
                    Dim bPinPosition As Boolean = False
                    If READER.Name = "Round" Then bRound = True
                    ' Resetting at each Hole start means a hole with no TeePosition or PinPosition
                    ' child writes empty coordinates instead of the previous hole's values.
                    If READER.Name = "Hole" Then
                        bHole = True
                        sHoleID = ""
                        sHoleX = ""
                        sHoleY = ""
                        sPinX = ""
                        sPinY = ""
                    End If
                    If READER.Name = "TeePosition" Then bTeePosition = True
                    If READER.Name = "PinPosition" Then bPinPosition = True

                    If READER.HasAttributes Then

                        ' The element flags are local to this Element case, so only the attributes
                        ' of the element just opened are read.
                        While READER.MoveToNextAttribute()
                            If bHole Then
                                If READER.Name = "ID" Then sHoleID = READER.Value
                            ElseIf bRound Then
                                If READER.Name = "ID" Then sRoundID = READER.Value
                            ElseIf bTeePosition Then
                                If READER.Name = "X" Then sHoleX = READER.Value
                                If READER.Name = "Y" Then sHoleY = READER.Value
                            ElseIf bPinPosition Then
                                If READER.Name = "X" Then sPinX = READER.Value
                                If READER.Name = "Y" Then sPinY = READER.Value
                            End If

                        End While


                    End If

                    Exit Select

                Case XmlNodeType.EndElement
                    ' The round match is an exact string comparison, so a required round of "2"
                    ' does not match an ID of "02".
                    If READER.Name = "Hole" And sRoundID = sRequiredRound And sHoleID <> "" Then
                        iHoles = iHoles + 1
                        If bTees Then
                            sOutputCSV = sOutputCSV & sHoleID & "," & sHoleX & "," & sHoleY & Environment.NewLine
                        Else
                            sOutputCSV = sOutputCSV & sHoleID & "," & sPinX & "," & sPinY & Environment.NewLine
                        End If


                    End If


            End Select



        End While

        READER.Close()


        ' The CSV is written and opened in Notepad only when at least one hole matched. Otherwise
        ' the target file is left untouched and the label reports 0.
        If iHoles > 0 Then
            'WRITE THE CSV
            WriteCompleteFile(sCSV, sOutputCSV)
            StartNewApp("notepad.exe", sCSV, False, False, False)
        End If
        lblStatus.Text = "Complete (" & iHoles.ToString & " total holes)"
        lblStatus.Refresh()
    End Function

    ''' <summary>
    ''' Reads the round's pairings file and writes one CSV row per Pairing: its ID followed by the
    ''' normalised TourIDs of every Player inside it. The row is emitted at the Pairing end tag.
    ''' Returns False when the file is missing.
    ''' </summary>
    Private Function ExtractSRTGroupingsXML(ByVal sRequiredRound As String, ByVal sCSV As String) As Boolean
        'create a CSV file with the groupings of players for the round number we are interested.

        Dim sXMLFile As String = "c:\temp\msgs\Pairings-" & sRequiredRound & ".xml"
        If System.IO.File.Exists(sXMLFile) = False Then Return False
        Dim READER As XmlTextReader = New XmlTextReader(sXMLFile)

        Dim sPlayerID As String = ""
        Dim sPlayerFirstName As String = ""
        Dim sPlayerLastName As String = ""
        Dim iPairings As Integer = 0
        Dim sRoundID As String = ""
        Dim sPairingID As String = ""
        Dim sRoundPairingID As String = ""

        Dim sOutputCSV As String = "Pairings#,Player1,Player2,Player3" & Environment.NewLine

        lblStatus.Text = "Reading Synd XML For Groupings"
        lblStatus.Refresh()
        While READER.Read()


            Select Case READER.NodeType
                Case XmlNodeType.Element

                    Dim bPlayer As Boolean = False
                    Dim bPairing As Boolean = False
                    If READER.Name = "Pairing" Then
                        bPairing = True
                        ' The player-ID accumulator is cleared at each Pairing start, so IDs never
                        ' leak from one group into the next.
                        sPairingID = ""
                        sRoundPairingID = ""
                    End If
                    If READER.Name = "Player" Then
                        bPlayer = True
                        sPlayerFirstName = ""
                        sPlayerLastName = ""
                        sPlayerID = ""
                    End If

                    If READER.HasAttributes Then

                        ' Do...Loop While runs the body once while the reader is still on the
                        ' element itself. Element names never equal the attribute names tested, so
                        ' that first pass records nothing.
                        Do
                            If bPlayer Then
                                ' Each TourID is appended with a trailing comma. For example,
                                ' TourIDs 01234 and 45678 build "1234,25678,".
                                If READER.Name = "TourID" Then sRoundPairingID = sRoundPairingID & mkPlayerID(READER.Value) & ","

                            ElseIf bPairing Then
                                If READER.Name = "ID" Then sPairingID = READER.Value
                            End If

                        Loop While READER.MoveToNextAttribute()


                    End If

                    Exit Select

                Case XmlNodeType.EndElement
                    If READER.Name = "Pairing" And sPairingID <> "" Then
                        iPairings = iPairings + 1
                        ' Trim(",") removes the trailing comma, giving a row such as
                        ' "5,1234,25678". The row holds as many IDs as the pairing had, whatever
                        ' the three-player header says.
                        sOutputCSV = sOutputCSV & sPairingID & "," & sRoundPairingID.Trim(",") & Environment.NewLine

                    End If


            End Select



        End While

        READER.Close()


        If iPairings > 0 Then
            'WRITE THE CSV
            WriteCompleteFile(sCSV, sOutputCSV)
            StartNewApp("notepad.exe", sCSV, False, False, False)
        End If


        lblStatus.Text = "Complete (" & iPairings.ToString & " total groups)"
        lblStatus.Refresh()
    End Function


    ''' <summary>
    ''' Reads the round's pairings file and writes one CSV row per Player element that carries a
    ''' TourID: ID, family name, given name and short name. The CSV is opened in Notepad when at
    ''' least one player was found.
    ''' </summary>
    Private Function ExtractSRTPlayers(ByVal sRequiredRound As String, ByVal sCSV As String) As Boolean
        'create a CSV file with the list of players for the round number we are interested.

        Dim sXMLFile As String = "c:\temp\msgs\Pairings-" & sRequiredRound & ".xml"
        If System.IO.File.Exists(sXMLFile) = False Then Return False
        Dim READER As XmlTextReader = New XmlTextReader(sXMLFile)

        Dim sPlayerCode As String = ""
        Dim sPlayerID As String = ""
        Dim sPlayerLastName As String = ""
        Dim sPlayerFirstName As String = ""
        Dim iPlayers As Integer = 0
        Dim sRoundID As String = ""
        Dim sOutputCSV As String = "PlayerID,Family Name,Given Name,SHORT NAME" & Environment.NewLine

        lblStatus.Text = "Reading Synd XML For Players"
        lblStatus.Refresh()
        While READER.Read()


            Select Case READER.NodeType
                Case XmlNodeType.Element

                    Dim bPlayer As Boolean = False
                    Dim bRound As Boolean = False
                    If READER.Name = "Round" Then bRound = True
                    ' Clearing the player fields at each Player start means a Player without a
                    ' TourID writes nothing, rather than repeating the previous player's values.
                    If READER.Name = "Player" Then
                        bPlayer = True
                        sPlayerID = ""
                        sPlayerFirstName = ""
                        sPlayerLastName = ""
                        sPlayerCode = ""
                    End If

                    If READER.HasAttributes Then

                        While READER.MoveToNextAttribute()
                            If bPlayer Then
                                If READER.Name = "TourID" Then sPlayerID = mkPlayerID(READER.Value)
                                If READER.Name = "FirstName" Then sPlayerFirstName = READER.Value
                                If READER.Name = "LastName" Then
                                    sPlayerLastName = READER.Value
                                    If READER.Name = "ID" Then sPlayerID = READER.Value
                                End If
                            ElseIf bRound Then
                                If READER.Name = "RoundNumber" Then sRoundID = READER.Value
                            End If

                        End While

                    End If

                    ' The row is written while the reader is still on the Player start tag, so
                    ' only that element's own attributes count.
                    If bPlayer Then
                        If sPlayerID <> "" Then
                            iPlayers = iPlayers + 1
                            ' The short name is the first letter of the given name plus the family
                            ' name in upper case. For example, "Abc" and "Def" give "ADEF". The
                            ' given name must not be empty.
                            sPlayerCode = sPlayerFirstName.Substring(0, 1) & sPlayerLastName.ToUpper
                            sOutputCSV = sOutputCSV & sPlayerID & "," & sPlayerLastName & "," & sPlayerFirstName & "," & sPlayerCode & Environment.NewLine
                        End If
                    End If

                    Exit Select




            End Select



        End While

        READER.Close()


        If iPlayers > 0 Then
            'WRITE THE CSV
            WriteCompleteFile(sCSV, sOutputCSV)
            StartNewApp("notepad.exe", sCSV, False, False, False)
        End If
        lblStatus.Text = "Complete (" & iPlayers.ToString & " total players)"
        lblStatus.Refresh()
    End Function
    ''' <summary>
    ''' Reads at most the first five lines of the file. It returns False as soon as one contains
    ''' msgId="…" with the last loaded message ID, and True otherwise, including when the file has
    ''' fewer lines.
    ''' </summary>
    Private Function Messageupdated(sXML As String) As Boolean
        'look thru first lines of file and find the message control number
        'if this is the same as the one we just loaded, then return true
        'else, like when the shotlink feed stops updatinfr the file, then we do not want to
        'reread & process the shots all over again.  hense the two lines adding an _ to the seqno field to hallt this happening.
        Dim reader As New System.IO.StreamReader(sXML)
        Dim sNewMsgID As String = "msgId=" & Chr(34) & _sLoadedMsg & Chr(34)
        For iLine As Integer = 0 To 4
            Dim sLine As String = reader.ReadLine
            If sLine Is Nothing Then Exit For
            If sLine.Contains(sNewMsgID) Then
                reader.Close()
                Return False
            End If
        Next


        reader.Close()
        Return True
    End Function

    ''' <summary>
    ''' With no ignore list, every area except GREEN (compared without regard to case) is ignored.
    ''' With a list, an area is ignored only when it equals one of the lines exactly, case included.
    ''' </summary>
    Private Function inIgnoredList(sShotTo) As Boolean
        If txtIgnore.Text = "" Then
            'default to ignoring if shot towards tee
            If sShotTo.toupper = "GREEN" Then Return False
            Return True
        End If

        For Each sLine In txtIgnore.Lines
            If sShotTo = sLine Then Return True
        Next


        Return False
    End Function
    ''' <summary>
    ''' A blank distance or a blank threshold always passes. Otherwise the shot must be at least the
    ''' threshold. For example, with the default 12, a distance of "8" fails and "12" passes.
    ''' </summary>
    Private Function isShotLongEnough(sDistToPin As String) As Boolean

        If sDistToPin = "" Then Return True
        If txtIgnoreDist.Text = "" Then Return True
        Dim dDist As Double = ToDouble(sDistToPin)
        If dDist < ToDouble(txtIgnoreDist.Text) Then Return False
        Return True
    End Function

    ''' <summary>
    ''' Linear search of the players grid: column 1 holds the ID and column 2 the family name.
    ''' Returns an empty string when the ID is not listed, so callers can fall back to a feed name.
    ''' </summary>
    Private Function GetFamilyName(sPlayerID As String)
        Dim sRes As String = ""
        For iRow = 0 To gridPlayersOfInterest.Rows.Count - 1
            Dim sID As String = gridPlayersOfInterest.Rows(iRow).Cells(1).Value.ToString
            If sID = sPlayerID Then
                sRes = gridPlayersOfInterest.Rows(iRow).Cells(2).Value.ToString
                Return sRes

            End If
        Next
        Return sRes
    End Function
    ''' <summary>
    ''' Same search as GetFamilyName, but returns column 3, the given name.
    ''' </summary>
    Private Function GetFirstName(sPlayerID As String)
        Dim sRes As String = ""
        For iRow = 0 To gridPlayersOfInterest.Rows.Count - 1
            Dim sID As String = gridPlayersOfInterest.Rows(iRow).Cells(1).Value.ToString
            If sID = sPlayerID Then
                sRes = gridPlayersOfInterest.Rows(iRow).Cells(3).Value.ToString
                Return sRes

            End If
        Next
        Return sRes
    End Function
    ''' <summary>
    ''' Looks for an earlier gridRAW row with the same player (column 0), hole (column 2) and
    ''' sequence (column 4). If that row's CSV line (column 7) contains the same coordinates, the
    ''' shot is a repeat and the result is False. If the coordinates differ, a "9" is prefixed to
    ''' the sequence and the whole scan starts again. For example, "3" becomes "93", and then "993"
    ''' if "93" also clashes; iModShotSecs counts those prefixes.
    ''' </summary>
    Private Function isNewShot(ByVal sPlayerID As String, ByVal sHole As String, ByRef sShotSeq As String, ByVal sNewXYZ As String, ByRef iModShotSecs As Integer) As Boolean
        For iRow = 0 To gridRAW.Rows.Count - 1
            Dim sID As String = gridRAW.Rows(iRow).Cells(0).Value.ToString
            If sID = sPlayerID Then
                Dim sRowHole As String = gridRAW.Rows(iRow).Cells(2).Value.ToString
                If sRowHole = sHole Then
                    Dim sRowShotNum As String = gridRAW.Rows(iRow).Cells(4).Value.ToString
                    If sRowShotNum = sShotSeq Then
                        Dim sRowXYZ As String = gridRAW.Rows(iRow).Cells(7).Value.ToString
                        If sRowXYZ.Contains(sNewXYZ) Then
                            Return False
                        Else
                            iModShotSecs = iModShotSecs + 1
                            sShotSeq = "9" & sShotSeq
                            ' Setting -1 makes Next resume at row 0, so the new sequence is
                            ' checked against every row. The loop ends because each prefix
                            ' produces a sequence that no earlier row has yet.
                            iRow = -1  'restart as we have changed teh shot number
                        End If

                    End If


                End If
            End If
        Next
        Return True

    End Function
    ''' <summary>
    ''' Treats a shot as a repeat when a row for the same player and hole has the same HH:mm:ss time
    ''' (column 6). Shot numbers are only adjusted, never used to decide.
    ''' </summary>
    Private Function isNewShot2(ByVal sPlayerID As String, ByVal sHole As String, sShotTime As String, ByRef sCurrentXYZShotNum As String) As Boolean
        'now using the time to differentiste shots, created g=by fastmap as the shotnum gets stuck sometimes
        For iRow = 0 To gridRAW.Rows.Count - 1
            Dim sID As String = gridRAW.Rows(iRow).Cells(0).Value.ToString
            If sID = sPlayerID Then
                Dim sRowHole As String = gridRAW.Rows(iRow).Cells(2).Value.ToString
                If sRowHole = sHole Then
                    Dim sRowShotNum As String = gridRAW.Rows(iRow).Cells(4).Value.ToString
                    If sRowShotNum = sCurrentXYZShotNum Then
                        ' Adds one "9" prefix for each clashing row in a single pass, with no
                        ' restart. The ByRef number can change even when the function then returns
                        ' False.
                        sCurrentXYZShotNum = "9" & sCurrentXYZShotNum
                    End If
                    Dim sRowTime As String = gridRAW.Rows(iRow).Cells(6).Value.ToString
                    If sRowTime = sShotTime Then
                        Return False
                    End If

                End If
            End If
        Next
        Return True

    End Function
    ''' <summary>
    ''' bAll True clears gridRAW and reads every BallPosition file for the round. Otherwise only the
    ''' named file is read. Each file produces at most one shot, built from the values left after
    ''' the whole file is parsed. The shot is then filtered, checked against existing rows, added,
    ''' and selected if it is of interest; finally the shots CSV is rewritten.
    ''' </summary>
    Private Sub ReadShotLinkXML(ByVal sSingleXMLFile As String, sCSV As String, bAll As Boolean)
        'now read the msg\BallPosition-xxx.xml files and build the RAW grid.
        'this is a bit more complicated as it seems to hav ehtings a bitloose and out of order
        'so hopeully they will not generate shot seq no
        If System.IO.Directory.Exists("c:\temp\msgs") = False Then Exit Sub

        ' The glob puts the round number straight after "BallPosition-", so round "1" also matches
        ' files whose names continue with other digits, such as "BallPosition-12…".
        Dim files As List(Of String) = System.IO.Directory.GetFiles("c:\temp\msgs", "BallPosition-" & txtRound.Text & "*.xml").ToList
        If _sPlayerList.Count = 0 Then
        End If
        lblStatus.Text = "Reading XML"
        lblStatus.Refresh()

        If bAll = True Then
            'reset grid and read whole lot
            gridRAW.Rows.Clear()
        Else
            ' The single-file path still goes through the same loop, with a one-item list.
            files.Clear()
            files.Add(sSingleXMLFile)
        End If
        Dim iActivePlayers As Integer = 0
        Dim iRowCount As Integer = 0
        For Each ffile In files


            ' Opened as a file stream: XmlTextReader(String) resolves the name as a URL, and under
            ' Mono that turns the "/" which GetFiles puts before the file name into "\".
            Dim READER As XmlTextReader = New XmlTextReader(System.IO.File.OpenRead(ffile))

            Dim sPlayerID As String = ""
            Dim sCurrentHole As String = ""
            Dim sShotNum As String = ""
            Dim sSeqRoundHole As String = ""
            Dim sTime As String = ""
            Dim sArea As String = ""
            Dim sXYZ As String = ""
            Dim sRoundNo As String = txtRound.Text
            Dim sHoleID As String = ""
            ' Gates Stroke and RestingPoint attributes: only those under the Hole that matches the
            ' Player's Hole attribute are recorded.
            Dim bOurPlayer As Boolean
            Dim sCurrentXYZShotNum As String = ""
            Dim sCurrentX As String = ""
            Dim sCurrentY As String = ""
            Dim sCurrentZ As String = ""
            Dim sZoneDesc As String = ""
            Dim sCurrentXYZShotTime As String = ""
            Dim sFirstName As String = ""
            Dim sLastName As String = ""
            Dim sHoleComplete As String = ""
            Dim sCurrentXYZ As String = ""
            Dim sCurrentStrokeNum As String = ""
            Dim sDistancetoPin As String = ""

            Dim bStroke As Boolean = False
            Try

                While READER.Read()
                    Select Case READER.NodeType


                        Case XmlNodeType.Element
                            Dim bMsg As Boolean = False
                            Dim bPlayer As Boolean = False
                            Dim bHole As Boolean = False
                            Dim bRestingPoint As Boolean = False
                            ' The stroke flag is module-level to the loop but is cleared at every
                            ' element start, so it only applies to the Stroke element just opened.
                            bStroke = False

                            ' A Player start resets the identity and hole fields. The
                            ' resting-point coordinates, zone and stroke time are not reset here,
                            ' so the shot built at the end uses whatever values were set last in
                            ' the file.
                            If READER.Name = "Player" Then
                                sDistancetoPin = ""
                                sHoleComplete = "False"
                                sCurrentStrokeNum = ""
                                sCurrentXYZ = ""
                                bOurPlayer = False
                                bPlayer = True
                                sHoleID = ""
                                sPlayerID = ""
                                sCurrentHole = ""
                                sShotNum = ""
                                sSeqRoundHole = ""
                                sXYZ = ""
                                sTime = ""
                                sArea = ""
                            End If
                            If READER.Name = "Hole" Then bHole = True
                            If READER.Name = "Stroke" Then bStroke = True

                            If READER.Name = "msg" Then bMsg = True
                            If READER.Name = "RestingPoint" Then bRestingPoint = True


                            If READER.HasAttributes Then

                                While READER.MoveToNextAttribute()
                                    If bMsg Then
                                        If READER.Name = "msgId" Then _sLoadedMsg = READER.Value
                                    ElseIf bPlayer Then
                                        If READER.Name = "TourID" Then sPlayerID = mkPlayerID(READER.Value)
                                        If READER.Name = "Hole" Then sHoleID = READER.Value
                                        If READER.Name = "FirstName" Then sFirstName = READER.Value
                                        If READER.Name = "LastName" Then sLastName = READER.Value
                                    ElseIf bHole Then
                                        Debug.WriteLine("ATTRIBUTE" & READER.Name & "=" & READER.Value)
                                        If READER.Name = "ID" Then
                                            sCurrentHole = READER.Value
                                            ' For example, a Player with Hole="7" is followed only
                                            ' while inside the Hole with ID "7"; the Hole elements
                                            ' of other holes switch the gate off.
                                            If sHoleID = sCurrentHole Then bOurPlayer = True Else bOurPlayer = False
                                        End If
                                    ElseIf bStroke And bOurPlayer Then
                                        If READER.Name = "Num" Then sCurrentStrokeNum = READER.Value
                                        ' An empty Time attribute keeps the previously seen time
                                        ' instead of clearing it.
                                        If READER.Name = "Time" Then
                                            If READER.Value <> "" Then sCurrentXYZShotTime = READER.Value
                                        End If
                                        If READER.Name = "InTheHole" Then
                                            If READER.Value <> "" Then sHoleComplete = READER.Value

                                        End If
                                    ElseIf bRestingPoint And bOurPlayer Then


                                        ' The shot number is tied to the X attribute and copied
                                        ' from the latest Stroke Num. A RestingPoint without an X
                                        ' therefore keeps the earlier shot number.
                                        If READER.Name = "X" Then
                                            sCurrentX = READER.Value
                                            sCurrentXYZShotNum = sCurrentStrokeNum
                                        End If
                                        If READER.Name = "Y" Then sCurrentY = READER.Value
                                        If READER.Name = "Z" Then sCurrentZ = READER.Value

                                        If READER.Name = "ZoneDesc" Then sZoneDesc = READER.Value
                                        If READER.Name = "DistanceToPin" Then sDistancetoPin = READER.Value


                                    End If


                                End While


                            End If


                            Exit Select

                        Case XmlNodeType.Text

                            Exit Select

                        Case XmlNodeType.CDATA

                            Exit Select

                        Case XmlNodeType.EndElement


                            ' Counts every end tag in every file read. This total is what the
                            ' final status calls total players.
                            iRowCount = iRowCount + 1


                            If READER.Name = "p" Then
                            End If
                            Exit Select

                        Case XmlNodeType.Attribute

                            Exit Select

                    End Select

                End While
            Catch ex As Exception
            End Try
            ' The Catch above swallows parse errors, so a truncated file still yields a shot from
            ' whatever was read before the failure.
            READER.Close()
            ' With no resting X the zone becomes TEE. InTheHole "true", in any case, then
            ' overrides that to HOLE.
            If sCurrentX = "" Then sZoneDesc = "TEE"
            If sHoleComplete.ToLower = "true" Then sZoneDesc = "HOLE"

            ' A file with no recorded resting point, or whose zone is in the ignore list, adds
            ' nothing, though it still updates the status and rewrites the CSV.
            If sCurrentXYZShotNum <> "" And inIgnoredList(sZoneDesc) = False Then
                sSeqRoundHole = sCurrentXYZShotNum
                sShotNum = sCurrentXYZShotNum

                sArea = sZoneDesc
                sTime = sCurrentXYZShotTime
                sXYZ = sCurrentX & "," & sCurrentY & "," & sCurrentZ
                Dim bShotOK As Boolean = True
                ' With this box checked, shots outside the followed holes and players never reach
                ' the grid. Without it, they are added but left unselected.
                If chkOnlyHolesOfInterest.Checked Then
                    If sHoleID = "4" Then sHoleID = sHoleID
                    If sPlayerID = "24374" Then sPlayerID = sPlayerID
                    If isShotOfInterest(sPlayerID, sHoleID) = False Then bShotOK = False
                End If
                If sHoleID <> "" And bShotOK Then
                    Dim iShotSecs As Integer = 0
                    Dim sNewXYZShotNum As String = sSeqRoundHole
                    If isNewShot(sPlayerID, sHoleID, sNewXYZShotNum, sXYZ, iShotSecs) Then
                        iActivePlayers = iActivePlayers + 1

                        'if the same player shot was repeated in a different zone on the same hole with expected results (MAY OCCUR AFTER REREAD)
                        'then they ge a 9 after the hole number (1-9)

                        If iShotSecs > 0 Then
                            ' Only the time of day is used; the calendar date is fixed. The time
                            ' must start with two-digit hours, minutes and seconds at positions 0,
                            ' 3 and 6. For example, 10:15:58 with two prefixes becomes 10:16:00.
                            Dim dtm As Date = New DateTime(2021, 3, 13, ToInt(sCurrentXYZShotTime.Substring(0, 2)), ToInt(sCurrentXYZShotTime.Substring(3, 2)), ToInt(sCurrentXYZShotTime.Substring(6, 2)))
                            dtm = dtm.AddSeconds(iShotSecs)

                            sTime = dtm.ToString("HH:mm:ss")
                        End If
                        sSeqRoundHole = sNewXYZShotNum
                        Dim sFamilyName As String = GetFamilyName(sPlayerID)
                        If sFamilyName = "" Then sFamilyName = sLastName
                        ' Output line layout: time, round, hole, an empty field, player ID, family
                        ' name, given name, sequence, then X,Y,Z.
                        Dim sNALCSV As String = sTime & "," & sRoundNo & "," & sHoleID & ",," & sPlayerID & "," & sFamilyName & "," & sFirstName & "," & sSeqRoundHole & "," & sXYZ

                        ' Grid columns: ID, name, hole, raw shot number, adjusted sequence, area,
                        ' time, CSV line. isNewShot and isNewShot2 read columns 0, 2, 4, 6 and 7
                        ' of these.
                        gridRAW.Rows.Add(sPlayerID, sLastName & " " & sFirstName, sHoleID, sShotNum, sSeqRoundHole, sArea, sTime, sNALCSV)

                        ' The row's selection is the export filter. Only selected rows are written
                        ' to the CSV, so changing the selection by hand changes the next file
                        ' written.
                        If isShotOfInterest(sPlayerID, sHoleID) And isShotLongEnough(sDistancetoPin) Then
                            gridRAW.Rows(gridRAW.Rows.Count - 1).Selected = True

                        End If
                    End If

                End If
            End If

            ' Once there are more than 10 rows, the grid scrolls so the newest row is visible.
            If gridRAW.Rows.Count > 10 Then
                gridRAW.FirstDisplayedScrollingRowIndex = gridRAW.Rows.Count - 1


            End If
            lblStatus.Text = "Parse Complete"
            lblStatus.Refresh()

        Next
        'now save the whole lot for a backup to start up jumping 
        Try
            ' The CSV is overwritten on every pass with the selected rows' CSV lines, which keeps
            ' it a complete copy of the shots of interest so far.
            Dim sw As New System.IO.StreamWriter(sCSV)


            For iRow = 0 To gridRAW.Rows.Count - 1
                If gridRAW.Rows(iRow).Selected Then
                    sw.WriteLine(gridRAW.Rows(iRow).Cells(7).Value.ToString)
                End If
            Next

            sw.Close()
        Catch ex As Exception
            MsgBox("failed to open CSV:" & sCSV)
        End Try

        ' The link is visible only after the user has sorted gridRAW, so new rows are re-sorted
        ' into the user's order rather than left at the bottom.
        If lnkKeepResorting.Visible Then
            ResortAndMaintainPosition()

        End If
        lblStatus.Text = "Complete (" & iRowCount.ToString & " total players / " & iActivePlayers.ToString & " active players)"
        lblStatus.Refresh()
    End Sub
    ''' <summary>
    ''' Re-applies the grid's current sort column and direction. Does nothing when the grid has
    ''' never been sorted.
    ''' </summary>
    Private Sub ResortAndMaintainPosition()
        If gridRAW.SortOrder = SortOrder.None Then Exit Sub
        If gridRAW.SortedColumn Is Nothing Then Exit Sub
        gridRAW.Sort(gridRAW.SortedColumn, If(gridRAW.SortOrder = SortOrder.Ascending, System.ComponentModel.ListSortDirection.Ascending, System.ComponentModel.ListSortDirection.Descending))

    End Sub
    ''' <summary>
    ''' A shot is of interest when its hole is checked (or no hole is checked at all) and its
    ''' player's row is checked in the players grid. An empty players grid, or one with no rows
    ''' checked, rejects every shot.
    ''' </summary>
    Private Function isShotOfInterest(ByVal sPlayerId As String, ByVal sHole As String) As Boolean


        'we loop thru all players of interest (the gridview with the chk box next to them) and see if any are checked
        'we start off with the hole, find the player, see if it is checked.
        If chkHolesOfInterest.CheckedItems.Count > 0 Then
            ' The items are the strings "1" to "18", so the hole ID must match one of them
            ' exactly; for example, "07" would not.
            Dim bOK As Boolean = chkHolesOfInterest.CheckedItems.Contains(sHole)
            If bOK = False Then Return False
        End If
        If sPlayerId = "29491" Then
            sPlayerId = sPlayerId
        End If

        Dim bFoundChecked = False
        For iRow = 0 To gridPlayersOfInterest.Rows.Count - 1

            Dim bChkd As Boolean = GetRowChcked(gridPlayersOfInterest, iRow, 0)
            If bChkd Then
                Dim sID As String = gridPlayersOfInterest.Rows(iRow).Cells(1).Value.ToString
                If sID = sPlayerId Then
                    bFoundChecked = True
                End If
            End If
        Next
        If bFoundChecked = False Then Return False


        Return True

    End Function


    Private Sub Button1_Click(sender As Object, e As EventArgs)

    End Sub
    ''' <summary>
    ''' Joins the checked items with "|" and keeps the trailing bar. An item containing a comma
    ''' contributes only its first CSV field, so checking 3 and 7 gives "3|7|".
    ''' </summary>
    Private Function CompileClickedList(chkedList As CheckedListBox) As String

        Dim sRes As String = ""
        For Each oItem In chkedList.CheckedItems
            Dim sItem As String = oItem
            If sItem.Contains(",") Then sItem = getCSVField(0, sItem, ",")
            sRes = sRes & sItem & "|"
        Next


        Return sRes
    End Function
    ''' <summary>
    ''' Only checks items and never unchecks them. The empty element that the trailing bar leaves
    ''' after Split matches no real item.
    ''' </summary>
    Private Sub RestoreSelection(chkedList As CheckedListBox, ByVal sSelection As String)
        If sSelection = "" Then Exit Sub
        Dim sElements As String() = sSelection.Split("|")
        For Each sElement In sElements
            For iInx = 0 To chkedList.Items.Count - 1
                Dim sItem As String = chkedList.Items(iInx).ToString
                If sItem.Contains(",") Then sItem = getCSVField(0, sItem, ",")
                If sElement = sItem Then
                    chkedList.SetItemChecked(iInx, True)
                End If
            Next
        Next
    End Sub
    ''' <summary>
    ''' Checks column 0 of every row whose ID in column 1 appears in the saved list. Rows that were
    ''' already checked stay checked.
    ''' </summary>
    Private Sub RestoreSelectionPlayers(g As DataGridView, ByVal sSelection As String)
        If sSelection = "" Then Exit Sub
        Dim sElements As String() = sSelection.Split("|")
        For Each sElement In sElements
            For iInx = 0 To g.Rows.Count - 1
                Dim sItem As String = g.Rows(iInx).Cells(1).Value.ToString
                If sElement = sItem Then
                    g.Rows(iInx).Cells(0).Value = True
                End If
            Next
        Next
    End Sub
    Private Function CompileClickedListOfPlayers(g As DataGridView) As String

        Dim sRes As String = ""
        For i = 0 To g.Rows.Count - 1

            Dim bChkd As Boolean = False
            Try
                ' The Try treats a Nothing or non-boolean cell value as unchecked instead of
                ' raising an error.
                If g.Rows(i).Cells(0).Value = True Then bChkd = True
            Catch
            End Try
            If bChkd Then
                Dim sItem As String = g.Rows(i).Cells(1).Value.ToString
                sRes = sRes & sItem & "|"
            End If
        Next


        Return sRes
    End Function
    Private Sub SaveSelectedHoles()
        Dim sSelList As String = CompileClickedList(chkHolesOfInterest)

        ' Saved as a single bar-separated line, in the format that RestoreSelectedHoles reads
        ' back.
        WriteCompleteFile(GetMyDaldarixFolder() & "\HolesOfInterest.txt", sSelList)

    End Sub

    Private Sub RestoreSelectedHoles()
        Dim sPrevSelections As String = ReadCompleteFile(GetMyDaldarixFolder() & "\HolesOfInterest.txt")
        RestoreSelection(chkHolesOfInterest, sPrevSelections)

    End Sub
    Private Sub SaveSelectedPlayers()
        Dim sSelList As String = CompileClickedListOfPlayers(gridPlayersOfInterest)

        WriteCompleteFile(GetMyDaldarixFolder() & "\PlayersOfInterest.txt", sSelList)

    End Sub

    Private Sub RestoreSelectedPlayers()
        Dim sPrevSelections As String = ReadCompleteFile(GetMyDaldarixFolder() & "\PlayersOfInterest.txt")
        RestoreSelectionPlayers(gridPlayersOfInterest, sPrevSelections)

    End Sub

    ''' <summary>
    ''' The ignore list is stored with its line breaks replaced by "|", so that multi-line text fits
    ''' in one setting value. LoadSettings reverses this.
    ''' </summary>
    Private Sub SaveSettings()
        SetConfigSetting("SYNDFEED", txtSynd.Text)
        SetConfigSetting("SHOTFEED", txtShots.Text)
        SetConfigSetting("SHOTREFRESH", txtRefreshRate.Text)
        SetConfigSetting("ROUNDNUM", txtRound.Text)
        SetConfigSetting("FASTMAPFOLDER", txtFastMap.Text)
        SetConfigSetting("MINPUTTDIST", txtIgnoreDist.Text)
        SetConfigSetting("IGNOREAREAS", txtIgnore.Text.Replace(Environment.NewLine, "|"))

        SaveSelectedHoles()
        SaveSelectedPlayers()
    End Sub

    ''' <summary>
    ''' Order matters here. The map folder is set before the round number, because setting txtRound
    ''' fires txtRound_TextChanged, and that builds the players CSV path from the folder.
    ''' </summary>
    Private Sub LoadSettings()
        txtSynd.Text = GetConfigSetting("SYNDFEED")
        txtShots.Text = GetConfigSetting("SHOTFEED")

        txtFastMap.Text = GetConfigSetting("FASTMAPFOLDER")
        txtIgnore.Text = GetConfigSetting("IGNOREAREAS").Replace("|", Environment.NewLine)
        txtRefreshRate.Text = GetConfigSetting("SHOTREFRESH")
        txtRound.Text = GetConfigSetting("ROUNDNUM")
        txtIgnoreDist.Text = GetConfigSetting("MINPUTTDIST")

        If GetConfigSetting("ImarenaSDK") = "1" Then _bImgarenaSDK = True  'disable certain ux as we cant run the tee/pin extracts at imgarena

        ' Blank settings fall back to a 10-second refresh and a 12-unit minimum distance.
        If txtRefreshRate.Text = "" Then txtRefreshRate.Text = "10"
        If txtIgnoreDist.Text = "" Then txtIgnoreDist.Text = "12"
    End Sub

    Private Sub Form1_FormClosing(sender As Object, e As FormClosingEventArgs) Handles Me.FormClosing
        SaveSettings()
    End Sub

    ''' <summary>
    ''' Fills the list with holes 1 to 18 before restoring, because RestoreSelection can only check
    ''' items that already exist.
    ''' </summary>
    Private Sub LoadHolesOfInterest()

        chkHolesOfInterest.Items.Clear()
        For iHole = 1 To 18
            chkHolesOfInterest.Items.Add(iHole.ToString)
        Next
        RestoreSelectedHoles()


    End Sub
    Private Sub mkFolders()
        System.IO.Directory.CreateDirectory(GetMyDaldarixFolder)
        System.IO.Directory.CreateDirectory(GetTempFolder)
    End Sub
    ''' <summary>
    ''' The folders are created first, so the temp paths and saved selections used by later steps
    ''' exist. LoadSettings then triggers the player-list load through the round box.
    ''' </summary>
    Private Sub Form1_Load(sender As Object, e As EventArgs) Handles MyBase.Load


        mkFolders()
        _sSyndXML = GetTempFolder & "\Synd.xml"
        _sRoundXML = GetTempFolder & "\Round.xml"
        LoadSettings()

        LoadHolesOfInterest()

        'make sure to allow us to edit hte follow column, other columns should fail and tee us off 
        gridPlayersOfInterest.Columns(0).ReadOnly = False
        If _bImgarenaSDK Then
            LinkLabel2.Visible = False
            LinkLabel3.Visible = False
            LinkLabel4.Visible = False
            LinkLabel5.Visible = False
        End If
    End Sub


    Private Function myWebRequest2(sURL As String, sFILE As String) As Boolean


        Return True
    End Function
    ''' <summary>
    ''' An empty URL is treated as a paused source and does nothing. A value whose second character
    ''' is ":", such as a drive path, is copied as a local file. Anything else is fetched and its
    ''' body written to sFILE. Failures show the message and return False.
    ''' </summary>
    Private Function myWebRequest(sURL As String, ByVal sFILE As String) As Boolean
        'if no URL then just return true as on pauised data source
        'if local file continue but copy instead
        If sURL = "" Then Return True
        If sURL.Substring(1, 1) = ":" Then

            'local
            CopyFile(sURL, sFILE)
            Return True

        End If

        lblStatus.Text = "Requesting XML"
        lblStatus.Refresh()
        ' The short pause gives the status label time to show before the blocking request starts.
        pauseForSecs(0.1)

        Try
            Dim wRequest As System.Net.WebRequest = System.Net.WebRequest.Create(sURL)

            Using wResponse As System.Net.WebResponse = wRequest.GetResponse()

            ' The cast assumes an HTTP response, which is what a web URL returns.
            Console.WriteLine(CType(wResponse, System.Net.HttpWebResponse).StatusDescription)

            Dim dataStream As System.IO.Stream = wResponse.GetResponseStream()
            Dim reader As New System.IO.StreamReader(dataStream)

            Dim responseFromServer As String = reader.ReadToEnd()


            ' The whole response is read as text and written in one go, replacing any earlier
            ' copy.
            WriteCompleteFile(sFILE, responseFromServer)

            reader.Close()
            wResponse.Close()
            End Using
        Catch e As Exception

            MessageBox.Show(e.Message)
            Return False

        End Try
        lblStatus.Text = "Request Complete"
        lblStatus.Refresh()
        Return True

    End Function

    Private Sub LinkRefreshTee_LinkClicked(sender As Object, e As LinkLabelLinkClickedEventArgs) Handles LinkRefreshTee.LinkClicked

        'READ the TEEE OFF TIMES FROM SYND FEED
        myWebRequest(txtSynd.Text, _sSyndXML)

    End Sub

    Private Sub LinkLabel2_LinkClicked(sender As Object, e As LinkLabelLinkClickedEventArgs) Handles LinkLabel2.LinkClicked
        'extract list of players based on roundnumber against what is in the Synd file
        'check the fastmap folder (c:\temp\daldarix since homedir at first) for player file.  If not exist then create 'file to START adding names to folow.


        ExtractSRTPlayers(txtRound.Text, txtFastMap.Text & "\players" & txtRound.Text & ".csv")
        ' Reloading the grid right after the extract picks up the freshly written players CSV and
        ' re-checks the saved players.
        LoadPlayerList()

    End Sub

    Private Sub LinkLabel3_LinkClicked(sender As Object, e As LinkLabelLinkClickedEventArgs) Handles LinkLabel3.LinkClicked
        ExtractSRTGroupingsXML(txtRound.Text, txtFastMap.Text & "\pairings" & txtRound.Text & ".csv")
    End Sub

    Private Sub LinkLabel4_LinkClicked(sender As Object, e As LinkLabelLinkClickedEventArgs) Handles LinkLabel4.LinkClicked
        ExtractSRTTeesnPinsXML(txtRound.Text, True, txtFastMap.Text & "\Tees" & txtRound.Text & ".csv")
    End Sub

    Private Sub LinkLabel5_LinkClicked(sender As Object, e As LinkLabelLinkClickedEventArgs) Handles LinkLabel5.LinkClicked
        ExtractSRTTeesnPinsXML(txtRound.Text, False, txtFastMap.Text & "\Pins" & txtRound.Text & ".csv")
    End Sub

    ''' <summary>
    ''' Enables the timer and seeds the countdown from the refresh box, with a floor of 2. For
    ''' example, a rate of "0" or a blank rate gives 2.
    ''' </summary>
    Private Sub StartCountDown()
        Timer1.Enabled = True
        _iCountDown = ToInt(txtRefreshRate.Text)
        If _iCountDown < 2 Then _iCountDown = 2
        lblRemain.Text = "Starting Countdown"
        lblRemain.Visible = True
    End Sub
    Private Sub chkAuto_CheckedChanged(sender As Object, e As EventArgs) Handles chkAuto.CheckedChanged
        If chkAuto.Checked Then
            StartCountDown()
            ' Set after StartCountDown, so turning auto on overrides the clamped value with 1.
            _iCountDown = 1
        Else
            Timer1.Enabled = False
            lblRemain.Visible = False
        End If

    End Sub

    Private Sub Timer1_Tick(sender As Object, e As EventArgs) Handles Timer1.Tick

    End Sub
    ''' <summary>
    ''' Clears the players grid first, so a missing CSV leaves it empty after the message. Rows
    ''' become (unchecked, ID, family name, given name), and the saved checks are then reapplied.
    ''' </summary>
    Private Sub LoadPlayerList()

        Dim sPlayerMasterCSV = txtFastMap.Text & "\players" & txtRound.Text & ".csv"
        gridPlayersOfInterest.Rows.Clear()
        If System.IO.File.Exists(sPlayerMasterCSV) = False Then
            MsgBox("No Player Names:" & sPlayerMasterCSV)
            Exit Sub
        End If

        _sPlayerList = ReadAllLines(sPlayerMasterCSV)

        Dim iRow As Integer = 0
        For Each sPlayerLine As String In _sPlayerList

            Dim sFields As String() = sPlayerLine.Split(",")
            ' The header line (index 0) is skipped, and so is any line with fewer than three
            ' fields.
            If sFields.Length > 2 And iRow > 0 Then
                gridPlayersOfInterest.Rows.Add(False, sFields(0), sFields(1), sFields(2))
            End If
            iRow = iRow + 1
        Next
        'now recheck last sel3ctrions
        RestoreSelectedPlayers()
    End Sub
    ''' <summary>
    ''' Scans the raw player lines, header included, matching the first field. When nothing matches,
    ''' the names are set to fixed placeholders and the result is False.
    ''' </summary>
    Private Function FindPlayername(ByVal sPlayerID As String, ByRef sSurname As String, ByRef sFirst As String) As Boolean
        For Each sPlayerData As String In _sPlayerList
            Dim sID As String = getCSVField(0, sPlayerData, ",")

            If sPlayerID = sID Then
                'always invalid the name to least confusion
                sSurname = getCSVField(1, sPlayerData, ",")
                sFirst = getCSVField(2, sPlayerData, ",")
                Return True

            End If

        Next
        sSurname = "Unknown"
        sFirst = "Mr"
        Return False

    End Function

    ''' <summary>
    ''' An empty round clears only the cached lines. The grid keeps its rows, because LoadPlayerList
    ''' is not called.
    ''' </summary>
    Private Sub txtRound_TextChanged(sender As Object, e As EventArgs) Handles txtRound.TextChanged
        _sPlayerList.Clear()
        If txtRound.Text <> "" Then
            LoadPlayerList()
        End If
    End Sub

    ''' <summary>
    ''' Clearing the loaded message ID before a full reread keeps a stale ID from an earlier read
    ''' from carrying over.
    ''' </summary>
    Private Sub lnkProcess_LinkClicked(sender As Object, e As LinkLabelLinkClickedEventArgs) Handles lnkProcess.LinkClicked
        Dim sCSVUpdatedFile = txtFastMap.Text & "\Shots-round" & txtRound.Text & ".csv"

        _sLoadedMsg = ""
        ReadShotLinkXML(_sRoundXML, sCSVUpdatedFile, True)

    End Sub

    Private Sub LinkLabel1_LinkClicked(sender As Object, e As LinkLabelLinkClickedEventArgs) Handles LinkLabel1.LinkClicked

        'READ THE SRT SHOTLAT XML
        myWebRequest(txtShots.Text, _sRoundXML)

    End Sub

    Private Sub txtShots_TextChanged(sender As Object, e As EventArgs) Handles txtShots.TextChanged

    End Sub

    Private Sub lnkKeepResorting_LinkClicked(sender As Object, e As LinkLabelLinkClickedEventArgs) Handles lnkKeepResorting.LinkClicked
        lnkKeepResorting.Visible = False
    End Sub

    Private Sub gridRAW_Sorted(sender As Object, e As EventArgs) Handles gridRAW.Sorted
        lnkKeepResorting.Visible = True
    End Sub

    ''' <summary>
    ''' The string is passed to the single-file path of ReadShotLinkXML, which opens it as a file
    ''' path.
    ''' </summary>
    Private Sub eNewTCPreadings(ByVal sNewXML As String)
        'repeat of readShotLink XML but we have the XML psed to us by the mini server.

        Dim sCSVUpdatedFile = txtFastMap.Text & "\Shots-round" & txtRound.Text & ".csv"

        _sLoadedMsg = ""
        ReadShotLinkXML(sNewXML, sCSVUpdatedFile, False)

    End Sub

    ''' <summary>
    ''' Adds at most one row per call, built from fields that were already decoded, then rewrites
    ''' the shots CSV and re-sorts the grid in the same way as ReadShotLinkXML.
    ''' </summary>
    Private Sub eNewDecodedreadings(ByVal sPlayerID As String, ByVal sHole As String, ByVal sCurrentXYZShotNum As String, sCurrentXYZShotTime As String, sCurrentShotArea As String, sCurrentXYZ As String, distanceToPin As Double)
        'in this one we dont get XML fromthe system, instead we get a series of fieldds showing the current-latest shot
        'then we have to load & reorganise the existing CSV if need be & write it out again
        Dim sCSVUpdatedFile = txtFastMap.Text & "\Shots-round" & txtRound.Text & ".csv"
        Dim oTrans As New clsCoordTransform
        Dim sRound As String = txtRound.Text
        ' The distance is converted with the metres-to-feet factor and rounded to a whole number.
        ' For example, 3.5 becomes 11.48 and then "11", which fails the default threshold of 12,
        ' so the shot is added but not selected.
        Dim sDist As String = (distanceToPin * 3.28084).ToString("0")
        If sCurrentXYZShotNum <> "" And inIgnoredList(sCurrentShotArea) = False Then

            Dim bShotOK As Boolean = True
            If chkOnlyHolesOfInterest.Checked Then
                If sHole = "7" Then sHole = sHole
                If sPlayerID = "24374" Then sPlayerID = sPlayerID
                If isShotOfInterest(sPlayerID, sHole) = False Then bShotOK = False
            End If


            If sHole <> "" And bShotOK Then
                Dim iShotSecs As Integer = 0
                Dim sNewXYZShotNum As String = sCurrentXYZShotNum
                'shottime is now parsed from YYYY-MM-DDTHH:MM:SS.0000000-05:00 to HH:MM:SS
                sCurrentXYZShotTime = ToDate(sCurrentXYZShotTime).ToString("HH:mm:ss")
                Dim sOriginalShotNum = sCurrentXYZShotNum
                ' Repeats are detected by time here. The shot number may come back with one or
                ' more "9" prefixes if it clashes with an existing row.
                If isNewShot2(sPlayerID, sHole, sCurrentXYZShotTime, sCurrentXYZShotNum) Then

                    Dim sFamilyName As String = GetFamilyName(sPlayerID)
                    Dim sFirstNameNew As String = GetFirstName(sPlayerID)

                    'CONVERT THE X & Y TO UTM29N
                    Dim dX As Double = 0
                    Dim dY As Double = 0
                    ' The second field of the coordinate string is passed first and the first
                    ' field second. The converted pair then replaces the string, with Z fixed at
                    ' 0.000.
                    oTrans.LatLonToUTM29N(getCSVFieldN(1, sCurrentXYZ, ","), getCSVFieldN(0, sCurrentXYZ, ","), dX, dY)
                    sCurrentXYZ = String.Format("{0},{1},0.000", dX, dY)


                    Dim sNALCSV As String = sCurrentXYZShotTime & "," & sRound & "," & sHole & ",," & sPlayerID & "," & sFamilyName & "," & sFirstNameNew & "," & sCurrentXYZShotNum & "," & sCurrentXYZ

                    ' Both the raw shot-number column and the sequence column get the possibly
                    ' prefixed number, and the name comes from the players grid only.
                    gridRAW.Rows.Add(sPlayerID, sFamilyName & " " & sFirstNameNew, sHole, sCurrentXYZShotNum, sCurrentXYZShotNum, sCurrentShotArea, sCurrentXYZShotTime, sNALCSV)

                    If isShotOfInterest(sPlayerID, sHole) And isShotLongEnough(sDist) Then
                        gridRAW.Rows(gridRAW.Rows.Count - 1).Selected = True

                    End If
                End If

            End If
        End If

        If gridRAW.Rows.Count > 10 Then
            gridRAW.FirstDisplayedScrollingRowIndex = gridRAW.Rows.Count - 1


        End If
        lblStatus.Text = "Parse Complete"
        lblStatus.Refresh()
        'now save the whole lot for a backup to start up jumping 
        Try
            ' Runs on every call, even when no row was added, so the file always matches the
            ' grid's current selection.
            Dim sw As New System.IO.StreamWriter(sCSVUpdatedFile)


            For iRow = 0 To gridRAW.Rows.Count - 1
                If gridRAW.Rows(iRow).Selected Then
                    sw.WriteLine(gridRAW.Rows(iRow).Cells(7).Value.ToString)
                End If
            Next

            sw.Close()
        Catch ex As Exception
            MsgBox("failed to open CSV:" & sCSVUpdatedFile)
        End Try

        If lnkKeepResorting.Visible Then
            ResortAndMaintainPosition()

        End If
    End Sub

    ''' <summary>
    ''' Creates and wires the TCP form only once. Later clicks just show it again. The one-second
    ''' pause and StartListening run only for a newly created form.
    ''' </summary>
    Private Sub lnkSocket_LinkClicked(sender As Object, e As LinkLabelLinkClickedEventArgs) Handles lnkSocket.LinkClicked
        Dim bStarted As Boolean = False
        If _frmTCP Is Nothing = False Then

        End If
        If _frmTCP Is Nothing Then
            _frmTCP = New frmTCP
            AddHandler _frmTCP.eUpdate, AddressOf eNewTCPreadings
            bStarted = True
        End If
        If _frmTCP.Visible = False Then
            _frmTCP.Show(Me)
        End If
        If bStarted Then
            pauseForSecs(1.0)
            _frmTCP.StartListening()
        End If


    End Sub

    ''' <summary>
    ''' Test of null-character removal: the message shows "Hello,World", with a length of 11 in the
    ''' title.
    ''' </summary>
    Private Sub Button1_Click_1(sender As Object, e As EventArgs) Handles Button1.Click
        Dim sTest As String = "Hello," & Chr(0) & "World"
        sTest = sTest.Replace(Chr(0), "")

        MsgBox(sTest, MsgBoxStyle.OkOnly, "TestString.Length=" & sTest.Length.ToString)

    End Sub

    ''' <summary>
    ''' Flips the follow checkbox of the clicked row. A Nothing value converts to False and so
    ''' becomes checked.
    ''' </summary>
    Private Sub gridPlayersOfInterest_CellContentDoubleClick(sender As Object, e As DataGridViewCellEventArgs) Handles gridPlayersOfInterest.CellContentDoubleClick
        Dim bChkd As Boolean = gridPlayersOfInterest.Rows(e.RowIndex).Cells(0).Value
        gridPlayersOfInterest.Rows(e.RowIndex).Cells(0).Value = Not bChkd

    End Sub

    ''' <summary>
    ''' Checks every player row. The change is only saved by SaveSelectedPlayers, which LinkLabel7
    ''' or closing the form triggers.
    ''' </summary>
    Private Sub lnkSelectAll_LinkClicked(sender As Object, e As LinkLabelLinkClickedEventArgs) Handles lnkSelectAll.LinkClicked

        For i = 0 To gridPlayersOfInterest.Rows.Count - 1
            gridPlayersOfInterest.Rows(i).Cells(0).Value = True

        Next

    End Sub

    Private Sub txtFastMap_TextChanged(sender As Object, e As EventArgs) Handles txtFastMap.TextChanged

    End Sub

    Private Sub eClosed()
        _frmHTTP = Nothing

    End Sub
    ''' <summary>
    ''' Like lnkSocket, but this form is rebuilt after it closes. It also receives decoded shots and
    ''' a snapshot of the checked players.
    ''' </summary>
    Private Sub LinkLabel6_LinkClicked(sender As Object, e As LinkLabelLinkClickedEventArgs) Handles LinkLabel6.LinkClicked
        Dim bStarted As Boolean = False
        If _frmHTTP Is Nothing = False Then

        End If
        If _frmHTTP Is Nothing Then
            _frmHTTP = New frmHTTP
            ' The player list is taken only when the form is created, so checks made later do not
            ' reach an open HTTP form.
            Dim sPlayers As String = CompileClickedListOfPlayers(gridPlayersOfInterest)
            _frmHTTP.SetSelectedPlayerList(sPlayers)
            AddHandler _frmHTTP.eUpdate, AddressOf eNewTCPreadings
            AddHandler _frmHTTP.eDecodedUpdate, AddressOf eNewDecodedreadings
            ' The lambda drops the event arguments and clears the reference, so the next click
            ' makes a new form with the current player list.
            AddHandler _frmHTTP.FormClosed, Sub() eClosed()
            bStarted = True
        End If
        If _frmHTTP.Visible = False Then
            _frmHTTP.Show(Me)
        End If
        If bStarted Then
            pauseForSecs(1.0)
            _frmHTTP.StartListening()
        End If


    End Sub

    Private Sub txtIgnoreDist_TextChanged(sender As Object, e As EventArgs) Handles txtIgnoreDist.TextChanged

    End Sub

    Private Sub LinkLabel7_LinkClicked(sender As Object, e As LinkLabelLinkClickedEventArgs) Handles LinkLabel7.LinkClicked
        SaveSelectedPlayers()
    End Sub
    ''' <summary>
    ''' Reads column 0 of the given row of the players grid. A Nothing or non-boolean value counts
    ''' as unchecked, because of the empty Catch.
    ''' </summary>
    Private Function GetRowChcked(g As DataGridView, i As Integer, c As Integer) As Boolean
        Dim bChkd As Boolean = False
        Try
            If gridPlayersOfInterest.Rows(i).Cells(0).Value = True Then bChkd = True
        Catch
        End Try
        Return bChkd
    End Function

    Private Sub gridPlayersOfInterest_CellContentClick(sender As Object, e As DataGridViewCellEventArgs) Handles gridPlayersOfInterest.CellContentClick
        ' Only the Follow column's rows toggle, flipping the value GetRowChcked reads; its header (row -1) does not.
        If e.ColumnIndex = 0 AndAlso e.RowIndex >= 0 Then
            Dim bChkd As Boolean = GetRowChcked(gridPlayersOfInterest, e.RowIndex, 0)
            If bChkd Then
                gridPlayersOfInterest.Rows(e.RowIndex).Cells(0).Value = False
            Else
                gridPlayersOfInterest.Rows(e.RowIndex).Cells(0).Value = True
            End If

        End If
    End Sub

    Private Sub gridRAW_CellContentClick(sender As Object, e As DataGridViewCellEventArgs) Handles gridRAW.CellContentClick

    End Sub

    Private Sub chkHolesOfInterest_SelectedIndexChanged(sender As Object, e As EventArgs) Handles chkHolesOfInterest.SelectedIndexChanged

    End Sub

    Private Sub txtIgnore_TextChanged(sender As Object, e As EventArgs) Handles txtIgnore.TextChanged

    End Sub
End Class
