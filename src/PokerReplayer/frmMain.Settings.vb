Imports System.Windows.Forms
Imports System.Math
Imports System.Drawing.Graphics
Imports System.Drawing
Imports Microsoft.VisualBasic.FileIO
Imports System.Security.Cryptography

Partial Public Class frmMain
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Builds a key=value text block, one pair per CrLf-separated line, that describes the selected
    ''' game. It parses that game's lines through gameParser first, so the f_ fields below are read
    ''' only after endHand. The return type is Object, but the value is always a String.
    ''' </summary>
    Public Function getPrpFileData() As Object
        Dim s As String
        Dim lineNum_end As Integer
        Dim prpData As String = ""
        findGames()
        '-- fill in the first lines about the game
        hh.currLine = gameID.getLineNumStart
        lineNum_end = gameID.getLineNumEnd
        gameParser.newHand(gameID.currentCasino)

        ' Keeps reading while currLine is at or below the end line, so the end line itself is
        ' parsed. This depends on readNextLine advancing hh.currLine.
        Do While hh.currLine <= lineNum_end
            currentLineNum = hh.currLine
            s = hh.readNextLine
            gameParser.parse(s)
        Loop
        gameParser.endHand()

        ' An unknown game type returns this single line and nothing else: no limit, blinds,
        ' currency, hand count or comment count.
        If f_gameType = gameTypes.unknown Then
            prpData = "type=unknown"
            Return prpData
        End If

        ' If the type is known but none of these four, prpData stays empty, so the text starts
        ' with a CrLf before "limit=".
        If f_gameType = gameTypes.Omaha Then
            prpData = "type=omaha"
        ElseIf f_gameType = gameTypes.OmahaHiLow Then
            prpData = "type=omaha h/l"
        ElseIf f_gameType = gameTypes.SevenStud Then
            prpData = "type=7stud"
        ElseIf f_gameType = gameTypes.TexasHoldem Then
            prpData = "type=texasholdem"
        End If

        prpData = prpData & vbCrLf & "limit=" & f_limit
        prpData = prpData & vbCrLf & "smallblind=" & valueToMoney_NoCurrencySymbol(f_smallBlind)
        prpData = prpData & vbCrLf & "bigblind=" & valueToMoney_NoCurrencySymbol(f_bigBlind)
        ' Only these three symbols are mapped. Any other currency string, including an empty one,
        ' is written as "none".
        If f_currency = "$" Then
            prpData = prpData & vbCrLf & "currency=usd"
        ElseIf f_currency = "£" Then
            prpData = prpData & vbCrLf & "currency=gbp"
        ElseIf f_currency = "€" Then
            prpData = prpData & vbCrLf & "currency=eur"
        Else
            prpData = prpData & vbCrLf & "currency=none"
        End If
        ' Str puts a leading space before a non-negative number. A count of 12 therefore gives the
        ' line "hands= 12", and a parser of this text must trim the value.
        prpData = prpData & vbCrLf & "hands=" & Str(gameID.getNumOfGames)
        ' With any other table type, the tabletype line is left out altogether.
        If f_tableType = tableTypes.cashGame Then
            prpData = prpData & vbCrLf & "tabletype=cashgame"
        ElseIf f_tableType = tableTypes.Tournament Then
            prpData = prpData & vbCrLf & "tabletype=tournament"
        End If

        ' Counts the comment lines in the history text. A line counts when it starts with ">>>"
        ' once spaces are removed. For example, " > >> note" becomes ">>>note" and is counted.
        Dim k As Integer, lastLine As Integer = -1
        Dim comments As Integer = 0
        hh.searchString_init(">>>")
        Do
            k = hh.searchString_getNext
            If k < 0 Then Exit Do
            ' A hit counts only when its line number is above the last one taken. Several hits on
            ' one line therefore add one, and a hit below lastLine is skipped.
            If k > lastLine Then
                lastLine = k
                s = Replace(LCase(hh.GetLine(k)), " ", "")
                If Mid(s, 1, 3) = ">>>" Then comments += 1
            End If
        Loop

        ' Str adds a leading space here too, so zero comments gives "numcomments= 0".
        prpData = prpData & vbCrLf & "numcomments=" & Str(comments)
        Return prpData
    End Function


    Private Sub butDebug_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles butDebug.Click
        ' The Static value lives across clicks and starts at True, so the first click hides the
        ' message window and later clicks alternate. It follows only this button's clicks, not
        ' messageWindowIsVisible.
        Static l As Boolean = True
        l = Not l
        messageWindowVisible(l)
    End Sub

    Private Sub butDebugUnregister_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles butDebugUnregister.Click
        ' Clears the stored key and the in-memory flag together, so the running session and the
        ' saved setting both read as unregistered.
        My.Settings.registrationKey = ""
        isRegistered = False
    End Sub

    ''' <summary>
    ''' Reads settings.dat from imageFolderPath, joined with no separator, so the path must already
    ''' end in one. Each setting is a tag line followed by one value line. Lines that match no tag
    ''' are skipped, and the value line after a tag is consumed without being matched as a tag.
    ''' </summary>
    Private Sub readSettingsFile()
        Dim currMenuItem As Integer = 1
        Dim fileline As String, k As Integer
        Dim col As Color
        Dim s As String = imageFolderPath & "settings.dat"
        Using MyReader As New Microsoft.VisualBasic.FileIO.TextFieldParser(s)
            Do While Not MyReader.EndOfData
                fileline = MyReader.ReadLine
                ' Trim lets indented tags match, but the tag text must otherwise be exact.
                Select Case Trim(fileline)
                    Case "<webmenu>"
                        ' Consumes lines up to "</webmenu>", one menu entry per line. "News ;
                        ' target" sets Text "News" and Tag "target", splitting at the first
                        ' semicolon.
                        Do While True
                            fileline = Trim(MyReader.ReadLine)
                            If fileline = "</webmenu>" Then Exit Do
                            k = InStr(fileline, ";")
                            Dim a As String = Trim(Mid(fileline, 1, k - 1))
                            Dim b As String = Trim(Mid(fileline, k + 1))
                            ' Entries fill the drop-down from index 1, so the file never changes
                            ' item 0. The n-th entry goes to index n.
                            WWWToolStripMenuItem.DropDownItems(currMenuItem).Text = a
                            WWWToolStripMenuItem.DropDownItems(currMenuItem).Visible = True
                            WWWToolStripMenuItem.DropDownItems(currMenuItem).Tag = b
                            currMenuItem += 1
                        Loop

                    ' One colour is applied to all four top-level menus.
                    Case "<menutextcolor>"
                        fileline = Trim(MyReader.ReadLine)
                        col = stringToColor(fileline)
                        FileToolStripMenuItem.ForeColor = col
                        OptionsToolStripMenuItem.ForeColor = col
                        WWWToolStripMenuItem.ForeColor = col
                        HelpToolStripMenuItem.ForeColor = col

                    Case "<logbackcolor>"
                        fileline = Trim(MyReader.ReadLine)
                        lstLogg.BackColor = stringToColor(fileline)

                    Case "<logtextcolor>"
                        fileline = Trim(MyReader.ReadLine)
                        lstLogg.ForeColor = stringToColor(fileline)

                    Case "<commentsbackcolor>"
                        fileline = Trim(MyReader.ReadLine)
                        txtComments.BackColor = stringToColor(fileline)

                    Case "<commentstextcolor>"
                        fileline = Trim(MyReader.ReadLine)
                        txtComments.ForeColor = stringToColor(fileline)

                    Case "<splitcontainercolor>"
                        fileline = Trim(MyReader.ReadLine)
                        SplitContainer1.BackColor = stringToColor(fileline)

                    Case "<displaysitename>"
                        fileline = Trim(MyReader.ReadLine)
                        pokerTable.settings_showSiteName = True
                        ' The flag is True unless the value is exactly lowercase "false". "False"
                        ' or "no" leave it True.
                        If fileline = "false" Then pokerTable.settings_showSiteName = False

                    Case "<displaytabletype>"
                        fileline = Trim(MyReader.ReadLine)
                        pokerTable.settings_displayTableType = True
                        If fileline = "false" Then pokerTable.settings_displayTableType = False

                    Case "<positiontabletype>"
                        fileline = Trim(MyReader.ReadLine)
                        ' The value is "x,y", split at the first comma. Val skips spaces, so "120,
                        ' 35" gives X 120 and Y 35.
                        k = InStr(fileline, ",")
                        pokerTable.settings_tableTypeX = Val(Mid(fileline, 1, k - 1))
                        pokerTable.settings_tableTypeY = Val(Mid(fileline, k + 1))

                    ' The name-box colours come in three groups (playing, out, acting), each with
                    ' background, name, money and action colours.
                    Case "<nameboxplaying_backgroundcolor>"
                        fileline = Trim(MyReader.ReadLine)
                        pokerTable.settings_nameboxplaying_backgroundcolor = stringToColor(fileline)
                    Case "<nameboxplaying_namecolor>"
                        fileline = Trim(MyReader.ReadLine)
                        pokerTable.settings_nameboxplaying_namecolor = stringToColor(fileline)
                    Case "<nameboxplaying_moneycolor>"
                        fileline = Trim(MyReader.ReadLine)
                        pokerTable.settings_nameboxplaying_moneycolor = stringToColor(fileline)
                    Case "<nameboxplaying_actioncolor>"
                        fileline = Trim(MyReader.ReadLine)
                        pokerTable.settings_nameboxplaying_actioncolor = stringToColor(fileline)

                    Case "<nameboxout_backgroundcolor>"
                        fileline = Trim(MyReader.ReadLine)
                        pokerTable.settings_nameboxout_backgroundcolor = stringToColor(fileline)
                    Case "<nameboxout_namecolor>"
                        fileline = Trim(MyReader.ReadLine)
                        pokerTable.settings_nameboxout_namecolor = stringToColor(fileline)
                    Case "<nameboxout_moneycolor>"
                        fileline = Trim(MyReader.ReadLine)
                        pokerTable.settings_nameboxout_moneycolor = stringToColor(fileline)
                    Case "<nameboxout_actioncolor>"
                        fileline = Trim(MyReader.ReadLine)
                        pokerTable.settings_nameboxout_actioncolor = stringToColor(fileline)

                    Case "<nameboxacting_backgroundcolor>"
                        fileline = Trim(MyReader.ReadLine)
                        pokerTable.settings_nameboxacting_backgroundcolor = stringToColor(fileline)
                    Case "<nameboxacting_namecolor>"
                        fileline = Trim(MyReader.ReadLine)
                        pokerTable.settings_nameboxacting_namecolor = stringToColor(fileline)
                    Case "<nameboxacting_moneycolor>"
                        fileline = Trim(MyReader.ReadLine)
                        pokerTable.settings_nameboxacting_moneycolor = stringToColor(fileline)
                    Case "<nameboxacting_actioncolor>"
                        fileline = Trim(MyReader.ReadLine)
                        pokerTable.settings_nameboxacting_actioncolor = stringToColor(fileline)

                End Select
            Loop
        End Using

    End Sub

    '-- the string should be in the format: "255,255,0"
    Public Function stringToColor(ByVal s As String) As Color
        ' Splits "r,g,b" at two commas. For "255, 128 ,0": n=4 gives r=255, and the rest trims to
        ' "128 ,0". Then n=5 gives g=128, and b=Val("0")=0.
        Dim r As Integer, g As Integer, b As Integer
        Dim n As Integer

        n = InStr(s, ",")
        r = Val(Mid(s, 1, n - 1))
        s = Trim(Mid(s, n + 1))
        n = InStr(s, ",")
        g = Val(Mid(s, 1, n - 1))
        b = Val(Mid(s, n + 1))
        ' FromArgb sets alpha to 255. A component outside 0 to 255 makes it throw
        ' ArgumentException.
        Return Color.FromArgb(r, g, b)
    End Function

    ''' <summary>
    ''' Private to frmMain, so only this class can use these values. Members take 0 to 3 in declared
    ''' order.
    ''' </summary>
    Private Enum tplaystatus
        nothingValidIsLoaded
        atValidHand
        atEndOfHand
        atEndOfFile
    End Enum
End Class
