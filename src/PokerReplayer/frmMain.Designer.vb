<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmMain
    Inherits System.Windows.Forms.Form

    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(frmMain))
        Me.MenuStrip1 = New System.Windows.Forms.MenuStrip
        Me.FileToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem
        Me.menu_open = New System.Windows.Forms.ToolStripMenuItem
        Me.menu_newFromClip = New System.Windows.Forms.ToolStripMenuItem
        Me.OpenFromCasinoFolderToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem
        Me.ToolStripMenuItem2 = New System.Windows.Forms.ToolStripMenuItem
        Me.ToolStripMenuItem3 = New System.Windows.Forms.ToolStripMenuItem
        Me.ToolStripMenuItem4 = New System.Windows.Forms.ToolStripMenuItem
        Me.ToolStripMenuItem5 = New System.Windows.Forms.ToolStripMenuItem
        Me.ToolStripMenuItem6 = New System.Windows.Forms.ToolStripMenuItem
        Me.ToolStripMenuItem7 = New System.Windows.Forms.ToolStripMenuItem
        Me.ToolStripMenuItem8 = New System.Windows.Forms.ToolStripMenuItem
        Me.ToolStripMenuItem9 = New System.Windows.Forms.ToolStripMenuItem
        Me.ToolStripMenuItem10 = New System.Windows.Forms.ToolStripMenuItem
        Me.ToolStripMenuItem11 = New System.Windows.Forms.ToolStripMenuItem
        Me.ToolStripMenuItem12 = New System.Windows.Forms.ToolStripMenuItem
        Me.ToolStripMenuItem13 = New System.Windows.Forms.ToolStripMenuItem
        Me.ToolStripMenuItem14 = New System.Windows.Forms.ToolStripMenuItem
        Me.ToolStripMenuItem15 = New System.Windows.Forms.ToolStripMenuItem
        Me.ToolStripMenuItem16 = New System.Windows.Forms.ToolStripMenuItem
        Me.ToolStripMenuItem17 = New System.Windows.Forms.ToolStripMenuItem
        Me.ToolStripMenuItem18 = New System.Windows.Forms.ToolStripMenuItem
        Me.ToolStripMenuItem19 = New System.Windows.Forms.ToolStripMenuItem
        Me.ToolStripMenuItem20 = New System.Windows.Forms.ToolStripMenuItem
        Me.ToolStripMenuItem21 = New System.Windows.Forms.ToolStripMenuItem
        Me.ToolStripMenuItem22 = New System.Windows.Forms.ToolStripMenuItem
        Me.ToolStripMenuItem23 = New System.Windows.Forms.ToolStripMenuItem
        Me.ToolStripMenuItem24 = New System.Windows.Forms.ToolStripMenuItem
        Me.ToolStripMenuItem25 = New System.Windows.Forms.ToolStripMenuItem
        Me.ToolStripMenuItem26 = New System.Windows.Forms.ToolStripMenuItem
        Me.ToolStripMenuItem27 = New System.Windows.Forms.ToolStripMenuItem
        Me.ToolStripMenuItem28 = New System.Windows.Forms.ToolStripMenuItem
        Me.ToolStripMenuItem29 = New System.Windows.Forms.ToolStripMenuItem
        Me.ToolStripMenuItem30 = New System.Windows.Forms.ToolStripMenuItem
        Me.ToolStripMenuItem31 = New System.Windows.Forms.ToolStripMenuItem
        Me.ToolStripMenuItem32 = New System.Windows.Forms.ToolStripMenuItem
        Me.ToolStripMenuItem33 = New System.Windows.Forms.ToolStripMenuItem
        Me.ToolStripSeparator3 = New System.Windows.Forms.ToolStripSeparator
        Me.menu_save = New System.Windows.Forms.ToolStripMenuItem
        Me.ToolStripSeparator1 = New System.Windows.Forms.ToolStripSeparator
        Me.menu_file1 = New System.Windows.Forms.ToolStripMenuItem
        Me.menu_file2 = New System.Windows.Forms.ToolStripMenuItem
        Me.menu_file3 = New System.Windows.Forms.ToolStripMenuItem
        Me.menu_file4 = New System.Windows.Forms.ToolStripMenuItem
        Me.ToolStripSeparator2 = New System.Windows.Forms.ToolStripSeparator
        Me.menu_exit = New System.Windows.Forms.ToolStripMenuItem
        Me.OptionsToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem
        Me.menu_sound = New System.Windows.Forms.ToolStripMenuItem
        Me.menu_showOpp = New System.Windows.Forms.ToolStripMenuItem
        Me.menu_showHHWindow = New System.Windows.Forms.ToolStripMenuItem
        Me.menu_4color = New System.Windows.Forms.ToolStripMenuItem
        Me.menu_stopBetween = New System.Windows.Forms.ToolStripMenuItem
        Me.menu_heroToFront = New System.Windows.Forms.ToolStripMenuItem
        Me.WWWToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem
        Me.menu_url1 = New System.Windows.Forms.ToolStripMenuItem
        Me.menu_url2 = New System.Windows.Forms.ToolStripMenuItem
        Me.menu_url3 = New System.Windows.Forms.ToolStripMenuItem
        Me.menu_url4 = New System.Windows.Forms.ToolStripMenuItem
        Me.menu_url5 = New System.Windows.Forms.ToolStripMenuItem
        Me.menu_url6 = New System.Windows.Forms.ToolStripMenuItem
        Me.menu_url7 = New System.Windows.Forms.ToolStripMenuItem
        Me.menu_url8 = New System.Windows.Forms.ToolStripMenuItem
        Me.menu_url9 = New System.Windows.Forms.ToolStripMenuItem
        Me.menu_url10 = New System.Windows.Forms.ToolStripMenuItem
        Me.menu_url11 = New System.Windows.Forms.ToolStripMenuItem
        Me.menu_url12 = New System.Windows.Forms.ToolStripMenuItem
        Me.menu_url13 = New System.Windows.Forms.ToolStripMenuItem
        Me.menu_url14 = New System.Windows.Forms.ToolStripMenuItem
        Me.menu_url15 = New System.Windows.Forms.ToolStripMenuItem
        Me.menu_url16 = New System.Windows.Forms.ToolStripMenuItem
        Me.HelpToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem
        Me.menu_help = New System.Windows.Forms.ToolStripMenuItem
        Me.menu_about = New System.Windows.Forms.ToolStripMenuItem
        Me.RegisterToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem
        Me.TabControl1 = New System.Windows.Forms.TabControl
        Me.tabPokerTable = New System.Windows.Forms.TabPage
        Me.butDebugUnregister = New System.Windows.Forms.Button
        Me.butDebug = New System.Windows.Forms.Button
        Me.SplitContainer1 = New System.Windows.Forms.SplitContainer
        Me.lstLogg = New System.Windows.Forms.ListBox
        Me.txtComments = New System.Windows.Forms.TextBox
        Me.cmbSelectHand = New System.Windows.Forms.ComboBox
        Me.tabHandHistory = New System.Windows.Forms.TabPage
        Me.tabPokerOdds = New System.Windows.Forms.TabPage
        Me.pokerTable = New ClassLibrary1.cntlPokerTable
        Me.hh = New ClassLibrary2.handHistoryEditor
        Me.oddsCalculator = New oddsCalculator.cntlOddsCalculator
        Me.btRestart = New PokerReplayer.cntrlMyButton
        Me.sliderSpeed = New PokerReplayer.cntrlMySlider
        Me.btStepBack = New PokerReplayer.cntrlMyButton
        Me.btStepForward = New PokerReplayer.cntrlMyButton
        Me.btNext = New PokerReplayer.cntrlMyButton
        Me.btLast = New PokerReplayer.cntrlMyButton
        Me.btPlay = New PokerReplayer.cntrlMyButton
        Me.MenuStrip1.SuspendLayout()
        Me.TabControl1.SuspendLayout()
        Me.tabPokerTable.SuspendLayout()
        Me.SplitContainer1.Panel1.SuspendLayout()
        Me.SplitContainer1.Panel2.SuspendLayout()
        Me.SplitContainer1.SuspendLayout()
        Me.tabHandHistory.SuspendLayout()
        Me.tabPokerOdds.SuspendLayout()
        Me.SuspendLayout()
        '
        'MenuStrip1
        '
        Me.MenuStrip1.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.FileToolStripMenuItem, Me.OptionsToolStripMenuItem, Me.WWWToolStripMenuItem, Me.HelpToolStripMenuItem})
        Me.MenuStrip1.Location = New System.Drawing.Point(0, 0)
        Me.MenuStrip1.Name = "MenuStrip1"
        Me.MenuStrip1.Size = New System.Drawing.Size(808, 24)
        Me.MenuStrip1.TabIndex = 15
        Me.MenuStrip1.Text = "MenuStrip1"
        '
        'FileToolStripMenuItem
        '
        Me.FileToolStripMenuItem.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.menu_open, Me.menu_newFromClip, Me.OpenFromCasinoFolderToolStripMenuItem, Me.ToolStripSeparator3, Me.menu_save, Me.ToolStripSeparator1, Me.menu_file1, Me.menu_file2, Me.menu_file3, Me.menu_file4, Me.ToolStripSeparator2, Me.menu_exit})
        Me.FileToolStripMenuItem.Name = "FileToolStripMenuItem"
        Me.FileToolStripMenuItem.Size = New System.Drawing.Size(35, 20)
        Me.FileToolStripMenuItem.Text = "File"
        '
        'menu_open
        '
        Me.menu_open.Name = "menu_open"
        Me.menu_open.Size = New System.Drawing.Size(170, 22)
        Me.menu_open.Text = "Open.."
        '
        'menu_newFromClip
        '
        Me.menu_newFromClip.Name = "menu_newFromClip"
        Me.menu_newFromClip.Size = New System.Drawing.Size(170, 22)
        Me.menu_newFromClip.Text = "New From Clipboard"
        '
        'OpenFromCasinoFolderToolStripMenuItem
        '
        Me.OpenFromCasinoFolderToolStripMenuItem.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.ToolStripMenuItem2, Me.ToolStripMenuItem3, Me.ToolStripMenuItem4, Me.ToolStripMenuItem5, Me.ToolStripMenuItem6, Me.ToolStripMenuItem7, Me.ToolStripMenuItem8, Me.ToolStripMenuItem9, Me.ToolStripMenuItem10, Me.ToolStripMenuItem11, Me.ToolStripMenuItem12, Me.ToolStripMenuItem13, Me.ToolStripMenuItem14, Me.ToolStripMenuItem15, Me.ToolStripMenuItem16, Me.ToolStripMenuItem17, Me.ToolStripMenuItem18, Me.ToolStripMenuItem19, Me.ToolStripMenuItem20, Me.ToolStripMenuItem21, Me.ToolStripMenuItem22, Me.ToolStripMenuItem23, Me.ToolStripMenuItem24, Me.ToolStripMenuItem25, Me.ToolStripMenuItem26, Me.ToolStripMenuItem27, Me.ToolStripMenuItem28, Me.ToolStripMenuItem29, Me.ToolStripMenuItem30, Me.ToolStripMenuItem31, Me.ToolStripMenuItem32, Me.ToolStripMenuItem33})
        Me.OpenFromCasinoFolderToolStripMenuItem.Name = "OpenFromCasinoFolderToolStripMenuItem"
        Me.OpenFromCasinoFolderToolStripMenuItem.Size = New System.Drawing.Size(170, 22)
        Me.OpenFromCasinoFolderToolStripMenuItem.Text = "Open History Folder"
        '
        'ToolStripMenuItem2
        '
        Me.ToolStripMenuItem2.Name = "ToolStripMenuItem2"
        Me.ToolStripMenuItem2.Size = New System.Drawing.Size(86, 22)
        Me.ToolStripMenuItem2.Text = "1"
        '
        'ToolStripMenuItem3
        '
        Me.ToolStripMenuItem3.Name = "ToolStripMenuItem3"
        Me.ToolStripMenuItem3.Size = New System.Drawing.Size(86, 22)
        Me.ToolStripMenuItem3.Text = "2"
        '
        'ToolStripMenuItem4
        '
        Me.ToolStripMenuItem4.Name = "ToolStripMenuItem4"
        Me.ToolStripMenuItem4.Size = New System.Drawing.Size(86, 22)
        Me.ToolStripMenuItem4.Text = "3"
        '
        'ToolStripMenuItem5
        '
        Me.ToolStripMenuItem5.Name = "ToolStripMenuItem5"
        Me.ToolStripMenuItem5.Size = New System.Drawing.Size(86, 22)
        Me.ToolStripMenuItem5.Text = "4"
        '
        'ToolStripMenuItem6
        '
        Me.ToolStripMenuItem6.Name = "ToolStripMenuItem6"
        Me.ToolStripMenuItem6.Size = New System.Drawing.Size(86, 22)
        Me.ToolStripMenuItem6.Text = "5"
        '
        'ToolStripMenuItem7
        '
        Me.ToolStripMenuItem7.Name = "ToolStripMenuItem7"
        Me.ToolStripMenuItem7.Size = New System.Drawing.Size(86, 22)
        Me.ToolStripMenuItem7.Text = "6"
        '
        'ToolStripMenuItem8
        '
        Me.ToolStripMenuItem8.Name = "ToolStripMenuItem8"
        Me.ToolStripMenuItem8.Size = New System.Drawing.Size(86, 22)
        Me.ToolStripMenuItem8.Text = "7"
        '
        'ToolStripMenuItem9
        '
        Me.ToolStripMenuItem9.Name = "ToolStripMenuItem9"
        Me.ToolStripMenuItem9.Size = New System.Drawing.Size(86, 22)
        Me.ToolStripMenuItem9.Text = "8"
        '
        'ToolStripMenuItem10
        '
        Me.ToolStripMenuItem10.Name = "ToolStripMenuItem10"
        Me.ToolStripMenuItem10.Size = New System.Drawing.Size(86, 22)
        Me.ToolStripMenuItem10.Text = "9"
        '
        'ToolStripMenuItem11
        '
        Me.ToolStripMenuItem11.Name = "ToolStripMenuItem11"
        Me.ToolStripMenuItem11.Size = New System.Drawing.Size(86, 22)
        Me.ToolStripMenuItem11.Text = "10"
        '
        'ToolStripMenuItem12
        '
        Me.ToolStripMenuItem12.Name = "ToolStripMenuItem12"
        Me.ToolStripMenuItem12.Size = New System.Drawing.Size(86, 22)
        Me.ToolStripMenuItem12.Text = "11"
        '
        'ToolStripMenuItem13
        '
        Me.ToolStripMenuItem13.Name = "ToolStripMenuItem13"
        Me.ToolStripMenuItem13.Size = New System.Drawing.Size(86, 22)
        Me.ToolStripMenuItem13.Text = "12"
        '
        'ToolStripMenuItem14
        '
        Me.ToolStripMenuItem14.Name = "ToolStripMenuItem14"
        Me.ToolStripMenuItem14.Size = New System.Drawing.Size(86, 22)
        Me.ToolStripMenuItem14.Text = "13"
        '
        'ToolStripMenuItem15
        '
        Me.ToolStripMenuItem15.Name = "ToolStripMenuItem15"
        Me.ToolStripMenuItem15.Size = New System.Drawing.Size(86, 22)
        Me.ToolStripMenuItem15.Text = "14"
        '
        'ToolStripMenuItem16
        '
        Me.ToolStripMenuItem16.Name = "ToolStripMenuItem16"
        Me.ToolStripMenuItem16.Size = New System.Drawing.Size(86, 22)
        Me.ToolStripMenuItem16.Text = "15"
        '
        'ToolStripMenuItem17
        '
        Me.ToolStripMenuItem17.Name = "ToolStripMenuItem17"
        Me.ToolStripMenuItem17.Size = New System.Drawing.Size(86, 22)
        Me.ToolStripMenuItem17.Text = "16"
        '
        'ToolStripMenuItem18
        '
        Me.ToolStripMenuItem18.Name = "ToolStripMenuItem18"
        Me.ToolStripMenuItem18.Size = New System.Drawing.Size(86, 22)
        Me.ToolStripMenuItem18.Text = "17"
        '
        'ToolStripMenuItem19
        '
        Me.ToolStripMenuItem19.Name = "ToolStripMenuItem19"
        Me.ToolStripMenuItem19.Size = New System.Drawing.Size(86, 22)
        Me.ToolStripMenuItem19.Text = "18"
        '
        'ToolStripMenuItem20
        '
        Me.ToolStripMenuItem20.Name = "ToolStripMenuItem20"
        Me.ToolStripMenuItem20.Size = New System.Drawing.Size(86, 22)
        Me.ToolStripMenuItem20.Text = "19"
        '
        'ToolStripMenuItem21
        '
        Me.ToolStripMenuItem21.Name = "ToolStripMenuItem21"
        Me.ToolStripMenuItem21.Size = New System.Drawing.Size(86, 22)
        Me.ToolStripMenuItem21.Text = "20"
        '
        'ToolStripMenuItem22
        '
        Me.ToolStripMenuItem22.Name = "ToolStripMenuItem22"
        Me.ToolStripMenuItem22.Size = New System.Drawing.Size(86, 22)
        Me.ToolStripMenuItem22.Text = "21"
        '
        'ToolStripMenuItem23
        '
        Me.ToolStripMenuItem23.Name = "ToolStripMenuItem23"
        Me.ToolStripMenuItem23.Size = New System.Drawing.Size(86, 22)
        Me.ToolStripMenuItem23.Text = "22"
        '
        'ToolStripMenuItem24
        '
        Me.ToolStripMenuItem24.Name = "ToolStripMenuItem24"
        Me.ToolStripMenuItem24.Size = New System.Drawing.Size(86, 22)
        Me.ToolStripMenuItem24.Text = "23"
        '
        'ToolStripMenuItem25
        '
        Me.ToolStripMenuItem25.Name = "ToolStripMenuItem25"
        Me.ToolStripMenuItem25.Size = New System.Drawing.Size(86, 22)
        Me.ToolStripMenuItem25.Text = "24"
        '
        'ToolStripMenuItem26
        '
        Me.ToolStripMenuItem26.Name = "ToolStripMenuItem26"
        Me.ToolStripMenuItem26.Size = New System.Drawing.Size(86, 22)
        Me.ToolStripMenuItem26.Text = "25"
        '
        'ToolStripMenuItem27
        '
        Me.ToolStripMenuItem27.Name = "ToolStripMenuItem27"
        Me.ToolStripMenuItem27.Size = New System.Drawing.Size(86, 22)
        Me.ToolStripMenuItem27.Text = "26"
        '
        'ToolStripMenuItem28
        '
        Me.ToolStripMenuItem28.Name = "ToolStripMenuItem28"
        Me.ToolStripMenuItem28.Size = New System.Drawing.Size(86, 22)
        Me.ToolStripMenuItem28.Text = "27"
        '
        'ToolStripMenuItem29
        '
        Me.ToolStripMenuItem29.Name = "ToolStripMenuItem29"
        Me.ToolStripMenuItem29.Size = New System.Drawing.Size(86, 22)
        Me.ToolStripMenuItem29.Text = "28"
        '
        'ToolStripMenuItem30
        '
        Me.ToolStripMenuItem30.Name = "ToolStripMenuItem30"
        Me.ToolStripMenuItem30.Size = New System.Drawing.Size(86, 22)
        Me.ToolStripMenuItem30.Text = "29"
        '
        'ToolStripMenuItem31
        '
        Me.ToolStripMenuItem31.Name = "ToolStripMenuItem31"
        Me.ToolStripMenuItem31.Size = New System.Drawing.Size(86, 22)
        Me.ToolStripMenuItem31.Text = "30"
        '
        'ToolStripMenuItem32
        '
        Me.ToolStripMenuItem32.Name = "ToolStripMenuItem32"
        Me.ToolStripMenuItem32.Size = New System.Drawing.Size(86, 22)
        Me.ToolStripMenuItem32.Text = "31"
        '
        'ToolStripMenuItem33
        '
        Me.ToolStripMenuItem33.Name = "ToolStripMenuItem33"
        Me.ToolStripMenuItem33.Size = New System.Drawing.Size(86, 22)
        Me.ToolStripMenuItem33.Text = "32"
        '
        'ToolStripSeparator3
        '
        Me.ToolStripSeparator3.Name = "ToolStripSeparator3"
        Me.ToolStripSeparator3.Size = New System.Drawing.Size(167, 6)
        '
        'menu_save
        '
        Me.menu_save.Name = "menu_save"
        Me.menu_save.Size = New System.Drawing.Size(170, 22)
        Me.menu_save.Text = "Save.."
        '
        'ToolStripSeparator1
        '
        Me.ToolStripSeparator1.Name = "ToolStripSeparator1"
        Me.ToolStripSeparator1.Size = New System.Drawing.Size(167, 6)
        '
        'menu_file1
        '
        Me.menu_file1.Name = "menu_file1"
        Me.menu_file1.Size = New System.Drawing.Size(170, 22)
        Me.menu_file1.Text = "1"
        '
        'menu_file2
        '
        Me.menu_file2.Name = "menu_file2"
        Me.menu_file2.Size = New System.Drawing.Size(170, 22)
        Me.menu_file2.Text = "2"
        '
        'menu_file3
        '
        Me.menu_file3.Name = "menu_file3"
        Me.menu_file3.Size = New System.Drawing.Size(170, 22)
        Me.menu_file3.Text = "3"
        '
        'menu_file4
        '
        Me.menu_file4.Name = "menu_file4"
        Me.menu_file4.Size = New System.Drawing.Size(170, 22)
        Me.menu_file4.Text = "4"
        '
        'ToolStripSeparator2
        '
        Me.ToolStripSeparator2.Name = "ToolStripSeparator2"
        Me.ToolStripSeparator2.Size = New System.Drawing.Size(167, 6)
        '
        'menu_exit
        '
        Me.menu_exit.Name = "menu_exit"
        Me.menu_exit.Size = New System.Drawing.Size(170, 22)
        Me.menu_exit.Text = "Exit"
        '
        'OptionsToolStripMenuItem
        '
        Me.OptionsToolStripMenuItem.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.menu_sound, Me.menu_showOpp, Me.menu_showHHWindow, Me.menu_4color, Me.menu_stopBetween, Me.menu_heroToFront})
        Me.OptionsToolStripMenuItem.Name = "OptionsToolStripMenuItem"
        Me.OptionsToolStripMenuItem.Size = New System.Drawing.Size(56, 20)
        Me.OptionsToolStripMenuItem.Text = "Options"
        '
        'menu_sound
        '
        Me.menu_sound.CheckOnClick = True
        Me.menu_sound.Name = "menu_sound"
        Me.menu_sound.Size = New System.Drawing.Size(187, 22)
        Me.menu_sound.Text = "Sound"
        '
        'menu_showOpp
        '
        Me.menu_showOpp.CheckOnClick = True
        Me.menu_showOpp.Name = "menu_showOpp"
        Me.menu_showOpp.Size = New System.Drawing.Size(187, 22)
        Me.menu_showOpp.Text = "Show Opponents Cards"
        '
        'menu_showHHWindow
        '
        Me.menu_showHHWindow.CheckOnClick = True
        Me.menu_showHHWindow.Name = "menu_showHHWindow"
        Me.menu_showHHWindow.Size = New System.Drawing.Size(187, 22)
        Me.menu_showHHWindow.Text = "Show History Window"
        '
        'menu_4color
        '
        Me.menu_4color.CheckOnClick = True
        Me.menu_4color.Name = "menu_4color"
        Me.menu_4color.Size = New System.Drawing.Size(187, 22)
        Me.menu_4color.Text = "4 Color Deck"
        '
        'menu_stopBetween
        '
        Me.menu_stopBetween.CheckOnClick = True
        Me.menu_stopBetween.Name = "menu_stopBetween"
        Me.menu_stopBetween.Size = New System.Drawing.Size(187, 22)
        Me.menu_stopBetween.Text = "Stop Between Hands"
        '
        'menu_heroToFront
        '
        Me.menu_heroToFront.CheckOnClick = True
        Me.menu_heroToFront.Name = "menu_heroToFront"
        Me.menu_heroToFront.Size = New System.Drawing.Size(187, 22)
        Me.menu_heroToFront.Text = "Hero to Front"
        '
        'WWWToolStripMenuItem
        '
        Me.WWWToolStripMenuItem.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.menu_url1, Me.menu_url2, Me.menu_url3, Me.menu_url4, Me.menu_url5, Me.menu_url6, Me.menu_url7, Me.menu_url8, Me.menu_url9, Me.menu_url10, Me.menu_url11, Me.menu_url12, Me.menu_url13, Me.menu_url14, Me.menu_url15, Me.menu_url16})
        Me.WWWToolStripMenuItem.Name = "WWWToolStripMenuItem"
        Me.WWWToolStripMenuItem.Size = New System.Drawing.Size(41, 20)
        Me.WWWToolStripMenuItem.Text = "Web"
        '
        'menu_url1
        '
        Me.menu_url1.Name = "menu_url1"
        Me.menu_url1.Size = New System.Drawing.Size(98, 22)
        Me.menu_url1.Text = "url1"
        Me.menu_url1.Visible = False
        '
        'menu_url2
        '
        Me.menu_url2.Name = "menu_url2"
        Me.menu_url2.Size = New System.Drawing.Size(98, 22)
        Me.menu_url2.Text = "url2"
        Me.menu_url2.Visible = False
        '
        'menu_url3
        '
        Me.menu_url3.Name = "menu_url3"
        Me.menu_url3.Size = New System.Drawing.Size(98, 22)
        Me.menu_url3.Text = "url3"
        Me.menu_url3.Visible = False
        '
        'menu_url4
        '
        Me.menu_url4.Name = "menu_url4"
        Me.menu_url4.Size = New System.Drawing.Size(98, 22)
        Me.menu_url4.Text = "url4"
        Me.menu_url4.Visible = False
        '
        'menu_url5
        '
        Me.menu_url5.Name = "menu_url5"
        Me.menu_url5.Size = New System.Drawing.Size(98, 22)
        Me.menu_url5.Text = "url5"
        Me.menu_url5.Visible = False
        '
        'menu_url6
        '
        Me.menu_url6.Name = "menu_url6"
        Me.menu_url6.Size = New System.Drawing.Size(98, 22)
        Me.menu_url6.Text = "url6"
        Me.menu_url6.Visible = False
        '
        'menu_url7
        '
        Me.menu_url7.Name = "menu_url7"
        Me.menu_url7.Size = New System.Drawing.Size(98, 22)
        Me.menu_url7.Text = "url7"
        Me.menu_url7.Visible = False
        '
        'menu_url8
        '
        Me.menu_url8.Name = "menu_url8"
        Me.menu_url8.Size = New System.Drawing.Size(98, 22)
        Me.menu_url8.Text = "url8"
        Me.menu_url8.Visible = False
        '
        'menu_url9
        '
        Me.menu_url9.Name = "menu_url9"
        Me.menu_url9.Size = New System.Drawing.Size(98, 22)
        Me.menu_url9.Text = "url9"
        Me.menu_url9.Visible = False
        '
        'menu_url10
        '
        Me.menu_url10.Name = "menu_url10"
        Me.menu_url10.Size = New System.Drawing.Size(98, 22)
        Me.menu_url10.Text = "url10"
        Me.menu_url10.Visible = False
        '
        'menu_url11
        '
        Me.menu_url11.Name = "menu_url11"
        Me.menu_url11.Size = New System.Drawing.Size(98, 22)
        Me.menu_url11.Text = "url11"
        Me.menu_url11.Visible = False
        '
        'menu_url12
        '
        Me.menu_url12.Name = "menu_url12"
        Me.menu_url12.Size = New System.Drawing.Size(98, 22)
        Me.menu_url12.Text = "url12"
        Me.menu_url12.Visible = False
        '
        'menu_url13
        '
        Me.menu_url13.Name = "menu_url13"
        Me.menu_url13.Size = New System.Drawing.Size(98, 22)
        Me.menu_url13.Text = "url13"
        Me.menu_url13.Visible = False
        '
        'menu_url14
        '
        Me.menu_url14.Name = "menu_url14"
        Me.menu_url14.Size = New System.Drawing.Size(98, 22)
        Me.menu_url14.Text = "url14"
        Me.menu_url14.Visible = False
        '
        'menu_url15
        '
        Me.menu_url15.Name = "menu_url15"
        Me.menu_url15.Size = New System.Drawing.Size(98, 22)
        Me.menu_url15.Text = "url15"
        Me.menu_url15.Visible = False
        '
        'menu_url16
        '
        Me.menu_url16.Name = "menu_url16"
        Me.menu_url16.Size = New System.Drawing.Size(98, 22)
        Me.menu_url16.Text = "url16"
        Me.menu_url16.Visible = False
        '
        'HelpToolStripMenuItem
        '
        Me.HelpToolStripMenuItem.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.menu_help, Me.menu_about, Me.RegisterToolStripMenuItem})
        Me.HelpToolStripMenuItem.ForeColor = System.Drawing.SystemColors.ControlText
        Me.HelpToolStripMenuItem.Name = "HelpToolStripMenuItem"
        Me.HelpToolStripMenuItem.Size = New System.Drawing.Size(40, 20)
        Me.HelpToolStripMenuItem.Text = "Help"
        '
        'menu_help
        '
        Me.menu_help.Name = "menu_help"
        Me.menu_help.Size = New System.Drawing.Size(114, 22)
        Me.menu_help.Text = "Help"
        '
        'menu_about
        '
        Me.menu_about.Name = "menu_about"
        Me.menu_about.Size = New System.Drawing.Size(114, 22)
        Me.menu_about.Text = "About"
        '
        'RegisterToolStripMenuItem
        '
        Me.RegisterToolStripMenuItem.Name = "RegisterToolStripMenuItem"
        Me.RegisterToolStripMenuItem.Size = New System.Drawing.Size(114, 22)
        Me.RegisterToolStripMenuItem.Text = "Register"
        '
        'TabControl1
        '
        Me.TabControl1.Controls.Add(Me.tabPokerTable)
        Me.TabControl1.Controls.Add(Me.tabHandHistory)
        Me.TabControl1.Controls.Add(Me.tabPokerOdds)
        Me.TabControl1.Dock = System.Windows.Forms.DockStyle.Fill
        Me.TabControl1.Location = New System.Drawing.Point(0, 24)
        Me.TabControl1.Multiline = True
        Me.TabControl1.Name = "TabControl1"
        Me.TabControl1.SelectedIndex = 0
        Me.TabControl1.Size = New System.Drawing.Size(808, 632)
        Me.TabControl1.TabIndex = 17
        '
        'tabPokerTable
        '
        Me.tabPokerTable.Controls.Add(Me.butDebugUnregister)
        Me.tabPokerTable.Controls.Add(Me.butDebug)
        Me.tabPokerTable.Controls.Add(Me.btRestart)
        Me.tabPokerTable.Controls.Add(Me.sliderSpeed)
        Me.tabPokerTable.Controls.Add(Me.btStepBack)
        Me.tabPokerTable.Controls.Add(Me.btStepForward)
        Me.tabPokerTable.Controls.Add(Me.btNext)
        Me.tabPokerTable.Controls.Add(Me.btLast)
        Me.tabPokerTable.Controls.Add(Me.btPlay)
        Me.tabPokerTable.Controls.Add(Me.SplitContainer1)
        Me.tabPokerTable.Controls.Add(Me.cmbSelectHand)
        Me.tabPokerTable.Controls.Add(Me.pokerTable)
        Me.tabPokerTable.Location = New System.Drawing.Point(4, 22)
        Me.tabPokerTable.Name = "tabPokerTable"
        Me.tabPokerTable.Padding = New System.Windows.Forms.Padding(3)
        Me.tabPokerTable.Size = New System.Drawing.Size(800, 606)
        Me.tabPokerTable.TabIndex = 0
        Me.tabPokerTable.Text = "Table"
        Me.tabPokerTable.UseVisualStyleBackColor = True
        '
        'butDebugUnregister
        '
        Me.butDebugUnregister.Location = New System.Drawing.Point(10, 93)
        Me.butDebugUnregister.Name = "butDebugUnregister"
        Me.butDebugUnregister.Size = New System.Drawing.Size(48, 26)
        Me.butDebugUnregister.TabIndex = 43
        Me.butDebugUnregister.Text = "unregister"
        Me.butDebugUnregister.UseVisualStyleBackColor = True
        Me.butDebugUnregister.Visible = False
        '
        'butDebug
        '
        Me.butDebug.Location = New System.Drawing.Point(8, 55)
        Me.butDebug.Name = "butDebug"
        Me.butDebug.Size = New System.Drawing.Size(51, 23)
        Me.butDebug.TabIndex = 42
        Me.butDebug.Text = "debug"
        Me.butDebug.UseVisualStyleBackColor = True
        Me.butDebug.Visible = False
        '
        'SplitContainer1
        '
        Me.SplitContainer1.BackColor = System.Drawing.Color.Black
        Me.SplitContainer1.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.SplitContainer1.Dock = System.Windows.Forms.DockStyle.Fill
        Me.SplitContainer1.ForeColor = System.Drawing.SystemColors.ControlText
        Me.SplitContainer1.Location = New System.Drawing.Point(3, 497)
        Me.SplitContainer1.Name = "SplitContainer1"
        '
        'SplitContainer1.Panel1
        '
        Me.SplitContainer1.Panel1.BackColor = System.Drawing.SystemColors.Info
        Me.SplitContainer1.Panel1.Controls.Add(Me.lstLogg)
        Me.SplitContainer1.Panel1MinSize = 5
        '
        'SplitContainer1.Panel2
        '
        Me.SplitContainer1.Panel2.BackColor = System.Drawing.Color.White
        Me.SplitContainer1.Panel2.Controls.Add(Me.txtComments)
        Me.SplitContainer1.Panel2MinSize = 5
        Me.SplitContainer1.Size = New System.Drawing.Size(794, 106)
        Me.SplitContainer1.SplitterDistance = 233
        Me.SplitContainer1.SplitterWidth = 2
        Me.SplitContainer1.TabIndex = 32
        '
        'lstLogg
        '
        Me.lstLogg.BackColor = System.Drawing.Color.White
        Me.lstLogg.BorderStyle = System.Windows.Forms.BorderStyle.None
        Me.lstLogg.Dock = System.Windows.Forms.DockStyle.Fill
        Me.lstLogg.FormattingEnabled = True
        Me.lstLogg.Location = New System.Drawing.Point(0, 0)
        Me.lstLogg.Name = "lstLogg"
        Me.lstLogg.Size = New System.Drawing.Size(231, 104)
        Me.lstLogg.TabIndex = 32
        '
        'txtComments
        '
        Me.txtComments.BackColor = System.Drawing.SystemColors.Window
        Me.txtComments.BorderStyle = System.Windows.Forms.BorderStyle.None
        Me.txtComments.Dock = System.Windows.Forms.DockStyle.Fill
        Me.txtComments.Location = New System.Drawing.Point(0, 0)
        Me.txtComments.Multiline = True
        Me.txtComments.Name = "txtComments"
        Me.txtComments.ReadOnly = True
        Me.txtComments.ScrollBars = System.Windows.Forms.ScrollBars.Vertical
        Me.txtComments.Size = New System.Drawing.Size(557, 104)
        Me.txtComments.TabIndex = 33
        '
        'cmbSelectHand
        '
        Me.cmbSelectHand.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cmbSelectHand.FormattingEnabled = True
        Me.cmbSelectHand.Location = New System.Drawing.Point(622, 8)
        Me.cmbSelectHand.Name = "cmbSelectHand"
        Me.cmbSelectHand.Size = New System.Drawing.Size(132, 21)
        Me.cmbSelectHand.TabIndex = 20
        '
        'tabHandHistory
        '
        Me.tabHandHistory.Controls.Add(Me.hh)
        Me.tabHandHistory.Location = New System.Drawing.Point(4, 22)
        Me.tabHandHistory.Name = "tabHandHistory"
        Me.tabHandHistory.Padding = New System.Windows.Forms.Padding(3)
        Me.tabHandHistory.Size = New System.Drawing.Size(800, 606)
        Me.tabHandHistory.TabIndex = 1
        Me.tabHandHistory.Text = "Hand History"
        Me.tabHandHistory.UseVisualStyleBackColor = True
        '
        'tabPokerOdds
        '
        Me.tabPokerOdds.Controls.Add(Me.oddsCalculator)
        Me.tabPokerOdds.Location = New System.Drawing.Point(4, 22)
        Me.tabPokerOdds.Name = "tabPokerOdds"
        Me.tabPokerOdds.Padding = New System.Windows.Forms.Padding(3)
        Me.tabPokerOdds.Size = New System.Drawing.Size(800, 606)
        Me.tabPokerOdds.TabIndex = 2
        Me.tabPokerOdds.Text = "Hold'em Odds"
        Me.tabPokerOdds.UseVisualStyleBackColor = True
        '
        'pokerTable
        '
        Me.pokerTable.AllowDrop = True
        Me.pokerTable.Dock = System.Windows.Forms.DockStyle.Top
        Me.pokerTable.fourColorDeck = False
        Me.pokerTable.Location = New System.Drawing.Point(3, 3)
        Me.pokerTable.Name = "pokerTable"
        Me.pokerTable.showGameInfo = True
        Me.pokerTable.showOppCards = True
        Me.pokerTable.Size = New System.Drawing.Size(794, 494)
        Me.pokerTable.TabIndex = 23
        '
        'hh
        '
        Me.hh.AllowDrop = True
        Me.hh.currLine = 0
        Me.hh.Dock = System.Windows.Forms.DockStyle.Fill
        Me.hh.Location = New System.Drawing.Point(3, 3)
        Me.hh.Name = "hh"
        Me.hh.Size = New System.Drawing.Size(794, 600)
        Me.hh.TabIndex = 0
        '
        'oddsCalculator
        '
        Me.oddsCalculator.Dock = System.Windows.Forms.DockStyle.Fill
        Me.oddsCalculator.Location = New System.Drawing.Point(3, 3)
        Me.oddsCalculator.Name = "oddsCalculator"
        Me.oddsCalculator.Size = New System.Drawing.Size(794, 600)
        Me.oddsCalculator.TabIndex = 0
        '
        'btRestart
        '
        Me.btRestart.Location = New System.Drawing.Point(562, 6)
        Me.btRestart.Name = "btRestart"
        Me.btRestart.Size = New System.Drawing.Size(54, 38)
        Me.btRestart.TabIndex = 40
        '
        'sliderSpeed
        '
        Me.sliderSpeed.Location = New System.Drawing.Point(8, 460)
        Me.sliderSpeed.Name = "sliderSpeed"
        Me.sliderSpeed.Size = New System.Drawing.Size(136, 29)
        Me.sliderSpeed.TabIndex = 38
        '
        'btStepBack
        '
        Me.btStepBack.Location = New System.Drawing.Point(601, 460)
        Me.btStepBack.Name = "btStepBack"
        Me.btStepBack.Size = New System.Drawing.Size(32, 25)
        Me.btStepBack.TabIndex = 37
        '
        'btStepForward
        '
        Me.btStepForward.Location = New System.Drawing.Point(737, 455)
        Me.btStepForward.Name = "btStepForward"
        Me.btStepForward.Size = New System.Drawing.Size(38, 26)
        Me.btStepForward.TabIndex = 36
        '
        'btNext
        '
        Me.btNext.Location = New System.Drawing.Point(753, 8)
        Me.btNext.Name = "btNext"
        Me.btNext.Size = New System.Drawing.Size(31, 35)
        Me.btNext.TabIndex = 35
        '
        'btLast
        '
        Me.btLast.Location = New System.Drawing.Point(524, 6)
        Me.btLast.Name = "btLast"
        Me.btLast.Size = New System.Drawing.Size(29, 35)
        Me.btLast.TabIndex = 34
        '
        'btPlay
        '
        Me.btPlay.Location = New System.Drawing.Point(639, 455)
        Me.btPlay.Name = "btPlay"
        Me.btPlay.Size = New System.Drawing.Size(92, 30)
        Me.btPlay.TabIndex = 33
        '
        'frmMain
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.BackColor = System.Drawing.SystemColors.ControlDarkDark
        Me.BackgroundImageLayout = System.Windows.Forms.ImageLayout.None
        Me.ClientSize = New System.Drawing.Size(808, 656)
        Me.Controls.Add(Me.TabControl1)
        Me.Controls.Add(Me.MenuStrip1)
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.MainMenuStrip = Me.MenuStrip1
        Me.MaximizeBox = False
        Me.MaximumSize = New System.Drawing.Size(816, 2000)
        Me.MinimumSize = New System.Drawing.Size(816, formMinimizedHeight)
        Me.Name = "frmMain"
        Me.Text = "Poker Replayer"
        Me.MenuStrip1.ResumeLayout(False)
        Me.MenuStrip1.PerformLayout()
        Me.TabControl1.ResumeLayout(False)
        Me.tabPokerTable.ResumeLayout(False)
        Me.SplitContainer1.Panel1.ResumeLayout(False)
        Me.SplitContainer1.Panel2.ResumeLayout(False)
        Me.SplitContainer1.Panel2.PerformLayout()
        Me.SplitContainer1.ResumeLayout(False)
        Me.tabHandHistory.ResumeLayout(False)
        Me.tabPokerOdds.ResumeLayout(False)
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub

End Class
