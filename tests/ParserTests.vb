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
        ' The file is found under Program.dataFolder, the data folder beside the test assembly.
        Dim lines() As String = IO.File.ReadAllLines(IO.Path.Combine(Program.dataFolder, file))
        ' FindIndex gives the first line that holds start. If no line holds it, it gives -1,
        ' Skip(-1) skips nothing, and the parse starts at the file's first line.
        Dim i As Integer = Array.FindIndex(lines, Function(l) l.Contains(start))
        ' TakeWhile stops at the first empty line, so the blank line between hands ends this hand.
        ' The last hand of a file with no trailing blank line runs to the end of the file.
        parseLines(casino, lines.Skip(i).TakeWhile(Function(l) l <> ""))
    End Sub

    ''' <summary>
    ''' Feeds lines to one clsParseGame in the order the parser needs: newHand with the site, each
    ''' line, then endHand. The results land in shared fields such as f_gameID and f_actions, which
    ''' the tests read next. The assembly turns off parallel tests, so no other test's parse
    ''' overwrites those fields mid-test.
    ''' </summary>
    Private Shared Sub parseLines(ByVal casino As Integer, ByVal lines As IEnumerable(Of String))
        Dim ep As New clsParseGame
        ep.newHand(casino)
        For Each line As String In lines
            ep.parse(line)
        Next
        ep.endHand()
    End Sub

    ''' <summary>
    ''' Prints each action as its action name, player name, and any money and pot number, joined
    ''' with "|". A zero is left out: a fold prints "folds Alice", and a main-pot win prints no pot.
    ''' A dealing action has no name, so it prints "dealing " with a trailing space.
    ''' </summary>
    Private Shared Function actionList() As String
        Dim s As New List(Of String)
        For Each a As Object In f_actions
            s.Add(CType(a.action, gameActions).ToString & " " & a.name & If(a.money <> 0, " " & a.money, "") & If(a.pot <> 0, " pot" & a.pot, ""))
        Next
        Return Join(s.ToArray, "|")
    End Function

    <Fact>
    Public Sub partyPokerHandWithAntesSidePotAndComment()
        ' f_actions counts from 1: in the list below, item 5 is the cmd_textComment and item 11
        ' the cmd_messageBox.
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
        ' The parts are joined as numbers, so a zero second prints "0", not "00".
        Assert.Equal("10 2 2003 6:20:0 EDT", f_timeDay & " " & f_timeMonth & " " & f_timeYear & " " & f_timeHour & ":" & f_timeMinute & ":" & f_timeSecond & " " & f_timeZone)
        Assert.Equal("Alice", f_heroName)
        Assert.Equal(100, f_ante)
        Assert.Equal("postsAnte Alice 100|smallBlind Carol 100|bigBlind Alice 200|dealing |" &
                     "cmd_textComment |rasies_amountAddedToOwnStack Bob 1000|allin_amountAddedToOWnStack Carol 5800|" &
                     "calls_amountAddedToOWnStack Alice 5700|calls_amountAddedToOWnStack Bob 4900|dealing |cmd_messageBox |bets Alice 3000|" &
                     "allin_amountAddedToOWnStack Bob 9000|folds Alice|uncalledBetsReturned Bob 6000|dealing |dealing |" &
                     "shows Carol|shows Bob|wins Bob 6000 pot1|wins Carol 18000", actionList())
        Assert.Equal("A side pot is coming.", f_actions(11).txt)
        Assert.Equal("Alice holds jacks here." & vbCrLf & "Watch the all-in.", f_actions(5).txt)
        Assert.Equal(38, f_seatCard1(3)) ' As: the spades are 26 to 38
        ' As in the odds test, 39, 5 and 50 are 2c, 7h and Kc: clubs run 39 to 51 and hearts 0 to
        ' 12, each from two up.
        Assert.Equal(New Integer() {39, 5, 50, 33, 14}, New Integer() {f_commcard1, f_commcard2, f_commcard3, f_commcard4, f_commcard5})
        Assert.Equal(2, f_numOfWinners)
        ' Carol's win prints no pot, so the main pot is 0 and Bob's side pot is 1, the highest won
        ' from.
        Assert.Equal(1, f_highestPotNumberWonFrom)
        Assert.True(f_seatIsPlaying(1) And f_seatIsPlaying(2) And f_seatIsPlaying(3))

        ' Omaha high alone, and high-low.
        parseLines(casinos.partypoker, {"***** Hand History for Game 1003 *****", "PL OmahaHi Blinds $1/$2 - Monday, February 10, 06:30:00 EDT 2003"})
        Assert.Equal(gameTypes.Omaha, f_gameType)
        ' OmahaHiLo begins with OmahaHi but must still give the high-low type.
        parseLines(casinos.partypoker, {"***** Hand History for Game 1004 *****", "PL OmahaHiLo Blinds $1/$2 - Monday, February 10, 06:40:00 EDT 2003"})
        Assert.Equal(gameTypes.OmahaHiLow, f_gameType)
    End Sub

    <Fact>
    Public Sub interPokerTotalsBecomeAmountsAdded()
        ' Amounts are what each action adds. Bob's call of 500 on top of his 100 blind meets
        ' Alice's raise of 600. After Alice bets 1000 and Bob raises 3000, her call of 2000 evens
        ' them at 3000. Bob wins 600+600+200 before the flop plus 3000+3000 on it, which is 7400;
        ' his turn bet of 2000 comes back unmatched.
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
        ' -1 marks a seat whose cards the hand never shows.
        Assert.Equal(-1, f_seatCard1(1))
        Assert.Equal(12, f_seatCard1(2))

        ' The limit written out, and a table name in curly quotes.
        parseLines(casinos.interpoker, {"Game #5003: Hold'em No Limit - 2008/10/13 - 15:19:38 (CET)", "TABLE " & ChrW(&H2018) & "Reporters" & ChrW(&H2019) & " 4-max Seat #2 is the button"})
        ' The curly quotes are dropped from the table name, and the button seat comes from "Seat
        ' #2 is the button".
        Assert.Equal({"NL", "Reporters", "2"}, {f_limit, f_tableName, CStr(f_buttonPos)})
        parseLines(casinos.interpoker, {"Game #5004: Omaha Pot Limit, $0.25/$0.50 - 2007/06/20 - 14:07:15"})
        Assert.Equal("PL", f_limit)

        ' This hand in the site's own format gives the list asserted for party.txt's game 1002,
        ' except for its cmd_messageBox.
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
        ' 14900 is seat 2's stack in cents-free chips as the parser stores it, read from the seat
        ' line.
        Assert.Equal(14900, f_seatMoney(2))
        ' No line gives the number of seats: the highest seat taken is used.
        Assert.Equal(3, f_numOfSeats)
        Assert.Equal("13 10 2008 15:21:2 CET", f_timeDay & " " & f_timeMonth & " " & f_timeYear & " " & f_timeHour & ":" & f_timeMinute & ":" & f_timeSecond & " " & f_timeZone)
        Assert.Equal("smallBlind Carol 100|bigBlind Alice 200|dealing |rasies_amountAddedToOwnStack Bob 1000|" &
                     "allin_amountAddedToOWnStack Carol 5900|calls_amountAddedToOWnStack Alice 5800|calls_amountAddedToOWnStack Bob 5000|" &
                     "dealing |bets Alice 3000|allin_amountAddedToOWnStack Bob 9000|folds Alice|uncalledBetsReturned Bob 6000|" &
                     "dealing |dealing |shows Carol|shows Bob|wins Bob 6000 pot1|wins Carol 18000", actionList())
        Assert.Equal("Alice", f_heroName)
        ' 35 and 9 are the jack of spades (26 to 38) and the jack of hearts (0 to 12), a pair of
        ' jacks.
        Assert.Equal(New Integer() {35, 9}, New Integer() {f_seatCard1(1), f_seatCard2(1)})
    End Sub

    <Fact>
    Public Sub lineReaderRules()
        Dim sp As New clsStringParser
        sp.line = "Bob is All-In and doesn't ** fold #12"
        ' Words come back in lower case. Each punctuation mark stands as its own word, except
        ' "**", which stays whole. "#" splits from the digits after it, so readWord stops before
        ' 12.
        Assert.Equal({"bob", "is", "all", "-", "in", "and", "doesn", "'", "t", "**", "fold", "#"}, Enumerable.Range(1, 12).Select(Function(i) sp.readWord()))
        Assert.Equal(12, sp.readLong())
        Assert.Equal("", sp.readWord())
        sp.line = "Alice: said"
        ' "Alice" holds no number, so readLong gives -1, and back() returns the reader to the
        ' start of the line.
        Assert.Equal(-1, sp.readLong())
        sp.back()
        ' readUntilChar stops at the first space or colon and keeps the case. The colon stays
        ' unread for readNextChar.
        Assert.Equal("Alice", sp.readUntilChar(" :"))
        Assert.Equal(":", sp.readNextChar())
        Assert.False(sp.jumpToAfterString("bob"))
        ' Searches ignore case. findString leaves the position where it was, which is why
        ' jumpToAfterString("SA") still finds the start of "said".
        Assert.True(sp.findString("SAID"))
        Assert.True(sp.jumpToAfterString("SA"))
        ' The rest of the line keeps its case. At the end, readNextChar gives "".
        Assert.Equal("id", sp.readUntilEndOfLine())
        Assert.Equal("", sp.readNextChar())

        ' Amounts in cents, after a currency sign; digits inside a name are no amount.
        sp.line = "Player10 raises $1,234.50 to $2/$4 or 0.5"
        ' readMoney gives cents: "$1,234.50" is 123450 and "0.5" is 50. "Player10" is passed over,
        ' and 0 means no amount is left.
        Assert.Equal({123450, 200, 400, 50, 0}, Enumerable.Range(1, 5).Select(Function(i) sp.readMoney()))
        sp.line = "( 100 EUR in seat 3 )"
        ' "100 EUR" gives 10000 and consumes the currency word, so the next word is "in".
        Assert.Equal(10000, sp.readMoneyB2B())
        Assert.Equal("in", sp.readWord())

        ' Cards stand alone; "Ace" holds none.
        sp.line = "shows [ 10c, Ah ] Ace high"
        ' "10c" is 47, two to ten in clubs from 39, and "Ah" is 12. "Ace" is no card and gives -1.
        Assert.Equal({47, 12, -1}, Enumerable.Range(1, 3).Select(Function(i) sp.readNextCard()))
        sp.optionalCharacters("] ")
        ' After the failed card read, skipping "] " still leaves "Ace" to read as a word.
        Assert.Equal("ace", sp.readWord())
    End Sub

    <Fact>
    Public Sub handListKnowsEachSiteAndTellsDuplicatesApart()
        onUi(Sub()
                 Dim main As frmMain = mainWindow()
                 ' Lines are counted from 0 in the ranges below.
                 main.hh.rtb.Text = String.Join(vbLf, {"***** Hand History for Game 111 *****", "Game #222: Hold'em NL",
                     "Game # 333 - Texas Hold'em No Limit EUR", "Hand #444 Bordet: Stockholm", "PokerStars Game #555: Hold'em No Limit",
                     "** Game ID 666 **", "Full Tilt Poker Game #777: Table X", "FullTiltPoker Game #888: Table Y", "Game #222: Hold'em NL"})
                 Dim hands As New clsGameIDHandler
                 hands.findGames()
                 Dim found As New List(Of String)
                 For i As Integer = 1 To hands.getNumOfGames
                     found.Add(hands.currentGameID & " site " & hands.currentCasino & " lines " & hands.getLineNumStart & "-" & hands.getLineNumEnd)
                     hands.nextGame()
                 Next
                 ' Both Full Tilt spellings map to site 7, and the second game 222 is told apart
                 ' as 222(2).
                 Assert.Equal({"111 site 1 lines 0-0", "222 site 2 lines 1-1", "333 site 3 lines 2-3", "555 site 5 lines 4-4", "666 site 6 lines 5-5",
                               "777 site 7 lines 6-6", "888 site 7 lines 7-7", "222(2) site 2 lines 8-2", "444 site 4 lines 3-8"}, found)
                 Assert.True(hands.isLastGame)

                 ' The PokerStars hand is listed, and stops at the replay's unknown-game check.
                 main.loadFile(IO.Path.Combine(dataFolder, "party.txt"))
                 main.TabControl1.SelectedTab = main.tabHandHistory
                 Application.DoEvents()
                 main.hh.rtb.Text = "PokerStars Game #555: Hold'em No Limit ($1/$2)" & vbLf & "Seat 1: Alice ($200 in chips)"
                 main.TabControl1.SelectedTab = main.tabPokerTable
                 Application.DoEvents()
                 ' The list is checked after the switch back to the Table tab and DoEvents.
                 Assert.Equal({"555"}, main.cmbSelectHand.Items.Cast(Of String))
                 Assert.Equal(gameTypes.unknown, f_gameType)
             End Sub)
    End Sub

    <Fact>
    Public Sub trialPlaysTenHandsAFile()
        onUi(Sub()
                 Dim main As frmMain = mainWindow()
                 ' Skip(1) drops the file's first line. The hand runs to its blank line and gets a
                 ' blank line back as its separator.
                 Dim hand() As String = IO.File.ReadAllLines(IO.Path.Combine(dataFolder, "party.txt")).Skip(1).TakeWhile(Function(l) l <> "").Concat({""}).ToArray()
                 Dim file As String = IO.Path.Combine(testFolder, "twelve hands.txt")
                 ' Twelve copies, numbered 2001 to 2012 in place of game 1001.
                 IO.File.WriteAllLines(file, Enumerable.Range(1, 12).SelectMany(Function(i) hand.Select(Function(l) l.Replace("Game 1001", "Game " & (2000 + i)))))
                 Dim reminders As Integer = dialogsSeen.Where(Function(d) d.StartsWith("frmRegistration")).Count()
                 ' Loading this file brings one registration reminder, which registerLater
                 ' dismisses.
                 answer(Sub() main.loadFile(file), AddressOf registerLater)
                 ' Only the first ten of the twelve hands are listed.
                 Assert.Equal(Enumerable.Range(2001, 10).Select(Function(i) CStr(i)), main.cmbSelectHand.Items.Cast(Of String))
                 Assert.Equal(reminders + 1, dialogsSeen.Where(Function(d) d.StartsWith("frmRegistration")).Count())
                 ' The last hand ends where the eleventh began.
                 main.cmbSelectHand.SelectedIndex = 9
                 Assert.Equal("2010", f_gameID)
                 ' The tenth hand still ends with its win, so the eleventh hand's header does not
                 ' cut it short.
                 Assert.Equal("wins Alice 7300", actionList().Split("|"c).Last)
             End Sub)
    End Sub
End Class
