' Parses a hand-history text one line at a time and fills the f_ hand fields and the action list
' through addToActions. parse tries the header parser first, then the body parser for card lines
' and returned bets, and only then the player-action parser, so each line is taken by the first
' one that accepts it. All three share one string parser, sp, which each resets by assigning the
' new line. initParse must run before the first line of a hand, and endParse after the last, to
' set the table type.
Option Strict On
Public Class clsParseInterPoker
    ''' <summary>
    ''' Shared cursor for every line; each parse function reloads it with sp.line before reading.
    ''' </summary>
    Private sp As clsStringParser

    Public Sub New()
        sp = New clsStringParser
    End Sub
    ''' <summary>
    ''' Set by the summary line; once True, parse ignores every remaining line of the hand.
    ''' </summary>
    Private done As Boolean
    ''' <summary>
    ''' Resets only the summary flag; the f_ fields are not cleared here.
    ''' </summary>
    Public Sub initParse()
        done = False
    End Sub
    ''' <summary>
    ''' The order matters: a header or body line must never reach parsePlayerActions, which would
    ''' try to read its first word as a player name.
    ''' </summary>
    Public Sub parse(ByVal nline As String)
        If done Then Exit Sub
        If parseHeaderLine(nline) Then Exit Sub
        If parseBodyLine(nline) Then Exit Sub
        parsePlayerActions(nline)
    End Sub
    ''' <summary>
    ''' The table type comes only from whether a seat line showed a currency symbol. With no "$",
    ''' "£" or "€" seen, the hand counts as a tournament.
    ''' </summary>
    Public Sub endParse()
        If f_currency = "" Then
            f_tableType = tableTypes.Tournament 'play
        Else
            f_tableType = tableTypes.cashGame 'real-money
        End If
    End Sub

    ''' <summary>
    ''' Returns True when the line was recognised, or is blank, even if only some fields could be
    ''' read from it. It returns False to let parseBodyLine try the line. The branches test the
    ''' first word against lowercase text.
    ''' </summary>
    Private Function parseHeaderLine(ByVal nline As String) As Boolean
        Dim n1, n2 As Long
        Dim word, month As String
        Dim seat As Integer
        Dim numOFSeats As Integer

        ' GAME
        'Game #59426052: Hold'em No Limit - Monday, October 13, 2008 - 15:19:38 (16:19:38 CET [2008/10/13 10:19:38 ET])
        'Game #4673168131, Hold'em No Limit, $0.25/$0.50, Wednesday 11:45:51 EDT 2006
        'Game #4675794281, Omaha H/L Limit, $10/$20, Wednesday 14:31:56 EDT 2006
        'Game #3687857743: Omaha Pot Limit, $0.25/$0.50 - 2007/06/20 - 14:07:15
        'Game #2083446860: Seven Card Stud High, $0.50 - 2007/04/11 - 11:46:03

        sp.line = nline

        word = sp.readWord

        If word = "" Then
            Return True
        End If

        ' Hands that are neither Hold'em nor Omaha are rejected here, before the game ID is
        ' stored. The stud example above therefore returns False from this branch.
        If word = "game" Then
            sp.optionalCharacters("#")
            word = sp.readWord

            ' The game ID word has already been read, so the game name is searched for in the rest
            ' of the line.
            If sp.findString("hold'em") Then
                f_gameType = gameTypes.TexasHoldem
            ElseIf sp.findString("omaha") Then
                If sp.findString("h/l") Then
                    f_gameType = gameTypes.OmahaHiLow
                Else
                    f_gameType = gameTypes.Omaha
                End If
            Else
                Return False
            End If
            f_gameID = word

            ' The generic "limit" test must stay last so the explicit NL, PL and FL abbreviations,
            ' and "no limit" and "pot limit" written out, win. If nothing matches, f_limit keeps
            ' its previous value.
            If sp.findString("nl") Or sp.findString("no limit") Then
                f_limit = "NL"
            ElseIf sp.findString("pl") Or sp.findString("pot limit") Then
                f_limit = "PL"
            ElseIf sp.findString("fl") Then
                f_limit = "FL"
            ElseIf sp.findString("limit") Then
                f_limit = "FL"
            End If

            ' The date block follows the first "-". A line without one keeps only the game, ID and
            ' limit.
            If Not sp.jumpToAfterString("-") Then Return True

            ' Each step skips to the next digit and reads one number, in year, month, day, hour,
            ' minute, second order. For "- 2007/06/20 - 14:07:15" this gives 2007, 6, 20, 14, 7
            ' and 15.
            sp.readUntilChar("0123456789")
            f_timeYear = CInt(Val(sp.readWord))
            sp.readUntilChar("0123456789")
            f_timeMonth = CInt(Val(sp.readWord))
            sp.readUntilChar("0123456789")
            f_timeDay = CInt(Val(sp.readWord))
            sp.readUntilChar("0123456789")
            f_timeHour = CInt(Val(sp.readWord))
            sp.readUntilChar("0123456789")
            f_timeMinute = CInt(Val(sp.readWord))
            sp.readUntilChar("0123456789")
            f_timeSecond = CInt(Val(sp.readWord))

            ' The time zone is only read when an opening bracket follows the time.
            If Not sp.jumpToAfterString("(") Then Return True

            f_timeZone = UCase(sp.readWord)
            Return True
        End If

        ' TABLE
        ' TABLE: "Altamont I" Seat #3 is the button
        ' TABLE ‘Reporters’ 4-max Seat #2 is the button        
        If word = "table" Then
            sp.optionalCharacters(":=,;")
            word = sp.readWord()
            ' A "table closed" line is consumed without changing anything.
            If word = "closed" Then
                Return True
            End If
            If word = """" Then
                f_tableName = sp.readUntilChar("""")
            ElseIf word = ChrW(&H2018) Then
                ' A name in single curly quotes, as in the second example.
                f_tableName = sp.readUntilChar(ChrW(&H2019))
            Else
                ' An unquoted name starts with the word just read, so the cursor steps back. The
                ' name then runs up to the first bracket of any kind.
                sp.back()
                f_tableName = sp.readUntilChar("(<[{")
            End If
            f_tableName = Trim(f_tableName)
            ' Control falls into the seat branch below with word set to "seat", so "Seat #3 is the
            ' button" on the table line sets f_buttonPos to 3.
            If Not sp.jumpToAfterString("seat") Then Return True
            word = "seat"
        End If

        If word = "seat" Then
            ' Seat numbers outside 1 to 10 reject the line, which keeps the index inside the
            ' per-seat arrays.
            sp.optionalCharacters(":=,;#")
            seat = CInt(Val(sp.readWord))
            If seat < 1 Or seat > 10 Then Return False
            word = sp.readWord

            ' "Seat N is the button" only records the dealer seat. Any other word after "is"
            ' rejects the line.
            If word = "is" Then
                word = sp.readWord
                If word <> "the" Then Return False
                word = sp.readWord
                If word <> "button" Then Return False
                f_buttonPos = seat
                Return True
            End If
            ' Otherwise the word after the number begins the player's name, so it is read again.
            ' The name stops at the first space or bracket.
            sp.back()

            sp.optionalCharacters(":=,;")
            word = sp.readUntilChar(" (.,;:<[{")

            ' The first symbol found sets f_currency. endParse later relies on that value to tell
            ' cash games from tournaments.
            If sp.findString("$") Then
                f_currency = "$"
            ElseIf sp.findString("£") Then
                f_currency = "£"
            ElseIf sp.findString("€") Then
                f_currency = "€"
            End If
            n1 = sp.readMoney()
            If word = "" Then Return False
            f_seatNames(seat) = word
            ' Only the first stack seen for a seat is kept. A later seat line with the same number
            ' updates the name but not the money.
            If f_seatMoney(seat) = 0 Then
                f_seatMoney(seat) = n1
            End If

            Return True
        End If

        ' NL

        If word = "nl" Or word = "fl" Or word = "pl" Then
            ' Handles lines led by an NL, FL or PL word. "omahahilo" is tested before "omaha",
            ' which is its prefix. The line's first word becomes f_limit in upper case.
            If sp.findString("hold'em") Then
                f_gameType = gameTypes.TexasHoldem
            ElseIf sp.findString("omahahilo") Then
                f_gameType = gameTypes.OmahaHiLow
            ElseIf sp.findString("omaha") Then
                f_gameType = gameTypes.Omaha
            ElseIf sp.findString("texas") Then
                f_gameType = gameTypes.TexasHoldem
            Else
                Return False
            End If
            f_limit = UCase(word)
            If Not sp.jumpToAfterString("blinds") Then Return True
            n1 = sp.readMoney
            n2 = sp.readMoney
            ' Both blinds must read as positive, or the previous blind values stay.
            If n1 > 0 And n2 > 0 Then
                f_smallBlind = n1
                f_bigBlind = n2
            End If
            Return True
        End If

        ' 6 Card Omaha Hi/Low Limit 
        ' 10/20 Hold'em No Limit (9 max)

        If InStr("0123456789$", Left(word, 1)) > 0 Then
            ' Handles lines that start with a stake such as "10/20" or "$". Unlike the other game
            ' tests, this branch also accepts stud.
            If sp.findString("hold'em") Then
                f_gameType = gameTypes.TexasHoldem
            ElseIf sp.findString("omahahilo") Then
                f_gameType = gameTypes.OmahaHiLow
            ElseIf sp.findString("omaha") Then
                f_gameType = gameTypes.Omaha
            ElseIf sp.findString("texas") Then
                f_gameType = gameTypes.TexasHoldem
            ElseIf sp.findString("stud") Then
                f_gameType = gameTypes.SevenStud
            Else
                Return False
            End If

            ' Limit detection uses the same priority as the game-header branch.
            If sp.findString("nl") Or sp.findString("no limit") Then
                f_limit = "NL"
            ElseIf sp.findString("pl") Or sp.findString("pot limit") Then
                f_limit = "PL"
            ElseIf sp.findString("fl") Then
                f_limit = "FL"
            ElseIf sp.findString("limit") Then
                f_limit = "FL"
            End If

            If Not sp.jumpToAfterString("-") Then Return True

            ' The first word after "-" is a weekday and is discarded. The month is taken from the
            ' word after the optional comma.
            word = sp.readWord
            sp.optionalCharacters(",")
            ' Padding keeps a short word three characters long, so the month match compares like
            ' lengths. The weekday in word is skipped. An unknown month leaves the date fields
            ' unset.
            month = Left(sp.readWord & "+++", 3)
            Select Case month
                Case "jan" : f_timeMonth = 1
                Case "feb" : f_timeMonth = 2
                Case "mar" : f_timeMonth = 3
                Case "apr" : f_timeMonth = 4
                Case "may" : f_timeMonth = 5
                Case "jun" : f_timeMonth = 6
                Case "jul" : f_timeMonth = 7
                Case "aug" : f_timeMonth = 8
                Case "sep" : f_timeMonth = 9
                Case "oct" : f_timeMonth = 10
                Case "nov" : f_timeMonth = 11
                Case "dec" : f_timeMonth = 12
                Case Else : Return True
            End Select

            ' This format puts the time zone and then the year after the clock. "October 13
            ' 15:19:38 CET 2008" gives month 10, day 13, time 15:19:38, zone "CET" and year 2008.
            sp.readUntilChar("0123456789")
            f_timeDay = CInt(Val(sp.readWord))
            sp.readUntilChar("0123456789")
            f_timeHour = CInt(Val(sp.readWord))
            sp.readUntilChar("0123456789")
            f_timeMinute = CInt(Val(sp.readWord))
            sp.readUntilChar("0123456789")
            f_timeSecond = CInt(Val(sp.readWord))
            f_timeZone = UCase(sp.readWord)
            sp.readUntilChar("0123456789")
            f_timeYear = CInt(Val(sp.readWord))
            Return True
        End If

        'Total number of players : 5
        ' Total number of players : 2/6

        If word = "total" Then
            ' Both key words must appear, or the line is not treated as a header. Val reads the
            ' leading number, so "2/6" yields 2 seats; a count outside 1 to 10 is rejected.
            If Not sp.jumpToAfterString("number") Then Return False
            If Not sp.jumpToAfterString("players") Then Return False
            sp.readUntilChar("0123456789")
            numOFSeats = CInt(Val(sp.readWord))
            If numOFSeats <= 0 Or numOFSeats > 10 Then Return False
            f_numOfSeats = numOFSeats
            Return True
        End If
        '*** SUMMARY ***
        '*** POKER HAND #106276540: ***
        If Left(word, 3) = "---" Then
            ' A line whose first word begins with three dashes is treated as a header only when
            ' the next word is "summary". Any other such line falls to the body parser.
            If sp.readWord = "summary" Then
                done = True
                Return True
            End If
        End If
        Return False

    End Function

    ''' <summary>
    ''' Handles blank lines, dealing or street lines marked with "--", hole cards dealt to a player,
    ''' and returned uncalled bets. Every street line adds a dealing action, so the action list
    ''' marks where each street begins.
    ''' </summary>
    Private Function parseBodyLine(ByVal nline As String) As Boolean
        Dim seat As Integer
        Dim c1, c2, c3, c4 As Integer
        Dim n As Long
        Dim word, playerName As String

        c1 = 0 : c2 = 0 : c3 = 0 : c4 = 0

        sp.line = nline
        word = sp.readWord


        'blank line
        If word = "" Then Return True

        '==========Card actions=============
        If Left(word & " ", 2) = "--" Then
            ' Padding with a space stops a lone "-" from matching the two-dash marker.
            If sp.jumpToAfterString("hole") Then
                addToActions(gameActions.dealing, "", 0, 0, "")
                Return True
            ElseIf sp.jumpToAfterString("flop") Then
                f_commcard1 = sp.readNextCard
                f_commcard2 = sp.readNextCard
                f_commcard3 = sp.readNextCard
                addToActions(gameActions.dealing, "", 0, 0, "")
                Return True
            ElseIf sp.jumpToAfterString("turn") Then
                ' Some turn lines repeat the flop before the new card. If the first card equals
                ' flop card 1, three more reads skip the rest of the flop and reach the turn. With
                ' "[Ah Kd 5c] [7s]", c1 ends as 7s.
                c1 = sp.readNextCard
                If c1 = f_commcard1 Then
                    c1 = sp.readNextCard
                    c1 = sp.readNextCard
                    c1 = sp.readNextCard
                End If
                f_commcard4 = c1
                If f_commcard4 < 0 Then Return False
                addToActions(gameActions.dealing, "", 0, 0, "")
                Return True
            ElseIf sp.jumpToAfterString("river") Then
                ' Same idea as the turn: a repeated board means four more reads to reach the fifth
                ' card past flop and turn.
                c1 = sp.readNextCard
                If c1 = f_commcard1 Then
                    c1 = sp.readNextCard
                    c1 = sp.readNextCard
                    c1 = sp.readNextCard
                    c1 = sp.readNextCard
                End If
                f_commcard5 = c1
                addToActions(gameActions.dealing, "", 0, 0, "")
                Return True
            End If
        End If

        ' The name ends at a space or bracket and must belong to a seated player. The number of
        ' cards read depends on the game type set by the header.
        If word = "dealt" Then
            sp.jumpToAfterString("to")
            playerName = sp.readUntilChar(" :;=[({")
            seat = playerSeat(playerName)
            If seat = 0 Then Return False
            If f_gameType = gameTypes.TexasHoldem Then
                c1 = sp.readNextCard
                c2 = sp.readNextCard
                If c1 < 0 Or c2 < 0 Then Return False
                f_seatCard1(seat) = c1
                f_seatCard2(seat) = c2
            ElseIf f_gameType = gameTypes.Omaha Or f_gameType = gameTypes.OmahaHiLow Then
                c1 = sp.readNextCard
                c2 = sp.readNextCard
                c3 = sp.readNextCard
                c4 = sp.readNextCard
                If c1 < 0 Or c2 < 0 Or c3 < 0 Or c4 < 0 Then Return False
                f_seatCard1(seat) = c1
                f_seatCard2(seat) = c2
                f_seatCard3(seat) = c3
                f_seatCard4(seat) = c4
            ElseIf f_gameType = gameTypes.SevenStud Then
                ' In stud, the first deal carries three cards and fills slots 1 to 3. Later deals
                ' carry one card, which goes into the first of slots 4 to 7 still holding a
                ' negative value. A full hand ignores any further card.
                c1 = sp.readNextCard
                c2 = sp.readNextCard
                c3 = sp.readNextCard
                If c1 < 0 Then Return False
                If c2 >= 0 Then
                    f_seatCard1(seat) = c1
                    f_seatCard2(seat) = c2
                    f_seatCard3(seat) = c3
                ElseIf f_seatCard4(seat) < 0 Then
                    f_seatCard4(seat) = c1
                ElseIf f_seatCard5(seat) < 0 Then
                    f_seatCard5(seat) = c1
                ElseIf f_seatCard6(seat) < 0 Then
                    f_seatCard6(seat) = c1
                ElseIf f_seatCard7(seat) < 0 Then
                    f_seatCard7(seat) = c1
                End If
            End If
            ' The player who receives dealt cards is taken as the hero. A later dealt line for
            ' another name replaces it.
            f_heroName = playerName
            Return True
        End If

        If word = "returned" Then
            ' The amount is read after "bets" and the receiver after "to". An unknown receiver
            ' rejects the line.
            If Not sp.jumpToAfterString("uncalled") Then Return False
            sp.jumpToAfterString("bets")
            n = sp.readMoney
            sp.jumpToAfterString("to")
            playerName = sp.readUntilChar(" ")
            seat = playerSeat(playerName)
            If seat = 0 Then Return False
            addToActions(gameActions.uncalledBetsReturned, playerName, n, 0, "")
            Return True
        End If

        Return False
    End Function

    ''' <summary>
    ''' Any line not taken by the two earlier parsers starts with a player name here. The action is
    ''' chosen by the word after the name or by key words later in the line. Every money action with
    ''' a zero amount is rejected.
    ''' </summary>
    Function parsePlayerActions(ByVal nline As String) As Boolean

        Dim seat As Integer
        Dim c1, c2, c3, c4, c5, c6, c7 As Integer
        Dim n As Long
        Dim action, playerName As String
        Dim pot As Integer = 0
        Dim blindAction As gameActions

        c1 = 0 : c2 = 0 : c3 = 0 : c4 = 0

        sp.line = nline

        '==========Player actions=============
        playerName = sp.readUntilChar(" :;=")
        ' A first token that is not a seated player's name makes the line unrecognised.
        seat = playerSeat(playerName)
        If seat = 0 Then Return False

        sp.optionalCharacters(":,;")
        action = sp.readWord

        If action = "folds" Then
            addToActions(gameActions.folds, playerName, 0, 0, "")
            Return True
        ElseIf action = "checks" Then
            addToActions(gameActions.checks, playerName, 0, 0, "")
            Return True

        ElseIf action = "bets" Then
            n = sp.readMoney
            If n = 0 Then Return False
            addToActions(gameActions.bets, playerName, n, 0, "")
            Return True

        ElseIf action = "raises" Then
            ' The all-in test comes after the amount, so "raises to $40 and is all-in" is stored
            ' as an all-in raise carrying the raise total.
            n = sp.readMoney
            If n = 0 Then Return False
            If sp.jumpToAfterString("all-in") Then
                addToActions(gameActions.allin_totalAmountOwnStack, playerName, n, 0, "")
            Else
                addToActions(gameActions.raises_totalAmountOwnStack, playerName, n, 0, "")
            End If
            Return True

        ElseIf action = "calls" Then
            n = sp.readMoney
            If n = 0 Then Return False
            addToActions(gameActions.calls_amountAddedToOWnStack, playerName, n, 0, "")
            Return True

        ElseIf sp.jumpToAfterString("all-in") Then
            ' A general "all-in" search sits after the bets, raises and calls tests, so those keep
            ' their own action types. Lines with another verb that mention all-in are stored as
            ' all-in with the added amount.
            n = sp.readMoney
            If n = 0 Then Return False
            addToActions(gameActions.allin_amountAddedToOWnStack, playerName, n, 0, "")
            Return True

        ElseIf sp.jumpToAfterString("small") Then
            ' "small" must be followed by "blind", or the line is rejected rather than tested for
            ' other actions.
            If Not sp.jumpToAfterString("blind") Then Return False
            n = sp.readMoney
            If n = 0 Then Return False
            addToActions(gameActions.smallBlind, playerName, n, 0, "")
            Return True

        ElseIf sp.jumpToAfterString("ante") Then
            n = sp.readMoney
            If n = 0 Then Return False
            addToActions(gameActions.postsAnte, playerName, n, 0, "")
            Return True

        ElseIf action = "bring" Then
            n = sp.readMoney
            If n = 0 Then Return False
            addToActions(gameActions.bringsIn, playerName, n, 0, "")
            Return True

        ElseIf action = "completes" Then
            n = sp.readMoney
            If n = 0 Then Return False
            addToActions(gameActions.Completes, playerName, n, 0, "")
            Return True

        ElseIf sp.jumpToAfterString("big") Then
            If Not sp.jumpToAfterString("blind") Then Return False
            ' A big blind with "dead" posted alongside is stored as a separate action type, so the
            ' replayer can treat the extra money differently.
            If sp.jumpToAfterString("dead") Then
                blindAction = gameActions.bigBlindPlusDead
            Else
                blindAction = gameActions.bigBlind
            End If
            n = sp.readMoney
            If n = 0 Then Return False
            addToActions(blindAction, playerName, n, 0, "")
            Return True

        ElseIf sp.jumpToAfterString("left") Then
            addToActions(gameActions.leftTable, playerName, 0, 0, "")
            Return True
        ElseIf sp.jumpToAfterString("disconnected") Then
            addToActions(gameActions.disconnected, playerName, 0, 0, "")
            Return True
        ElseIf sp.jumpToAfterString("respond") Then
            addToActions(gameActions.noRespond, playerName, 0, 0, "")
            Return True
        ElseIf sp.jumpToAfterString("reconnected") Then
            addToActions(gameActions.reconnected, playerName, 0, 0, "")
            Return True

        ElseIf action = "shows" Then
            ' Up to seven cards are read so any game fits. Only the first two must be valid. All
            ' seven slots are overwritten, so slots past the cards shown get whatever readNextCard
            ' returned.
            c1 = sp.readNextCard
            c2 = sp.readNextCard
            c3 = sp.readNextCard
            c4 = sp.readNextCard
            c5 = sp.readNextCard
            c6 = sp.readNextCard
            c7 = sp.readNextCard
            If c1 < 0 Or c2 < 0 Then Return False
            f_seatCard1(seat) = c1
            f_seatCard2(seat) = c2
            f_seatCard3(seat) = c3
            f_seatCard4(seat) = c4
            f_seatCard5(seat) = c5
            f_seatCard6(seat) = c6
            f_seatCard7(seat) = c7
            addToActions(gameActions.shows, playerName, 0, 0, "")
            Return True
        ElseIf action = "doesn" Or action = "mucks" Or action = "does" Then
            ' Each phrasing must contain its key words, or the line is rejected. "doesn't show",
            ' "does not show" and "mucks hand" are all stored as mucks.
            If action = "doesn" Then
                If Not sp.jumpToAfterString("show") Then Return False
            ElseIf action = "does" Then
                If Not sp.jumpToAfterString("not") Then Return False
                If Not sp.jumpToAfterString("show") Then Return False
            Else ' mucks
                If Not sp.jumpToAfterString("hand") Then Return False
            End If
            c1 = sp.readNextCard
            c2 = sp.readNextCard
            c3 = sp.readNextCard
            c4 = sp.readNextCard
            c5 = sp.readNextCard
            c6 = sp.readNextCard
            c7 = sp.readNextCard
            ' Cards are stored only when at least two are present. A muck with no cards keeps the
            ' cards already known.
            If c1 >= 0 And c2 >= 0 Then
                f_seatCard1(seat) = c1
                f_seatCard2(seat) = c2
                f_seatCard3(seat) = c3
                f_seatCard4(seat) = c4
                f_seatCard5(seat) = c5
                f_seatCard6(seat) = c6
                f_seatCard7(seat) = c7
            End If
            addToActions(gameActions.mucks, playerName, 0, 0, "")
            Return True
        ElseIf action = "wins" Or action = "collects" Then
            ' Main-pot wins carry pot 0. "side pot #2" stores pot 2, so each side pot's win can be
            ' told apart.
            n = sp.readMoney
            If n = 0 Then Return False

            pot = 0
            If sp.jumpToAfterString("side") Then
                If sp.jumpToAfterString("pot") Then
                    sp.optionalCharacters("#")
                    pot = CInt(Val(sp.readWord))
                End If
            End If
            addToActions(gameActions.wins, playerName, n, pot, "")
            Return True

        ElseIf action = "balance" Then
            ' A collected amount is stored as a win even when the line lacks shown cards.
            If sp.jumpToAfterString("collected") Then
                n = sp.readMoney
                addToActions(gameActions.wins, playerName, n, 0, "")
            End If
            ' The function returns True only when at least two cards follow the bracket. A balance
            ' line with only a collected amount still records the win but returns False.
            If sp.jumpToAfterString("[") Then
                c1 = sp.readNextCard
                c2 = sp.readNextCard
                c3 = sp.readNextCard
                c4 = sp.readNextCard
                c5 = sp.readNextCard
                c6 = sp.readNextCard
                c7 = sp.readNextCard
                If c1 >= 0 And c2 >= 0 Then
                    f_seatCard1(seat) = c1
                    f_seatCard2(seat) = c2
                    f_seatCard3(seat) = c3
                    f_seatCard4(seat) = c4
                    f_seatCard5(seat) = c5
                    f_seatCard6(seat) = c6
                    f_seatCard7(seat) = c7
                    Return True
                End If
            End If
        End If
        Return False

    End Function

End Class
