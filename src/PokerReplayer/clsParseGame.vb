''' <summary>
''' Hands each line of one hand to the parser of its site and completes the game data that the
''' replay reads. Call newHand, then parse for each line of the hand, then endHand.
''' </summary>
Public Class clsParseGame
    Dim partyPoker As New clsParsePartyPoker
    Dim interPoker As New clsParseInterPoker
    Dim b2b As New clsParseB2B
    Dim parser As Object            ' the parser of the hand's site
    Dim lastLineWasComment As Boolean

    ' casino is the site number from clsGameIDHandler.
    Public Sub newHand(ByVal casino As Integer)
        gameDataClear()
        lastLineWasComment = False
        If casino = casinos.partypoker Then
            parser = partyPoker
        ElseIf casino = casinos.b2b Then
            parser = b2b
        Else
            parser = interPoker
        End If
        parser.initParse()
    End Sub

    Public Sub parse(ByVal nline As String)
        Dim i As Integer
        Dim key As String

        ' A ">>>" line (spaces aside) is a comment; comment lines that follow it join it.
        i = commentStart(nline)
        If i > 0 Then
            If lastLineWasComment Then
                f_actions(f_actions.Count).txt = f_actions(f_actions.Count).txt & vbCrLf & Trim(Mid(nline, i))
            Else
                addToActions(gameActions.cmd_textComment, "", 0, 0, Trim(Mid(nline, i)))
                lastLineWasComment = f_actions(f_actions.Count).action = gameActions.cmd_textComment
            End If
            Exit Sub
        End If
        lastLineWasComment = False

        ' Other ">>" lines are the file's header lines, read by clsGameIDHandler.
        If Left(Trim(nline), 2) = ">>" Then
            i = InStr(nline, "=")
            key = Replace(LCase(Left(nline, i)), " ", "")
            If key = ">>msgbox=" Then addToActions(gameActions.cmd_messageBox, "", 0, 0, Mid(nline, i + 1))
            Exit Sub
        End If

        If parser Is interPoker Then nline = Replace(nline, "*", "-")
        parser.parse(nline)
    End Sub

    Public Sub endHand()
        Dim i, seat As Integer

        parser.endParse()

        ' Seated players who act, or whose cards are known, are in the hand.
        For seat = 1 To 10
            If f_seatNames(seat) <> "" Then
                f_seatIsPlaying(seat) = f_seatCard1(seat) >= 0
                If f_numOfSeats < seat Then f_numOfSeats = seat
            End If
        Next
        For i = 1 To f_actions.Count
            seat = playerSeat(f_actions(i).name)
            If seat > 0 Then f_seatIsPlaying(seat) = True
        Next

        ' The table takes the ante from every player at once, so one postsAnte action is kept.
        i = 1
        Do While i <= f_actions.Count
            If f_actions(i).action = gameActions.postsAnte Then
                If f_ante = 0 Then
                    f_ante = f_actions(i).money
                    i += 1
                Else
                    deleteAction(i)
                End If
            Else
                i += 1
            End If
        Loop

        Call addHoleCardsDealing()
        Call totalsToAmountsAdded()

        ' Winners and the highest pot won from.
        Dim winners As New Collection
        For i = 1 To f_actions.Count
            If f_actions(i).action = gameActions.wins Then
                If Not winners.Contains(LCase(f_actions(i).name)) Then winners.Add(f_actions(i).name, LCase(f_actions(i).name))
                If f_actions(i).pot > f_highestPotNumberWonFrom Then f_highestPotNumberWonFrom = f_actions(i).pot
            End If
        Next
        f_numOfWinners = winners.Count
    End Sub

    ' The position of the text after ">>>" when the line is a comment, else 0.
    Private Function commentStart(ByVal nline As String) As Integer
        Dim n As Integer = 0
        For i As Integer = 1 To Len(nline)
            If Mid(nline, i, 1) = ">" Then
                n += 1
                If n = 3 Then Return i + 1
            ElseIf Mid(nline, i, 1) <> " " Then
                Return 0
            End If
        Next
        Return 0
    End Function

    ' Where the lines give no dealing before the first action that is not a blind, ante or comment,
    ' the hole cards are dealt right before it.
    Private Sub addHoleCardsDealing()
        For i As Integer = 1 To f_actions.Count
            Select Case f_actions(i).action
                Case gameActions.dealing
                    Exit Sub
                Case gameActions.smallBlind, gameActions.bigBlind, gameActions.bigBlindPlusDead, gameActions.postsAnte, gameActions.cmd_textComment
                Case Else
                    addToActionsBefore(i, gameActions.dealing)
                    Exit Sub
            End Select
        Next
        If f_actions.Count > 0 Then addToActionsBefore(f_actions.Count + 1, gameActions.dealing)
    End Sub

    ' Raises, calls and all-ins given as the player's total in the betting round become the
    ' amount added, less what that player has already put in during the round. A round ends at
    ' each dealing after the hole cards, so the blinds count in the first.
    Private Sub totalsToAmountsAdded()
        Dim putIn As New Dictionary(Of String, Long)
        Dim numOfDealings As Integer = 0
        Dim name As String
        Dim money As Long

        For i As Integer = 1 To f_actions.Count
            name = LCase(f_actions(i).name)
            money = f_actions(i).money
            If Not putIn.ContainsKey(name) Then putIn(name) = 0
            Select Case f_actions(i).action
                Case gameActions.dealing
                    numOfDealings += 1
                    If numOfDealings > 1 Then putIn.Clear()
                Case gameActions.raises_totalAmountOwnStack
                    f_actions(i).action = gameActions.rasies_amountAddedToOwnStack
                    f_actions(i).money = money - putIn(name)
                    putIn(name) = money
                Case gameActions.calls_totalAmountOwnStack
                    f_actions(i).action = gameActions.calls_amountAddedToOWnStack
                    f_actions(i).money = money - putIn(name)
                    putIn(name) = money
                Case gameActions.allin_totalAmountOwnStack
                    f_actions(i).action = gameActions.allin_amountAddedToOWnStack
                    f_actions(i).money = money - putIn(name)
                    putIn(name) = money
                Case gameActions.smallBlind, gameActions.bigBlind, gameActions.bigBlindPlusDead, gameActions.bets, _
                     gameActions.calls_amountAddedToOWnStack, gameActions.rasies_amountAddedToOwnStack, _
                     gameActions.allin_amountAddedToOWnStack, gameActions.bringsIn, gameActions.Completes
                    putIn(name) += money
            End Select
        Next
    End Sub

End Class
