<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class cntlOddsCalculator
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
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(cntlOddsCalculator))
        Me.cmbNumOfChairs = New System.Windows.Forms.ComboBox()
        Me.txtError = New System.Windows.Forms.TextBox()
        Me.butCalculate = New System.Windows.Forms.Button()
        Me.butClear = New System.Windows.Forms.Button()
        Me.picTable = New System.Windows.Forms.PictureBox()
        CType(Me.picTable, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'cmbNumOfChairs
        '
        Me.cmbNumOfChairs.FormattingEnabled = True
        Me.cmbNumOfChairs.Location = New System.Drawing.Point(14, 12)
        Me.cmbNumOfChairs.Name = "cmbNumOfChairs"
        Me.cmbNumOfChairs.Size = New System.Drawing.Size(146, 21)
        Me.cmbNumOfChairs.TabIndex = 9
        Me.cmbNumOfChairs.Visible = False
        '
        'txtError
        '
        Me.txtError.BackColor = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(128, Byte), Integer), CType(CType(128, Byte), Integer))
        Me.txtError.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.txtError.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtError.Location = New System.Drawing.Point(281, 276)
        Me.txtError.Multiline = True
        Me.txtError.Name = "txtError"
        Me.txtError.ReadOnly = True
        Me.txtError.Size = New System.Drawing.Size(242, 35)
        Me.txtError.TabIndex = 8
        Me.txtError.Text = "ERROR!" & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10) & "No player has cards"
        Me.txtError.Visible = False
        '
        'butCalculate
        '
        Me.butCalculate.Location = New System.Drawing.Point(683, 12)
        Me.butCalculate.Name = "butCalculate"
        Me.butCalculate.Size = New System.Drawing.Size(95, 21)
        Me.butCalculate.TabIndex = 7
        Me.butCalculate.Text = "Calculate Odds!"
        Me.butCalculate.UseVisualStyleBackColor = True
        '
        'butClear
        '
        Me.butClear.Location = New System.Drawing.Point(621, 12)
        Me.butClear.Name = "butClear"
        Me.butClear.Size = New System.Drawing.Size(56, 21)
        Me.butClear.TabIndex = 6
        Me.butClear.Text = "Reset"
        Me.butClear.UseVisualStyleBackColor = True
        '
        'picTable
        '
        Me.picTable.Dock = System.Windows.Forms.DockStyle.Fill
        Me.picTable.Image = CType(resources.GetObject("picTable.Image"), System.Drawing.Image)
        Me.picTable.Location = New System.Drawing.Point(0, 0)
        Me.picTable.Name = "picTable"
        Me.picTable.Size = New System.Drawing.Size(865, 571)
        Me.picTable.TabIndex = 5
        Me.picTable.TabStop = False
        '
        'cntlOddsCalculator
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.Controls.Add(Me.cmbNumOfChairs)
        Me.Controls.Add(Me.txtError)
        Me.Controls.Add(Me.butCalculate)
        Me.Controls.Add(Me.butClear)
        Me.Controls.Add(Me.picTable)
        Me.Name = "cntlOddsCalculator"
        Me.Size = New System.Drawing.Size(865, 571)
        CType(Me.picTable, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents cmbNumOfChairs As System.Windows.Forms.ComboBox
    Friend WithEvents txtError As System.Windows.Forms.TextBox
    Friend WithEvents butCalculate As System.Windows.Forms.Button
    Friend WithEvents butClear As System.Windows.Forms.Button
    Friend WithEvents picTable As PictureBox
End Class
