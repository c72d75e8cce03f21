' Hosts a rich text editor for hand history text, with toolbar editing, find and replace, drag and
' drop, and line-by-line reading for other code. Loading reads the first line of a file: a
' "generator pokerreplayer" header picks a structured layout, possibly encrypted and
' password-gated, while anything else is reloaded whole as plain text. Saving writes other
' extensions directly as text but hands .prp files to whoever handles request_savePRPFile. The
' HHhasBeen* flags and flagChangedButNotSaved are shared state: every text change sets them, and
' successful loads and saves clear the unsaved flag afterwards. GetLine, readNextLine, markLine
' and scrollToLine all work by moving the editor's selection through selectLine.
Imports System.Windows.Forms

Public Class handHistoryEditor

    ''' <summary>
    ''' The second argument is False for plain loads and saves, True for protected format-1.0 files,
    ''' and for newer protected files True unless the decrypted text starts with "&lt;showhh&gt;".
    ''' </summary>
    Event fileLoadedOrSaved(ByVal fileName As String, ByVal setProtected As Boolean)
    ''' <summary>
    ''' Raised by saveAsPRP with the editor's current text; the handler does all the writing, and
    ''' saveFile treats the raise itself as success.
    ''' </summary>
    Event request_savePRPFile(ByVal fileName As String, ByVal crypted As Boolean, ByVal password As String, ByRef hhText As String)
    Public formTitle As String = ""
    Dim listgameid As New Collection
    Dim listLineNum As New Collection
    ''' <summary>
    ''' Every TextChanged sets this; loads and saves clear it only after the text is in place,
    ''' otherwise their own text assignment would leave it True.
    ''' </summary>
    Public flagChangedButNotSaved As Boolean = False
    ' variables
    Dim mvarcurrLine As Integer
    Dim endLine As Integer
    Public currentGameNum As Integer
    Public HHhasBeenLoaded As Boolean = False
    Public HHhasBeenChanged As Boolean = False
    ''' <summary>
    ''' When butFind reassigns this WithEvents field to a new instance, VB moves the Handles
    ''' subscriptions to that instance, so the search handlers keep working.
    ''' </summary>
    Private WithEvents findReplace As New frmFindReplace
    Private WithEvents PRPFileOptions As New frmPRPFileOptions
    ''' <summary>
    ''' One password dialog is reused for every protected load, primed with the expected password
    ''' through init.
    ''' </summary>
    Dim frmPRPPass As New frmPRPPassword

    Private Sub handHistoryEditor_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load
        ' Needed for the DragEnter and DragDrop handlers below to fire at all.
        rtb.AllowDrop = True
    End Sub


#Region " toolbar "

    Private Sub butOpen_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles butOpen.Click
        openFile()
    End Sub

    Private Sub butSave_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles butSave.Click
        saveFile()
    End Sub

    Private Sub butFind_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles butFind.Click
        ' A closed find form is disposed, so a fresh one is created before it is shown again.
        If findReplace.IsDisposed Then
            findReplace = New frmFindReplace
        End If
        findReplace.init()

    End Sub

    Private Sub butCut_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles butCut.Click
        ' With nothing selected, Cut and Copy are skipped, so the clipboard keeps what it held.
        If rtb.SelectionLength = 0 Then Exit Sub
        rtb.Cut()
    End Sub

    Private Sub butPaste_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles butPaste.Click
        rtb.Paste()
    End Sub

    Private Sub butCopy_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles butCopy.Click
        If rtb.SelectionLength = 0 Then Exit Sub
        rtb.Copy()
    End Sub

    Private Sub butDelete_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles butDelete.Click
        rtb.SelectedText = ""
    End Sub

    Private Sub butUndo_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles butUndo.Click
        rtb.Undo()
    End Sub

    Private Sub butRedo_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles butRedo.Click
        rtb.Redo()
    End Sub

    Private Sub butComment_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles butComment.Click
        Dim lineno As Integer
        Dim startChar As Integer
        Dim startnext As Integer

        ' GetFirstCharIndexFromLine returns -1 past the last line, which the check below relies
        ' on. Example with text "ab" newline "cd" and the caret at 1: lineno 0, startChar 0,
        ' startnext 3, so the marker line goes in at 3, before "cd".
        lineno = rtb.GetLineFromCharIndex(rtb.SelectionStart)
        startChar = rtb.GetFirstCharIndexFromLine(lineno)
        startnext = rtb.GetFirstCharIndexFromLine(lineno + 1)
        If rtb.SelectionStart = startChar Then
            ' first character of line
            rtb.SelectionLength = 0
        Else
            If startnext >= 0 Then
                ' jump to next line
                rtb.Select(startnext, 0)
            Else
                ' end of file
                rtb.Select(rtb.TextLength, 0)
            End If
        End If
        rtb.SelectedText = ">>> " & Environment.NewLine
        ' The caret steps back two characters from the end of the inserted text, toward the
        ' marker, and the box regains focus so typing continues there.
        rtb.SelectionStart = rtb.SelectionStart - 2
        rtb.Focus()
    End Sub

