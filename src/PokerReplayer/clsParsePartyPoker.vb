' Turns PartyPoker hand-history text, fed one line at a time, into hand settings and a stream of
' game actions. It fills shared fields (game ID, type, limit, table name, seats, blinds, time,
' cards) and records actions through addToActions. parse tries the header parser, then the body
' parser, then the player-action parser, and the first one that returns True claims the line. All
' three reuse one string parser and reset it to the new line, so each one starts reading from the
' line's beginning. Seat lines must come before dealt, action and chat lines, because those lines
' are only accepted when playerSeat finds the name.
Option Explicit On 

Public Class clsParsePartyPoker

    '/////////////////////////////////////////////////////////////////////////////////////////////
    '// Class taking care of parsing Party Poker hands to game actions. 4.6.2003
    '//////////////////////////////////////////////////////////////////////////////////////////////////
    Dim sp As clsStringParser
    '//////////////////////////////////////////////////////////////////////////////////////////////////
    '// Constructor
    Public Sub New()

        ' One parser instance is created per object and reused for every line. Each parse step
        ' re-points it at the current line instead of creating a new one.
        sp = New clsStringParser

    End Sub
    '//////////////////////////////////////////////////////////////////////////////////////////////////
    '// Initialize parsing
    Public Sub initParse()
        ' Only the table type is reset here. Every other field keeps its value from the previous
        ' hand until a new line overwrites it. The nl/fl/pl and numeric header branches can later
        ' switch this to Tournament, but nothing in this class sets it back.
        f_tableType = tableTypes.cashGame

    End Sub
    '//////////////////////////////////////////////////////////////////////////////////////////////////
    '// Parse provided string
    Public Sub parse(ByVal nline As String)

        ' The order matters. Blank lines are claimed here, so the later parsers never see them. A
        ' line starting with "*" that is not a hand-history title returns False and is passed on,
        ' so "** Dealing ..." section lines reach parseBodyLine.
        If parseHeaderLine(nline) Then Exit Sub
        If parseBodyLine(nline) Then Exit Sub
        ' The Boolean result is ignored. A line that none of the three parsers recognises is
        ' simply dropped.
        parsePlayerActions(nline)


    End Sub
    '//////////////////////////////////////////////////////////////////////////////////////////////////
    '// end parsing
    Public Sub endParse()

    End Sub
    '//////////////////////////////////////////////////////////////////////////////////////////////////
    '// parse header lines
    'PartyPoker header lines look like this:
    'Table Dublin (Ring #330777674) - $50 No Limit Hold'em - 9 - text
    'Table Schofield - No Limit Hold'em - $50 - 2/16/2003 8:48:46 PM
    'Table Belfast (Ring #332001215) - $2/4 Limit Hold'em - 10 - text
    'Table Madison - $1/$2 No Limit Hold'em - 6 - 4/4/2003 7:27:20 PM () - Menu
    Private Function parseHeaderLine(ByVal nline As String) As Boolean

        Dim word As String 'first word in header line

        ' Restarts the shared parser on this line, so a position left over from the previous line
        ' cannot leak in.
        sp.line = nline

        word = sp.readWord 'first word tells if this is a header line

        ' An empty first word means a blank line. It is reported as handled so the body and action
        ' parsers skip it.
        If word = "" Then
            Return True
        End If

        ' Any first word starting with an asterisk is treated only as a possible hand-history
        ' title. When "hand", "history" or "game" is missing, the function returns False straight
        ' away without trying the other branches.
        If Left(word, 1) = "*" Then
            'parse for hand history
            '"*** Hand History For Game 14580434-31 ***"

            If sp.jumpToAfterString("hand") = False Then
                Return False
            End If
            If sp.jumpToAfterString("history") = False Then
                Return False
            End If
            If sp.jumpToAfterString("game") = False Then
                Return False
            End If
            ' For the sample title, the word after "game" is "14580434-31", and it becomes the
            ' game ID.
            f_gameID = sp.readWord
            Return True
        End If

        '///  start parsing line ///
        If word = "game" Then
            'get game ID etc

            Dim pid As String
            ' A "#" before the game number is allowed but not required.
            sp.optionalCharacters("#")
            pid = sp.readWord

            ' A "game" line is accepted as a header only when it names hold'em or omaha. Inside
            ' omaha, an "h/l" marker selects the hi/lo variant.
            If sp.findString("hold'em") = True Then
                f_gameType = gameTypes.TexasHoldem
            ElseIf sp.findString("omaha") = True Then
                If sp.findString("h/l") = True Then
                    f_gameType = gameTypes.OmahaHiLow
                Else
                    f_gameType = gameTypes.Omaha
                End If
            Else
                ' Jumps past the rest of this branch with word still "game", so no later branch
                ' matches and the function returns False. The line then goes on to body and action
                ' parsing, and the game ID is left unchanged.
                GoTo skipthisline
            End If

            ' The ID read earlier is stored only after the game type has been recognised, so an
            ' unrecognised line leaves the previous ID in place.
            f_gameID = pid

            ' The first keyword found wins. A bare "limit" is the fallback and maps to fixed
            ' limit. If none of these keywords is found, the previous limit is kept.
            If sp.findString("nl") = True Then
                f_limit = "NL"
            ElseIf sp.findString("pl") = True Then
                f_limit = "PL"
            ElseIf sp.findString("fl") = True Then
                f_limit = "FL"
            ElseIf sp.findString("limit") = True Then
                f_limit = "FL"
            End If

            ' Without a dash there is no timestamp. The line still counts as handled.
            If sp.jumpToAfterString("-") = False Then
                Return True
            End If
            ' Each pair of calls skips to the next digit and then reads one number. The fields are
            ' filled in the order year, month, day, hour, minute, second, and Val gives 0 for
            ' anything that is not numeric.
            sp.readUntilChar("0123456789")
            f_timeYear = Val(sp.readWord)
            sp.readUntilChar("0123456789")
            f_timeMonth = Val(sp.readWord)
            sp.readUntilChar("0123456789")
            f_timeDay = Val(sp.readWord)
            sp.readUntilChar("0123456789")
            f_timeHour = Val(sp.readWord)
            sp.readUntilChar("0123456789")
            f_timeMinute = Val(sp.readWord)
            sp.readUntilChar("0123456789")
            f_timeSecond = Val(sp.readWord)

            'if time zone data is present, get time zone info for deciding time differensing differences. 
            If sp.jumpToAfterString("(") = True Then
                f_timeZone = UCase(sp.readWord)
            End If
            Return True
        End If
