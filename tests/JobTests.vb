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
End Class
