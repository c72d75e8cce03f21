' Declares the controls and shared state of the replayer's main window as one part of a partial
' form class: a menu bar, a tab control holding the poker table with a hand selector and a
' hand-history tab, a split area with a log list and a comments box, and custom playback buttons
' with a speed slider. Height constants let the form show or hide the area below the table, and a
' few flags record what is loaded and guard selection changes the program makes itself. Option
' Strict On makes implicit narrowing conversions and late binding compile errors here.
Option Strict On
Imports ClassLibrary2
Partial Public Class frmMain
    Inherits System.Windows.Forms.Form

#Region " Windows Form Designer generated code "

    ''' <summary>
    ''' Each control is declared WithEvents so that Handles clauses elsewhere in the class attach to
    ''' it, and assigning a new instance to one of these fields moves those handlers to the new
    ''' control.
    ''' </summary>
    Friend WithEvents MenuStrip1 As System.Windows.Forms.MenuStrip
    Friend WithEvents FileToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents menu_open As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents menu_save As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents menu_newFromClip As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ToolStripSeparator1 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents menu_file1 As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents OptionsToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents menu_sound As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents menu_showOpp As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents menu_showHHWindow As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents menu_4color As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents menu_stopBetween As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents WWWToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents menu_url1 As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents menu_url2 As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents menu_url3 As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents HelpToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents menu_help As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents menu_about As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents menu_file2 As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents menu_file3 As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents menu_file4 As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ToolStripSeparator2 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents menu_exit As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents TabControl1 As System.Windows.Forms.TabControl
    Friend WithEvents tabPokerTable As System.Windows.Forms.TabPage
    Friend WithEvents cmbSelectHand As System.Windows.Forms.ComboBox
    Friend WithEvents tabHandHistory As System.Windows.Forms.TabPage
    Friend WithEvents hh As handHistoryEditor
    ''' <summary>
    ''' Only ClassLibrary2 is imported, so the table control's type is written with its full
    ''' ClassLibrary1 namespace.
    ''' </summary>
    Friend WithEvents pokerTable As ClassLibrary1.cntlPokerTable
    Friend WithEvents SplitContainer1 As System.Windows.Forms.SplitContainer
    Friend WithEvents lstLogg As System.Windows.Forms.ListBox
    Friend WithEvents txtComments As System.Windows.Forms.TextBox

#End Region

    ''' <summary>
    ''' The playback controls use the custom cntrlMyButton and cntrlMySlider types and are declared
    ''' outside the designer region.
    ''' </summary>
    Friend WithEvents btPlay As cntrlMyButton
    Friend WithEvents btStepForward As cntrlMyButton
    Friend WithEvents btNext As cntrlMyButton
    Friend WithEvents btLast As cntrlMyButton
    Friend WithEvents sliderSpeed As cntrlMySlider
    Friend WithEvents btStepBack As cntrlMyButton
    Friend WithEvents btRestart As cntrlMyButton
    Friend WithEvents OpenFromCasinoFolderToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ToolStripMenuItem2 As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ToolStripMenuItem3 As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ToolStripMenuItem4 As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ToolStripMenuItem5 As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ToolStripMenuItem6 As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ToolStripMenuItem7 As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ToolStripMenuItem8 As System.Windows.Forms.ToolStripMenuItem

    ''' <summary>
    ''' The log and comments splitter's distance, and the form's height with the log, comments and
    ''' history area shown below the table and with it hidden: the table's tab page ends at 543 in
    ''' the client area, the tab control's border adds 4, the whole client area is 656 high, and the
    ''' window frame adds 34.
    ''' </summary>
    Const HISTORY_WINDOW_DEFAULT_SIZE As Integer = 233
    ''' <summary>
    ''' The full height works out to 656 + 34 = 690 and the collapsed height to 543 + 4 + 34 = 581,
    ''' so hiding the area below the table shrinks the form by 109.
    ''' </summary>
    Const formFullHeight As Integer = 656 + 34
    Const formMinimizedHeight As Integer = 543 + 4 + 34

    Dim protectedFile As Boolean                ' a protected .prp is loaded: no history text, no save
    Dim messageWindowIsVisible As Boolean
    Dim cmbSelectHand_IsSetByPrgm As Boolean    ' setCmbSelectHandIndex is changing the selection

End Class
