Public Class MarkupTests
    Inherits Driver

    ''' <summary>The elements of a markup file in the test's folder.</summary>
    Private Function Markup(ByVal name As String) As List(Of XElement)
        Return XDocument.Load(Path.Combine(Folder, name)).Root.<Elements>.<Element>.ToList()
    End Function

    ''' <summary>The boundary of an element, in mm.</summary>
    Private Shared Function Boundary(ByVal element As XElement) As RectangleF
        Dim b As XElement = element.<boundary>.Single()
        Return RectangleF.FromLTRB(CSng(b.@x1), CSng(b.@y1), CSng(b.@x2), CSng(b.@y2))
    End Function

    ''' <summary>The viewer as it is painted.</summary>
    Private Function Picture() As String
        Using image As New Bitmap(Viewer.AxScviewer1.Width, Viewer.AxScviewer1.Height)
            Viewer.AxScviewer1.DrawToBitmap(image, New Rectangle(Point.Empty, image.Size))
            Using stream As New MemoryStream()
                image.Save(stream, Imaging.ImageFormat.Bmp)
                Return Convert.ToBase64String(stream.ToArray())
            End Using
        End Using
    End Function

    Private Function Centre() As PointF
        Dim p As Point = World(Viewer.AxScviewer1.Width \ 2, Viewer.AxScviewer1.Height \ 2)
        Return New PointF(p.X / 40.0F, p.Y / 40.0F)
    End Function

    <Fact>
    Public Sub DrawToolsAddTheirElementWithTheDefaults()
        Open(MakePdf("drawing.pdf", 1))
        Dim tools As ToolStripItem() = {Viewer.ToolStripButton20, Viewer.ToolStripButton32, Viewer.ToolStripButton21, Viewer.ToolStripButton22, Viewer.ToolStripButton23, Viewer.ToolStripButton24,
                                        Viewer.ToolStripButton25, Viewer.ToolStripButton26, Viewer.ToolStripButton27, Viewer.ToolStripButton28, Viewer.ToolStripButton29}
        For Each tool As ToolStripItem In tools
            tool.PerformClick()
            Drag(100, 150, 200, 100)
        Next
        Viewer.SaveMarkupToolStripMenuItem.PerformClick()

        Dim elements As List(Of XElement) = Markup("drawing.vcm")
        Assert.Equal({"Freehand", "Text", "Rectangle", "Circle", "Ellipse", "Revision Cloud", "Polygon", "Polyline", "Arrow", "Dimension Line", "Area Measurement"},
                     elements.Select(Function(e) e.<type>.Value))
        Dim corner As Point = World(100, 150), opposite As Point = World(200, 100)
        For Each element As XElement In elements
            Assert.Equal({"#FF0000", "#FFA0A0", "0.35", "True"}, {element.<textcolor>.Value, element.<backcolor>.Value, element.<linewidth>.Value, element.<transparent>.Any().ToString()})
            Assert.Equal(RectangleF.FromLTRB(corner.X / 40.0F, corner.Y / 40.0F, opposite.X / 40.0F, opposite.Y / 40.0F), Boundary(element), New NearBoxes())
        Next
    End Sub

    <Fact>
    Public Sub StampsAreCentredOnTheViewAndShown()
        Open(MakePng("drawing.png", 400, 200))
        Viewer.ToolStripButton31.PerformClick()
        Assert.True(Viewer.ToolStripButton31.DropDown.Visible)
        Viewer.ToolStripButton31.DropDown.Close()

        Dim blank As String = Picture()
        Dim centres As New List(Of PointF)
        For Each stamp As ToolStripItem In Viewer.ToolStripButton31.DropDownItems
            If stamp Is Viewer.RejectedToolStripMenuItem Then Viewer.ToolStripButton7.PerformClick()
            stamp.PerformClick()
            centres.Add(Centre())
        Next
        Assert.NotEqual(blank, Picture())
        Viewer.ToolStripButton19.PerformClick()

        Dim elements As List(Of XElement) = Markup("drawing.vcm")
        Assert.Equal({"Approved|#41641E|#F0F6EB", "For Review|#00C024|#E6F0FA", "Draft|#192864|#E6F0FA", "Final|#E5AC00|#F0F6EB", "Rejected|#FF0000|#FFD0D0"},
                     elements.Select(Function(e) e.<text>.Value & "|" & e.<textcolor>.Value & "|" & e.<backcolor>.Value))
        For i As Integer = 0 To 4
            Dim box As RectangleF = Boundary(elements(i))
            Assert.Equal(New RectangleF(centres(i).X - 50, centres(i).Y - 15, 100, 30), box, New NearBoxes())
        Next
    End Sub

    <Fact>
    Public Sub UndoRemovesTheLastElement()
        Open(MakePdf("drawing.pdf", 1))
        Viewer.ApprovedToolStripMenuItem.PerformClick()
        Viewer.FinalToolStripMenuItem.PerformClick()
        Viewer.ToolStripButton18.PerformClick()
        Viewer.ToolStripButton19.PerformClick()
        Assert.Equal({"Approved"}, Markup("drawing.vcm").Select(Function(e) e.<text>.Value))
        Viewer.ToolStripButton18.PerformClick()
        Viewer.ToolStripButton18.PerformClick()
        Viewer.ToolStripButton19.PerformClick()
        Assert.Empty(Markup("drawing.vcm"))
    End Sub

    <Fact>
    Public Sub SaveMarkupWritesBesideTheDrawingOnceOneIsOpen()
        Viewer.SaveMarkupToolStripMenuItem.PerformClick()
        Viewer.ToolStripButton19.PerformClick()
        Assert.Empty(Directory.GetFiles(Folder))

        Open(MakeFile("drawing.xxx", "IN;PD100,100;"))
        Viewer.DrawftToolStripMenuItem.PerformClick()
        Viewer.ToolStripButton19.PerformClick()
        Dim saved As String = File.ReadAllText(Path.Combine(Folder, "drawing.vcm"))
        File.Delete(Path.Combine(Folder, "drawing.vcm"))
        ' What Save Markup writes reads back as the same markup.
        Viewer.ToolStripButton18.PerformClick()
        Viewer.AxScviewer1.MarkupCreateFromXML(saved)
        Viewer.SaveMarkupToolStripMenuItem.PerformClick()
        Assert.Equal(saved, File.ReadAllText(Path.Combine(Folder, "drawing.vcm")))
    End Sub

    <Fact>
    Public Sub MarkupLayersListsTheLayersWithTheirCounts()
        Open(MakePdf("drawing.pdf", 1))
        Viewer.ApprovedToolStripMenuItem.PerformClick()
        Viewer.ToolStripButton21.PerformClick()
        Drag(10, 10, 50, 50)
        For Each item As ToolStripItem In {Viewer.MarkupLayersToolStripMenuItem, Viewer.ToolStripButton30}
            Dim shown As String = Nothing
            Answer(AddressOf item.PerformClick,
                   Sub(dialog)
                       Assert.Same(Viewer, dialog.Owner)
                       shown = String.Join(";", dialog.Controls.OfType(Of ListBox)().Single().Items.Cast(Of String)())
                       dialog.Controls.OfType(Of Button)().Single().PerformClick()
                   End Sub)
            Assert.Equal("Layer 0: 2 elements", shown)
        Next
    End Sub

    <Fact>
    Public Sub MeasureDistanceShowsWhileDraggingAndCalibrationScalesIt()
        Open(MakePdf("drawing.pdf", 1))
        Dim millimetres As Double = (World(300, 100).X - World(100, 100).X) / 40.0
        Viewer.ToolStripButton14.PerformClick()
        Mouse("Down", 100, 100)
        Mouse("Move", 300, 100)
        Assert.StartsWith("Measured Distance : ", Viewer.ToolStripStatusLabel1.Text)
        Assert.Equal(millimetres, Double.Parse(Viewer.ToolStripStatusLabel1.Text.Substring(20)), 1)
        Mouse("Up", 300, 100)
        Assert.Equal("", Viewer.ToolStripStatusLabel1.Text)

        Viewer.ToolStripButton16.PerformClick()
        Answer(Sub() Drag(100, 100, 300, 100), Type("1000"))
        Viewer.ToolStripButton14.PerformClick()
        Mouse("Down", 100, 100)
        Mouse("Move", 200, 100)
        Assert.Equal(500.0, Double.Parse(Viewer.ToolStripStatusLabel1.Text.Substring(20)), 1)
    End Sub

    <Fact>
    Public Sub MeasureAreaShowsWhileMovingAndClearsOnDoubleClick()
        Open(MakePdf("drawing.pdf", 1))
        Dim a As Point = World(100, 100), b As Point = World(300, 200)
        Viewer.ToolStripButton15.PerformClick()
        Mouse("Down", 100, 100)
        Mouse("Down", 300, 100)
        Mouse("Down", 300, 200)
        Mouse("Move", 100, 200)
        Assert.StartsWith("Measured Area : ", Viewer.ToolStripStatusLabel1.Text)
        Assert.Equal((b.X - a.X) / 40.0 * (a.Y - b.Y) / 40.0, Double.Parse(Viewer.ToolStripStatusLabel1.Text.Substring(16)), 2.0)
        Mouse("DoubleClick", 100, 200)
        Assert.Equal("", Viewer.ToolStripStatusLabel1.Text)
    End Sub

    <Fact>
    Public Sub SelectMarkupHighlightsTheStampClicked()
        Open(MakePdf("drawing.pdf", 1))
        Viewer.ApprovedToolStripMenuItem.PerformClick()
        Dim unselected As String = Picture()
        Viewer.ToolStripButton17.PerformClick()
        Mouse("Down", Viewer.AxScviewer1.Width \ 2, Viewer.AxScviewer1.Height \ 2)
        Assert.NotEqual(unselected, Picture())
        Mouse("Down", 5, 5)
        Assert.Equal(unselected, Picture())
    End Sub

    ''' <summary>Boxes within 0.1 mm of each other.</summary>
    Private Class NearBoxes
        Implements IEqualityComparer(Of RectangleF)

        Public Overloads Function Equals(ByVal a As RectangleF, ByVal b As RectangleF) As Boolean Implements IEqualityComparer(Of RectangleF).Equals
            Return {a.Left - b.Left, a.Top - b.Top, a.Right - b.Right, a.Bottom - b.Bottom}.All(Function(d) Math.Abs(d) < 0.1)
        End Function

        Public Overloads Function GetHashCode(ByVal r As RectangleF) As Integer Implements IEqualityComparer(Of RectangleF).GetHashCode
            Return 0
        End Function
    End Class

End Class
