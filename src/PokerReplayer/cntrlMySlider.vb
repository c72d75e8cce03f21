''' <summary>
''' A five-position slider control built from picture boxes: a track image that changes with each
''' position and a knob that snaps to one of five x positions. Clicking the track jumps to the
''' nearest position or steps one toward the click, and dragging the knob snaps it to the nearest
''' position as it moves. Every handler updates the shared currentValue and then calls drawSlider to
''' render it. Change is raised only for mouse-driven moves, never by setValue.
''' </summary>
Public Class cntrlMySlider

    Event Change(ByVal newValue As Integer)

    ''' <summary>
    ''' Value i sits at x = 2 + 27 * i, so values 0 to 4 map to x positions 2, 29, 56, 83 and 110.
    ''' </summary>
    Const SLIDERSTARTX = 2
    Const SLIDERSTEPSIZE = 27
    Const SLIDERMAXVALUE = 4

    Dim currentValue As Integer
    Dim dragStartCursorX As Integer

    Dim mouseIsOver As Boolean = False

    Sub New()

        InitializeComponent()

        ' Each track image is held in its own picture box so drawSlider can assign it to
        ' picSlider.
        picSlider0.Image = System.Drawing.Image.FromFile(imageFolderPath & "slider1.gif")
        picSlider1.Image = System.Drawing.Image.FromFile(imageFolderPath & "slider2.gif")
        picSlider2.Image = System.Drawing.Image.FromFile(imageFolderPath & "slider3.gif")
        picSlider3.Image = System.Drawing.Image.FromFile(imageFolderPath & "slider4.gif")
        picSlider4.Image = System.Drawing.Image.FromFile(imageFolderPath & "slider5.gif")
        picKnob.Image = System.Drawing.Image.FromFile(imageFolderPath & "knob.gif")
        picKnobSelected.Image = System.Drawing.Image.FromFile(imageFolderPath & "knobSelected.gif")

    End Sub

    Public Sub setValue(ByVal newValue As Integer)

        ' Out-of-range values are ignored, and no Change event is raised here.
        If newValue < 0 Or newValue > SLIDERMAXVALUE Then Exit Sub

        currentValue = newValue
        drawSlider()

    End Sub

    Private Sub picSlider_MouseDown(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles picSlider.MouseDown

        ' If the nearest position is already the current one, moveSliderToX returns False and the
        ' click falls through to a one-step move toward the clicked side of the knob.
        If moveSliderToX(e.X) Then Exit Sub

        If e.X < picK.Left And currentValue > 0 Then
            currentValue = currentValue - 1
            drawSlider()
            RaiseEvent Change(currentValue)
        ElseIf e.X > picK.Left + picK.Width And currentValue < SLIDERMAXVALUE Then
            currentValue = currentValue + 1
            drawSlider()
            RaiseEvent Change(currentValue)
        End If

    End Sub

    Private Sub picK_MouseDown(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles picK.MouseDown

        dragStartCursorX = e.X
        ' Capture keeps MouseMove events coming to the knob after the cursor leaves it, and
        ' drawSlider treats it as an active drag for the highlight.
        picK.Capture = True

    End Sub

    Private Sub picK_MouseUp(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles picK.MouseUp

        picK.Capture = False
        drawSlider()

    End Sub

    Private Sub picK_MouseEnter(ByVal sender As Object, ByVal e As System.EventArgs) Handles picK.MouseEnter

        mouseIsOver = True
        drawSlider()

    End Sub

    Private Sub picK_MouseLeave(ByVal sender As Object, ByVal e As System.EventArgs) Handles picK.MouseLeave

        mouseIsOver = False
        drawSlider()

    End Sub

    Private Sub picK_MouseMove(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles picK.MouseMove

        ' Static keeps the last handled x between calls, so cursor moves of under 3 pixels since
        ' then are skipped.
        Static lastMovedX As Integer = -9999
        If abs(e.X - lastMovedX) < 3 Then Exit Sub

        lastMovedX = e.X

        ' e.X is relative to the knob, so this gives where the grab point now sits on the track: a
        ' knob at 29 grabbed at 5 with the cursor at 20 gives 44, nearest to 56, value 2.
        If picK.Capture Then moveSliderToX(picK.Left + e.X - dragStartCursorX)

    End Sub

    Private Function moveSliderToX(ByVal newX As Long) As Boolean

        Dim closestValue As Integer
        Dim closestDistance As Integer = 999999
        Dim i As Integer

        Dim valueX As Long

        For i = 0 To SLIDERMAXVALUE

            valueX = SLIDERSTARTX + i * SLIDERSTEPSIZE
            If abs(CInt(valueX - newX)) < closestDistance Then
                closestDistance = abs(CInt(valueX - newX))
                closestValue = i
            End If

        Next

        If currentValue = closestValue Then Return False

        currentValue = closestValue
        drawSlider()
        RaiseEvent Change(currentValue)
        Return True

    End Function

    Private Sub drawSlider()

        ' Starts at -1 so the first call always sets the track image and knob position; later
        ' calls skip that work while the value is unchanged, but the highlight is still refreshed.
        Static lastCurrentValue As Integer = -1

        If currentValue <> lastCurrentValue Then

            lastCurrentValue = currentValue

            Select Case currentValue
            Case 0
                picSlider.Image = picSlider0.Image
            Case 1
                picSlider.Image = picSlider1.Image
            Case 2
                picSlider.Image = picSlider2.Image
            Case 3
                picSlider.Image = picSlider3.Image
            Case 4
                picSlider.Image = picSlider4.Image
            End Select

            picK.Left = SLIDERSTARTX + currentValue * SLIDERSTEPSIZE

        End If

        If picK.Capture Or mouseIsOver Then
            picK.Image = picKnobSelected.Image
        Else
            picK.Image = picKnob.Image
        End If

    End Sub

    Private Function abs(ByVal x As Integer) As Integer

        If x >= 0 Then Return x Else Return -x

    End Function

End Class
