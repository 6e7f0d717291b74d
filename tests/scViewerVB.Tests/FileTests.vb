''' <summary>
''' Drives Form1's file commands through menus, toolbar buttons and the dialogs they open. It checks
''' the results in the status bar, in the viewer's page and markup counts, in the record the
''' viewer's Export writes and in the console line its Print writes.
''' </summary>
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
        ' Detection goes by content, so a .dat file holding a PDF header still shows as PDF.
        Answer(Viewer.ToolStripButton1, ChooseFile(MakePdf("sheet.dat", 2)))
        Assert.Equal("Adobe PDF", Viewer.ToolStripStatusLabel2.Text)
        ' A file of no known format is expected to leave the previous label in place.
        Open(MakeFile("notes.txt", "nothing to see"))
        Assert.Equal("Adobe PDF", Viewer.ToolStripStatusLabel2.Text)
    End Sub

    <Fact>
    Public Sub ProtectedPdfAsksForThePassword()
        Open(MakeFile("plot.plt", "IN;PD100,100;"))
        Dim locked = MakeFile("locked.pdf", "%PDF-1.4 << /Type /Page >> << /Type /Page >> << /Encrypt 9 0 R >>")
        ' Adds one stamp, so the markup count shows whether a later open cleared it.
        Click(Viewer.DraftToolStripMenuItem)
        ' Closing the password prompt without an answer leaves the plot loaded, with 1 page and
        ' its 1 markup element.
        Answer(Viewer.OpenToolStripMenuItem, ChooseFile(locked), Sub(f) f.Close())
        Assert.Equal("HPGL/2 Plotter File 1 1", Viewer.ToolStripStatusLabel2.Text & " " & Viewer.AxScviewer1.GetNumPages() & " " & Viewer.AxScviewer1.MarkupCanUndo)
        ' With a password the load goes on: two page objects give 2 pages, and the markup is
        ' cleared to 0.
        Answer(Viewer.OpenToolStripMenuItem, ChooseFile(locked), Type("secret"))
        Assert.Equal("Adobe PDF 2 0", Viewer.ToolStripStatusLabel2.Text & " " & Viewer.AxScviewer1.GetNumPages() & " " & Viewer.AxScviewer1.MarkupCanUndo)
    End Sub

    <Fact>
    Public Sub OpenPdfAsVectorSetsConfigKey7()
        Answer(Viewer.OpenPDFAsVectorToolStripMenuItem, ChooseFile(MakePdf("vector.pdf", 3)))
        ' m_config is private, so reflection reads the key Form1 set before loading.
        Dim config = GetType(AxSCVIEWERLib.AxScviewer).GetField("m_config", Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Instance).GetValue(Viewer.AxScviewer1)
        Assert.Equal(1, config(7))
        Assert.Equal(3, Viewer.AxScviewer1.GetNumPages())
    End Sub

    <Fact>
    Public Sub SaveAsWritesEachTypeWithItsSettings()
        Dim expected = {"PDF 2 -1 -1", "PDF 0 -1 -1", "TIFF 0 1 600", "TIFF 0 24 300", "DWF 0 -1 -1"}
        Open(MakeFile("sheet1.plt", "IN;PD100,100;"))
        For index = 1 To 5
            Dim type = index, suggested As String = Nothing, target = Path.Combine(Folder, "out" & type & ".dat")
            ' Odd indexes use the Save As menu and even ones use ToolStripButton2; both must
            ' behave alike.
            Answer(If(type Mod 2 = 0, Viewer.ToolStripButton2, CObj(Viewer.SaveAsToolStripMenuItem)),
                Sub(f)
                    suggested = Viewer.SaveFileDialog1.FileName
                    ChooseFile(target, type)(f)
                End Sub)
            ' Each record line is "name: value"; indexes 0, 1, 3, 4 and 5 are the format,
            ' PDFWriterFormat, bit depth, dpi and source file.
            Dim record = File.ReadAllLines(target).Select(Function(l) l.Substring(l.IndexOf(": ") + 2)).ToArray()
            Assert.Equal({Path.Combine(Folder, "sheet1.pdf"), expected(type - 1), Path.Combine(Folder, "sheet1.plt")}, {suggested, String.Join(" ", record(0), record(1), record(3), record(4)), record(5)})
        Next
    End Sub

    <Fact>
    Public Sub PrintPrintsTheCurrentPageFittedAndCentred()
        Dim output As New StringWriter(), original = Console.Out
        Console.SetOut(output)
        ' This click comes before any file is open, so the viewer prints nothing.
        Click(Viewer.PrintToolStripMenuItem)
        Open(MakePdf("print.pdf", 2))
        ' ToolStripButton12 is expected to move to the second page, and both print commands to
        ' print it, giving two identical lines.
        Click(Viewer.ToolStripButton12, Viewer.PrintToolStripMenuItem, Viewer.ToolStripButton3)
        Console.SetOut(original)
        Dim line = "Print " & Path.Combine(Folder, "print.pdf") & " page 2: PrintFitToPaper=True PrintCenterOnPaper=True UseDefaultPrinter=True" & vbLf
        ' Carriage returns are dropped so line ends compare alike on every platform.
        Assert.Equal(line & line, output.ToString().Replace(vbCr, ""))
    End Sub

    <Fact>
    Public Sub ExitClosesTheWindow()
        Click(Viewer.ExitToolStripMenuItem)
        Assert.True(Viewer.IsDisposed)
    End Sub

End Class
