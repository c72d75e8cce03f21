Option Explicit On
''' <summary>
''' Card indices 0-51 hold the suit as index \ 13 and the rank as index Mod 13. Rank 0 is Two and
''' rank 12 is Ace.
''' </summary>
Public Class clsEvaluateHands
    'Given 7 cards (index from 1-7), the sub decides which 5 cards will
    'be used as the hand with the highest strength. True/false values
    'are then returned for the use of which cards are used in the best
    'hand. All pass same values as card.index (from 0-52).
    Sub bestOutOfSeven(ByVal c1 As Integer, ByVal c2 As Integer, ByVal c3 As Integer, ByVal c4 As Integer, ByVal c5 As Integer, ByVal c6 As Integer, ByVal c7 As Integer, ByRef v1 As Boolean, ByRef v2 As Boolean, ByRef v3 As Boolean, ByRef v4 As Boolean, ByRef v5 As Boolean, ByRef v6 As Boolean, ByRef v7 As Boolean)

        Dim c(7) As Integer
        Dim Strength As Integer
        Dim flag As Boolean()
        Dim i As Integer
        Dim j As Integer
        Dim k As Integer
        Dim m As Integer
        Dim n As Integer
        Dim v(5) As Integer
        flag = New Boolean(7) {}
        ' A valid card never scores below 0, so the first subset always replaces this starting
        ' value and v is always filled.
        Dim bestScore As Integer = -1

        'Store passed values
        c(1) = c1
        c(2) = c2
        c(3) = c3
        c(4) = c4
        c(5) = c5
        c(6) = c6
        c(7) = c7

        'Find best hand
        For i = 1 To 3
            For j = i + 1 To 4
                For k = j + 1 To 5
                    For m = k + 1 To 6
                        For n = m + 1 To 7
                            Strength = handStrength(c(i), c(j), c(k), c(m), c(n))
                            ' The comparison is strict, so the earliest subset is kept when two
                            ' score the same.
                            If Strength > bestScore Then 'Is this the best so far?
                                bestScore = Strength
                                ' v holds positions 1-7, not card indices, which is why it can
                                ' index flag directly.
                                v(1) = i
                                v(2) = j
                                v(3) = k
                                v(4) = m
                                v(5) = n
                            End If
                        Next
                    Next
                Next
            Next
        Next

        'Set boolean array to false
        For i = 1 To 7
            flag(i) = False
        Next

        'Set winners in boolean array to True
        For i = 1 To 5
            flag(v(i)) = True
        Next

        'Return boolean array from passed variables
        v1 = flag(1)
        v2 = flag(2)
        v3 = flag(3)
        v4 = flag(4)
        v5 = flag(5)
        v6 = flag(6)
        v7 = flag(7)
    End Sub


    'Return String of Hand Text Given Five Cards
    Public Function handToText(ByVal c1 As Integer, ByVal c2 As Integer, ByVal c3 As Integer, ByVal c4 As Integer, ByVal c5 As Integer) As String
        Dim type, kicker1, kicker2, kicker3, kicker4, kicker5 As Integer

        'Get Hand Text
        handType(c1, c2, c3, c4, c5, type, kicker1, kicker2, kicker3, kicker4, kicker5)

        Select Case type
            Case 8
                ' kicker1 is 12 only for the ace-high straight flush. The A-5-4-3-2 straight flush
                ' reports 3.
                If kicker1 = 12 Then Return "Royal Flush"
                Return "Straight Flush, " & cardNumberToName(kicker1) & " high"
            Case 7
                Return "Four of a kind, " & cardNumberToNames(kicker1)
            Case 6
                Return "Full house, " & cardNumberToNames(kicker1) & " full over " & cardNumberToNames(kicker2)
            Case 5
                Return "Flush, " & cardNumberToName(kicker1) & " high"
            Case 4
                ' Only the top card is kept for a straight. The low card is four below it, and
                ' (kicker1 + 9) Mod 13 gives the Ace (12) for the Five-high straight.
                Return "Straight, " & cardNumberToName((kicker1 + 9) Mod 13) & " to " & cardNumberToName(kicker1)
            Case 3
                Return "Three of a kind, " & cardNumberToNames(kicker1)
            Case 2
                Return "Two Pair, " & cardNumberToNames(kicker1) & " and " & cardNumberToNames(kicker2)
            Case 1
                Return "a Pair of " & cardNumberToNames(kicker1)
            Case 0
                Return "High card " & cardNumberToName(kicker1)
        End Select
    End Function


    'Get numeric value for strength of hand
    Public Function handStrength(ByVal c1 As Integer, ByVal c2 As Integer, ByVal c3 As Integer, ByVal c4 As Integer, ByVal c5 As Integer) As Integer
        ' The strength packs values in base 13: type is the 13^6 digit and kickers 1-5 fill 13^5
        ' down to 13^1, each 0-12. A high-card hand scores at most 12*402233=4826796, below the
        ' weakest pair at 4826809. The maximum, 43441268, fits in Integer.
        Dim kicker1, kicker2, kicker3, kicker4, kicker5, type As Integer

        'Get Hand Type
        handType(c1, c2, c3, c4, c5, type, kicker1, kicker2, kicker3, kicker4, kicker5)

        'Get Hand Strength
        Return type * 4826809 + kicker1 * 371293 + kicker2 * 28561 + kicker3 * 2197 + kicker4 * 169 + kicker5 * 13
    End Function


    ''' <summary>
    ''' This gives type 0 (high card) to 8 (straight flush) and up to five kickers, most significant
    ''' first.
    ''' </summary>
    Private Sub handType(ByVal s1 As Integer, ByVal s2 As Integer, ByVal s3 As Integer, ByVal s4 As Integer, ByVal s5 As Integer, ByRef type As Integer, ByRef kicker1 As Integer, ByRef kicker2 As Integer, ByRef kicker3 As Integer, ByRef kicker4 As Integer, ByRef kicker5 As Integer)

        Dim suit As Integer
        Dim highCard As Integer
        Dim val1 As Integer
        Dim val2 As Integer
        Dim val3 As Integer
        Dim val4 As Integer
        Dim val5 As Integer
        Dim tmp As Integer
        Dim Straight As Boolean
        Dim Flush As Boolean
        Dim finished As Boolean

        suit = col(s1)
        If suit = col(s2) And suit = col(s3) And suit = col(s4) And suit = col(s5) Then Flush = True

        'Get face value of cards
        val1 = value(s1)
        val2 = value(s2)
        val3 = value(s3)
        val4 = value(s4)
        val5 = value(s5)
        'Reorder these cards
        Do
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

        'Test to see if hand is a straight
        If val1 = val2 + 1 And val2 = val3 + 1 And val3 = val4 + 1 And val4 = val5 + 1 Then Straight = True
        ' The line above needs five distinct consecutive ranks, and this line adds A-5-4-3-2,
        ' where the ace sorts first as 12.
        If val1 = 12 And val2 = 3 And val3 = 2 And val4 = 1 And val5 = 0 Then Straight = True

        'Reset kicker values
        kicker1 = 0
        ' Unused kickers must stay 0 so they add nothing to the packed strength.
        kicker2 = 0
        kicker3 = 0
        kicker4 = 0
        kicker5 = 0

        'Determine hand type, strength and kickers
        If Flush And Straight Then
            ' Only the ace-high straight flush has Ace then King on top.
            If val1 = 12 And val2 = 11 Then
                type = 8
                kicker1 = 12
                Exit Sub
            End If
            highCard = val1
            ' An ace on top here means A-5-4-3-2. The ace plays low, so the high card is 3 (Five)
            ' and the hand ranks below 6-high.
            If highCard = 12 Then highCard = 3
            type = 8
            kicker1 = highCard
            Exit Sub
        End If


        ' The branches run from strongest to weakest. Quads must come before trips because
        ' val1=val4 also satisfies val1=val3.
        If val1 = val4 Then
            type = 7
            kicker1 = val1
            kicker2 = val5
            Exit Sub
        End If

        ' After sorting, four equal ranks sit at either val1-val4 or val2-val5, and the odd card is
        ' the kicker.
        If val2 = val5 Then
            type = 7
            kicker1 = val2
            kicker2 = val1
            Exit Sub
        End If
        If val1 = val3 And val4 = val5 Then
            type = 6
            kicker1 = val1
            kicker2 = val4
            Exit Sub
        End If

        ' When the trips are the lower rank, their rank still leads, so 5-5-5-K-K loses to
        ' 6-6-6-2-2.
        If val1 = val2 And val3 = val5 Then
            type = 6
            kicker1 = val3
            kicker2 = val1
            Exit Sub
        End If

        If Flush Then
            type = 5
            kicker1 = val1
            kicker2 = val2
            kicker3 = val3
            kicker4 = val4
            kicker5 = val5
            Exit Sub
        End If

        If Straight Then
            highCard = val1
            If highCard = 12 Then highCard = 3
            type = 4
            kicker1 = highCard
            Exit Sub
        End If

        ' Trips are tested before pairs because every trips layout also matches a pair test. Full
        ' houses are already out, so the two side cards differ and go highest first.
        If val1 = val3 Then
            type = 3
            kicker1 = val1
            kicker2 = val4
            kicker3 = val5
            Exit Sub
        End If

        If val2 = val4 Then
            type = 3
            kicker1 = val2
            kicker2 = val1
            kicker3 = val5
            Exit Sub
        End If

        If val3 = val5 Then
            type = 3
            kicker1 = val3
            kicker2 = val1
            kicker3 = val2
            Exit Sub
        End If

        ' The three two-pair layouts differ only in where the single card sits, and the higher
        ' pair always leads.
        If val1 = val2 And val3 = val4 Then
            type = 2
            kicker1 = val1
            kicker2 = val3
            kicker3 = val5
            Exit Sub
        End If

        If val1 = val2 And val4 = val5 Then
            type = 2
            kicker1 = val1
            kicker2 = val4
            kicker3 = val3
            Exit Sub
        End If

        If val2 = val3 And val4 = val5 Then
            type = 2
            kicker1 = val2
            kicker2 = val4
            kicker3 = val1
            Exit Sub
        End If

        ' Side cards stay in descending order, so equal pairs are decided by the highest side
        ' card.
        If val1 = val2 Then
            type = 1
            kicker1 = val1
            kicker2 = val3
            kicker3 = val4
            kicker4 = val5
            Exit Sub
        End If

        If val2 = val3 Then
            type = 1
            kicker1 = val2
            kicker2 = val1
            kicker3 = val4
            kicker4 = val5
            Exit Sub
        End If

        If val3 = val4 Then
            type = 1
            kicker1 = val3
            kicker2 = val1
            kicker3 = val2
            kicker4 = val5
            Exit Sub
        End If

        If val4 = val5 Then
            type = 1
            kicker1 = val4
            kicker2 = val1
            kicker3 = val2
            kicker4 = val3
            Exit Sub
        End If

        ' No neighbours are equal here, so all five ranks go in descending order.
        type = 0
        kicker1 = val1
        kicker2 = val2
        kicker3 = val3
        kicker4 = val4
        kicker5 = val5

    End Sub


    'Get name of cards value
    Private Function cardNumberToName(ByVal v As Integer) As String
        If v = 12 Then Return "Ace"
        If v = 11 Then Return "King"
        If v = 10 Then Return "Queen"
        If v = 9 Then Return "Jack"
        If v = 8 Then Return "Ten"
        If v = 7 Then Return "Nine"
        If v = 6 Then Return "Eight"
        If v = 5 Then Return "Seven"
        If v = 4 Then Return "Six"
        If v = 3 Then Return "Five"
        If v = 2 Then Return "Four"
        If v = 1 Then Return "Three"
        Return "Two"
    End Function

    Private Function cardNumberToNames(ByVal v As Integer) As String
        Dim high As Integer
        Dim suffix As String
        high = v Mod 13
        suffix = "s"
        ' Rank 4 is Six, which is written Sixes.
        If v Mod 13 = 4 Then suffix = "es"
        Return cardNumberToName(high) & suffix
    End Function

    Private Function col(ByVal card As Integer) As Integer
        Return card \ 13
    End Function

    Private Function value(ByVal card As Integer) As Integer
        Return card Mod 13
    End Function


End Class
