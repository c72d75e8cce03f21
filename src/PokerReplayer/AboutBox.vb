' Shows the about dialog: on load it sets the caption from formTitle and reads about.bmp under
' imageFolderPath as the background, and on close it disposes that image; OK just closes the form.
Imports System.Math


Partial Public Class AboutBox

    Private Sub AboutBox_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        Me.Text = "About " & formTitle
        ' Image.FromFile keeps the file locked until the image is disposed.
        Me.BackgroundImage = Image.FromFile(imageFolderPath & "about.bmp")
    End Sub

    Private Sub AboutBox_FormClosed(ByVal sender As System.Object, ByVal e As System.Windows.Forms.FormClosedEventArgs) Handles MyBase.FormClosed
        ' Load reads the image again at the next showing.
        Me.BackgroundImage.Dispose()
        Me.BackgroundImage = Nothing
    End Sub

    Private Sub OKButton_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles OKButton.Click
        Me.Close()
    End Sub

End Class
