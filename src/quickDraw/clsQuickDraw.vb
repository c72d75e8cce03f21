' Composites layered, colour-keyed sprites onto a PictureBox through three bitmaps: a background,
' a stage that is the PictureBox image, and a scratch stage used for animation. Objects live in a
' Collection ordered by layer and keyed by their integer handle as a string. Every change funnels
' through redrawArea, which restores the background, repaints the objects that overlap the area
' and copies the area to the screen. freeze and release batch those screen copies into one
' rectangle. Saved screens keep shallow snapshots of the object list that share bitmaps with the
' live objects. setCanvas must run before any drawing call.
Imports System.Drawing.Bitmap

Public Class clsQuickDraw

    ''' <summary>
    ''' Per-object state; the same shape is reused for the copies kept in saved screens.
    ''' </summary>
    Protected Class objectData
        Public objGraphics As Bitmap = Nothing
        Public layer As Integer = 0
        Public xSet As Integer = 0
        Public ySet As Integer = 0
        Public xOffset As Integer = 0
        Public yOffset As Integer = 0
        ''' <summary>
        ''' Drawn position, always xSet + xOffset (and ySet + yOffset); drawing, hit testing and
        ''' animation read these fields, not xSet/ySet.
        ''' </summary>
        Public x As Integer = 0
        Public y As Integer = 0
        Public xSize As Integer = 0
        Public ySize As Integer = 0
        Public visible As Boolean = False
        Public objType As Integer = 0
        ''' <summary>
        ''' The handle returned to callers; the collection key is CStr of this value.
        ''' </summary>
        Public key As Integer
    End Class
    ''' <summary>
    ''' Incremented before each use, so the first handle given out is 2 and -1 can never be a valid
    ''' handle.
    ''' </summary>
    Private objCount As Integer = 1
    Private pbCanvas As Windows.Forms.PictureBox
    Private graphicCanvas As Drawing.Graphics
    ''' <summary>
    ''' bmpStage is the same bitmap as the PictureBox Image, so a control repaint shows exactly what
    ''' was composed here.
    ''' </summary>
    Private graphicStage As Drawing.Graphics
    Private bmpStage As Drawing.Bitmap
    ''' <summary>
    ''' Kept apart from the stage so any rectangle can be restored before objects are repainted over
    ''' it.
    ''' </summary>
    Private bmpBackground As Drawing.Bitmap
    Private graphicBackground As Drawing.Graphics
    ''' <summary>
    ''' Frame buffer for animateNow: moving sprites are laid over stage pixels here and copied
    ''' straight to the screen.
    ''' </summary>
    Private bmpAniStage As Drawing.Bitmap
    Private graphicAniStage As Drawing.Graphics
    Private objects As New Collection
    ''' <summary>
    ''' Nesting depth of freeze calls; while above zero, screen copies only widen the freezeArea
    ''' bounds.
    ''' </summary>
    Private ifreeze As Integer = 0
    ''' <summary>
    ''' Bounds of the pending screen update; x2 and y2 are exclusive right and bottom edges.
    ''' </summary>
    Private freezeArea_x1 As Integer
    Private freezeArea_x2 As Integer
    Private freezeArea_y1 As Integer
    Private freezeArea_y2 As Integer
    Private bmpBuilder As New clsBmpBuilder
    Private groupLayer As Integer
    Private groupType As Integer

    ''' <summary>
    ''' Creates the stage, background and animation bitmaps at the control's current size; a later
    ''' resize of the control is not picked up unless this runs again. graphicCanvas draws onto the
    ''' control surface directly, bypassing its Paint cycle.
    ''' </summary>
    Public Sub setCanvas(ByVal canvas As Windows.Forms.PictureBox)
        pbCanvas = canvas
        canvas.Image = New Bitmap(canvas.Width, canvas.Height, Drawing.Imaging.PixelFormat.Format32bppPArgb)
        canvas.Refresh()
        bmpStage = canvas.Image
        graphicStage = Drawing.Graphics.FromImage(canvas.Image)
        graphicCanvas = canvas.CreateGraphics
        bmpAniStage = New Bitmap(canvas.Width, canvas.Height, Drawing.Imaging.PixelFormat.Format32bppPArgb)
        graphicAniStage = Drawing.Graphics.FromImage(bmpAniStage)
        bmpBackground = New Bitmap(canvas.Width, canvas.Height, Drawing.Imaging.PixelFormat.Format32bppPArgb)
        graphicBackground = Drawing.Graphics.FromImage(bmpBackground)
    End Sub

    ''' <summary>
    ''' Filling with black first clears the old background and leaves black wherever img is
    ''' transparent or smaller than the canvas. Refresh repaints from the PictureBox image, so this
    ''' call ignores freeze.
    ''' </summary>
    Public Sub setBackground(ByVal img As Drawing.Image)
        If graphicBackground Is Nothing Then Exit Sub
        graphicBackground.FillRectangle(Drawing.Brushes.Black, 0, 0, bmpBackground.Width, bmpBackground.Height)
        graphicStage.FillRectangle(Drawing.Brushes.Black, 0, 0, pbCanvas.Width, pbCanvas.Height)
        graphicBackground.DrawImageUnscaled(img, 0, 0)
        graphicStage.DrawImageUnscaled(img, 0, 0)
        drawAllImagesOnStage(New Drawing.Rectangle(0, 0, bmpStage.Width, bmpStage.Height))
        pbCanvas.Refresh()
    End Sub

    ''' <summary>
    ''' New objects start hidden at (0,0); the caller positions them and then sets objectVisible.
    ''' The image is copied, so the caller keeps ownership of ImageSent.
    ''' </summary>
    Public Function newObject(ByVal ImageSent As Drawing.Image, ByVal layer As Integer, Optional ByVal objType As Integer = -1) As Integer
        Dim i As Integer
        Dim obj As objectData
        Dim tmp As New Bitmap(ImageSent.Width, ImageSent.Height, Drawing.Imaging.PixelFormat.Format32bppPArgb)
        Dim gr As Drawing.Graphics = Drawing.Graphics.FromImage(tmp)

        Dim bc As Drawing.Color
        gr.DrawImage(ImageSent, New Drawing.Rectangle(0, 0, ImageSent.Width, ImageSent.Height), 0, 0, ImageSent.Width, ImageSent.Height, Drawing.GraphicsUnit.Pixel)
        ' Colour key: when the top-left pixel is fully opaque, every pixel of that exact colour
        ' becomes transparent. A top-left pixel that already has any transparency leaves the image
        ' unchanged.
        bc = tmp.GetPixel(0, 0)
        If bc.A = 255 Then tmp.MakeTransparent(bc)

        obj = New objectData()
        objCount = objCount + 1
        obj.visible = False
        obj.objGraphics = tmp
        obj.xSize = tmp.Width
        obj.ySize = tmp.Height
        obj.layer = layer
        obj.objType = objType
        obj.xOffset = 0
        obj.yOffset = 0
        obj.key = objCount
        gr.Dispose()

        ' Inserts before the first object with a higher layer, so equal layers keep insertion
        ' order and later ones draw on top. Example: layers [1,1,3] and a new layer-2 object give
        ' [1,1,2,3].
        For i = 1 To objects.Count
            If objects.Item(i).layer > layer Then
                objects.Add(obj, CStr(objCount), i)
                Return objCount
            End If
        Next

        objects.Add(obj, Trim(CStr(objCount)))
        Return objCount
    End Function

    ''' <summary>
    ''' The getter raises the Collection's missing-key error for an unknown handle; the setter
    ''' silently ignores it.
    ''' </summary>
    Default Public Property objectImage(ByVal handle As Integer) As Bitmap
        Get
            Dim key As String = CStr(handle)
            Return objects.Item(key).objGraphics
        End Get
        Set(ByVal Value As Bitmap)
            Dim key As String = CStr(handle)
            If objects.Contains(key) = False Then Exit Property
            With objects.Item(key)
                Dim oldWidth As Integer
                Dim oldHeight As Integer
                Dim bc As Drawing.Color

                ' Despite the names, these hold the larger of the old and new sizes, so the redraw
                ' erases the old image and paints the new one in a single pass.
                oldWidth = Value.Width
                If oldWidth < .xSize Then oldWidth = .xSize
                oldHeight = Value.Height
                If oldHeight < .ySize Then oldHeight = .ySize
                bc = Value.GetPixel(0, 0)
                ' MakeTransparent alters the caller's bitmap in place, and that same bitmap object
                ' is stored rather than a copy.
                If bc.A = 255 Then Value.MakeTransparent(bc)

                .objGraphics = Value
                .xSize = Value.Width
                .ySize = Value.Height
                If .visible = True Then redrawArea(.x, .y, oldWidth, oldHeight)
            End With
        End Set
    End Property

    Public Property objectOffset(ByVal handle As Integer) As Drawing.Point
        Get
            Dim key As String = CStr(handle)
            Return New Drawing.Point(objects.Item(key).xOffset, objects.Item(key).yOffset)
        End Get
        Set(ByVal Value As Drawing.Point)
            Dim key As String = CStr(handle)
            Dim area As Drawing.Rectangle
            If objects.Contains(key) = False Then Exit Property
            With objects.Item(key)
                If .xoffset = Value.X And .yoffset = Value.Y Then Exit Property
                ' Union of the old and new drawn positions, so the redraw erases the old spot and
                ' paints the new one together.
                area = getRectangle(.x, .y, .xSet + Value.X, .ySet + Value.Y, .xSize, .ySize)
                .xOffset = Value.X
                .yOffset = Value.Y
                .x = .xSet + .xOffset
                .y = .ySet + .yOffset
                If .visible = True Then redrawArea(area.Left, area.Top, area.Width, area.Height)
            End With
        End Set
    End Property

    Public Property objectPos(ByVal handle As Integer) As Drawing.Point
        Get
            Dim key As String = CStr(handle)
            Return New Drawing.Point(objects.Item(key).xSet, objects.Item(key).ySet)
        End Get
        Set(ByVal Value As Drawing.Point)
            Dim x1 As Integer
            Dim y1 As Integer
            Dim key As String = CStr(handle)
            Dim area As Drawing.Rectangle
            If objects.Contains(key) = False Then Exit Property
            With objects.Item(key)
                ' An unchanged position returns early, with no redraw.
                If .xset = Value.X And .yset = Value.Y Then Exit Property
                x1 = .x
                y1 = .y
                .xSet = Value.X
                .ySet = Value.Y
                .x = .xSet + .xOffset
                .y = .ySet + .yOffset
                If objects.Item(key).visible = True Then
                    area = getRectangle(x1, y1, .x, .y, .xSize, .ySize)
                    redrawArea(area.Left, area.Top, area.Width, area.Height)
                End If
            End With
        End Set
    End Property

    Public ReadOnly Property objectSize(ByVal handle As Integer) As Drawing.Size
        Get
            Dim key As String = CStr(handle)
            Return New Drawing.Size(objects.Item(key).xSize, objects.Item(key).ySize)
        End Get
    End Property

    ''' <summary>
    ''' The object is hidden and its area redrawn before removal, so it vanishes from the screen;
    ''' its bitmap is not disposed here.
    ''' </summary>
    Public Sub objectDelete(ByVal handle As Integer)
        Dim key As String = CStr(handle)
        If objects.Contains(key) = False Then Exit Sub
        With objects.Item(key)
            If .visible = True Then
                .visible = False
                redrawArea(.x, .y, .xSize, .ySize)
            End If
        End With
        objects.Remove(key)
    End Sub

    Public Sub objectDeleteType(ByVal objType As Integer)
        Dim i As Integer
        If objects.Count = 0 Then Exit Sub
        freeze()
        ' Walking backwards keeps the remaining indexes valid after Remove. freeze makes all the
        ' erasures reach the screen as one rectangle at release.
        For i = objects.Count To 1 Step -1
            With objects.Item(i)
                If .objType = objType AndAlso .visible = True Then
                    .visible = False
                    redrawArea(.x, .y, .xSize, .ySize)
                    objects.Remove(i)
                End If
            End With
        Next
        release()
    End Sub

    Public Property objectVisible(ByVal handle As Integer) As Boolean
        Get
            Dim key As String = CStr(handle)
            If objects.Contains(key) = False Then Return False
            Return objects.Item(key).visible
        End Get
        Set(ByVal Value As Boolean)
            Dim key As String = CStr(handle)
            If objects.Contains(key) = False Then Exit Property
            With objects.Item(key)
                If .visible = Value Then Exit Property
                .visible = Value
                ' The same rectangle serves both cases: showing paints the object, hiding lets the
                ' background and lower objects show through.
                redrawArea(.x, .y, .xSize, .ySize)
            End With
        End Set
    End Property

    Public Sub objectDeleteAll()
        Dim i As Integer

        If objects.Count = 0 Then Exit Sub
        ' Resets the whole stage to the background; no other object remains to draw.
        graphicStage.DrawImageUnscaled(bmpBackground, 0, 0)
        pbCanvas.Refresh()
        ' A bitmap that a saved screen still holds is left to it.
        For i = 1 To objects.Count
            If Not isInSavedScreen(objects.Item(i)) Then objects.Item(i).objGraphics.Dispose()
        Next
        objects.Clear()
    End Sub

    Public Sub redrawCanvas()
        redrawArea(0, 0, bmpStage.Width, bmpStage.Height)
    End Sub

    ''' <summary>
    ''' The core repaint: background, then visible objects, then screen, all limited to one
    ''' rectangle.
    ''' </summary>
    Private Sub redrawArea(ByVal x As Integer, ByVal y As Integer, ByVal width As Integer, ByVal height As Integer)
        Dim r As New Drawing.Rectangle(x, y, width, height)
        backgroundTostage(r)
        drawAllImagesOnStage(r)
        stageToCanvas(r)
    End Sub

    Private Sub backgroundTostage(ByRef area As Drawing.Rectangle)
        graphicStage.DrawImage(bmpBackground, area, area, Drawing.GraphicsUnit.Pixel)
    End Sub

    ''' <summary>
    ''' Collection order is layer order, so later objects overdraw earlier ones.
    ''' </summary>
    Private Sub drawAllImagesOnStage(ByRef area As Drawing.Rectangle)
        Dim i As Integer
        Dim targetRect As Drawing.Rectangle
        Dim x1 As Integer
        Dim y1 As Integer
        Dim x2 As Integer
        Dim y2 As Integer
        Dim xs As Integer
        Dim ys As Integer

        For i = 1 To objects.Count
            With objects.Item(i)
                If .visible = False Then GoTo nextObj
                ' Strict comparisons mean an object that only touches the area's edge is still
                ' processed, with a zero or negative clipped size.
                If .x > area.Left + area.Width Then GoTo nextObj
                If .y > area.Top + area.Height Then GoTo nextObj
                If .x + .xSize < area.Left Then GoTo nextObj
                If .y + .ySize < area.Top Then GoTo nextObj

                x1 = .x
                y1 = .y
                x2 = .xSize
                y2 = .ySize
                xs = 0
                ys = 0
                ' Clips source and target together. Example: x=5, xSize=20, area Left=10, Width=10
                ' gives xs=5, x2=15, x1=10, then x2 is cut to 10, so source columns 5–14 land on
                ' canvas columns 10–19.
                If x1 < area.Left Then
                    xs = area.Left - x1
                    x2 -= xs
                    x1 = area.Left
                End If
                If y1 < area.Top Then
                    ys = area.Top - y1
                    y2 -= ys
                    y1 = area.Top
                End If
                If x1 + x2 > area.Left + area.Width Then
                    x2 = area.Left + area.Width - x1
                End If
                If y1 + y2 > area.Top + area.Height Then
                    y2 = area.Top + area.Height - y1
                End If
                targetRect = New Drawing.Rectangle(x1, y1, x2, y2)
                graphicStage.DrawImage(.objGraphics, targetRect, xs, ys, x2, y2, Drawing.GraphicsUnit.Pixel)
            End With
