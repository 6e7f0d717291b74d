Public Class FileTests
    Inherits Driver

    <Fact>
    Public Sub MainWindowShowsMenusToolbarsViewerAndStatusBar()
        Assert.Equal({"File", "Markup"}, Viewer.MenuStrip1.Items.Cast(Of ToolStripItem)().Select(Function(i) i.Text))
        Assert.True(Viewer.ToolStrip1.Visible AndAlso Viewer.ToolStrip2.Visible AndAlso Viewer.AxScviewer1.Visible AndAlso Viewer.StatusStrip1.Visible)
        Assert.Equal(New Size(16, 16), Viewer.ToolStripButton31.Image.Size)
    End Sub

    <Fact>
    Public Sub OpenNamesTheDetectedFormat()
        Open(MakePng("sheet.png", 40, 20))
        Assert.Equal("PNG Raster File", Viewer.ToolStripStatusLabel2.Text)
        Answer(AddressOf Viewer.ToolStripButton1.PerformClick, ChooseFile(MakePdf("sheet.dat", 2)))
        Assert.Equal("Adobe PDF", Viewer.ToolStripStatusLabel2.Text)
        Open(MakeFile("notes.txt", "nothing to see"))
        Assert.Equal("Adobe PDF", Viewer.ToolStripStatusLabel2.Text)
    End Sub

    <Fact>
    Public Sub ProtectedPdfAsksForThePassword()
        Open(MakeFile("plot.plt", "IN;SP1;PD100,100;"))
        Dim prompt As String = Nothing
        Answer(AddressOf Viewer.OpenToolStripMenuItem.PerformClick, ChooseFile(MakePdf("locked.pdf", 2, True)), Sub(f) f.Close())
        Assert.Equal("HPGL/2 Plotter File", Viewer.ToolStripStatusLabel2.Text)
        Assert.Equal(1, Viewer.AxScviewer1.GetNumPages())

        Answer(AddressOf Viewer.OpenToolStripMenuItem.PerformClick, ChooseFile(Path.Combine(Folder, "locked.pdf")),
               Sub(f)
                   prompt = f.Text
                   Type("secret")(f)
               End Sub)
        Assert.Equal("Password Required", prompt)
        Assert.Equal("Adobe PDF", Viewer.ToolStripStatusLabel2.Text)
        Assert.Equal(2, Viewer.AxScviewer1.GetNumPages())
    End Sub

    <Fact>
    Public Sub OpenPdfAsVectorSetsConfigKey7()
        Answer(AddressOf Viewer.OpenPDFAsVectorToolStripMenuItem.PerformClick, ChooseFile(MakePdf("vector.pdf", 3)))
        Dim config = CType(GetType(AxSCVIEWERLib.AxScviewer).GetField("m_config", Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Instance).GetValue(Viewer.AxScviewer1), Dictionary(Of Integer, Object))
        Assert.Equal(1, config(7))
        Assert.Equal(3, Viewer.AxScviewer1.GetNumPages())
    End Sub

    <Fact>
    Public Sub SaveAsWritesEachTypeWithItsSettings()
        Open(MakeFile("sheet1.plt", "IN;SP1;PD100,100;"))
        Dim expected As String() = {"PDF|2|-1|-1", "PDF|0|-1|-1", "TIFF|0|1|600", "TIFF|0|24|300", "DWF|0|-1|-1"}
        For index As Integer = 1 To 5
            Dim type As Integer = index
            Dim suggested As String = Nothing
            Dim target As String = Path.Combine(Folder, "out" & type & ".dat")
            Dim button As ToolStripItem = If(type Mod 2 = 0, CType(Viewer.ToolStripButton2, ToolStripItem), Viewer.SaveAsToolStripMenuItem)
            Answer(AddressOf button.PerformClick,
                   Sub(f)
                       suggested = f.Controls.OfType(Of ComboBox)().First(Function(c) c.GetType() Is GetType(ComboBox) AndAlso c.DropDownStyle <> ComboBoxStyle.DropDownList).Text
                       ChooseFile(target, type)(f)
                   End Sub)
            Assert.Equal("sheet1.pdf", suggested)
            Dim record As String() = File.ReadAllLines(target).Select(Function(l) l.Substring(l.IndexOf(": ") + 2)).ToArray()
            Assert.Equal(expected(type - 1), String.Join("|", record(0), record(1), record(3), record(4)))
            Assert.Equal(Path.Combine(Folder, "sheet1.plt"), record(5))
        Next
    End Sub

    <Fact>
    Public Sub PrintPrintsTheCurrentPageFittedAndCentred()
        Dim output As New StringWriter()
        Dim console As TextWriter = System.Console.Out
        System.Console.SetOut(output)
        Try
            Viewer.PrintToolStripMenuItem.PerformClick()
            Dim fileName As String = MakePdf("print.pdf", 2)
            Open(fileName)
            Viewer.ToolStripButton12.PerformClick()
            Viewer.PrintToolStripMenuItem.PerformClick()
            Viewer.ToolStripButton3.PerformClick()
        Finally
            System.Console.SetOut(console)
        End Try
        Dim line As String = "Print " & Path.Combine(Folder, "print.pdf") & " page 2: PrintFitToPaper=True PrintCenterOnPaper=True UseDefaultPrinter=True"
        Assert.Equal({line, line}, output.ToString().Split({Environment.NewLine}, StringSplitOptions.RemoveEmptyEntries))
    End Sub

    <Fact>
    Public Sub ExitClosesTheWindow()
        Viewer.ExitToolStripMenuItem.PerformClick()
        Assert.True(Viewer.IsDisposed)
    End Sub

End Class
