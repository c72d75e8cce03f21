' Draws a card table onto a PictureBox. Card, chip, button, label and stack images become sprite
' objects owned by a clsQuickDraw instance and are addressed by integer handles. The seat name
' boxes are ordinary WinForms panels and labels placed over the canvas. start must run first: it
' cuts the sprite sheets into images, binds the canvas and builds the twelve name boxes that every
' later call indexes. saveScreen and showSavedScreen snapshot and restore the name boxes here,
' together with the sprite state that clsQuickDraw keeps under a returned index.
Imports quickDraw
Imports System.Drawing
Imports System.Windows.Forms

Public Class clsDrawTable
    ''' <summary>
    ''' Colours for a seat that is still in the hand. nameboxingame reads them at call time, so a
    ''' change shows from the next call onward; it does not repaint boxes already drawn. The out and
    ''' acting groups below work the same way for nameboxOutOfGame and nameboxacting.
    ''' </summary>
    Public settings_nameboxplaying_backgroundcolor As Color = Color.FromArgb(32, 32, 32)
    Public settings_nameboxplaying_namecolor As Color = Color.White
    Public settings_nameboxplaying_moneycolor As Color = Color.Gold
    Public settings_nameboxplaying_actioncolor As Color = Color.White

    Public settings_nameboxout_backgroundcolor As Color = Color.FromArgb(96, 96, 96)
    Public settings_nameboxout_namecolor As Color = Color.FromArgb(196, 196, 196)
    Public settings_nameboxout_moneycolor As Color = Color.FromArgb(196, 196, 196)
    Public settings_nameboxout_actioncolor As Color = Color.FromArgb(196, 196, 196)

    Public settings_nameboxacting_backgroundcolor As Color = Color.FromArgb(192, 0, 0)
    Public settings_nameboxacting_namecolor As Color = Color.White
    Public settings_nameboxacting_moneycolor As Color = Color.Gold
    Public settings_nameboxacting_actioncolor As Color = Color.White

    ''' <summary>
    ''' Read on every getCardImage lookup. Toggling it does not redraw existing card objects; they
    ''' keep their bitmap until cardImage or cardRaise swaps it.
    ''' </summary>
    Public fourColorDeck As Boolean = False

    ''' <summary>
    ''' Size of one card cell, taken in start as one thirteenth of the sheet's width and one sixth
    ''' of its height.
    ''' </summary>
    Private card_height As Int32
    Private card_width As Int32
    'Card Pictures
    Private cards As New ImageList With {.ColorDepth = ColorDepth.Depth32Bit}
    ''' <summary>
    ''' Holds the same 78 cells as cards, cut from the highlight sheet. getCardImage serves it when
    ''' asked for a dark image, which cardRaise does.
    ''' </summary>
    Private cardsDark As New ImageList With {.ColorDepth = ColorDepth.Depth32Bit}
    ''' <summary>
    ''' Fixed images for the three special card numbers that getCardImage checks before any sheet
    ''' index.
    ''' </summary>
    Private cardSmallBack As Bitmap
    Private cardBigBack As Bitmap
    Private cardMystery As Bitmap
    'Drawing
    Dim draw As New clsQuickDraw
    ''' <summary>
    ''' Stored value is always one of the snapped sizes 2, 5, 6, 8 or 10. It starts at 0, so the
    ''' first setTableSize call always loads a background.
    ''' </summary>
    Private tableSize As Int32 = 0
    ''' <summary>
    ''' Width of the first chip image. drawStack uses it as the column step when placing chips.
    ''' </summary>
    Private chipWidth As Integer
    'Buttons
    Private buttonHandle As Int32 = -1
    'TableTypes
    Private textCashGameHandle As Int32 = -1
    ''' <summary>
    ''' Handles of the table-type label objects. A value below 1 means the object has not been
    ''' created, and the show/hide code tests for this before touching the handle.
    ''' </summary>
    Private textTournamentHandle As Int32 = -1
    'Chips
    Private chipBMPs(14) As Bitmap
    ''' <summary>
    ''' Value of each chip in chipBMPs at the same index, in ascending order from 1 to 500000000.
    ''' drawStack walks the list from the top, so the order matters. Amounts are in the same
    ''' hundredths that moneyToString divides by 100.
    ''' </summary>
    Private chipAmounts(14) As Long
    'NameBoxes
    Private panelNameBox(11) As Panel
    ''' <summary>
    ''' Seat arrays indexed 0 to 11. The outer panel shows as a one-pixel border around the inner
    ''' panel, and the inner panel holds the name, money and action labels stacked from top to
    ''' bottom.
    ''' </summary>
    Private panelNameBoxInner(11) As Panel
    Private txtPlayerName(11) As Label
    Private txtPlayerMoney(11) As Label
    Private txtPlayerAction(11) As Label

    ''' <summary>
    ''' Outer box size. The inner panel is 99 by 49 at (1,1), which leaves exactly one pixel of
    ''' border on every side.
    ''' </summary>
    Const NAMEBOX_WIDTH As Integer = 101
    Const NAMEBOX_HEIGHT As Integer = 51

    'NameBox vars
    'DrawVars
    Const TABLETYPE_TYPE As Integer = 1
    ''' <summary>
    ''' Third argument to newObject or newGroup, so that objectDeleteType can remove all cards or
    ''' all stacks in one call.
    ''' </summary>
    Const BUTTON_TYPE As Integer = 2
    Const CARD_TYPE As Integer = 3
    Const STACK_TYPE As Integer = 4

    ''' <summary>
    ''' Glyphs cut from digits.bmp. stringToBMP lays them side by side to render money amounts as
    ''' images.
    ''' </summary>
    Private dollarBMP As Bitmap
    Private euroBMP As Bitmap
    Private poundBMP As Bitmap
    ''' <summary>
    ''' Glyph for digit n is stored at index n, so charToBmp can index the array directly with the
    ''' character's numeric value.
    ''' </summary>
    Private digitsBMP(9) As Bitmap
    Private dotBMP As Bitmap
    ''' <summary>
    ''' Eleven label images, indexes 0 to 10, cut from pottexts.bmp. stringToBMP draws the one
    ''' chosen by potNumber beside or above an amount.
    ''' </summary>
    Private potTexts(10) As Bitmap

    'Header
    Private picCanvas As PictureBox
    ''' <summary>
    ''' Supplied by start. setHeader and deleteHeader change only these controls and draw nothing
    ''' onto the canvas.
    ''' </summary>
    Private panelHeader As Panel
    Private txtHeader As Label

    ''' <summary>
    ''' Handle of the site label object, kept at -1 until setPokerSite first succeeds.
    ''' </summary>
    Private txtCasinoNameHandle As Int32 = -1


    Private currentSite As Int32 = 0

    ''' <summary>
    ''' One savedDataType per saveScreen call. The Collection is 1-based, and the count returned by
    ''' saveScreen is the number that showSavedScreen takes.
    ''' </summary>
    Dim savedScreens As New Collection

    ' ******************************************* START ********************************************
    Public Sub start(ByVal pPicCanvas As PictureBox, ByVal pPanelHeader As Panel, ByVal pTxtHeader As Label)


        ' Later methods use these references without checking them, so every other public member
        ' depends on start having run.
        picCanvas = pPicCanvas
        panelHeader = pPanelHeader
        txtHeader = pTxtHeader


        Dim i As Int32
        Dim count As Int32 = 0
        Dim x As Int32

        Dim y As Int32
        Dim tempPict As Bitmap

        ' The sheet is a grid of 13 columns and 6 rows of equal cells, so its pixel size sets the
        ' card size for the whole class.
        tempPict = loadImageTo32Bpp(imageFolderPath & "cards.bmp")
        card_height = tempPict.Height \ 6
        card_width = tempPict.Width \ 13
        cards.ImageSize = New Size(card_width, card_height)

        ' Cells are added row by row, giving index row*13+column. For example, the cell in row 1,
        ' column 7 becomes image 20. getCardImage relies on this numbering.
        For y = 0 To 5
            For x = 0 To 12
                cards.Images.Add(tempPict.Clone(New Rectangle(x * card_width, y * card_height, card_width, card_height), Imaging.PixelFormat.Format32bppPArgb))
                count += 1
            Next x

        Next y

        ' The highlight sheet is cut with the card size taken from cards.bmp, so both sheets must
        ' share the same layout for the indexes to match.
        tempPict = loadImageTo32Bpp(imageFolderPath & "cardshilight.bmp")

        cardsDark.ImageSize = New Size(card_width, card_height)

        For y = 0 To 5
            For x = 0 To 12
                cardsDark.Images.Add(tempPict.Clone(New Rectangle(x * card_width, y * card_height, card_width, card_height), Imaging.PixelFormat.Format32bppPArgb))
                count += 1
            Next x

        Next y

        ' Glyphs share the sheet's full height. The three currency signs take widths 5, 7 and 6
        ' from x=0, the ten digits are 6 pixels each from x=18, and the dot is 3 pixels wide at
        ' x=78.
        tempPict = loadImageTo32Bpp(imageFolderPath & "digits.bmp")
        y = tempPict.Height

        poundBMP = tempPict.Clone(New Rectangle(0, 0, 5, y), Imaging.PixelFormat.Format32bppPArgb)
        euroBMP = tempPict.Clone(New Rectangle(5, 0, 7, y), Imaging.PixelFormat.Format32bppPArgb)
        dollarBMP = tempPict.Clone(New Rectangle(12, 0, 6, y), Imaging.PixelFormat.Format32bppPArgb)

        digitsBMP(0) = tempPict.Clone(New Rectangle(18, 0, 6, y), Imaging.PixelFormat.Format32bppPArgb)
        digitsBMP(1) = tempPict.Clone(New Rectangle(24, 0, 6, y), Imaging.PixelFormat.Format32bppPArgb)
        digitsBMP(2) = tempPict.Clone(New Rectangle(30, 0, 6, y), Imaging.PixelFormat.Format32bppPArgb)
        digitsBMP(3) = tempPict.Clone(New Rectangle(36, 0, 6, y), Imaging.PixelFormat.Format32bppPArgb)
        digitsBMP(4) = tempPict.Clone(New Rectangle(42, 0, 6, y), Imaging.PixelFormat.Format32bppPArgb)
        digitsBMP(5) = tempPict.Clone(New Rectangle(48, 0, 6, y), Imaging.PixelFormat.Format32bppPArgb)
        digitsBMP(6) = tempPict.Clone(New Rectangle(54, 0, 6, y), Imaging.PixelFormat.Format32bppPArgb)
        digitsBMP(7) = tempPict.Clone(New Rectangle(60, 0, 6, y), Imaging.PixelFormat.Format32bppPArgb)
        digitsBMP(8) = tempPict.Clone(New Rectangle(66, 0, 6, y), Imaging.PixelFormat.Format32bppPArgb)
        digitsBMP(9) = tempPict.Clone(New Rectangle(72, 0, 6, y), Imaging.PixelFormat.Format32bppPArgb)

        dotBMP = tempPict.Clone(New Rectangle(78, 0, 3, y), Imaging.PixelFormat.Format32bppPArgb)

        ' Each label is 11 pixels tall, on rows 13 pixels apart. Indexes 1 to 9 are 51 wide, index
        ' 10 is 57 wide at y=117, and index 0 is 45 wide at y=130.
        tempPict = loadImageTo32Bpp(imageFolderPath & "pottexts.bmp")
        y = 11
        potTexts(1) = tempPict.Clone(New Rectangle(0, 0, 51, y), Imaging.PixelFormat.Format32bppPArgb)
        potTexts(2) = tempPict.Clone(New Rectangle(0, 13, 51, y), Imaging.PixelFormat.Format32bppPArgb)
        potTexts(3) = tempPict.Clone(New Rectangle(0, 26, 51, y), Imaging.PixelFormat.Format32bppPArgb)
        potTexts(4) = tempPict.Clone(New Rectangle(0, 39, 51, y), Imaging.PixelFormat.Format32bppPArgb)
        potTexts(5) = tempPict.Clone(New Rectangle(0, 52, 51, y), Imaging.PixelFormat.Format32bppPArgb)
        potTexts(6) = tempPict.Clone(New Rectangle(0, 65, 51, y), Imaging.PixelFormat.Format32bppPArgb)
        potTexts(7) = tempPict.Clone(New Rectangle(0, 78, 51, y), Imaging.PixelFormat.Format32bppPArgb)
        potTexts(8) = tempPict.Clone(New Rectangle(0, 91, 51, y), Imaging.PixelFormat.Format32bppPArgb)
        potTexts(9) = tempPict.Clone(New Rectangle(0, 104, 51, y), Imaging.PixelFormat.Format32bppPArgb)

        potTexts(10) = tempPict.Clone(New Rectangle(0, 117, 57, y), Imaging.PixelFormat.Format32bppPArgb)

        potTexts(0) = tempPict.Clone(New Rectangle(0, 130, 45, y), Imaging.PixelFormat.Format32bppPArgb)

        cardSmallBack = loadImageTo32Bpp(imageFolderPath & "cardbacksmall.bmp")
        cardBigBack = loadImageTo32Bpp(imageFolderPath & "cardbackbig.bmp")
        cardMystery = loadImageTo32Bpp(imageFolderPath & "cardbackbigMystery.bmp")
        ' Binds the drawing engine to the canvas before any object is created. The table-size and
        ' button calls that follow depend on this.
        draw.setCanvas(picCanvas)

        ' Each chip image is paired with its value at the same index. Each image is converted to
        ' 32-bit premultiplied ARGB like every other sprite.
        chipBMPs(0) = loadImageTo32Bpp(imageFolderPath & "chip1c.gif")
        chipAmounts(0) = 1
        chipBMPs(1) = loadImageTo32Bpp(imageFolderPath & "chip5c.gif")
        chipAmounts(1) = 5
        chipBMPs(2) = loadImageTo32Bpp(imageFolderPath & "chip25c.gif")
        chipAmounts(2) = 25
        chipBMPs(3) = loadImageTo32Bpp(imageFolderPath & "chip1.gif")
        chipAmounts(3) = 100
        chipBMPs(4) = loadImageTo32Bpp(imageFolderPath & "chip5.gif")
        chipAmounts(4) = 500
        chipBMPs(5) = loadImageTo32Bpp(imageFolderPath & "chip25.gif")
        chipAmounts(5) = 2500
        chipBMPs(6) = loadImageTo32Bpp(imageFolderPath & "chip100.gif")
        chipAmounts(6) = 10000
        chipBMPs(7) = loadImageTo32Bpp(imageFolderPath & "chip500.gif")
        chipAmounts(7) = 50000
        chipBMPs(8) = loadImageTo32Bpp(imageFolderPath & "chip1k.gif")
        chipAmounts(8) = 100000
        chipBMPs(9) = loadImageTo32Bpp(imageFolderPath & "chip5k.gif")
        chipAmounts(9) = 500000
        chipBMPs(10) = loadImageTo32Bpp(imageFolderPath & "chip25k.gif")
        chipAmounts(10) = 2500000
        chipBMPs(11) = loadImageTo32Bpp(imageFolderPath & "chip100k.gif")
        chipAmounts(11) = 10000000
        chipBMPs(12) = loadImageTo32Bpp(imageFolderPath & "chip500k.gif")
        chipAmounts(12) = 50000000
        chipBMPs(13) = loadImageTo32Bpp(imageFolderPath & "chip1m.gif")
        chipAmounts(13) = 100000000
        chipBMPs(14) = loadImageTo32Bpp(imageFolderPath & "chip5m.gif")
        chipAmounts(14) = 500000000

        ' Taken from the smallest chip only, so the stack layout assumes every chip image has this
        ' width.
        chipWidth = chipBMPs(0).Width

        ' Row pitch for the three labels. They sit at y = 1, 15 and 29 inside the 49-pixel inner
        ' panel.
        Const labelHeight As Integer = 14
        'NameBoxinit
        For i = 0 To 11
            ' Boxes start hidden. drawNameBox positions a box and shows it, and the colour methods
            ' style it later.
            panelNameBox(i) = New Panel
            panelNameBoxInner(i) = New Panel
            txtPlayerName(i) = New Label
            txtPlayerMoney(i) = New Label
            txtPlayerAction(i) = New Label

            ' The outer panel's black back colour is the border. nameBoxIsHero and
            ' nameBoxIsNotHero change only this colour, so the hero marking is independent of the
            ' playing, out, acting and win colours on the inner panel.
            panelNameBox(i).Size = New Size(NAMEBOX_WIDTH, NAMEBOX_HEIGHT)
            panelNameBox(i).Visible = False
            panelNameBox(i).BackColor = Color.Black

            panelNameBoxInner(i).Size = New Size(99, 49)
            panelNameBoxInner(i).Location = New Size(1, 1)
            panelNameBoxInner(i).Visible = True
            panelNameBoxInner(i).BackColor = Color.Black

            txtPlayerName(i).Text = ""
            txtPlayerName(i).Font = New Font("Microsoft Sans Serif", 8.25!, FontStyle.Bold, GraphicsUnit.Point, CType(0, Byte))
            txtPlayerName(i).Location = New Size(0, 1)
            txtPlayerName(i).TextAlign = ContentAlignment.TopCenter
            txtPlayerName(i).AutoSize = False
            txtPlayerName(i).Size = New Size(100, labelHeight)
            txtPlayerName(i).BackColor = Color.Transparent
            txtPlayerName(i).ForeColor = Color.White
            txtPlayerName(i).Visible = True

            txtPlayerMoney(i).Text = ""
            txtPlayerMoney(i).Font = New Font("Microsoft Sans Serif", 8.25!, FontStyle.Bold, GraphicsUnit.Point, CType(0, Byte))
            txtPlayerMoney(i).Location = New Size(0, 1 + labelHeight)
            txtPlayerMoney(i).TextAlign = ContentAlignment.TopCenter
            txtPlayerMoney(i).AutoSize = False
            txtPlayerMoney(i).Size = New Size(100, labelHeight)
            txtPlayerMoney(i).BackColor = Color.Transparent
            txtPlayerMoney(i).ForeColor = Color.Gold
            txtPlayerMoney(i).Visible = True

            txtPlayerAction(i).Text = ""
            txtPlayerAction(i).Font = New Font("Microsoft Sans Serif", 8.25!, FontStyle.Bold, GraphicsUnit.Point, CType(0, Byte))
            txtPlayerAction(i).Location = New Size(0, 1 + (labelHeight * 2))
            txtPlayerAction(i).TextAlign = ContentAlignment.TopCenter
            txtPlayerAction(i).AutoSize = False
            txtPlayerAction(i).Size = New Size(100, labelHeight)
            txtPlayerAction(i).BackColor = Color.Transparent
            txtPlayerAction(i).ForeColor = Color.White
            txtPlayerAction(i).Visible = True

            ' Boxes are children of the canvas, so their locations are canvas coordinates, and
            ' they sit above whatever is drawn on it.
            picCanvas.Controls.Add(panelNameBox(i))
            panelNameBox(i).Controls.Add(panelNameBoxInner(i))
            panelNameBoxInner(i).Controls.Add(txtPlayerName(i))
            panelNameBoxInner(i).Controls.Add(txtPlayerMoney(i))
            panelNameBoxInner(i).Controls.Add(txtPlayerAction(i))
        Next i


    End Sub

    ''' <summary>
    ''' Runs the full init, add and run sequence for a single object, moving it to (xTo, yTo) with
    ''' the engine's default timing.
    ''' </summary>
    Public Sub animate(ByVal objNr As Integer, ByVal xTo As Integer, ByVal yTo As Integer)
        draw.animateInit()
        draw.animateAddObject(objNr, xTo, yTo)
        draw.animateNow()

    End Sub

    ''' <summary>
    ''' The -1 defaults are passed through to the engine unchanged. To move several objects
    ''' together, call this first, then animateAddObject or animateAddLinkedObject for each object,
    ''' then animateNow.
    ''' </summary>
    Public Sub animateInit(Optional ByVal totalTime As Integer = -1, _
                           Optional ByVal numOfSteps As Integer = -1)
        draw.animateInit(totalTime, numOfSteps)
    End Sub
    ''' <summary>
    ''' Queues one object and its target point for the animation started by animateInit.
    ''' </summary>
    Public Sub animateAddObject(ByVal p As Integer, ByVal xTarget As Integer, ByVal yTarget As Integer)
        draw.animateAddObject(p, xTarget, yTarget)
    End Sub
    ''' <summary>
    ''' Queues an object with no target of its own, passed through to the engine as
    ''' animateAddLinkedObject.
    ''' </summary>
    Public Sub animateAddLinkedObject(ByVal p As Integer)
        draw.animateAddLinkedObject(p)
    End Sub
    ''' <summary>
    ''' Runs everything queued since the last animateInit.
    ''' </summary>
    Public Sub animateNow()
        draw.animateNow()
    End Sub

    ''' <summary>
    ''' Passed straight to the engine. The table-type methods bracket their changes with this and
    ''' release.
    ''' </summary>
    Public Sub freeze()
        draw.freeze()
    End Sub
    Public Sub release()
        draw.release()
    End Sub

    ''' <summary>
    ''' Returns the engine's current position for any handle, including cards, stacks and the
    ''' button.
    ''' </summary>
    Public Function objectPos(ByVal p As Integer) As Point
        Return draw.objectPos(p)
    End Function
    ' *************************************** CARDS *********************************************************
    Public Function drawCard(ByVal cardNum As Integer, _
                             ByVal xpos As Int32, ByVal ypos As Int32) As Int32


        ' Handle returned by the engine. The caller keeps it to move, re-image, raise or delete
        ' this card.
        Dim p As Int32

        ' cardNum CARD_SMALL_BACK, CARD_BIG_BACK and CARD_MYSTERY select those images. 0..77
        ' are sheet indexes.
        p = draw.newObject(getCardImage(cardNum), 1, CARD_TYPE)
        ' The position is set before the object is made visible, so the card never appears at a
        ' default location.
        draw.objectPos(p) = New Point(xpos, ypos)
        draw.objectVisible(p) = True

        Return p

    End Function

    ''' <summary>
    ''' Removes a single object by handle. deleteStack does the same, so either works on any handle.
    ''' </summary>
    Public Sub deleteCard(ByVal pointer As Int32)
        draw.objectDelete(pointer)
    End Sub
    ''' <summary>
    ''' Removes every object created with CARD_TYPE as the third newObject argument. Stacks, the
    ''' button and labels are left alone.
    ''' </summary>
    Public Sub deleteAllCards()
        draw.objectDeleteType(CARD_TYPE)
    End Sub
    ''' <summary>
    ''' Swaps the bitmap of an existing card. The four-colour mapping is applied again at this
    ''' point, and any raise offset is kept.
    ''' </summary>
    Public Sub cardImage(ByVal p As Int32, ByVal cardNum As Int32)
        draw.objectImage(p) = getCardImage(cardNum)

    End Sub
    ''' <summary>
    ''' Handles below 1 are treated as no object, and the call does nothing.
    ''' </summary>
    Public Sub cardPos(ByVal p As Int32, ByVal x As Int32, ByVal y As Int32)
        If p < 1 Then Exit Sub
        draw.objectPos(p) = New Point(x, y)
    End Sub
    ''' <summary>
    ''' Shifts the card up by y pixels through the object offset, so its stored position is
    ''' unchanged. It also switches the card to its highlight image.
    ''' </summary>
    Public Sub cardRaise(ByVal p As Int32, ByVal y As Int32, ByVal cardNum As Integer)
        If p < 1 Then Exit Sub
        draw.objectOffset(p) = New Point(0, -y)
        draw.objectImage(p) = getCardImage(cardNum, True)
    End Sub
    ''' <summary>
    ''' Resolves a card number to a bitmap. The three special back numbers come first; any other
    ''' number must be a valid sheet index from 0 to 77.
    ''' </summary>
    Private Function getCardImage(ByVal cardNum As Integer, _
                                  Optional ByVal dark As Boolean = False) As Bitmap
        '-1 = small back
        If cardNum = CARD_SMALL_BACK Then
            Return cardSmallBack
        ElseIf cardNum = CARD_BIG_BACK Then
            Return cardBigBack
        ElseIf cardNum = CARD_MYSTERY Then
            Return cardMystery
        End If

        ' Maps two 13-card rows onto the two extra rows of the sheet: 13 to 25 become 52 to 64,
        ' and 39 to 51 become 65 to 77. For example, 20 becomes 20-13+52 = 59. Other numbers pass
        ' through unchanged.
        If fourColorDeck Then
            ' Do four color conversion if flag is set
            If cardNum >= 13 And cardNum <= 25 Then
                ' Changes only the local copy of cardNum, since it is passed ByVal, so the
                ' caller's value is unaffected.
                cardNum = cardNum - 13 + 52
            ElseIf cardNum >= 39 And cardNum <= 51 Then
                cardNum = cardNum - 39 + 65
            End If
        End If

        ' The dark sheet uses the same indexes, so a raised card shows the highlight version of
        ' the same face.
        If dark Then
            Return cardsDark.Images(cardNum)
        Else
            Return cards.Images(cardNum)
        End If

    End Function
    ''' <summary>
    ''' Every image file goes through this loader so that all sprites share one pixel format. The
    ''' returned bitmap belongs to the caller or the engine.
    ''' </summary>
    Private Function loadImageTo32Bpp(ByVal path As String) As Bitmap
        Dim tempPict As Bitmap
        Dim resPict As Bitmap
        Dim gr As Graphics
        Dim imageRect As Rectangle

        ' Throws if the file is missing or unreadable. No call site here catches it.
        tempPict = Image.FromFile(path)

        ' Drawing the source onto a new bitmap of the same size converts it to 32-bit
        ' premultiplied ARGB, the format that every Clone in start also requests.
        resPict = New Bitmap(tempPict.Width, tempPict.Height, Imaging.PixelFormat.Format32bppPArgb)

        gr = Graphics.FromImage(resPict)
        imageRect = New Rectangle(0, 0, tempPict.Width, tempPict.Height)
        gr.DrawImage(tempPict, imageRect, imageRect, GraphicsUnit.Pixel)
        gr.Dispose()
        ' Disposing the loaded image releases the file, which Image.FromFile keeps open until
        ' disposal. The copy in resPict does not depend on it.
        tempPict.Dispose()

        Return resPict
    End Function
    ' ***********************************************************
    Public Sub setTableSize(ByVal itableSize As Int32)

        ' Compares the raw argument with the stored snapped value. For example, after
        ' setTableSize(9) stores 10, calling with 10 returns early, while calling with 9 again
        ' reloads table10.bmp.
        If tableSize = itableSize Then Exit Sub
        tableSize = itableSize
        ' Snaps upward to the next available layout: 0, 1 or 2 become 2, 3 to 5 become 5, 6 stays
        ' 6, 7 or 8 become 8, and anything larger becomes 10.
        If tableSize <= 2 Then
            tableSize = 2
            draw.setBackground(loadImageTo32Bpp(imageFolderPath & "table2.bmp"))
        ElseIf tableSize <= 5 Then
            tableSize = 5
            draw.setBackground(loadImageTo32Bpp(imageFolderPath & "table5.bmp"))
        ElseIf tableSize <= 6 Then
            tableSize = 6
            draw.setBackground(loadImageTo32Bpp(imageFolderPath & "table6.bmp"))
        ElseIf tableSize <= 8 Then
            tableSize = 8
            draw.setBackground(loadImageTo32Bpp(imageFolderPath & "table8.bmp"))
        Else
            tableSize = 10
            draw.setBackground(loadImageTo32Bpp(imageFolderPath & "table10.bmp"))
        End If

    End Sub

    ''' <summary>
    ''' Builds a 200 by 25 text label for the chosen site and shows it at (10, 5). An unrecognised
    ''' site value returns before anything is drawn, so any label already shown stays as it was.
    ''' </summary>
    Public Sub setPokerSite(ByVal site As Int32)
        Dim text As String
        Dim newImage As Bitmap
        Dim gr As Graphics

        If site = casinos.interpoker Then
            text = "Cryptologic"
        ElseIf site = casinos.partypoker Then
            text = "PartyGaming"
        ElseIf site = casinos.pokerstars Then
            text = "PokerStars"
        ElseIf site = casinos.svenskaspel Then
            text = "Svenska Spel"
        ElseIf site = casinos.b2b Then
            text = "B2B"
        ElseIf site = casinos.prima Then
            text = "Microgaming (Prima)"
        ElseIf site = casinos.fulltilt Then
            text = "Full Tilt Poker"
        Else
            Exit Sub
        End If


        ' The label is rendered once into its own bitmap. The engine then treats it like any other
        ' image object.
        newImage = New Bitmap(200, 25, Imaging.PixelFormat.Format32bppArgb)
        gr = Graphics.FromImage(newImage)

        gr.Clear(Color.Brown)
        Using labelFont As New Font("Verdana", 10)
            gr.DrawString(text, _
                              labelFont, Brushes.LightYellow, 2, 2)
        End Using
        gr.Dispose()

        ' The label object is created once at (10, 5), from a copy of the image. Later calls only
        ' swap its image; the replaced one is drawn by no saved screen, since newGame clears them.
        If txtCasinoNameHandle < 0 Then
            txtCasinoNameHandle = draw.newObject(newImage, 1, -1)
            newImage.Dispose()
            draw.objectPos(txtCasinoNameHandle) = New Point(10, 5)
        Else
            Dim oldImage As Bitmap = draw.objectImage(txtCasinoNameHandle)
            draw.objectImage(txtCasinoNameHandle) = newImage
            oldImage.Dispose()
        End If

        draw.objectVisible(txtCasinoNameHandle) = True
    End Sub
    ' *************************************** TableTypes ***************************************************
    Public Sub setTableTypeUnknown()
        ' Hides whichever label exists. The objects are kept, so a later set call only has to make
        ' one visible again.
        If textCashGameHandle > 0 Then draw.objectVisible(textCashGameHandle) = False
        If textTournamentHandle > 0 Then draw.objectVisible(textTournamentHandle) = False
    End Sub
    Public Sub setTableTypeCashgame(ByVal xpos As Int32, ByVal ypos As Int32)

        ' (0,0) is taken to mean that no position was given, and the default (320, 274) is used
        ' instead. The tournament variant has no such default.
        If xpos = 0 And ypos = 0 Then
            xpos = 320
            ypos = 274
        End If

        draw.freeze()

        ' The label object is created and positioned only on the first call. Coordinates passed on
        ' later calls are ignored, because only visibility changes.
        If textCashGameHandle < 1 Then
            textCashGameHandle = draw.newObject(loadImageTo32Bpp(imageFolderPath & "cashGameTable.bmp"), 1, -1)
            draw.objectPos(textCashGameHandle) = New Point(xpos, ypos)
        End If
        draw.objectVisible(textCashGameHandle) = True

        If (textTournamentHandle > 0) Then draw.objectVisible(textTournamentHandle) = False
        draw.release()


    End Sub


    ''' <summary>
    ''' Shows the tournament label and hides the cash-game label. As with the cash-game label, the
    ''' position applies only when the object is first created.
    ''' </summary>
    Public Sub setTableTypeTournament(ByVal xpos As Int32, ByVal ypos As Int32)

        draw.freeze()
        ' The image is loaded from disk only on first use. Later calls reuse the existing handle.
        If textTournamentHandle < 1 Then
            textTournamentHandle = draw.newObject(loadImageTo32Bpp(imageFolderPath & "tournamentTable.bmp"), 1, -1)
            draw.objectPos(textTournamentHandle) = New Point(xpos, ypos)
        End If

        If (textCashGameHandle > 0) Then draw.objectVisible(textCashGameHandle) = False
        draw.objectVisible(textTournamentHandle) = True
        draw.release()


    End Sub

    ' *************************************** BUTTON ******************************************************
    Public Sub setButton(ByVal xpos As Int32, ByVal ypos As Int32)

        ' The button object is created lazily on the first call. From then on the same handle is
        ' reused, and hideButton and setButton both act on it.
        If buttonHandle < 1 Then
            buttonHandle = draw.newObject(loadImageTo32Bpp(imageFolderPath & "button.gif"), BUTTON_TYPE, -1)

        End If

        ' When the button is already visible, it slides to the new seat. When it is hidden, it
        ' appears there directly without animating in from an old position.
        If draw.objectVisible(buttonHandle) = True Then
            'Animate

            If draw.objectPos(buttonHandle) = New Point(xpos, ypos) Then Exit Sub

            draw.animateInit()
            draw.animateAddObject(buttonHandle, xpos, ypos)
            draw.animateNow()

        Else
            ' Positioning before showing avoids a flash at the button's previous position.
            draw.objectPos(buttonHandle) = New Point(xpos, ypos)
            draw.objectVisible(buttonHandle) = True
        End If

    End Sub



    ''' <summary>
    ''' Only hides the object. The handle stays valid, so the next setButton shows it again at the
    ''' given point.
    ''' </summary>
    Public Sub hideButton()
        If buttonHandle > 0 Then
            draw.objectVisible(buttonHandle) = False
        End If
    End Sub
    ''' <summary>
    ''' Creates a new button image object on every call and does not keep the handle. hideButton and
    ''' setButton therefore do not affect these copies.
    ''' </summary>
    Public Sub debugDrawButton(ByVal xpos As Int32, ByVal ypos As Int32)
        Dim p As Int32
        p = draw.newObject(loadImageTo32Bpp(imageFolderPath & "button.gif"), 0, -1)
        draw.objectPos(p) = New Point(xpos, ypos)
        draw.objectVisible(p) = True

    End Sub
    ' ************************************ Stack *************************************************

    Public Function drawStack(ByVal xpos As Int32, ByVal ypos As Int32, _
                                    ByVal money As Int64, ByVal currencyUnit As String, _
                                    ByVal isMiddlePot As Boolean, _
                                    ByVal alignment As Int32, Optional ByVal potNumber As Int32 = -1) As Int32
        ' alignment aligns stack to centre of x pos
        ' 1 = left 0 = center -1 = right
        Dim p As Int32
        ' x is the chip column's left edge, and curry is the current chip's vertical offset. Each
        ' chip rises 4 pixels, so a column builds upward.
        Dim x, y As Int32
        Dim dir As Int32
        Dim curry As Int32
        Dim i As Int32
        Dim remainingMoney As Long
        Dim moneyBMP As Bitmap
        Dim chipCount As Integer

        ' Returns 0 instead of a handle for a zero or negative amount, and no group is started.
        If money <= 0 Then Return 0

        ' The group collects chip and label images into one object. groupFinished later turns it
        ' into a single handle.
        draw.newGroup(CARD_TYPE, STACK_TYPE)
        x = 0
        y = 0
        curry = 0
        dir = 1
        remainingMoney = money
        chipCount = 0
        ' Greedy change-making from the largest chip down. For example, 730 gives one 500 chip,
        ' two 100 chips, one 25 chip and one 5 chip, five chips in total, leaving 0.
        For i = UBound(chipAmounts) To 0 Step -1
            If remainingMoney >= chipAmounts(i) Then
                ' Add this chip
                Do While remainingMoney >= chipAmounts(i)
                    ' remainingMoney can never go below zero, and because the smallest chip is
                    ' worth 1, every positive amount is used up completely.
                    remainingMoney -= chipAmounts(i)
                    draw.groupAdd(chipBMPs(i), x, curry, dir)
                    curry -= 4
                    chipCount += 1
                Loop
                ' Side stacks start a new column only after a whole denomination is placed, so a
                ' single denomination with many chips can make one column taller than 8.
                If Not isMiddlePot Then
                    ' When a column has more than 7 chips, the next one starts chipWidth-10 to the
                    ' right, overlapping the previous column by 10 pixels. dir toggles between 1
                    ' and 0 for each new column, and a column started with dir 0 begins 10 pixels
                    ' higher.
                    If chipCount > 7 Then
                        chipCount = 0
                        curry = 0
                        x += chipWidth - 10
                        dir = 1 - dir
                        If dir = 0 Then curry = -10
                    End If
                Else
                    ' The middle pot gives every denomination used its own column, one full chip
                    ' width apart. For example, the 730 case above produces four side-by-side
                    ' columns.
                    x += chipWidth
                    curry = 0
                    chipCount = 0
                End If

            End If


        Next i

        ' Renders the amount, with an optional pot label, as one bitmap. It is added below the
        ' chips at y=22.
        moneyBMP = stringToBMP(moneyToString(money, currencyUnit), potNumber, isMiddlePot)
        ' Positions the amount under the chip columns: 1 puts it flush left, -1 flush right, and
        ' any other value centres it.
        If alignment = 1 Then
            x = 0
        ElseIf alignment = -1 Then
            x = draw.groupGetCurrentSize.X - moneyBMP.Width
        Else
            x = (draw.groupGetCurrentSize.X - moneyBMP.Width) \ 2
        End If

        draw.groupAdd(moneyBMP, x, 22, 2)
        ' Start drawing
        p = draw.groupFinished()
        ' Anchors the finished object at (xpos, ypos). Alignment -1 uses its right edge, 0 its
        ' centre, and any other value its left edge.
        If alignment = -1 Then
            x = -draw.objectSize(p).Width
        ElseIf alignment = 0 Then
            x = -draw.objectSize(p).Width \ 2
        Else
            x = 0
        End If
        ' The vertical offset lifts the object by its height less 22. The 22 matches the row at
        ' which the amount image was added.
        y = draw.objectSize(p).Height
        draw.objectOffset(p) = New Point(x, -y + 22)
        draw.objectPos(p) = New Point(xpos, ypos)
        draw.objectVisible(p) = True

        Return p


    End Function
    ''' <summary>
    ''' Same as deleteCard: removes one object by handle.
    ''' </summary>
    Public Sub deleteStack(ByVal stackNr As Integer)
        draw.objectDelete(stackNr)
    End Sub
    ''' <summary>
    ''' Removes every object grouped under STACK_TYPE and leaves cards and other sprites alone.
    ''' </summary>
    Public Sub deleteAllStacks()
        draw.objectDeleteType(STACK_TYPE)
    End Sub
    ' *****************************************Header************************************

    Public Sub setHeader(ByVal txt As String)
        ' The image is reloaded from disk on every call, and the one it replaces is disposed. The
        ' panel takes its size from the image and is fixed at (328, 8).
        Dim oldImage As Image = panelHeader.BackgroundImage
        panelHeader.BackgroundImage = Bitmap.FromFile(imageFolderPath & "infobox.bmp")
        If oldImage IsNot Nothing Then oldImage.Dispose()
        txtHeader.Text = txt
        panelHeader.Width = panelHeader.BackgroundImage.Width
        panelHeader.Height = panelHeader.BackgroundImage.Height
        panelHeader.Location = New Point(328, 8)
        ' The label fills the panel but starts 5 pixels down, so its text clears the top of the
        ' image.
        txtHeader.Width = panelHeader.Width
        txtHeader.Height = panelHeader.Height
        txtHeader.Location = New Point(0, 5)

        panelHeader.Visible = True
    End Sub

    ''' <summary>
    ''' Only hides the panel. Its background and text stay until the next setHeader.
    ''' </summary>
    Public Sub deleteHeader()
        panelHeader.Visible = False
    End Sub


    ' ********************************************************************

    Public Sub drawNameBox(ByVal pIdx As Integer, _
                                             ByVal Name As String, _
                                             ByVal money As String, _
                                             ByVal xpos As Int32, ByVal ypos As Int32)

        'pIdx = Seat no and Object
        ' ********************************************************************

        ' Set texts
        txtPlayerName(pIdx).Text = Name
        ' A new box always starts with an empty action line. The colours set by earlier state
        ' calls are not reset here.
        txtPlayerMoney(pIdx).Text = money
        txtPlayerAction(pIdx).Text = ""

        'Set location
        panelNameBox(pIdx).Location = New Point(xpos, ypos)
        'Make visible
        panelNameBox(pIdx).Visible = True

    End Sub
    ''' <summary>
    ''' Hides the seat's box. Its text and colours stay, so showing it again reveals the old values
    ''' unless drawNameBox rewrites them.
    ''' </summary>
    Public Sub deleteNameBox(ByVal seat As Integer)
        panelNameBox(seat).Visible = False
    End Sub

    ''' <summary>
    ''' Hides all twelve boxes and leaves their text and colours unchanged.
    ''' </summary>
    Public Sub deleteAllNameBoxes()
        Dim i As Integer

        For i = 0 To 11
            panelNameBox(i).Visible = False
        Next i
    End Sub

    ' *************************************************************
    Public Sub nameBoxSetAction(ByVal pIdx As Integer, ByVal action As String)
        ' Refresh repaints the label at once rather than waiting for the message loop, so the
        ' change shows even while the caller keeps the UI thread busy.
        txtPlayerAction(pIdx).Text = action
        txtPlayerAction(pIdx).Refresh()
    End Sub

    Public Sub nameBoxSetMoney(ByVal pIdx As Integer, ByVal money As String)
        txtPlayerMoney(pIdx).Text = money
        txtPlayerMoney(pIdx).Refresh()
    End Sub

    ''' <summary>
    ''' Changes the inner panel. The outer panel's border colour is left to the hero methods.
    ''' </summary>
    Private Sub nameBoxSetBackColor(ByVal pIdx As Integer, ByVal color As Color)
        panelNameBoxInner(pIdx).BackColor = color
    End Sub

    ''' <summary>
    ''' Marks the seat by its border colour alone. This survives the state colour changes, which
    ''' touch only the inner panel and labels.
    ''' </summary>
    Public Sub nameBoxIsHero(ByVal pidx As Integer)
        panelNameBox(pidx).BackColor = Color.Red
    End Sub
    Public Sub nameBoxIsNotHero(ByVal pidx As Integer)
        panelNameBox(pidx).BackColor = Color.Black
    End Sub

    ''' <summary>
    ''' Applies the playing colour set. The outer panel is refreshed so that the inner panel and all
    ''' three labels repaint together.
    ''' </summary>
    Public Sub nameboxingame(ByVal pIdx As Integer)
        ' Set backgrounds
        nameBoxSetBackColor(pIdx, settings_nameboxplaying_backgroundcolor)
        txtPlayerName(pIdx).ForeColor = settings_nameboxplaying_namecolor
        txtPlayerMoney(pIdx).ForeColor = settings_nameboxplaying_moneycolor
        txtPlayerAction(pIdx).ForeColor = settings_nameboxplaying_actioncolor
        panelNameBox(pIdx).Refresh()

    End Sub


    ''' <summary>
    ''' Applies the out-of-hand colour set, greyed by default, in the same way as nameboxingame.
    ''' </summary>
    Public Sub nameboxOutOfGame(ByVal pIdx As Integer)
        ' Set backgrounds
        nameBoxSetBackColor(pIdx, settings_nameboxout_backgroundcolor)
        txtPlayerName(pIdx).ForeColor = settings_nameboxout_namecolor
        txtPlayerMoney(pIdx).ForeColor = settings_nameboxout_moneycolor
        txtPlayerAction(pIdx).ForeColor = settings_nameboxout_actioncolor
        panelNameBox(pIdx).Refresh()
    End Sub

    ''' <summary>
    ''' Applies the acting colour set, which has a red background by default.
    ''' </summary>
    Public Sub nameboxacting(ByVal pIdx As Integer)
        ' Set backgrounds
        nameBoxSetBackColor(pIdx, settings_nameboxacting_backgroundcolor)
        txtPlayerName(pIdx).ForeColor = settings_nameboxacting_namecolor
        txtPlayerMoney(pIdx).ForeColor = settings_nameboxacting_moneycolor
        txtPlayerAction(pIdx).ForeColor = settings_nameboxacting_actioncolor
        panelNameBox(pIdx).Refresh()
    End Sub

    ''' <summary>
    ''' Uses fixed colours, a gold background with black text, instead of a settings group, so the
    ''' win look cannot be configured.
    ''' </summary>
    Public Sub nameboxWin(ByVal pIdx As Integer)
        ' Set backgrounds
        nameBoxSetBackColor(pIdx, Color.FromArgb(255, 204, 0))
        txtPlayerName(pIdx).ForeColor = Color.Black
        txtPlayerMoney(pIdx).ForeColor = Color.Black
        txtPlayerAction(pIdx).ForeColor = Color.Black
        panelNameBox(pIdx).Refresh()

    End Sub
    '*********************************************************************
    Private Function stringToBMP(ByVal s As String, ByVal potNumber As Int32, _
                                 ByVal isMiddlePot As Boolean) As Drawing.Bitmap
        ' c holds one glyph per character and is filled from index 1 to match Mid's 1-based
        ' positions, so slot 0 stays unused.
        Dim c As Bitmap()
        Dim resPict As Bitmap
        Dim resGraphics As Graphics

        Dim resHeight, resWidth As Int32

        Dim i As Integer
        Dim y As Int32
        Dim x As Int32
        Dim x2 As Int32
        Dim y2 As Int32

        ' Sizes the array to Len(s)+1 slots, indexes 0 to Len(s).
        ReDim c(Len(s))

        x = 0
        y = -1
        ' Total width is the sum of the glyph widths, and height is the tallest glyph. For
        ' example, "$12" is 6+6+6 = 18 wide.
        For i = 1 To Len(s)
            c(i) = charToBmp(Mid(s, i, 1))
            x += c(i).Width

            If c(i).Height > y Then y = c(i).Height


        Next i

        ' These are the bare amount sizes. Adding a pot label enlarges the bitmap in the branch
        ' below.
        resWidth = x
        resHeight = y

        ' A middle-pot label goes to the left of the amount, adding its width plus a 3-pixel gap.
        ' Otherwise it goes above the amount, adding its height plus 2, and the width becomes at
        ' least the label width. A negative potNumber adds no label.
        If potNumber >= 0 Then
            If isMiddlePot Then
                resWidth += potTexts(potNumber).Width + 3
            Else
                resHeight += potTexts(potNumber).Height + 2
                If potTexts(potNumber).Width > resWidth Then resWidth = potTexts(potNumber).Width

            End If
        End If

        ' The bitmap is premultiplied 32-bit and starts fully transparent. Only the glyphs and
        ' label are drawn on it.
        resPict = New Bitmap(resWidth, resHeight, Imaging.PixelFormat.Format32bppPArgb)
        resGraphics = Graphics.FromImage(resPict)

        ' Add potsize
        x2 = 0
        y2 = 0
        ' With the 51-pixel label 1 above "$12", the width becomes 51, and the label is drawn at
        ' x=0 because 51 is not less than 51.
        If potNumber >= 0 Then
            If isMiddlePot Then 'Pot number to left
                resGraphics.DrawImage(potTexts(potNumber), _
                                      New Rectangle(x2, _
                                                    y2, _
                                                    potTexts(potNumber).Width, _
                                                    potTexts(potNumber).Height), _
                                        New Rectangle(0, _
                                                      0, _
                                                      potTexts(potNumber).Width, _
                                                      potTexts(potNumber).Height), _
                                        GraphicsUnit.Pixel)
                ' The amount starts after the label and its 3-pixel gap. With label 1 this is
                ' x=54.
                x2 = potTexts(potNumber).Width + 3
            Else 'Pot number centered above
                x2 = 0
                If potTexts(potNumber).Width < resWidth Then _
                    x2 = (resWidth - potTexts(potNumber).Width) \ 2
                ' The label is centred horizontally when it is narrower than the amount.
                resGraphics.DrawImage(potTexts(potNumber), _
                                      New Rectangle(x2, _
                                                    y2, _
                                                    potTexts(potNumber).Width, _
                                                    potTexts(potNumber).Height), _
                                        New Rectangle(0, _
                                                      0, _
                                                      potTexts(potNumber).Width, _
                                                      potTexts(potNumber).Height), _
                                        GraphicsUnit.Pixel)
                x2 = 0
                ' The amount then starts on the line below the label, 2 pixels under it.
                y2 = potTexts(potNumber).Height + 2
            End If
        End If

        ' Centres the amount under a wider label. For "$12" under label 1, x2 = (51-18)\2 = 16.
        ' Without a label, x2 stays 0 and the amount fills the bitmap.
        If potNumber >= 0 And Not isMiddlePot Then
            If x < resWidth Then _
                x2 = (resWidth - x) \ 2
        End If
        ' Glyphs are copied at their own size, one after another, left to right from x2.
        For i = 1 To Len(s)
            resGraphics.DrawImage(c(i), _
                                  New Rectangle(x2, _
                                                y2, _
                                                c(i).Width, _
                                                c(i).Height), _
                                    New Rectangle(0, _
                                                  0, _
                                                  c(i).Width, _
                                                  c(i).Height), _
                                    GraphicsUnit.Pixel)
            x2 += c(i).Width

        Next i
        resGraphics.Dispose()


        Return resPict


    End Function

    ''' <summary>
    ''' Maps one character to its glyph. Any character that is not a currency sign, dot or digit is
    ''' drawn as a dot, so nothing is skipped.
    ''' </summary>
    Private Function charToBmp(ByVal b As String) As Bitmap

        If b = "$" Then Return dollarBMP
        If b = "£" Then Return poundBMP
        If b = "€" Then Return euroBMP
        If b = "." Then Return dotBMP
        ' The digit character is implicitly converted to its numeric value, which is used as the
        ' array index. For example, "7" selects digitsBMP(7).
        If b >= "0" And b <= "9" Then Return digitsBMP(b)

        ' Fallback for unrecognised characters, including any currency symbol that has no glyph
        ' here.
        Return dotBMP


    End Function

    ''' <summary>
    ''' Formats an amount in hundredths as the currency prefix, the whole units and, only when not
    ''' zero, two decimal digits. For example, 12345 gives "$123.45", 1205 gives "$12.05", and 1200
    ''' gives "$12".
    ''' </summary>
    Public Function moneyToString(money As Int64, currencyUnit As String) As String
        Dim cents As String

        ' Int rounds the Double quotient down, and Trim removes the leading space that Str puts
        ' before non-negative numbers.
        Dim res As String = currencyUnit & Trim(Str(Int(money / 100)))
        ' The "00" prefix followed by Right(…, 2) pads the remainder to two digits. For example, a
        ' remainder of 5 becomes "005", then "05".
        cents = Right("00" & Trim(Str(money - (Int(money / 100) * 100))), 2)
        ' Whole amounts drop the decimal part entirely.
        If cents <> "00" Then
            res = res & "." & cents

        End If

        Return res

    End Function

    ' ********************************************************************************************
    ' SAVE RESTORE SCREENS *********************************************************************
    Public Sub clearSavedScreens()
        ' Clears the engine's saved states and this class's snapshots together. Keeping them in
        ' step means every stored objectsSavedIdx still refers to an existing engine state.
        draw.clearSavedScreens()
        savedScreens.Clear()
    End Sub

    ''' <summary>
    ''' One snapshot of all twelve name boxes' text and colours. Visibility and location are not
    ''' recorded.
    ''' </summary>
    Private Class savedDataType
        Public nameBox_name(11) As String
        Public nameBox_action(11) As String
        Public nameBox_money(11) As String
        Public nameBox_nameColor(11) As Color
        Public nameBox_actionColor(11) As Color
        Public nameBox_moneyColor(11) As Color
        Public nameBox_borderColor(11) As Color
        Public nameBox_backColor(11) As Color
        ''' <summary>
        ''' Index returned by the engine's saveScreen. showSavedScreen hands it back to restore the
        ''' sprites from the same moment.
        ''' </summary>
        Public objectsSavedIdx As Integer
    End Class


    ''' <summary>
    ''' Captures the name boxes and the engine state as one numbered screen, and returns its 1-based
    ''' number for showSavedScreen.
    ''' </summary>
    Public Function saveScreen() As Integer
        ' *************************************************************************
        ' save other data from this class
        Dim savedData As New savedDataType
        Dim i

        ' Loops over all twelve seats, whether their boxes are shown or not.
        For i = 0 To UBound(panelNameBox)
            savedData.nameBox_name(i) = txtPlayerName(i).Text
            savedData.nameBox_money(i) = txtPlayerMoney(i).Text
            savedData.nameBox_action(i) = txtPlayerAction(i).Text
            savedData.nameBox_backColor(i) = panelNameBoxInner(i).BackColor
            savedData.nameBox_borderColor(i) = panelNameBox(i).BackColor
            savedData.nameBox_nameColor(i) = txtPlayerName(i).ForeColor
            savedData.nameBox_moneyColor(i) = txtPlayerMoney(i).ForeColor
            savedData.nameBox_actionColor(i) = txtPlayerAction(i).ForeColor

        Next i
        ' *************************************************************************
        ' Save graphics
        savedData.objectsSavedIdx = draw.saveScreen

        ' Added at the end of the Collection, so its 1-based position equals the new count
        ' returned below.
        savedScreens.Add(savedData)
        Return savedScreens.Count

    End Function

    ''' <summary>
    ''' Restores a numbered screen. It returns False without changing anything when the number is
    ''' outside 1 to the number of saved screens.
    ''' </summary>
    Public Function showSavedScreen(ByVal screenNum As Integer) As Boolean
        ' Rejects 0, negatives and numbers beyond the last saved screen before any indexing.
        If screenNum < 1 Or screenNum > savedScreens.Count Then Return False

        Dim i As Integer

        ' Writes back text and colours only. Which boxes are visible, and where they sit, stay as
        ' they are now.
        For i = 0 To UBound(panelNameBox)
            txtPlayerName(i).Text = savedScreens(screenNum).nameBox_name(i)
            txtPlayerMoney(i).Text = savedScreens(screenNum).nameBox_money(i)
            txtPlayerAction(i).Text = savedScreens(screenNum).nameBox_action(i)
            panelNameBoxInner(i).BackColor = savedScreens(screenNum).nameBox_backColor(i)
            panelNameBox(i).BackColor = savedScreens(screenNum).nameBox_borderColor(i)
            txtPlayerName(i).ForeColor = savedScreens(screenNum).nameBox_nameColor(i)
            txtPlayerMoney(i).ForeColor = savedScreens(screenNum).nameBox_moneyColor(i)
            txtPlayerAction(i).ForeColor = savedScreens(screenNum).nameBox_actionColor(i)

        Next i

        ' Restores the sprites after the name boxes, using the engine index stored with this
        ' snapshot.
        draw.showSavedScreen(savedScreens(screenNum).objectsSavedIdx)
        Return True

    End Function

End Class
