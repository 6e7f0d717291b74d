''' <summary>
''' Checks the viewer's zoom, fit, rotate and page controls by opening generated files and reading
''' back the visible world rectangle through View, which converts the control's corner pixels with
''' World. Each test runs in order within itself: Open must come first, then clicks or drags, then a
''' comparison by Near against values worked out from the file's pixel size. A 400-pixel-wide image
''' at 96 dpi gives 400 / 96 × 1016 = 4233.3 world units, because the tests expect 96 screen pixels
''' to span 1016 units at actual size.
''' </summary>
Public Class ViewTests
    Inherits Driver

    ' The middle X and Y, width and height of the view, in world units.
    Private Function View() As Single()
        Dim w = Viewer.AxScviewer1.Width, h = Viewer.AxScviewer1.Height
        Dim a = World(0, 0), b = World(w, h)
        ' World Y grows upward, so the top-left pixel has the larger Y and the height is a.Y minus
        ' b.Y.
        Return {(a.X + b.X) / 2, (a.Y + b.Y) / 2, b.X - a.X, a.Y - b.Y}
    End Function

    <Fact>
    Public Sub ZoomButtonsSetTheView()
        Open(MakePng("sheet.png", 400, 200)) ' 4233 x 2117 world units at 96 dpi
        Dim all = View()
        Near(2, {2117, 1058}, all)
        ' The page fits when the tighter axis spans the view exactly, so the smaller ratio is 1.
        Assert.Equal(1.0, Math.Min(all(2) / 4233.3, all(3) / 2116.7), 2)
        Click(Viewer.ToolStripButton7)
        Near(2, {2117, 1058, all(2) / 2}, View())
        Click(Viewer.ToolStripButton8, Viewer.ToolStripButton8)
        Near(2, {2117, 1058, all(2) * 2}, View())
        Click(Viewer.ToolStripButton6)
        Near(2, {1016}, {World(96, 0).X - World(0, 0).X})
        Click(Viewer.ToolStripButton9)
        Near(2, {2117, 1058, 4233.3}, View())
        Click(Viewer.ToolStripButton10)
        Near(2, {2116.7}, {View()(3)})

        Click(Viewer.ToolStripButton4, Viewer.ToolStripButton5)
        Dim w = Viewer.AxScviewer1.Width, h = Viewer.AxScviewer1.Height
        ' A drag from (0, 0) to half size boxes a rectangle whose centre is the pixel at a quarter
        ' of the width and height.
        Dim corner = World(w \ 4, h \ 4)
        Drag(0, 0, w \ 2, h \ 2)
        Near(3, {corner.X, corner.Y, all(2) / 2}, View()) ' the box is half the view to a pixel
    End Sub

    <Fact>
    Public Sub RasterWithoutResolutionIsTakenAt96Dpi()
        Dim data As New MemoryStream()
        Using image As New Bitmap(400, 200)
            image.Save(data, Imaging.ImageFormat.Bmp)
        End Using
        Dim bytes = data.ToArray()
        ' Byte 38 is 14 bytes of file header plus 24 bytes into the info header.
        Array.Clear(bytes, 38, 8) ' the header's pixels per metre, across and down
        File.WriteAllBytes(Path.Combine(Folder, "plain.bmp"), bytes)
        Open(Path.Combine(Folder, "plain.bmp"))
        Near(2, {2117, 1058}, View())
        Click(Viewer.ToolStripButton6)
        Near(2, {1016}, {World(96, 0).X - World(0, 0).X})
    End Sub

    <Fact>
    Public Sub RotateTurnsTheDrawingAndPagesStopAtTheEnds()
        Open(MakePdf("three.pdf", 3))
        Click(Viewer.ToolStripButton11)
        ' Turned counter-clockwise, the drawing's Y axis points left.
        Dim centre = World(300, 200), right = World(400, 200)
        ' Moving 100 pixels right on screen keeps X within 1 unit and lowers Y by more than 100
        ' units.
        Assert.True(Math.Abs(right.X - centre.X) <= 1 AndAlso right.Y < centre.Y - 100)
        ' Pages count from 0, so the third click past page 2 checks that paging stops at the end.
        Click(Viewer.ToolStripButton12, Viewer.ToolStripButton12, Viewer.ToolStripButton12)
        Assert.Equal(2, Viewer.AxScviewer1.CurrentPage)
        Click(Viewer.ToolStripButton13, Viewer.ToolStripButton13, Viewer.ToolStripButton13)
        Assert.Equal(0, Viewer.AxScviewer1.CurrentPage)
    End Sub

End Class
