''' <summary>
''' Password prompt form: the caller passes the expected password to init, shows the form, then
''' reads result after it closes. OK compares the trimmed entry, and a match sets result True. A
''' miss clears the box, shows the error and beeps. The fifth miss closes the form with result
''' False.
''' </summary>
Public Class frmPRPPassword

    Dim correctPassword As String
    Dim failCount As Integer
    Public result As Boolean

    ''' <summary>
    ''' Call this before each showing, since it resets the miss count and result.
    ''' </summary>
    Public Sub init(ByVal password As String)
        correctPassword = password
        failCount = 0
        lblErr.Hide()
        result = False
    End Sub

    Private Sub butOK_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles butOK.Click
        If Trim(txtPassword.Text) = correctPassword Then
            result = True
            Me.Close()
        Else
            ' Clearing the box raises TextChanged, which hides lblErr, so the label must be shown
            ' after this line.
            txtPassword.Text = ""
            lblErr.Show()
            Beep()
            failCount += 1
            ' The count starts at 0, so it reaches 5 on the fifth wrong entry.
            If failCount > 4 Then
                result = False
                Me.Close()
            End If
        End If
    End Sub

    Private Sub txtPassword_TextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles txtPassword.TextChanged
        ' Any edit to the entry hides the last error message.
        lblErr.Hide()
    End Sub

    Private Sub butCancel_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles butCancel.Click
        result = False
        Me.Close()
    End Sub
End Class
