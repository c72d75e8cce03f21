''' <summary>
''' A find/replace dialog that does no searching itself: its buttons raise events carrying the find
''' and replacement text, and whoever handles them reports back through displayFound or
''' displayNotFound, which toggle the not-found label. Loading, activating or focusing the form, or
''' editing the find text, hides the label again. As a result, a not-found message lasts only until
''' the user does something else.
''' </summary>
Public Class frmFindReplace

    Public Event eventSearch(ByVal findText As String)
    Public Event eventReplace(ByVal findText As String, ByVal replaceText As String)
    Public Event eventReplaceAll(ByVal findText As String, ByVal replaceText As String)

    ''' <summary>
    ''' Show is modeless, so the caller keeps running and receives the events while the dialog stays
    ''' open.
    ''' </summary>
    Public Sub init()
        Me.Show()
        txtFind.Focus()
    End Sub

    Private Sub butFindNext_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles butFindNext.Click
        ' Each button does nothing while the find box is empty, so handlers never receive an empty
        ' search string.
        If txtFind.Text = "" Then Exit Sub
        RaiseEvent eventSearch(txtFind.Text)
    End Sub

    Private Sub butReplace_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles butReplace.Click
        If txtFind.Text = "" Then Exit Sub
        RaiseEvent eventReplace(txtFind.Text, txtReplaceWith.Text)
    End Sub

    Private Sub butReplaceAll_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles butReplaceAll.Click
        If txtFind.Text = "" Then Exit Sub
        RaiseEvent eventReplaceAll(txtFind.Text, txtReplaceWith.Text)
    End Sub

    Private Sub butCancel_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles butCancel.Click
        ' Hiding instead of closing keeps this instance and its typed text for the next init call.
        Me.Hide()
    End Sub

    Public Sub displayFound()
        lblNotFound.Visible = False
    End Sub
    Public Sub displayNotFound()
        lblNotFound.Visible = True
    End Sub

    Private Sub frmFindReplace_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        displayFound()
    End Sub

    Private Sub frmFindReplace_Activated(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Me.Activated
        displayFound()
    End Sub

    Private Sub frmFindReplace_GotFocus(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Me.GotFocus
        displayFound()
    End Sub

    Private Sub txtFind_TextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles txtFind.TextChanged
        displayFound()
    End Sub
End Class
