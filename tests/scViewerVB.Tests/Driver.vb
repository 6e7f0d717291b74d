<Assembly: CollectionBehavior(DisableTestParallelization:=True)>

' Drives a new Form1 for each test as a user does.
Public MustInherit Class Driver
    Implements IDisposable

    ''' <summary>
    ''' xUnit builds a new instance of the test class for each test, so each test gets a fresh
    ''' Form1, which Dispose tears down.
    ''' </summary>
    Protected ReadOnly Viewer As New scViewerVB.Form1()
    ''' <summary>
    ''' Every test shares this one folder and the constructor wipes it, which is why the assembly
    ''' turns off parallel test runs.
    ''' </summary>
    Protected ReadOnly Folder = Path.Combine(Path.GetTempPath(), "scViewerVB.Tests")

    Protected Sub New()
        ' Emptied first so a test sees only its own files; the Save Markup test counts on an empty
        ' folder.
        If Directory.Exists(Folder) Then Directory.Delete(Folder, True)
        Directory.CreateDirectory(Folder)
        ' Mono's file dialogs would open in the folder used last, which may be large or gone.
        Viewer.OpenFileDialog1.InitialDirectory = Folder
        Viewer.SaveFileDialog1.InitialDirectory = Folder
        Viewer.Show()
    End Sub

    Public Sub Dispose() Implements IDisposable.Dispose
        Viewer.Dispose()
    End Sub

    Protected Function MakeFile(name As String, text As String) As String
        File.WriteAllText(Path.Combine(Folder, name), text)
        Return Path.Combine(Folder, name)
    End Function

    Protected Function MakePdf(name As String, pages As Integer) As String
        ' A PDF header and then one "/Type /Page" entry per page is enough for the viewer to
        ' detect a PDF and count its pages, so pages 3 gives GetNumPages 3.
        Return MakeFile(name, "%PDF-1.4" & vbLf & String.Concat(Enumerable.Repeat("<< /Type /Page >>" & vbLf, pages)))
    End Function

    Protected Function MakePng(name As String, width As Integer, height As Integer) As String
        Using image As New Bitmap(width, height)
            image.Save(Path.Combine(Folder, name), Imaging.ImageFormat.Png)
        End Using
        Return Path.Combine(Folder, name)
    End Function

    Protected Shared Sub Click(ParamArray items As ToolStripItem())
        For Each item In items
            item.PerformClick()
        Next
    End Sub

    ' Clicks item; a timer gives each modal window that opens meanwhile the next answer.
    Protected Shared Sub Answer(item As Object, ParamArray answers As Action(Of Form)())
        ' PerformClick blocks inside ShowDialog, but this Windows Forms timer still ticks in the
        ' dialog's message loop and can answer it. An answer that throws is kept and its dialog is
        ' closed, so the click returns and the exception is rethrown here. The final check fails a
        ' test whose dialogs did not all appear.
        Dim answered As New List(Of Form), failure As Exception = Nothing
        Using timer As New Timer() With {.Interval = 100}
            AddHandler timer.Tick,
                Sub()
                    Dim dialog = Application.OpenForms.Cast(Of Form)().FirstOrDefault(Function(f) f.Modal AndAlso f.Visible AndAlso Not answered.Contains(f))
                    If dialog Is Nothing OrElse answered.Count = answers.Length Then Return
                    answered.Add(dialog)
                    Try
                        answers(answered.Count - 1)(dialog)
                    Catch ex As Exception
                        failure = ex
                        dialog.Close()
                    End Try
                End Sub
            timer.Start()
            ' item is either a ToolStripItem or an Action that triggers the dialog, such as a drag
            ' that opens the calibration prompt.
            If TypeOf item Is Action Then CType(item, Action)() Else CType(item, ToolStripItem).PerformClick()
        End Using
        If failure IsNot Nothing Then Throw failure
        Assert.Equal(answers.Length, answered.Count)
    End Sub

    ' Picks the file type (1-based, 0 keeps it), types the name, presses Open or Save.
    Protected Shared Function ChooseFile(fileName As String, Optional type As Integer = 0) As Action(Of Form)
        Return Sub(dialog)
                   ' Relies on the dialog form holding a drop-down list for the file type and an
                   ' editable combo box for the name.
                   If type > 0 Then dialog.Controls.OfType(Of ComboBox)().First(Function(c) c.DropDownStyle = ComboBoxStyle.DropDownList).SelectedIndex = type - 1
                   dialog.Controls.OfType(Of ComboBox)().First(Function(c) c.DropDownStyle = ComboBoxStyle.DropDown).Text = fileName
                   dialog.Controls.OfType(Of Button)().First(Function(b) b.Text = "Open" OrElse b.Text = "Save").PerformClick()
               End Sub
    End Function

    Protected Shared Function Type(text As String) As Action(Of Form)
        Return Sub(prompt)
                   prompt.Controls.OfType(Of TextBox)().Single().Text = text
                   prompt.AcceptButton.PerformClick()
               End Sub
    End Function

    Protected Sub Open(fileName As String)
        Answer(Viewer.OpenToolStripMenuItem, ChooseFile(fileName))
    End Sub

    Protected Function World(x As Integer, y As Integer) As PointF
        Dim wx, wy As Integer
        Viewer.AxScviewer1.ScreenToWorld(x, y, wx, wy)
        Return New PointF(wx, wy)
    End Function

    ' action: "Down", "Move", "Up" or "DoubleClick", with the left button.
    Protected Sub Mouse(action As String, x As Integer, y As Integer)
        ' The OnMouse methods are protected, so they are reached by reflection; Invoke dispatches
        ' to the viewer's overrides, and DoubleClick passes a click count of 2.
        GetType(Control).GetMethod("OnMouse" & action, Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Instance).Invoke(
            Viewer.AxScviewer1, {New MouseEventArgs(MouseButtons.Left, If(action = "DoubleClick", 2, 1), x, y, 0)})
    End Sub

    Protected Sub Drag(x1 As Integer, y1 As Integer, x2 As Integer, y2 As Integer)
        ' A single move between press and release, so a measuring tool reports one reading at the
        ' end point.
        Mouse("Down", x1, y1)
        Mouse("Move", x2, y2)
        Mouse("Up", x2, y2)
    End Sub

    Protected Shared Sub Near(tolerance As Double, expected As Single(), actual As Single())
        ' Zip pairs values by position and stops at the shorter array.
        Assert.All(expected.Zip(actual, Function(a, b) a - b), Sub(d) Assert.InRange(d, -tolerance, tolerance))
    End Sub

End Class
