''' <summary>
''' Hold'em odds for cntlOddsCalculator. Cards are given as codes such as "Ah", "Td" or "2c" and
''' numbered like cntlOddsCalculator.cardNumToCode: suit index in "hdsc" times 13 plus rank index
''' in "23456789TJQKA". eval deals the unknown board and player cards from the rest of the deck,
''' every deal when they are few and RANDOM_DEALS random deals when they are many, and ranks each
''' player's best five of seven with ClassLibrary1's clsEvaluateHands.
''' </summary>
Public Class clsOdds
    Const MAX_EXACT_DEALS As Integer = 20000
    Const RANDOM_DEALS As Integer = 10000

    Dim evaluator As New ClassLibrary1.clsEvaluateHands
    Dim numOfPlayers As Integer
    Dim playerCards(,) As Integer       ' (player, 0 to 1), -1 for a card not known
    Dim boardCards As New List(Of Integer)
    Dim deadCards As New List(Of Integer)
    Dim wins(), ties(), loses(), equities() As Double
    Dim numOfDeals As Double

    Public Sub init()
        numOfPlayers = 0
        playerCards = New Integer(0, 1) {}
        boardCards.Clear()
        deadCards.Clear()
        numOfDeals = 0
    End Sub

    Public Sub setNumOfPlayers(ByVal n As Integer)
        numOfPlayers = n
        playerCards = New Integer(n, 1) {}
        For p As Integer = 0 To n
            playerCards(p, 0) = -1 : playerCards(p, 1) = -1
        Next
    End Sub

    ''' <summary>
    ''' Players are numbered from 1. An empty code is a card not known.
    ''' </summary>
    Public Sub addPlayer(ByVal n As Integer, ByVal card1 As String, ByVal card2 As String)
        playerCards(n, 0) = codeToCard(card1)
        playerCards(n, 1) = codeToCard(card2)
    End Sub

    ''' <summary>
    ''' Each string may hold several codes separated by spaces.
    ''' </summary>
    Public Sub setBoard(ByVal b1 As String, ByVal b2 As String, ByVal b3 As String, ByVal b4 As String, ByVal b5 As String)
        boardCards = codesToCards(b1 & " " & b2 & " " & b3 & " " & b4 & " " & b5)
    End Sub

    Public Sub setDeadCards(ByVal codes As String)
        deadCards = codesToCards(codes)
    End Sub

    Public Sub eval()
        Dim deck As New List(Of Integer)
        Dim slots As New List(Of Integer)   ' the groups the unknown cards go to: 0 board, p player p
        Dim p, c As Integer

        wins = New Double(numOfPlayers) {} : ties = New Double(numOfPlayers) {}
        loses = New Double(numOfPlayers) {} : equities = New Double(numOfPlayers) {}
        numOfDeals = 0

        For c = 0 To 51
            If Not isKnown(c) Then deck.Add(c)
        Next
        For c = boardCards.Count To 4
            slots.Add(0)
        Next
        For p = 1 To numOfPlayers
            If playerCards(p, 0) < 0 Then slots.Add(p)
            If playerCards(p, 1) < 0 Then slots.Add(p)
        Next
        If slots.Count > deck.Count Then Exit Sub

        Dim dealt(slots.Count - 1) As Integer
        If countDeals(slots, deck.Count) <= MAX_EXACT_DEALS Then
            dealAll(slots, deck, dealt, 0, New Boolean(deck.Count - 1) {})
        Else
            Dim rnd As New Random
            Dim i, j, tmp As Integer
            For d As Integer = 1 To RANDOM_DEALS
                ' The first slots.Count places of a partly shuffled deck are the deal.
                For i = 0 To slots.Count - 1
                    j = rnd.Next(i, deck.Count)
                    tmp = deck(i) : deck(i) = deck(j) : deck(j) = tmp
                    dealt(i) = deck(i)
                Next
                scoreDeal(slots, dealt)
            Next
        End If
    End Sub

    ''' <summary>
    ''' Fractions of the deals: won alone, lost, tied, and equity, which is won alone plus each
    ''' tie's share.
    ''' </summary>
    Public Sub getPlayerWins(ByVal n As Integer, ByRef win As Double, ByRef lose As Double, ByRef tie As Double, ByRef equity As Double)
        win = 0 : lose = 0 : tie = 0 : equity = 0
        If numOfDeals = 0 Or n < 1 Or n > numOfPlayers Then Exit Sub
        win = wins(n) / numOfDeals
        lose = loses(n) / numOfDeals
        tie = ties(n) / numOfDeals
        equity = equities(n) / numOfDeals
    End Sub

    ' Every deal once: within one group (the board, or one player's two cards) the cards are taken
    ' in deck order, so no deal is counted twice.
    Private Sub dealAll(ByVal slots As List(Of Integer), ByVal deck As List(Of Integer), ByVal dealt() As Integer, ByVal slot As Integer, ByVal used() As Boolean)
        If slot = slots.Count Then
            scoreDeal(slots, dealt)
            Exit Sub
        End If
        Dim first As Integer = 0
        If slot > 0 AndAlso slots(slot - 1) = slots(slot) Then first = deck.IndexOf(dealt(slot - 1)) + 1
        For i As Integer = first To deck.Count - 1
            If Not used(i) Then
                used(i) = True
                dealt(slot) = deck(i)
                dealAll(slots, deck, dealt, slot + 1, used)
                used(i) = False
            End If
        Next
    End Sub

    Private Sub scoreDeal(ByVal slots As List(Of Integer), ByVal dealt() As Integer)
        Dim board As New List(Of Integer)(boardCards)
        Dim hand(numOfPlayers, 1) As Integer
        Dim strength(numOfPlayers) As Integer
        Dim best As Integer = -1
        Dim numOfBest As Integer = 0
        Dim p, i As Integer

        For p = 1 To numOfPlayers
            hand(p, 0) = playerCards(p, 0) : hand(p, 1) = playerCards(p, 1)
        Next
        For i = 0 To slots.Count - 1
            If slots(i) = 0 Then
                board.Add(dealt(i))
            ElseIf hand(slots(i), 0) < 0 Then
                hand(slots(i), 0) = dealt(i)
            Else
                hand(slots(i), 1) = dealt(i)
            End If
        Next
        For p = 1 To numOfPlayers
            strength(p) = bestOfSeven(hand(p, 0), hand(p, 1), board)
            If strength(p) > best Then
                best = strength(p) : numOfBest = 1
            ElseIf strength(p) = best Then
                numOfBest += 1
            End If
        Next
        For p = 1 To numOfPlayers
            If strength(p) < best Then
                loses(p) += 1
            ElseIf numOfBest = 1 Then
                wins(p) += 1 : equities(p) += 1
            Else
                ties(p) += 1 : equities(p) += 1 / numOfBest
            End If
        Next
        numOfDeals += 1
    End Sub

    Private Function bestOfSeven(ByVal c1 As Integer, ByVal c2 As Integer, ByVal board As List(Of Integer)) As Integer
        Dim c() As Integer = {c1, c2, board(0), board(1), board(2), board(3), board(4)}
        Dim h(4) As Integer
        Dim best As Integer = -1
        Dim s, k As Integer
        ' Leave out two of the seven cards, i and j, in each of the 21 ways.
        For i As Integer = 0 To 5
            For j As Integer = i + 1 To 6
                k = 0
                For m As Integer = 0 To 6
                    If m <> i And m <> j Then h(k) = c(m) : k += 1
                Next
                s = evaluator.handStrength(h(0), h(1), h(2), h(3), h(4))
                If s > best Then best = s
            Next
        Next
        Return best
    End Function

    ' The number of different deals: the unknown cards of each group chosen in turn from the rest.
    Private Function countDeals(ByVal slots As List(Of Integer), ByVal deckSize As Integer) As Double
        Dim total As Double = 1
        Dim i As Integer = 0
        Dim groupSize As Integer
        Do While i < slots.Count
            groupSize = 1
            Do While i + groupSize < slots.Count AndAlso slots(i + groupSize) = slots(i)
                groupSize += 1
            Loop
            For k As Integer = 0 To groupSize - 1
                total = total * (deckSize - k) / (k + 1)
            Next
            deckSize -= groupSize
            i += groupSize
        Loop
        Return total
    End Function

    Private Function isKnown(ByVal card As Integer) As Boolean
        If boardCards.Contains(card) Or deadCards.Contains(card) Then Return True
        For p As Integer = 1 To numOfPlayers
            If playerCards(p, 0) = card Or playerCards(p, 1) = card Then Return True
        Next
        Return False
    End Function

    Private Function codesToCards(ByVal codes As String) As List(Of Integer)
        Dim cards As New List(Of Integer)
        For Each code As String In Split(Trim(codes), " ")
            If codeToCard(code) >= 0 Then cards.Add(codeToCard(code))
        Next
        Return cards
    End Function

    Private Function codeToCard(ByVal code As String) As Integer
        If Len(code) <> 2 Then Return -1
        Dim rank As Integer = InStr("23456789TJQKA", UCase(Left(code, 1))) - 1
        Dim suit As Integer = InStr("hdsc", LCase(Right(code, 1))) - 1
        If rank < 0 Or suit < 0 Then Return -1
        Return suit * 13 + rank
    End Function

End Class
