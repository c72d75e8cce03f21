Imports quickDraw

Public Class cntlOddsCalculator
    Const NOCARD As Integer = -1
    Const MYSTERYCARD = 52

    Dim started As Boolean = False

    Dim draw As New clsQuickDraw
    Dim tableSize As Integer
    Public desktopPath As String = Environment.GetFolderPath(Environment.SpecialFolder.Desktop)
    Public appPath As String = Application.StartupPath & IO.Path.DirectorySeparatorChar
    Dim imageFolderPath = appPath & "images" & IO.Path.DirectorySeparatorChar
    ''' <summary>
    ''' Index 52 is MYSTERYCARD, the one entry beyond the 52 real cards. cardImagesDead and cardDead
    ''' stop at 51, so a mystery card can never be marked dead.
    ''' </summary>
    Dim cardHandle(52) As Integer
    Dim defaultPosX(52) As Integer      ' the default positions of the human sized cards on the table
    Dim defaultPosY(52) As Integer
    Dim cardImages(52) As Bitmap
    Dim cardImagesDead(51) As Bitmap
    Dim cardDead(51) As Boolean
    Dim drag_cardNum As Integer          ' card number being dragged
    Dim drag_startCursorX As Integer     ' location of the cursor at the start of the drag
    Dim drag_startCursorY As Integer
    Dim drag_startCardX As Integer       ' location of the original card before the drag
    Dim drag_startCardY As Integer
    Dim drag_handle As Integer           ' handle of the card being dragged in QuickDraw
    Dim nameBox_x(10) As Integer         ' x position of the nameBox
    Dim nameBox_y(10) As Integer         ' y position of the nameBox

    ''' <summary>
    ''' Frames 0 to 21 are seat card slots, two per seat: seat d uses 2d and 2d + 1. Frames 22 to 26
    ''' are the five board slots. frame_handle covers only the seat slots. Board slots stay active
    ''' at every table size because setTableSize resets only 0 to 21.
    ''' </summary>
    Dim frame_x(26) As Integer
    Dim frame_y(26) As Integer
    Dim frame_active(26) As Boolean        ' the frame_active is only utilized for the cards on the board
    Dim frame_cardHandle(26) As Integer
    Dim frame_handle(21) As Integer
    Dim frame_card(26) As Integer
    Dim square As Bitmap
    Dim square_height As Integer
    Dim square_width As Integer
    Dim bmpMysteryCard As Bitmap
    Dim resultBox(10) As TextBox
    Dim odds As New clsOdds

    ' direct set parameters - control this control programmatically.
    Public ds_requestWaiting As Boolean = False
    Public ds_tablesize As Integer
    Public ds_communityCards(5) As Integer
    Public ds_seatActive(10) As Boolean
    Public ds_seatCard1(10) As Integer
    Public ds_seatCard2(10) As Integer

    Private Sub cntlOddsCalculator_Load(sender As Object, e As EventArgs) Handles Me.Load
        Dim x, d As Integer

        ' There are 22 owner drawn controls and 5 static images on the board.  The static images will be a frame showing the amount of the bet in figures, as well as a graphic of a pot of money.
        ' The first 22 controls consist of the player cards, and each player will have either a 2 card cardFrame or a Mystery card.  The index of these cards is based on player index * 2 + 0 or 1.  The card index is recorded in frame_card.
        ' The remaining five controls are to hold cards that will be dealt on the board in game.  These controls are always toggled, that is the active flag will always be set to true.
        cmbNumOfChairs.Items.Add("2 chairs")
        cmbNumOfChairs.Items.Add("5 chairs")
        cmbNumOfChairs.Items.Add("6 chairs")
        cmbNumOfChairs.Items.Add("8 chairs")
        cmbNumOfChairs.Items.Add("10 chairs")
        ' Setting SelectedIndex raises SelectedIndexChanged before the frames exist; the started
        ' flag makes that handler return.
        cmbNumOfChairs.SelectedIndex = 4

        ' set up playerframe locations
        nameBox_x(0) = 467 : nameBox_y(0) = 66
        nameBox_x(1) = 653 : nameBox_y(1) = 121
        nameBox_x(2) = 680 : nameBox_y(2) = 241
        nameBox_x(3) = 635 : nameBox_y(3) = 372
        nameBox_x(4) = 457 : nameBox_y(4) = 428
        nameBox_x(5) = 350 : nameBox_y(5) = 428
        nameBox_x(6) = 243 : nameBox_y(6) = 428
        nameBox_x(7) = 48 : nameBox_y(7) = 370
        nameBox_x(8) = 12 : nameBox_y(8) = 240
        nameBox_x(9) = 44 : nameBox_y(9) = 121
        nameBox_x(10) = 229 : nameBox_y(10) = 66

        ' These are the playerFrame corrdinates, two per player.
        For d = 0 To 10
            ' Seat d's two slots sit 30 px above its name box and 60 px apart. Seat 0 at (467, 66)
            ' gives slots at (461, 36) and (521, 36).
            frame_x(d * 2) = nameBox_x(d) - 6 : frame_y(d * 2) = nameBox_y(d) - 30
            frame_x(d * 2 + 1) = nameBox_x(d) + 54 : frame_y(d * 2 + 1) = nameBox_y(d) - 30
        Next
        'set up community frame locations
        frame_x(22) = 252 : frame_y(22) = 190
        frame_x(23) = 311 : frame_y(23) = 190
        frame_x(24) = 370 : frame_y(24) = 190
        frame_x(25) = 429 : frame_y(25) = 190
        frame_x(26) = 488 : frame_y(26) = 190

        ' Set up the resultBox
        For d = 0 To 10
            resultBox(d) = New TextBox()
            resultBox(d).Visible = False
            resultBox(d).Font = New Font(Me.Font, FontStyle.Bold)
            resultBox(d).Left = nameBox_x(d) - 10
            resultBox(d).Top = nameBox_y(d) + 15
            resultBox(d).Width = 120
            resultBox(d).Height = 60
            resultBox(d).Multiline = True
            resultBox(d).ReadOnly = True
            resultBox(d).TextAlign = HorizontalAlignment.Center
            Me.picTable.Controls.Add(resultBox(d))
        Next

        ' Mystery card
        bmpMysteryCard = loadImageTo32Bpp(imageFolderPath & "cardbackbigMystery.bmp")

        ' Build the frames
        For d = 0 To 21
            frame_card(d) = NOCARD
            frame_cardHandle(d) = draw.newObject(bmpMysteryCard, 1, -1)
            draw.objectPos(frame_cardHandle(d)) = New Point(frame_x(d), frame_y(d))
        Next
        For d = 22 To 26
            frame_active(d) = True
            frame_card(d) = MYSTERYCARD
            frame_cardHandle(d) = draw.newObject(bmpMysteryCard, 1, -1)
            draw.objectPos(frame_cardHandle(d)) = New Point(frame_x(d), frame_y(d))
        Next

        ' Load the frame square from image and create an object for each card to be drag-dropped.
        square = loadImageTo32Bpp(imageFolderPath & "cardFrame.bmp")
        square_height = square.Height
        square_width = square.Width
        For x = 0 To 21
            frame_handle(x) = draw.newObject(square, 0, -1)
            draw.objectPos(frame_handle(x)) = New Point(frame_x(x), frame_y(x))
        Next x

        ' change the canvas of the drawing object to the picture table.  This will allow the draw object to draw directly over the canvas.
        draw.setCanvas(picTable)

        ' set up table
        tableSize = -1
        setTableSize(10)

        ' freeze the drawing object so that all draws are at once.
        draw.freeze()

        ' load the images of the outside of the flop turn and river
        x = draw.newObject(loadImageTo32Bpp(imageFolderPath & "flopTurnRiver.bmp"), 0, -1)
        draw.objectPos(x) = New Point(253, 176)
        draw.objectVisible(x) = True

        ' load the images of the dragCardText
        x = draw.newObject(loadImageTo32Bpp(imageFolderPath & "dragCards.bmp"), 0, -1)
        draw.objectPos(x) = New Point(68, 505)
        draw.objectVisible(x) = True

        Dim bitmapCards As Bitmap = loadImageTo32Bpp(imageFolderPath & "cards.bmp")
        ' The sheet is cut as 13 columns by 6 rows, but only the first 4 rows are read.
        Dim cardHeight = bitmapCards.Height \ 6
        Dim cardWidth = bitmapCards.Width \ 13
        Dim posX, posY As Integer
        Dim cardNum As Integer = 0
        ' For the first 52 spaces, load the cards from the cards.bmp.  These will be the playing cards 
        For row = 0 To 3
            ' Each sheet row is one suit, so card number = row * 13 + c. Rows 0 and 1 go on the
            ' line at y 520 and rows 2 and 3 on y 560. Rows 0 and 2 start at x 70 and rows 1 and 3
            ' at x 400, with cards overlapping 20 px apart. Card 14 (row 1, c 1) lands at (420,
            ' 520).
            If row = 0 Or row = 1 Then posY = 520 Else posY = 560
            If row = 0 Or row = 2 Then posX = 70 Else posX = 400
            For c = 0 To 12
                defaultPosX(cardNum) = posX + c * 20
                defaultPosY(cardNum) = posY
                cardImages(cardNum) = bitmapCards.Clone(New Rectangle(c * cardWidth, row * cardHeight, cardWidth, cardHeight), Imaging.PixelFormat.Format32bppPArgb)
                cardNum += 1
            Next c
        Next row

        ' load the cards.bmp - the dead cards list
        bitmapCards = loadImageTo32Bpp(imageFolderPath & "cardsDark.bmp")
        cardHeight = bitmapCards.Height \ 6
        cardWidth = bitmapCards.Width \ 13
        ' For the first 52 spaces, load the cards from the cards.bmp.  These will be the playing cards 
        cardNum = 0
        For row = 0 To 3
            For c = 0 To 12
                cardImagesDead(cardNum) = bitmapCards.Clone(New Rectangle(c * cardWidth, row * cardHeight, cardWidth, cardHeight), Imaging.PixelFormat.Format32bppPArgb)
                cardNum += 1
            Next c
        Next row

        ' set up image for the Mystery card
        defaultPosX(MYSTERYCARD) = 720
        defaultPosY(MYSTERYCARD) = 520
        cardImages(MYSTERYCARD) = bmpMysteryCard
        For x = 0 To MYSTERYCARD
            cardHandle(x) = draw.newObject(cardImages(x), 1, -1)
            draw.objectPos(cardHandle(x)) = New Point(defaultPosX(x), defaultPosY(x))
        Next

        returnCards()

        draw.release()

        ' One shared drag object serves every drag; its image is swapped for the card being moved.
        drag_handle = draw.newObject(bmpMysteryCard, 2, -1)
        drag_cardNum = NOCARD

        ' set started to true.  We are finished loading the object.
        started = True

        ' If directSet request waiting, call the directSet method.
        If (ds_requestWaiting) Then
            directSet()
        End If
    End Sub
    Public Sub directSet_clear()
        ds_tablesize = 10
        For x = 1 To 5 : ds_communityCards(x) = MYSTERYCARD : Next
        For x = 1 To 10 : ds_seatActive(x) = False : Next
    End Sub
    Public Sub directSet()
        Dim card_1, card_2 As Integer

        ' resultBox is filled only in Load, so Nothing here means Load has not run yet. Load calls
        ' directSet at its end when ds_requestWaiting is set.
        If resultBox(1) Is Nothing Then
            ' The form has not yet loaded.  Set request waiting to true and call directSet when loaded.
            ds_requestWaiting = True
            Return
        End If
        draw.freeze()
        clearTexts()
        returnCards()
        ' This must come before any card is placed, since a size change calls returnCards and
        ' empties every frame.
        setTableSize(ds_tablesize)
        ' The ds_ arrays are 1-based and index 0 is never read. Community slot x goes to frame 21
        ' + x, which is 22 to 26. A value outside 0 to 51 leaves that slot as a mystery card.
        For x = 1 To 5
            Dim card As Integer = ds_communityCards(x)
            If card >= 0 And card <= 51 Then
                frame_card(21 + x) = card
                draw.objectImage(frame_cardHandle(21 + x)) = cardImages(ds_communityCards(x))
                draw.objectVisible(frame_cardHandle(21 + x)) = True
                draw.objectVisible(cardHandle(ds_communityCards(x))) = False
            End If
        Next
        For player = 1 To 10
            If ds_seatActive(player) Then
                card_1 = ds_seatCard1(player)
                card_2 = ds_seatCard2(player)
                ' An out-of-range seat card becomes MYSTERYCARD, whose pile image is never hidden.
                If card_1 < 0 Or card_1 > 51 Then card_1 = MYSTERYCARD
                If card_2 < 0 Or card_2 > 51 Then card_2 = MYSTERYCARD
                Dim frame = seatToFrameIdx(player)
                ' display the card for card 1.
                frame_card(frame) = card_1
                draw.objectImage(frame_cardHandle(frame)) = cardImages(card_1)
                draw.objectVisible(frame_cardHandle(frame)) = True
                If card_1 <> MYSTERYCARD Then draw.objectVisible(cardHandle(card_1)) = False
                ' display the card for card 2.
                frame_card(frame + 1) = card_2
                draw.objectImage(frame_cardHandle(frame + 1)) = cardImages(card_2)
                draw.objectVisible(frame_cardHandle(frame + 1)) = True
                If card_2 <> MYSTERYCARD Then draw.objectVisible(cardHandle(card_2)) = False
            End If
        Next
        draw.release()
        ds_requestWaiting = False
    End Sub

    ''' <summary>
    ''' seat is a 1-based count over active seats only, not a chair position. At a 2-chair table the
    ''' active first slots are 6 and 14, so seat 1 gives 6 and seat 2 gives 14. With fewer active
    ''' seats than requested, it gives 0.
    ''' </summary>
    Private Function seatToFrameIdx(ByVal seat As Integer) As Integer
        For x = 0 To 21 Step 2
            If frame_active(x) Then
                seat -= 1
                If seat = 0 Then Return x
            End If
        Next
        Return 0
    End Function

    Private Function loadImageTo32Bpp(ByVal path As String) As Bitmap
        Dim srcImage As Bitmap = Bitmap.FromFile(path)
        Dim destImage As New Bitmap(srcImage.Width, srcImage.Height, Imaging.PixelFormat.Format32bppPArgb)
        Dim destGraphic As Graphics = Graphics.FromImage(destImage)
        Dim rect As New Rectangle(0, 0, srcImage.Width, srcImage.Height)
        ' Copies pixel for pixel into 32bpp premultiplied ARGB, the same format as the card
        ' clones, regardless of the file's own resolution.
        destGraphic.DrawImage(srcImage, rect, rect, GraphicsUnit.Pixel)
        destGraphic.Dispose()
        srcImage.Dispose()
        Return destImage
    End Function

    Private Sub setBackground(ByVal path As String)
        Dim srcImage As Bitmap = Bitmap.FromFile(path)
        Dim destImage As New Bitmap(picTable.Width, picTable.Height, Imaging.PixelFormat.Format32bppPArgb)
        Dim destGraphic As Graphics = Graphics.FromImage(destImage)
        destGraphic.FillRectangle(Brushes.Black, New Rectangle(0, 0, picTable.Width, picTable.Height))
        Dim rect As New Rectangle(0, 0, srcImage.Width, srcImage.Height)
        destGraphic.DrawImage(srcImage, rect, rect, GraphicsUnit.Pixel)
        destGraphic.Dispose()
        srcImage.Dispose()
        draw.setBackground(destImage)
    End Sub

    Private Sub picTable_MouseDown(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles picTable.MouseDown
        Dim handle, x As Integer

        clearTexts()

        If e.Button = MouseButtons.Right Then
            ' The right mouse button was pressed.  Invert the 'dead-ness' of the clicked card.
            handle = draw.getObjectAtPos(e.X, e.Y)
            For x = 0 To 51
                If cardHandle(x) = handle Then
                    cardDeadInvert(x)
                    Exit For
                End If
            Next
            Exit Sub
        End If

        ' capture the card selected for drag and drop if the object selected is a card handle
        drag_startCursorX = e.X
        drag_startCursorY = e.Y

        ' get the index of the card that is being dragged
        ' check if the card is on the table
        handle = draw.getObjectAtPos(drag_startCursorX, drag_startCursorY)
        If handle <= 0 Then Exit Sub        ' This is only triggered if the object is not a draggable card.

        ' check if the card is from the table
        For x = 0 To MYSTERYCARD
            If cardHandle(x) = handle Then
                draw.freeze()
                ' store the startCardPositions
                drag_startCardX = defaultPosX(x)
                drag_startCardY = defaultPosY(x)
                drag_cardNum = x
                ' The mystery card stays in the pile while it is dragged, so any number of slots
                ' can take one.
                If drag_cardNum <> MYSTERYCARD Then draw.objectVisible(handle) = False
                draw.objectImage(drag_handle) = cardImages(drag_cardNum)
                draw.objectPos(drag_handle) = New Point(draw.objectPos(handle).X, draw.objectPos(handle).Y)
                draw.objectVisible(drag_handle) = True
                draw.release()
                Exit Sub
            End If
        Next

        ' check if the card is from a player object on the board
        For x = 0 To UBound(frame_active)
            If frame_active(x) Then
                If frame_cardHandle(x) = handle Then
                    draw.freeze()
                    ' store the startCardPositions
                    drag_startCardX = frame_x(x)
                    drag_startCardY = frame_y(x)
                    ' The card leaves the frame without reappearing in the pile, since it is now
                    ' the dragged card. MouseUp then puts it in a frame or back in the pile. For a
                    ' board slot holding a mystery card, removeCardFromFrame leaves the slot
                    ' unchanged and a mystery copy is dragged.
                    drag_cardNum = frame_card(x)
                    ' remove the card from the frame and return it to the pile.
                    removeCardFromFrame(x, False)
                    draw.objectImage(drag_handle) = cardImages(drag_cardNum)
                    draw.objectPos(drag_handle) = New Point(draw.objectPos(handle).X, draw.objectPos(handle).Y)
                    draw.objectVisible(drag_handle) = True
                    draw.release()
                    Exit Sub
                End If
            End If
        Next
        Return
    End Sub

    Private Sub picTable_MouseMove(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles picTable.MouseMove
        If drag_cardNum = NOCARD Then Exit Sub
        Dim x As Integer = drag_startCardX + (e.X - drag_startCursorX)
        Dim y As Integer = drag_startCardY + (e.Y - drag_startCursorY)
        draw.objectPos(drag_handle) = New Point(x, y)
    End Sub

    Private Sub picTable_MouseUp(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles picTable.MouseUp
        Dim frame As Integer

        If drag_cardNum = NOCARD Then Exit Sub
        frame = checkClosestFrame(draw.objectPos(drag_handle).X, draw.objectPos(drag_handle).Y)

        If frame < 0 Then
            ' there is no frame to add the card. if the card is not coming from the 'frame' then return the card to the pile.
            draw.freeze()
            draw.objectVisible(drag_handle) = False
            draw.objectVisible(cardHandle(drag_cardNum)) = True
            drag_cardNum = NOCARD
            draw.release()
            Exit Sub
        End If
        draw.freeze()
        draw.objectVisible(drag_handle) = False
        ' Dropping on an occupied slot sends the previous card back to the pile.
        placeCardInFrame(frame, drag_cardNum, True)
        draw.release()
        drag_cardNum = NOCARD

    End Sub

    Private Sub picTable_MouseDoubleClick(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles picTable.MouseDoubleClick
        Dim xPos As Integer = e.X
        Dim yPos As Integer = e.Y
        Dim x As Integer

        clearTexts()

        ' If the player double clicks on a card whereby, then the dragged card is always returned to the pile
        For x = 0 To UBound(frame_x)
            If frame_active(x) Then
                If Not (frame_x(x) <= xPos And frame_x(x) + square_width > xPos And frame_y(x) <= yPos And frame_y(x) + square_height > yPos) Then
                    ' The mouse click is NOT within the frame zone
                Else
                    ' The mouse click is within the frame zone
                    draw.objectVisible(drag_handle) = False
                    If drag_cardNum >= 0 Then
                        ' The dragged card is returned to the pile - hence if it came from the frame, it is returned to the pile.
                        ' If drag card came from the frame that was double clicked, no action will actually occur - the drag_cardNum = NOCARD
                        draw.objectVisible(cardHandle(drag_cardNum)) = True
                        drag_cardNum = NOCARD
                    End If
                    removeCardFromFrame(x, True)
                    Exit Sub
                End If
            End If
        Next
    End Sub

    ''' <summary>
    ''' returnCards is called first because setTableSize(10) returns at once when the table is
    ''' already 10.
    ''' </summary>
    Private Sub butClear_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles butClear.Click
        clearTexts()
        returnCards()
        setTableSize(10)
        cmbNumOfChairs.SelectedIndex = 4
    End Sub

    Private Sub cardDeadInvert(ByVal card As Integer)
        cardDead(card) = Not cardDead(card)
        If cardDead(card) Then
            draw.objectImage(cardHandle(card)) = cardImagesDead(card)
        Else
            draw.objectImage(cardHandle(card)) = cardImages(card)
        End If
    End Sub

    Private Sub returnCards()
        Dim card As Integer

        draw.freeze()

        ' invert dead cards
        For card = 0 To 51
            ' invert dead cards
            If cardDead(card) Then cardDeadInvert(card)
        Next

        ' put all cards back.
        For card = 0 To MYSTERYCARD
            draw.objectVisible(cardHandle(card)) = True

        Next

        ' first empty + 5 good cards
        For card = 0 To 21
            frame_card(card) = NOCARD
            draw.objectVisible(frame_cardHandle(card)) = False
        Next
        ' last 5 rows
        For card = 22 To 26
            frame_card(card) = MYSTERYCARD
            draw.objectImage(frame_cardHandle(card)) = bmpMysteryCard
            draw.objectVisible(frame_cardHandle(card)) = True
        Next

        draw.release()
    End Sub

    Private Sub removeCardFromFrame(ByVal frame As Integer, Optional ByVal returnCards As Boolean = True)
        Dim card As Integer

        If frame < 0 Then Exit Sub
        card = frame_card(frame)
        If card = NOCARD Then Exit Sub

        If frame <= 21 Then

            draw.freeze()
            ' Return the card to the pile.
            If returnCards Then draw.objectVisible(cardHandle(frame_card(frame))) = True

            ' Make the Frame frame empty
            frame_card(frame) = NOCARD
            draw.objectVisible(frame_cardHandle(frame)) = False

            ' if card is a mystery card, the other card no longer has to be a mystery card
            If card = MYSTERYCARD Then
                Dim f As Integer
                f = (frame \ 2) * 2
                If frame = f Then f = f + 1
                If frame_card(f) = MYSTERYCARD Then
                    frame_card(f) = NOCARD
                    draw.objectVisible(frame_cardHandle(f)) = False
                End If
            End If

            draw.release()

        Else

            ' Do not allow the board cards to revert to mystery cards
            If card = MYSTERYCARD Then Exit Sub

            draw.freeze()
            ' Return the card to the pile.
            If returnCards Then draw.objectVisible(cardHandle(frame_card(frame))) = True

            ' remove the inputcard from the frame and replace it with a mystery card
            frame_card(frame) = MYSTERYCARD
            draw.objectImage(frame_cardHandle(frame)) = cardImages(MYSTERYCARD)
            draw.objectVisible(frame_cardHandle(frame)) = True

            draw.release()

        End If

    End Sub


    Private Sub placeCardInFrame(ByVal frame As Integer, ByVal card As Integer, Optional ByVal returnCards As Boolean = True)
        If frame < 0 Then Exit Sub

        ' set the card to not dead if it is dead
        If card >= 0 And card <= 51 Then
            If cardDead(card) Then cardDeadInvert(card)
        End If

        ' if the frame already has the card to be placed, just shortcircuit
        If frame_card(frame) = card Then Exit Sub

        If card <> MYSTERYCARD Then
            setFrameCard(frame, card, returnCards)
        Else    ' The card being placed is a Mystery card.
            ' We need to handle this differently.
            If frame < 22 Then
                ' The frame is on the board
                ' A mystery card can only be put in the frame if the other card is also a mystery card.
                '  Therefore first check to see if the other card is also a mystery card - if not then make this one a 'dropped' card
                Dim f As Integer
                ' f is the other slot of the same seat: frame 7 gives 6 and frame 6 gives 7.
                ' Frames below 22 are seat slots.
                f = (frame \ 2) * 2
                If frame = f Then f = f + 1
                ' f is now the frame of the other card
                draw.freeze()
                setFrameCard(frame, card, returnCards)
                ' Only an empty partner is filled, so a seat can hold one known card and one
                ' mystery card.
                If frame_card(f) = NOCARD Then
                    setFrameCard(f, card, returnCards)
                End If
                draw.release()
            Else
                ' The input frame is not on the board.  Whatever the frame is, force the mystery card on it.
                setFrameCard(frame, card, returnCards)
            End If

        End If
    End Sub

    Private Sub setFrameCard(ByVal frame As Integer, ByVal card As Integer, ByVal returnCards As Boolean)
        ' When the replaced card is MYSTERYCARD, this only re-shows the pile's mystery card, which
        ' is already visible.
        If returnCards And Not frame_card(frame) = NOCARD And Not frame_card(frame) = card Then
            draw.objectVisible(cardHandle(frame_card(frame))) = True
        End If
        frame_card(frame) = card
        If card >= 0 Then
            draw.objectImage(frame_cardHandle(frame)) = cardImages(card)
            draw.objectVisible(frame_cardHandle(frame)) = True
        Else
            draw.objectVisible(frame_cardHandle(frame)) = False
        End If
    End Sub

    ''' <summary>
    ''' Returns the first active frame, in index order, whose top-left corner is less than 30 px
    ''' from the given point on both axes. Otherwise it returns NOCARD.
    ''' </summary>
    Private Function checkClosestFrame(ByVal xPos As Integer, ByVal yPos As Integer) As Integer
        Const playerFrameProximity = 30

        ' check pot frames first.
        For x = 0 To UBound(frame_x)
            If frame_active(x) Then
                If abs(xPos - frame_x(x)) < playerFrameProximity Then
                    If abs(yPos - frame_y(x)) < playerFrameProximity Then
                        Return x
                    End If
                End If
            End If
        Next
        Return NOCARD
    End Function

    Private Function abs(ByVal v As Integer)
        If v < 0 Then Return -v
        Return v
    End Function

    Private Sub clearTexts()
        Dim x As Integer
        txtError.Visible = False
        For x = 0 To 10
            resultBox(x).Visible = False
        Next x
    End Sub

    Private Sub butCalculate_Click(sender As Object, e As EventArgs) Handles butCalculate.Click
        Dim bEnabled(10) As Boolean
        Dim board As String
        Dim card1, card2 As Integer
        Dim deadcards As String
        Dim equity, win, tie, lose As Double
        Dim numOfplayers As Integer = 0
        Dim unknownCount, total As Integer
        Dim resultstring As String = ""

        clearTexts()

        ' Initially scan to find the players enabled 
        For x = 0 To 10
            bEnabled(x) = False
            ' A seat counts only if either of its slots holds a card. An empty partner is then
            ' filled with a mystery card so every counted player has two entries.
            If frame_active(x * 2) Then
                card1 = x * 2 : card2 = card1 + 1
                If Not frame_card(card1) = NOCARD Or Not frame_card(card2) = NOCARD Then
                    ' set this player as enabled.
                    bEnabled(x) = True
                    numOfplayers = numOfplayers + 1

                    ' ensure that all cards have no card is set to a mysterycard
                    If frame_card(card1) = NOCARD Then placeCardInFrame(card1, MYSTERYCARD, True)
                    If frame_card(card2) = NOCARD Then placeCardInFrame(card2, MYSTERYCARD, True)
                End If
            End If
        Next x

        ' initialize results box
        If numOfplayers = 0 Then
            ' Error - no hands
            txtError.Text = "ERROR!" & vbNewLine & "No player has cards."
            txtError.Visible = True
            Exit Sub
        End If
        odds.init()
        odds.setNumOfPlayers(numOfplayers)

        ' check for too many mystery cards in play and too many cards in play
        unknownCount = 0
        total = 52

        ' set player cards.
        Dim player As Integer = 1
        ' Players are numbered from 1 in seat order, skipping disabled seats. The result loop
        ' below must skip the same seats so that each player maps back to the right resultBox.
        For x = 0 To 10
            Dim code1, code2 As String
            If bEnabled(x) Then
                code1 = "" : code2 = ""
                ' Mystery and empty slots are passed as empty strings.
                If frame_card(x * 2) >= 0 And frame_card(x * 2) <= 51 Then code1 = cardNumToCode(frame_card(x * 2 + 0))
                If frame_card(x * 2 + 1) >= 0 And frame_card(x * 2 + 1) <= 51 Then code2 = cardNumToCode(frame_card(x * 2 + 1))
                odds.addPlayer(player, code1, code2)
                player = player + 1
                ' total starts at 52 and loses one for each known player, board and dead card.
                ' unknownCount counts mystery player cards and open board slots. For example, ten
                ' all-mystery seats give 20 + 5 = 25 unknowns, and 30 dead cards leave total at
                ' 22, so the check below fails.
                If frame_card(x * 2) = MYSTERYCARD Then unknownCount = unknownCount + 1 Else total = total - 1
                If frame_card(x * 2 + 1) = MYSTERYCARD Then unknownCount = unknownCount + 1 Else total = total - 1
            End If
        Next x

        ' set board cards
        board = ""
        For x = 22 To 26
            If frame_card(x) >= 0 And frame_card(x) <= 51 Then
                If board <> "" Then board = board & " "
                board = board & cardNumToCode(frame_card(x))
                total = total - 1
            Else
                unknownCount = unknownCount + 1
            End If
        Next
        odds.setBoard(board, "", "", "", "")

        ' set dead cards
        deadcards = ""
        For x = 0 To 51
            If cardDead(x) Then
                If deadcards <> "" Then deadcards = deadcards & " "
                deadcards = deadcards & cardNumToCode(x)
                total = total - 1
            End If
        Next
        odds.setDeadCards(deadcards)
        If unknownCount > total Then
            ' Error - too many dead cards
            txtError.Text = "ERROR!" & vbNewLine & "Too many dead cards."
            txtError.Visible = True
            Exit Sub
        End If
        odds.eval()

        player = 1
        For x = 0 To 10
            If bEnabled(x) Then
                odds.getPlayerWins(player, win, lose, tie, equity)
                ' This rounds to one decimal place of a percent. For example, 0.45678 gives
                ' CInt(456.78) = 457, shown as 45.7. CInt rounds exact halves to even.
                resultstring = "EQUITY: " & CInt(equity * 1000) / 10 & "%" & vbNewLine
                resultstring = resultstring & "Win: " & CInt(win * 1000) / 10 & "%" & vbNewLine
                resultstring = resultstring & "Tie: " & CInt(tie * 1000) / 10 & "%" & vbNewLine
                resultstring = resultstring & "Lose: " & CInt(lose * 1000) / 10 & "%"
                resultBox(x).Text = resultstring
                resultBox(x).BackColor = Color.Black
                resultBox(x).ForeColor = Color.White
                resultBox(x).Visible = True
                player = player + 1
            End If
        Next x
    End Sub

    Public Function cardNumToCode(ByVal num As Integer) As String
        If num < 0 Or num > 51 Then Return ""
        ' Card numbers run suit by suit. num Mod 13 picks the rank and num \ 13 picks the suit, so
        ' 0 is "2h", 12 is "Ah", 13 is "2d" and 51 is "Ac". Numbers outside 0 to 51, including
        ' MYSTERYCARD, give an empty string.
        Return Mid("23456789TJQKA", num Mod 13 + 1, 1) & Mid("hdsc", Int(num / 13) + 1, 1)
    End Function

    Private Sub cmbNumOfChairs_SelectedIndexChanged(sender As Object, e As EventArgs) Handles cmbNumOfChairs.SelectedIndexChanged
        ' Load sets SelectedIndex before frames and images exist, so this handler returns until
        ' started is set. With no selection, size stays 0, which setTableSize treats as 2.
        If Not started Then Exit Sub
        Dim size As Integer
        Select Case cmbNumOfChairs.SelectedIndex
            Case 0 : size = 2
            Case 1 : size = 5
            Case 2 : size = 6
            Case 3 : size = 8
            Case 4 : size = 10
        End Select
        setTableSize(size)
    End Sub

    Private Sub setTableSize(ByVal itableSize As Integer)
        Dim x As Integer
        ' The request is compared with the stored, already rounded size. A request of 3 after a 5
        ' table therefore runs again and clears the cards. Sizes round up to the next supported
        ' one: 0 or less gives 2, 3 and 4 give 5, 7 gives 8, and 9 or more gives 10.
        If (tableSize = itableSize) Then Exit Sub
        tableSize = itableSize
        draw.freeze()
        clearTexts()
        returnCards()
        ' reset all frames
        For x = 0 To 21
            frame_active(x) = False
        Next
        ' Each size activates a subset of the 11 name-box positions. Position 5 (frames 10 and 11)
        ' is used only at the 5 table.
        If tableSize <= 2 Then
            ' table 2 active frames = 6, 7, 14, 15.
            tableSize = 2
            draw.setBackground(loadImageTo32Bpp(imageFolderPath & "table2.bmp"))
            frame_active(6) = True
            frame_active(7) = True
            frame_active(14) = True
            frame_active(15) = True
        ElseIf tableSize <= 5 Then
            ' table 5 active frames = 2, 3, 6, 7, 10, 11, 14, 15, 18, 19.
            tableSize = 5
            draw.setBackground(loadImageTo32Bpp(imageFolderPath & "table5.bmp"))
            frame_active(2) = True
            frame_active(3) = True
            frame_active(6) = True
            frame_active(7) = True
            frame_active(10) = True
            frame_active(11) = True
            frame_active(14) = True
            frame_active(15) = True
            frame_active(18) = True
            frame_active(19) = True
        ElseIf tableSize <= 6 Then
            ' table 6 active frames = 0, 1, 4, 5, 8, 9, 12, 13, 16, 17, 20, 21.
            tableSize = 6
            draw.setBackground(loadImageTo32Bpp(imageFolderPath & "table6.bmp"))
            frame_active(0) = True
            frame_active(1) = True
            frame_active(4) = True
            frame_active(5) = True
            frame_active(8) = True
            frame_active(9) = True
            frame_active(12) = True
            frame_active(13) = True
            frame_active(16) = True
            frame_active(17) = True
            frame_active(20) = True
            frame_active(21) = True
        ElseIf tableSize <= 8 Then
            ' table 8 active frames = 2, 3, 4, 5, 6, 7, 8, 9, 12, 13, 14, 15, 16, 17, 18, 19.
            tableSize = 8
            draw.setBackground(loadImageTo32Bpp(imageFolderPath & "table8.bmp"))
            frame_active(2) = True
            frame_active(3) = True
            frame_active(4) = True
            frame_active(5) = True
            frame_active(6) = True
            frame_active(7) = True
            frame_active(8) = True
            frame_active(9) = True
            frame_active(12) = True
            frame_active(13) = True
            frame_active(14) = True
            frame_active(15) = True
            frame_active(16) = True
            frame_active(17) = True
            frame_active(18) = True
            frame_active(19) = True
        Else
            tableSize = 10
            draw.setBackground(loadImageTo32Bpp(imageFolderPath & "table10.bmp"))
            frame_active(0) = True
            frame_active(1) = True
            frame_active(2) = True
            frame_active(3) = True
            frame_active(4) = True
            frame_active(5) = True
            frame_active(6) = True
            frame_active(7) = True
            frame_active(8) = True
            frame_active(9) = True
            frame_active(12) = True
            frame_active(13) = True
            frame_active(14) = True
            frame_active(15) = True
            frame_active(16) = True
            frame_active(17) = True
            frame_active(18) = True
            frame_active(19) = True
            frame_active(20) = True
            frame_active(21) = True
        End If
        ' refresh board frames
        For x = 0 To 21
            draw.objectVisible(frame_handle(x)) = frame_active(x)
        Next

        draw.release()

    End Sub

End Class
