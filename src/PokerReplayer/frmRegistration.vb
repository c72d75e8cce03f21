''' <summary>
''' Lets the user enter an activation key, or shows the stored one if the program is already
''' registered. The load handler and a successful key check both call registrationStart, which uses
''' the isRegistered flag to choose which panel to show, so the form switches views in place without
''' reopening.
''' </summary>
Public Class frmRegistration
    Private Sub butClose_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles butClose.Click
        Close()
    End Sub

    Private Sub butCancel_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles butCancel.Click
        Close()
    End Sub

    Private Sub frmRegistration_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Me.Load
        registrationStart()
    End Sub
    ''' <summary>
    ''' Whichever panel is shown is moved to the origin, so only one panel occupies the form at a
    ''' time.
    ''' </summary>
    Private Sub registrationStart()
        lblError.Hide()
        txtRegKey.Text = ""
        If isRegistered = True Then
            lblReg.Text = "Activation Code: " & My.Settings.registrationKey
            pnlRegister.Hide()
            pnlIsRegistered.Location = New Point(0, 0)
            pnlIsRegistered.Show()
        Else
            pnlIsRegistered.Hide()
            pnlRegister.Show()
            pnlRegister.Location = New Point(0, 0)
            txtRegKey.Focus()
        End If
    End Sub

    Private Sub butRegister_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles butRegister.Click
        Dim regkey$
        ' The key is upper-cased and trimmed before it is checked and saved, so " ab12 " is
        ' handled as "AB12".
        regkey = Trim(UCase(txtRegKey.Text))
        If confirmKey(regkey) Then
            My.Settings.registrationKey = regkey
            ' The flag must be set before registrationStart runs, so that the stored key and the
            ' registered panel are displayed.
            isRegistered = True
            registrationStart()
        Else
            lblError.Show()
        End If
    End Sub

    Private Sub txtRegKey_TextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles txtRegKey.TextChanged
        ' Any edit clears a previous rejection message.
        lblError.Hide()
    End Sub

    Private Sub LinkLabel1_LinkClicked(ByVal sender As System.Object, ByVal e As System.Windows.Forms.LinkLabelLinkClickedEventArgs) Handles LinkLabel1.LinkClicked
        openHomePage("www.registration-site.example/index.php?page=register")
    End Sub
End Class
