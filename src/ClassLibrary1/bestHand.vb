' Ranks poker hands given as integer card numbers, where a card's suit is the number divided by 13
' and its rank the remainder, 0 for a two up to 12 for an ace. Each best-of routine copies its
' arguments into an array indexed from 1, scores every allowed five-card choice with score or
' lowScore, and keeps the first choice that reaches the best value. Both scorers pack a category
' and up to five ranks into one base-13 integer through gScore, so a plain integer comparison
' orders two hands. The chosen five come back as one Boolean per input card, and the high routines
' also return a text description.
Option Explicit On


Public Module bestHand
    'make simple function to find best of seven. Call core functions to the rest
    Public Sub bestHiOutOfSeven(ByVal c1 As Integer, ByVal c2 As Integer, ByVal c3 As Integer, ByVal c4 As Integer, ByVal c5 As Integer, ByVal c6 As Integer, ByVal c7 As Integer, ByRef v1 As Boolean, ByRef v2 As Boolean, ByRef v3 As Boolean, ByRef v4 As Boolean, ByRef v5 As Boolean, ByRef v6 As Boolean, ByRef v7 As Boolean, ByRef txt As String)
        ' Tries all 21 ways to take five of the seven cards; the nested loops keep a<b<d<e<f so
        ' each set is seen once. Because the test is strictly greater, a later set that only ties
        ' keeps the earlier one. bestScore starts at -1, below any score that cards 0 to 51 can
        ' produce, so the first set always wins and txt is always written.
        Dim c(7) As Integer
        Dim v(5) As Integer
        Dim flag(7) As Boolean
        Dim bestScore As Integer = -1
        Dim sc As Integer
        Dim i As Integer
        Dim a As Integer, b As Integer, d As Integer, e As Integer, f As Integer
        Dim s As String = ""
        c(1) = c1
        c(2) = c2
        c(3) = c3
        c(4) = c4
        c(5) = c5
        c(6) = c6
        c(7) = c7
        For a = 1 To 3
            For b = a + 1 To 4
                For d = b + 1 To 5
                    For e = d + 1 To 6
                        For f = e + 1 To 7
                            sc = score(c(a), c(b), c(d), c(e), c(f), s)
                            If sc > bestScore Then
                                bestScore = sc
                                ' Positions rather than card numbers are stored, so the flags
                                ' below are set by index and exactly five come out True.
                                v(1) = a
                                v(2) = b
                                v(3) = d
                                v(4) = e
                                v(5) = f
                                txt = s
                            End If
                        Next
                    Next
                Next
            Next
        Next
        For i = 1 To 7
            flag(i) = False
        Next
        For i = 1 To 5
            flag(v(i)) = True
        Next
        v1 = flag(1)
        v2 = flag(2)
        v3 = flag(3)
        v4 = flag(4)
        v5 = flag(5)
        v6 = flag(6)
        v7 = flag(7)
    End Sub

    'make simple function to find best Omaha High of 9 cards. Call core functions to the rest
    Private Sub bestOmahaHiOutOfNine(ByVal c1 As Integer, ByVal c2 As Integer, ByVal c3 As Integer, ByVal c4 As Integer, ByVal c5 As Integer, ByVal c6 As Integer, ByVal c7 As Integer, ByVal c8 As Integer, ByVal c9 As Integer, ByRef v1 As Boolean, ByRef v2 As Boolean, ByRef v3 As Boolean, ByRef v4 As Boolean, ByRef v5 As Boolean, ByRef v6 As Boolean, ByRef v7 As Boolean, ByRef v8 As Boolean, ByRef v9 As Boolean, ByRef txt As String)
        ' Cards 1 to 4 are the player's own and 5 to 9 the shared ones; every hand uses exactly
        ' two of the first four and three of the last five, which gives 6 times 10 = 60 sets to
        ' score. As in the seven-card routine, the first set reaching the top score is kept.
        Dim c(9) As Integer
        Dim v(5) As Integer
        Dim flag(9) As Boolean
        Dim bestScore As Integer = -1
        Dim sc As Integer
        Dim i As Integer
        Dim a As Integer, b As Integer, d As Integer, e As Integer, f As Integer, j As Integer, k As Integer
        Dim s As String = ""
        c(1) = c1
        c(2) = c2
        c(3) = c3
        c(4) = c4
        c(5) = c5
        c(6) = c6
        c(7) = c7
        c(8) = c8
        c(9) = c9
        'Two down cards
        For a = 1 To 3
            For b = a + 1 To 4
                For d = 5 To 7
                    For e = d + 1 To 8
                        For f = e + 1 To 9
                            sc = score(c(a), c(b), c(d), c(e), c(f), s)
                            If sc > bestScore Then
                                bestScore = sc
                                ' Card numbers rather than positions are kept, so the loop below
                                ' searches for them; with nine distinct card numbers that gives
                                ' exactly five True flags, and a repeated number would flag every
                                ' copy.
                                v(1) = c(a)
                                v(2) = c(b)
                                v(3) = c(d)
                                v(4) = c(e)
                                v(5) = c(f)
                                txt = s
                            End If
                        Next
                    Next
                Next
            Next
        Next
        For i = 1 To 9
            flag(i) = False
            For j = 1 To 5
                If c(i) = v(j) Then
                    flag(i) = True
                    Exit For
                End If
            Next
        Next
        v1 = flag(1)
        v2 = flag(2)
        v3 = flag(3)
        v4 = flag(4)
        v5 = flag(5)
        v6 = flag(6)
        v7 = flag(7)
        v8 = flag(8)
        v9 = flag(9)
    End Sub

    'make simple function to find best Omaha Low of 9 cards. Call core functions to the rest
    Private Sub bestOmahaLowOutOfNine(ByVal c1 As Integer, ByVal c2 As Integer, ByVal c3 As Integer, ByVal c4 As Integer, ByVal c5 As Integer, ByVal c6 As Integer, ByVal c7 As Integer, ByVal c8 As Integer, ByVal c9 As Integer, ByRef v1 As Boolean, ByRef v2 As Boolean, ByRef v3 As Boolean, ByRef v4 As Boolean, ByRef v5 As Boolean, ByRef v6 As Boolean, ByRef v7 As Boolean, ByRef v8 As Boolean, ByRef v9 As Boolean)
        ' Same two-from-four, three-from-five choice as the high version, but the lowest low
        ' score wins.
        Dim c(9) As Integer
        ' Starts far above anything lowScore can return (under 25 million even with every digit at
        ' its maximum), so the first of the 60 sets always replaces it; strictly less keeps the
        ' earlier set on a tie.
        Dim v(5) As Integer
        Dim flag(9) As Boolean
        Dim bestScore As Integer = 999999999
        Dim sc As Integer
        Dim i As Integer
        Dim a As Integer, b As Integer, d As Integer, e As Integer, f As Integer, j As Integer, k As Integer
        Dim s As String = ""
        c(1) = c1
        c(2) = c2
        c(3) = c3
        c(4) = c4
        c(5) = c5
        c(6) = c6
        c(7) = c7
        c(8) = c8
        c(9) = c9
        'Two down cards
        For a = 1 To 3
            For b = a + 1 To 4
                For d = 5 To 7
                    For e = d + 1 To 8
                        For f = e + 1 To 9
                            sc = lowScore(c(a), c(b), c(d), c(e), c(f))
                            If sc < bestScore Then
                                bestScore = sc
                                v(1) = c(a)
                                v(2) = c(b)
                                v(3) = c(d)
                                v(4) = c(e)
                                v(5) = c(f)
                            End If
                        Next
                    Next
                Next
            Next
        Next
        For i = 1 To 9
            flag(i) = False
            For j = 1 To 5
                If c(i) = v(j) Then
                    flag(i) = True
                    Exit For
                End If
            Next
        Next
        v1 = flag(1)
        v2 = flag(2)
        v3 = flag(3)
        v4 = flag(4)
        v5 = flag(5)
        v6 = flag(6)
        v7 = flag(7)
        v8 = flag(8)
        v9 = flag(9)
    End Sub

    'Generates general score to 5 cards
    'Returns a score and the script of he best hand in txt
    Private Function score(ByVal s1 As Integer, ByVal s2 As Integer, ByVal s3 As Integer, ByVal s4 As Integer, ByVal s5 As Integer, ByRef txt As String) As Integer
        ' Tests categories from the strongest down on the sorted ranks and returns at the first
        ' match, so each later test may assume every stronger pattern is already ruled out; for
        ' example, the three-of-a-kind tests are reached only when no quads or full house matched.
        Dim col As Integer, val1 As Integer, val2 As Integer, val3 As Integer, val4 As Integer, val5 As Integer, tmp As Integer
        Dim fiveSeqVal As Integer
        Dim flush As Boolean
        Dim finished As Boolean
        Dim straight As Boolean
        'Is it a fllush
        col = colour(s1)
        flush = (col = colour(s2) And col = colour(s3) And col = colour(s4) And col = colour(s5))
        'get the values of the cards to evaluate hand
        val1 = value(s1)
        val2 = value(s2)
        val3 = value(s3)
        val4 = value(s4)
        val5 = value(s5)
        'sort the values in descending order
        'simple bubblesort routine
        Do
            ' Each pass swaps out-of-order neighbours and pushes the smallest remaining rank to
            ' the end; a pass with no swap ends the loop, at most five passes for five values.
            finished = True
            If val1 < val2 Then
                tmp = val1
                val1 = val2
                val2 = tmp
                finished = False
            End If
            If val2 < val3 Then
                tmp = val2
                val2 = val3
                val3 = tmp
                finished = False
            End If
            If val3 < val4 Then
                tmp = val3
                val3 = val4
                val4 = tmp
                finished = False
            End If
            If val4 < val5 Then
                tmp = val4
                val4 = val5
                val5 = tmp
                finished = False
            End If
        Loop Until finished = True
        'check for sequence
        straight = (val1 = val2 + 1 And val2 = val3 + 1 And val3 = val4 + 1 And val4 = val5 + 1)
        'special case for 5-4-3-2-A
        If val1 = 12 And val2 = 3 And val3 = 2 And val4 = 1 And val5 = 0 Then straight = True
        ' A straight flush topped by ace and king is the royal flush; the wheel has 3 in val2, so
        ' it never passes that test.
        If flush And straight Then
            'Royal or Straight Flush
            If val1 = 12 And val2 = 11 Then
                txt = "Royal Flush"
                score = gScore(8, 12)
            Else
                fiveSeqVal = val1
                'handle 5-4-3-2-A special case
                If fiveSeqVal = 12 Then fiveSeqVal = 3
                txt = "Straight Flush " & cardNumberToName(fiveSeqVal) & " High"
                score = gScore(8, fiveSeqVal)
            End If
            Exit Function
        End If
        'Quads
        If val1 = val4 Then
            ' Sorted, four equal ranks fill positions 1 to 4 or 2 to 5; the odd card is the kicker
            ' passed after the quad rank.
            txt = "Quads " & cardNumberToNames(val1)
            score = gScore(7, val1, val5)
            Exit Function
        End If
        If val2 = val5 Then
            txt = "Quads " & cardNumberToNames(val2)
            score = gScore(7, val2, val1)
            Exit Function
        End If
        'Full house
        If val1 = val3 And val4 = val5 Then
            ' Sorted ranks put the trips either on top or below the pair; the trips rank is passed
            ' first so it decides before the pair. Example: ranks 9,9,4,4,4 take the second test
            ' and score gScore(6,4,9).
            txt = "Full house, " & cardNumberToNames(val1) & " full over " & cardNumberToNames(val4)
            score = gScore(6, val1, val4)
            Exit Function
        End If
        If val1 = val2 And val3 = val5 Then
            txt = "Full house, " & cardNumberToNames(val3) & " full over " & cardNumberToNames(val1)
            score = gScore(6, val3, val1)
            Exit Function
        End If
        'Flush and straight, both by now excluded all straight flushes.
        'Is it a flush
        If flush Then
            ' All five ranks break ties between flushes, highest first.
            txt = "Flush, " & cardNumberToName(val1) & " high"
            score = gScore(5, val1, val2, val3, val4, val5)
            Exit Function
        End If
        ' Only the top rank matters here, with the wheel again counted as 3.
        If straight Then
            fiveSeqVal = val1
            'handle 5-4-3-2-A special case
            If fiveSeqVal = 12 Then fiveSeqVal = 3
            txt = "Straight, " & cardNumberToName(fiveSeqVal) & " high"
            score = gScore(4, fiveSeqVal)
            Exit Function
        End If
        'Three of a kind
        If val1 = val3 Then
            ' Three equal ranks fill positions 1-3, 2-4 or 3-5; the two other ranks follow as
            ' kickers, larger first.
            txt = "Three of a kind, " & cardNumberToNames(val1)
            score = gScore(3, val1, val4, val5)
            Exit Function
        End If
        If val2 = val4 Then
            txt = "Three of a kind, " & cardNumberToNames(val2)
            score = gScore(3, val2, val1, val5)
            Exit Function
        End If
        If val3 = val5 Then
            txt = "Three of a kind, " & cardNumberToNames(val3)
            score = gScore(3, val3, val1, val2)
            Exit Function
        End If
        '2 Pairs
        If val1 = val2 And val3 = val4 Then
            ' The odd card lies at position 5, 3 or 1; each test passes the higher pair, then the
            ' lower pair, then that kicker.
            txt = "Two Pair, " & cardNumberToNames(val1) & " over " & cardNumberToNames(val3)
            score = gScore(2, val1, val3, val5)
            Exit Function
        End If
        If val1 = val2 And val4 = val5 Then
            txt = "Two Pair, " & cardNumberToNames(val1) & " over " & cardNumberToNames(val4)
            score = gScore(2, val1, val4, val3)
            Exit Function
        End If
        If val2 = val3 And val4 = val5 Then
            txt = "Two Pair, " & cardNumberToNames(val2) & " over " & cardNumberToNames(val4)
            score = gScore(2, val2, val4, val1)
            Exit Function
        End If
        'one pair
        If val1 = val2 Then
            ' The pair rank goes first, then the three other ranks in descending order, so a
            ' higher pair beats any kickers.
            txt = "a Pair of " & cardNumberToNames(val1)
            score = gScore(1, val1, val3, val4, val5)
            Exit Function
        End If
        If val2 = val3 Then
            txt = "a Pair of " & cardNumberToNames(val2)
            score = gScore(1, val2, val1, val4, val5)
            Exit Function
        End If
        If val3 = val4 Then
            txt = "a Pair of " & cardNumberToNames(val3)
            score = gScore(1, val3, val1, val2, val5)
            Exit Function
        End If
        If val4 = val5 Then
            txt = "a Pair of " & cardNumberToNames(val4)
            score = gScore(1, val4, val1, val2, val3)
            Exit Function
        End If
        'high card
        txt = "High card " & cardNumberToName(val1)
        score = gScore(0, val1, val2, val3, val4, val5)
    End Function

    'Generates a low score to 5 cards: aces count low, straights and flushes don't count, and
    'the lower the score, the better the low hand. Pairs rank a hand above every hand without one.
    Private Function lowScore(ByVal s1 As Integer, ByVal s2 As Integer, ByVal s3 As Integer, ByVal s4 As Integer, ByVal s5 As Integer) As Integer
        ' Adding 1 before Mod 13 gives a rank where the ace is 0, the two 1 and the king 12,
        ' whatever the suit, since multiples of 13 drop out. Example: a five-high wheel maps to
        ' 4,3,2,1,0 and scores gScore(0,4,3,2,1,0) = 1575418.
        Dim v() As Integer = {(s1 + 1) Mod 13, (s2 + 1) Mod 13, (s3 + 1) Mod 13, (s4 + 1) Mod 13, (s5 + 1) Mod 13}
        Dim pairs As Integer = 0
        Dim i As Integer
        'sort the values in descending order, the ace (0) last
        Array.Sort(v)
        Array.Reverse(v)
        ' Equal neighbours in the sorted array count 0 for no pair, 1 for one pair, 2 for two pair
        ' or trips and 3 for a full house or quads; that count is the category digit, so any
        ' paired hand scores above every unpaired one.
        For i = 0 To 3
            If v(i) = v(i + 1) Then pairs += 1
        Next
        ' The largest rank is the leading digit, so among unpaired hands the lower top card wins,
        ' then the next card, and so on.
        lowScore = gScore(pairs, v(0), v(1), v(2), v(3), v(4))
    End Function

    'Calculate generalised score
    Private Function gScore(ByVal t As Integer, ByVal s1 As Integer, Optional ByVal s2 As Integer = 0, Optional ByVal s3 As Integer = 0, Optional ByVal s4 As Integer = 0, Optional ByVal s5 As Integer = 0) As Integer
        ' Each argument is a base-13 digit, t times 13^6 down to s5 times 13, and omitted ones add
        ' 0. With ranks in 0 to 12 no digit carries into the next, so a higher t wins and equal t
        ' falls to s1, then s2. Even with t = 8 and every rank 12 the total is 43441268, inside
        ' Integer. Example: a pair of rank 5 with kickers 12, 9, 2 gives gScore(1,5,12,9,2) =
        ' 7046117.
        gScore = t * 4826809 + s1 * 371293 + s2 * 28561 + s3 * 2197 + s4 * 169 + s5 * 13
    End Function


    ''' <summary>
    ''' Names ranks 0 to 12; any other value, negatives included, falls through to Two. The straight
    ''' code passes 3 for the wheel so it reads Five.
    ''' </summary>
    Private Function cardNumberToName(ByVal v As Integer) As String
        'change card number to string and handle 5-4-3-2-A
        If v = 12 Then
            cardNumberToName = "Ace"
        ElseIf v = 11 Then
            cardNumberToName = "King"
        ElseIf v = 10 Then
            cardNumberToName = "Queen"
        ElseIf v = 9 Then
            cardNumberToName = "Jack"
        ElseIf v = 8 Then
            cardNumberToName = "Ten"
        ElseIf v = 7 Then
            cardNumberToName = "Nine"
        ElseIf v = 6 Then
            cardNumberToName = "Eight"
        ElseIf v = 5 Then
            cardNumberToName = "Seven"
        ElseIf v = 4 Then
            cardNumberToName = "Six"
        ElseIf v = 3 Then
            cardNumberToName = "Five"
        ElseIf v = 2 Then
            cardNumberToName = "Four"
        ElseIf v = 1 Then
            cardNumberToName = "Three"
        Else
            cardNumberToName = "Two"
        End If
    End Function

    'returns extra string needed for more than 1
    Private Function cardNumberToNames(ByVal v As Integer) As String
        ' Mod 13 lets either a rank or a full card number be passed. Rank 4 is Six, which gets es
        ' for Sixes; every other name takes s.
        Dim suffix As String
        Dim high As Integer
        'extract value
        high = v Mod 13
        suffix = "s"
        If v Mod 13 = 4 Then suffix = "es"
        cardNumberToNames = cardNumberToName(high) & suffix
    End Function

    'Get the Colour of the card (suit)
    Private Function colour(ByVal card As Integer) As Integer
        ' Integer division puts cards 0 to 12 in suit 0, 13 to 25 in suit 1, and so on; only
        ' equality of suits is used.
        colour = card \ 13
    End Function

    'Get the Value of the card 
    Private Function value(ByVal card As Integer) As Integer
        value = card Mod 13
    End Function
End Module
