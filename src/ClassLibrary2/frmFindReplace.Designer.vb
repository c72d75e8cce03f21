<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmFindReplace
	Inherits System.Windows.Forms.Form

	'Form overrides dispose to clean up the component list.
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
        Me.butFindNext = New System.Windows.Forms.Button
        Me.butReplace = New System.Windows.Forms.Button
        Me.butReplaceAll = New System.Windows.Forms.Button
        Me.butCancel = New System.Windows.Forms.Button
        Me.txtFind = New System.Windows.Forms.TextBox
        Me.txtReplaceWith = New System.Windows.Forms.TextBox
        Me.Label1 = New System.Windows.Forms.Label
        Me.Label2 = New System.Windows.Forms.Label
        Me.lblNotFound = New System.Windows.Forms.Label
        Me.SuspendLayout()
        '
        'butFindNext
        '
        Me.butFindNext.Location = New System.Drawing.Point(331, 8)
        Me.butFindNext.Name = "butFindNext"
        Me.butFindNext.Size = New System.Drawing.Size(72, 21)
        Me.butFindNext.TabIndex = 0
        Me.butFindNext.Text = "Find Next"
        Me.butFindNext.UseVisualStyleBackColor = True
        '
        'butReplace
        '
        Me.butReplace.Location = New System.Drawing.Point(331, 29)
        Me.butReplace.Name = "butReplace"
        Me.butReplace.Size = New System.Drawing.Size(72, 21)
        Me.butReplace.TabIndex = 1
        Me.butReplace.Text = "Replace"
        Me.butReplace.UseVisualStyleBackColor = True
        '
        'butReplaceAll
        '
        Me.butReplaceAll.Location = New System.Drawing.Point(331, 50)
        Me.butReplaceAll.Name = "butReplaceAll"
        Me.butReplaceAll.Size = New System.Drawing.Size(72, 21)
        Me.butReplaceAll.TabIndex = 2
        Me.butReplaceAll.Text = "Replace All"
        Me.butReplaceAll.UseVisualStyleBackColor = True
        '
        'butCancel
        '
        Me.butCancel.Location = New System.Drawing.Point(331, 71)
        Me.butCancel.Name = "butCancel"
        Me.butCancel.Size = New System.Drawing.Size(72, 21)
        Me.butCancel.TabIndex = 3
        Me.butCancel.Text = "Cancel"
        Me.butCancel.UseVisualStyleBackColor = True
        '
        'txtFind
        '
        Me.txtFind.Location = New System.Drawing.Point(83, 8)
        Me.txtFind.Name = "txtFind"
        Me.txtFind.Size = New System.Drawing.Size(239, 20)
        Me.txtFind.TabIndex = 4
        '
        'txtReplaceWith
        '
        Me.txtReplaceWith.Location = New System.Drawing.Point(83, 31)
        Me.txtReplaceWith.Name = "txtReplaceWith"
        Me.txtReplaceWith.Size = New System.Drawing.Size(239, 20)
        Me.txtReplaceWith.TabIndex = 5
        '
        'Label1
        '
        Me.Label1.AutoSize = True
        Me.Label1.Location = New System.Drawing.Point(5, 12)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(30, 13)
        Me.Label1.TabIndex = 6
        Me.Label1.Text = "Find:"
        '
        'Label2
        '
        Me.Label2.AutoSize = True
        Me.Label2.Location = New System.Drawing.Point(5, 35)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(72, 13)
        Me.Label2.TabIndex = 7
        Me.Label2.Text = "Replace with:"
        '
        'lblNotFound
        '
        Me.lblNotFound.AutoSize = True
        Me.lblNotFound.BackColor = System.Drawing.Color.FromArgb(CType(CType(192, Byte), Integer), CType(CType(0, Byte), Integer), CType(CType(0, Byte), Integer))
        Me.lblNotFound.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblNotFound.ForeColor = System.Drawing.Color.White
        Me.lblNotFound.Location = New System.Drawing.Point(221, 71)
        Me.lblNotFound.Name = "lblNotFound"
        Me.lblNotFound.Size = New System.Drawing.Size(101, 16)
        Me.lblNotFound.TabIndex = 8
        Me.lblNotFound.Text = "NOT FOUND!"
        '
        'frmFindReplace
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.BackColor = System.Drawing.Color.LightSteelBlue
        Me.CancelButton = Me.butCancel
        Me.ClientSize = New System.Drawing.Size(408, 99)
        Me.Controls.Add(Me.lblNotFound)
        Me.Controls.Add(Me.Label2)
        Me.Controls.Add(Me.Label1)
        Me.Controls.Add(Me.txtReplaceWith)
        Me.Controls.Add(Me.txtFind)
        Me.Controls.Add(Me.butCancel)
        Me.Controls.Add(Me.butReplaceAll)
        Me.Controls.Add(Me.butReplace)
        Me.Controls.Add(Me.butFindNext)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedToolWindow
        Me.Name = "frmFindReplace"
        Me.Text = "Find & Replace"
        Me.TopMost = True
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents butFindNext As System.Windows.Forms.Button
    Friend WithEvents butReplace As System.Windows.Forms.Button
    Friend WithEvents butReplaceAll As System.Windows.Forms.Button
    Friend WithEvents butCancel As System.Windows.Forms.Button
    Friend WithEvents txtFind As System.Windows.Forms.TextBox
    Friend WithEvents txtReplaceWith As System.Windows.Forms.TextBox
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents Label2 As System.Windows.Forms.Label
    Friend WithEvents lblNotFound As System.Windows.Forms.Label
End Class