#End Region


    ''' <summary>
    ''' Returns True only when the dialog is confirmed and loadFile succeeds; cancelling returns
    ''' False without touching the editor.
    ''' </summary>
    Public Function openFile(Optional ByVal startFolder As String = "") As Boolean
        Dim retval As Boolean

        OpenFileDialog1.ReadOnlyChecked = False
        ' With no startFolder given, the desktop is used while the dialog has no initial directory.
        If startFolder = "" And OpenFileDialog1.InitialDirectory = "" Then
            startFolder = Environment.GetFolderPath(Environment.SpecialFolder.Desktop)
        End If

        OpenFileDialog1.Title = formTitle & " - Open File"
        OpenFileDialog1.Filter = "All Files (*.*)|*.*|Poker Replayer (*.prp)|*.prp|Text (*.txt)|*.txt"
        ' Without a folder, the dialog keeps its previous directory and file name.
        If startFolder <> "" Then
            OpenFileDialog1.InitialDirectory = startFolder
            OpenFileDialog1.FileName = ""
        End If
        retval = (OpenFileDialog1.ShowDialog() = Windows.Forms.DialogResult.OK)
        If retval Then
            retval = loadFile(OpenFileDialog1.FileName)
        End If
        Return retval
    End Function

    Public Function saveFile() As Boolean
        Dim fileName As String

        SaveFileDialog1.Filter = "Poker Replayer (*.prp)|*.prp|Text (*.txt)|*.txt"
        ' Cancel saves nothing, even when the dialog still holds the last file name.
        If SaveFileDialog1.ShowDialog() <> Windows.Forms.DialogResult.OK Then Return False
        fileName = SaveFileDialog1.FileName

        If fileName = "" Then Return False
        ' Takes the last four characters; the "----" prefix keeps short names valid. Example
        ' "a.prp": "----a.prp" from position 6 gives ".prp". The match is case-sensitive, so
        ' ".PRP" is saved as text.
        If Mid$("----" & fileName, Len(fileName) + 1, 4) = ".prp" Then
            ' saveAsPRP always returns True, so the .prp path never reaches the error message.
            If saveAsPRP(fileName, False, "") Then GoTo flaggedSave
        Else
            If saveAsText(fileName) Then GoTo flaggedSave
        End If
        GoTo failureSave

flaggedSave:
        flagChangedButNotSaved = False

        RaiseEvent fileLoadedOrSaved(SaveFileDialog1.FileName, False)
        Return True

failureSave:
        MsgBox("Error while saving file", MsgBoxStyle.Exclamation + MsgBoxStyle.OKOnly, "Poker Replayer")
        Return False
    End Function

    Private Function saveAsText(ByVal fileName As String) As Boolean
        ' Any failure creating or writing the file, such as a bad path or denied access, ends in
        ' failure and returns False.
        On Error GoTo failure
        'Save the text
        Using stream As System.IO.StreamWriter = System.IO.File.CreateText(fileName)
            stream.Write(rtb.Text)
            stream.Close()
        End Using
        Return True

