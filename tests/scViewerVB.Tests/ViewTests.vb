Public Class ViewTests
    Inherits Driver

    ''' <summary>The width and height of the drawing in view, in world units.</summary>
    Private Function Span() As SizeF
        Dim viewer = Me.Viewer.AxScviewer1
        Return New SizeF(World(viewer.Width, 0).X - World(0, 0).X, World(0, 0).Y - World(0, viewer.Height).Y)
    End Function

    <Fact>
    Public Sub ZoomButtonsSetTheView()
        ' 400 x 200 pixels at 96 dpi, 1016 world units an inch.
        Open(MakePng("sheet.png", 400, 200))
        Dim sheet As New SizeF(400 / 96.0F * 1016, 200 / 96.0F * 1016)
        Dim w As Integer = Viewer.AxScviewer1.Width, h As Integer = Viewer.AxScviewer1.Height

        Dim all As SizeF = Span()
        Assert.Equal(1.0, Math.Min(all.Width / sheet.Width, all.Height / sheet.Height), 0.01)
        Assert.Equal(New Point(2117, 1058), World(w \ 2, h \ 2), New NearPoints())

        Viewer.ToolStripButton7.PerformClick()
        Assert.Equal(all.Width / 2, Span().Width, 2.0)
        Viewer.ToolStripButton8.PerformClick()
        Viewer.ToolStripButton8.PerformClick()
        Assert.Equal(all.Width * 2, Span().Width, 2.0)

        Viewer.ToolStripButton6.PerformClick()
        Assert.Equal(1016.0F, World(96, 0).X - World(0, 0).X, 2.0)
        Viewer.ToolStripButton9.PerformClick()
        Assert.Equal(sheet.Width, Span().Width, 2.0)
        Viewer.ToolStripButton10.PerformClick()
        Assert.Equal(sheet.Height, Span().Height, 2.0)

        Viewer.ToolStripButton4.PerformClick()
        Dim corner As Point = World(w \ 4, h \ 4)
        Viewer.ToolStripButton5.PerformClick()
        Drag(0, 0, w \ 2, h \ 2)
        Assert.Equal(corner, World(w \ 2, h \ 2), New NearPoints())
        Assert.Equal(all.Width / 2, Span().Width, 2.0)
    End Sub

    <Fact>
    Public Sub RotateTurnsTheDrawingAndPagesStopAtTheEnds()
        Open(MakePdf("three.pdf", 3))
        Dim w As Integer = Viewer.AxScviewer1.Width, h As Integer = Viewer.AxScviewer1.Height
        Viewer.ToolStripButton11.PerformClick()
        Assert.Equal(90.0, Viewer.AxScviewer1.Rotation)
        ' Turned counter-clockwise, the drawing's Y axis points left.
        Dim centre As Point = World(w \ 2, h \ 2), right As Point = World(w \ 2 + 100, h \ 2)
        Assert.True(Math.Abs(right.X - centre.X) <= 1 AndAlso right.Y < centre.Y - 100)

        For i As Integer = 1 To 3
            Viewer.ToolStripButton12.PerformClick()
        Next
        Assert.Equal(2, Viewer.AxScviewer1.CurrentPage)
        For i As Integer = 1 To 3
            Viewer.ToolStripButton13.PerformClick()
        Next
        Assert.Equal(0, Viewer.AxScviewer1.CurrentPage)
    End Sub

    ''' <summary>Points within two world units of each other, for what ScreenToWorld rounds.</summary>
    Private Class NearPoints
        Implements IEqualityComparer(Of Point)

        Public Overloads Function Equals(ByVal a As Point, ByVal b As Point) As Boolean Implements IEqualityComparer(Of Point).Equals
            Return Math.Abs(a.X - b.X) <= 2 AndAlso Math.Abs(a.Y - b.Y) <= 2
        End Function

        Public Overloads Function GetHashCode(ByVal p As Point) As Integer Implements IEqualityComparer(Of Point).GetHashCode
            Return 0
        End Function
    End Class

End Class
