<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class handHistoryEditor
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
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(handHistoryEditor))
        Me.SaveFileDialog1 = New System.Windows.Forms.SaveFileDialog
        Me.OpenFileDialog1 = New System.Windows.Forms.OpenFileDialog
        Me.ToolStrip1 = New System.Windows.Forms.ToolStrip
        Me.butOpen = New System.Windows.Forms.ToolStripButton
        Me.butSave = New System.Windows.Forms.ToolStripButton
        Me.butFind = New System.Windows.Forms.ToolStripButton
        Me.butCut = New System.Windows.Forms.ToolStripButton
        Me.butPaste = New System.Windows.Forms.ToolStripButton
        Me.butCopy = New System.Windows.Forms.ToolStripButton
        Me.butDelete = New System.Windows.Forms.ToolStripButton
        Me.ToolStripSeparator1 = New System.Windows.Forms.ToolStripSeparator
        Me.butUndo = New System.Windows.Forms.ToolStripButton
        Me.butRedo = New System.Windows.Forms.ToolStripButton
        Me.ToolStripSeparator2 = New System.Windows.Forms.ToolStripSeparator
        Me.butComment = New System.Windows.Forms.ToolStripButton
        Me.ToolStripSeparator3 = New System.Windows.Forms.ToolStripSeparator
        Me.rtb = New System.Windows.Forms.RichTextBox
        Me.ToolStrip1.SuspendLayout()
        Me.SuspendLayout()
        '
        'SaveFileDialog1
        '
        Me.SaveFileDialog1.Title = "Poker Replayer - Save File"
        '
        'OpenFileDialog1
        '
        Me.OpenFileDialog1.Title = "Poker Replayer - Open File"
        '
        'ToolStrip1
        '
        Me.ToolStrip1.GripStyle = System.Windows.Forms.ToolStripGripStyle.Hidden
        Me.ToolStrip1.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.butOpen, Me.butSave, Me.butFind, Me.butCut, Me.butPaste, Me.butCopy, Me.butDelete, Me.ToolStripSeparator1, Me.butUndo, Me.butRedo, Me.ToolStripSeparator2, Me.butComment, Me.ToolStripSeparator3})
        Me.ToolStrip1.LayoutStyle = System.Windows.Forms.ToolStripLayoutStyle.HorizontalStackWithOverflow
        Me.ToolStrip1.Location = New System.Drawing.Point(0, 0)
        Me.ToolStrip1.Name = "ToolStrip1"
        Me.ToolStrip1.Size = New System.Drawing.Size(725, 36)
        Me.ToolStrip1.TabIndex = 12
        Me.ToolStrip1.Text = "ToolStrip1"
        '
        'butOpen
        '
        Me.butOpen.Image = CType(resources.GetObject("butOpen.Image"), System.Drawing.Image)
        Me.butOpen.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.butOpen.Name = "butOpen"
        Me.butOpen.Size = New System.Drawing.Size(37, 33)
        Me.butOpen.Text = "Open"
        Me.butOpen.TextImageRelation = System.Windows.Forms.TextImageRelation.ImageAboveText
        '
        'butSave
        '
        Me.butSave.Image = CType(resources.GetObject("butSave.Image"), System.Drawing.Image)
        Me.butSave.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.butSave.Name = "butSave"
        Me.butSave.Size = New System.Drawing.Size(35, 33)
        Me.butSave.Text = "Save"
        Me.butSave.TextImageRelation = System.Windows.Forms.TextImageRelation.ImageAboveText
        '
        'butFind
        '
        Me.butFind.Image = CType(resources.GetObject("butFind.Image"), System.Drawing.Image)
        Me.butFind.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.butFind.Name = "butFind"
        Me.butFind.Size = New System.Drawing.Size(31, 33)
        Me.butFind.Text = "Find"
        Me.butFind.TextImageRelation = System.Windows.Forms.TextImageRelation.ImageAboveText
        '
        'butCut
        '
        Me.butCut.Image = CType(resources.GetObject("butCut.Image"), System.Drawing.Image)
        Me.butCut.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.butCut.Name = "butCut"
        Me.butCut.Size = New System.Drawing.Size(28, 33)
        Me.butCut.Text = "Cut"
        Me.butCut.TextImageRelation = System.Windows.Forms.TextImageRelation.ImageAboveText
        '
        'butPaste
        '
        Me.butPaste.Image = CType(resources.GetObject("butPaste.Image"), System.Drawing.Image)
        Me.butPaste.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.butPaste.Name = "butPaste"
        Me.butPaste.Size = New System.Drawing.Size(38, 33)
        Me.butPaste.Text = "Paste"
        Me.butPaste.TextImageRelation = System.Windows.Forms.TextImageRelation.ImageAboveText
        '
        'butCopy
        '
        Me.butCopy.Image = CType(resources.GetObject("butCopy.Image"), System.Drawing.Image)
        Me.butCopy.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.butCopy.Name = "butCopy"
        Me.butCopy.Size = New System.Drawing.Size(36, 33)
        Me.butCopy.Text = "Copy"
        Me.butCopy.TextImageRelation = System.Windows.Forms.TextImageRelation.ImageAboveText
        '
        'butDelete
        '
        Me.butDelete.Image = CType(resources.GetObject("butDelete.Image"), System.Drawing.Image)
        Me.butDelete.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.butDelete.Name = "butDelete"
        Me.butDelete.Size = New System.Drawing.Size(42, 33)
        Me.butDelete.Text = "Delete"
        Me.butDelete.TextImageRelation = System.Windows.Forms.TextImageRelation.ImageAboveText
        '
        'ToolStripSeparator1
        '
        Me.ToolStripSeparator1.Name = "ToolStripSeparator1"
        Me.ToolStripSeparator1.Size = New System.Drawing.Size(6, 36)
        '
        'butUndo
        '
        Me.butUndo.Image = CType(resources.GetObject("butUndo.Image"), System.Drawing.Image)
        Me.butUndo.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.butUndo.Name = "butUndo"
        Me.butUndo.Size = New System.Drawing.Size(36, 33)
        Me.butUndo.Text = "Undo"
        Me.butUndo.TextImageRelation = System.Windows.Forms.TextImageRelation.ImageAboveText
        '
        'butRedo
        '
        Me.butRedo.Image = CType(resources.GetObject("butRedo.Image"), System.Drawing.Image)
        Me.butRedo.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.butRedo.Name = "butRedo"
        Me.butRedo.Size = New System.Drawing.Size(36, 33)
        Me.butRedo.Text = "Redo"
        Me.butRedo.TextImageRelation = System.Windows.Forms.TextImageRelation.ImageAboveText
        '
        'ToolStripSeparator2
        '
        Me.ToolStripSeparator2.Name = "ToolStripSeparator2"
        Me.ToolStripSeparator2.Size = New System.Drawing.Size(6, 36)
        '
        'butComment
        '
        Me.butComment.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Text
        Me.butComment.Image = CType(resources.GetObject("butComment.Image"), System.Drawing.Image)
        Me.butComment.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.butComment.Name = "butComment"
        Me.butComment.Size = New System.Drawing.Size(78, 33)
        Me.butComment.Text = "Add Comment"
        '
        'ToolStripSeparator3
        '
        Me.ToolStripSeparator3.Name = "ToolStripSeparator3"
        Me.ToolStripSeparator3.Size = New System.Drawing.Size(6, 36)
        '
        'rtb
        '
        Me.rtb.Dock = System.Windows.Forms.DockStyle.Fill
        Me.rtb.Location = New System.Drawing.Point(0, 36)
        Me.rtb.Name = "rtb"
        Me.rtb.ScrollBars = System.Windows.Forms.RichTextBoxScrollBars.Vertical
        Me.rtb.Size = New System.Drawing.Size(725, 409)
        Me.rtb.TabIndex = 13
        Me.rtb.Text = ""
        '
        'handHistoryEditor
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.Controls.Add(Me.rtb)
        Me.Controls.Add(Me.ToolStrip1)
        Me.Name = "handHistoryEditor"
        Me.Size = New System.Drawing.Size(725, 445)
        Me.ToolStrip1.ResumeLayout(False)
        Me.ToolStrip1.PerformLayout()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents SaveFileDialog1 As System.Windows.Forms.SaveFileDialog
    Friend WithEvents OpenFileDialog1 As System.Windows.Forms.OpenFileDialog
    Friend WithEvents ToolStrip1 As System.Windows.Forms.ToolStrip
    Friend WithEvents butOpen As System.Windows.Forms.ToolStripButton
    Friend WithEvents butSave As System.Windows.Forms.ToolStripButton
    Friend WithEvents butFind As System.Windows.Forms.ToolStripButton
    Friend WithEvents butCut As System.Windows.Forms.ToolStripButton
    Friend WithEvents butPaste As System.Windows.Forms.ToolStripButton
    Friend WithEvents butCopy As System.Windows.Forms.ToolStripButton
    Friend WithEvents butDelete As System.Windows.Forms.ToolStripButton
    Friend WithEvents ToolStripSeparator1 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents butUndo As System.Windows.Forms.ToolStripButton
    Friend WithEvents butRedo As System.Windows.Forms.ToolStripButton
    Friend WithEvents ToolStripSeparator2 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents butComment As System.Windows.Forms.ToolStripButton
    Friend WithEvents ToolStripSeparator3 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents rtb As System.Windows.Forms.RichTextBox

End Class
