' Parses one hand-history text line at a time, filling the shared game fields (game type, limit,
' table, time, seats, board and hole cards) and adding actions through addToActions. The parse
' method tries three stages in a fixed order: header and seat lines, then body lines (rake, board
' cards, blinds), then player actions. The first stage that returns True ends the chain. All
' stages share one clsStringParser, and each stage assigns the line again before reading. Seat
' lines must be read before blind and action lines, because those lines look players up by name
' with playerSeat and drop any name that gives seat 0.
Imports System
Imports PokerReplayer.modGeneral
Imports PokerReplayer.modGameData


Public Class clsParseB2B
    ''' <summary>
    ''' The stages share this one parser, but each resets sp.line first, so no reading position
    ''' carries over between stages or between lines.
    ''' </summary>
    Dim sp As New clsStringParser


    Public Sub New()
    End Sub


#Region " PUBLIC FUNCTIONS"

    Public Sub initParse()
    End Sub


    ''' <summary>
    ''' The result of parsePlayerActions is ignored, so a line that no stage recognises is silently
    ''' skipped.
    ''' </summary>
    Public Sub parse(ByVal nline As String)
        If parseHeaderLine(nline) Then Exit Sub
        If parseBodyLine(nline) Then Exit Sub
        parsePlayerActions(nline)
    End Sub


    Public Sub endParse()
    End Sub

#End Region

