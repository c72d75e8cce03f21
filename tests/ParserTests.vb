Imports Xunit
Imports PokerReplayer
Imports PokerReplayer.modGameData

''' <summary>
''' Each site's lines through clsParseGame, as loadNewHand hands them on, and the line reader
''' that the parsers rest on.
''' </summary>
Public Class ParserTests

    ' Parses the hand of data/file that begins at the line holding start, up to the next blank line.
    Private Shared Sub parseHand(ByVal file As String, ByVal casino As Integer, ByVal start As String)
        Dim lines() As String = IO.File.ReadAllLines(IO.Path.Combine(Program.dataFolder, file))
        Dim i As Integer = Array.FindIndex(lines, Function(l) l.Contains(start))
        Dim ep As New clsParseGame
        ep.newHand(casino)
        Do While i < lines.Length AndAlso lines(i) <> ""
            ep.parse(lines(i))
            i += 1
        Loop
        ep.endHand()
    End Sub

    Private Shared Function actionList() As String
        Dim s As New List(Of String)
        For Each a As Object In f_actions
            s.Add(CType(a.action, gameActions).ToString & " " & a.name & If(a.money <> 0, " " & a.money, "") & If(a.pot <> 0, " pot" & a.pot, ""))
        Next
        Return Join(s.ToArray, "|")
    End Function

    <Fact>
    Public Sub partyPokerHandWithAntesSidePotAndComment()
        parseHand("party.txt", casinos.partypoker, "Game 1002")
        Assert.Equal("1002", f_gameID)
        Assert.Equal(gameTypes.TexasHoldem, f_gameType)
        Assert.Equal("NL", f_limit)
        Assert.Equal(100, f_smallBlind) : Assert.Equal(200, f_bigBlind)
        Assert.Equal("$", f_currency)
        Assert.Equal(1, f_tableType)
        Assert.Equal(2, f_buttonPos)
        Assert.Equal(3, f_numOfSeats)
        Assert.Equal(6000, f_seatMoney(3))
        Assert.Equal("10 2 2003 6:20:0 EDT", f_timeDay & " " & f_timeMonth & " " & f_timeYear & " " & f_timeHour & ":" & f_timeMinute & ":" & f_timeSecond & " " & f_timeZone)
        Assert.Equal("Alice", f_heroName)
        Assert.Equal(100, f_ante)
        Assert.Equal("postsAnte Alice 100|smallBlind Carol 100|bigBlind Alice 200|dealing |" &
                     "cmd_textComment |rasies_amountAddedToOwnStack Bob 1000|allin_amountAddedToOWnStack Carol 5800|" &
                     "calls_amountAddedToOWnStack Alice 5700|calls_amountAddedToOWnStack Bob 4900|dealing |bets Alice 3000|" &
                     "allin_amountAddedToOWnStack Bob 9000|folds Alice|uncalledBetsReturned Bob 6000|dealing |dealing |" &
                     "shows Carol|shows Bob|wins Bob 6000 pot1|wins Carol 18000", actionList())
        Assert.Equal("Alice holds jacks here." & vbCrLf & "Watch the all-in.", f_actions(5).txt)
        Assert.Equal(38, f_seatCard1(3)) ' As: the spades are 26 to 38
        Assert.Equal(New Integer() {39, 5, 50, 33, 14}, New Integer() {f_commcard1, f_commcard2, f_commcard3, f_commcard4, f_commcard5})
        Assert.Equal(2, f_numOfWinners)
        Assert.Equal(1, f_highestPotNumberWonFrom)
        Assert.True(f_seatIsPlaying(1) And f_seatIsPlaying(2) And f_seatIsPlaying(3))
    End Sub

    <Fact>
    Public Sub interPokerTotalsBecomeAmountsAdded()
        parseHand("interpoker.txt", casinos.interpoker, "Game #5001")
        Assert.Equal("5001", f_gameID)
        Assert.Equal("Altamont I", f_tableName)
        Assert.Equal(1, f_buttonPos)
        Assert.Equal("NL", f_limit)
        Assert.Equal(200, f_bigBlind)
        Assert.Equal("13 10 2008 15:19:38 CET", f_timeDay & " " & f_timeMonth & " " & f_timeYear & " " & f_timeHour & ":" & f_timeMinute & ":" & f_timeSecond & " " & f_timeZone)
        Assert.Equal(1, f_tableType)
        ' Lines after the summary are passed over: Bob shows no cards there.
        Assert.Equal("smallBlind Bob 100|bigBlind Carol 200|dealing |rasies_amountAddedToOwnStack Alice 600|" &
                     "calls_amountAddedToOWnStack Bob 500|folds Carol|dealing |checks Bob|bets Alice 1000|" &
                     "rasies_amountAddedToOwnStack Bob 3000|calls_amountAddedToOWnStack Alice 2000|dealing |bets Bob 2000|" &
                     "folds Alice|uncalledBetsReturned Bob 2000|wins Bob 7400", actionList())
        Assert.Equal(-1, f_seatCard1(1))
        Assert.Equal(12, f_seatCard1(2))

        parseHand("interpoker.txt", casinos.interpoker, "Game #5002")
        Assert.Equal(100, f_ante)
        Assert.Equal("postsAnte Alice 100|smallBlind Carol 100|bigBlind Alice 200|dealing |cmd_textComment |" &
                     "rasies_amountAddedToOwnStack Bob 1000|allin_amountAddedToOWnStack Carol 5800|" &
                     "calls_amountAddedToOWnStack Alice 5700|calls_amountAddedToOWnStack Bob 4900|dealing |bets Alice 3000|" &
                     "allin_amountAddedToOWnStack Bob 9000|folds Alice|uncalledBetsReturned Bob 6000|dealing |dealing |" &
                     "shows Carol|shows Bob|wins Bob 6000 pot1|wins Carol 18000", actionList())
    End Sub

    <Fact>
    Public Sub b2bHandWithSidePotAndPayback()
        parseHand("b2b.txt", casinos.b2b, "Game # 7002")
        Assert.Equal("7002", f_gameID)
        Assert.Equal("Stockholm", f_tableName)
        Assert.Equal("NL", f_limit)
        Assert.Equal("€", f_currency)
        Assert.Equal(1, f_tableType)
        Assert.Equal(2, f_buttonPos)
        Assert.Equal(14900, f_seatMoney(2))
        ' No line gives the number of seats: the highest seat taken is used.
        Assert.Equal(3, f_numOfSeats)
        Assert.Equal("13 10 2008 15:21:2 CET", f_timeDay & " " & f_timeMonth & " " & f_timeYear & " " & f_timeHour & ":" & f_timeMinute & ":" & f_timeSecond & " " & f_timeZone)
        Assert.Equal("smallBlind Carol 100|bigBlind Alice 200|dealing |rasies_amountAddedToOwnStack Bob 1000|" &
                     "allin_amountAddedToOWnStack Carol 5900|calls_amountAddedToOWnStack Alice 5800|calls_amountAddedToOWnStack Bob 5000|" &
                     "dealing |bets Alice 3000|allin_amountAddedToOWnStack Bob 9000|folds Alice|uncalledBetsReturned Bob 6000|" &
                     "dealing |dealing |shows Carol|shows Bob|wins Bob 6000 pot1|wins Carol 18000", actionList())
        Assert.Equal("Alice", f_heroName)
        Assert.Equal(New Integer() {35, 9}, New Integer() {f_seatCard1(1), f_seatCard2(1)})
    End Sub
End Class
