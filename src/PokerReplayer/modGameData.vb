''' <summary>
''' Holds the state of one hand in module-wide fields: table and game settings, per-seat names,
''' starting chips and cards, the community cards, and an ordered list of actions. gameDataClear
''' resets all of it before the next hand is filled in. The seat arrays are read and cleared only at
''' indexes 1 to 10, so index 0 is left alone. Actions are clsAction records in a 1-based VB
''' Collection capped at 300. addToActions appends and stamps currentLineNum. The insert routines
''' copy the first action's line number, so at least one action must already be held before they are
''' called. playerSeat maps a player name back to a seat index.
''' </summary>
Module modGameData
    '-- things from game -----------------------
    Public f_currency As String
    Public f_numOfSeats As Integer
    ''' <summary>
    ''' Declared with upper bound 10, so each seat array has 11 elements; only 1 to 10 are used.
    ''' </summary>
    Public f_seatNames(10) As String
    Public f_seatMoney(10) As Long  '-- first money
    Public f_seatIsPlaying(10) As Boolean  '-- are they playing
    Public f_ante As Long
    '-- cards
    Public f_seatCard1(10) As Integer
    Public f_seatCard2(10) As Integer
    Public f_seatCard3(10) As Integer
    Public f_seatCard4(10) As Integer   '-- omaha
    Public f_seatCard5(10) As Integer   '-- omaha
    Public f_seatCard6(10) As Integer   '-- omaha and 7stud
    Public f_seatCard7(10) As Integer   '-- 7stud
    Public f_commcard1 As Integer
    Public f_commcard2 As Integer
    Public f_commcard3 As Integer
    Public f_commcard4 As Integer
    Public f_commcard5 As Integer

    '-- other things -----------------------
    Public f_tableName As String
    Public f_smallBlind As Long         '-- for cash games. tournies, limit game
    Public f_bigBlind As Long           '-- for cash games. tournies, limit game
    Public f_heroName As String
    Public f_timeYear As Integer
    Public f_timeMonth As Integer
    Public f_timeDay As Integer
    Public f_timeHour As Integer
    Public f_timeMinute As Integer
    Public f_timeSecond As Integer
    Public f_timeZone As String
    Public f_limit As String
    Public f_gameType As gameTypes
    Public f_gameID As String
    Public f_buttonPos As Integer
    Public f_rake As Long
    Public f_numOfWinners As Integer    '-- can be both one and more than one

    Public Sub gameDataClear()
        f_currency = ""
        f_numOfSeats = 0
        f_tableName = ""
        f_smallBlind = 0
        f_bigBlind = 0
        f_heroName = ""
        f_timeYear = 0
        f_timeMonth = 0
        f_timeDay = 0
        f_timeHour = 0
        f_timeMinute = 0
        f_timeSecond = 0
        f_timeZone = ""
        f_limit = ""
        f_gameType = gameTypes.unknown
        f_gameID = ""
        f_buttonPos = 0
        ' f_rake is the only money field cleared to -1, which keeps the cleared state distinct
        ' from a recorded rake of 0.
        f_rake = -1
        f_numOfWinners = 0
        f_tableType = 0
        f_ante = 0
        f_highestPotNumberWonFrom = 0
        Dim a As Integer
        ' The loop starts at 1, so index 0 of the seat arrays keeps whatever value it had.
        For a = 1 To 10
            f_seatNames(a) = ""
            f_seatMoney(a) = 0
            f_seatIsPlaying(a) = False
            f_seatCard1(a) = -1
            f_seatCard2(a) = -1
            f_seatCard3(a) = -1
            f_seatCard4(a) = -1
            f_seatCard5(a) = -1
            f_seatCard6(a) = -1
            f_seatCard7(a) = -1
        Next
        f_commcard1 = -1
        f_commcard2 = -1
        f_commcard3 = -1
        f_commcard4 = -1
        f_commcard5 = -1
        ' Collection.Clear empties the action list, which also resets the 300-item cap count.
        f_actions.Clear()
    End Sub

    Public f_tableType As Integer
    Public f_highestPotNumberWonFrom As Integer


    ''' <summary>
    ''' Items come back from Item() as Object, and their members are reached by late binding. That
    ''' is why the mixed-case .linenumber in the insert routines still resolves.
    ''' </summary>
    Public f_actions As New Collection
    ''' <summary>
    ''' Once 300 actions are held, all three add routines return without adding and without
    ''' signalling it.
    ''' </summary>
    Private Const MAXNUMACTIONS As Integer = 300

    Public Enum gameActions As Integer
        smallBlind
        bigBlind
        bigBlindPlusDead
        calls_amountAddedToOWnStack
        calls_totalAmountOwnStack
        checks
        raises_totalAmountOwnStack
        rasies_amountAddedToOwnStack
        folds
        bets
        allin_amountAddedToOWnStack   '-- not sure if it is different in the system
        allin_totalAmountOwnStack   '-- not sure if it is different in the system
        postsAnte
        bringsIn
        Completes   '-- completes the small bet to the limit set by the big bet
        disconnected
        leftTable
        noRespond
        reconnected
        chats
        shows
        mucks
        wins
        winSplit
        uncalledBetsReturned
        dealing
        bettingCapped
        cmd_textComment
        cmd_messageBox
    End Enum

    ''' <summary>
    ''' pot is an Integer while money is a Long. No routine here sets screenNumber.
    ''' </summary>
    Private Class clsAction
        Public action As gameActions
        Public name As String = ""
        Public money As Long = 0
        Public pot As Integer = 0
        Public txt As String = ""
        Public lineNumber As Integer = 0
        Public screenNumber As Integer = 0
    End Class

    ''' <summary>
    ''' Only addToActions reads this value, so the caller must set it before each append.
    ''' </summary>
    Public currentLineNum As Integer
    Public Sub addToActions(ByVal action As gameActions, _
                            Optional ByVal name As String = "", _
                            Optional ByVal money As Long = 0, _
                            Optional ByVal pot As Integer = 0, _
                            Optional ByVal txt As String = "")

        '-- always add to the end of the collection

        If f_actions.Count >= MAXNUMACTIONS Then Exit Sub
        ' Each call creates a new clsAction, so no two positions share an object.
        Dim a As New clsAction
        With a
            .action = action
            .name = name
            .money = money
            .pot = pot
            .txt = txt
            .lineNumber = currentLineNum
        End With
        f_actions.Add(a)
    End Sub
    Public Sub addToBeginningOfActions(ByVal action As gameActions, _
                            Optional ByVal name As String = "", _
                            Optional ByVal money As Long = 0, _
                            Optional ByVal pot As Integer = 0, _
                            Optional ByVal txt As String = "")

        '-- always add to the beginning of the collection

        If f_actions.Count >= MAXNUMACTIONS Then Exit Sub
        ' Item(1) is read unconditionally, so an empty collection fails here rather than
        ' inserting.
        Dim a As New clsAction
        With a
            .action = action
            .name = name
            .money = money
            .pot = pot
            .txt = txt
            '-- copy the line number from the game start
            .lineNumber = f_actions.Item(1).linenumber
        End With
        '-- hithack for the special case where the first action is command text comment,
        '   then preceed this new action with the command text comment
        If f_actions.Count >= 2 Then
            ' When at least two actions are held and the first is cmd_textComment, the new action
            ' goes at position 2, behind the comment. For example, [comment, blind] becomes
            ' [comment, new, blind]. With only one action, the new one goes first even if that
            ' action is a comment.
            If f_actions.Item(1).action = gameActions.cmd_textComment Then
                f_actions.Add(a, , 2)
                Exit Sub
            End If
        End If
        ' Before position 1 makes the new action the first item.
        f_actions.Add(a, , 1)
    End Sub
    Public Sub addToActionsBefore(ByVal beforeLine As Integer, _
                                  ByVal action As gameActions, _
                            Optional ByVal name As String = "", _
                            Optional ByVal money As Long = 0, _
                            Optional ByVal pot As Integer = 0, _
                            Optional ByVal txt As String = "")

        If f_actions.Count >= MAXNUMACTIONS Then Exit Sub
        Dim a As New clsAction
        With a
            .action = action
            .name = name
            .money = money
            .pot = pot
            .txt = txt
            '-- copy the line number from the game start
            .lineNumber = f_actions.Item(1).linenumber
        End With

        ' beforeLine is a 1-based position. With 5 actions, beforeLine 3 makes the new action item
        ' 3 and shifts the rest down. beforeLine 6 or more appends it.
        If beforeLine <= f_actions.Count Then
            f_actions.Add(a, , beforeLine)
        Else
            f_actions.Add(a)
        End If
    End Sub
    Public Sub deleteAction(ByVal lineNum As Integer)
        ' Out-of-range positions are ignored, so a stale index removes nothing.
        If lineNum < 1 Or lineNum > f_actions.Count Then Exit Sub
        f_actions.Remove(lineNum)
    End Sub
    Public Sub swapActions(ByVal line1 As Integer, ByVal line2 As Integer)
        '-- swapping two lines in the collection
        Dim a As New clsAction

        '-- first make a copy of the first line
        With a
            ' The routine swaps by copying six fields between the two existing objects rather than
            ' moving the objects. screenNumber stays with its position. Neither index is
            ' range-checked.
            .action = f_actions.Item(line1).action
            .name = f_actions.Item(line1).name
            .money = f_actions.Item(line1).money
            .pot = f_actions.Item(line1).pot
            .txt = f_actions.Item(line1).txt
            .lineNumber = f_actions.Item(line1).lineNumber
        End With

        '-- then copy the secound line to the first line
        With f_actions.Item(line1)
            .action = f_actions.Item(line2).action
            .name = f_actions.Item(line2).name
            .money = f_actions.Item(line2).money
            .pot = f_actions.Item(line2).pot
            .txt = f_actions.Item(line2).txt
            .lineNumber = f_actions.Item(line2).lineNumber
        End With

        '-- and then copy the copy to the second line
        With f_actions.Item(line2)
            .action = a.action
            .name = a.name
            .money = a.money
            .pot = a.pot
            .txt = a.txt
            .lineNumber = a.lineNumber
        End With
    End Sub

    ''' <summary>
    ''' The comparison ignores case and returns the first matching seat from 1 to 10, or 0 when
    ''' there is no match. Because an empty name returns 0 first, it never matches a cleared seat's
    ''' "".
    ''' </summary>
    Public Function playerSeat(ByVal pName As String) As Integer
        If pName = "" Then Return 0
        Dim i As Integer
        For i = 1 To 10
            If LCase(f_seatNames(i)) = LCase(pName) Then Return i
        Next
        Return 0
    End Function

    ''' <summary>
    ''' f_tableType is stored as a plain Integer, so these values are assigned and compared as
    ''' numbers: unknown is 0, cashGame 1 and Tournament 2.
    ''' </summary>
    Public Enum tableTypes As Integer
        unknown
        cashGame
        Tournament
    End Enum

    ''' <summary>
    ''' gameDataClear does not touch these defaults, so they survive from hand to hand.
    ''' </summary>
    Public default_Hero As String
    Public default_TableSize As Integer

End Module
