''' <summary>
''' Reads one line of a hand history from left to right, for the parsers and clsGameIDHandler.
''' Every read, jump and skip remembers where it started, so back can undo the last one.
''' </summary>
Public Class clsStringParser
    Const RANKS As String = "23456789TJQKA"
    Const SUITS As String = "hdsc"

    Dim txt As String = ""
    Dim pos As Integer          ' 0-based index of the next character to read
    Dim lastPos As Integer      ' pos before the last read, jump or skip

    ' The text to read; setting it starts reading at its beginning.
    Public Property line() As String
        Get
            Return txt
        End Get
        Set(ByVal value As String)
            If value Is Nothing Then value = ""
            txt = value
            pos = 0
            lastPos = 0
        End Set
    End Property

    ' The next word in lower case: a run of letters and digits, or a run of one other character
    ' ("**", "#", "-"). "" at the end of the line.
    Public Function readWord() As String
        lastPos = pos
        skipSpaces()
        If pos >= txt.Length Then Return ""
        Dim start As Integer = pos
        Dim c As Char = txt(pos)
        If Char.IsLetterOrDigit(c) Then
            Do While pos < txt.Length AndAlso Char.IsLetterOrDigit(txt(pos))
                pos += 1
            Loop
        Else
            Do While pos < txt.Length AndAlso txt(pos) = c
                pos += 1
            Loop
        End If
        Return LCase(txt.Substring(start, pos - start))
    End Function

    ' The next word as a whole number; -1 when it is not one.
    Public Function readLong() As Long
        Dim w As String = readWord()
        Dim n As Long
        If Not Long.TryParse(w, Globalization.NumberStyles.None, Nothing, n) Then Return -1
        Return n
    End Function

    ' The next character after any spaces; "" at the end of the line.
    Public Function readNextChar() As String
        lastPos = pos
        skipSpaces()
        If pos >= txt.Length Then Return ""
        pos += 1
        Return txt(pos - 1)
    End Function

    ' The text up to the first of chars, or to the end, after any spaces. Reading goes on at that
    ' character.
    Public Function readUntilChar(ByVal chars As String) As String
        lastPos = pos
        skipSpaces()
        Dim start As Integer = pos
        Do While pos < txt.Length AndAlso InStr(chars, txt(pos)) = 0
            pos += 1
        Loop
        Return txt.Substring(start, pos - start)
    End Function

    Public Function readUntilEndOfLine() As String
        lastPos = pos
        Dim s As String = txt.Substring(pos)
        pos = txt.Length
        Return Trim(s)
    End Function

    ' Looks for s from the reading point on, ignoring case. When found, reading goes on right after
    ' it; when not, nothing moves.
    Public Function jumpToAfterString(ByVal s As String) As Boolean
        Dim i As Integer = txt.IndexOf(s, pos, StringComparison.OrdinalIgnoreCase)
        If i < 0 Then Return False
        lastPos = pos
        pos = i + s.Length
        Return True
    End Function

    ' True when s stands in the rest of the line, ignoring case. Nothing moves.
    Public Function findString(ByVal s As String) As Boolean
        Return txt.IndexOf(s, pos, StringComparison.OrdinalIgnoreCase) >= 0
    End Function

    ' Skips spaces and any of chars.
    Public Sub optionalCharacters(ByVal chars As String)
        lastPos = pos
        Do While pos < txt.Length AndAlso (Char.IsWhiteSpace(txt(pos)) OrElse InStr(chars, txt(pos)) > 0)
            pos += 1
        Loop
    End Sub

    Public Sub back()
        pos = lastPos
    End Sub

    ' The next amount in cents: "$1,234.50" gives 123450. 0 when the line holds none.
    Public Function readMoney() As Long
        Dim start As Integer = pos
        Dim value As Long = readAmount()
        lastPos = start
        Return value
    End Function

    ' As readMoney, and a currency code that follows the amount ("$100 USD") is read with it.
    Public Function readMoneyB2B() As Long
        Dim start As Integer = pos
        Dim value As Long = readAmount()
        If value > 0 Then
            Dim after As Integer = pos
            Dim code As String = readWord()
            If Not (code Like "[a-z][a-z][a-z]" AndAlso txt.Substring(pos - 3, 3) = UCase(code)) Then pos = after
        End If
        lastPos = start
        Return value
    End Function

    ' The number of the next card standing alone ("Ah", "Td", "10c"): the suit's index in "hdsc"
    ' times 13 plus the rank's index in "23456789TJQKA". -1 when the line holds no further card.
    Public Function readNextCard() As Integer
        Dim i, r, s, length As Integer
        For i = pos To txt.Length - 2
            If i = 0 OrElse Not Char.IsLetterOrDigit(txt(i - 1)) Then
                length = 1
                r = InStr(RANKS, txt(i)) - 1
                If txt(i) = "1"c AndAlso txt(i + 1) = "0"c Then r = 8 : length = 2
                If r >= 0 AndAlso i + length < txt.Length Then
                    s = InStr(SUITS, txt(i + length)) - 1
                    If s >= 0 AndAlso (i + length + 1 = txt.Length OrElse Not Char.IsLetterOrDigit(txt(i + length + 1))) Then
                        lastPos = pos
                        pos = i + length + 1
                        Return s * 13 + r
                    End If
                End If
            End If
        Next
        Return -1
    End Function

    ' Moves past the next amount and returns it in cents; leaves pos alone and returns 0 when
    ' there is none.
    Private Function readAmount() As Long
        Dim i As Integer = pos
        Do While i < txt.Length AndAlso Not (Char.IsDigit(txt(i)) AndAlso (i = 0 OrElse Not Char.IsLetterOrDigit(txt(i - 1))))
            i += 1
        Loop
        If i >= txt.Length Then Return 0
        Dim whole As String = ""
        Dim cents As String = "00"
        Do
            Do While i < txt.Length AndAlso Char.IsDigit(txt(i))
                whole &= txt(i)
                i += 1
            Loop
            ' A comma goes on only between thousands.
            If i + 3 < txt.Length AndAlso txt(i) = ","c AndAlso txt.Substring(i + 1, 3) Like "###" AndAlso (i + 4 = txt.Length OrElse Not Char.IsDigit(txt(i + 4))) Then
                i += 1
            Else
                Exit Do
            End If
        Loop
        If i + 1 < txt.Length AndAlso txt(i) = "."c AndAlso Char.IsDigit(txt(i + 1)) Then
            i += 1
            cents = ""
            Do While i < txt.Length AndAlso Char.IsDigit(txt(i))
                If cents.Length < 2 Then cents &= txt(i)
                i += 1
            Loop
            cents = Left(cents & "0", 2)
        End If
        pos = i
        Return CLng(whole) * 100 + CLng(cents)
    End Function

    Private Sub skipSpaces()
        Do While pos < txt.Length AndAlso Char.IsWhiteSpace(txt(pos))
            pos += 1
        Loop
    End Sub

End Class
