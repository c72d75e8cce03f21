Imports Xunit
Imports PokerReplayer

Public Class OddsTests

    <Fact>
    Public Sub oddsOfTheReplayedHandAndTheMistakesShown()
        onUi(Sub()
                 Dim main As frmMain = mainWindow()
                 ' The hero, Alice on seat 1, turned to the front of the table.
                 Dim heroToFront As Boolean = PokerReplayer.My.Settings.heroToFront
                 PokerReplayer.My.Settings.heroToFront = True
                 main.loadFile(IO.Path.Combine(dataFolder, "party.txt"))
                 PokerReplayer.My.Settings.heroToFront = heroToFront
                 For i As Integer = 1 To 7
                     click(main.btStepForward)
                 Next
                 Assert.Contains(" FLOP ", logLines().Last)
                 main.TabControl1.SelectedTab = main.tabPokerOdds
                 Application.DoEvents()
                 Dim odds As oddsCalculator.cntlOddsCalculator = main.oddsCalculator
                 ' Each player keeps his own seat: Alice's Ah on seat 1.
                 Assert.True(odds.ds_seatActive(1))
                 Assert.Equal(12, odds.ds_seatCard1(1))
                 odds.butCalculate.PerformClick()
                 ' Alice's Ah Kd against Carol's Qs Qh on 2c 7h Kc.
                 Assert.Equal({"EQUITY: 91.2%|Win: 91.2%|Tie: 0%|Lose: 8.8%", "EQUITY: 8.8%|Win: 8.8%|Tie: 0%|Lose: 91.2%"}, results(odds))

                 odds.butClear.PerformClick()
                 odds.butCalculate.PerformClick()
                 Assert.Equal("ERROR!" & vbNewLine & "No player has cards.", odds.txtError.Text)
                 Assert.True(odds.txtError.Visible)

                 ' The unknown card dragged to the first seat, then 46 cards of the pile marked dead
                 ' with the right button: 7 cards to deal from 6.
                 mouse(odds, "OnMouseDown", MouseButtons.Left, 725, 525)
                 mouse(odds, "OnMouseMove", MouseButtons.Left, 466, 41)
                 mouse(odds, "OnMouseUp", MouseButtons.Left, 466, 41)
                 For card As Integer = 0 To 45
                     mouse(odds, "OnMouseDown", MouseButtons.Right, If(card Mod 26 < 13, 75, 405) + 20 * (card Mod 13), If(card < 26, 525, 565))
                 Next
                 odds.butCalculate.PerformClick()
                 Assert.Equal("ERROR!" & vbNewLine & "Too many dead cards.", odds.txtError.Text)
                 odds.butClear.PerformClick()

                 ' Back on the Table tab the hand goes on from the flop.
                 main.TabControl1.SelectedTab = main.tabPokerTable
                 Application.DoEvents()
                 Dim board(4) As Integer
                 main.pokerTable.get_currentCommunityCards(board(0), board(1), board(2), board(3), board(4))
                 Assert.Equal({39, 5, 50, -1, -1}, board)
             End Sub)
    End Sub

    Private Shared Sub mouse(ByVal odds As oddsCalculator.cntlOddsCalculator, ByVal onEvent As String, ByVal button As MouseButtons, ByVal x As Integer, ByVal y As Integer)
        GetType(Control).GetMethod(onEvent, Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Instance).Invoke(odds.picTable, New Object() {New MouseEventArgs(button, 1, x, y, 0)})
    End Sub

    Private Shared Function results(ByVal odds As oddsCalculator.cntlOddsCalculator) As IEnumerable(Of String)
        Return odds.picTable.Controls.OfType(Of TextBox).Where(Function(t) t.Visible).Select(Function(t) t.Text.Replace(vbNewLine, "|"))
    End Function

    ' Win, lose, tie and equity of each hand ("Ah Ad", or "" when not known) on board, with dead cards out.
    Private Shared Function odds(ByVal hands() As String, ByVal board As String, ByVal dead As String) As List(Of Double())
        Dim calculator As New oddsCalculator.clsOdds
        Dim win, lose, tie, equity As Double
        Dim results As New List(Of Double())
        calculator.init()
        calculator.setNumOfPlayers(hands.Length)
        For n As Integer = 1 To hands.Length
            calculator.addPlayer(n, Left(hands(n - 1), 2), Mid(hands(n - 1), 4))
        Next
        calculator.setBoard(board, "", "", "", "")
        calculator.setDeadCards(dead)
        calculator.eval()
        For n As Integer = 1 To hands.Length
            calculator.getPlayerWins(n, win, lose, tie, equity)
            results.Add({win, lose, tie, equity})
        Next
        Return results
    End Function

    <Fact>
    Public Sub oddsCountEveryRiverWhenFewCardsAreLeft()
        ' Aces against kings with one card to come: of the 44 left, only Kh and Kd win for the kings.
        Dim results As List(Of Double()) = odds({"Ah Ad", "Ks Kc"}, "2h 7d 9c Jd", "")
        Assert.Equal({42 / 44, 2 / 44, 0, 42 / 44}, results(0))
        Assert.Equal({2 / 44, 42 / 44, 0, 2 / 44}, results(1))
        ' A dead king leaves one out of 43; a straight on the board ties every river.
        Assert.Equal(1 / 43, odds({"Ah Ad", "Ks Kc"}, "2h 7d 9c Jd", "Kh")(1)(0))
        Assert.Equal({0, 0, 1, 0.5}, odds({"2c 3c", "2d 3d"}, "Th Jd Qs Kh As", "")(0))
    End Sub

    <Fact>
    Public Sub unknownHandsBeforeTheFlopAreDealtAtRandom()
        ' Aces against any two cards: about 85 %, from random deals.
        Dim aces() As Double = odds({"Ah Ad", ""}, "", "")(0)
        Assert.InRange(aces(3), 0.82, 0.88)
        Assert.Equal(1.0, aces(0) + aces(1) + aces(2), 6)
    End Sub
End Class
