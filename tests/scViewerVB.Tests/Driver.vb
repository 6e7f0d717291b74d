<Assembly: CollectionBehavior(DisableTestParallelization:=True)>

''' <summary>
''' Starts Form1 for each test, and drives it as a user does: clicks, mouse moves on the viewer
''' and answers to the dialogs that open.
''' </summary>
Public MustInherit Class Driver
    Implements IDisposable

    Protected ReadOnly Viewer As New scViewerVB.Form1()
    ''' <summary>The tests' files, in one folder that is emptied before each test.</summary>
    Protected ReadOnly Folder As String = Path.Combine(Path.GetTempPath(), "scViewerVB.Tests")

    Protected Sub New()
        If Directory.Exists(Folder) Then Directory.Delete(Folder, True)
        Directory.CreateDirectory(Folder)
        ' Mono's file dialogs would open in the folder used last, which may be large or gone.
        Viewer.OpenFileDialog1.InitialDirectory = Folder
        Viewer.SaveFileDialog1.InitialDirectory = Folder
        Viewer.Show()
        Application.DoEvents()
    End Sub

    Public Sub Dispose() Implements IDisposable.Dispose
        Viewer.Dispose()
    End Sub

    ''' <summary>Writes a file in the test's folder and gives its path.</summary>
    Protected Function MakeFile(ByVal name As String, ByVal text As String) As String
        Dim fileName As String = Path.Combine(Folder, name)
        File.WriteAllText(fileName, text)
        Return fileName
    End Function

    ''' <summary>A PDF of the given number of pages, protected when encrypted is set.</summary>
    Protected Function MakePdf(ByVal name As String, ByVal pages As Integer, Optional ByVal encrypted As Boolean = False) As String
        Dim text As String = "%PDF-1.4" & vbLf & "1 0 obj << /Type /Pages /Count " & pages & " >> endobj" & vbLf
        For i As Integer = 1 To pages
            text &= (i + 1) & " 0 obj << /Type /Page /Parent 1 0 R >> endobj" & vbLf
        Next
        Return MakeFile(name, text & "trailer << " & If(encrypted, "/Encrypt 9 0 R ", "") & ">>" & vbLf & "%%EOF" & vbLf)
    End Function

    ''' <summary>A white PNG of the given pixels, at 96 dpi.</summary>
    Protected Function MakePng(ByVal name As String, ByVal width As Integer, ByVal height As Integer) As String
        Dim fileName As String = Path.Combine(Folder, name)
        Using image As New Bitmap(width, height)
            image.SetResolution(96, 96)
            Using g As Graphics = Graphics.FromImage(image)
                g.Clear(Color.White)
            End Using
            image.Save(fileName, Imaging.ImageFormat.Png)
        End Using
        Return fileName
    End Function

    ''' <summary>
    ''' Runs click, and answers each modal window that opens meanwhile with the next answer, from a
    ''' timer that ticks while the window's ShowDialog runs.
    ''' </summary>
    Protected Shared Sub Answer(ByVal click As Action, ByVal ParamArray answers As Action(Of Form)())
        Dim answered As New List(Of Form)
        Dim failure As Exception = Nothing
        Using timer As New Timer() With {.Interval = 100}
            AddHandler timer.Tick,
                Sub()
                    Dim dialog As Form = Application.OpenForms.Cast(Of Form)().FirstOrDefault(Function(f) f.Modal AndAlso f.Visible AndAlso Not answered.Contains(f))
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
            click()
        End Using
        If failure IsNot Nothing Then Throw New Exception("Answering a window failed", failure)
        Assert.Equal(answers.Length, answered.Count)
    End Sub

    ''' <summary>An answer to a file dialog: picks the file type (1-based, 0 keeps it), types the name and presses Open or Save.</summary>
    Protected Shared Function ChooseFile(ByVal fileName As String, Optional ByVal type As Integer = 0) As Action(Of Form)
        Return Sub(dialog)
                   Dim boxes As List(Of ComboBox) = dialog.Controls.OfType(Of ComboBox)().Where(Function(c) c.GetType() Is GetType(ComboBox)).ToList()
                   If type > 0 Then boxes.First(Function(c) c.DropDownStyle = ComboBoxStyle.DropDownList).SelectedIndex = type - 1
                   boxes.First(Function(c) c.DropDownStyle <> ComboBoxStyle.DropDownList).Text = fileName
                   dialog.Controls.OfType(Of Button)().First(Function(b) b.Text = "Open" OrElse b.Text = "Save").PerformClick()
               End Sub
    End Function

    ''' <summary>An answer to a prompt: types the text and presses OK.</summary>
    Protected Shared Function Type(ByVal text As String) As Action(Of Form)
        Return Sub(prompt)
                   prompt.Controls.OfType(Of TextBox)().Single().Text = text
                   prompt.Controls.OfType(Of Button)().Single(Function(b) b.Text = "OK").PerformClick()
               End Sub
    End Function

    ''' <summary>Opens a file through File > Open....</summary>
    Protected Sub Open(ByVal fileName As String)
        Answer(AddressOf Viewer.OpenToolStripMenuItem.PerformClick, ChooseFile(fileName))
    End Sub

    ''' <summary>The world point under a point of the viewer.</summary>
    Protected Function World(ByVal x As Integer, ByVal y As Integer) As Point
        Dim wx, wy As Integer
        Viewer.AxScviewer1.ScreenToWorld(x, y, wx, wy)
        Return New Point(wx, wy)
    End Function

    ''' <summary>Presses, moves or lets go the left button on the viewer ("Down", "Move", "Up", "DoubleClick").</summary>
    Protected Sub Mouse(ByVal action As String, ByVal x As Integer, ByVal y As Integer)
        Dim handler = GetType(Control).GetMethod("OnMouse" & action, Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Instance)
        handler.Invoke(Viewer.AxScviewer1, {New MouseEventArgs(MouseButtons.Left, If(action = "DoubleClick", 2, 1), x, y, 0)})
    End Sub

    Protected Sub Drag(ByVal x1 As Integer, ByVal y1 As Integer, ByVal x2 As Integer, ByVal y2 As Integer)
        Mouse("Down", x1, y1)
        Mouse("Move", x2, y2)
        Mouse("Up", x2, y2)
    End Sub

End Class
