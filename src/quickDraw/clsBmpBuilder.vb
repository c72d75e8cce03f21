' Composites a group of images into one bitmap. groupAdd copies each image, makes its top-left
' pixel's colour transparent, and widens the group's bounding box. groupFinished draws the copies
' layer by layer onto an Orchid-filled bitmap sized to that box. newGroup must run before the
' first groupAdd to reset the bounds.
Imports System.Drawing.Imaging

Public Class clsBmpBuilder
    Public Structure groupBuildData
        Dim img As Bitmap

        Dim x, y, layer As Integer
    End Structure

    Dim x1, x2, y1, y2, maxLayer As Integer
    Dim group As New Collection

    Sub newGroup()
        Dim data As groupBuildData
        ' The pictures of the last group were drawn into its bitmap by groupFinished.
        For Each data In group
            data.img.Dispose()
        Next
        group.Clear()
        ' Sentinel bounds, so the first added image sets the box.
        x1 = 100000
        y1 = 100000
        x2 = -100000
        y2 = -100000
        maxLayer = -100000
    End Sub

    Sub groupAdd(ByVal img As Image, ByVal x As Integer, ByVal y As Integer, ByVal layer As Integer)
        Dim build As New groupBuildData


        Dim btmp As New Bitmap(img.Width, img.Height, System.Drawing.Imaging.PixelFormat.Format32bppPArgb)
        Dim g As Graphics = Graphics.FromImage(btmp)
        g.DrawImage(img, New Rectangle(0, 0, img.Width, img.Height), 0, 0, img.Width, img.Height, GraphicsUnit.Pixel)
        ' The top-left pixel's colour is treated as the background colour.
        Dim c As Color = btmp.GetPixel(0, 0)
        btmp.MakeTransparent(c)

        build.img = btmp
        build.x = x
        build.y = y
        build.layer = layer

        If build.x < x1 Then x1 = build.x
        If build.y < y1 Then y1 = build.y

        ' Example: images at x=10 (width 20) and x=5 (width 10) give x1=5 and x2=30, a width of
        ' 25.
        If build.x + build.img.Width > x2 Then x2 = build.x + build.img.Width
        If build.y + build.img.Height > y2 Then y2 = build.y + build.img.Height
        If layer > maxLayer Then maxLayer = layer

        group.Add(build)
        g.Dispose()
    End Sub

    Function getCurrentGroupSize() As Point
        getCurrentGroupSize = New Point(x2 - x1, y2 - y1)
    End Function

    Function groupFinished() As Bitmap
        ' An empty group returns Nothing.
        If group.Count = 0 Then Exit Function

        Dim Bmp As New Bitmap(x2 - x1, y2 - y1)
        Dim data As groupBuildData
        Dim bg As Graphics = Graphics.FromImage(Bmp)
        bg.Clear(Color.Orchid)

        Dim layer As Integer
        ' Layers below 0 are never drawn. Images on the same layer are drawn in the order they
        ' were added.
        For layer = 0 To maxLayer
            For Each data In group
                If data.layer = layer Then bg.DrawImageUnscaled(data.img, data.x - x1, data.y - y1)
            Next
        Next
        bg.Dispose()
        groupFinished = Bmp

    End Function


End Class
