Partial Class frmMain
    Inherits System.Windows.Forms.Form

    Friend WithEvents ToolStripMenuItem9 As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ToolStripMenuItem10 As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ToolStripMenuItem11 As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ToolStripMenuItem12 As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ToolStripMenuItem13 As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ToolStripMenuItem14 As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ToolStripMenuItem15 As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ToolStripMenuItem16 As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ToolStripMenuItem17 As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ToolStripMenuItem18 As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ToolStripMenuItem19 As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ToolStripMenuItem20 As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ToolStripMenuItem21 As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ToolStripMenuItem22 As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ToolStripMenuItem23 As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ToolStripMenuItem24 As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ToolStripMenuItem25 As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ToolStripMenuItem26 As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ToolStripMenuItem27 As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ToolStripMenuItem28 As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ToolStripMenuItem29 As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ToolStripMenuItem30 As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ToolStripMenuItem31 As System.Windows.Forms.ToolStripMenuItem

    Friend WithEvents ToolStripMenuItem32 As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ToolStripMenuItem33 As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ToolStripSeparator3 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents menu_url4 As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents butDebug As System.Windows.Forms.Button
    Friend WithEvents RegisterToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents butDebugUnregister As System.Windows.Forms.Button
    Friend WithEvents menu_heroToFront As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents tabPokerOdds As System.Windows.Forms.TabPage
    Friend WithEvents oddsCalculator As oddsCalculator.cntlOddsCalculator
    Friend WithEvents menu_url5 As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents menu_url6 As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents menu_url7 As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents menu_url8 As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents menu_url9 As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents menu_url10 As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents menu_url11 As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents menu_url12 As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents menu_url13 As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents menu_url14 As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents menu_url15 As System.Windows.Forms.ToolStripMenuItem
End Class