failure:
        Return False

    End Function

    Private Function saveAsPRP(ByVal fileName As String, ByVal crypted As Boolean, ByVal password As String) As Boolean
        RaiseEvent request_savePRPFile(fileName, crypted, password, rtb.Text)
        Return True
    End Function

    ''' <summary>
    ''' Files whose first line is "generator pokerreplayer &lt;version&gt; [protected]" are parsed
    ''' by layout; anything else, including fewer than three words, goes to loadTextFile. Decryption
    ''' or marker failures show an error, while a cancelled password or missing separator return
    ''' False silently.
    ''' </summary>
    Public Function loadFile(ByVal filename As String) As Boolean
        Dim PRPPassword As String
        Dim mystream As System.IO.StreamReader
        Dim mystr As String
        Dim i As Integer
        Dim formatVersion As String
        Dim splitLine() As String
        Dim splitVersion() As String
        Dim myCrypt As New cryptation()

        ' check
        If filename = "" Then Return False

        Try ' Try to open the file
            mystream = New System.IO.StreamReader(filename)
        Catch ex As System.Exception
            Return False
        End Try

        mystr = mystream.ReadLine()
        ' Splitting on single spaces means doubled spaces create empty words, so the header words
        ' must be separated by exactly one space.
        splitLine = Split(LCase(mystr), " ")
        If UBound(splitLine) < 2 Then GoTo textFile

        If Trim(LCase(splitLine(0))) = "generator" Then
            If Trim(LCase(splitLine(1))) = "pokerreplayer" Then
                'good start
                formatVersion = LCase(splitLine(2))
                splitVersion = Split(formatVersion, ".")
                If UBound(splitVersion) >= 2 Then
                    If Val(splitVersion(0)) = 0 Then GoTo textFile
                    ' Example: version "1.0.3" has major 1 and minor 0, so the body directly
                    ' follows the header; "1.2.0" or "2.0.0" take the Else branch, whose body
                    ' follows a dashed separator line.
                    If Val(splitVersion(0)) = 1 And Val(splitVersion(1)) < 1 Then
                        If UBound(splitLine) >= 3 Then
                            If Trim(splitLine(3)) = "protected" Then
                                ' The rest of the stream is decrypted into mystr, which is reused
                                ' as the output; failure goes to the error message.
                                If myCrypt.Decrypt(mystream.ReadToEnd(), mystr) = False Then GoTo resolve
                                i = InStr(mystr, "<endofpassword>")
                                If i < 1 Then GoTo resolve
                                PRPPassword = Trim$(Mid$(mystr, 1, i - 1))
                                ' Skips the 15-character "<endofpassword>" marker. Example
                                ' "abc<endofpassword>hand": i is 4, the password is "abc", the
                                ' text starts at 19 and is "hand".
                                mystr = Mid$(mystr, i + 15)
                                If PRPPassword <> "" Then
                                    frmPRPPass.init(PRPPassword)
                                    frmPRPPass.ShowDialog()
                                    ' Cancelling the password closes the file and leaves the
                                    ' editor's text unchanged, with no message.
                                    If frmPRPPass.result = False Then mystream.Close() : Return False
                                End If
                                rtb.Text = mystr
                                RaiseEvent fileLoadedOrSaved(filename, True)
                            Else
                                rtb.Text = mystream.ReadToEnd()
                                RaiseEvent fileLoadedOrSaved(filename, False)
                            End If
                        Else
                            rtb.Text = mystream.ReadToEnd()
                            RaiseEvent fileLoadedOrSaved(filename, False)
                        End If
                    Else
                        ' The body runs at least once, so the header line already read is never
                        ' taken as the separator.
                        Do
                            mystr = mystream.ReadLine()
                        Loop While mystr IsNot Nothing AndAlso Mid$(mystr, 1, 8) <> "--------"
                        If mystr Is Nothing Then mystream.Close() : Return False

                        If UBound(splitLine) >= 3 Then
                            If Trim(splitLine(3)) = "protected" Then
                                Dim show As Boolean
                                If myCrypt.Decrypt(mystream.ReadToEnd(), mystr) = False Then GoTo resolve
                                If Len(mystr) < 10 Then GoTo resolve
                                ' The first eight characters are a tag; only "<showhh>" makes the
                                ' event report False.
                                If Mid$(mystr, 1, 8) = "<showhh>" Then show = False Else show = True
                                i = InStr(mystr, "<endofpassword>")
                                If i < 1 Then GoTo resolve
                                ' The password lies between the tag and the marker. Example
                                ' "<showhh>pw<endofpassword>text": i is 11, the password is "pw",
                                ' and the text from 26 is "text".
                                PRPPassword = Trim$(Mid$(mystr, 9, i - 9))
                                If PRPPassword <> "" Then
                                    frmPRPPass.init(PRPPassword)
                                    frmPRPPass.ShowDialog()
                                    If frmPRPPass.result = False Then mystream.Close() : Return False
                                End If
                                rtb.Text = Mid$(mystr, i + 15)
                                RaiseEvent fileLoadedOrSaved(filename, show)
                            Else
                                rtb.Text = mystream.ReadToEnd()
                                RaiseEvent fileLoadedOrSaved(filename, False)
                            End If
                        Else
                            rtb.Text = mystream.ReadToEnd()
                            RaiseEvent fileLoadedOrSaved(filename, False)
                        End If

                    End If

                    ' Reached by every successful structured load; the flags are set after
                    ' rtb.Text because its TextChanged just set the unsaved flag.
                    mystream.Close()
                    HHhasBeenChanged = True
                    HHhasBeenLoaded = True
                    flagChangedButNotSaved = False
                    Return True