nextObj:
        Next
    End Sub

    ''' <summary>
    ''' When not frozen, copies the area from the stage straight onto the control surface.
    ''' </summary>
    Private Sub stageToCanvas(ByRef area As Drawing.Rectangle)
        If ifreeze > 0 Then
            If freezeArea_x1 > area.Left Then freezeArea_x1 = area.Left
            If freezeArea_y1 > area.Top Then freezeArea_y1 = area.Top
            If freezeArea_x2 < area.Left + area.Width Then freezeArea_x2 = area.Left + area.Width
            If freezeArea_y2 < area.Top + area.Height Then freezeArea_y2 = area.Top + area.Height
        Else
            graphicCanvas.DrawImage(bmpStage, area, area, Drawing.GraphicsUnit.Pixel)
        End If
    End Sub

    ''' <summary>
    ''' Only the outermost freeze resets the bounds, inverted so the first recorded area replaces
    ''' them.
    ''' </summary>
    Public Sub freeze()
        ifreeze += 1
        If ifreeze = 1 Then
            freezeArea_x1 = 9999999
            freezeArea_x2 = -9999999
            freezeArea_y1 = 9999999
            freezeArea_y2 = -9999999
        End If
    End Sub

    Public Sub release()
        Dim width As Integer
        Dim height As Integer

        ifreeze -= 1
        If ifreeze <= 0 Then
            ifreeze = 0
            width = freezeArea_x2 - freezeArea_x1
            height = freezeArea_y2 - freezeArea_y1
            ' Negative width or height means nothing changed while frozen. An unmatched release
            ' clamps the depth at zero and re-copies whatever bounds were last recorded.
            If width < 0 Or height < 0 Then Exit Sub
            stageToCanvas(New Drawing.Rectangle(freezeArea_x1, freezeArea_y1, width, height))
        End If
    End Sub

    Public Function getObjectAtPos(ByVal xPos As Integer, ByVal yPos As Integer) As Integer
        Dim i As Integer
        ' Searches from the end, so the topmost layer wins; edges are inclusive and -1 means no
        ' visible object at that point.
        For i = objects.Count To 1 Step -1
            With objects.Item(i)
                If .visible = False Then GoTo nextObj
                If .x > xPos Then GoTo nextObj
                If .y > yPos Then GoTo nextObj
                If .x + .xSize < xPos Then GoTo nextObj
                If .y + .ySize < yPos Then GoTo nextObj
                Return .key
            End With
nextObj:
        Next
        Return -1
    End Function

    Private Function abs(ByVal i As Integer) As Integer
        If i < 0 Then
            Return -i
        Else
            Return i
        End If
    End Function

    ''' <summary>
    ''' Smallest rectangle covering a width×height box at both (x1,y1) and (x2,y2). Example: (10,10)
    ''' to (30,5) with size 20×15 gives left 10, width 30-10+20=40, top 5, height 10-5+15=20.
    ''' </summary>
    Private Function getRectangle(ByVal x1 As Integer, ByVal y1 As Integer, ByVal x2 As Integer, ByVal y2 As Integer, ByVal width As Integer, ByVal height As Integer) As Drawing.Rectangle
        Dim x1_ As Integer
        Dim y1_ As Integer
        Dim width_ As Integer
        Dim height_ As Integer

        If x1 < x2 Then
            x1_ = x1
            width_ = x2 - x1 + width
        Else
            x1_ = x2
            width_ = x1 - x2 + width
        End If

        If y1 < y2 Then
            y1_ = y1
            height_ = y2 - y1 + height
        Else
            y1_ = y2
            height_ = y1 - y2 + height
        End If

        Return New Drawing.Rectangle(x1_, y1_, width_, height_)
    End Function

    ''' <summary>
    ''' Starts a composite object: newGroup, then any groupAdd calls, then groupFinished. The layer
    ''' and type are held until groupFinished.
    ''' </summary>
    Public Sub newGroup(ByVal layer As Integer, Optional ByVal objType As Integer = -1)
        bmpBuilder.newGroup()
        groupLayer = layer
        groupType = objType
    End Sub

    Public Sub groupAdd(ByVal img As Drawing.Image, ByVal x As Integer, ByVal y As Integer, ByVal layer As Integer)
        bmpBuilder.groupAdd(img, x, y, layer)
    End Sub

    Public Function groupGetCurrentSize() As Drawing.Point
        Return bmpBuilder.getCurrentGroupSize
    End Function

    ''' <summary>
    ''' The built bitmap goes through newObject, so it gets the same colour key and layer insertion
    ''' as any other object.
    ''' </summary>
    Public Function groupFinished() As Integer
        Return newObject(bmpBuilder.groupFinished(), groupLayer, groupType)
    End Function

    '---------------------------------------Animation--------------------------------------
    Protected Class aniData
        ''' <summary>
        ''' One queued move. xpos/ypos and the targets are drawn coordinates that include the
        ''' object's offset; xlast/ylast hold the previous frame's position.
        ''' </summary>
        Public objectKey As String
        Public xstep As Integer
        Public ystep As Integer
        Public xpos As Integer
        Public ypos As Integer
        Public xtarget As Integer
        Public ytarget As Integer
        Public objTop As Integer
        Public xlast As Integer
        Public ylast As Integer
    End Class

    Private mvartotalTime As Integer
    Private mvarnumofSteps As Integer = 10
    Private ani As New Collection

    ''' <summary>
    ''' A negative argument takes the default, as does zero steps, and any queued moves are
    ''' discarded.
    ''' </summary>
    Public Sub animateInit(Optional ByVal totalTime As Integer = -1, Optional ByVal numOfSteps As Integer = -1)
        If totalTime < 0 Then totalTime = 100
        mvartotalTime = totalTime
        If numOfSteps < 1 Then numOfSteps = 10
        mvarnumofSteps = numOfSteps
        ani.Clear()
    End Sub

    Public Sub animateAddObject(ByVal handle As Integer, ByVal xTarget As Integer, ByVal yTarget As Integer)
        Dim key As String = CStr(handle)
        Dim lAni As aniData
        If objects.Contains(key) = False Then Exit Sub
        lAni = New aniData
        With lAni
            ' Integer assignment rounds the quotient to even. For example, 25 px over 10 steps
            ' gives 2.5, which becomes 2, and 5 px over 10 steps gives 0.5, which becomes 0. The
            ' drawn position x already holds the offset, so it is added to the target here too.
            .xstep = (xTarget + objects.Item(key).xOffset - objects.Item(key).x) / mvarnumofSteps
            .ystep = (yTarget + objects.Item(key).yOffset - objects.Item(key).y) / mvarnumofSteps
            .xpos = objects.Item(key).x
            .ypos = objects.Item(key).y
            .xtarget = xTarget + objects.Item(key).xOffset
            .ytarget = yTarget + objects.Item(key).yOffset
            .objectKey = key
        End With

        ' An object already at its target is not queued. A move shorter than one pixel a step is
        ' queued with zero steps, and the last step puts it on its target.
        If lAni.xtarget = lAni.xpos And lAni.ytarget = lAni.ypos Then Exit Sub
        ani.Add(lAni)
    End Sub

    Public Sub animateAddLinkedObject(ByVal handle As Integer)
        Dim key As String = CStr(handle)
        Dim lAni As aniData
        If objects.Contains(key) = False Then Exit Sub
        lAni = New aniData
        With lAni
            ' Copies the step and target shift of the most recently queued move, so this object
            ' keeps its distance to that leader. Example: leader (100,50)→(200,50) and this object
            ' at (120,70) give target (220,70). At least one move must already be queued.
            .xstep = ani.Item(ani.Count).xstep
            .ystep = ani.Item(ani.Count).ystep
            .xpos = objects.Item(key).x
            .ypos = objects.Item(key).y
            .xtarget = ani.Item(ani.Count).xtarget + .xpos - ani.Item(ani.Count).xpos
            .ytarget = ani.Item(ani.Count).ytarget + .ypos - ani.Item(ani.Count).ypos
            .objectKey = key
        End With
        ani.Add(lAni)
    End Sub

    ''' <summary>
    ''' Animated objects are drawn over everything else regardless of layer, then committed to their
    ''' targets.
    ''' </summary>
    Public Sub animateNow()
        Dim i As Integer
        Dim x As Integer
        Dim key As String
        Dim moveRect As Drawing.Rectangle
        Dim objRect As Drawing.Rectangle
        If ani.Count = 0 Then Exit Sub
        For i = 1 To ani.Count
            ' Hiding the movers and rebuilding the stage leaves bmpStage holding only the still
            ' scene, which each frame restores from.
            objects.Item(ani.Item(i).objectKey).visible = False
        Next
        objRect = New Drawing.Rectangle(0, 0, bmpStage.Width, bmpStage.Height)
        backgroundTostage(objRect)
        drawAllImagesOnStage(objRect)

        For x = 1 To mvarnumofSteps
            For i = 1 To ani.Count
                With ani.Item(i)
                    .xlast = .xpos
                    .ylast = .ypos
                    ' The last step snaps to the exact target, absorbing the rounding left in
                    ' xstep and ystep.
                    If x = mvarnumofSteps Then
                        .xpos = ani.Item(i).xtarget
                        .ypos = ani.Item(i).ytarget
                    Else
                        .xpos += ani.Item(i).xstep
                        .ypos += ani.Item(i).ystep
                    End If
                End With
            Next

            'Get total area of the moving object in moveRect
            For i = 1 To ani.Count
                ' Refills the previous and current sprite areas in the scratch buffer from the
                ' still stage, erasing the previous frame.
                key = ani.Item(i).objectKey
                moveRect = getRectangle(ani.Item(i).xlast, ani.Item(i).ylast, ani.Item(i).xpos, ani.Item(i).ypos, objects(key).xSize, objects.Item(key).ySize)
                graphicAniStage.DrawImage(bmpStage, moveRect, moveRect, Drawing.GraphicsUnit.Pixel)
            Next

            'Place moving objects
            For i = 1 To ani.Count
                key = ani.Item(i).objectKey
                With objects.Item(key)
                    graphicAniStage.DrawImage(.objGraphics, New Drawing.Rectangle(ani.Item(i).xpos, ani.Item(i).ypos, .xSize, objects.Item(key).ySize), 0, 0, .xSize, .ySize, Drawing.GraphicsUnit.Pixel)
                End With
            Next
            ' Only the union rectangles reach the screen, so each frame copies little more than
            ' the moving sprites.
            For i = 1 To ani.Count
                key = ani.Item(i).objectKey
                moveRect = getRectangle(ani.Item(i).xlast, ani.Item(i).ylast, ani.Item(i).xpos, ani.Item(i).ypos, objects.Item(key).xSize, objects.Item(key).ySize)
                graphicCanvas.DrawImage(bmpAniStage, moveRect, moveRect, Drawing.GraphicsUnit.Pixel)
            Next
        Next

        ' Making the objects visible and setting objectPos with the offset removed commits the
        ' final positions. The setter's redraw covers start and target, and freeze merges those
        ' into one screen copy.
        freeze()
        For i = 1 To ani.Count
            key = ani.Item(i).objectKey
            objects.Item(key).visible = True
            Me.objectPos(key) = New Drawing.Point(ani.Item(i).xtarget - objects.Item(key).xOffset, ani.Item(i).ytarget - objects.Item(key).yOffset)
        Next
        release()
    End Sub

    '----------------------------------------------Screen saving --------------------------------------------
    Private savedScreens As New Collection
    Public Sub clearSavedScreens()
        savedScreens.Clear()
    End Sub

    ''' <summary>
    ''' Matches on both key and bitmap reference, so an image replaced since the snapshot is not
    ''' counted as held.
    ''' </summary>
    Private Function isInSavedScreen(ByVal obj As objectData) As Boolean
        Dim screen As Collection
        Dim key As String = CStr(obj.key)
        For Each screen In savedScreens
            If screen.Contains(key) AndAlso screen.Item(key).objGraphics Is obj.objGraphics Then Return True
        Next
        Return False
    End Function

    ''' <summary>
    ''' Each entry is a field copy that shares its bitmap with the live object. The returned count
    ''' is the 1-based number that showSavedScreen takes.
    ''' </summary>
    Public Function saveScreen() As Integer
        Dim key As String
        Dim nObject As objectData
        Dim copy As objectData
        Dim screen As New Collection

        For Each nObject In objects
            copy = New objectData
            copy.objGraphics = nObject.objGraphics
            copy.layer = nObject.layer
            copy.xSet = nObject.xSet
            copy.ySet = nObject.ySet
            copy.xOffset = nObject.xOffset
            copy.yOffset = nObject.yOffset
            copy.x = nObject.x
            copy.y = nObject.y
            copy.xSize = nObject.xSize
            copy.ySize = nObject.ySize
            copy.visible = nObject.visible
            copy.objType = nObject.objType
            copy.key = nObject.key

            key = CStr(nObject.key)
            screen.Add(copy, key)
        Next
        savedScreens.Add(screen)

        Return savedScreens.Count
    End Function

    ''' <summary>
    ''' Out-of-range numbers return False and leave the scene untouched.
    ''' </summary>
    Public Function showSavedScreen(ByVal screenNum As Integer) As Boolean
        Dim key As String
        Dim nObject As objectData
        Dim copy As objectData

        If screenNum < 1 Or screenNum > savedScreens.Count Then Return False
        ' The live objects are fresh copies, so later moves do not change the snapshot; objCount
        ' is not reset, so new handles do not collide with restored ones.
        objects.Clear()

        For Each nObject In savedScreens.Item(screenNum)
            copy = New objectData
            copy.objGraphics = nObject.objGraphics
            copy.layer = nObject.layer
            copy.xSet = nObject.xSet
            copy.ySet = nObject.ySet
            copy.xOffset = nObject.xOffset
            copy.yOffset = nObject.yOffset
            copy.x = nObject.x
            copy.y = nObject.y
            copy.xSize = nObject.xSize
            copy.ySize = nObject.ySize
            copy.visible = nObject.visible
            copy.objType = nObject.objType
            copy.key = nObject.key

            key = CStr(copy.key)
            objects.Add(copy, key)
        Next
        redrawArea(0, 0, bmpStage.Width, bmpStage.Height)
        Return True
    End Function
End Class
