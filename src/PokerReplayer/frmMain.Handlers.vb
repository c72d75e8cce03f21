' Event handlers for the main form of a hand-history replayer. Loading applies saved settings,
' skins the buttons and lays them out, fills the recent-file and casino-folder menus, and may open
' a file named on the command line. Menu handlers save options to My.Settings and pass them on to
' pokerTable. The playback buttons move f_actions_pointer through f_actions and switch playTimer
' on or off. The tab handlers pass the current hand between the table, the history text and the
' odds calculator. State shared across handlers includes playStatus, activeTab (0 table, 1
' history, 2 odds), protectedFile and cmbSelectHand_IsSetByPrgm.
Imports System.IO
Imports System.Drawing.Bitmap
Imports System.Runtime.Interopservices
Imports System.Threading
Imports System.Environment
Imports Microsoft.Win32
Partial Public Class frmMain
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Declared WithEvents so that menu_url16_Click can bind to it with a Handles clause.
    ''' </summary>
    Friend WithEvents menu_url16 As System.Windows.Forms.ToolStripMenuItem
    ''' <summary>
    ''' Drives timed playback. Its Interval comes from setSpeed, and in this file only startPlay and
    ''' stopPlay switch it on or off after loading.
    ''' </summary>
    Private WithEvents playTimer As New System.Windows.Forms.Timer
    Private Sub frmMain_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load

        ' The debug buttons are hidden on every start.
        butDebug.Visible = False
        butDebugUnregister.Visible = False
        ' Image paths are built by plain concatenation, so imageFolderPath must already end with a
        ' path separator.
        Dim ico As New Icon(imageFolderPath & "icon.ico")
        Icon = ico
        Me.BackgroundImage = Image.FromFile(imageFolderPath & "mainBackground.bmp")
        MenuStrip1.BackgroundImage = Image.FromFile(imageFolderPath & "menuBackground.bmp")

        ' Runs before the registration check, so first-run setup is done before frmRegistration
        ' can appear.
        Call firstRun()


        Call checkIfRegistered()
        If Not isRegistered Then
            ' Modal, so the rest of loading waits until the registration dialog is closed.
            frmRegistration.ShowDialog()
        End If

        hh.formTitle = formTitle
        Me.Text = formTitle

        ' Sets the default splitter position before readSettingsFile runs, so any layout that file
        ' applies comes after it.
        SplitContainer1.SplitterDistance = HISTORY_WINDOW_DEFAULT_SIZE
        Call readSettingsFile()


        'loading menu settings
        menu_4color.Checked = My.Settings.fourColorDeck
        menu_stopBetween.Checked = My.Settings.stopBetweenHands
        menu_sound.Checked = My.Settings.soundOn
        menu_showHHWindow.Checked = My.Settings.showHH
        menu_showOpp.Checked = My.Settings.showOppCards
        menu_heroToFront.Checked = My.Settings.heroToFront
        ' Both window calls end in adjustWindows. With the message window hidden and showHH off,
        ' the form shrinks to formMinimizedHeight.
        Call HHWindowVisible(My.Settings.showHH)
        Call messageWindowVisible(False)

        ' The table gets the same saved flags as the menu checks, so menus and drawing agree from
        ' the start.
        pokerTable.showOppCards = My.Settings.showOppCards
        pokerTable.fourColorDeck = My.Settings.fourColorDeck
        pokerTable.soundOn = My.Settings.soundOn

        ' Restores both the slider position and the timer interval from the saved speed. A value
        ' outside 0 to 4 moves the slider but leaves the Interval unchanged.
        sliderSpeed.setValue(My.Settings.speed)
        Call setSpeed(My.Settings.speed)


        'Loading buttons
        Dim imgdefault As Bitmap = loadImageTo32Bpp(imageFolderPath & "butPlay.bmp")
        Dim imgSelected As Bitmap = loadImageTo32Bpp(imageFolderPath & "butPlaySelected.bmp")
        Dim imgDown As Bitmap = loadImageTo32Bpp(imageFolderPath & "butPlayDown.bmp")
        Dim imgDefault_flash As Bitmap = loadImageTo32Bpp(imageFolderPath & "butPaus.bmp")
        Dim imgSelected_flash As Bitmap = loadImageTo32Bpp(imageFolderPath & "butPausSelected.bmp")
        Dim imgDown_flash As Bitmap = loadImageTo32Bpp(imageFolderPath & "butPausDown.bmp")
        Dim imgFlash As Bitmap = loadImageTo32Bpp(imageFolderPath & "butPlayYellow.bmp")

        ' Only the play button gets the second (pause) image set and the flash image. The other
        ' buttons get Nothing for those four slots.
        btPlay.setImages(imgdefault, imgSelected, imgDown, imgDefault_flash, imgSelected_flash, imgDown_flash, imgFlash)

        imgdefault = loadImageTo32Bpp(imageFolderPath & "butBigRight.bmp")
        imgSelected = loadImageTo32Bpp(imageFolderPath & "butBigRightSelected.bmp")
        imgDown = loadImageTo32Bpp(imageFolderPath & "butBigRightDown.bmp")
        btStepForward.setImages(imgdefault, imgSelected, imgDown, Nothing, Nothing, Nothing, Nothing)

        imgdefault = loadImageTo32Bpp(imageFolderPath & "butBigLeft.bmp")
        imgSelected = loadImageTo32Bpp(imageFolderPath & "butBigLeftSelected.bmp")
        imgDown = loadImageTo32Bpp(imageFolderPath & "butBigLeftDown.bmp")
        btStepBack.setImages(imgdefault, imgSelected, imgDown, Nothing, Nothing, Nothing, Nothing)

        imgdefault = loadImageTo32Bpp(imageFolderPath & "butRestart.bmp")
        imgSelected = loadImageTo32Bpp(imageFolderPath & "butRestartSelected.bmp")
        imgDown = loadImageTo32Bpp(imageFolderPath & "butRestartDown.bmp")
        btRestart.setImages(imgdefault, imgSelected, imgDown, Nothing, Nothing, Nothing, Nothing)

        imgdefault = loadImageTo32Bpp(imageFolderPath & "butLeft.bmp")
        imgSelected = loadImageTo32Bpp(imageFolderPath & "butLeftSelected.bmp")
        imgDown = loadImageTo32Bpp(imageFolderPath & "butLeftDown.bmp")
        btLast.setImages(imgdefault, imgSelected, imgDown, Nothing, Nothing, Nothing, Nothing)

        imgdefault = loadImageTo32Bpp(imageFolderPath & "butRight.bmp")
        imgSelected = loadImageTo32Bpp(imageFolderPath & "butRightSelected.bmp")
        imgDown = loadImageTo32Bpp(imageFolderPath & "butRightDown.bmp")
        btNext.setImages(imgdefault, imgSelected, imgDown, Nothing, Nothing, Nothing, Nothing)

        ' The step buttons are placed from btStepBack's fixed position. btPlay is centred
        ' vertically on it: with heights 40 and 50, Top = 465 + (40 - 50) / 2 = 460.
        btStepBack.Location = New Point(637, 465)
        btStepForward.Top = btStepBack.Top
        ' CInt rounds halves to even, so a height gap of -5 gives -2.5, which becomes -2 rather
        ' than -3.
        btPlay.Top = CInt(btStepBack.Top + (btStepBack.Height - btPlay.Height) / 2)
        btPlay.Left = btStepBack.Left + btStepBack.Width + 2
        btStepForward.Left = btPlay.Left + btPlay.Width + 2

        btLast.Location = New Point(568, 8)
        btRestart.Top = btLast.Top
        btNext.Top = btLast.Top
        ' Centres the combo box on btLast. For heights 21 and 25, Top = 8 - (21 - 25) / 2 = 10.
        cmbSelectHand.Top = CInt(btLast.Top - (cmbSelectHand.Height - btLast.Height) / 2)
        ' Chain order is btLast, btRestart, cmbSelectHand, btNext, with 3 pixels between each.
        ' Each Left depends on the one before, so these lines must keep this order.
        btRestart.Left = btLast.Left + btLast.Width + 3
        cmbSelectHand.Left = btRestart.Left + btRestart.Width + 3
        btNext.Left = cmbSelectHand.Left + cmbSelectHand.Width + 3

        Call populateRecentFileMenu()
        Call populate_LoadFromHHMenu()

        playTimer.Enabled = False

        ' Starts in unprotected mode, so saving and the history tab are enabled until a file says
        ' otherwise.
        Call setUnprotectedMode()

        'loading files from commandLine
        Dim strS As String
        ' Only the first argument that names an existing file is opened. Later arguments are
        ' ignored.
        For Each strS In My.Application.CommandLineArgs
            If File.Exists(strS) Then
                Call loadFile(strS)
                Exit For
            End If
        Next

    End Sub
    Private Sub menu_about_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles menu_about.Click
        Call stopPlay()
        AboutBox.ShowDialog()
    End Sub
    Private Sub menu_help_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles menu_help.Click
        Call stopPlay()
        ' appPath is concatenated directly and must end with a separator.
        Process.Start(appPath & "pokerreplayer.hlp")
    End Sub
    ''' <summary>
    ''' Reads Checked as it stands when Click fires, and saves it as the new setting.
    ''' </summary>
    Private Sub menu_4color_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles menu_4color.Click
        My.Settings.fourColorDeck = Me.menu_4color.Checked
        pokerTable.fourColorDeck = Me.menu_4color.Checked
    End Sub
    Private Sub menu_sound_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles menu_sound.Click
        My.Settings.soundOn = Me.menu_sound.Checked
        pokerTable.soundOn = Me.menu_sound.Checked
    End Sub
    Private Sub menu_showHHWindow_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles menu_showHHWindow.Click

        ' In protected mode the click is ignored, so the panel cannot be shown.
        If Me.protectedFile Then Exit Sub
        Call HHWindowVisible(Me.menu_showHHWindow.Checked)
    End Sub
    Private Sub menu_stopBetween_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles menu_stopBetween.Click
        My.Settings.stopBetweenHands = menu_stopBetween.Checked
    End Sub
    Private Sub menu_showOpp_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles menu_showOpp.Click
        Call showOppCards(menu_showOpp.Checked)
    End Sub
    Private Sub menu_heroToFront_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles menu_heroToFront.Click
        My.Settings.heroToFront = menu_heroToFront.Checked
    End Sub
    ''' <summary>
    ''' hh.openFile is given an empty name here. Games are found at once only when the table tab is
    ''' active.
    ''' </summary>
    Private Sub menu_open_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles menu_open.Click
        Call stopPlay()
        If hh.openFile("") Then
            If activeTab = 0 Then Call findGames()
        End If
    End Sub
    Private Sub menu_save_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles menu_save.Click
        If Me.protectedFile Then Exit Sub
        Call stopPlay()
        ' The result of saveFile is not used here, unlike in frmMain_FormClosing.
        Call hh.saveFile()
    End Sub
    Private Sub menu_newFromClip_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles menu_newFromClip.Click
        Call stopPlay()
        Call hh.loadFromClip()
        ' Unlike menu_open, this finds games whatever tab is active.
        Call findGames()
    End Sub
    Private Sub menu_exit_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles menu_exit.Click
        Call stopPlay()
        Me.Close()
    End Sub
    ''' <summary>
    ''' Opens recent-file slot 1. An empty slot reaches loadFile, which only stops play and returns.
    ''' </summary>
    Private Sub menu_file1_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles menu_file1.Click
        Call loadFile(My.Settings.file1)
    End Sub
    Private Sub menu_file2_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles menu_file2.Click
        Call loadFile(My.Settings.file2)
    End Sub
    Private Sub menu_file3_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles menu_file3.Click
        Call loadFile(My.Settings.file3)
    End Sub
    Private Sub menu_file4_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles menu_file4.Click
        Call loadFile(My.Settings.file4)
    End Sub
    Private Sub menu_url1_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles menu_url1.Click
        Call stopPlay()
        ' Each link item stores its target in Tag. Playback is stopped before the link opens.
        Call openHomePage(CStr(menu_url1.Tag))
    End Sub
    Private Sub menu_url2_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles menu_url2.Click
        Call stopPlay()
        Call openHomePage(CStr(menu_url2.Tag))
    End Sub
    Private Sub menu_url3_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles menu_url3.Click
        Call stopPlay()
        Call openHomePage(CStr(menu_url3.Tag))
    End Sub
    Private Sub menu_url4_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles menu_url4.Click
        Call stopPlay()
        Call openHomePage(CStr(menu_url4.Tag))
    End Sub
    Private Sub menu_url5_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles menu_url5.Click
        Call stopPlay()
        Call openHomePage(CStr(menu_url5.Tag))
    End Sub
    Private Sub menu_url6_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles menu_url6.Click
        Call stopPlay()
        Call openHomePage(CStr(menu_url6.Tag))
    End Sub
    Private Sub menu_url7_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles menu_url7.Click
        Call stopPlay()
        Call openHomePage(CStr(menu_url7.Tag))
    End Sub
    Private Sub menu_url8_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles menu_url8.Click
        Call stopPlay()
        Call openHomePage(CStr(menu_url8.Tag))
    End Sub
    Private Sub menu_url9_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles menu_url9.Click
        Call stopPlay()
        Call openHomePage(CStr(menu_url9.Tag))
    End Sub
    Private Sub menu_url10_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles menu_url10.Click
        Call stopPlay()
        Call openHomePage(CStr(menu_url10.Tag))
    End Sub
    Private Sub menu_url11_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles menu_url11.Click
        Call stopPlay()
        Call openHomePage(CStr(menu_url11.Tag))
    End Sub
    Private Sub menu_url12_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles menu_url12.Click
        Call stopPlay()
        Call openHomePage(CStr(menu_url12.Tag))
    End Sub
    Private Sub menu_url13_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles menu_url13.Click
        Call stopPlay()
        Call openHomePage(CStr(menu_url13.Tag))
    End Sub
    Private Sub menu_url14_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles menu_url14.Click
        Call stopPlay()
        Call openHomePage(CStr(menu_url14.Tag))
    End Sub
    Private Sub menu_url15_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles menu_url15.Click
        Call stopPlay()
        Call openHomePage(CStr(menu_url15.Tag))
    End Sub
    Private Sub menu_url16_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles menu_url16.Click
        Call stopPlay()
        Call openHomePage(CStr(menu_url16.Tag))
    End Sub
    Private Sub RegisterToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles RegisterToolStripMenuItem.Click
        Call stopPlay()
        frmRegistration.ShowDialog()
    End Sub
    Private Sub btPlay_myClick() Handles btPlay.myClick
        ' Status 3 makes the button inert. Otherwise the button toggles: a running timer is
        ' stopped, and a stopped one starts only when playStatus is not 0.
        If playStatus = 3 Then Exit Sub
        If playTimer.Enabled Then
            Call stopPlay()
        Else
            If playStatus = 0 Then 'do nothing; no games selected from history
            Else
                Call startPlay()
            End If
        End If
    End Sub
    Private Sub btLast_myClick() Handles btLast.myClick
        Call stopPlay()
        ' Moves the game cursor first. loadNewHand then draws whatever game gameID now points to.
        gameID.previousGame()
        Call loadNewHand()
    End Sub
    Private Sub btNext_myClick() Handles btNext.myClick
        Call stopPlay()
        gameID.nextGame()
        Call loadNewHand()
    End Sub
    Private Sub cmbSelectHand_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmbSelectHand.SelectedIndexChanged
        ' Set by setCmbSelectHandIndex, so changing the index from code does not reload the hand a
        ' second time.
        If cmbSelectHand_IsSetByPrgm Then
            Exit Sub
        End If
        Call stopPlay()
        ' The item text is used directly as the game ID.
        gameID.currentGameID = cmbSelectHand.SelectedItem.ToString
        Call loadNewHand()
    End Sub
    Private Sub tabPokerOdds_Enter(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles tabPokerOdds.Enter
        Dim cardA, cardB As Integer
        Dim isPlaying As Boolean
        Dim boardCards(4) As Integer
        Dim i As Integer

        Call stopPlay()
        ' The change flag is cleared on coming from the table tab, which has read the text.
        ' Returning to the table tab then reruns findGames only if the text was edited or loaded
        ' since it was last read.
        If activeTab = 0 Then hh.HHhasBeenChanged = False
        activeTab = 2
        ' Only a loaded Texas Hold'em hand is copied. In any other case the calculator keeps
        ' whatever it last held.
        If playStatus = 1 And f_gameType = gameTypes.TexasHoldem Then
            oddsCalculator.directSet_clear()
            oddsCalculator.ds_tablesize = f_numOfSeats

            ' The board arrives 0-based and is stored into the calculator's 1-based slots 1 to 5.
            ' For example, boardCards(2) goes to ds_communityCards(3).
            Call pokerTable.get_currentCommunityCards(boardCards(0), boardCards(1), boardCards(2), boardCards(3), boardCards(4))
            oddsCalculator.ds_communityCards(1) = boardCards(0) : oddsCalculator.ds_communityCards(2) = boardCards(1)
            oddsCalculator.ds_communityCards(3) = boardCards(2) : oddsCalculator.ds_communityCards(4) = boardCards(3)
            oddsCalculator.ds_communityCards(5) = boardCards(4)
            ' Seats are scanned 1 to 10. Only seats reported as playing are marked active and
            ' given cards; the rest keep the state left by directSet_clear.
            For i = 1 To 10
                Call pokerTable.get_currentCardsAtSeat(i, isPlaying, cardA, cardB)
                If isPlaying Then
                    oddsCalculator.ds_seatActive(i) = True
                    oddsCalculator.ds_seatCard1(i) = cardA
                    oddsCalculator.ds_seatCard2(i) = cardB
                End If
            Next
            ' Applied only after the whole table has been copied.
            Call oddsCalculator.directSet()
        End If

    End Sub
    Private Sub tabPokerTable_Enter(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles tabPokerTable.Enter
        activeTab = 0
        ' Finding games again resets the pointer and reloads the hand, so it runs only when hh
        ' reports a change.
        If hh.HHhasBeenChanged Then Call findGames()
    End Sub
    Private Sub tabHandHistory_Enter(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles tabHandHistory.Enter
        ' A protected file may not show its history text, so entering this tab switches straight
        ' back to the table tab, once the tab change under way is over (under Mono, a change made
        ' inside it leaves this tab's page shown).
        If protectedFile Then
            BeginInvoke(New MethodInvoker(Sub() TabControl1.SelectedIndex = 0))
            Exit Sub
        End If
        Call stopPlay()
        ' Cleared only on coming from the table tab, as on entering the odds tab.
        If activeTab = 0 Then hh.HHhasBeenChanged = False
        activeTab = 1
        ' Scrolls to the line of the current action when the pointer is past the first action and
        ' within the list; pointer 5 of 20 scrolls to action 5's line. Pointers 0 and 1, or one
        ' past the end, scroll to the game's first line.
        If f_actions_pointer > 1 And f_actions_pointer <= f_actions.Count Then
            hh.scrollToLine(CInt(f_actions.Item(f_actions_pointer).lineNumber))
        Else
            hh.scrollToLine(gameID.getLineNumStart())
        End If
        ' The undo history is cleared each time the tab is entered, so undo covers only edits made
        ' since then.
        hh.clearUndo()

    End Sub
    Private Sub btStepBack_myClick() Handles btStepBack.myClick
        Dim txtC As String
        Call stopPlay()
        ' Stepping back restores a saved screen instead of replaying actions. From pointer 5, the
        ' pointer becomes 4 and screen 4's number is shown.
        If f_actions_pointer > 1 Then
            f_actions_pointer = f_actions_pointer - 1
            Call setPlayStatus(1)
            Call pokerTable.gotoSavedScreen(CInt(f_actions.Item(f_actions_pointer).screennumber))

            txtC = ""
            ' Searches back from the new pointer for the latest text comment. From pointer 4 it
            ' checks actions 4, 3, 2 and 1, and clears the box if none of them is a comment.
            For i As Integer = f_actions_pointer To 1 Step -1
                If f_actions.Item(i).action = gameActions.cmd_textComment Then
                    txtC = CStr(f_actions.Item(i).txt) : Exit For
                End If
            Next
            txtComments.Text = txtC
            Call printLog("<--")
        ElseIf f_actions_pointer = 1 Then
            Call loadNewHand()
        End If
    End Sub
    Private Sub btRestart_myClick() Handles btRestart.myClick
        Call stopPlay()
        Call loadNewHand()
    End Sub
    Private Sub btStepForward_myClick() Handles btStepForward.myClick
        ' Stepping is refused when no games were found. Otherwise it stops timed play and runs
        ' exactly one action.
        If playStatus = 0 Then Exit Sub
        If playTimer.Enabled Then Call stopPlay()
        Call doOneCommand()
    End Sub
    Private Sub sliderSpeed_Change(ByVal newValue As Integer) Handles sliderSpeed.Change
        My.Settings.speed = newValue
        Call setSpeed(newValue)
    End Sub
    Private Sub hh_fileLoadedOrSaved(ByVal fileName As String, ByVal setProtected As Boolean) Handles hh.fileLoadedOrSaved
        ' The file's protection flag decides the mode before the title and the log are reset.
        If setProtected Then
            Call setProtectedMode()
        Else
            Call setUnprotectedMode()
        End If
        Me.lstLogg.Items.Clear()
        Me.txtComments.Text = ""
        If fileName <> "" Then
            Me.Text = formTitle & " - " & getFileNameWithoutPathAndType(fileName)
        Else
            Me.Text = formTitle
        End If

        ' A nameless load or save sets the plain title and leaves the recent list as it is.
        If fileName = "" Then Exit Sub
        ' The recent list is kept most-recent-first. A name already in slot 1 changes nothing. A
        ' name in slot 2 or 3 moves to slot 1, and the slots above it shift down one. Reopening
        ' file3 gives file3←file2, file2←file1, file1←name, with file4 kept.
        If fileName = My.Settings.file1 Then
            Exit Sub
        ElseIf fileName = My.Settings.file2 Then
            My.Settings.file2 = My.Settings.file1
            My.Settings.file1 = fileName
        ElseIf fileName = My.Settings.file3 Then
            My.Settings.file3 = My.Settings.file2
            My.Settings.file2 = My.Settings.file1
            My.Settings.file1 = fileName
        Else
            ' A new name, or one found only in slot 4, pushes every slot down, so the old file4
            ' entry drops off the list.
            My.Settings.file4 = My.Settings.file3
            My.Settings.file3 = My.Settings.file2
            My.Settings.file2 = My.Settings.file1
            My.Settings.file1 = fileName
        End If
        Call populateRecentFileMenu()

    End Sub
    ''' <summary>
    ''' Each of the four slots is shown, prefixed with its number, only when its setting is
    ''' non-empty. The separator is shown only if at least one slot is.
    ''' </summary>
    Private Sub populateRecentFileMenu()
        Dim somethingVisible As Boolean
        somethingVisible = False
        'file 1
        If My.Settings.file1 <> "" Then
            menu_file1.Text = "1 " & getFileNameWithoutPath(My.Settings.file1)
            menu_file1.Visible = True
            somethingVisible = True
        Else
            menu_file1.Visible = False
        End If

        'file 2
        If My.Settings.file2 <> "" Then
            menu_file2.Text = "2 " & getFileNameWithoutPath(My.Settings.file2)
            menu_file2.Visible = True
            somethingVisible = True
        Else
            menu_file2.Visible = False
        End If

        'file 3
        If My.Settings.file3 <> "" Then
            menu_file3.Text = "3 " & getFileNameWithoutPath(My.Settings.file3)
            menu_file3.Visible = True
            somethingVisible = True
        Else
            menu_file3.Visible = False
        End If

        'file 4
        If My.Settings.file4 <> "" Then
            menu_file4.Text = "4 " & getFileNameWithoutPath(My.Settings.file4)
            menu_file4.Visible = True
            somethingVisible = True
        Else
            menu_file4.Visible = False
        End If

        If somethingVisible Then
            ToolStripSeparator2.Visible = True
        Else
            ToolStripSeparator2.Visible = False
        End If

    End Sub
    Private Sub frmMain_FormClosing(ByVal sender As Object, ByVal e As System.Windows.Forms.FormClosingEventArgs) Handles Me.FormClosing
        ' if case file is loaded but it is changed and not saved; wrning-> Do you want to save?
        Dim msg As MsgBoxResult
        ' Yes saves and cancels closing if the save fails. Cancel keeps the form open. No closes
        ' without saving.
        If hh.flagChangedButNotSaved Then
            msg = MsgBox("Do you want to save changes to the document?", MsgBoxStyle.YesNoCancel Or MsgBoxStyle.Question, formTitle)
            If msg = MsgBoxResult.Yes Then
                If hh.saveFile() = False Then e.Cancel = True 'the user canceled in saveAs dlg. or other errors
            ElseIf msg = MsgBoxResult.Cancel Then
                e.Cancel = True
            End If
        End If
    End Sub
    ''' <summary>
    ''' Keeps the menu check, the saved setting and the table in step from one call.
    ''' </summary>
    Sub showOppCards(ByVal t As Boolean)
        menu_showOpp.Checked = t
        My.Settings.showOppCards = t
        pokerTable.showOppCards = t
    End Sub
    ''' <summary>
    ''' i is 1-based, so i = 1 selects combo index 0. The flag is raised around the assignment
    ''' because SelectedIndexChanged fires during it.
    ''' </summary>
    Sub setCmbSelectHandIndex(ByVal i As Integer)
        cmbSelectHand_IsSetByPrgm = True
        Me.cmbSelectHand.SelectedIndex = i - 1
        cmbSelectHand_IsSetByPrgm = False
    End Sub

    Private Sub pokerTable_fileDropped(ByVal filename As String) Handles pokerTable.fileDropped
        Call loadFile(filename)
    End Sub
    Sub loadFile(ByVal filename As String)

        Call stopPlay()
        ' Play is stopped even when the name is empty.
        If filename = "" Then Exit Sub
        If hh.loadFile(filename) Then
            ' On other tabs, games are found later, when tabPokerTable_Enter sees the change flag.
            If activeTab = 0 Then Call findGames() ' so if tab is pokertable and new file is loaded then find games at once
        End If

    End Sub
    ''' <summary>
    ''' Swaps the play button to its pause image and lets playTimer tick.
    ''' </summary>
    Sub startPlay()
        btPlay.useAlternateImage()
        playTimer.Enabled = True
    End Sub
    Sub stopPlay()
        btPlay.useDefaultImage()
        playTimer.Enabled = False
    End Sub
    Sub setSpeed(ByVal speed As Integer)
        'speed=0 -> slowest
        'speed=4 -> fastest
        If speed < 0 Or speed > 4 Then Exit Sub
        ' Interval = 3240 - 800 * speed milliseconds: speed 0 gives 3240, 2 gives 1640, 4 gives
        ' 40.
        Me.playTimer.Interval = 3200 - speed * 800 + 40
    End Sub
    Private Sub findGames()
        Dim t As Boolean
        ' The pointer is reset before loadNewHand runs, so the new hand starts at its beginning.
        f_actions_pointer = 0
        ' The unsaved-changes flag is saved and put back afterwards, so finding games never
        ' changes it.
        t = hh.flagChangedButNotSaved
        gameID.findGames()
        Call loadNewHand()
        ' playStatus is set only after loadNewHand. With no games it is 0 and the table is
        ' cleared; otherwise it is 1.
        If gameID.getNumOfGames = 0 Then
            playStatus = 0
            pokerTable.clearTable()
        Else
            playStatus = 1
        End If
        hh.flagChangedButNotSaved = t
    End Sub
    Private Sub setPlayStatus(ByVal stat As Integer)
        playStatus = stat
        ' The play button flashes when status is 2, or when status is 1 with the timer stopped.
        If playStatus = 2 Or (playStatus = 1 And Not playTimer.Enabled) Then ' if you can step forward or backward
            btPlay.flashingImage(True)
        Else
            btPlay.flashingImage(False)
        End If
    End Sub
    Private Sub setProtectedMode()
        ' Switches to the table tab first, since the history tab is disabled below.
        TabControl1.SelectedIndex = 0
        protectedFile = True
        menu_save.Enabled = False
        menu_showHHWindow.Enabled = False
        tabHandHistory.Enabled = False
        SplitContainer1.Panel1Collapsed = True
    End Sub
    Private Sub setUnprotectedMode()
        ' kan anv;nda fil-> save as. Det kan man inte genom drop-downmenyn.
        ' kan visa hh-rutan i Display-menyn, under Game Replayer
        ' kan anv;nda Hand History fl/ken 

        protectedFile = False
        menu_save.Enabled = True
        menu_showHHWindow.Enabled = True
        tabHandHistory.Enabled = True
        ' The history panel reappears only if its menu item is checked.
        SplitContainer1.Panel1Collapsed = Not menu_showHHWindow.Checked
    End Sub
    Private Sub populate_LoadFromHHMenu()

        Dim casinoPaths As New clsFindCasinoPaths

        Call casinoPaths.search()

        ' A count of zero disables the submenu and leaves its items as they were.
        Dim antal As Integer = casinoPaths.myFolders_casinoNames.Count
        If antal = 0 Then
            OpenFromCasinoFolderToolStripMenuItem.Enabled = False
            Exit Sub
        Else
            OpenFromCasinoFolderToolStripMenuItem.Enabled = True
        End If
        ' The number of menu slots is fixed by the existing drop-down items, so extra folders are
        ' dropped: 5 folders with 3 slots show 3.
        Dim maxAntalItems As Integer = OpenFromCasinoFolderToolStripMenuItem.DropDownItems.Count
        If antal > maxAntalItems Then antal = maxAntalItems

        Dim i As Integer
        ' The folder lists are read from index 1 and mapped to menu index i - 1, so folder 1 fills
        ' item 0. Each item's Tag holds the folder path.
        For i = 1 To antal 'from number1 to last of found paths
            OpenFromCasinoFolderToolStripMenuItem.DropDownItems(i - 1).Visible = True
            OpenFromCasinoFolderToolStripMenuItem.DropDownItems(i - 1).Text = CStr(casinoPaths.myFolders_casinoNames(i))
            OpenFromCasinoFolderToolStripMenuItem.DropDownItems(i - 1).Tag = casinoPaths.myFolders_paths(i)
        Next
        ' Leftover slots are hidden. With 2 folders and 4 items, items 2 and 3 are hidden.
        For i = antal + 1 To maxAntalItems
            OpenFromCasinoFolderToolStripMenuItem.DropDownItems(i - 1).Visible = False
        Next
    End Sub
    Sub messageWindowVisible(ByVal vis As Boolean) ' showing/hiding the log window and comments window
        messageWindowIsVisible = vis
        ' Here the splitter is reset before adjustWindows runs; HHWindowVisible resets it
        ' afterwards.
        If vis Then SplitContainer1.SplitterDistance = HISTORY_WINDOW_DEFAULT_SIZE
        Call adjustWindows()
    End Sub
    Private Sub HHWindowVisible(ByVal vis As Boolean) ' showing/hiding the Hand History window
        ' Showing is refused for a protected file, but hiding is always allowed and saved.
        If vis And protectedFile Then Exit Sub
        My.Settings.showHH = vis
        Call adjustWindows()
        If vis Then SplitContainer1.SplitterDistance = HISTORY_WINDOW_DEFAULT_SIZE

    End Sub
    Private Sub adjustWindows()
        ' if HHWindow and messageWindow is remved-> hide them and shorten the form
        If Not messageWindowIsVisible And Not My.Settings.showHH Then
            Me.Height = formMinimizedHeight
            Exit Sub
        ElseIf messageWindowIsVisible And My.Settings.showHH Then
            SplitContainer1.Panel1Collapsed = False
            SplitContainer1.Panel2Collapsed = False
        ElseIf Not messageWindowIsVisible And My.Settings.showHH Then
            SplitContainer1.Panel1Collapsed = False
            SplitContainer1.Panel2Collapsed = True
        Else
            SplitContainer1.Panel1Collapsed = True
            SplitContainer1.Panel2Collapsed = False
        End If

        ' Grows the form back only when it is shorter than formFullHeight. A taller form keeps its
        ' height.
        If Me.Height < formFullHeight Then Me.Height = formFullHeight
    End Sub
End Class