resolve:
                    mystream.Close()
                    MsgBox("Error while reading file", MsgBoxStyle.Exclamation + MsgBoxStyle.OKOnly, "Poker Replayer")
                    Return False
                End If
            End If
        End If
' The stream is closed first so RichTextBox.LoadFile can reopen the whole file from its first
' line.
textFile:
        mystream.Close()
        Return loadTextFile(filename)
    End Function

    ''' <summary>
    ''' Any load exception is reported as a missing file. Flags are set after LoadFile because its
    ''' text change sets the unsaved flag.
    ''' </summary>
    Public Function loadTextFile(ByVal fileName As String) As Boolean
        If fileName = "" Then Return False
        Try
            rtb.LoadFile(fileName, RichTextBoxStreamType.PlainText)
        Catch ex As Exception
            MsgBox("The file '" & fileName & "' does not exist." & vbNewLine & _
             "Please enter a valid file name.", _
             MsgBoxStyle.Exclamation + MsgBoxStyle.OKOnly, formTitle & " - Load File")
            Return False
        End Try
        RaiseEvent fileLoadedOrSaved(fileName, False)
        HHhasBeenChanged = True
        HHhasBeenLoaded = True
        flagChangedButNotSaved = False
        Return True
    End Function

    ''' <summary>
    ''' flagChangedButNotSaved is not cleared here, so clipboard text counts as unsaved; the empty
    ''' name tells listeners there is no file.
    ''' </summary>
    Public Sub loadFromClip()
        rtb.Text = Windows.Forms.Clipboard.GetText
        HHhasBeenChanged = True
        HHhasBeenLoaded = True
        RaiseEvent fileLoadedOrSaved("", False)
    End Sub

