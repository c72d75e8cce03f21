' Replays parsed poker hand histories step by step on the form's table display, and handles log
' output, value formatting, menu shortcuts for hand-history folders, first-run setup and saving
' .prp files. loadNewHand runs the parser over one hand's source lines, fills the table with
' seats, cards and the button, and sets playStatus to 1. Each playTimer tick then calls
' doOneCommand, which advances f_actions_pointer by one action, logs it and forwards it to
' pokerTable. After the hand's last action it collects rake, saves the screen, and sets playStatus
' to 2 (next tick loads the next hand) or 3 (end of file). Shared state lives in the f_* values
' filled by the parser, which both replay methods read.
Partial Public Class frmMain
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Replay state read by doOneCommand: 1 means actions remain in the current hand, 2 means the
    ''' hand is finished and the next must be loaded, 3 means the file is finished; 0 only stops
    ''' play.
    ''' </summary>
    Dim playStatus As Integer
    Dim gameID As New clsGameIDHandler
    Dim gameParser As New clsParseGame
    ''' <summary>
    ''' 1-based index of the last action played in f_actions; loadNewHand resets it to 0, so the
    ''' first tick plays action 1.
    ''' </summary>
    Dim f_actions_pointer As Integer
    Dim flagHandHeaderNotDisplayed As Boolean  'will become false when the header is displayed in Log
    ''' <summary>
    ''' Only when this is 0 does opening a casino folder also run findGames.
    ''' </summary>
    Dim activeTab As Integer

    Sub loadNewHand()

        ' j walks the seats; k first holds the hand's last line number, then is reused for the
        ' seat rotation passed to the table.
        Dim j, k As Integer
        Dim title As String
        Dim heroSeat As Integer

        ' Run all lines of code for this hand if other than the first time...
        '-----------------------------------------------------------------
        hh.currLine = gameID.getLineNumStart()
        ' Parsing covers the hand's lines from getLineNumStart through getLineNumEnd inclusive;
        ' hh.readNextLine must advance hh.currLine, or the loop never ends.
        k = gameID.getLineNumEnd()
        ' newHand must come before any parse call so the parser begins the hand fresh for the
        ' current casino's format.
        gameParser.newHand(gameID.currentCasino)
        While hh.currLine <= k
            ' currentLineNum is set before each parse so anything reading it during parsing sees
            ' the line being parsed.
            currentLineNum = hh.currLine
            gameParser.parse(hh.readNextLine())
        End While

        ' final adjustment of data, was settings etc.
        gameParser.endHand()

        'check for og convertor bug-----------
        If f_gameType = gameTypes.unknown Then
            ' When the parser could not identify the game type, nothing is set up on the table and
            ' replay stops here.
            stopPlay()
            Exit Sub
        End If
    
        ' Build time information for presentation
        '------------------------------------------
        title = ""
        ' The date part is built only when all three fields are in range; for example day 7 and
        ' month 3 give "7 Mar" and then the year. Choose picks the month name by 1-based index.
        If (f_timeMonth >= 1) And (f_timeMonth <= 12) And (f_timeDay >= 1) And (f_timeDay <= 31) And (f_timeYear > 0) Then
            title = CStr(f_timeDay) & " " & Choose(f_timeMonth, "Jan", "Feb", "Mar", "Apr", "May", "Jun", "Jul", "Aug", "Sep", "Oct", "Nov", "Dec")
            title = title + " " + CStr(f_timeYear)
        End If
        ' The time part is appended only for a valid hour and minute, and never for exactly 0:00;
        ' hour 9 and minute 5 add ", 9:05" because the minute is padded to two digits.
        If ((f_timeHour >= 0) And (f_timeHour <= 23) And (f_timeMinute >= 0) And (f_timeMinute <= 59)) Then
            If ((f_timeHour <> 0) Or (f_timeMinute <> 0)) Then
                title = title + ", " + f_timeHour.ToString + ":" + f_timeMinute.ToString("00")
            End If
        End If

        'Store the hand's f_numOfSeats in f_numOfSeats
        '------------------------------------------
        If default_TableSize > f_numOfSeats Then
            ' A configured default table size can only enlarge the seat count taken from the hand,
            ' never shrink it.
            f_numOfSeats = default_TableSize
        End If
        ' A non-empty default hero name replaces the one found in the hand.
        If default_Hero <> "" Then f_heroName = default_Hero
        ' Count number of seats to turn clockwise before heroName comes to front
        '------------------------------------------------------------------------
        k = 0
        ' k becomes the number of seats to rotate so the hero sits near the front; it stays 0 when
        ' the setting is off, the hero is unknown, seatless, or the table has two seats or fewer.
        If (f_heroName <> "") AndAlso (My.Settings.heroToFront = True) Then
            heroSeat = playerSeat(f_heroName)
            If (heroSeat > 0) AndAlso (f_numOfSeats > 2) Then
                ' Target seat grows with table size: 3 for up to 6 seats, 4 for 7 or 8, 5 for 9 or
                ' more. At 6, 8 and larger tables a hero already on either of two middle seats is
                ' left alone. Example: 9 seats with hero on seat 8 gives k = 5 - 8 = -3.
                If (f_numOfSeats <= 5) Then
                    k = 3 - heroSeat
                ElseIf (f_numOfSeats <= 6) Then
                    If ((heroSeat <> 3) And (heroSeat <> 4)) Then k = 3 - heroSeat
                ElseIf (f_numOfSeats <= 8) Then
                    If ((heroSeat <> 4) And (heroSeat <> 5)) Then k = 4 - heroSeat
                Else
                    If ((heroSeat <> 5) And (heroSeat <> 6)) Then k = 5 - heroSeat
                End If
            End If
        End If

        ' Initialize pokerTable
        '-----------------------
        pokerTable.newGame(f_gameID, f_tableName, f_gameType, f_limit, f_smallBlind, f_bigBlind, title, _
                           f_numOfSeats, f_heroName, f_currency, f_tableType, f_ante, gameID.currentCasino, f_highestPotNumberWonFrom, k)


        ' Put players in their seats and put in their hole cards if we know them
        '-----------------------------------------------------------------------
        For j = 1 To 10
            ' Seats 1 to 10 are scanned and a seat with an empty name is skipped; known hole cards
            ' go in now, before any action plays.
            If f_seatNames(j) <> "" Then
                pokerTable.setPlayer(j, f_seatNames(j), f_seatMoney(j), f_seatIsPlaying(j), f_seatCard1(j), _
                                      f_seatCard2(j), f_seatCard3(j), f_seatCard4(j), f_seatCard5(j), f_seatCard6(j), f_seatCard7(j))
            End If
        Next j

        ' Let table know who the dealer is
        pokerTable.setButton(f_buttonPos)

        ' Status 1 tells the next timer tick to start playing this hand's actions.
        setPlayStatus(1)
        ' set pointer to first action
        f_actions_pointer = 0
        ' Ensures the "GAME #" header is logged once, on this hand's first action.
        flagHandHeaderNotDisplayed = True
        txtComments.Text = ""
    End Sub

    Private Sub playTimer_Tick(ByVal sender As Object, ByVal e As System.EventArgs) Handles playTimer.Tick
        ' Each tick plays at most one action, so the timer interval sets the replay speed.
        doOneCommand()
    End Sub


    Private Sub doOneCommand()
        ' Static guard kept across calls: a tick arriving while an earlier call is still running
        ' returns at once, so actions are never played twice or out of order.
        Static flagPlayTimerWorking As Boolean = False
        Dim pot As Integer  'will have value >0 if related to numbered pots
        Dim s As String
        Dim k As Integer
        Dim commText As String

        If flagPlayTimerWorking = True Then Exit Sub
        flagPlayTimerWorking = True
        ' Do action at playStatus
        '-------------------------
        'gameStatus possible values:
        '1: gamecode for current game is ready. Start running the code for next f_action
        '2: at end of current hand. Load next hand unless this is the last one
        '3: at end of file
        If playStatus = 0 Then
            ' Status 0 is not expected during play; stopping keeps replay from running in an
            ' undefined state.
            stopPlay()  'Just incase playStatus would be 0
        ElseIf playStatus = 3 Then  'at end of entire file
            stopPlay()
        ElseIf playStatus = 2 Then 'end of game
            ' The next hand is chosen before loading; loadNewHand reads its line range from
            ' gameID.
            gameID.nextGame()
            loadNewHand()
        Else  'f_gameStatus=1
            ' If it is the first game in a run then first print the game number header.
            '----------------------------
            If flagHandHeaderNotDisplayed Then
                flagHandHeaderNotDisplayed = False
                printLog("") : printLog("============================================")
                printLog("GAME # " & f_gameID)
                printLog("============================================")
            End If

            ' increment f_actionsNext
            '-------------------
            f_actions_pointer = f_actions_pointer + 1
            ' Running past the last action stops replay and marks the end of file; normally the
            ' rake block below changes the status first when the last action is reached.
            If f_actions_pointer > f_actions.Count Then
                stopPlay()
                setPlayStatus(3)
            Else
                Dim playerName As String
                Dim value As Long
                'Put parameters in local variables for faster processing
                '---------------------------------------------------------
                playerName = f_actions(f_actions_pointer).name 'the players name (if related to a player), it's empty string if the action wasn't related to a specific player (if the action is 'ondealer', newhand, comment etc.)
                ' Money values are in hundredths of the currency unit, the scale valueToMoney
                ' expects.
                value = f_actions(f_actions_pointer).money 'in PW3 game value (money invested etc.), -1 (-$0.01) if action was fold, check or disconnect etc.
                ' Pot number for wins; 0 means the main pot, above 0 a side pot.
                pot = f_actions(f_actions_pointer).pot
                commText = f_actions(f_actions_pointer).txt 'this value only contains used for cmd_textComment and cmd_messageBox

                ' Perform action
                '-----------------
                Select Case f_actions(f_actions_pointer).action
                    Case gameActions.smallBlind
                        printLog(playerName & " posts small blind (" & valueToMoney(value) & ")")
                        pokerTable.playerSmallBlind(playerName, value)
                    Case gameActions.bigBlind
                        printLog(playerName & " posts big blind (" & valueToMoney(value) & ")")
                        pokerTable.playerBigBlind(playerName, value)
                    Case gameActions.bigBlindPlusDead
                        printLog(playerName & " posts big blind+dead (" & valueToMoney(value) & ")")
                        pokerTable.playerBlindDead(playerName, value)
                    Case gameActions.postsAnte
                        ' Ante uses the hand-wide f_ante rather than the action's own value, and
                        ' is passed to the table without a player name.
                        printLog("posts ante (" & valueToMoney(f_ante) & ")")
                        pokerTable.playerAnte(f_ante)
                    Case gameActions.Completes
                        printLog(playerName & " completes (" & valueToMoney(value) & ")")
                        pokerTable.playerComplete(playerName, value)
                    Case gameActions.bringsIn
                        printLog(playerName & " bring-ins (" & valueToMoney(value) & ")")
                        pokerTable.playerBringIn(playerName, value)
                    Case gameActions.calls_amountAddedToOWnStack
                        ' A call with no positive amount is passed to the table as -1.
                        If value > 0 Then
                            printLog(playerName & " calls (" & valueToMoney(value) & ")")
                            pokerTable.playerCall(playerName, value)
                        Else
                            printLog(playerName & " calls")
                            pokerTable.playerCall(playerName, -1)
                        End If
                    Case gameActions.checks
                        printLog(playerName & " checks")
                        pokerTable.playerCheck(playerName)
                    Case gameActions.rasies_amountAddedToOwnStack
                        printLog(playerName & " raises (" & valueToMoney(value) & ")")
                        pokerTable.playerRaise(playerName, value)
                    Case gameActions.folds
                        printLog(playerName & " folds")
                        pokerTable.playerFold(playerName)
                    Case gameActions.bets
                        printLog(playerName & " bets (" & valueToMoney(value) & ")")
                        pokerTable.playerBet(playerName, value)
                    Case gameActions.allin_amountAddedToOWnStack
                        If value > 0 Then
                            printLog(playerName & " is all-in (" & valueToMoney(value) & ")")
                        Else
                            printLog(playerName & " is all-in")
                        End If
                        ' The all-in amount is logged only; the table call receives the player
                        ' name alone.
                        pokerTable.playerAllIn(playerName)
                    Case gameActions.disconnected
                        printLog(playerName & " is disconnected")
                        pokerTable.playerDisconnectAllIn(playerName)
                    Case gameActions.leftTable
                        printLog(playerName & " left the table")
                        pokerTable.playerLeft(playerName)
                    Case gameActions.noRespond
                        ' No-response, reconnect, chat and capped-betting actions are logged only
                        ' and leave the table unchanged.
                        printLog(playerName & " no respond")
                    Case gameActions.reconnected
                        printLog(playerName & " reconnected")
                    Case gameActions.chats
                        printLog(playerName & " said: """ & commText & """")
                    Case gameActions.bettingCapped
                        printLog("Betting is capped")
                    Case gameActions.dealing
                        ' The street is inferred from how many cards pokerTable reports already
                        ' out; -999 fills every board-card slot that has no card to pass.
                        If f_gameType = gameTypes.SevenStud Then
                            ' Stud counts: 0 starts the deal, then 3, 4, 5 and 6 cards out mean
                            ' fourth, fifth, sixth street and the river.
                            If pokerTable.numCardsOut = 0 Then
                                printLog("---------------------------------------------- DEALING ----")
                                pokerTable.dealing(-999, -999, -999, -999, -999)
                            ElseIf pokerTable.numCardsOut = 3 Then
                                printLog("---------------------------------DEALING FOURTH STREET ----")
                                pokerTable.dealing(-999, -999, -999, -999, -999)
                            ElseIf pokerTable.numCardsOut = 4 Then
                                printLog("-------------------------------- DEALING FIFTH STREET  ----")
                                pokerTable.dealing(-999, -999, -999, -999, -999)
                            ElseIf pokerTable.numCardsOut = 5 Then
                                printLog("-------------------------------- DEALING SIXTH STREET  ----")
                                pokerTable.dealing(-999, -999, -999, -999, -999)
                            ElseIf pokerTable.numCardsOut = 6 Then
                                printLog("--------------------------------------- DEALING RIVER  ----")
                                pokerTable.dealing(-999, -999, -999, -999, -999)
                            End If
                        ElseIf f_gameType = gameTypes.TexasHoldem Then
                            ' Hold'em counts: 0 deals hole cards, 2 (two hole cards) brings the
                            ' three-card flop, 5 the turn, 6 the river.
                            If pokerTable.numCardsOut = 0 Then
                                printLog("---------------------------------------------- HOLE CARDS ----")
                                pokerTable.dealing(-999, -999, -999, -999, -999)
                            ElseIf pokerTable.numCardsOut = 2 Then
                                printLog("-------------------------------------------------- FLOP ----  " & cardNumbersToCodes(f_commcard1) & " " & cardNumbersToCodes(f_commcard2) & " " & cardNumbersToCodes(f_commcard3))
                                pokerTable.dealing(f_commcard1, f_commcard2, f_commcard3, -999, -999)
                            ElseIf pokerTable.numCardsOut = 5 Then
                                printLog("------------------------------------------------- TURN  ----  " & cardNumbersToCodes(f_commcard4))
                                pokerTable.dealing(f_commcard4, -999, -999, -999, -999)
                            ElseIf pokerTable.numCardsOut = 6 Then
                                printLog("------------------------------------------------ RIVER  ----  " & cardNumbersToCodes(f_commcard5))
                                pokerTable.dealing(f_commcard5, -999, -999, -999, -999)
                            End If
                        Else
                            ' Ohama is the only variant that ends with 4 cards each for everybody then go to flop, still four cards ==> turn ==>river
                            If pokerTable.numCardsOut = 0 Then
                                printLog("---------------------------------------------- HOLE CARDS ----")
                                pokerTable.dealing(-999, -999, -999, -999, -999)
                            ElseIf pokerTable.numCardsOut = 4 Then
                                printLog("-------------------------------------------------- FLOP ----  " & cardNumbersToCodes(f_commcard1) & " " & cardNumbersToCodes(f_commcard2) & " " & cardNumbersToCodes(f_commcard3))
                                pokerTable.dealing(f_commcard1, f_commcard2, f_commcard3, -999, -999)
                            ElseIf pokerTable.numCardsOut = 7 Then
                                printLog("------------------------------------------------- TURN  ----  " & cardNumbersToCodes(f_commcard4))
                                pokerTable.dealing(f_commcard4, -999, -999, -999, -999)
                            ElseIf pokerTable.numCardsOut = 8 Then
                                printLog("------------------------------------------------ RIVER  ----  " & cardNumbersToCodes(f_commcard5))
                                pokerTable.dealing(f_commcard5, -999, -999, -999, -999)
                            End If
                        End If


                    Case gameActions.wins
                        s = playerName & " wins " & valueToMoney(value)
                        ' Pot origin is named only when the table has more than one pot and the
                        ' parser recorded a side pot being won.
                        If pokerTable.numberOfPots > 1 And f_highestPotNumberWonFrom > 0 Then
                            If pot > 0 Then s = s & " from side pot #" & pot Else s = s & " from main pot"
                        End If
                        printLog(s)

                        ' Mark winning cards so easy to see
                        '-------------------------------
                        If f_numOfWinners = 1 Then
                            ' If an earlier wins action exists the loop exits with k at or below
                            ' f_actions_pointer - 1; otherwise it finishes with k =
                            ' f_actions_pointer. With the pointer at 1 the loop body never runs
                            ' and k = 1, which still counts as first.
                            For k = 1 To f_actions_pointer - 1
                                If f_actions(k).action = gameActions.wins Then Exit For ' exit on first win by any player
                            Next k
                            If k > f_actions_pointer - 1 Then
                                pokerTable.markWinningCards(playerName)
                            End If
                        End If

                        pokerTable.playerWin(playerName, value, pot)
                    Case gameActions.shows
                        ' The shown cards come from the seat arrays filled by the parser, not from
                        ' the action itself.
                        k = nameToSeat(playerName)

                        ' Seven cards are listed for stud, two for hold'em, four for any other
                        ' game type.
                        If f_gameType = gameTypes.SevenStud Then
                            commText = cardNumbersToCodes(f_seatCard1(k)) & " " & cardNumbersToCodes(f_seatCard2(k)) & " " & cardNumbersToCodes(f_seatCard3(k)) & " " & _
                                         cardNumbersToCodes(f_seatCard4(k)) & " " & cardNumbersToCodes(f_seatCard5(k)) & " " & cardNumbersToCodes(f_seatCard6(k)) & " " & cardNumbersToCodes(f_seatCard7(k))
                        ElseIf f_gameType = gameTypes.TexasHoldem Then
                            commText = cardNumbersToCodes(f_seatCard1(k)) & " " & cardNumbersToCodes(f_seatCard2(k))
                        Else
                            commText = cardNumbersToCodes(f_seatCard1(k)) & " " & cardNumbersToCodes(f_seatCard2(k)) & " " & cardNumbersToCodes(f_seatCard3(k)) & " " & cardNumbersToCodes(f_seatCard4(k))
                        End If
                        printLog(playerName & " shows " & commText)
                        pokerTable.playerShows(playerName)
                    Case gameActions.mucks
                        printLog(playerName & " mucks ")
                        pokerTable.playerMuck(playerName)
                    Case gameActions.uncalledBetsReturned
                        printLog("Returned uncalled bets " & valueToMoney(value) & " to " & playerName)
                        ' Int is applied to the Long amount before it is handed to the table.
                        pokerTable.uncalledBetsReturned(playerName, Int(value))
                    Case gameActions.cmd_textComment ' stops play and shows message window
                        ' The comment text goes in the comment box and play pauses until the user
                        ' resumes.
                        txtComments.Text = commText
                        messageWindowVisible(True)
                        stopPlay()
                    Case gameActions.cmd_messageBox ' stops play and displays the message
                        stopPlay()
                        displayMessage(commText)
                End Select

                ' Collect rake...
                '-----------------
                If f_actions_pointer = f_actions.Count Then
                    pokerTable.collectRemainingRake(f_rake)
                    If f_rake > 0 Then
                        printLog("Rake: " & valueToMoney(f_rake))
                    End If

                    ' On the last game the status becomes 3 and replay stops; otherwise it becomes
                    ' 2 so the next tick loads the next hand.
                    If gameID.isLastGame Then
                        printLog("--------------------------------------------- END OF FILE ----")
                        stopPlay()
                        setPlayStatus(3)
                    Else
                        printLog("--------------------------------------------- END OF GAME ----")
                        ' The setting either pauses between hands or waits one second before
                        ' continuing.
                        If My.Settings.stopBetweenHands Then
                            stopPlay()
                        Else
                            waitTime(1000)
                        End If
                        setPlayStatus(2)
                    End If
                End If

                '----------------------------------------------------------------
                ' Save the screen
                '----------------------------------------------------------------
                f_actions(f_actions_pointer).screennumber = pokerTable.saveScreen()
            End If
        End If

        ' Cleared only at the end, so the guard spans the whole action including any wait.
        flagPlayTimerWorking = False
    End Sub


    '**********************
    ' * conversion section
    '**********************

    Function cardNumbersToCodes(ByVal num As Integer) As String
        If ((num < 0) Or (num > 51)) Then
            cardNumbersToCodes = "??"
        Else
            ' Rank is num Mod 13 and suit is the integer part of num / 13. Example: 25 gives 25
            ' Mod 13 = 12, so position 13 "A", and Int(25 / 13 + 1) = 2, so "d", giving "Ad".
            cardNumbersToCodes = Mid$("23456789TJQKA", ((num Mod 13) + 1), 1) & Mid$("hdsc", Int((num / 13) + 1), 1)
        End If
    End Function

    ''' <summary>
    ''' Returns the first index in f_seatNames holding exactly this name, searching from index 0, or
    ''' -1 when none matches.
    ''' </summary>
    Function nameToSeat(ByVal name As String) As Integer
        Dim j As Integer
        For j = 0 To UBound(f_seatNames)
            If f_seatNames(j) = name Then
                Return (j)
            End If
        Next j
        Return (-1)
    End Function

    ''' <summary>
    ''' Prefixes the hand's currency symbol to the formatted amount.
    ''' </summary>
    Function valueToMoney(ByVal v As Long) As String
        Return f_currency & valueToMoney_NoCurrencySymbol(v)
    End Function
    Function valueToMoney_NoCurrencySymbol(ByVal v As Long) As String
        ' Amounts are in hundredths: 200 gives "2" with no decimals, while 150 gives "1.50" and 5
        ' gives "0.05". Formatting follows the current culture's decimal separator.
        If v Mod 100 = 0 Then
            Return (v / 100).ToString
        Else
            Return (v / 100).ToString("0.00")
        End If
    End Function

    '**********************************
    ' * used by this form
    '**********************************

    Sub printLog(ByVal nxtLine As String)
        ' Appends a line to the on-screen log and selects it so the newest line stays in view.
        With lstLogg
            ' Keep only the last lines so the log is not overloaded
            While .Items.Count > 100
                .Items.RemoveAt(0)
            End While

            ' Write text
            .Items.Add(nxtLine)
            .SelectedIndex = .Items.Count - 1
        End With
    End Sub

    ''' <summary>
    ''' Turns each "&lt;br&gt;" in action text into a line break before showing it in a message box.
    ''' </summary>
    Sub displayMessage(ByVal msg As String)
        msg = Replace(msg, "<br>", vbCrLf)
        MsgBox(msg)
    End Sub


    '**********************************
    ' * File menu opening different casinos hh-folder
    '**********************************

    Private Sub ToolStripMenuItem2_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles ToolStripMenuItem2.Click
        openHHCasino(2)
    End Sub
    Private Sub ToolStripMenuItem3_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles ToolStripMenuItem3.Click
        openHHCasino(3)
    End Sub
    Private Sub ToolStripMenuItem4_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles ToolStripMenuItem4.Click
        openHHCasino(4)
    End Sub
    Private Sub ToolStripMenuItem5_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles ToolStripMenuItem5.Click
        openHHCasino(5)
    End Sub
    Private Sub ToolStripMenuItem6_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles ToolStripMenuItem6.Click
        openHHCasino(6)
    End Sub
    Private Sub ToolStripMenuItem7_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles ToolStripMenuItem7.Click
        openHHCasino(7)
    End Sub
    Private Sub ToolStripMenuItem8_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles ToolStripMenuItem8.Click
        openHHCasino(8)
    End Sub
    Private Sub ToolStripMenuItem9_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles ToolStripMenuItem9.Click
        openHHCasino(9)
    End Sub
    Private Sub ToolStripMenuItem10_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles ToolStripMenuItem10.Click
        openHHCasino(10)
    End Sub
    Private Sub ToolStripMenuItem11_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles ToolStripMenuItem11.Click
        openHHCasino(11)
    End Sub
    Private Sub ToolStripMenuItem12_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles ToolStripMenuItem12.Click
        openHHCasino(12)
    End Sub
    Private Sub ToolStripMenuItem13_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles ToolStripMenuItem13.Click
        openHHCasino(13)
    End Sub
    Private Sub ToolStripMenuItem14_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles ToolStripMenuItem14.Click
        openHHCasino(14)
    End Sub
    Private Sub ToolStripMenuItem15_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles ToolStripMenuItem15.Click
        openHHCasino(15)
    End Sub
    Private Sub ToolStripMenuItem16_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles ToolStripMenuItem16.Click
        openHHCasino(16)
    End Sub
    Private Sub ToolStripMenuItem17_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles ToolStripMenuItem17.Click
        openHHCasino(17)
    End Sub
    Private Sub ToolStripMenuItem18_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles ToolStripMenuItem18.Click
        openHHCasino(18)
    End Sub
    Private Sub ToolStripMenuItem19_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles ToolStripMenuItem19.Click
        openHHCasino(19)
    End Sub
    Private Sub ToolStripMenuItem20_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles ToolStripMenuItem20.Click
        openHHCasino(20)
    End Sub
    Private Sub ToolStripMenuItem21_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles ToolStripMenuItem21.Click
        openHHCasino(21)
    End Sub
    Private Sub ToolStripMenuItem22_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles ToolStripMenuItem22.Click
        openHHCasino(22)
    End Sub
    Private Sub ToolStripMenuItem23_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles ToolStripMenuItem23.Click
        openHHCasino(23)
    End Sub
    Private Sub ToolStripMenuItem24_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles ToolStripMenuItem24.Click
        openHHCasino(24)
    End Sub
    Private Sub ToolStripMenuItem25_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles ToolStripMenuItem25.Click
        openHHCasino(25)
    End Sub
    Private Sub ToolStripMenuItem26_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles ToolStripMenuItem26.Click
        openHHCasino(26)
    End Sub
    Private Sub ToolStripMenuItem27_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles ToolStripMenuItem27.Click
        openHHCasino(27)
    End Sub
    Private Sub ToolStripMenuItem28_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles ToolStripMenuItem28.Click
        openHHCasino(28)
    End Sub
    Private Sub ToolStripMenuItem29_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles ToolStripMenuItem29.Click
        openHHCasino(29)
    End Sub
    Private Sub ToolStripMenuItem30_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles ToolStripMenuItem30.Click
        openHHCasino(30)
    End Sub
    Private Sub ToolStripMenuItem31_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles ToolStripMenuItem31.Click
        openHHCasino(31)
    End Sub
    Private Sub ToolStripMenuItem32_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles ToolStripMenuItem32.Click
        openHHCasino(32)
    End Sub

    ''' <summary>
    ''' Stops replay and opens the folder stored in the Tag of the chosen drop-down item; idx - 2
    ''' maps items 2 to 32 onto drop-down positions 0 to 30, and the Tag must hold a string.
    ''' </summary>
    Private Sub openHHCasino(ByVal idx As Integer)
        stopPlay()
        If hh.openFile(CType(OpenFromCasinoFolderToolStripMenuItem.DropDownItems(idx - 2).Tag, String)) = True Then
            ' The game list is rebuilt only when the file opened and tab 0 is active.
            If activeTab = 0 Then findGames()
        End If
    End Sub

    ''' <summary>
    ''' Runs one-time setup only when the marker file "1.dat" exists in the application folder.
    ''' </summary>
    Private Sub firstRun()
        Dim firstRunFileName As String
        Dim fa As FileAssociation
        Dim ex As Exception

        firstRunFileName = appPath & "1.dat"

        ' Continue if file is found
        If My.Computer.FileSystem.FileExists(firstRunFileName) = False Then Exit Sub
        Try
            ' The marker is deleted before any setup, so the setup runs at most once; if the
            ' delete fails the setup is skipped entirely and left for a later start.
            My.Computer.FileSystem.DeleteFile(firstRunFileName)
        Catch ex
            Exit Sub
        End Try

        ' Create file association
        fa = New FileAssociation
        ' Registers the .prp extension so opening such a file runs the program with the file path,
        ' quoted, as its argument.
        With fa
            .Extension = "prp"
            .ContentType = "Poker Replayer"
            .FullName = "Poker Replayer Hand History"
            .ProperName = "prp File"
            .AddCommand("open", """" & appPath & "pokerreplayer.exe"" ""%1""")
            .Create()
        End With

        ' Create first 4 items in 'Recent files' in menu
        With My.Settings
            ' Resets the recent-file list to the bundled sample plus three empty slots, then
            ' rebuilds the menu from it.
            .file1 = appPath & "sample.prp"
            .file2 = ""
            .file3 = ""
            .file4 = ""
        End With
        populateRecentFileMenu()
    End Sub


    '*****************************************
    'crypting data
    'Encoding:
    '<hidehh>[password]<endofpassword>[hh]
    '<showhh>[password]<endofpassword>[hh]
    '*****************************************

    Private Sub hh_request_savePRPFile(ByVal fileName As String, ByVal crypted As Boolean, ByVal password As String, ByRef hhText As String) Handles hh.request_savePRPFile
        Dim s As String
        Dim output As String

        ' Any runtime error in the method jumps to L1, which shows a single error message.
        On Error GoTo L1

        'Create text file
        '------------------
        output = ""
        ' A password made only of spaces counts as no password, so the plain branch is taken
        ' unless crypted is set.
        password = Trim(password)
        Using SW As System.IO.StreamWriter = System.IO.File.CreateText(fileName)
            ' Encryption happens when crypted is set or a password is given; the header line then
            ' ends in "protected".
            If crypted = True Or password <> "" Then
                'Crypt
                '--------
                SW.WriteLine("generator pokerreplayer " & versionLong & " protected")
                SW.WriteLine(getPrpFileData)
                SW.WriteLine("------------------------------------------")
                s = "<hidehh>"
                ' The tag shows whether the history is hidden or shown, stored ahead of the
                ' password and the "<endofpassword>" marker, and all of it is encrypted together
                ' with the history.
                If crypted = False Then s = "<showhh>"

                Dim cryp As New cryptation
                ' Encrypt fills output through its second argument; a False result goes to the
                ' same error message as a runtime error.
                If cryp.Encrypt(s & password & "<endofpassword>" & hhText, output) = False Then
                    GoTo L1
                End If
                SW.WriteLine(output)
            Else
                'Don't crypt
                '-------------
                SW.WriteLine("generator pokerreplayer " & versionLong)
                SW.WriteLine(getPrpFileData)
                SW.WriteLine("------------------------------------------")
                SW.WriteLine(hhText)
            End If
            SW.Close()
        End Using
        ' Exits on success so the error message below is reached only through a jump to L1.
        Exit Sub
L1:
        MsgBox("Error while saving file", vbExclamation, "Poker Replayer")

    End Sub

End Class