#Region " PRIVATE FUNCTIONS"


    ''' <summary>
    ''' Returns True when the line is used, which includes blank lines and a recognised game line
    ''' even when no table name follows. False passes the line on to parseBodyLine.
    ''' </summary>
    Private Function parseHeaderLine(ByVal nline As String) As Boolean
        Dim seatName As String
        Dim seatMoney As Long
        Dim nSeat As Integer

        sp.line = nline

        '***************************************************************
        Dim word As String = sp.readWord
        ' A blank line counts as handled, so the later stages never see it.
        If word = "" Then Return True

        If word = "game" Then
            Dim s As String = sp.readWord
            If s = "#" Then
                ' game header separator symbol # just for compatibility
                sp.optionalCharacters("#")
                s = sp.readWord ' game id
                ' A "-" must follow the game id. Without it the line goes to the later stages and
                ' nothing from it is stored.
                If sp.readWord <> "-" Then Return False
                word = sp.readWord 'game type
                If (word = "texas") Then
                    f_gameType = gameTypes.TexasHoldem
                ElseIf (word = "omaha") Then
                    ' After "omaha", any word other than "high", including an empty one, selects
                    ' OmahaHiLow.
                    If (sp.readWord = "high") Then
                        f_gameType = gameTypes.Omaha
                    Else
                        f_gameType = gameTypes.OmahaHiLow
                    End If
                Else : Return False
                End If
                ' The id is stored only after the game type is recognised, so a line with an
                ' unknown type leaves the earlier id in place.
                f_gameID = s
                ' limit
                If sp.findString("no") Then
                    If sp.findString("limit") Then f_limit = "NL"
                ElseIf sp.findString("pot") Then
                    If sp.findString("limit") Then f_limit = "PL"
                ElseIf sp.findString("fixed") Then
                    If sp.findString("limit") Then f_limit = "FL"
                Else
                    'assume limit
                End If

                ' Table type
                If sp.jumpToAfterString(" eur ") Then
                    f_tableType = tableTypes.cashGame
                Else
                    f_tableType = tableTypes.Tournament
                End If
                ' tablename
                If sp.jumpToAfterString("table") = False Then Return True ' tablename not found
                word = sp.readWord()
                ' The table name is read only when the word after "table" is a double quote. It
                ' runs up to the closing quote.
                If word = """" Then
                    f_tableName = sp.readUntilChar("""")
                End If
                Return True
            End If
            If s = "ended" Then
                ' Each date and time field is found by skipping to the next digit, so the
                ' separators between them do not matter. Val gives 0 when the word is not numeric.
                sp.readUntilChar("0123456789")
                f_timeYear = Val(sp.readWord) 'year
                sp.readUntilChar("0123456789")
                f_timeMonth = Val(sp.readWord) 'month
                sp.readUntilChar("0123456789")
                f_timeDay = Val(sp.readWord) 'day
                sp.readUntilChar("0123456789")
                f_timeHour = Val(sp.readWord) 'hour
                sp.readUntilChar("0123456789")
                f_timeMinute = Val(sp.readWord) 'minutes
                sp.readUntilChar("0123456789")
                f_timeSecond = Val(sp.readWord) 'seconds
                f_timeZone = UCase(sp.readWord) 'timezone
                Return True
            End If
        End If

        ' If the dealer name is empty or not seated, the code falls through to the seat-line
        ' parsing below.
        If word = "dealer" Then
            sp.optionalCharacters(":")
            seatName = sp.readUntilChar(" ")
            If seatName <> "" Then
                nSeat = playerSeat(seatName)
                If nSeat <> 0 Then
                    f_buttonPos = nSeat
                    Return True
                End If
                'Else give up
            End If
        End If
        '*************************************************************************
        ' Line is a player seat information, example "Seat 1: Player1 () ( $100 USD in seat ) "
        sp.back()
        ' sp.back() steps back over the first word, so the seat line is read from its first word
        ' again.
        seatName = sp.readUntilChar(" (")
        ' A line that is not a seat line goes on to parseBodyLine and then parsePlayerActions.
        If seatName = "" Then Return False
        ' The name must be followed directly by "(", which rules out action lines such as
        ' "Player1: fold".
        If sp.readNextChar <> "(" Then Return False
        ' "EUR" switches the currency to the euro sign. If it is absent, f_currency is left
        ' unchanged.
        If sp.findString("EUR") Then f_currency = "€"
        seatMoney = sp.readMoneyB2B()
        If sp.readWord <> "in" Then Return False
        If sp.readWord <> "seat" Then Return False
        nSeat = Val(sp.readWord)
        ' Seat numbers outside 1 to 10 are rejected, so the seat arrays are only indexed in that
        ' range. For example, "in seat 11" returns False.
        If (nSeat < 1 Or 10 < nSeat) Then Return False
        If seatName = "" Then Return False
        ' A later seat line for the same number overwrites the name and the stack.
        f_seatNames(nSeat) = seatName
        f_seatMoney(nSeat) = seatMoney
        Return True
    End Function


    ''' <summary>
    ''' Handles rake, board and blind lines. A blind with an amount of zero or less is not returned
    ''' at once and ends at the final Return False.
    ''' </summary>
    Private Function parseBodyLine(ByVal nline As String) As Boolean
        Dim c1 As Integer = 0
        Dim c2 As Integer = 0
        Dim c3 As Integer = 0
        Dim c4 As Integer = 0
        Dim newBlind As Long
        Dim newBlindPlayer As String

        sp.line = nline

        Dim word As String = sp.readWord

        If word = "" Then Return True
        If word = "rake" Then
            ' rake none
            f_rake = sp.readMoneyB2B

        End If

        If word = "flop" Then
            c1 = sp.readNextCard()
            c2 = sp.readNextCard()
            c3 = sp.readNextCard()
            ' All three flop cards must read as valid, or none of them is stored.
            If c1 < 0 Or c2 < 0 Or c3 < 0 Then Return False
            f_commcard1 = c1
            f_commcard2 = c2
            f_commcard3 = c3
            ' A dealing action with no player or amount marks the start of the new street.
            addToActions(gameActions.dealing, "", 0, 0, "")
            Return True
        End If
        If word = "turn" Then
            ' Four cards are read and only the last one is kept, so the turn line is taken to list
            ' the flop cards before the new card. Only that fourth card is checked.
            c1 = sp.readNextCard()
            c1 = sp.readNextCard()
            c1 = sp.readNextCard()
            c1 = sp.readNextCard()
            If c1 < 0 Then Return False
            f_commcard4 = c1
            addToActions(gameActions.dealing, "", 0, 0, "")
            Return True
        End If
        If word = "river" Then
            ' This works the same way as the turn: the fifth card read is the river, and the four
            ' before it are discarded.
            c1 = sp.readNextCard()
            c1 = sp.readNextCard()
            c1 = sp.readNextCard()
            c1 = sp.readNextCard()
            c1 = sp.readNextCard()
            If c1 < 0 Then Return False
            f_commcard5 = c1
            addToActions(gameActions.dealing, "", 0, 0, "")
            Return True
        End If
        If word = "small" Then
            If sp.jumpToAfterString("blind:") = False Then Return False
            newBlindPlayer = sp.readUntilChar("( ")
            ' Blind posts for names with no seat are rejected, so the seat lines must come first.
            If playerSeat(newBlindPlayer) = 0 Then Return False
            newBlind = sp.readMoneyB2B
            If newBlind > 0 Then
                addToActions(gameActions.smallBlind, newBlindPlayer, newBlind, 0, "")
                Return True
            End If
        End If
        If word = "big" Then
            If sp.jumpToAfterString("blind:") = False Then Return False
            newBlindPlayer = sp.readUntilChar("( ")
            If playerSeat(newBlindPlayer) = 0 Then Return False
            newBlind = sp.readMoneyB2B
            If newBlind > 0 Then
                addToActions(gameActions.bigBlind, newBlindPlayer, newBlind, 0, "")
                Return True
            End If
        End If
        ' A blind line containing "out" and then "turn:" is recorded as a big blind post for the
        ' named player.
        If word = "blind" Then
            If sp.jumpToAfterString("out") = False Then Return False
            If sp.jumpToAfterString("turn:") = False Then Return False
            newBlindPlayer = sp.readUntilChar("( ")
            If playerSeat(newBlindPlayer) = 0 Then Return False
            newBlind = sp.readMoneyB2B
            If newBlind > 0 Then
                addToActions(gameActions.bigBlind, newBlindPlayer, newBlind, 0, "")
                Return True
            End If
        End If
        Return False

    End Function


    ''' <summary>
    ''' Reads the player name up to a space, colon, semicolon or equals sign, and returns False for
    ''' names that have no seat. Each action word maps to one gameActions value, and every action
    ''' that carries an amount needs it to be positive.
    ''' </summary>
    Public Function parsePlayerActions(ByVal nline As String) As Boolean
        Dim nSeat As Integer
        Dim c1 As Integer = 0
        Dim c2 As Integer = 0
        Dim c3 As Integer = 0
        Dim c4 As Integer = 0
        Dim c5 As Integer = 0
        Dim c6 As Integer = 0
        Dim c7 As Integer = 0
        Dim action As String
        Dim seatName As String
        Dim m As Long
        Dim side As Integer = 0

        'parsing player's action: Player1: fold
        sp.line = nline
        seatName = sp.readUntilChar(" :;=")
        nSeat = playerSeat(seatName)
        If nSeat = 0 Then Return False
        sp.optionalCharacters(":,;")
        ' The separator characters after the name are skipped first, so the action word is read on
        ' its own.
        action = sp.readWord()

        If action = "was" Then
            If sp.jumpToAfterString("dealt") = False Then Return False
            ' parsing before player's hand was parsed
            c1 = sp.readNextCard()
            c2 = sp.readNextCard()
            f_seatCard1(nSeat) = c1
            f_seatCard2(nSeat) = c2
            ' The player named on a dealt line becomes f_heroName. A later dealt line for another
            ' seat would replace it. The cards are stored here without a validity check.
            f_heroName = seatName 'b2b
            addToActions(gameActions.dealing, "", 0, 0, "")
            Return True
        End If

        If action = "payback" Then
            ' parsing example Player: payback $0.01
            m = sp.readMoneyB2B()
            If m <= 0 Then Return False
            addToActions(gameActions.uncalledBetsReturned, seatName, m, 0, "")
            Return True
        End If

        If action = "fold" Then
            addToActions(gameActions.folds, seatName, 0, 0, "")
            Return True
        End If

        If action = "check" Then
            addToActions(gameActions.checks, seatName, 0, 0, "")
            Return True
        End If

        If action = "bet" Then
            m = sp.readMoneyB2B()
            If m <= 0 Then Return False
            addToActions(gameActions.bets, seatName, m, 0, "")
            Return True
        End If

        If action = "raise" Then
            m = sp.readMoneyB2B()
            If m <= 0 Then Return False
            addToActions(gameActions.rasies_amountAddedToOwnStack, seatName, m, 0, "")
            Return True
        End If

        If action = "call" Then
            m = sp.readMoneyB2B()
            If m <= 0 Then Return False
            addToActions(gameActions.calls_amountAddedToOWnStack, seatName, m, 0, "")
            Return True
        End If

        ' The hyphen is read as a separate word, so "all-in" must arrive as the three words "all",
        ' "-" and "in".
        If action = "all" Then
            ' parsing example Player: all-in
            If sp.readWord() <> "-" Then Return False
            If sp.readWord() <> "in" Then Return False
            m = sp.readMoneyB2B()
            If m <= 0 Then Return False
            addToActions(gameActions.allin_amountAddedToOWnStack, seatName, m, 0, "")
            Return True
        End If

        If action = "shows" Then
            ' Up to seven cards are read so that games with more hole cards fit. Only the first
            ' two are checked, and the rest are stored exactly as readNextCard returned them.
            c1 = sp.readNextCard()
            c2 = sp.readNextCard()
            c3 = sp.readNextCard()
            c4 = sp.readNextCard()
            c5 = sp.readNextCard()
            c6 = sp.readNextCard()
            c7 = sp.readNextCard()
            If c1 < 0 Or c2 < 0 Then Return False
            f_seatCard1(nSeat) = c1
            f_seatCard2(nSeat) = c2
            f_seatCard3(nSeat) = c3
            f_seatCard4(nSeat) = c4
            f_seatCard5(nSeat) = c5
            f_seatCard6(nSeat) = c6
            f_seatCard7(nSeat) = c7
            addToActions(gameActions.shows, seatName, 0, 0, "")
            Return True
        End If

        If action = "didn" Then
            'assume VIP hide info to other players
            If sp.jumpToAfterString("show") = False Then Return False
            ' Cards are read only when "hand" is not found after "show". They are kept only if the
            ' first two are valid, and a muck is recorded in every case that reaches this point.
            If sp.jumpToAfterString("hand") = False Then
                c1 = sp.readNextCard()
                c2 = sp.readNextCard()
                c3 = sp.readNextCard()
                c4 = sp.readNextCard()
                c5 = sp.readNextCard()
                c6 = sp.readNextCard()
                c7 = sp.readNextCard()
                If c1 >= 0 And c2 >= 0 Then
                    f_seatCard1(nSeat) = c1
                    f_seatCard2(nSeat) = c2
                    f_seatCard3(nSeat) = c3
                    f_seatCard4(nSeat) = c4
                    f_seatCard5(nSeat) = c5
                    f_seatCard6(nSeat) = c6
                    f_seatCard7(nSeat) = c7
                End If
            End If
            addToActions(gameActions.mucks, seatName, 0, 0, "")
            Return True
        End If

        If action = "wins" Then
            ' parsing example "Player1 wins $0.4 from the side pot 1"
            m = sp.readMoneyB2B()
            If m <= 0 Then Return False
            ' "side" anywhere after the amount marks a side pot. The side pot number is not kept,
            ' so every side pot win gets 1.
            If sp.jumpToAfterString("side") Then side = 1 Else side = 0
            addToActions(gameActions.wins, seatName, m, side, "")
            Return True
        End If

        ' Action words not listed above return False.
        Return False


    End Function

#End Region


End Class
