''' <summary>
''' Exercises Form1's markup and measuring tools on the viewer, then checks the saved .vcm XML, the
''' status bar reading, or a snapshot of the painted viewer. Positions are compared in drawing
''' millimetres, converted from viewer pixels through ScreenToWorld.
''' </summary>
Public Class MarkupTests
    Inherits Driver

    ' The markup that the toolbar's Save Markup writes.
    Private Function Saved() As List(Of XElement)
        ' Every test opens a drawing named drawing.*, so the markup lands in drawing.vcm beside
        ' it.
        Click(Viewer.ToolStripButton19)
        Return XDocument.Load(Path.Combine(Folder, "drawing.vcm")).Root.<Elements>.<Element>.ToList()
    End Function

    Private Shared Function Boundary(e As XElement) As Single()
        Return {CSng(e.<boundary>.@x1), CSng(e.<boundary>.@y1), CSng(e.<boundary>.@x2), CSng(e.<boundary>.@y2)}
    End Function

    ''' <summary>
    ''' Base64 of the BMP bytes lets two paintings be compared as strings.
    ''' </summary>
    Private Function Picture() As String
        Using image As New Bitmap(Viewer.AxScviewer1.Width, Viewer.AxScviewer1.Height), stream As New MemoryStream()
            Viewer.AxScviewer1.DrawToBitmap(image, New Rectangle(Point.Empty, image.Size))
            image.Save(stream, Imaging.ImageFormat.Bmp)
            Return Convert.ToBase64String(stream.ToArray())
        End Using
    End Function

    ' The drawing's millimetres under a point of the viewer.
    Private Function Mm(x As Integer, y As Integer) As PointF
        ' Non-Gerber drawings have 1016 / 25.4 = 40 world units per millimetre, so a world X of
        ' 4000 is 100 mm.
        Return New PointF(World(x, y).X / 40, World(x, y).Y / 40)
    End Function

    Private Function Reading(prefix As String) As Single
        Assert.StartsWith(prefix, Viewer.ToolStripStatusLabel1.Text)
        ' CSng parses with the current culture.
        Return CSng(Viewer.ToolStripStatusLabel1.Text.Substring(prefix.Length))
    End Function

    <Fact>
    Public Sub DrawToolsAddTheirElementWithTheDefaults()
        Open(MakePdf("drawing.pdf", 1))
        For Each tool In {Viewer.ToolStripButton20, Viewer.ToolStripButton32, Viewer.ToolStripButton21, Viewer.ToolStripButton22, Viewer.ToolStripButton23, Viewer.ToolStripButton24,
                                           Viewer.ToolStripButton25, Viewer.ToolStripButton26, Viewer.ToolStripButton27, Viewer.ToolStripButton28, Viewer.ToolStripButton29}
            Click(tool)
            ' Dragged from (100,150) to (200,100); with world Y pointing up, a becomes the box's
            ' smaller corner and b its larger, matching how x1 y1 and x2 y2 store them.
            Drag(100, 150, 200, 100)
        Next
        Dim a = Mm(100, 150), b = Mm(200, 100), elements = Saved()
        ' Form1's enumMarkupElements values
        Assert.Equal("1 6 2 20 3 9 4 18 5 16 17", String.Join(" ", elements.Select(Function(e) e.<type>.Value)))
        For Each e In elements
            ' Every tool's element carries the same markup defaults from Form1.
            Assert.Equal("#FF0000 #FFA0A0 0.35 True", String.Join(" ", e.<textcolor>.Value, e.<backcolor>.Value, e.<linewidth>.Value, e.<transparent>.Any()))
            Near(0.1, {a.X, a.Y, b.X, b.Y}, Boundary(e))
        Next
    End Sub

    <Fact>
    Public Sub StampsAreCentredOnTheViewAndShown()
        Open(MakePng("drawing.png", 400, 200))
        Click(Viewer.ToolStripButton31)
        Assert.True(Viewer.ToolStripButton31.DropDown.Visible)
        Dim blank = Picture(), culture = Globalization.CultureInfo.CurrentCulture
        ' Regional settings with a decimal comma
        Globalization.CultureInfo.CurrentCulture = New Globalization.CultureInfo("de-DE")
        Try
            Click(Viewer.ApprovedToolStripMenuItem, Viewer.ForReviewToolStripMenuItem, Viewer.DraftToolStripMenuItem, Viewer.FinalToolStripMenuItem,
                  Viewer.ToolStripButton7, Viewer.RejectedToolStripMenuItem)
        Finally
            Globalization.CultureInfo.CurrentCulture = culture
        End Try
        Assert.NotEqual(blank, Picture())
        Dim c = Mm(Viewer.AxScviewer1.Width \ 2, Viewer.AxScviewer1.Height \ 2), elements = Saved()
        Assert.Equal({"Approved #41641E #F0F6EB", "For Review #00C024 #E6F0FA", "Draft #192864 #E6F0FA", "Final #E5AC00 #F0F6EB", "Rejected #FF0000 #FFD0D0"},
                     elements.Select(Function(e) e.<text>.Value & " " & e.<textcolor>.Value & " " & e.<backcolor>.Value))
        For Each e In elements
            ' Each stamp is 100 by 30 mm, centred on the middle of the view.
            Near(0.1, {c.X - 50, c.Y - 15, c.X + 50, c.Y + 15}, Boundary(e))
        Next
    End Sub

    <Fact>
    Public Sub UndoRemovesTheLastElement()
        Open(MakePdf("drawing.pdf", 1))
        Click(Viewer.ApprovedToolStripMenuItem, Viewer.FinalToolStripMenuItem, Viewer.ToolStripButton18)
        Assert.Equal({"Approved"}, Saved().Select(Function(e) e.<text>.Value))
        ' The third click finds nothing left; MarkupCanUndo then reads 0.
        Click(Viewer.ToolStripButton18, Viewer.ToolStripButton18)
        Assert.Empty(Saved())
    End Sub

    <Fact>
    Public Sub SaveMarkupWritesBesideTheDrawingOnceOneIsOpen()
        ' With no drawing open, neither save command may write a file.
        Click(Viewer.SaveMarkupToolStripMenuItem, Viewer.ToolStripButton19)
        Assert.Empty(Directory.GetFiles(Folder))
        Open(MakeFile("drawing.xxx", "IN;"))
        Click(Viewer.DraftToolStripMenuItem, Viewer.SaveMarkupToolStripMenuItem)
        Assert.True(File.Exists(Path.Combine(Folder, "drawing.vcm")))
        ' Deleted so that Saved proves the toolbar button writes the file again.
        File.Delete(Path.Combine(Folder, "drawing.vcm"))
        Assert.Equal("Draft", Saved().Single().<text>.Value)
        Open(MakePng("drawing.png", 400, 200))
        ' Opening another drawing clears the viewer's markup.
        Assert.Empty(Saved())
    End Sub

    <Fact>
    Public Sub MarkupLayersListsTheLayersWithTheirCounts()
        Open(MakePdf("drawing.pdf", 1))
        ' A stamp plus one dragged element gives two elements, both expected on layer 0.
        Click(Viewer.ApprovedToolStripMenuItem, Viewer.ToolStripButton21)
        Drag(10, 10, 50, 50)
        For Each item In {Viewer.MarkupLayersToolStripMenuItem, Viewer.ToolStripButton30}
            Answer(item,
                Sub(dialog)
                    ' The viewer owns its dialog through the window handle Form1 passes, so Form1
                    ' must pass its own.
                    Assert.Same(Viewer, dialog.Owner)
                    Assert.Equal({"Layer 0: 2 elements"}, dialog.Controls.OfType(Of ListBox)().Single().Items.Cast(Of String)())
                    dialog.AcceptButton.PerformClick()
                End Sub)
        Next
    End Sub

    <Fact>
    Public Sub MeasureDistanceShowsWhileDraggingAndCalibrationScalesIt()
        Open(MakePdf("drawing.pdf", 1))
        Click(Viewer.ToolStripButton14)
        Mouse("Down", 100, 100)
        Mouse("Move", 300, 100)
        Near(0.1, {Mm(300, 100).X - Mm(100, 100).X}, {Reading("Measured Distance : ")})
        Mouse("Up", 300, 100)
        Assert.Equal("", Viewer.ToolStripStatusLabel1.Text)

        Click(Viewer.ToolStripButton16)
        ' Typing 1000 for a 200-pixel line of d mm sets the calibration to 1000/d, so a 100-pixel
        ' line then reads d/2 × 1000/d = 500.
        Answer(New Action(Sub() Drag(100, 100, 300, 100)), Type("1000"))
        Click(Viewer.ToolStripButton14)
        Mouse("Down", 100, 100)
        Mouse("Move", 200, 100)
        Near(0.1, {500}, {Reading("Measured Distance : ")})
    End Sub

    <Fact>
    Public Sub MeasureAreaShowsWhileMovingAndClearsOnDoubleClick()
        Open(MakePdf("drawing.pdf", 1))
        Click(Viewer.ToolStripButton15)
        Mouse("Down", 100, 100)
        ' Three presses store corners; the move adds the pointer, closing a 200 by 100 pixel
        ' rectangle. Screen Y grows downwards, hence a.Y - b.Y.
        Mouse("Down", 300, 100)
        Mouse("Down", 300, 200)
        Mouse("Move", 100, 200)
        Dim a = Mm(100, 100), b = Mm(300, 200)
        Near(2, {(b.X - a.X) * (a.Y - b.Y)}, {Reading("Measured Area : ")})
        Mouse("DoubleClick", 100, 200)
        Assert.Equal("", Viewer.ToolStripStatusLabel1.Text)
    End Sub

    <Fact>
    Public Sub SelectMarkupHighlightsTheStampClicked()
        Open(MakePdf("drawing.pdf", 1))
        Click(Viewer.ApprovedToolStripMenuItem)
        Dim unselected = Picture()
        Click(Viewer.ToolStripButton17)
        ' The stamp sits at the view's centre, so this click selects it; the click near the corner
        ' at (5,5) misses and clears the highlight.
        Mouse("Down", Viewer.AxScviewer1.Width \ 2, Viewer.AxScviewer1.Height \ 2)
        Assert.NotEqual(unselected, Picture())
        Mouse("Down", 5, 5)
        Assert.Equal(unselected, Picture())
    End Sub

End Class
