<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmRegistration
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
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(frmRegistration))
        Me.pnlIsRegistered = New System.Windows.Forms.Panel
        Me.butClose = New System.Windows.Forms.Button
        Me.lblReg = New System.Windows.Forms.Label
        Me.Label3 = New System.Windows.Forms.Label
        Me.pnlRegister = New System.Windows.Forms.Panel
        Me.lblError = New System.Windows.Forms.Label
        Me.Label2 = New System.Windows.Forms.Label
        Me.txtRegKey = New System.Windows.Forms.TextBox
        Me.butCancel = New System.Windows.Forms.Button
        Me.butRegister = New System.Windows.Forms.Button
        Me.LinkLabel1 = New System.Windows.Forms.LinkLabel
        Me.Label1 = New System.Windows.Forms.Label
        Me.Label5 = New System.Windows.Forms.Label
        Me.pnlIsRegistered.SuspendLayout()
        Me.pnlRegister.SuspendLayout()
        Me.SuspendLayout()
        '
        'pnlIsRegistered
        '
        Me.pnlIsRegistered.Controls.Add(Me.butClose)
        Me.pnlIsRegistered.Controls.Add(Me.lblReg)
        Me.pnlIsRegistered.Controls.Add(Me.Label3)
        Me.pnlIsRegistered.Location = New System.Drawing.Point(0, 0)
        Me.pnlIsRegistered.Name = "pnlIsRegistered"
        Me.pnlIsRegistered.Size = New System.Drawing.Size(496, 218)
        Me.pnlIsRegistered.TabIndex = 0
        '
        'butClose
        '
        Me.butClose.Location = New System.Drawing.Point(369, 172)
        Me.butClose.Name = "butClose"
        Me.butClose.Size = New System.Drawing.Size(91, 25)
        Me.butClose.TabIndex = 2
        Me.butClose.Text = "Close"
        Me.butClose.UseVisualStyleBackColor = True
        '
        'lblReg
        '
        Me.lblReg.AutoSize = True
        Me.lblReg.Location = New System.Drawing.Point(15, 50)
        Me.lblReg.Name = "lblReg"
        Me.lblReg.Size = New System.Drawing.Size(172, 13)
        Me.lblReg.TabIndex = 1
        Me.lblReg.Text = "Activation Code: XXXXXXXXXXXX"
        '
        'Label3
        '
        Me.Label3.AutoSize = True
        Me.Label3.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label3.Location = New System.Drawing.Point(15, 26)
        Me.Label3.Name = "Label3"
        Me.Label3.Size = New System.Drawing.Size(252, 13)
        Me.Label3.TabIndex = 0
        Me.Label3.Text = "This is a registered copy of Poker Replayer"
        '
        'pnlRegister
        '
        Me.pnlRegister.Controls.Add(Me.Label5)
        Me.pnlRegister.Controls.Add(Me.lblError)
        Me.pnlRegister.Controls.Add(Me.Label2)
        Me.pnlRegister.Controls.Add(Me.txtRegKey)
        Me.pnlRegister.Controls.Add(Me.butCancel)
        Me.pnlRegister.Controls.Add(Me.butRegister)
        Me.pnlRegister.Controls.Add(Me.LinkLabel1)
        Me.pnlRegister.Controls.Add(Me.Label1)
        Me.pnlRegister.Location = New System.Drawing.Point(0, 224)
        Me.pnlRegister.Name = "pnlRegister"
        Me.pnlRegister.Size = New System.Drawing.Size(496, 218)
        Me.pnlRegister.TabIndex = 1
        '
        'lblError
        '
        Me.lblError.AutoSize = True
        Me.lblError.BackColor = System.Drawing.Color.Red
        Me.lblError.Font = New System.Drawing.Font("Microsoft Sans Serif", 12.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblError.ForeColor = System.Drawing.Color.White
        Me.lblError.Location = New System.Drawing.Point(14, 170)
        Me.lblError.Name = "lblError"
        Me.lblError.Size = New System.Drawing.Size(140, 20)
        Me.lblError.TabIndex = 6
        Me.lblError.Text = "INVALID CODE!"
        '
        'Label2
        '
        Me.Label2.AutoSize = True
        Me.Label2.Location = New System.Drawing.Point(13, 138)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(85, 13)
        Me.Label2.TabIndex = 5
        Me.Label2.Text = "Activation Code:"
        '
        'txtRegKey
        '
        Me.txtRegKey.Location = New System.Drawing.Point(122, 138)
        Me.txtRegKey.Name = "txtRegKey"
        Me.txtRegKey.Size = New System.Drawing.Size(308, 20)
        Me.txtRegKey.TabIndex = 4
        '
        'butCancel
        '
        Me.butCancel.Location = New System.Drawing.Point(294, 170)
        Me.butCancel.Name = "butCancel"
        Me.butCancel.Size = New System.Drawing.Size(91, 28)
        Me.butCancel.TabIndex = 3
        Me.butCancel.Text = "Register Later"
        Me.butCancel.UseVisualStyleBackColor = True
        '
        'butRegister
        '
        Me.butRegister.Location = New System.Drawing.Point(391, 170)
        Me.butRegister.Name = "butRegister"
        Me.butRegister.Size = New System.Drawing.Size(91, 28)
        Me.butRegister.TabIndex = 2
        Me.butRegister.Text = "Register"
        Me.butRegister.UseVisualStyleBackColor = True
        '
        'LinkLabel1
        '
        Me.LinkLabel1.AutoSize = True
        Me.LinkLabel1.Location = New System.Drawing.Point(13, 102)
        Me.LinkLabel1.Name = "LinkLabel1"
        Me.LinkLabel1.Size = New System.Drawing.Size(242, 13)
        Me.LinkLabel1.TabIndex = 1
        Me.LinkLabel1.TabStop = True
        Me.LinkLabel1.Text = "www.registration-site.example/index.php?page=register"
        '
        'Label1
        '
        Me.Label1.AutoSize = True
        Me.Label1.Location = New System.Drawing.Point(13, 50)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(381, 52)
        Me.Label1.TabIndex = 0
        Me.Label1.Text = resources.GetString("Label1.Text")
        '
        'Label5
        '
        Me.Label5.AutoSize = True
        Me.Label5.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label5.Location = New System.Drawing.Point(83, 13)
        Me.Label5.Name = "Label5"
        Me.Label5.Size = New System.Drawing.Size(353, 26)
        Me.Label5.TabIndex = 7
        Me.Label5.Text = "You are using a trial version of Poker Replayer." & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10) & "It is limited to only play " & _
            "back the first ten hands from any file."
        Me.Label5.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'frmRegistration
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.BackColor = System.Drawing.Color.LightSteelBlue
        Me.ClientSize = New System.Drawing.Size(491, 211)
        Me.Controls.Add(Me.pnlRegister)
        Me.Controls.Add(Me.pnlIsRegistered)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedToolWindow
        Me.Name = "frmRegistration"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterParent
        Me.Text = "Poker Replayer - Registration"
        Me.TopMost = True
        Me.pnlIsRegistered.ResumeLayout(False)
        Me.pnlIsRegistered.PerformLayout()
        Me.pnlRegister.ResumeLayout(False)
        Me.pnlRegister.PerformLayout()
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents pnlIsRegistered As System.Windows.Forms.Panel
    Friend WithEvents pnlRegister As System.Windows.Forms.Panel
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents butRegister As System.Windows.Forms.Button
    Friend WithEvents LinkLabel1 As System.Windows.Forms.LinkLabel
    Friend WithEvents lblReg As System.Windows.Forms.Label
    Friend WithEvents Label3 As System.Windows.Forms.Label
    Friend WithEvents Label2 As System.Windows.Forms.Label
    Friend WithEvents txtRegKey As System.Windows.Forms.TextBox
    Friend WithEvents butCancel As System.Windows.Forms.Button
    Friend WithEvents butClose As System.Windows.Forms.Button
    Friend WithEvents lblError As System.Windows.Forms.Label
    Friend WithEvents Label5 As System.Windows.Forms.Label
End Class