skipthisline:
        If word = "table" Then
            'table name line
            sp.optionalCharacters(":=,;")
            word = sp.readWord
            ' A "table ... closed" line is claimed without changing anything.
            If word = "closed" Then
                Return True
            End If
            ' A quoted table name runs up to the closing quote. Otherwise, back() makes the word
            ' just read part of the name, which then runs up to the first opening bracket.
            If word = """" Then
                f_tableName = sp.readUntilChar("""")
            Else
                sp.back()
                ' For "Table Dublin (Ring #330777674) - ...", the name read here is "Dublin " and
                ' the Trim below turns it into "Dublin".
                f_tableName = sp.readUntilChar("(<[{")
            End If
            f_tableName = Trim(f_tableName)
            ' Some lines put the table and a seat on one line. Jumping past "seat" leaves the
            ' parser at the seat number, ready for the seat branch.
            If sp.jumpToAfterString("seat") = True Then
                ' Sets word to "seat" so the same line falls through into the seat branch below. The
                ' seat branch must therefore stay after this one.
                word = "seat"
            Else
                Return True
            End If
        End If

        If word = "seat" Then
            'seat startup lines
            Dim nPosition As Integer
            sp.optionalCharacters(":=,;")

            ' Val turns a non-numeric word into 0, so it fails the 1..10 check. That check also
            ' keeps the index inside the range the seat arrays are written with.
            nPosition = Val(sp.readWord)
            If nPosition < 1 Or nPosition > 10 Then
                Return False
            End If

            word = sp.readWord
            ' Only the exact word sequence "is the button" is accepted. Any other word after "is"
            ' rejects the line.
            If word = "is" Then
                word = sp.readWord
                If word <> "the" Then
                    Return False
                End If
                word = sp.readWord
                If word <> "button" Then
                    Return False
                End If
                'seat X is the button
                f_buttonPos = nPosition
                'seat_name:$X
                Return True
            Else
                ' For a normal seat line, the word just read is the start of the player name. The
                ' name runs up to the first space or punctuation, and then comes the stack amount.
                sp.back()
                sp.optionalCharacters(":=,;")
                Dim cSeatName As String, nSeatMoney As Long
                cSeatName = sp.readUntilChar(" (.,;:<[{")
                ' Currency is set to "$" whenever a dollar sign appears. This class never clears
                ' it, so it stays set for later lines.
                If sp.findString("$") = True Then
                    f_currency = "$"
                End If
                nSeatMoney = sp.readMoney
                ' The name is checked only after the money has been read. An empty name leaves
                ' both seat arrays untouched for that position.
                If cSeatName = "" Then
                    Return False
                End If
                f_seatNames(nPosition) = cSeatName
                f_seatMoney(nPosition) = nSeatMoney
                Return True
            End If

        End If
        ' This is a header line that starts with the limit abbreviation. The game type must be
        ' recognised, or the whole line is rejected before the limit or blinds are stored.
        If word = "nl" Or word = "fl" Or word = "pl" Then
            'game header line, contains betting limit and betting money

            If sp.findString("hold'em") = True Then
                f_gameType = gameTypes.TexasHoldem
            ElseIf sp.findString("omahahilo") = True Then
                f_gameType = gameTypes.OmahaHiLow
            ElseIf sp.findString("omaha") = True Then
                f_gameType = gameTypes.Omaha
            ElseIf sp.findString("texas") = True Then
                f_gameType = gameTypes.TexasHoldem
            Else
                Return False
            End If

            ' Either "trny:" or "tournament" marks a tournament table.
            If sp.jumpToAfterString("trny:") = True Then
                ' f_tableType becomes Tournament only when tournament text is found. Otherwise it
                ' keeps the cashGame set in initParse.
                f_tableType = tableTypes.Tournament
            Else
                If sp.jumpToAfterString("tournament") = True Then
                    f_tableType = tableTypes.Tournament
                End If
            End If

            ' The limit comes from the first word itself, for example "nl" becomes "NL".
            f_limit = UCase(word)

            'jump to Blinds $X/Y
            If sp.jumpToAfterString("blinds") = False Then
                Return True
            End If
            Dim sb As Long, bb As Long

            ' The small blind and big blind are read as two consecutive money values. They are
            ' stored only when both are positive, so a partial read keeps the previous blinds.
            sb = sp.readMoney
            bb = sp.readMoney
            If sb > 0 And bb > 0 Then
                f_smallBlind = sb
                f_bigBlind = bb

            End If
            ' The date comes after the second dash. If there is no first dash, there is no date.
            ' The result of the second jump is not checked before decodeDate runs.
            If sp.jumpToAfterString("-") = False Then
                Return True
            End If
            sp.jumpToAfterString("-")
            decodeDate()
            Return True
        End If
        ' This branch handles headers that start with an amount, such as "$2/4 Limit Hold'em".
        ' Hold'em gives TexasHoldem. Neither "nl", "no limit", "pl", "pot limit" nor "fl" appears,
        ' so the "limit" fallback gives "FL".
        If InStr("0123456789$", Left(word, 1)) > 0 Then
            'limit amount and money - in other words, this is a game header
            If sp.findString("hold'em") = True Then
                f_gameType = gameTypes.TexasHoldem
            ElseIf sp.findString("omahahilo") = True Then
                f_gameType = gameTypes.OmahaHiLow
            ElseIf sp.findString("omaha") = True Then
                f_gameType = gameTypes.Omaha
            ElseIf sp.findString("texas") = True Then
                f_gameType = gameTypes.TexasHoldem
            ElseIf sp.findString("stud") = True Then
                f_gameType = gameTypes.SevenStud
            Else
                Return False
            End If

            ' "no limit" and "pot limit" are tested before the bare "limit" fallback, because both
            ' contain "limit" and would otherwise be taken as fixed limit.
            If sp.findString("nl") = True Or sp.findString("no limit") = True Then
                f_limit = "NL"
            ElseIf sp.findString("pl") = True Or sp.findString("pot limit") = True Then
                f_limit = "PL"
            ElseIf sp.findString("fl") = True Then
                f_limit = "FL"
            ElseIf sp.findString("limit") = True Then
                f_limit = "FL"
            End If

            If sp.jumpToAfterString("Tournament") = True Then
                f_tableType = tableTypes.Tournament
            End If

            If sp.jumpToAfterString("-") = False Then
                Return True
            End If
            sp.jumpToAfterString("-")
            decodeDate()
            Return True
        End If
        If word = "total" Then
            'Total number of players: 4
            If sp.jumpToAfterString("number") = False Then
                Return False
            End If
            If sp.jumpToAfterString("players") = False Then
                Return False
            End If
            ' This skips to the first digit after "players". For "Total number of players: 4", it
            ' reads 4, which must be within 1..10 to be stored.
            sp.readUntilChar("0123456789")

            Dim nPlayers As Integer
            nPlayers = Val(sp.readWord)
            If nPlayers <= 0 Or nPlayers > 10 Then
                Return False
            End If
            f_numOfSeats = nPlayers
            Return True
        End If

        '/////////////////////////////////////////////////
        Return False

    End Function

    '//////////////////////////////////////////////////////////////////////////////////////////////////
    '// parse body lines, ie. action streams etc. like deal card lines
    Private Function parseBodyLine(ByVal nline As String) As Boolean

        ' The body parser reads the line again from its start, independently of the header
        ' parser's position.
        sp.line = nline

        Dim word As String 'First word of the line
        Dim nSeat As Integer

        Dim nCard1 As Integer, nCard2 As Integer, nCard3 As Integer, nCard4 As Integer

        nCard1 = 0
        nCard2 = 0
        nCard3 = 0
        nCard4 = 0

        word = sp.readWord
        If word = "" Then
            Return True
        End If

        ' Section markers start with "**" or "--". The padding makes sure Left always has two
        ' characters to compare.
        If Left(word & " ", 2) = "**" Or Left(word & " ", 2) = "--" Then
            ' "down cards" and "hole" lines only mark a dealing step. The actual hole cards arrive
            ' later on "dealt" lines.
            If sp.jumpToAfterString("down") = True Then
                If sp.jumpToAfterString("cards") = False Then
                    Return False
                End If
                'deal x to x
                addToActions(gameActions.dealing, "", 0, 0, "")
                Return True
            ElseIf sp.jumpToAfterString("hole") = True Then
                addToActions(gameActions.dealing, "", 0, 0, "")
                Return True

            ElseIf sp.jumpToAfterString("flop") = True Then
                'deal flop : x x x
                f_commcard1 = sp.readNextCard
                f_commcard2 = sp.readNextCard
                f_commcard3 = sp.readNextCard
                addToActions(gameActions.dealing, "", 0, 0, "")
                Return True
            ElseIf sp.jumpToAfterString("turn") = True Then

                ' Some turn lines repeat the flop before the new card. If the first card read
                ' equals the first flop card, three more reads end on the fourth card. For
                ' example, "[Ah Kd 5c] [7s]" reads Ah, then Kd, 5c and 7s, and keeps 7s.
                nCard1 = sp.readNextCard
                If nCard1 = f_commcard1 Then
                    nCard1 = sp.readNextCard
                    nCard1 = sp.readNextCard
                    nCard1 = sp.readNextCard

                End If
                f_commcard4 = nCard1
                ' A negative value means no card could be read, so the line is rejected and no
                ' dealing action is added.
                If f_commcard4 < 0 Then
                    Return False
                End If

                addToActions(gameActions.dealing, "", 0, 0, "")
                Return True
            ElseIf sp.jumpToAfterString("river") = True Then

                ' This works the same way as the turn, but four further reads skip the flop and
                ' turn cards to reach the fifth card. This branch has no negative-value check.
                nCard1 = sp.readNextCard
                If nCard1 = f_commcard1 Then
                    nCard1 = sp.readNextCard
                    nCard1 = sp.readNextCard
                    nCard1 = sp.readNextCard
                    nCard1 = sp.readNextCard

                End If
                f_commcard5 = nCard1
                addToActions(gameActions.dealing, "", 0, 0, "")
                Return True
            ElseIf sp.jumpToAfterString("fourth") = True Then
                addToActions(gameActions.dealing, "", 0, 0, "")
                Return True
            ElseIf sp.jumpToAfterString("fifth") = True Then
                addToActions(gameActions.dealing, "", 0, 0, "")
                Return True
            ElseIf sp.jumpToAfterString("sixth") = True Then
                addToActions(gameActions.dealing, "", 0, 0, "")
                Return True
            ElseIf sp.jumpToAfterString("dealing") = True Then
                addToActions(gameActions.dealing, "", 0, 0, "")
                Return True
            End If
        End If

        If word = "dealt" Then
            'dealt to player1: [comma separated list of cards]
            sp.jumpToAfterString("to")
            Dim cName As String
            ' The name ends at the first space or bracket. An unknown name gives seat 0, and the
            ' line is rejected.
            cName = sp.readUntilChar(" :;=[({")
            nSeat = playerSeat(cName)
            If nSeat = 0 Then
                Return False
            End If

            '//////////////////////////////////////////////////////////////////////         texsas hold'em hole cards
            If f_gameType = gameTypes.TexasHoldem Then
                'these are 2 digit cards
                nCard1 = sp.readNextCard
                nCard2 = sp.readNextCard
                ' Both hole cards must be valid, or the seat's cards stay unchanged and the line
                ' is rejected.
                If nCard1 < 0 Or nCard2 < 0 Then
                    'this is not card line - maybe something else?
                    Return False
                End If
                f_seatCard1(nSeat) = nCard1
                f_seatCard2(nSeat) = nCard2

                '//////////////////////////////////////////////////////////////////////////////// omahas
            ElseIf f_gameType = gameTypes.Omaha Or f_gameType = gameTypes.OmahaHiLow Then
                'these are 2 digit cards
                nCard1 = sp.readNextCard
                nCard2 = sp.readNextCard
                nCard3 = sp.readNextCard
                nCard4 = sp.readNextCard

                If nCard1 < 0 Or nCard2 < 0 Or nCard3 < 0 Or nCard4 < 0 Then
                    'this is not card line - maybe something else?
                    Return False
                End If

                f_seatCard1(nSeat) = nCard1
                f_seatCard2(nSeat) = nCard2
                f_seatCard3(nSeat) = nCard3
                f_seatCard4(nSeat) = nCard4

                '//////////////////////////////////////////////////////////////////////////////////////////////////////////////////////////////
            ElseIf f_gameType = gameTypes.SevenStud Then
                ' these are 2 digit cards - seven stud
                nCard1 = sp.readNextCard
                nCard2 = sp.readNextCard
                nCard3 = sp.readNextCard
                If nCard1 < 0 Then
                    'this is not card line - maybe something else?
                    Return False
                End If
                ' Three cards on one line are the stud starting cards. A single card goes into the
                ' first of slots 4 to 7 that still holds a negative value. If all four are filled,
                ' the card is dropped.
                If nCard2 >= 0 Then
                    'we have three first starting cards...
                    f_seatCard1(nSeat) = nCard1
                    f_seatCard2(nSeat) = nCard2
                    f_seatCard3(nSeat) = nCard3
                Else
                    'just one more card...
                    If f_seatCard4(nSeat) < 0 Then
                        f_seatCard4(nSeat) = nCard1
                    Else
                        If f_seatCard5(nSeat) < 0 Then
                            f_seatCard5(nSeat) = nCard1
                        Else
                            If f_seatCard6(nSeat) < 0 Then
                                f_seatCard6(nSeat) = nCard1
                            Else
                                If f_seatCard7(nSeat) < 0 Then
                                    f_seatCard7(nSeat) = nCard1
                                End If
                            End If
                        End If

                    End If

                End If

            End If


            ' The hero name is overwritten on every accepted dealt line, so the last such line
            ' decides it.
            f_heroName = cName


            Return True
        End If


        'uncalled bets
        If word = "returned" Then
            ' The line must contain "uncalled", otherwise it is not treated as a returned-bet
            ' line.
            If sp.jumpToAfterString("uncalled") = False Then
                Return False
            End If
            sp.jumpToAfterString("bets")
            Dim nBetsReturned As Long
            nBetsReturned = sp.readMoney()
            sp.jumpToAfterString("to")
            Dim cName As String
            ' Here the name ends at the next space only. It must match a seated player, or no
            ' action is recorded.
            cName = sp.readUntilChar(" ")
            nSeat = playerSeat(cName)
            If nSeat = 0 Then
                Return False
            End If
            addToActions(gameActions.uncalledBetsReturned, cName, nBetsReturned, 0, "")
            Return True
        End If
        Return False

    End Function

    '//////////////////////////////////////////////////////////////////////////////////////////////////
    '// parse player action lines
    Public Function parsePlayerActions(ByVal nline As String) As Boolean
        'player lines start with player name

        Dim blindAction As gameActions
        Dim playerName As String 'First word of the line (player name)
        Dim nSeat As Integer
        Dim nCard1 As Integer, nCard2 As Integer, nCard3 As Integer, nCard4 As Integer, nCard5 As Integer, nCard6 As Integer, nCard7 As Integer

        Dim nPot As Integer
        Dim nAmount As Long


        Dim action As String 'Second word


        sp.line = nline
        ' The player name ends at a space, colon, semicolon or equals sign. Lines whose first
        ' token is not a seated player are rejected, which also covers chat from unseated names.
        playerName = sp.readUntilChar(" :;=")

        nSeat = playerSeat(playerName)
        If nSeat = 0 Then
            Return False
        End If
        '///////////////////////////////////////////////////////////////////////////////////////////////////////////////////
        'read chat
        If sp.readNextChar = ":" Then
            addToActions(gameActions.chats, playerName, 0, 0, sp.readUntilEndOfLine)
            Return True
        End If

        sp.back()
        '///////////////////////////////////////////////////////////////////////////////////////////////////////////////////
        'player actions etc.
        sp.optionalCharacters(":,;")
        'read second word
        action = sp.readWord()

        ' Fold and check carry no amount.
        If action = "folds" Then addToActions(gameActions.folds, playerName, 0, 0, "") : Return True
        If action = "checks" Then addToActions(gameActions.checks, playerName, 0, 0, "") : Return True

        'read money amount 

        If action = "bets" Then
            ' A zero amount means no money could be read. The line is then not taken as an action.
            nAmount = sp.readMoney()
            If nAmount = 0 Then
                Return False
            End If
            addToActions(gameActions.bets, playerName, nAmount, 0, "")
            Return True
        End If

        If action = "raises" Then
            nAmount = sp.readMoney()
            If nAmount = 0 Then
                Return False
            End If
            addToActions(gameActions.rasies_amountAddedToOwnStack, playerName, nAmount, 0, "")
            Return True
        End If

        If action = "calls" Then
            nAmount = sp.readMoney()
            If nAmount = 0 Then
                Return False
            End If
            addToActions(gameActions.calls_amountAddedToOWnStack, playerName, nAmount, 0, "")
            Return True
        End If

        ' "all-in" is searched anywhere in the rest of the line, but only after bets, raises and
        ' calls have returned. So "raises $20 and is all-in" is recorded as a raise.
        If sp.jumpToAfterString("all-in") = True Then
            nAmount = sp.readMoney()
            If nAmount = 0 Then
                Return False
            End If
            addToActions(gameActions.allin_amountAddedToOWnStack, playerName, nAmount, 0, "")
            Return True
        End If

        ' Finding "small" without a following "blind" rejects the line outright. The later ante,
        ' big-blind and keyword checks are never tried.
        If sp.jumpToAfterString("small") = True Then
            If sp.jumpToAfterString("blind") = True Then
                nAmount = sp.readMoney()
                If nAmount = 0 Then
                    Return False
                End If
                addToActions(gameActions.smallBlind, playerName, nAmount, 0, "")
                Return True
            End If
            Return False
        End If

        ' Because the checks above use keyword searches, their order decides which action a line
        ' becomes. Ante and big blind are only looked for after every earlier branch has failed to
        ' return.
        If sp.jumpToAfterString("ante") = True Then
            nAmount = sp.readMoney()
            If nAmount = 0 Then
                Return False
            End If
            addToActions(gameActions.postsAnte, playerName, nAmount, 0, "")
            Return True
        End If
        If action = "bring" Then
            nAmount = sp.readMoney()
            If nAmount = 0 Then
                Return False
            End If
            addToActions(gameActions.bringsIn, playerName, nAmount, 0, "")
            Return True
        End If
        If action = "completes" Then
            nAmount = sp.readMoney()
            If nAmount = 0 Then
                Return False
            End If
            addToActions(gameActions.Completes, playerName, nAmount, 0, "")
            Return True
        End If
        If sp.jumpToAfterString("big") = True Then
            If sp.jumpToAfterString("blind") = True Then
                ' "dead" after "big blind" selects the big-blind-plus-dead action. The amount is
                ' read in the same way for both actions.
                If sp.jumpToAfterString("dead") = True Then
                    blindAction = gameActions.bigBlindPlusDead
                Else
                    blindAction = gameActions.bigBlind
                End If
                nAmount = sp.readMoney()
                If nAmount = 0 Then
                    Return False
                End If
                addToActions(blindAction, playerName, nAmount, 0, "")
                Return True
            End If
            Return False
        End If

        ' These presence checks are tried in order, and the first keyword found wins. A line
        ' containing both "left" and "disconnected" is recorded as leaving.
        If sp.jumpToAfterString("left") = True Then
            addToActions(gameActions.leftTable, playerName, 0, 0, "")
            Return True
        End If
        If sp.jumpToAfterString("disconnected") = True Then
            addToActions(gameActions.disconnected, playerName, 0, 0, "")
            Return True
        End If

        If sp.jumpToAfterString("respond") = True Then
            'player not responding
            addToActions(gameActions.noRespond, playerName, 0, 0, "")
            Return True
        End If
        If sp.jumpToAfterString("reconnected") = True Then
            addToActions(gameActions.reconnected, playerName, 0, 0, "")
            Return True
        End If
        'shows cards
        If action = "shows" Then
            ' Up to seven cards are read. Only the first two must be valid. The other slots take
            ' whatever was read, including negative values, which replaces earlier cards for this
            ' seat.
            nCard1 = sp.readNextCard
            nCard2 = sp.readNextCard
            nCard3 = sp.readNextCard
            nCard4 = sp.readNextCard
            nCard5 = sp.readNextCard
            nCard6 = sp.readNextCard
            nCard7 = sp.readNextCard
            If nCard1 < 0 Or nCard2 < 0 Then
                'this is not card line - maybe something else?
                Return False
            End If
            f_seatCard1(nSeat) = nCard1
            f_seatCard2(nSeat) = nCard2
            f_seatCard3(nSeat) = nCard3
            f_seatCard4(nSeat) = nCard4
            f_seatCard5(nSeat) = nCard5
            f_seatCard6(nSeat) = nCard6
            f_seatCard7(nSeat) = nCard7

            addToActions(gameActions.shows, playerName, 0, 0, "")
            Return True
        End If

        'wins or collects money 

        If action = "doesn" Or action = "mucks" Or action = "does" Then
            'does not show or bets hand, mucks hand : hide cards
            'Doesn't show cards or bets hand: do nothing
            If action = "doesn" Then
                If sp.jumpToAfterString("show") = False Then
                    Return False
                End If
            ElseIf action = "does" Then
                If sp.jumpToAfterString("not") = False Then
                    Return False
                End If
                If sp.jumpToAfterString("show") = False Then
                    Return False
                End If
            Else
                If sp.jumpToAfterString("hand") = False Then
                    Return False
                End If
            End If
            nCard1 = sp.readNextCard
            nCard2 = sp.readNextCard
            nCard3 = sp.readNextCard
            nCard4 = sp.readNextCard
            nCard5 = sp.readNextCard
            nCard6 = sp.readNextCard
            nCard7 = sp.readNextCard
            ' Cards are stored only when at least two valid ones follow. The mucks action is added
            ' whether or not cards were present.
            If nCard1 >= 0 And nCard2 >= 0 Then
                'this is cards...
                f_seatCard1(nSeat) = nCard1
                f_seatCard2(nSeat) = nCard2
                f_seatCard3(nSeat) = nCard3
                f_seatCard4(nSeat) = nCard4
                f_seatCard5(nSeat) = nCard5
                f_seatCard6(nSeat) = nCard6
                f_seatCard7(nSeat) = nCard7
            End If
            addToActions(gameActions.mucks, playerName, 0, 0, "")
            Return True
        End If
        If action = "wins" Or action = "collects" Then
            'collects (win) some money
            nAmount = sp.readMoney()
            If nAmount = 0 Then
                Return False
            End If
            ' Pot 0 is used unless the line names a side pot. For "collects $40 from side pot #2",
            ' this records the amount read and pot 2.
            nPot = 0
            If sp.jumpToAfterString("side") = True Then
                If sp.jumpToAfterString("pot") = True Then
                    sp.optionalCharacters("#")
                    nPot = Val(sp.readWord)
                End If
            End If
            addToActions(gameActions.wins, playerName, nAmount, nPot, "")
            Return True
        End If

        ' A balance line can add a win and also store revealed cards. It returns True only when
        ' cards were stored, but parse ignores this result.
        If action = "balance" Then
            'cards
            If sp.jumpToAfterString("collected") = True Then
                nAmount = sp.readMoney()
                addToActions(gameActions.wins, playerName, nAmount, 0, "")
            End If
            If sp.jumpToAfterString("[") = True Then
                nCard1 = sp.readNextCard
                nCard2 = sp.readNextCard
                nCard3 = sp.readNextCard
                nCard4 = sp.readNextCard
                nCard5 = sp.readNextCard
                nCard6 = sp.readNextCard
                nCard7 = sp.readNextCard
                If nCard1 >= 0 And nCard2 >= 0 Then
                    'this is cards...
                    f_seatCard1(nSeat) = nCard1
                    f_seatCard2(nSeat) = nCard2
                    f_seatCard3(nSeat) = nCard3
                    f_seatCard4(nSeat) = nCard4
                    f_seatCard5(nSeat) = nCard5
                    f_seatCard6(nSeat) = nCard6
                    f_seatCard7(nSeat) = nCard7

                    Return True
                End If
            End If

        End If
        Return False


    End Function

    '//////////////////////////////////////////////////////////////////////////////////////////////////
    '// decode timestamp
    Public Sub decodeDate()
        'Monday, February 10, 2003 6:16:14 AM

        '//////////////////////////////////////////////////////////////////////////////////////////////////
        'read week day (does not matter)
        Dim word As String
        ' The first word is the weekday, which is read only to move past it.
        word = sp.readWord

        '//////////////////////////////////////////////////////////////////////////////////////////////////
        'read month
        sp.optionalCharacters(",")
        word = sp.readWord 'month
        ' Only the first three letters identify the month. The padding gives a short word three
        ' characters, which then match no case.
        word = Left(word & "+++", 3) ' first three letters
        Select Case word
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
            Case Else
                ' An unknown month stops decoding here. The day, time, zone and year keep their
                ' previous values.
                Return
        End Select

        '//////////////////////////////////////////////////////////////////////////////////////////////////
        'Month day
        sp.readUntilChar("0123456789")
        f_timeDay = Val(sp.readWord)

        '//////////////////////////////////////////////////////////////////////////////////////////////////
        'read hour
        sp.readUntilChar("0123456789")
        f_timeHour = Val(sp.readWord)

        '//////////////////////////////////////////////////////////////////////////////////////////////////
        'read minute
        sp.readUntilChar("0123456789")
        f_timeMinute = Val(sp.readWord)

        '//////////////////////////////////////////////////////////////////////////////////////////////////
        'read second
        sp.readUntilChar("0123456789")
        f_timeSecond = Val(sp.readWord)

        '//////////////////////////////////////////////////////////////////////////////////////////////////
        'read possible timezone
        f_timeZone = UCase(sp.readWord)

        '//////////////////////////////////////////////////////////////////////////////////////////////////
        'read year
        sp.readUntilChar("0123456789")
        f_timeYear = Val(sp.readWord)
    End Sub

End Class
