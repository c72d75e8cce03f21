''' <summary>
''' The caller reads the result and password fields after the form hides. Save sets result True, and
''' Cancel sets it False.
''' </summary>
Public Class frmPRPFileOptions
    Public result As Boolean
    Public password As String

    ''' <summary>
    ''' Only result is reset here. After Cancel, password still holds the value from the last Save.
    ''' </summary>
    Public Sub init()
        result = False
    End Sub

    Private Sub butCancel_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles butCancel.Click
        result = False
        Me.Hide()
    End Sub

    Private Sub butSave_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles butSave.Click
        result = True
        If chkPassword.Checked = True Then
            ' Surrounding spaces are dropped, so an all-space entry yields an empty password.
            password = Trim(txtPassword.Text)
        Else
            password = ""
        End If
        Me.Hide()
    End Sub

    Private Sub frmPRPFileOptions_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load

    End Sub

    Private Sub chkPassword_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles chkPassword.CheckedChanged
        ' The password box can only be edited while the checkbox is ticked.
        txtPassword.Enabled = chkPassword.Checked
    End Sub
End Class
