' A plain stand-in of the drawing viewer control that Form1 hosts. The real control is an outside
' renderer that can't be had here, and it isn't rebuilt: this Windows Forms control only lets
' Form1 run. It tells a file's type from its leading bytes, counts its pages, draws what
' System.Drawing opens (any other file as a blank sheet with its name), keeps one view of it, keeps
' and plainly paints markup elements and measures, while Export and Print only record what was
' asked of them.

Namespace SCVIEWERLib

    Public Enum enumZoomType
        ZM_ALL
        ZM_WINDOW
        ZM_RATIO
        ZM_ZOOMIN
        ZM_ZOOMOUT
        ZM_WIDTH
        ZM_HEIGHT
    End Enum

    ''' <summary>
    ''' Starts at 1, so that 0 stands for no mouse action.
    ''' </summary>
    Public Enum enumMouseAction
        MeasureMouseAction = 1
        MeasureAreaMouseAction
        CalibrateMouseAction
        SelectMarkupMouseAction
    End Enum

End Namespace

Namespace AxSCVIEWERLib

    Public Class _DScviewerEvents_FileOpenPasswordEvent
        Public password As String
    End Class

    Public Class _DScviewerEvents_MeasuredValueEvent
        Public mesureType As Integer
        Public length As Double
    End Class

    Public Class _DScviewerEvents_MeasureCompleteEvent
    End Class

    Public Class AxScviewer
        Inherits Control
        Implements ISupportInitialize

        ''' <summary>
        ''' The values of Form1's enumFormats for the types this stand-in tells apart.
        ''' </summary>
        Private Enum FileFormat
            None = 0
            HPGL = 1
            Gerber274D = 2
            Gerber274X = 3
            Cals = 5
            Tiff = 6
            Png = 7
            Bmp = 8
            Jpeg = 9
            Dwf = 11
            PDF = 12
            WEBP = 14
            GIF = 18
            JPEG2000 = 19
        End Enum

        Private Shared ReadOnly Latin1 As Encoding = Encoding.GetEncoding(28591)

        Public Event FileOpenPassword(ByVal sender As Object, ByVal e As _DScviewerEvents_FileOpenPasswordEvent)
        Public Event MeasuredValue(ByVal sender As Object, ByVal e As _DScviewerEvents_MeasuredValueEvent)
        Public Event MeasureComplete(ByVal sender As Object, ByVal e As _DScviewerEvents_MeasureCompleteEvent)

        Public Property OcxState As AxHost.State
        Public Property PDFWriterFormat As Integer
        Public Property PrintCenterOnPaper As Boolean
        Public Property PrintFitToPaper As Boolean
        Public Property UseDefaultPrinter As Boolean

        Private m_sFileName As String
        Private m_eFormat As FileFormat
        Private m_oImage As Image
        Private m_nPages As Integer
        Private m_nCurrentPage As Integer
        Private m_dRotation As Double
        ''' <summary>Screen pixels per world unit.</summary>
        Private m_dScale As Double = 1.0
        ''' <summary>The world point at the middle of the view.</summary>
        Private m_ptCentre As PointF
        Private ReadOnly m_config As New Dictionary(Of Integer, Object)
        Private m_bZoomWindow As Boolean
        ''' <summary>Where the left button went down, while it is held.</summary>
        Private m_ptPress As Point?

        Public Sub New()
            DoubleBuffered = True
            BackColor = Color.Gray
        End Sub

        Public Sub BeginInit() Implements ISupportInitialize.BeginInit
        End Sub

        Public Sub EndInit() Implements ISupportInitialize.EndInit
        End Sub

        Public ReadOnly Property LoadedFormatType As Integer
            Get
                Return m_eFormat
            End Get
        End Property

        Public Property CurrentPage As Integer
            Get
                Return m_nCurrentPage
            End Get
            Set(ByVal value As Integer)
                m_nCurrentPage = value
                If m_oImage IsNot Nothing Then m_oImage.SelectActiveFrame(New FrameDimension(m_oImage.FrameDimensionsList(0)), value)
                Invalidate()
            End Set
        End Property

        ''' <summary>Degrees, counter-clockwise, about the middle of the view.</summary>
        Public Property Rotation As Double
            Get
                Return m_dRotation
            End Get
            Set(ByVal value As Double)
                m_dRotation = value
                Invalidate()
            End Set
        End Property

        Public Function GetNumPages() As Integer
            Return m_nPages
        End Function

        Public Sub SetConfigValue(ByVal key As Integer, ByVal value As Object)
            m_config(key) = value
        End Sub

        ''' <summary>
        ''' Loads a PDF the way LoadFile loads any file; the stand-in draws no PDF, vector or not.
        ''' </summary>
        Public Sub LoadPDFFile(ByVal fileName As String, ByVal mode As Integer, ByVal param1 As Integer, ByVal param2 As Integer)
            LoadFile(fileName)
        End Sub

        Public Sub LoadFile(ByVal fileName As String)
            Dim data As Byte() = File.ReadAllBytes(fileName)
            Dim text As String = Latin1.GetString(data)
            Dim format As FileFormat = DetectFormat(text)
            If format = FileFormat.PDF AndAlso text.Contains("/Encrypt") Then
                Dim e As New _DScviewerEvents_FileOpenPasswordEvent With {.password = ""}
                RaiseEvent FileOpenPassword(Me, e)
                If String.IsNullOrEmpty(e.password) Then Return
            End If

            m_sFileName = fileName
            m_eFormat = format
            If m_oImage IsNot Nothing Then m_oImage.Dispose()
            Try
                m_oImage = Image.FromStream(New MemoryStream(data))
            Catch ex As Exception
                m_oImage = Nothing
            End Try
            If format = FileFormat.PDF Then
                m_nPages = Regex.Matches(text, "/Type\s*/Page(?![A-Za-z])").Count
            ElseIf m_oImage IsNot Nothing Then
                m_nPages = m_oImage.GetFrameCount(New FrameDimension(m_oImage.FrameDimensionsList(0)))
            Else
                m_nPages = 1
            End If
            m_nCurrentPage = 0
            SetZoomType(SCVIEWERLib.enumZoomType.ZM_ALL)
        End Sub

        Private Shared Function DetectFormat(ByVal text As String) As FileFormat
            Dim head As String = text.Substring(0, Math.Min(text.Length, 1024))
            Dim starts = Function(signature As String) head.StartsWith(signature, StringComparison.Ordinal)
            If starts("%PDF") Then Return FileFormat.PDF
            If starts("II*" & ChrW(0)) OrElse starts("MM" & ChrW(0) & "*") Then Return FileFormat.Tiff
            If starts(ChrW(&H89) & "PNG") Then Return FileFormat.Png
            If starts("BM") Then Return FileFormat.Bmp
            If starts(ChrW(&HFF) & ChrW(&HD8) & ChrW(&HFF)) Then Return FileFormat.Jpeg
            If starts("GIF8") Then Return FileFormat.GIF
            If starts("RIFF") AndAlso head.IndexOf("WEBP", StringComparison.Ordinal) = 8 Then Return FileFormat.WEBP
            If starts(ChrW(0) & ChrW(0) & ChrW(0) & ChrW(12) & "jP  ") OrElse starts(ChrW(&HFF) & "O" & ChrW(&HFF) & "Q") Then Return FileFormat.JPEG2000
            If starts("(DWF V") Then Return FileFormat.Dwf
            If starts("srcdocid:") OrElse starts("rtype:") Then Return FileFormat.Cals
            head = head.TrimStart()
            If Regex.IsMatch(head, "^(\x1B|IN;|BP)") Then Return FileFormat.HPGL
            If Regex.IsMatch(head, "^(%|G\d|[XYD][+-]?\d)") AndAlso Regex.IsMatch(head, "%(FS|MO)") Then Return FileFormat.Gerber274X
            If Regex.IsMatch(head, "^(G\d|[XYD][+-]?\d)") Then Return FileFormat.Gerber274D
            Return FileFormat.None
        End Function

        Private ReadOnly Property UnitsPerInch As Double
            Get
                Return If(m_eFormat = FileFormat.Gerber274D OrElse m_eFormat = FileFormat.Gerber274X, 10000.0, 1016.0)
            End Get
        End Property

        Private ReadOnly Property UnitsPerMm As Double
            Get
                Return UnitsPerInch / 25.4
            End Get
        End Property

        ''' <summary>
        ''' The sheet in world units, Y up from its lower left corner: a raster's pixels at its
        ''' resolution, any other file A4 landscape.
        ''' </summary>
        Private ReadOnly Property SheetSize As SizeF
            Get
                If m_oImage IsNot Nothing Then
                    Return New SizeF(CSng(m_oImage.Width / m_oImage.HorizontalResolution * UnitsPerInch), CSng(m_oImage.Height / m_oImage.VerticalResolution * UnitsPerInch))
                End If
                Return New SizeF(CSng(297 * UnitsPerMm), CSng(210 * UnitsPerMm))
            End Get
        End Property

        ''' <summary>World to screen, for painting and, inverted, for ScreenToWorld.</summary>
        Private Function ViewMatrix() As Matrix
            Dim m As New Matrix()
            m.Translate(Width / 2.0F, Height / 2.0F)
            m.Rotate(CSng(-m_dRotation))
            m.Scale(CSng(m_dScale), CSng(-m_dScale))
            m.Translate(-m_ptCentre.X, -m_ptCentre.Y)
            Return m
        End Function

        Private Function ToWorld(ByVal pt As PointF) As PointF
            Dim m As Matrix = ViewMatrix()
            m.Invert()
            Dim pts As PointF() = {pt}
            m.TransformPoints(pts)
            Return pts(0)
        End Function

        Public Sub ScreenToWorld(ByVal x As Integer, ByVal y As Integer, ByRef wx As Integer, ByRef wy As Integer)
            Dim pt As PointF = ToWorld(New PointF(x, y))
            wx = CInt(pt.X)
            wy = CInt(pt.Y)
        End Sub

        Public Sub SetZoomType(ByVal zoomType As SCVIEWERLib.enumZoomType)
            Dim sheet As SizeF = SheetSize
            Dim angle As Double = m_dRotation * Math.PI / 180.0
            ' The extent of the turned sheet.
            Dim w As Double = Math.Abs(sheet.Width * Math.Cos(angle)) + Math.Abs(sheet.Height * Math.Sin(angle))
            Dim h As Double = Math.Abs(sheet.Width * Math.Sin(angle)) + Math.Abs(sheet.Height * Math.Cos(angle))
            Select Case zoomType
                Case SCVIEWERLib.enumZoomType.ZM_ALL, SCVIEWERLib.enumZoomType.ZM_WIDTH, SCVIEWERLib.enumZoomType.ZM_HEIGHT
                    m_ptCentre = New PointF(sheet.Width / 2, sheet.Height / 2)
                    Dim fitWidth As Double = Width / w, fitHeight As Double = Height / h
                    m_dScale = If(zoomType = SCVIEWERLib.enumZoomType.ZM_WIDTH, fitWidth,
                                  If(zoomType = SCVIEWERLib.enumZoomType.ZM_HEIGHT, fitHeight, Math.Min(fitWidth, fitHeight)))
                Case SCVIEWERLib.enumZoomType.ZM_RATIO
                    m_dScale = If(m_oImage IsNot Nothing, m_oImage.HorizontalResolution, 96.0) / UnitsPerInch
                Case SCVIEWERLib.enumZoomType.ZM_ZOOMIN
                    m_dScale *= 2
                Case SCVIEWERLib.enumZoomType.ZM_ZOOMOUT
                    m_dScale /= 2
                Case SCVIEWERLib.enumZoomType.ZM_WINDOW
                    m_bZoomWindow = True
            End Select
            Invalidate()
        End Sub

        ''' <summary>
        ''' A renderer's output can't be made here, so this writes a short record of the request.
        ''' </summary>
        Public Sub Export(ByVal fileName As String, ByVal format As String, ByVal scale As Double, ByVal bitDepth As Integer, ByVal dpi As Integer)
            If m_sFileName Is Nothing Then Return
            File.WriteAllLines(fileName, {
                "format: " & format,
                "PDFWriterFormat: " & PDFWriterFormat,
                "scale: " & scale,
                "bit depth: " & bitDepth,
                "dpi: " & dpi,
                "file: " & m_sFileName,
                "pages: " & m_nPages})
        End Sub

        ''' <summary>A printer is a device, so this writes one line to standard output.</summary>
        Public Sub Print()
            If m_sFileName Is Nothing Then Return
            Console.WriteLine("Print {0} page {1}: PrintFitToPaper={2} PrintCenterOnPaper={3} UseDefaultPrinter={4}",
                              m_sFileName, m_nCurrentPage + 1, PrintFitToPaper, PrintCenterOnPaper, UseDefaultPrinter)
        End Sub

        ''' <summary>One markup element; its box is in world units.</summary>
        Private Class MarkupElement
            Public TypeName As String
            Public Layer As Integer
            Public Page As Integer
            Public Box As RectangleF
            Public Text As String
            Public DrawColor As Color
            Public FillColor As Color
            Public LineWidth As Double
            Public Transparent As Boolean
        End Class

        ''' <summary>The names of Form1's enumMarkupElements values 0 to 24, as the markup XML writes them.</summary>
        Private Shared ReadOnly MarkupTypeNames As String() = {"Line", "Freehand", "Rectangle", "Ellipse", "Polygon", "Arrow", "Text", "Image", "Arrow Text", "Revision Cloud", "Note", "Wave", "Rubber Stamp", "Eraser", "Rectangle Eraser", "Polygon Eraser", "Dimension Line", "Area Measurement", "Polyline", "Symbol", "Circle", "Counter", "Measure Line", "Measure Polyline", "Highlighter"}

        Public Property MarkupDrawColor As Color
        Public Property MarkupFillColor As Color
        Public Property MarkupLineWidth As Double
        Public Property MarkupTransparency As Boolean

        ''' <summary>In the order they were added, which is the order of undoing.</summary>
        Private ReadOnly m_elements As New List(Of MarkupElement)
        Private m_selected As MarkupElement
        ''' <summary>The element type the next drag adds, or -1.</summary>
        Private m_nDrawElement As Integer = -1
        Private m_eMouseAction As SCVIEWERLib.enumMouseAction
        ''' <summary>The corners of the area being measured, in world units.</summary>
        Private ReadOnly m_corners As New List(Of PointF)
        ''' <summary>Real length per drawing millimetre, set by calibrating.</summary>
        Private m_dCalibration As Double = 1.0

        Public ReadOnly Property MarkupCanUndo As Integer
            Get
                Return m_elements.Count
            End Get
        End Property

        Public Sub MarkupUndo(ByVal param As Integer)
            m_elements.RemoveAt(m_elements.Count - 1)
            Invalidate()
        End Sub

        Public Sub MarkupDrawElement(ByVal type As Integer)
            m_nDrawElement = type
        End Sub

        Public Sub SetMouseAction(ByVal action As SCVIEWERLib.enumMouseAction)
            m_eMouseAction = action
            m_nDrawElement = -1
            m_corners.Clear()
        End Sub

        Public Sub MarkupCreateFromXML(ByVal xml As String)
            For Each element As XElement In XDocument.Parse(xml).Root.<Elements>.<Element>
                Dim boundary As XElement = element.<boundary>.Single()
                m_elements.Add(New MarkupElement With {
                    .TypeName = element.<type>.Value,
                    .Layer = CInt(element.<layer>.Value),
                    .Page = CInt(element.<page>.Value),
                    .Box = WorldBox(New PointF(CSng(CDbl(boundary.@x1) * UnitsPerMm), CSng(CDbl(boundary.@y1) * UnitsPerMm)),
                                    New PointF(CSng(CDbl(boundary.@x2) * UnitsPerMm), CSng(CDbl(boundary.@y2) * UnitsPerMm))),
                    .Text = element.<text>.Value,
                    .DrawColor = ColorTranslator.FromHtml(element.<textcolor>.Value),
                    .FillColor = ColorTranslator.FromHtml(element.<backcolor>.Value),
                    .LineWidth = CDbl(element.<linewidth>.Value),
                    .Transparent = element.<transparent>.Any()})
            Next
            Invalidate()
        End Sub

        ''' <summary>Writes every element in the XML that MarkupCreateFromXML reads, in mm.</summary>
        Public Sub MarkupSave(ByVal fileName As String, ByVal param As Integer)
            If String.IsNullOrEmpty(fileName) Then Return
            Dim mm = Function(value As Single) (value / UnitsPerMm).ToString()
            ' As #RRGGBB, also where Mono would write a colour's name.
            Dim hex = Function(c As Color) ColorTranslator.ToHtml(Color.FromArgb(c.ToArgb()))
            Dim document As XDocument =
                <?xml version="1.0" encoding="UTF-8"?>
                <SCMarkupFormat><Header><Unit>mm</Unit></Header><Elements>\r\n<%= From m In m_elements Select
                    <Element>\r\n<type><%= m.TypeName %></type><layer><%= m.Layer %></layer><page><%= m.Page %></page>
                        <boundary x1=<%= mm(m.Box.Left) %> y1=<%= mm(m.Box.Top) %> x2=<%= mm(m.Box.Right) %> y2=<%= mm(m.Box.Bottom) %>/>
                        <text><%= m.Text %></text><textcolor><%= hex(m.DrawColor) %></textcolor>
                        <backcolor><%= hex(m.FillColor) %></backcolor><linewidth><%= m.LineWidth.ToString() %></linewidth>
                        <%= If(m.Transparent, <transparent/>, Nothing) %></Element> %></Elements></SCMarkupFormat>
            document.Save(fileName)
        End Sub

        Public Sub MarkupShowLayerDialog(ByVal hwnd As Integer)
            Dim layers As New ListBox With {.Height = 120}
            For Each layer In m_elements.GroupBy(Function(m) m.Layer).OrderBy(Function(g) g.Key)
                layers.Items.Add("Layer " & layer.Key & ": " & layer.Count() & " elements")
            Next
            ShowModal(Control.FromHandle(New IntPtr(hwnd)), "Markup Layers", layers)
        End Sub

        ''' <summary>A small modal window with one control above an OK button; True when closed with OK.</summary>
        Private Shared Function ShowModal(ByVal owner As IWin32Window, ByVal title As String, ByVal content As Control) As Boolean
            Using dialog As New Form With {.Text = title, .FormBorderStyle = FormBorderStyle.FixedDialog, .MinimizeBox = False, .MaximizeBox = False,
                                           .StartPosition = FormStartPosition.CenterParent, .ClientSize = New Size(300, content.Height + 30)}
                Dim ok As New Button With {.Text = "OK", .DialogResult = DialogResult.OK, .Dock = DockStyle.Bottom}
                content.Dock = DockStyle.Top
                dialog.Controls.Add(content)
                dialog.Controls.Add(ok)
                dialog.AcceptButton = ok
                Return dialog.ShowDialog(owner) = DialogResult.OK
            End Using
        End Function

        Private Shared Function WorldBox(ByVal a As PointF, ByVal b As PointF) As RectangleF
            Return RectangleF.FromLTRB(Math.Min(a.X, b.X), Math.Min(a.Y, b.Y), Math.Max(a.X, b.X), Math.Max(a.Y, b.Y))
        End Function

        ''' <summary>A world distance in drawing millimetres, or in real units once calibrated.</summary>
        Private Function Measured(ByVal a As PointF, ByVal b As PointF) As Double
            Return Math.Sqrt((b.X - a.X) ^ 2 + (b.Y - a.Y) ^ 2) / UnitsPerMm * m_dCalibration
        End Function

        Private Sub RaiseMeasuredValue(ByVal type As Integer, ByVal length As Double)
            RaiseEvent MeasuredValue(Me, New _DScviewerEvents_MeasuredValueEvent With {.mesureType = type, .length = length})
        End Sub

        Protected Overrides Sub OnMouseDown(ByVal e As MouseEventArgs)
            MyBase.OnMouseDown(e)
            If e.Button <> MouseButtons.Left Then Return
            m_ptPress = e.Location
            If m_bZoomWindow OrElse m_nDrawElement >= 0 Then Return
            Dim pt As PointF = ToWorld(e.Location)
            If m_eMouseAction = SCVIEWERLib.enumMouseAction.MeasureAreaMouseAction Then
                m_corners.Add(pt)
            ElseIf m_eMouseAction = SCVIEWERLib.enumMouseAction.SelectMarkupMouseAction Then
                m_selected = m_elements.LastOrDefault(Function(m) m.Page = m_nCurrentPage AndAlso m.Box.Contains(pt))
                Invalidate()
            End If
        End Sub

        Protected Overrides Sub OnMouseMove(ByVal e As MouseEventArgs)
            MyBase.OnMouseMove(e)
            If m_bZoomWindow OrElse m_nDrawElement >= 0 Then Return
            Dim pt As PointF = ToWorld(e.Location)
            If m_eMouseAction = SCVIEWERLib.enumMouseAction.MeasureMouseAction AndAlso m_ptPress.HasValue Then
                RaiseMeasuredValue(1, Measured(ToWorld(m_ptPress.Value), pt))
            ElseIf m_eMouseAction = SCVIEWERLib.enumMouseAction.MeasureAreaMouseAction AndAlso m_corners.Count > 0 Then
                ' The shoelace formula over the corners and the pointer.
                Dim corners As New List(Of PointF)(m_corners) From {pt}
                Dim twice As Double = 0
                For i As Integer = 0 To corners.Count - 1
                    Dim a As PointF = corners(i), b As PointF = corners((i + 1) Mod corners.Count)
                    twice += CDbl(a.X) * b.Y - CDbl(b.X) * a.Y
                Next
                RaiseMeasuredValue(0, Math.Abs(twice) / 2 / UnitsPerMm ^ 2 * m_dCalibration ^ 2)
            End If
        End Sub

        Protected Overrides Sub OnMouseUp(ByVal e As MouseEventArgs)
            MyBase.OnMouseUp(e)
            If Not m_ptPress.HasValue Then Return
            Dim press As Point = m_ptPress.Value
            m_ptPress = Nothing
            If m_bZoomWindow Then
                ' The dragged box becomes the view.
                m_bZoomWindow = False
                m_ptCentre = ToWorld(New PointF((press.X + e.X) / 2.0F, (press.Y + e.Y) / 2.0F))
                m_dScale *= Math.Min(Width / Math.Max(1, Math.Abs(e.X - press.X)), Height / Math.Max(1, Math.Abs(e.Y - press.Y)))
            ElseIf m_nDrawElement >= 0 Then
                m_elements.Add(New MarkupElement With {
                    .TypeName = If(m_nDrawElement < MarkupTypeNames.Length, MarkupTypeNames(m_nDrawElement), m_nDrawElement.ToString()),
                    .Page = m_nCurrentPage,
                    .Box = WorldBox(ToWorld(press), ToWorld(e.Location)),
                    .DrawColor = MarkupDrawColor,
                    .FillColor = MarkupFillColor,
                    .LineWidth = MarkupLineWidth,
                    .Transparent = MarkupTransparency})
                m_nDrawElement = -1
            ElseIf m_eMouseAction = SCVIEWERLib.enumMouseAction.MeasureMouseAction Then
                RaiseEvent MeasureComplete(Me, New _DScviewerEvents_MeasureCompleteEvent())
            ElseIf m_eMouseAction = SCVIEWERLib.enumMouseAction.CalibrateMouseAction Then
                Dim drawn As Double = Measured(ToWorld(press), ToWorld(e.Location)) / m_dCalibration
                Dim answer As New TextBox()
                Dim real As Double
                If ShowModal(Me, "Real length of the line", answer) AndAlso Double.TryParse(answer.Text, real) AndAlso real > 0 AndAlso drawn > 0 Then
                    m_dCalibration = real / drawn
                End If
            End If
            Invalidate()
        End Sub

        Protected Overrides Sub OnMouseDoubleClick(ByVal e As MouseEventArgs)
            MyBase.OnMouseDoubleClick(e)
            If m_eMouseAction <> SCVIEWERLib.enumMouseAction.MeasureAreaMouseAction Then Return
            m_corners.Clear()
            RaiseEvent MeasureComplete(Me, New _DScviewerEvents_MeasureCompleteEvent())
        End Sub

        Protected Overrides Sub OnPaint(ByVal e As PaintEventArgs)
            MyBase.OnPaint(e)
            If m_sFileName Is Nothing Then Return
            Dim sheet As SizeF = SheetSize
            ' Upper left, upper right and lower left corners of the sheet.
            Dim corners As PointF() = {New PointF(0, sheet.Height), New PointF(sheet.Width, sheet.Height), New PointF(0, 0)}
            ViewMatrix().TransformPoints(corners)
            If m_oImage IsNot Nothing Then
                e.Graphics.DrawImage(m_oImage, corners)
            Else
                e.Graphics.FillPath(Brushes.White, ScreenPath(New RectangleF(0, 0, sheet.Width, sheet.Height), False))
                e.Graphics.DrawString(Path.GetFileName(m_sFileName), Font, Brushes.Black, corners(0))
            End If

            For Each m As MarkupElement In m_elements.Where(Function(x) x.Page = m_nCurrentPage)
                Using outline As GraphicsPath = ScreenPath(m.Box, m.TypeName = "Ellipse" OrElse m.TypeName = "Circle"),
                      fill As New SolidBrush(Color.FromArgb(If(m.Transparent, 96, 255), m.FillColor)),
                      pen As New Pen(m.DrawColor, CSng(Math.Max(1, m.LineWidth * UnitsPerMm * m_dScale))),
                      ink As New SolidBrush(m.DrawColor),
                      highlight As New Pen(SystemColors.Highlight, 3) With {.DashStyle = DashStyle.Dash},
                      centred As New StringFormat With {.Alignment = StringAlignment.Center, .LineAlignment = StringAlignment.Center}
                    e.Graphics.FillPath(fill, outline)
                    e.Graphics.DrawPath(pen, outline)
                    If Not String.IsNullOrEmpty(m.Text) Then e.Graphics.DrawString(m.Text, Font, ink, outline.GetBounds(), centred)
                    If m Is m_selected Then e.Graphics.DrawPath(highlight, outline)
                End Using
            Next
        End Sub

        ''' <summary>A world box, or the ellipse in it, on the screen.</summary>
        Private Function ScreenPath(ByVal box As RectangleF, ByVal ellipse As Boolean) As GraphicsPath
            Dim result As New GraphicsPath()
            If ellipse Then result.AddEllipse(box) Else result.AddRectangle(box)
            result.Transform(ViewMatrix())
            Return result
        End Function

    End Class

End Namespace