#Region " drag and drop "
    ''' <summary>
    ''' Only file drops get a drop effect; text or other data is refused.
    ''' </summary>
    Private Sub rtb_DragEnter(ByVal sender As Object, ByVal e As System.Windows.Forms.DragEventArgs) Handles rtb.DragEnter
        'Does the data object contain file data?
        If e.Data.GetDataPresent(DataFormats.FileDrop) Then
            'Display Effect of Copy command(Move,Copy,etc.)
            e.Effect = DragDropEffects.All
        Else : e.Effect = DragDropEffects.None
        End If
    End Sub

    Private Sub rtb_DragDrop(ByVal sender As Object, ByVal e As System.Windows.Forms.DragEventArgs) Handles rtb.DragDrop
        'Get array of file data
        Dim files() As String = CType(e.Data.GetData(DataFormats.FileDrop), String())
        If files.Length < 1 Then Exit Sub
        ' Only the first dropped file is loaded, through the same path as the Open dialog.
        loadFile(files(0))                                 'call this function...
    End Sub
#End Region

#Region " methods related to the rtb "

    Private Sub rtb_TextChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles rtb.TextChanged
        ' Undo and redo buttons follow the box's history after every edit.
        butUndo.Enabled = rtb.CanUndo
        butRedo.Enabled = rtb.CanRedo
        HHhasBeenChanged = True
        flagChangedButNotSaved = True
    End Sub

    Private Sub findReplace_eventSearch(ByVal findText As String) Handles findReplace.eventSearch
        Dim pos1 As Integer
        Dim pos2 As Integer

        If findText = "" Then Exit Sub
        ' Searching from the end of the selection moves past the current match, and Find without
        ' MatchCase ignores case. Example: text "ab ab" with 0 to 2 selected searches from 2 and
        ' finds 3; the search does not wrap.
        pos1 = rtb.SelectionStart + rtb.SelectionLength
        pos2 = rtb.Find(findText, pos1, RichTextBoxFinds.None)
        If pos2 < 0 Then
            findReplace.displayNotFound()
        Else
            ' Mono's Find leaves the selection where it was, so the match is selected here.
            rtb.Select(pos2, Len(findText))
            findReplace.displayFound()
            rtb.Focus()
        End If
    End Sub

    Private Sub findReplace_eventReplace(ByVal findText As String, ByVal replaceText As String) Handles findReplace.eventReplace
        Dim pos1 As Integer

        If findText = "" Then Exit Sub
        ' Replace acts only when the selection already holds the search text, ignoring case, as
        ' left by a prior Find or Replace.
        If LCase(rtb.SelectedText) <> LCase(findText) Then Exit Sub
        ' The next search starts right after where the replacement will end.
        pos1 = rtb.SelectionStart + Len(replaceText)
        rtb.SelectedText = replaceText
        ' The next match is selected, ready for another Replace.
        pos1 = rtb.Find(findText, pos1, RichTextBoxFinds.None)
        If pos1 >= 0 Then rtb.Select(pos1, Len(findText))
        rtb.Focus()
    End Sub

    Private Sub findReplace_eventReplaceAll(ByVal findText As String, ByVal replaceText As String) Handles findReplace.eventReplaceAll
        Dim pos1 As Integer
        Dim pos2 As Integer

        If findText = "" Then Exit Sub
        Cursor.Current = Cursors.WaitCursor
        ' pos1 starts at 0, so the loop is entered at least once; it ends when Find reports no
        ' further match.
        While pos1 >= 0
            pos1 = rtb.Find(findText, pos2, RichTextBoxFinds.None)
            If pos1 < 0 Then Exit While
            rtb.Select(pos1, Len(findText))
            rtb.SelectedText = replaceText
            ' The search resumes right after the inserted text, so a replacement that contains
            ' findText, like "a" to "aa", is not matched again.
            pos2 = pos1 + Len(replaceText)
        End While
        rtb.Focus()
        Cursor.Current = Cursors.Default
    End Sub
#End Region

    Public Sub scrollToLine(ByVal linenum As Integer)
        ' Does nothing for a line index outside the text.
        If selectLine(linenum) = True Then
            rtb.ScrollToCaret()
            ' Focused once the caller's event is over: focusing it inside the Hand History tab's
            ' Enter event raises that Enter event again under Mono, without end.
            rtb.BeginInvoke(New MethodInvoker(AddressOf rtb.Select))
        End If
    End Sub

    Public Sub clearUndo()
        rtb.ClearUndo()
        butUndo.Enabled = False
    End Sub

#Region " reading file "

#Region " Variables to help read a file "


    Public Property currLine() As Integer
        Get
            currLine = mvarcurrLine
        End Get
        Set(ByVal Value As Integer)
            mvarcurrLine = Value
        End Set
    End Property
#End Region


    ''' <summary>
    ''' Reading moves the editor's selection to each line, and currLine advances even past the end.
    ''' </summary>
    Public Function readNextLine() As String      ' call this routine repeatedly to get each new line until := "%%ENDFILE%%" 
        readNextLine = GetLine(mvarcurrLine)
        mvarcurrLine = mvarcurrLine + 1
    End Function

    Public Function GetLine(ByVal linenum As Integer) As String
        ' Returned for a negative index or one past the last line.
        GetLine = "%%ENDFILE%%"
        If selectLine(linenum) = False Then Exit Function
        GetLine = rtb.SelectedText
    End Function


