<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class cntrlMySlider
    Inherits System.Windows.Forms.UserControl

    'UserControl1 overrides dispose to clean up the component list.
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
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(cntrlMySlider))
        Me.picSlider0 = New System.Windows.Forms.PictureBox
        Me.picSlider1 = New System.Windows.Forms.PictureBox
        Me.picSlider2 = New System.Windows.Forms.PictureBox
        Me.picSlider4 = New System.Windows.Forms.PictureBox
        Me.picKnob = New System.Windows.Forms.PictureBox
        Me.picKnobSelected = New System.Windows.Forms.PictureBox
        Me.picSlider3 = New System.Windows.Forms.PictureBox
        Me.picK = New System.Windows.Forms.PictureBox
        Me.picSlider = New System.Windows.Forms.PictureBox
        CType(Me.picSlider0, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.picSlider1, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.picSlider2, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.picSlider4, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.picKnob, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.picKnobSelected, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.picSlider3, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.picK, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.picSlider, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'picSlider0
        '
        Me.picSlider0.Image = CType(resources.GetObject("picSlider0.Image"), System.Drawing.Image)
        Me.picSlider0.Location = New System.Drawing.Point(0, 0)
        Me.picSlider0.Name = "picSlider0"
        Me.picSlider0.Size = New System.Drawing.Size(139, 29)
        Me.picSlider0.SizeMode = System.Windows.Forms.PictureBoxSizeMode.AutoSize
        Me.picSlider0.TabIndex = 0
        Me.picSlider0.TabStop = False
        Me.picSlider0.Visible = False
        '
        'picSlider1
        '
        Me.picSlider1.Image = CType(resources.GetObject("picSlider1.Image"), System.Drawing.Image)
        Me.picSlider1.Location = New System.Drawing.Point(0, 0)
        Me.picSlider1.Name = "picSlider1"
        Me.picSlider1.Size = New System.Drawing.Size(139, 29)
        Me.picSlider1.SizeMode = System.Windows.Forms.PictureBoxSizeMode.AutoSize
        Me.picSlider1.TabIndex = 1
        Me.picSlider1.TabStop = False
        Me.picSlider1.Visible = False
        '
        'picSlider2
        '
        Me.picSlider2.Image = CType(resources.GetObject("picSlider2.Image"), System.Drawing.Image)
        Me.picSlider2.Location = New System.Drawing.Point(0, 0)
        Me.picSlider2.Name = "picSlider2"
        Me.picSlider2.Size = New System.Drawing.Size(139, 29)
        Me.picSlider2.SizeMode = System.Windows.Forms.PictureBoxSizeMode.AutoSize
        Me.picSlider2.TabIndex = 2
        Me.picSlider2.TabStop = False
        Me.picSlider2.Visible = False
        '
        'picSlider4
        '
        Me.picSlider4.Image = CType(resources.GetObject("picSlider4.Image"), System.Drawing.Image)
        Me.picSlider4.Location = New System.Drawing.Point(0, 0)
        Me.picSlider4.Name = "picSlider4"
        Me.picSlider4.Size = New System.Drawing.Size(139, 29)
        Me.picSlider4.SizeMode = System.Windows.Forms.PictureBoxSizeMode.AutoSize
        Me.picSlider4.TabIndex = 3
        Me.picSlider4.TabStop = False
        Me.picSlider4.Visible = False
        '
        'picKnob
        '
        Me.picKnob.Image = CType(resources.GetObject("picKnob.Image"), System.Drawing.Image)
        Me.picKnob.Location = New System.Drawing.Point(36, 3)
        Me.picKnob.Name = "picKnob"
        Me.picKnob.Size = New System.Drawing.Size(23, 15)
        Me.picKnob.SizeMode = System.Windows.Forms.PictureBoxSizeMode.AutoSize
        Me.picKnob.TabIndex = 4
        Me.picKnob.TabStop = False
        Me.picKnob.Visible = False
        '
        'picKnobSelected
        '
        Me.picKnobSelected.Image = CType(resources.GetObject("picKnobSelected.Image"), System.Drawing.Image)
        Me.picKnobSelected.Location = New System.Drawing.Point(79, 14)
        Me.picKnobSelected.Name = "picKnobSelected"
        Me.picKnobSelected.Size = New System.Drawing.Size(23, 15)
        Me.picKnobSelected.SizeMode = System.Windows.Forms.PictureBoxSizeMode.AutoSize
        Me.picKnobSelected.TabIndex = 5
        Me.picKnobSelected.TabStop = False
        Me.picKnobSelected.Visible = False
        '
        'picSlider3
        '
        Me.picSlider3.Image = CType(resources.GetObject("picSlider3.Image"), System.Drawing.Image)
        Me.picSlider3.Location = New System.Drawing.Point(0, 0)
        Me.picSlider3.Name = "picSlider3"
        Me.picSlider3.Size = New System.Drawing.Size(139, 29)
        Me.picSlider3.SizeMode = System.Windows.Forms.PictureBoxSizeMode.AutoSize
        Me.picSlider3.TabIndex = 6
        Me.picSlider3.TabStop = False
        Me.picSlider3.Visible = False
        '
        'picK
        '
        Me.picK.Location = New System.Drawing.Point(9, 3)
        Me.picK.Name = "picK"
        Me.picK.Size = New System.Drawing.Size(27, 22)
        Me.picK.SizeMode = System.Windows.Forms.PictureBoxSizeMode.AutoSize
        Me.picK.TabIndex = 7
        Me.picK.TabStop = False
        '
        'picSlider
        '
        Me.picSlider.Location = New System.Drawing.Point(0, 0)
        Me.picSlider.Name = "picSlider"
        Me.picSlider.Size = New System.Drawing.Size(136, 29)
        Me.picSlider.TabIndex = 8
        Me.picSlider.TabStop = False
        '
        'cntrlMySlider
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.Controls.Add(Me.picK)
        Me.Controls.Add(Me.picKnobSelected)
        Me.Controls.Add(Me.picKnob)
        Me.Controls.Add(Me.picSlider3)
        Me.Controls.Add(Me.picSlider4)
        Me.Controls.Add(Me.picSlider2)
        Me.Controls.Add(Me.picSlider1)
        Me.Controls.Add(Me.picSlider0)
        Me.Controls.Add(Me.picSlider)
        Me.Name = "cntrlMySlider"
        Me.Size = New System.Drawing.Size(136, 29)
        CType(Me.picSlider0, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.picSlider1, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.picSlider2, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.picSlider4, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.picKnob, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.picKnobSelected, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.picSlider3, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.picK, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.picSlider, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents picSlider0 As System.Windows.Forms.PictureBox
    Friend WithEvents picSlider1 As System.Windows.Forms.PictureBox
    Friend WithEvents picSlider2 As System.Windows.Forms.PictureBox
    Friend WithEvents picSlider4 As System.Windows.Forms.PictureBox
    Friend WithEvents picKnob As System.Windows.Forms.PictureBox
    Friend WithEvents picKnobSelected As System.Windows.Forms.PictureBox
    Friend WithEvents picSlider3 As System.Windows.Forms.PictureBox
    Friend WithEvents picK As System.Windows.Forms.PictureBox
    Friend WithEvents picSlider As System.Windows.Forms.PictureBox

End Class
