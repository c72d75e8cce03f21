<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class cntlPokerTable
    Inherits System.Windows.Forms.UserControl

    'UserControl overrides dispose to clean up the component list.
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        If disposing AndAlso components IsNot Nothing Then
            components.Dispose()
        End If
        MyBase.Dispose(disposing)
    End Sub

    'Required by the Windows Form Designer
    Private components As System.ComponentModel.IContainer

    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(cntlPokerTable))
        Me.picTable = New System.Windows.Forms.PictureBox()
        Me.panelHeader = New System.Windows.Forms.Panel()
        Me.txtHeader = New System.Windows.Forms.Label()
        CType(Me.picTable, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.panelHeader.SuspendLayout()
        Me.SuspendLayout()
        '
        'picTable
        '
        Me.picTable.Dock = System.Windows.Forms.DockStyle.Fill
        Me.picTable.Location = New System.Drawing.Point(0, 0)
        Me.picTable.Name = "picTable"
        Me.picTable.Size = New System.Drawing.Size(819, 501)
        Me.picTable.TabIndex = 20
        Me.picTable.TabStop = False
        '
        'panelHeader
        '
        Me.panelHeader.BackgroundImage = CType(resources.GetObject("panelHeader.BackgroundImage"), System.Drawing.Image)
        Me.panelHeader.Controls.Add(Me.txtHeader)
        Me.panelHeader.Location = New System.Drawing.Point(241, 15)
        Me.panelHeader.Name = "panelHeader"
        Me.panelHeader.Size = New System.Drawing.Size(160, 86)
        Me.panelHeader.TabIndex = 23
        Me.panelHeader.Visible = False
        '
        'txtHeader
        '
        Me.txtHeader.BackColor = System.Drawing.Color.Transparent
        Me.txtHeader.ForeColor = System.Drawing.Color.White
        Me.txtHeader.Location = New System.Drawing.Point(11, 0)
        Me.txtHeader.MaximumSize = New System.Drawing.Size(141, 90)
        Me.txtHeader.MinimumSize = New System.Drawing.Size(141, 90)
        Me.txtHeader.Name = "txtHeader"
        Me.txtHeader.Size = New System.Drawing.Size(141, 90)
        Me.txtHeader.TabIndex = 7
        Me.txtHeader.Text = "Label1"
        Me.txtHeader.TextAlign = System.Drawing.ContentAlignment.TopCenter
        '
        'cntlPokerTable
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.Controls.Add(Me.panelHeader)
        Me.Controls.Add(Me.picTable)
        Me.Name = "cntlPokerTable"
        Me.Size = New System.Drawing.Size(819, 501)
        CType(Me.picTable, System.ComponentModel.ISupportInitialize).EndInit()
        Me.panelHeader.ResumeLayout(False)
        Me.ResumeLayout(False)

    End Sub

    Friend WithEvents picTable As System.Windows.Forms.PictureBox
    Friend WithEvents panelHeader As System.Windows.Forms.Panel
    Friend WithEvents txtHeader As System.Windows.Forms.Label

End Class
