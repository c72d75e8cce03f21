''' <summary>
''' Image button drawn by swapping bitmaps in a picture box. Mouse enter, press and leave move a
''' three-state value (normal, selected, down), and drawBut picks the bitmap for that state from
''' either the default set or the alternate set. setImages must be called before use; it sizes the
''' control and resets it to normal with the default set. Releasing the mouse raises myClick. While
''' flashing is on, a timer alternates the normal image with the flash image, but only in the normal
''' state with the default set.
''' </summary>
Public Class cntrlMyButton

    Public Event myClick()

    ' GLOBAL VARIABLES
    '=========================================================
    Private butNormal As Bitmap
    Private butDown As Bitmap
    Private butSelected As Bitmap
    Private butNormal2 As Bitmap
    Private butDown2 As Bitmap
    Private butSelected2 As Bitmap
    Private butState As Integer = 0 '0=normal 1=selected 2=down
    Private butFlashTo As Bitmap
    Private useDefault As Boolean = True

    ' SET IMAGES
    '=========================================================
    Public Sub setImages(ByVal picNormal As Bitmap, _
                        ByVal picSelected As Bitmap, _
                        ByVal picDown As Bitmap, _
                        Optional ByVal picNormal2 As Bitmap = Nothing, _
                        Optional ByVal picSelected2 As Bitmap = Nothing, _
                        Optional ByVal picDown2 As Bitmap = Nothing, _
                        Optional ByVal picFlashTo As Bitmap = Nothing)

        ' The control takes the size of picNormal, so a Nothing picNormal fails here.
        Me.Size = picNormal.Size
        butSelected = picSelected
        butDown = picDown
        butNormal = picNormal
        ' Alternate and flash images are optional; if they are left Nothing, useAlternateImage or
        ' flashing shows an empty picture box.
        butSelected2 = picSelected2
        butDown2 = picDown2
        butNormal2 = picNormal2
        butFlashTo = picFlashTo
        butState = 0
        useDefault = True
        drawBut()

    End Sub
    Public Sub flashingImage(ByVal stat As Boolean)
        If (stat = True) Then
            Timer1.Enabled = True
        Else
            ' Redrawing here stops the button from staying on the flash image.
            Timer1.Enabled = False
            drawBut()
        End If
    End Sub
    Public Sub useDefaultImage()
        useDefault = True
        drawBut()
    End Sub
    Public Sub useAlternateImage()
        useDefault = False
        drawBut()
    End Sub
    ' MOUSE DOWN
    '========================================================
    Private Sub picButton_MouseDown(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles picButton.MouseDown
        If (butState <> 2) Then
            butState = 2
            drawBut()
        End If
    End Sub

    ' MOUSE UP
    '========================================================
    Private Sub picButton_MouseUp(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles picButton.MouseUp
        ' This runs on any mouse-up, whichever button was used.
        butState = 1
        drawBut()
        RaiseEvent myClick()
    End Sub

    ' GOT MOUSE
    '========================================================
    Private Sub picButton_MouseEnter(ByVal sender As Object, ByVal e As System.EventArgs) Handles picButton.MouseEnter
        If (butState = 0) Then
            butState = 1
            drawBut()
        End If
    End Sub

    ' LOST MOUSE
    '========================================================
    Private Sub picButton_MouseLeave(ByVal sender As Object, ByVal e As System.EventArgs) Handles picButton.MouseLeave
        ' Leaving clears even the down state, yet a later mouse-up still sets selected and raises
        ' myClick.
        If (butState <> 0) Then
            butState = 0
            drawBut()
        End If
    End Sub

    ' DRAW BUTTON
    '========================================================
    Private Sub drawBut()
        If useDefault Then
            If (butState = 0) Then
                picButton.Image = butNormal
            ElseIf (butState = 1) Then
                picButton.Image = butSelected
            ElseIf (butState = 2) Then
                picButton.Image = butDown
            End If
        Else
            If (butState = 0) Then
                picButton.Image = butNormal2
            ElseIf (butState = 1) Then
                picButton.Image = butSelected2
            ElseIf (butState = 2) Then
                picButton.Image = butDown2
            End If
        End If
    End Sub

    ' TIMER 1
    '========================================================
    Private Sub Timer1_Tick(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Timer1.Tick
        ' Static keeps the phase across ticks. The phase only toggles while the button is normal
        ' with the default set, so flashing pauses on hover or press and resumes from its last
        ' phase.
        Static focused As Boolean = False
        If (butState = 0 And useDefault = True) Then
            If focused = True Then
                picButton.Image = butNormal
            Else
                picButton.Image = butFlashTo
            End If
            focused = Not focused
        End If
    End Sub

End Class