#End Region

    Public Sub markLine(ByVal lineNum As Integer)
        If selectLine(lineNum) = False Then Exit Sub
        ' Only the selected line gets the bold gold highlight; removeFormatting undoes it for the
        ' whole text.
        rtb.SelectionFont = New Drawing.Font("Arial", 10, Drawing.FontStyle.Bold)
        rtb.SelectionBackColor = Color.Gold
    End Sub

    Public Sub removeFormatting()
        ' The whole text stays selected afterwards.
        rtb.SelectAll()
        rtb.SelectionFont = New Drawing.Font("Microsoft Sans Serif", 8, Drawing.FontStyle.Regular)
        rtb.SelectionBackColor = Color.White
    End Sub

    Private Function selectLine(ByVal linenum As Integer) As Boolean
        ' slects the text between 2 carriage returns, possibly deselecting the carriage returns
        Dim start As Integer
        Dim myend As Integer

        selectLine = False
        If linenum < 0 Then Exit Function

        start = rtb.GetFirstCharIndexFromLine(linenum)
        myend = rtb.GetFirstCharIndexFromLine(linenum + 1)
        If start < 0 Then Exit Function
        If myend < 0 Then myend = rtb.TextLength + 1
        rtb.Select(start, myend - start - 1)
        selectLine = True
    End Function


    Public Sub scrollToBeginning()
        ' Formatting set on the empty selection here applies to text typed at the caret.
        rtb.Select(1, 0)
        rtb.SelectionBackColor = Color.White
        rtb.SelectionFont = New Drawing.Font("Microsoft Sans Serif", 8, Drawing.FontStyle.Regular)
        rtb.ScrollToCaret()
    End Sub


    Public Function numberOfLines() As Integer
        Return rtb.GetLineFromCharIndex(rtb.TextLength - 1)
    End Function

#Region " Routine to find the first occurrence of a given string in the edit area "

    ' Initialize the search
    Dim findThis As String
    ''' <summary>
    ''' Position of the last match; -1 makes the first search start at 0.
    ''' </summary>
    Dim findPos As Integer
    Dim lastLine As Integer        ' the last line number reported from our search. Lines are not reported more than once

    Public Sub searchString_init(ByVal findString As String)
        findThis = findString
        findPos = -1
        lastLine = -1
    End Sub

    ' call searchString_init once followed by multiple calls of this routine in order to find all the occurences
    ' of findString. It returns the next line number where findString occurs. It is located at the start of that line.
    ' It returns -1 when there are no more occurrences of findString.

    Public Function searchString_getNext() As Integer
        Dim thisLine As Integer
        Do
            findPos = rtb.Find(findThis, findPos + 1, RichTextBoxFinds.NoHighlight)
            If findPos < 0 Then Return (-1)
            thisLine = rtb.GetLineFromCharIndex(findPos)
        Loop While thisLine = lastLine
        lastLine = thisLine
        Return (thisLine)
    End Function

#End Region

End Class
