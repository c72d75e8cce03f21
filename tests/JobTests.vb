Imports Xunit
Imports PokerReplayer
Imports PokerReplayer.modGameData

''' <summary>
''' One test a job, through the program's main window as its start makes it.
''' </summary>
Public Class JobTests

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
                 Assert.Equal("File Options Web Help", String.Join(" ", main.MenuStrip1.Items.Cast(Of ToolStripItem).Select(Function(i) i.Text)))
                 Assert.Same(main.tabPokerTable, main.TabControl1.SelectedTab)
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
                 answer(Sub()
                            Do Until logLines().Contains("--------------------------------------------- END OF FILE ----") Or steps > 100
                                click(main.btStepForward)
                                steps += 1
                            Loop
                        End Sub)
                 Dim log As List(Of String) = logLines()
                 Assert.Contains("GAME # 1002", log)
                 Assert.Contains("Bob raises ($10)", log)
                 Assert.Contains("Carol is all-in ($58)", log)
                 Assert.Contains("Returned uncalled bets $60 to Bob", log)
                 Assert.Contains("Bob wins $60 from side pot #1", log)
                 Assert.Contains("Carol wins $180 from main pot", log)
                 Assert.Equal("Alice holds jacks here." & vbCrLf & "Watch the all-in.", main.txtComments.Text)
             End Sub)
    End Sub

    <Fact>
    Public Sub saveAsPrpWritesTheHeaderLinesAndReopens()
        onUi(Sub()
                 Dim main As frmMain = mainWindow()
                 Dim saved As String = IO.Path.Combine(testFolder, "saved.prp")
                 IO.File.Delete(saved)
                 main.loadFile(dataFile("interpoker.txt"))
                 answer(Sub() main.menu_save.PerformClick(), fileDialogAnswer(main.hh.SaveFileDialog1, saved))
                 Dim lines() As String = IO.File.ReadAllLines(saved)
                 Assert.Equal("generator pokerreplayer " & modGeneral.versionLong, lines(0))
                 Assert.Equal({"type=texasholdem", "limit=NL", "smallblind=1", "bigblind=2", "currency=usd", "hands= 2", "tabletype=cashgame", "numcomments= 1", "------------------------------------------"}, lines.Skip(1).Take(9))
                 Assert.Equal(IO.File.ReadAllLines(dataFile("interpoker.txt")), lines.Skip(10))
                 Assert.Equal(saved, PokerReplayer.My.Settings.file1)
                 Assert.False(main.hh.flagChangedButNotSaved)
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
                 click(main.btStepForward) : click(main.btStepForward)
                 Assert.Equal("Carol posts big blind ($2)", logLines().Last)
                 click(main.btStepBack)
                 Assert.Equal("<--", logLines().Last)
                 click(main.btRestart)
                 click(main.btStepForward)
                 Assert.Equal({"GAME # 1001", "============================================", "Bob posts small blind ($1)"}, logLines().Skip(logLines().Count - 3))

                 ' The fastest speed, then Play until the hand ends; Stop Between Hands pauses there.
                 Dim onMouseDown As Reflection.MethodInfo = GetType(Control).GetMethod("OnMouseDown", Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Instance)
                 onMouseDown.Invoke(main.sliderSpeed.picSlider, New Object() {New MouseEventArgs(MouseButtons.Left, 1, 110, 5, 0)})
                 Assert.Equal(4, PokerReplayer.My.Settings.speed)
                 PokerReplayer.My.Settings.stopBetweenHands = True
                 click(main.btPlay)
                 Dim until As Date = Now.AddSeconds(20)
                 Do Until logLines().Last.Contains("END OF GAME") Or Now > until
                     Application.DoEvents()
                     Threading.Thread.Sleep(10)
                 Loop
                 Assert.Contains("Alice wins $73", logLines())
                 Assert.Contains("Bob said: ""nice hand""", logLines())
                 Assert.Equal("1001", main.cmbSelectHand.SelectedItem)
             End Sub)
    End Sub

    <Fact>
    Public Sub chooseAHandWithTheButtonsAndTheList()
        onUi(Sub()
                 Dim main As frmMain = mainWindow()
                 answer(Sub() main.loadFile(dataFile("b2b.txt")))
                 Assert.Contains("MessageBoxForm: Two hands from the B2B network", dialogsSeen)
                 click(main.btNext)
                 Assert.Equal("7002", f_gameID)
                 Assert.Equal("7002", main.cmbSelectHand.SelectedItem)
                 click(main.btLast)
                 Assert.Equal("7001", f_gameID)
                 main.cmbSelectHand.SelectedIndex = 1
                 Assert.Equal("7002", f_gameID)
                 Assert.Equal(6000, f_seatMoney(3))
             End Sub)
    End Sub

    <Fact>
    Public Sub openFromTheClipboardByDroppingAndFromTheRecentFiles()
        onUi(Sub()
                 Dim main As frmMain = mainWindow()
                 Clipboard.SetText(IO.File.ReadAllText(dataFile("interpoker.txt")) & "Copied from the site")
                 main.menu_newFromClip.PerformClick()
                 Assert.Equal({"5001", "5002"}, main.cmbSelectHand.Items.Cast(Of String))
                 Assert.True(main.hh.flagChangedButNotSaved)

                 Dim drop As New DragEventArgs(New DataObject(DataFormats.FileDrop, New String() {dataFile("party.txt")}), 0, 0, 0, DragDropEffects.All, DragDropEffects.All)
                 GetType(Control).GetMethod("OnDragDrop", Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Instance).Invoke(main.pokerTable.picTable, New Object() {drop})
                 Assert.Equal({"1001", "1002"}, main.cmbSelectHand.Items.Cast(Of String))
                 Assert.Equal("1 party.txt", main.menu_file1.Text)

                 answer(Sub() main.loadFile(dataFile("b2b.txt")))
                 Assert.Equal("2 party.txt", main.menu_file2.Text)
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
                 Dim find As ClassLibrary2.frmFindReplace = Application.OpenForms.OfType(Of ClassLibrary2.frmFindReplace).Single()
                 find.txtFind.Text = "Carol"
                 find.txtReplaceWith.Text = "Dave"
                 find.butReplaceAll.PerformClick()
                 find.butCancel.PerformClick()
                 Assert.DoesNotContain("Carol", main.hh.rtb.Text)

                 main.TabControl1.SelectedTab = main.tabPokerTable
                 Application.DoEvents()
                 Assert.True(main.hh.flagChangedButNotSaved)
                 Assert.Equal(1, f_actions.Cast(Of Object).Count(Function(a) a.action = gameActions.cmd_textComment AndAlso a.txt = "Raise first in"))
                 Assert.Equal(0, f_actions.Cast(Of Object).Count(Function(a) a.action = gameActions.chats))
                 Assert.Equal("Dave", f_seatNames(3))
             End Sub)
    End Sub
End Class
