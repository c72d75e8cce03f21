Imports Xunit
Imports PokerReplayer
Imports PokerReplayer.modGameData

''' <summary>
''' One test a job, through the program's main window as its start makes it.
''' </summary>
Public Class JobTests

    ''' <summary>
    ''' Path.Combine joins name onto dataFolder, so "party.txt" gives that file inside the folder; a
    ''' rooted name would replace the folder altogether.
    ''' </summary>
    Private Shared Function dataFile(ByVal name As String) As String
        Return IO.Path.Combine(dataFolder, name)
    End Function

    <Fact>
    Public Sub startShowsTheReminderThenTheTable()
        onUi(Sub()
                 Dim main As frmMain = mainWindow()
                 Assert.Contains("frmRegistration: Poker Replayer - Registration", dialogsSeen)
                 Assert.False(modGeneral.isRegistered)
                 Assert.True(main.Visible)
                 ' The menu captions are joined with single spaces, so this checks their order
                 ' (File, Options, Web, Help) as well as which menus there are.
                 Assert.Equal("File Options Web Help", String.Join(" ", main.MenuStrip1.Items.Cast(Of ToolStripItem).Select(Function(i) i.Text)))
                 Assert.Same(main.tabPokerTable, main.TabControl1.SelectedTab)
                 ' The And here is not AndAlso, so every Visible property is read even after one
                 ' is False; the single assert cannot say which control was hidden.
                 Assert.True(main.pokerTable.Visible And main.cmbSelectHand.Visible And main.btPlay.Visible And main.sliderSpeed.Visible)
             End Sub)
    End Sub

    <Fact>
    Public Sub openAndReplayToTheEndOfTheFile()
        onUi(Sub()
                 Dim main As frmMain = mainWindow()
                 main.loadFile(dataFile("party.txt"))
                 Assert.Equal({"1001", "1002"}, main.cmbSelectHand.Items.Cast(Of String))
                 Assert.EndsWith(" - Party session", main.Text)
                 Assert.Equal("1001", f_gameID)
                 Dim steps As Integer = 0
                 ' The stepping loop runs inside answer, and the side-pot message checked by the
                 ' last assert is shown during these clicks.
                 answer(Sub()
                            ' The loop stops at the end-of-file line or once steps passes 100. A
                            ' replay that never reaches the marker therefore ends after 101
                            ' clicks, and the asserts below fail instead of the test hanging.
                            Do Until logLines().Contains("--------------------------------------------- END OF FILE ----") Or steps > 100
                                click(main.btStepForward)
                                steps += 1
                            Loop
                        End Sub)
                 ' The log is read once after the loop. Contains on a list compares whole items,
                 ' so each expected text must equal one log line exactly.
                 Dim log As List(Of String) = logLines()
                 Assert.Contains("GAME # 1002", log)
                 Assert.Contains("Bob raises ($10)", log)
                 Assert.Contains("Carol is all-in ($58)", log)
                 Assert.Contains("Returned uncalled bets $60 to Bob", log)
                 Assert.Contains("Bob wins $60 from side pot #1", log)
                 Assert.Contains("Carol wins $180 from main pot", log)
                 Assert.Equal("Alice holds jacks here." & vbCrLf & "Watch the all-in.", main.txtComments.Text)
                 Assert.Contains("MessageBoxForm: A side pot is coming.", dialogsSeen)
             End Sub)
    End Sub

    <Fact>
    Public Sub saveAsPrpWritesTheHeaderLinesAndReopens()
        onUi(Sub()
                 Dim main As frmMain = mainWindow()
                 Dim saved As String = IO.Path.Combine(testFolder, "saved.prp")
                 ' Deleting first means ReadAllLines below can only see what this save wrote.
                 ' File.Delete does nothing when the file is absent.
                 IO.File.Delete(saved)
                 main.loadFile(dataFile("interpoker.txt"))
                 ' fileDialogAnswer gives the save dialog the path saved, so menu_save writes
                 ' there without a person choosing a file.
                 answer(Sub() main.menu_save.PerformClick(), fileDialogAnswer(main.hh.SaveFileDialog1, saved))
                 Dim lines() As String = IO.File.ReadAllLines(saved)
                 ' The saved file is one generator line carrying versionLong, then nine header
                 ' lines ending in the dash rule, then the source history unchanged.
                 ' Skip(1).Take(9) and Skip(10) both depend on that exact count.
                 Assert.Equal("generator pokerreplayer " & modGeneral.versionLong, lines(0))
                 Assert.Equal({"type=texasholdem", "limit=NL", "smallblind=1", "bigblind=2", "currency=usd", "hands= 2", "tabletype=cashgame", "numcomments= 1", "------------------------------------------"}, lines.Skip(1).Take(9))
                 Assert.Equal(IO.File.ReadAllLines(dataFile("interpoker.txt")), lines.Skip(10))
                 Assert.Equal(saved, PokerReplayer.My.Settings.file1)
                 Assert.False(main.hh.flagChangedButNotSaved)
                 ' Save again, cancelled: the file stays as it is.
                 IO.File.AppendAllText(saved, "kept")
                 ' No dialog handler is passed this time, so the dialog gets no file name. The
                 ' appended "kept" still being at the end shows that nothing overwrote the file.
                 answer(Sub() main.menu_save.PerformClick())
                 Assert.EndsWith("kept", IO.File.ReadAllText(saved))
                 ' The reopened .prp must list the same hands as interpoker.txt, so the header
                 ' lines added on save may not add or change any hand.
                 main.loadFile(saved)
                 Assert.Equal({"5001", "5002"}, main.cmbSelectHand.Items.Cast(Of String))
                 Assert.True(main.tabHandHistory.Enabled)
             End Sub)
    End Sub

    <Fact>
    Public Sub replayButtonsAndSpeed()
        onUi(Sub()
                 Dim main As frmMain = mainWindow()
                 main.loadFile(dataFile("party.txt"))
                 ' Two steps from the start of hand 1001 reach the big blind post.
                 click(main.btStepForward) : click(main.btStepForward)
                 Assert.Equal("Carol posts big blind ($2)", logLines().Last)
                 click(main.btStepBack)
                 ' Stepping back adds a "<--" marker line to the log; it does not remove the last
                 ' action's line.
                 Assert.Equal("<--", logLines().Last)
                 click(main.btRestart)
                 click(main.btStepForward)
                 ' Skip(Count - 3) takes the last three log lines. After Restart and one step,
                 ' these are the game header, the rule and the small blind, so the hand is shown
                 ' again from its start.
                 Assert.Equal({"GAME # 1001", "============================================", "Bob posts small blind ($1)"}, logLines().Skip(logLines().Count - 3))

                 ' The fastest speed, then Play until the hand ends; Stop Between Hands pauses there.
                 Dim onMouseDown As Reflection.MethodInfo = GetType(Control).GetMethod("OnMouseDown", Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Instance)
                 ' OnMouseDown is protected on Control, so it is invoked through reflection. The
                 ' arguments are a left click at x=110, y=5 on the slider picture, and that x
                 ' gives speed 4.
                 onMouseDown.Invoke(main.sliderSpeed.picSlider, New Object() {New MouseEventArgs(MouseButtons.Left, 1, 110, 5, 0)})
                 Assert.Equal(4, PokerReplayer.My.Settings.speed)
                 ' Beside the knob, where the nearest place is the knob's own: one step toward the click.
                 onMouseDown.Invoke(main.sliderSpeed.picSlider, New Object() {New MouseEventArgs(MouseButtons.Left, 1, 98, 5, 0)})
                 Assert.Equal(3, PokerReplayer.My.Settings.speed)
                 ' A second click at x=110 sets speed 4 again before Play, so the hand plays at
                 ' that speed.
                 onMouseDown.Invoke(main.sliderSpeed.picSlider, New Object() {New MouseEventArgs(MouseButtons.Left, 1, 110, 5, 0)})
                 PokerReplayer.My.Settings.stopBetweenHands = True
                 click(main.btPlay)
                 ' The wait pumps messages with DoEvents every 10 ms until the last log line
                 ' contains END OF GAME, with 20 seconds as the limit. Without the pumping, the
                 ' playback would not advance while this loop runs.
                 Dim until As Date = Now.AddSeconds(20)
                 Do Until logLines().Last.Contains("END OF GAME") Or Now > until
                     Application.DoEvents()
                     Threading.Thread.Sleep(10)
                 Loop
                 Assert.Contains("Alice wins $73", logLines())
                 Assert.Contains("Bob said: ""nice hand""", logLines())
                 ' The cards of the winning hand are raised in the highlight sheet's own colour: the Kc.
                 Assert.Equal(Color.FromArgb(255, 255, 192).ToArgb, CType(main.pokerTable.picTable.Image, Bitmap).GetPixel(380, 200).ToArgb)
                 ' The selected hand is still 1001 after the end of the game, which is how pausing
                 ' between hands shows up here.
                 Assert.Equal("1001", main.cmbSelectHand.SelectedItem)
             End Sub)
    End Sub

    <Fact>
    Public Sub chooseAHandWithTheButtonsAndTheList()
        onUi(Sub()
                 Dim main As frmMain = mainWindow()
                 ' Opponent cards are switched off first. Loading b2b.txt turns them on again, as
                 ' the assert on both the menu check and the table shows.
                 main.showOppCards(False)
                 answer(Sub() main.loadFile(dataFile("b2b.txt")))
                 Assert.Contains("MessageBoxForm: Two hands from the B2B network", dialogsSeen)
                 Assert.True(main.menu_showOpp.Checked And main.pokerTable.showOppCards)
                 ' From hand 7001, btNext moves to 7002 and btLast moves back to 7001, and the
                 ' hand list follows each move.
                 click(main.btNext)
                 Assert.Equal("7002", f_gameID)
                 Assert.Equal("7002", main.cmbSelectHand.SelectedItem)
                 click(main.btLast)
                 Assert.Equal("7001", f_gameID)
                 ' Setting SelectedIndex to 1 picks the second hand, 7002, just as the buttons do.
                 ' Seat 3's money of 6000 is then read from f_seatMoney.
                 main.cmbSelectHand.SelectedIndex = 1
                 Assert.Equal("7002", f_gameID)
                 Assert.Equal(6000, f_seatMoney(3))
             End Sub)
    End Sub

    <Fact>
    Public Sub openFromTheClipboardByDroppingAndFromTheRecentFiles()
        onUi(Sub()
                 Dim main As frmMain = mainWindow()
                 ' The clipboard holds the interpoker text with extra words appended. The hand
                 ' list matches the file alone, so that trailing text adds no hand.
                 Clipboard.SetText(IO.File.ReadAllText(dataFile("interpoker.txt")) & "Copied from the site")
                 main.menu_newFromClip.PerformClick()
                 Assert.Equal({"5001", "5002"}, main.cmbSelectHand.Items.Cast(Of String))
                 ' A history read from the clipboard is marked changed but not saved.
                 Assert.True(main.hh.flagChangedButNotSaved)
                 ' The header lines: ">>hero=Bob" and ">>seats=6".
                 Assert.Equal("Bob", f_heroName)
                 Assert.Equal(6, f_numOfSeats)

                 ' The drop is built as a DataObject holding a one-path string array under
                 ' FileDrop. Protected OnDragDrop is then invoked through reflection on the table
                 ' picture.
                 Dim drop As New DragEventArgs(New DataObject(DataFormats.FileDrop, New String() {dataFile("party.txt")}), 0, 0, 0, DragDropEffects.All, DragDropEffects.All)
                 GetType(Control).GetMethod("OnDragDrop", Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Instance).Invoke(main.pokerTable.picTable, New Object() {drop})
                 Assert.Equal({"1001", "1002"}, main.cmbSelectHand.Items.Cast(Of String))
                 ' The dropped file heads the recent-files menu, shown as its number and its name
                 ' without the folder.
                 Assert.Equal("1 party.txt", main.menu_file1.Text)

                 answer(Sub() main.loadFile(dataFile("b2b.txt")))
                 ' Opening b2b.txt moves party.txt to the second place in the recent-files list.
                 Assert.Equal("2 party.txt", main.menu_file2.Text)
                 ' Choosing that entry reopens party.txt, shown by its first hand, 1001, being
                 ' current.
                 main.menu_file2.PerformClick()
                 Assert.Equal("1001", f_gameID)
             End Sub)
    End Sub

    <Fact>
    Public Sub editTheHandHistoryAndReadItAgain()
        onUi(Sub()
                 Dim main As frmMain = mainWindow()
                 main.loadFile(dataFile("party.txt"))
                 For i As Integer = 1 To 6
                     click(main.btStepForward)
                 Next
                 main.TabControl1.SelectedTab = main.tabHandHistory
                 ' DoEvents lets the tab change be handled before the caret's line is read.
                 Application.DoEvents()
                 ' The editor shows the line of the current action: "Carol calls [$4]."
                 Assert.Equal(15, main.hh.rtb.GetLineFromCharIndex(main.hh.rtb.SelectionStart))
                 main.hh.rtb.Select(main.hh.rtb.GetFirstCharIndexFromLine(13), 0)
                 main.hh.butComment.PerformClick()
                 main.hh.rtb.SelectedText = "Raise first in"
                 Assert.Equal(">>>Raise first in ", main.hh.rtb.Lines(13))
                 ' Cut and paste back "Bob folds.", delete "Bob: " of the chat line.
                 main.hh.rtb.Select(main.hh.rtb.GetFirstCharIndexFromLine(15), 10)
                 main.hh.butCut.PerformClick()
                 Assert.Equal("", main.hh.rtb.Lines(15))
                 main.hh.butPaste.PerformClick()
                 Assert.Equal("Bob folds.", main.hh.rtb.Lines(15))
                 main.hh.rtb.Select(main.hh.rtb.GetFirstCharIndexFromLine(21), 5)
                 main.hh.butDelete.PerformClick()
                 Assert.Equal("nice hand", main.hh.rtb.Lines(21))
                 ' Find and replace: every "Carol" becomes "Dave".
                 main.hh.butFind.PerformClick()
                 ' Single fails the test unless exactly one find dialog is open.
                 Dim find As ClassLibrary2.frmFindReplace = Application.OpenForms.OfType(Of ClassLibrary2.frmFindReplace).Single()
                 find.txtFind.Text = "Carol"
                 find.txtReplaceWith.Text = "Dave"
                 find.butReplaceAll.PerformClick()
                 find.butCancel.PerformClick()
                 Assert.DoesNotContain("Carol", main.hh.rtb.Text)

                 ' By way of the odds tab, the Table tab still reads the changed text.
                 main.TabControl1.SelectedTab = main.tabPokerOdds
                 Application.DoEvents()
                 main.TabControl1.SelectedTab = main.tabPokerTable
                 Application.DoEvents()
                 Assert.True(main.hh.flagChangedButNotSaved)
                 ' f_actions is read as Object, so action and txt are looked up at run time.
                 ' Exactly one text-comment action with the inserted words must exist.
                 Assert.Equal(1, f_actions.Cast(Of Object).Count(Function(a) a.action = gameActions.cmd_textComment AndAlso a.txt = "Raise first in"))
                 ' Once the chat line loses its "Bob: " speaker, no action is read as a chat any
                 ' more.
                 Assert.Equal(0, f_actions.Cast(Of Object).Count(Function(a) a.action = gameActions.chats))
                 Assert.Equal("Dave", f_seatNames(3))

                 ' Replace, then Replace All, with matches side by side and at the end of the text.
                 main.hh.rtb.Text = "Bob: ** go **"
                 ' Select(5, 1) selects the first star. Replace acts on that selection: it becomes
                 ' # and the caret ends at 6, just after it.
                 main.hh.rtb.Select(5, 1)
                 main.hh.butFind.PerformClick()
                 find.txtFind.Text = "*"
                 find.txtReplaceWith.Text = "#"
                 find.butReplace.PerformClick()
                 Assert.Equal({"Bob: #* go **", "6"}, {main.hh.rtb.Text, CStr(main.hh.rtb.SelectionStart)})
                 ' Replace All changes the three stars left, including the pair at the very end.
                 find.butReplaceAll.PerformClick()
                 find.butCancel.PerformClick()
                 Assert.Equal("Bob: ## go ##", main.hh.rtb.Text)
             End Sub)
    End Sub

    <Fact>
    Public Sub protectedPrpAsksItsPassword()
        onUi(Sub()
                 Dim main As frmMain = mainWindow()
                 Dim body As String = ""
                 ' Encrypt must return True, and body is what gets written after the header. The
                 ' plain text starts with the password marker, followed by the whole party
                 ' history.
                 Assert.True(New cryptation().Encrypt("<hidehh>secret<endofpassword>" & IO.File.ReadAllText(dataFile("party.txt")), body))
                 Dim prp As String = IO.Path.Combine(testFolder, "protected.prp")
                 ' The protected .prp has three lines before the encrypted body: the protected
                 ' generator line, one type line and the dash rule.
                 IO.File.WriteAllText(prp, "generator pokerreplayer 1.1.0 protected" & vbCrLf & "type=texasholdem" & vbCrLf & "------------------------------------------" & vbCrLf & body)
                 ' interpoker.txt is loaded first, so a failed password can be seen to leave its
                 ' hand 5001 current.
                 main.loadFile(dataFile("interpoker.txt"))

                 ' The count of dialogs is noted so that only the dialogs of this load are
                 ' compared.
                 Dim asked As Integer = dialogsSeen.Count
                 answer(Sub() main.loadFile(prp), passwordAnswer("guess"))
                 ' A wrong password brings back the password dialog five times in all. After that,
                 ' the earlier file stays loaded and its history tab stays enabled.
                 Assert.Equal(Enumerable.Repeat("frmPRPPassword: Enter Password", 5), dialogsSeen.Skip(asked))
                 Assert.Equal("5001", f_gameID)
                 Assert.True(main.tabHandHistory.Enabled)

                 answer(Sub() main.loadFile(prp), passwordAnswer("secret"))
                 Assert.Equal({"1001", "1002"}, main.cmbSelectHand.Items.Cast(Of String))
                 ' With the right password the party hands load, but the history tab, Save and the
                 ' history-window menu are disabled.
                 Assert.False(main.tabHandHistory.Enabled)
                 Assert.False(main.menu_save.Enabled)
                 Assert.False(main.menu_showHHWindow.Enabled)
                 main.TabControl1.SelectedTab = main.tabHandHistory
                 Application.DoEvents()
                 ' Selecting the disabled tab does not stick, and the table tab stays selected.
                 Assert.Same(main.tabPokerTable, main.TabControl1.SelectedTab)
                 ' Loading an ordinary file enables the history tab and Save again.
                 main.loadFile(dataFile("interpoker.txt"))
                 Assert.True(main.tabHandHistory.Enabled And main.menu_save.Enabled)
             End Sub)
    End Sub

    ''' <summary>
    ''' The handler it builds returns False for any form but the password dialog. For that dialog it
    ''' types the given password, clicks OK and returns True.
    ''' </summary>
    Private Shared Function passwordAnswer(ByVal password As String) As Func(Of Form, Boolean)
        Return Function(f As Form)
                   If Not TypeOf f Is ClassLibrary2.frmPRPPassword Then Return False
                   CType(f, ClassLibrary2.frmPRPPassword).txtPassword.Text = password
                   CType(f, ClassLibrary2.frmPRPPassword).butOK.PerformClick()
                   Return True
               End Function
    End Function

    <Fact>
    Public Sub optionsTakeEffectAndAreKept()
        onUi(Sub()
                 Dim main As frmMain = mainWindow()
                 Dim settings As PokerReplayer.My.MySettings = PokerReplayer.My.Settings
                 ' Each option is read first and toggled twice. The test checks both the setting
                 ' and the table, and leaves the settings as it found them.
                 Dim showOpp As Boolean = settings.showOppCards
                 main.menu_showOpp.PerformClick()
                 Assert.Equal(Not showOpp, settings.showOppCards)
                 Assert.Equal(Not showOpp, main.pokerTable.showOppCards)
                 main.menu_showOpp.PerformClick()
                 Dim fourColor As Boolean = settings.fourColorDeck
                 main.menu_4color.PerformClick()
                 Assert.Equal(Not fourColor, main.pokerTable.fourColorDeck)
                 Assert.Equal(Not fourColor, settings.fourColorDeck)
                 main.menu_4color.PerformClick()
                 For Each item As ToolStripMenuItem In {main.menu_sound, main.menu_stopBetween, main.menu_heroToFront}
                     Dim before As Boolean = item.Checked
                     item.PerformClick()
                     ' The setting name comes from the item name by three replacements, and each
                     ' item name matches only one of them; menu_sound, for example, becomes
                     ' soundOn.
                     Assert.Equal(Not before, CBool(settings(item.Name.Replace("menu_sound", "soundOn").Replace("menu_stopBetween", "stopBetweenHands").Replace("menu_heroToFront", "heroToFront"))))
                     item.PerformClick()
                 Next

                 ' Hiding the history window with the log hidden shortens the form to the table.
                 main.messageWindowVisible(False)
                 ' The history window is shown first so that fullHeight is measured with it
                 ' visible.
                 If Not main.menu_showHHWindow.Checked Then main.menu_showHHWindow.PerformClick()
                 Dim fullHeight As Integer = main.Height
                 main.menu_showHHWindow.PerformClick()
                 Assert.False(settings.showHH)
                 Dim tableHeight As Integer = main.Height
                 Assert.True(tableHeight < fullHeight)
                 main.menu_showHHWindow.PerformClick()
                 Assert.True(settings.showHH)
                 Assert.True(main.Height > tableHeight)
                 ' Showing the history window again restores a taller form and leaves the first
                 ' split panel expanded.
                 Assert.False(main.SplitContainer1.Panel1Collapsed)
             End Sub)
    End Sub

    <Fact>
    Public Sub webMenuAboutAndRegistration()
        onUi(Sub()
                 Dim main As frmMain = mainWindow()
                 ' Each web menu item keeps its caption in Text and its link in Tag.
                 Assert.Equal({"Example Poker News", "http://www.example.com/news"}, {main.menu_url2.Text, CStr(main.menu_url2.Tag)})
                 Assert.Equal({"Example Poker Forum", "http://www.example.org/forum"}, {main.menu_url3.Text, CStr(main.menu_url3.Tag)})
                 answer(Sub() main.menu_about.PerformClick())
                 Assert.Contains("AboutBox: About " & modGeneral.formTitle, dialogsSeen)

                 Dim invalidShown As New List(Of Boolean)
                 ' The handler tries a made-up code and then an empty one. After each Register
                 ' click lblError must be visible, and Cancel then closes the form.
                 answer(Sub() main.RegisterToolStripMenuItem.PerformClick(),
                        Function(f As Form)
                            Dim registration As frmRegistration = TryCast(f, frmRegistration)
                            If registration Is Nothing Then Return False
                            For Each code As String In {"ABCD-1234-EFGH", ""}
                                registration.txtRegKey.Text = code
                                registration.butRegister.PerformClick()
                                invalidShown.Add(registration.lblError.Visible)
                            Next
                            registration.butCancel.PerformClick()
                            Return True
                        End Function)
                 Assert.Equal({True, True}, invalidShown)
                 ' Neither attempt sets isRegistered.
                 Assert.False(modGeneral.isRegistered)
             End Sub)
    End Sub

    <Fact>
    Public Sub openHistoryFolderListsTheFoldersAndOpensInTheChosenOne()
        onUi(Sub()
                 Dim main As frmMain = mainWindow()
                 Dim items As ToolStripItemCollection = main.OpenFromCasinoFolderToolStripMenuItem.DropDownItems
                 Assert.True(main.OpenFromCasinoFolderToolStripMenuItem.Enabled)
                 ' The first three entries are the two numbered PartyPoker folders and PokerStars.
                 Assert.Equal({"PartyPoker(1)", "PartyPoker(2)", "PokerStars"}, items.Cast(Of ToolStripItem).Take(3).Select(Function(i) i.Text))
                 Assert.Equal("\PokerStars\HandHistory", CStr(items(2).Tag))
                 Dim shownIn As String = ""
                 ' The path starts with a slash, so it points below the root of the current drive:
                 ' the same folder the PokerStars Tag names.
                 IO.File.Copy(dataFile("interpoker.txt"), "/PokerStars/HandHistory/today.txt", True)
                 answer(Sub() main.ToolStripMenuItem4.PerformClick(),
                        Function(f As Form)
                            ' The handler records the open dialog's InitialDirectory as it is
                            ' shown, then answers with today.txt.
                            shownIn = main.hh.OpenFileDialog1.InitialDirectory
                            Return fileDialogAnswer(main.hh.OpenFileDialog1, "today.txt")(f)
                        End Function)
                 Assert.Equal("\PokerStars\HandHistory", shownIn)
                 Assert.Equal({"5001", "5002"}, main.cmbSelectHand.Items.Cast(Of String))
                 ' The window title ends with the opened file's name without its extension.
                 Assert.EndsWith(" - today", main.Text)
             End Sub)
    End Sub

    <Fact>
    Public Sub firstRunSetsTheAssociationAndTheSample()
        onUi(Sub()
                 mainWindow()
                 Assert.Equal("1 sample.prp", fileMenuAtStart)
                 Assert.False(IO.File.Exists(IO.Path.Combine(testFolder, "1.dat")))
                 ' The association is read from HKCU Software\Classes. There, .prp maps to the
                 ' "prp File" class, whose open command runs pokerreplayer.exe in testFolder with
                 ' the file as %1.
                 Dim classes As Microsoft.Win32.RegistryKey = Microsoft.Win32.Registry.CurrentUser.OpenSubKey("Software\Classes")
                 Assert.Equal("prp File", classes.OpenSubKey(".prp").GetValue(""))
                 Assert.Equal("Poker Replayer", classes.OpenSubKey(".prp").GetValue("Content Type"))
                 Assert.Equal("Poker Replayer Hand History", classes.OpenSubKey("prp File").GetValue(""))
                 ' testFolder is joined to the exe name with no separator added, so the expected
                 ' command holds only if testFolder ends with one.
                 Assert.Equal("""" & testFolder & "pokerreplayer.exe"" ""%1""", classes.OpenSubKey("prp File\shell\open\command").GetValue(""))
             End Sub)
    End Sub

    <Fact>
    Public Sub exitAsksToSaveUnsavedChanges()
        onUi(Sub()
                 Dim main As frmMain = mainWindow()
                 main.loadFile(dataFile("party.txt"))
                 ' Appending a ">>>" line to the editor leaves the history flagged as changed but
                 ' not saved.
                 main.hh.rtb.AppendText(vbLf & ">>> changed")
                 ' Answering Cancel to the save question keeps the window open, and the change is
                 ' still flagged.
                 answer(Sub() main.menu_exit.PerformClick(), messageBoxAnswer(DialogResult.Cancel))
                 Assert.Equal("MessageBoxForm: Do you want to save changes to the document?", dialogsSeen.Last)
                 Assert.True(main.Visible)
                 Assert.True(main.hh.flagChangedButNotSaved)
             End Sub)
    End Sub
End Class
