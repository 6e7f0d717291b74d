' A plain stand-in of Form1's viewer control, an outside renderer that can't be had here: it only
' lets Form1 run, and Export and Print record the request. The root namespace is AxSCVIEWERLib.

Namespace Global.SCVIEWERLib
    ''' <summary>
    ''' Reads a file into memory, picks a FileFormat from the start of its content, and counts pages
    ''' from the PDF's page objects or the image's frames. It then clears markup, selection and
    ''' measuring state and fits the whole sheet to the view. Painting and every mouse handler share
    ''' one world-to-screen matrix, built from m_ptCentre, m_dScale and m_dRotation, with world Y
    ''' pointing up and UnitsPerMm world units to a millimetre. Mouse handlers first check for
    ''' zoom-window mode, then a pending draw tool, then the current mouse action. They raise
    ''' MeasuredValue as the pointer moves and MeasureComplete on release or double click. Markup
    ''' boxes are kept in world units and are converted to millimetres only in the XML that
    ''' MarkupCreateFromXML reads and MarkupSave writes.
    ''' </summary>
    Public Enum enumZoomType
        ZM_ALL
        ZM_WINDOW
        ZM_RATIO
        ZM_ZOOMIN
        ZM_ZOOMOUT
        ZM_WIDTH
        ZM_HEIGHT
    End Enum

    ' Starts at 1, so that 0 stands for no mouse action.
    Public Enum enumMouseAction
        MeasureMouseAction = 1
        MeasureAreaMouseAction
        CalibrateMouseAction
        SelectMarkupMouseAction
    End Enum
End Namespace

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

    ' Form1's enumFormats values.
    Private Enum FileFormat
        None
        HPGL
        Gerber274D
        Gerber274X
        Cals = 5
        Tiff
        Png
        Bmp
        Jpeg
        Dwf = 11
        PDF
        WEBP = 14
        GIF = 18
        JPEG2000
    End Enum

    ' Its box is in world units; its type is the XML's, or a draw tool's enumMarkupElements value.
    Private Class MarkupElement
        Public TypeName, Text As String
        Public Layer, Page As Integer
        Public Box As RectangleF
        Public DrawColor, FillColor As Color
        Public LineWidth As Double
        Public Transparent As Boolean
    End Class

    Public Event FileOpenPassword(sender As Object, e As _DScviewerEvents_FileOpenPasswordEvent)
    Public Event MeasuredValue(sender As Object, e As _DScviewerEvents_MeasuredValueEvent)
    Public Event MeasureComplete(sender As Object, e As _DScviewerEvents_MeasureCompleteEvent)

    Public Property OcxState As AxHost.State
    Public Property PDFWriterFormat As Integer
    Public Property PrintCenterOnPaper As Boolean
    Public Property PrintFitToPaper As Boolean
    Public Property UseDefaultPrinter As Boolean
    Public Property MarkupDrawColor As Color
    Public Property MarkupFillColor As Color
    Public Property MarkupLineWidth As Double
    Public Property MarkupTransparency As Boolean

    Private m_sFileName As String
    Private m_eFormat As FileFormat
    Private m_oImage As Image
    Private m_nPages, m_nCurrentPage As Integer
    Private m_dRotation As Double
    Private m_dScale As Double = 1.0 ' screen pixels per world unit
    Private m_ptCentre As PointF ' the world point at the middle of the view
    Private ReadOnly m_config As New Dictionary(Of Integer, Object)
    Private m_bZoomWindow As Boolean
    Private m_ptPress As Point? ' where the left button went down, while it is held
    Private ReadOnly m_elements As New List(Of MarkupElement) ' in the order of adding, and of undoing
    Private m_selected As MarkupElement
    Private m_nDrawElement As Integer = -1 ' the element type the next drag adds, or -1
    Private m_eMouseAction As enumMouseAction
    Private ReadOnly m_corners As New List(Of PointF) ' of the area being measured, in world units
    Private m_dCalibration As Double = 1.0 ' real length per drawing millimetre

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
        Set(value As Integer)
            m_nCurrentPage = value
            If m_oImage IsNot Nothing Then m_oImage.SelectActiveFrame(New FrameDimension(m_oImage.FrameDimensionsList(0)), value)
            Invalidate()
        End Set
    End Property

    ' Degrees, counter-clockwise, about the middle of the view.
    Public Property Rotation As Double
        Get
            Return m_dRotation
        End Get
        Set(value As Double)
            m_dRotation = value
            Invalidate()
        End Set
    End Property

    Public Function GetNumPages() As Integer
        Return m_nPages
    End Function

    Public Sub SetConfigValue(key As Integer, value As Object)
        m_config(key) = value
    End Sub

    ' The stand-in draws no PDF, vector or not.
    Public Sub LoadPDFFile(fileName As String, mode As Integer, param1 As Integer, param2 As Integer)
        LoadFile(fileName)
    End Sub

    Public Sub LoadFile(fileName As String)
        Dim data = File.ReadAllBytes(fileName)
        Dim text = Encoding.GetEncoding(28591).GetString(data)
        Dim format = DetectFormat(text)
        If format = FileFormat.PDF AndAlso text.Contains("/Encrypt") Then
            Dim e As New _DScviewerEvents_FileOpenPasswordEvent With {.password = ""}
            RaiseEvent FileOpenPassword(Me, e)
            If String.IsNullOrEmpty(e.password) Then Return
        End If

        m_sFileName = fileName
        m_eFormat = format
        m_elements.Clear()
        m_selected = Nothing
        m_corners.Clear()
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
        SetZoomType(enumZoomType.ZM_ALL)
    End Sub

    Private Shared Function DetectFormat(text As String) As FileFormat
        Dim head = text.Substring(0, Math.Min(text.Length, 1024))
        Dim starts = Function(signature As String) head.StartsWith(signature, StringComparison.Ordinal)
        If starts("%PDF") Then Return FileFormat.PDF
        If starts("II*" & ChrW(0)) OrElse starts("MM" & ChrW(0) & "*") Then Return FileFormat.Tiff
        If starts(ChrW(&H89) & "PNG") Then Return FileFormat.Png
        If starts("BM") Then Return FileFormat.Bmp
        If starts(ChrW(&HFF) & ChrW(&HD8) & ChrW(&HFF)) Then Return FileFormat.Jpeg
        If starts("GIF8") Then Return FileFormat.GIF
        If starts("RIFF") AndAlso Mid(head, 9, 4) = "WEBP" Then Return FileFormat.WEBP
        If starts(ChrW(0) & ChrW(0) & ChrW(0) & ChrW(12) & "jP  ") OrElse starts(ChrW(&HFF) & "O" & ChrW(&HFF) & "Q") Then Return FileFormat.JPEG2000
        If starts("(DWF V") Then Return FileFormat.Dwf
        If starts("srcdocid:") OrElse starts("rtype:") Then Return FileFormat.Cals
        head = head.TrimStart()
        If Regex.IsMatch(head, "^(\x1B|IN;|BP)") Then Return FileFormat.HPGL
        If Regex.IsMatch(head, "^(%|G\d|[XYD][+-]?\d)") AndAlso Regex.IsMatch(head, "%(FS|MO)") Then Return FileFormat.Gerber274X
        If Regex.IsMatch(head, "^(G\d|[XYD][+-]?\d)") Then Return FileFormat.Gerber274D
        Return FileFormat.None
    End Function

    Private ReadOnly Property UnitsPerMm As Double
        Get
            Return If(m_eFormat = FileFormat.Gerber274D OrElse m_eFormat = FileFormat.Gerber274X, 10000.0, 1016.0) / 25.4
        End Get
    End Property

    ' In world units, Y up: a raster's pixels at its resolution, else A4 landscape.
    Private ReadOnly Property SheetSize As SizeF
        Get
            If m_oImage Is Nothing Then Return New SizeF(CSng(297 * UnitsPerMm), CSng(210 * UnitsPerMm))
            Return New SizeF(CSng(m_oImage.Width / Dpi(m_oImage.HorizontalResolution) * 25.4 * UnitsPerMm), CSng(m_oImage.Height / Dpi(m_oImage.VerticalResolution) * 25.4 * UnitsPerMm))
        End Get
    End Property

    ' A raster that gives no resolution (System.Drawing then reads 0) is taken at 96 dots per inch.
    Private Shared Function Dpi(resolution As Single) As Double
        Return If(resolution > 0, resolution, 96.0)
    End Function

    ' World to screen.
    Private Function ViewMatrix() As Matrix
        Dim m As New Matrix()
        m.Translate(Width / 2.0F, Height / 2.0F)
        m.Rotate(CSng(-m_dRotation))
        m.Scale(CSng(m_dScale), CSng(-m_dScale))
        m.Translate(-m_ptCentre.X, -m_ptCentre.Y)
        Return m
    End Function

    Private Function ToWorld(pt As PointF) As PointF
        Dim m = ViewMatrix()
        m.Invert()
        Dim pts = {pt}
        m.TransformPoints(pts)
        Return pts(0)
    End Function

    Public Sub ScreenToWorld(x As Integer, y As Integer, ByRef wx As Integer, ByRef wy As Integer)
        Dim pt = ToWorld(New PointF(x, y))
        wx = CInt(pt.X)
        wy = CInt(pt.Y)
    End Sub

    Public Sub SetZoomType(zoomType As enumZoomType)
        Dim sheet = SheetSize
        ' Form1 turns by quarters; a quarter turn swaps the sheet's width and height.
        Dim turned = CInt(m_dRotation / 90) Mod 2 = 1
        Dim w = If(turned, sheet.Height, sheet.Width), h = If(turned, sheet.Width, sheet.Height)
        Select Case zoomType
            Case enumZoomType.ZM_ALL, enumZoomType.ZM_WIDTH, enumZoomType.ZM_HEIGHT
                m_ptCentre = New PointF(sheet.Width / 2, sheet.Height / 2)
                Dim fitWidth = Width / w, fitHeight = Height / h
                m_dScale = If(zoomType = enumZoomType.ZM_WIDTH, fitWidth,
                              If(zoomType = enumZoomType.ZM_HEIGHT, fitHeight, Math.Min(fitWidth, fitHeight)))
            Case enumZoomType.ZM_RATIO
                m_dScale = Dpi(If(m_oImage IsNot Nothing, m_oImage.HorizontalResolution, 0)) / 25.4 / UnitsPerMm
            Case enumZoomType.ZM_ZOOMIN
                m_dScale *= 2
            Case enumZoomType.ZM_ZOOMOUT
                m_dScale /= 2
            Case enumZoomType.ZM_WINDOW
                m_bZoomWindow = True
        End Select
        Invalidate()
    End Sub

    Public Sub Export(fileName As String, format As String, scale As Double, bitDepth As Integer, dpi As Integer)
        If m_sFileName Is Nothing Then Return
        File.WriteAllLines(fileName, {"format: " & format, "PDFWriterFormat: " & PDFWriterFormat, "scale: " & scale,
                                      "bit depth: " & bitDepth, "dpi: " & dpi, "file: " & m_sFileName, "pages: " & m_nPages})
    End Sub

    Public Sub Print()
        If m_sFileName Is Nothing Then Return
        Console.WriteLine("Print {0} page {1}: PrintFitToPaper={2} PrintCenterOnPaper={3} UseDefaultPrinter={4}",
                          m_sFileName, m_nCurrentPage + 1, PrintFitToPaper, PrintCenterOnPaper, UseDefaultPrinter)
    End Sub

    Public ReadOnly Property MarkupCanUndo As Integer
        Get
            Return m_elements.Count
        End Get
    End Property

    Public Sub MarkupUndo(param As Integer)
        m_elements.RemoveAt(m_elements.Count - 1)
        Invalidate()
    End Sub

    Public Sub MarkupDrawElement(type As Integer)
        m_nDrawElement = type
    End Sub

    Public Sub SetMouseAction(action As enumMouseAction)
        m_eMouseAction = action
        m_nDrawElement = -1
        m_corners.Clear()
    End Sub

    Public Sub MarkupCreateFromXML(xml As String)
        For Each element In XDocument.Parse(xml).Root.<Elements>.<Element>
            Dim b = element.<boundary>.Single()
            Dim corner = Function(x As String, y As String) New PointF(CSng(Double.Parse(x, CultureInfo.InvariantCulture) * UnitsPerMm), CSng(Double.Parse(y, CultureInfo.InvariantCulture) * UnitsPerMm))
            m_elements.Add(New MarkupElement With {
                .TypeName = element.<type>.Value, .Layer = CInt(element.<layer>.Value), .Page = CInt(element.<page>.Value),
                .Box = WorldBox(corner(b.@x1, b.@y1), corner(b.@x2, b.@y2)), .Text = element.<text>.Value,
                .DrawColor = ColorTranslator.FromHtml(element.<textcolor>.Value), .FillColor = ColorTranslator.FromHtml(element.<backcolor>.Value),
                .LineWidth = CDbl(element.<linewidth>.Value), .Transparent = element.<transparent>.Any()})
        Next
        Invalidate()
    End Sub

    Public Sub MarkupSave(fileName As String, param As Integer)
        If String.IsNullOrEmpty(fileName) Then Return
        Dim mm = Function(value As Single) (value / UnitsPerMm).ToString(CultureInfo.InvariantCulture)
        ' As #RRGGBB, also where Mono would write a colour's name.
        Dim hex = Function(c As Color) ColorTranslator.ToHtml(Color.FromArgb(c.ToArgb()))
        Dim document As XDocument = <?xml version="1.0" encoding="UTF-8"?>
<SCMarkupFormat><Header><Unit>mm</Unit></Header><Elements>\r\n<%= From m In m_elements Select
<Element>\r\n<type><%= m.TypeName %></type><layer><%= m.Layer %></layer><page><%= m.Page %></page>
<boundary x1=<%= mm(m.Box.Left) %> y1=<%= mm(m.Box.Top) %> x2=<%= mm(m.Box.Right) %> y2=<%= mm(m.Box.Bottom) %>/>
<text><%= m.Text %></text><textcolor><%= hex(m.DrawColor) %></textcolor><backcolor><%= hex(m.FillColor) %></backcolor>
<linewidth><%= m.LineWidth.ToString(CultureInfo.InvariantCulture) %></linewidth><%= If(m.Transparent, <transparent/>, Nothing) %></Element> %></Elements></SCMarkupFormat>
        document.Save(fileName)
    End Sub

    Public Sub MarkupShowLayerDialog(hwnd As Integer)
        Dim layers As New ListBox With {.Height = 120}
        For Each layer In m_elements.GroupBy(Function(m) m.Layer).OrderBy(Function(g) g.Key)
            layers.Items.Add("Layer " & layer.Key & ": " & layer.Count() & " elements")
        Next
        ShowModal(Control.FromHandle(New IntPtr(hwnd)), "Markup Layers", layers)
    End Sub

    ' True when closed with OK.
    Private Shared Function ShowModal(owner As IWin32Window, title As String, content As Control) As Boolean
        Using dialog As New Form With {.Text = title, .FormBorderStyle = FormBorderStyle.FixedDialog,
                                       .StartPosition = FormStartPosition.CenterParent, .ClientSize = New Size(300, content.Height + 30)}
            Dim ok As New Button With {.Text = "OK", .DialogResult = DialogResult.OK, .Dock = DockStyle.Bottom}
            content.Dock = DockStyle.Top
            dialog.Controls.AddRange({content, ok})
            dialog.AcceptButton = ok
            Return dialog.ShowDialog(owner) = DialogResult.OK
        End Using
    End Function

    Private Shared Function WorldBox(a As PointF, b As PointF) As RectangleF
        Return RectangleF.FromLTRB(Math.Min(a.X, b.X), Math.Min(a.Y, b.Y), Math.Max(a.X, b.X), Math.Max(a.Y, b.Y))
    End Function

    ' In drawing millimetres until calibrated.
    Private Function Measured(a As PointF, b As PointF) As Double
        Return Math.Sqrt((b.X - a.X) ^ 2 + (b.Y - a.Y) ^ 2) / UnitsPerMm * m_dCalibration
    End Function

    Protected Overrides Sub OnMouseDown(e As MouseEventArgs)
        MyBase.OnMouseDown(e)
        If e.Button <> MouseButtons.Left Then Return
        m_ptPress = e.Location
        If m_bZoomWindow OrElse m_nDrawElement >= 0 Then Return
        Dim pt = ToWorld(e.Location)
        If m_eMouseAction = enumMouseAction.MeasureAreaMouseAction Then
            m_corners.Add(pt)
        ElseIf m_eMouseAction = enumMouseAction.SelectMarkupMouseAction Then
            m_selected = m_elements.LastOrDefault(Function(m) m.Page = m_nCurrentPage AndAlso m.Box.Contains(pt))
            Invalidate()
        End If
    End Sub

    Protected Overrides Sub OnMouseMove(e As MouseEventArgs)
        MyBase.OnMouseMove(e)
        If m_bZoomWindow OrElse m_nDrawElement >= 0 Then Return
        Dim pt = ToWorld(e.Location)
        If m_eMouseAction = enumMouseAction.MeasureMouseAction AndAlso m_ptPress.HasValue Then
            RaiseEvent MeasuredValue(Me, New _DScviewerEvents_MeasuredValueEvent With {.mesureType = 1, .length = Measured(ToWorld(m_ptPress.Value), pt)})
        ElseIf m_eMouseAction = enumMouseAction.MeasureAreaMouseAction AndAlso m_corners.Count > 0 Then
            ' The shoelace formula over the corners and the pointer.
            Dim corners As New List(Of PointF)(m_corners) From {pt}
            Dim twice As Double = 0
            For i As Integer = 0 To corners.Count - 1
                Dim a = corners(i), b = corners((i + 1) Mod corners.Count)
                twice += CDbl(a.X) * b.Y - CDbl(b.X) * a.Y
            Next
            RaiseEvent MeasuredValue(Me, New _DScviewerEvents_MeasuredValueEvent With {.mesureType = 0, .length = Math.Abs(twice) / 2 / UnitsPerMm ^ 2 * m_dCalibration ^ 2})
        End If
    End Sub

    Protected Overrides Sub OnMouseUp(e As MouseEventArgs)
        MyBase.OnMouseUp(e)
        If Not m_ptPress.HasValue Then Return
        Dim press = m_ptPress.Value
        m_ptPress = Nothing
        If m_bZoomWindow Then
            ' The dragged box becomes the view.
            m_bZoomWindow = False
            m_ptCentre = ToWorld(New PointF((press.X + e.X) / 2.0F, (press.Y + e.Y) / 2.0F))
            m_dScale *= Math.Min(Width / Math.Max(1, Math.Abs(e.X - press.X)), Height / Math.Max(1, Math.Abs(e.Y - press.Y)))
        ElseIf m_nDrawElement >= 0 Then
            m_elements.Add(New MarkupElement With {
                .TypeName = m_nDrawElement.ToString(),
                .Page = m_nCurrentPage, .Box = WorldBox(ToWorld(press), ToWorld(e.Location)), .DrawColor = MarkupDrawColor,
                .FillColor = MarkupFillColor, .LineWidth = MarkupLineWidth, .Transparent = MarkupTransparency})
            m_nDrawElement = -1
        ElseIf m_eMouseAction = enumMouseAction.MeasureMouseAction Then
            RaiseEvent MeasureComplete(Me, New _DScviewerEvents_MeasureCompleteEvent())
        ElseIf m_eMouseAction = enumMouseAction.CalibrateMouseAction Then
            Dim drawn = Measured(ToWorld(press), ToWorld(e.Location)) / m_dCalibration
            Dim answer As New TextBox()
            Dim real As Double
            If ShowModal(Me, "Real length of the line", answer) AndAlso Double.TryParse(answer.Text, real) AndAlso real > 0 AndAlso drawn > 0 Then
                m_dCalibration = real / drawn
            End If
        End If
        Invalidate()
    End Sub

    Protected Overrides Sub OnMouseDoubleClick(e As MouseEventArgs)
        MyBase.OnMouseDoubleClick(e)
        If m_eMouseAction <> enumMouseAction.MeasureAreaMouseAction Then Return
        m_corners.Clear()
        RaiseEvent MeasureComplete(Me, New _DScviewerEvents_MeasureCompleteEvent())
    End Sub

    Protected Overrides Sub OnPaint(e As PaintEventArgs)
        MyBase.OnPaint(e)
        If m_sFileName Is Nothing Then Return
        Dim sheet = SheetSize
        ' Upper left, upper right and lower left corners of the sheet.
        Dim corners = {New PointF(0, sheet.Height), New PointF(sheet.Width, sheet.Height), New PointF(0, 0)}
        ViewMatrix().TransformPoints(corners)
        If m_oImage IsNot Nothing Then
            e.Graphics.DrawImage(m_oImage, corners)
        Else
            e.Graphics.FillPath(Brushes.White, ScreenPath(New RectangleF(0, 0, sheet.Width, sheet.Height), False))
            e.Graphics.DrawString(Path.GetFileName(m_sFileName), Font, Brushes.Black, corners(0))
        End If

        For Each m In m_elements.Where(Function(x) x.Page = m_nCurrentPage)
            ' The ellipse and circle tools' elements are ellipses.
            Using outline As GraphicsPath = ScreenPath(m.Box, m.TypeName = "3" OrElse m.TypeName = "20"),
                  fill As New SolidBrush(Color.FromArgb(If(m.Transparent, 96, 255), m.FillColor)),
                  pen As New Pen(m.DrawColor, CSng(Math.Max(1, m.LineWidth * UnitsPerMm * m_dScale))),
                  ink As New SolidBrush(m.DrawColor),
                  centred As New StringFormat With {.Alignment = StringAlignment.Center, .LineAlignment = StringAlignment.Center}
                e.Graphics.FillPath(fill, outline)
                e.Graphics.DrawPath(pen, outline)
                If Not String.IsNullOrEmpty(m.Text) Then e.Graphics.DrawString(m.Text, Font, ink, outline.GetBounds(), centred)
                If m Is m_selected Then e.Graphics.DrawPath(SystemPens.Highlight, outline)
            End Using
        Next
    End Sub

    Private Function ScreenPath(box As RectangleF, ellipse As Boolean) As GraphicsPath
        Dim result As New GraphicsPath()
        If ellipse Then result.AddEllipse(box) Else result.AddRectangle(box)
        result.Transform(ViewMatrix())
        Return result
    End Function

End Class
