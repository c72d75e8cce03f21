Imports System.Reflection
Imports Xunit

''' <summary>
''' The rules that the table rests on: the best hand of the cards dealt, and the drawing engine's
''' moves and saved screens.
''' </summary>
Public Class TableTests

    ' Card numbers: the suit times 13 plus the rank, Two (0) to Ace (12).
    Const HEARTS As Integer = 0, DIAMONDS As Integer = 13, SPADES As Integer = 26, CLUBS As Integer = 39

    <Fact>
    Public Sub bestHandsAndTheirNames()
        ' Six hearts: the flush of the five highest, A K 9 8 4, not the first Ace-high flush found.
        Dim used(6) As Boolean
        Dim txt As String = ""
        ClassLibrary1.bestHand.bestHiOutOfSeven(HEARTS + 12, HEARTS + 1, HEARTS + 2, HEARTS + 6, HEARTS + 7, HEARTS + 11, CLUBS + 0,
                                                used(0), used(1), used(2), used(3), used(4), used(5), used(6), txt)
        Assert.Equal({True, False, True, True, True, True, False}, used)
        Assert.Equal("Flush, Ace high", txt)

        Dim evaluate As New ClassLibrary1.clsEvaluateHands
        Assert.Equal("Straight, Nine to King", evaluate.handToText(HEARTS + 8, DIAMONDS + 7, SPADES + 10, CLUBS + 9, HEARTS + 11))

        ' Omaha: two of the four hole cards and three of the five on the board. High: Ah Kh with
        ' Qh Jh Th. Low: A 2 with 3 4 5, the best low, though a straight.
        Dim omaha As Object() = {HEARTS + 12, HEARTS + 11, CLUBS + 0, DIAMONDS + 1, HEARTS + 10, HEARTS + 9, HEARTS + 8, SPADES + 0, SPADES + 1,
                                 False, False, False, False, False, False, False, False, False, ""}
        GetType(ClassLibrary1.bestHand).GetMethod("bestOmahaHiOutOfNine", BindingFlags.NonPublic Or BindingFlags.Static).Invoke(Nothing, omaha)
        Assert.Equal({True, True, False, False, True, True, True, False, False}, omaha.Skip(9).Take(9).Cast(Of Boolean))
        Assert.Equal("Royal Flush", omaha(18))
        omaha = {HEARTS + 12, DIAMONDS + 0, CLUBS + 11, SPADES + 11, HEARTS + 1, DIAMONDS + 2, SPADES + 3, CLUBS + 10, CLUBS + 9,
                 False, False, False, False, False, False, False, False, False}
        GetType(ClassLibrary1.bestHand).GetMethod("bestOmahaLowOutOfNine", BindingFlags.NonPublic Or BindingFlags.Static).Invoke(Nothing, omaha)
        Assert.Equal({True, True, False, False, True, True, True, False, False}, omaha.Skip(9).Cast(Of Boolean))
    End Sub

    <Fact>
    Public Sub objectsMoveToTheirTargetsAndSavedScreensStay()
        onUi(Sub()
                 Dim canvas As New PictureBox With {.Width = 200, .Height = 120}
                 canvas.CreateControl()
                 Dim draw As New quickDraw.clsQuickDraw
                 draw.setCanvas(canvas)
                 ' A red square; its top-left pixel is the transparent colour.
                 Dim square As New Bitmap(10, 10)
                 Graphics.FromImage(square).Clear(Color.Red)
                 square.SetPixel(0, 0, Color.Magenta)
                 Dim handle As Integer = draw.newObject(square, 1)
                 draw.objectVisible(handle) = True

                 ' Moved before any animateInit, then by less than a pixel a step.
                 draw.animateAddObject(handle, 50, 20)
                 draw.animateNow()
                 Assert.Equal(New Point(50, 20), draw.objectPos(handle))
                 draw.animateInit()
                 draw.animateAddObject(handle, 53, 20)
                 draw.animateNow()
                 Assert.Equal(New Point(53, 20), draw.objectPos(handle))

                 ' Raised by 20: the steps go from where it is drawn to where it will be drawn. Zero
                 ' steps take the default of ten.
                 draw.objectOffset(handle) = New Point(0, -20)
                 draw.animateInit(100, 0)
                 draw.animateAddObject(handle, 53, 100)
                 Dim moves As Collection = CType(GetType(quickDraw.clsQuickDraw).GetField("ani", BindingFlags.NonPublic Or BindingFlags.Instance).GetValue(draw), Collection)
                 Assert.Equal(8, moves(1).ystep)
                 draw.animateNow()
                 Assert.Equal(New Point(53, 100), draw.objectPos(handle))

                 ' A saved screen is shown again after every object has been deleted.
                 Assert.Equal(1, draw.saveScreen())
                 draw.objectDeleteAll()
                 Assert.True(draw.showSavedScreen(1))
                 Assert.Equal(Color.Red.ToArgb, CType(canvas.Image, Bitmap).GetPixel(58, 85).ToArgb)
             End Sub)
    End Sub
End Class
