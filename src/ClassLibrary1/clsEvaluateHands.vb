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
        Dim X1 As Boolean()
        Dim i As Integer
        Dim j As Integer
        Dim k As Integer
        Dim m As Integer
        Dim n As Integer
        Dim Z(5) As Integer
        X1 = New Boolean(7) {}
        ' A valid card never scores below 0, so the first subset always replaces this starting
        ' value and Z is always filled.
        Dim Z0 As Integer = -1 'bestHandStrength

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
                            If Strength > Z0 Then 'Is this the best so far?
                                Z0 = Strength
                                ' Z holds positions 1-7, not card indices, which is why it can
                                ' index X1 directly.
                                Z(1) = i
                                Z(2) = j
                                Z(3) = k
                                Z(4) = m
                                Z(5) = n
                            End If
                        Next
                    Next
                Next
            Next
        Next

        'Set boolean array to false
        For i = 1 To 7
            X1(i) = False
        Next

        'Set winners in boolean array to True
        For i = 1 To 5
            X1(Z(i)) = True
        Next

        'Return boolean array from passed variables
        v1 = X1(1)
        v2 = X1(2)
        v3 = X1(3)
        v4 = X1(4)
        v5 = X1(5)
        v6 = X1(6)
        v7 = X1(7)
    End Sub


    'Return String of Hand Text Given Five Cards
    Public Function handToText(ByVal c1 As Integer, ByVal c2 As Integer, ByVal c3 As Integer, ByVal c4 As Integer, ByVal c5 As Integer) As String
        Dim Z5, Z0, Z1, Z2, Z3, Z4 As Integer

        'Get Hand Text
        handType(c1, c2, c3, c4, c5, Z5, Z0, Z1, Z2, Z3, Z4)

        Select Case Z5
            Case 8
                ' kicker1 is 12 only for the ace-high straight flush. The A-5-4-3-2 straight flush
                ' reports 3.
                If Z0 = 12 Then Return "Royal Flush"
                Return "Straight Flush, " & cardNumberToName(Z0) & " high"
            Case 7
                Return "Four of a kind, " & cardNumberToNames(Z0)
            Case 6
                Return "Full house, " & cardNumberToNames(Z0) & " full over " & cardNumberToNames(Z1)
            Case 5
                Return "Flush, " & cardNumberToName(Z0) & " high"
            Case 4
                ' Only the top card is kept for a straight. The low card is four below it, and
                ' (Z0 + 9) Mod 13 gives the Ace (12) for the Five-high straight.
                Return "Straight, " & cardNumberToName((Z0 + 9) Mod 13) & " to " & cardNumberToName(Z0)
            Case 3
                Return "Three of a kind, " & cardNumberToNames(Z0)
            Case 2
                Return "Two Pair, " & cardNumberToNames(Z0) & " and " & cardNumberToNames(Z1)
            Case 1
                Return "a Pair of " & cardNumberToNames(Z0)
            Case 0
                Return "High card " & cardNumberToName(Z0)
        End Select
    End Function


    'Get numeric value for strength of hand
    Public Function handStrength(ByVal c1 As Integer, ByVal c2 As Integer, ByVal c3 As Integer, ByVal c4 As Integer, ByVal c5 As Integer) As Integer
        ' The strength packs values in base 13: type is the 13^6 digit and kickers 1-5 fill 13^5
        ' down to 13^1, each 0-12. A high-card hand scores at most 12*402233=4826796, below the
        ' weakest pair at 4826809. The maximum, 43441268, fits in Integer.
        Dim Z0, Z1, Z2, Z3, Z4, Z5 As Integer

        'Get Hand Type
        handType(c1, c2, c3, c4, c5, Z5, Z0, Z1, Z2, Z3, Z4)

        'Get Hand Strength
        Return Z5 * 4826809 + Z0 * 371293 + Z1 * 28561 + Z2 * 2197 + Z3 * 169 + Z4 * 13
    End Function


    ''' <summary>
    ''' This gives type 0 (high card) to 8 (straight flush) and up to five kickers, most significant
    ''' first.
    ''' </summary>
    Private Sub handType(ByVal s1 As Integer, ByVal s2 As Integer, ByVal s3 As Integer, ByVal s4 As Integer, ByVal s5 As Integer, ByRef type As Integer, ByRef kicker1 As Integer, ByRef kicker2 As Integer, ByRef kicker3 As Integer, ByRef kicker4 As Integer, ByRef kicker5 As Integer)

        Dim Y0 As Integer
        Dim Z0 As Integer
        Dim Z1 As Integer
        Dim Z2 As Integer
        Dim Z3 As Integer
        Dim Z4 As Integer
        Dim Q0 As Integer
        Dim RoyalFlush As Boolean
        Dim Flush As Boolean
        Dim I As Boolean

        Y0 = col(s1)
        If Y0 = col(s2) And Y0 = col(s3) And Y0 = col(s4) And Y0 = col(s5) Then Flush = True

        'Get face value of cards
        Z0 = value(s1)
        Z1 = value(s2)
        Z2 = value(s3)
        Z3 = value(s4)
        Z4 = value(s5)
        'Reorder these cards
        Do
            I = True
            If Z0 < Z1 Then
                Q0 = Z0
                Z0 = Z1
                Z1 = Q0
                I = False
            End If
            If Z1 < Z2 Then
                Q0 = Z1
                Z1 = Z2
                Z2 = Q0
                I = False
            End If
            If Z2 < Z3 Then
                Q0 = Z2
                Z2 = Z3
                Z3 = Q0
                I = False
            End If
            If Z3 < Z4 Then
                Q0 = Z3
                Z3 = Z4
                Z4 = Q0
                I = False
            End If
        Loop Until I = True

        'Test to see if hand is a straight
        If Z0 = Z1 + 1 And Z1 = Z2 + 1 And Z2 = Z3 + 1 And Z3 = Z4 + 1 Then RoyalFlush = True
        ' RoyalFlush is set for any straight. The line above needs five distinct consecutive
        ' ranks, and this line adds A-5-4-3-2, where the ace sorts first as 12.
        If Z0 = 12 And Z1 = 3 And Z2 = 2 And Z3 = 1 And Z4 = 0 Then RoyalFlush = True

        'Reset kicker values
        kicker1 = 0
        ' Unused kickers must stay 0 so they add nothing to the packed strength.
        kicker2 = 0
        kicker3 = 0
        kicker4 = 0
        kicker5 = 0

        'Determine hand type, strength and kickers
        If Flush And RoyalFlush Then
            ' Only the ace-high straight flush has Ace then King on top.
            If Z0 = 12 And Z1 = 11 Then
                type = 8
                kicker1 = 12
                Exit Sub
            End If
            Y0 = Z0
            ' An ace on top here means A-5-4-3-2. The ace plays low, so the high card is 3 (Five)
            ' and the hand ranks below 6-high.
            If Y0 = 12 Then Y0 = 3
            type = 8
            kicker1 = Y0
            Exit Sub
        End If


        ' The branches run from strongest to weakest. Quads must come before trips because Z0=Z3
        ' also satisfies Z0=Z2.
        If Z0 = Z3 Then
            type = 7
            kicker1 = Z0
            kicker2 = Z4
            Exit Sub
        End If

        ' After sorting, four equal ranks sit at either Z0-Z3 or Z1-Z4, and the odd card is the
        ' kicker.
        If Z1 = Z4 Then
            type = 7
            kicker1 = Z1
            kicker2 = Z0
            Exit Sub
        End If
        If Z0 = Z2 And Z3 = Z4 Then
            type = 6
            kicker1 = Z0
            kicker2 = Z3
            Exit Sub
        End If

        ' When the trips are the lower rank, their rank still leads, so 5-5-5-K-K loses to
        ' 6-6-6-2-2.
        If Z0 = Z1 And Z2 = Z4 Then
            type = 6
            kicker1 = Z2
            kicker2 = Z0
            Exit Sub
        End If

        If Flush Then
            type = 5
            kicker1 = Z0
            kicker2 = Z1
            kicker3 = Z2
            kicker4 = Z3
            kicker5 = Z4
            Exit Sub
        End If

        If RoyalFlush Then
            Y0 = Z0
            If Y0 = 12 Then Y0 = 3
            type = 4
            kicker1 = Y0
            Exit Sub
        End If

        ' Trips are tested before pairs because every trips layout also matches a pair test. Full
        ' houses are already out, so the two side cards differ and go highest first.
        If Z0 = Z2 Then
            type = 3
            kicker1 = Z0
            kicker2 = Z3
            kicker3 = Z4
            Exit Sub
        End If

        If Z1 = Z3 Then
            type = 3
            kicker1 = Z1
            kicker2 = Z0
            kicker3 = Z4
            Exit Sub
        End If

        If Z2 = Z4 Then
            type = 3
            kicker1 = Z2
            kicker2 = Z0
            kicker3 = Z1
            Exit Sub
        End If

        ' The three two-pair layouts differ only in where the single card sits, and the higher
        ' pair always leads.
        If Z0 = Z1 And Z2 = Z3 Then
            type = 2
            kicker1 = Z0
            kicker2 = Z2
            kicker3 = Z4
            Exit Sub
        End If

        If Z0 = Z1 And Z3 = Z4 Then
            type = 2
            kicker1 = Z0
            kicker2 = Z3
            kicker3 = Z2
            Exit Sub
        End If

        If Z1 = Z2 And Z3 = Z4 Then
            type = 2
            kicker1 = Z1
            kicker2 = Z3
            kicker3 = Z0
            Exit Sub
        End If

        ' Side cards stay in descending order, so equal pairs are decided by the highest side
        ' card.
        If Z0 = Z1 Then
            type = 1
            kicker1 = Z0
            kicker2 = Z2
            kicker3 = Z3
            kicker4 = Z4
            Exit Sub
        End If

        If Z1 = Z2 Then
            type = 1
            kicker1 = Z1
            kicker2 = Z0
            kicker3 = Z3
            kicker4 = Z4
            Exit Sub
        End If

        If Z2 = Z3 Then
            type = 1
            kicker1 = Z2
            kicker2 = Z0
            kicker3 = Z1
            kicker4 = Z4
            Exit Sub
        End If

        If Z3 = Z4 Then
            type = 1
            kicker1 = Z3
            kicker2 = Z0
            kicker3 = Z1
            kicker4 = Z2
            Exit Sub
        End If

        ' No neighbours are equal here, so all five ranks go in descending order.
        type = 0
        kicker1 = Z0
        kicker2 = Z1
        kicker3 = Z2
        kicker4 = Z3
        kicker5 = Z4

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
        Dim Y0 As Integer
        Dim V0 As String
        Y0 = v Mod 13
        V0 = "s"
        ' Rank 4 is Six, which is written Sixes.
        If v Mod 13 = 4 Then V0 = "es"
        Return cardNumberToName(Y0) & V0
    End Function

    Private Function col(ByVal card As Integer) As Integer
        Return card \ 13
    End Function

    Private Function value(ByVal card As Integer) As Integer
        Return card Mod 13
    End Function


End Class
