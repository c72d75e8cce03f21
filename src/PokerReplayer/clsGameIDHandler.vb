''' <summary>
''' Scans a loaded hand history for lines that start a hand and records each hand's ID, starting
''' line and casino code in three parallel 1-based Collections, while tracking which hand is
''' current. findGames must run first: it rebuilds the lists, fills the hand combo box, picks a
''' current hand and reads "&gt;&gt;key=value" settings from the lines before the first hand.
''' Navigation and line-range methods then find the current ID's index with gameIDtoIdx and read the
''' matching entries from the other collections. Unregistered use keeps only the first LIMIT hands.
''' </summary>
Public Class clsGameIDHandler
    Private Const LIMIT As Integer = 10
    ''' <summary>
    ''' Entry i of games_gameid, games_lineNum and games_casino all describe the same hand; only
    ''' addId appends and only findGames clears or trims, so the three stay the same length.
    ''' </summary>
    Private games_gameid As New Collection
    Private games_lineNum As New Collection
    Private games_casino As New Collection
    ''' <summary>
    ''' Last line of the final kept hand, returned by getLineNumEnd when the current hand is the
    ''' last one.
    ''' </summary>
    Private hhLastLineNum As Integer
    ''' <summary>
    ''' Holds the ID exactly as stored in games_gameid, including any "(n)" suffix added by addId.
    ''' </summary>
    Private vcurrentGameID As String = ""
    Private stringparser As New clsStringParser


    ' Current ID number
    Property currentGameID() As String
        Get
            Return vcurrentGameID
        End Get
        Set(ByVal value As String)
            ' An ID that is not in the list is ignored, leaving the current hand unchanged.
            setCurrentGameID(value)
        End Set
    End Property


    ' Current casino
    ReadOnly Property currentCasino() As Integer
        Get
            Dim idx As Integer

            ' Gives 0 when no hand is current.
            idx = gameIDtoIdx(vcurrentGameID)
            If idx >= 1 Then
                Return games_casino(idx)
            End If
            Return 0
        End Get
    End Property


    ' Find a game's ID
    Public Sub findGames()
        Dim line As String
        Dim gameID As Long
        Dim casino As Integer
        Dim i As Integer
        Dim tmp As String
        Dim value As String
        ' Static, so it keeps its value across calls and the registration dialog is shown at most
        ' once per run.
        Static nag As Boolean

        Cursor.Current = Cursors.WaitCursor

        ' Clear collections
        games_gameid.Clear()
        games_lineNum.Clear()
        games_casino.Clear()

        ' Find all "Game ID" lines of known casinos
        frmMain.hh.searchString_init("game")
        ' Each matching line is lowercased first, so every prefix test in isWhatCasino compares
        ' against lowercase text.
        Do
            i = frmMain.hh.searchString_getNext()
            If i < 0 Then
                Exit Do
            End If
            line = LCase(frmMain.hh.GetLine(i))

            casino = isWhatCasino(line, gameID)
            If casino <> 0 Then
                addId(gameID, casino, i)
            End If

        Loop

        ' Svenska Spel
        frmMain.hh.searchString_init("bordet:")
        ' Svenska Spel hands are appended after all hands found by the first pass.
        Do
            i = frmMain.hh.searchString_getNext()
            If i < 0 Then
                Exit Do
            End If
            line = LCase(frmMain.hh.GetLine(i))
            gameID = isSvenskaSpel(line)
            If gameID >= 0 Then
                addId(gameID, casinos.svenskaspel1, i)
            End If
        Loop

        ' Limit number of hands
        hhLastLineNum = frmMain.hh.numberOfLines()
        ' Example: 15 hands found while unregistered. hhLastLineNum becomes hand 11's start line
        ' minus 1, then position 11 is removed five times, because a Collection shifts later items
        ' down after each Remove.
        If Not modGeneral.isRegistered And games_gameid.Count > LIMIT Then
            hhLastLineNum = games_lineNum.Item(LIMIT + 1) - 1
            Do Until games_gameid.Count <= LIMIT
                games_gameid.Remove(LIMIT + 1)
                games_lineNum.Remove(LIMIT + 1)
                games_casino.Remove(LIMIT + 1)
            Loop
            If nag = False Then
                frmRegistration.ShowDialog()
            End If
            nag = True
        End If


        ' Update ComboBox
        frmMain.cmbSelectHand.Items.Clear()
        ' Items are added in collection order, so combo positions follow the collection indexes
        ' passed to setCmbSelectHandIndex.
        For Each tmp In games_gameid
            frmMain.cmbSelectHand.Items.Add(tmp)
        Next

        ' Set new game
        i = gameIDtoIdx(vcurrentGameID)
        ' A hand that was current before the rescan stays current if its ID still exists;
        ' otherwise the first hand is selected.
        If i >= 1 Then
            setCurrentGameID(vcurrentGameID)
        ElseIf games_gameid.Count > 0 Then
            setCurrentGameID(games_gameid.Item(1))
        Else
            vcurrentGameID = -1
        End If


        ' Initialize modGameData.default_Hero
        modGameData.default_Hero = ""
        modGameData.default_TableSize = 0
        If games_lineNum.Count > 0 Then
            frmMain.hh.currLine = 0
            Do While frmMain.hh.currLine < games_lineNum.Item(1)
                line = frmMain.hh.readNextLine
                i = InStr(line, "=")
                If i > 0 Then
                    value = Mid(line, i + 1)
                    line = Trim(Replace(LCase(Microsoft.VisualBasic.Left(line, i)), " ", ""))
                    If line = ">>hero=" Then
                        modGameData.default_Hero = value
                    ElseIf line = ">>seats=" Then
                        modGameData.default_TableSize = value
                    ElseIf line = ">>title=" Then
                        frmMain.Text = modGeneral.formTitle & " - " & value
                    ElseIf line = ">>showcards=" Then
                        ' The comparison is exact, so "True" or " true" changes nothing.
                        If value = "true" Then
                            frmMain.showOppCards(True)
                        ElseIf value = "false" Then
                            frmMain.showOppCards(False)
                        End If
                    ElseIf line = ">>msgbox=" Then
                        frmMain.displayMessage(value)
                    End If
                End If
            Loop
        End If
        Cursor.Current = Cursors.Default
    End Sub

    ' Returns the casino number if line is an ID line of a known casino, else 0
    Private Function isWhatCasino(ByVal dat As String, ByRef gameID As Long) As Integer

        ' Party
        If Mid(dat & "!!!!!", 1, 5) = "*****" Then
            ' The Party test must come before the "**" test, because a Party line also starts with
            ' "**" and this branch always returns.
            stringparser.line = Mid(dat, 6)
            If stringparser.readWord() <> "hand" Then Return 0
            If stringparser.readWord() <> "history" Then Return 0
            If stringparser.readWord() <> "for" Then Return 0
            If stringparser.readWord() <> "game" Then Return 0
            gameID = stringparser.readLong()
            If gameID < 0 Then Return 0
            ' Party casino
            Return casinos.partypoker
        End If

        ' Ideal
        If Mid(dat & "!!", 1, 2) = "**" Then
            stringparser.line = Mid(dat, 3)
            If stringparser.readWord() = "game" Then
                If stringparser.readWord() = "id" Then
                    gameID = stringparser.readLong()
                    If gameID < 0 Then Return 0
                    Return casinos.prima
                End If
            End If
        End If


        ' Pokerstars
        If Mid(dat & "!!!!!!!!!!!", 1, 10) = "pokerstars" Then
            stringparser.line = Mid(dat, 11)
            If stringparser.readWord() <> "game" Then Return 0
            If stringparser.readWord() <> "#" Then Return 0
            gameID = stringparser.readLong()
            If gameID < 0 Then Return 0
            ' Pokerstars casino
            Return casinos.pokerstars
        End If

        ' Full Tilt
        If Mid(dat & "!!!!!!!!!!!", 1, 9) = "full tilt" Then
            stringparser.line = Mid(dat, 16)
            If stringparser.readWord() <> "game" Then Return 0
            If stringparser.readWord() <> "#" Then Return 0
            gameID = stringparser.readLong()
            If gameID < 0 Then Return 0
            ' Full Tilt casino
            Return casinos.fulltilt
        End If

        ' Full Tilt
        If Mid(dat & "!!!!!!!!!!!", 1, 8) = "fulltilt" Then
            stringparser.line = Mid(dat, 14)
            If stringparser.readWord() <> "game" Then Return 0
            If stringparser.readWord() <> "#" Then Return 0
            gameID = stringparser.readLong()
            If gameID < 0 Then Return 0
            ' Full Tilt casino
            Return casinos.fulltilt
        End If



        ' Generic "game #" line
        If Mid(dat & "!!!!", 1, 4) <> "game" Then Return 0
        stringparser.line = Mid(dat, 5)
        If stringparser.readWord() <> "#" Then Return 0
        gameID = stringparser.readLong()
        If gameID < 0 Then Return 0

        ' Ignore extension (Party puts extension after a colon while Poker Room a long dash)
        Dim tmp As String
        tmp = stringparser.readNextChar()
        If tmp = ":" Then Return casinos.interpoker
        If tmp = "-" Then Return casinos.b2b

        ' Don't know. Return 0
        Return 0
    End Function

    ' Returns ID number of SvenskaSpel, returns -1 if line is not an ID line
    Private Function isSvenskaSpel(ByVal dat As String) As Long


        ' SvenskaSpel
        If Mid(dat & "!!!!!", 1, 4) <> "hand" Then Return -1
        stringparser.line = Mid(dat, 6)
        If stringparser.readWord() <> "#" Then Return -1
        Dim tmp As Long
        tmp = stringparser.readLong()
        If tmp < 0 Then Return -1
        Return tmp

    End Function

    ' Set current ID number (index being 1 or 2 or 3 or ...)
    Private Sub setCurrentGameID(ByVal newGameID As String)
        Dim idx As Integer

        ' For an unknown ID, neither the current ID nor the combo box changes.
        idx = gameIDtoIdx(newGameID)
        If idx < 1 Then Exit Sub
        vcurrentGameID = newGameID

        frmMain.setCmbSelectHandIndex(idx)
    End Sub

    ' Convert ID number to index (index being 1 or 2 or 3 or ..., -1 if not found)
    Private Function gameIDtoIdx(ByVal gameID As String) As Integer
        ' Linear search by string, so the first match wins. addId's suffixes keep stored IDs
        ' unique.
        Dim i As Integer

        For i = 1 To games_gameid.Count
            If gameID = games_gameid.Item(i) Then
                Return i
            End If
        Next i

        Return -1
    End Function

    ' Select next game
    Public Sub nextGame()
        Dim idx As Integer

        idx = gameIDtoIdx(vcurrentGameID)
        If idx < 1 Then Exit Sub
        ' No wrap-around: at the last hand nothing changes, and previousGame likewise stops at the
        ' first.
        idx += 1
        If idx > games_gameid.Count Then Exit Sub
        setCurrentGameID(games_gameid.Item(idx))

    End Sub

    ' Select previous game
    Public Sub previousGame()
        Dim idx As Integer

        ' If the current ID is not found, this gives -2 and exits.
        idx = gameIDtoIdx(vcurrentGameID) - 1
        If idx < 1 Then Exit Sub
        setCurrentGameID(games_gameid.Item(idx))
    End Sub

    ' Is this game the last one?
    Public Function isLastGame() As Boolean
        ' An empty list counts as being at the last game.
        If games_gameid.Count < 1 Then
            Return True
        End If
        If vcurrentGameID = games_gameid.Item(games_gameid.Count) Then
            Return True
        End If
        Return False
    End Function

    ' Return the line number of the start of the "current hand"
    Public Function getLineNumStart() As Integer
        Dim idx As Integer

        idx = gameIDtoIdx(vcurrentGameID)
        If idx < 1 Then
            Return 1
        End If
        Return games_lineNum.Item(idx)
    End Function

    ' Return the line number of the end of the "current hand"
    Public Function getLineNumEnd() As Integer
        Dim idx As Integer

        idx = gameIDtoIdx(vcurrentGameID)
        If idx < 1 Then
            Return 0
        End If
        idx += 1
        If idx > games_lineNum.Count Then
            Return hhLastLineNum
        End If
        Return games_lineNum.Item(idx) - 1
    End Function

    ' Return the total number of hands
    Public Function getNumOfGames() As Integer
        Return games_gameid.Count
    End Function

    ' Goto the first games
    Public Sub gotoFirstGame()
        If games_gameid.Count = 0 Then Exit Sub
        ' Unlike setCurrentGameID, this does not update the combo box selection.
        vcurrentGameID = games_gameid.Item(1)
    End Sub

    ' Add ID number to list
    Private Sub addId(ByVal gameid As String, ByVal casino As Integer, ByVal linenum As Integer)
        Dim i As Integer
        Dim tmp As String
        Dim cnt As Integer

        ' Duplicate IDs get numbered suffixes: the first 123 is stored as "123", the second as
        ' "123(2)" and the third as "123(3)". The GoTo restarts the scan with the next suffix.
        cnt = 1
        Do
            tmp = gameid
            If cnt > 1 Then
                tmp = tmp & "(" & cnt & ")"
            End If
            For i = 1 To games_gameid.Count
                If games_gameid.Item(i) = tmp Then
                    cnt += 1
                    GoTo SearchAgain
                End If
            Next i
            Exit Do
SearchAgain:
        Loop
        ' All three Adds happen together, which keeps the parallel collections aligned.
        games_gameid.Add(tmp)
        games_lineNum.Add(linenum)
        games_casino.Add(casino)
    End Sub

End Class
