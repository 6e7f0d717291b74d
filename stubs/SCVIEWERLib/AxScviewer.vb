' A plain stand-in of the drawing viewer control that Form1 hosts. The real control is an outside
' renderer that can't be had here, and it isn't rebuilt: this Windows Forms control only lets
' Form1 run. It tells a file's type from its leading bytes, counts its pages, draws what
' System.Drawing opens (any other file as a blank sheet with its name) and keeps one view of it,
' while Export and Print only record what was asked of them.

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
            If Regex.IsMatch(head, "^(G\d|[XYD][+-]?\d)") Then
                Return If(Regex.IsMatch(head, "%(FS|MO)"), FileFormat.Gerber274X, FileFormat.Gerber274D)
            End If
            If Regex.IsMatch(head, "^%(FS|MO)") Then Return FileFormat.Gerber274X
            Return FileFormat.None
        End Function

        Private ReadOnly Property UnitsPerInch As Double
            Get
                Return If(m_eFormat = FileFormat.Gerber274D OrElse m_eFormat = FileFormat.Gerber274X, 10000.0, 1016.0)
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
                Return New SizeF(CSng(297 / 25.4 * UnitsPerInch), CSng(210 / 25.4 * UnitsPerInch))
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
                Case SCVIEWERLib.enumZoomType.ZM_ALL
                    m_ptCentre = New PointF(sheet.Width / 2, sheet.Height / 2)
                    m_dScale = Math.Min(Width / w, Height / h)
                Case SCVIEWERLib.enumZoomType.ZM_WIDTH
                    m_ptCentre = New PointF(sheet.Width / 2, sheet.Height / 2)
                    m_dScale = Width / w
                Case SCVIEWERLib.enumZoomType.ZM_HEIGHT
                    m_ptCentre = New PointF(sheet.Width / 2, sheet.Height / 2)
                    m_dScale = Height / h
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

        ' Markup and measuring: kept, not yet acted on.
        Public Property MarkupDrawColor As Color
        Public Property MarkupFillColor As Color
        Public Property MarkupLineWidth As Double
        Public Property MarkupTransparency As Boolean
        Public ReadOnly Property MarkupCanUndo As Integer

        Public Sub MarkupDrawElement(ByVal type As Integer)
        End Sub

        Public Sub MarkupCreateFromXML(ByVal xml As String)
        End Sub

        Public Sub MarkupUndo(ByVal param As Integer)
        End Sub

        Public Sub MarkupSave(ByVal fileName As String, ByVal param As Integer)
        End Sub

        Public Sub MarkupShowLayerDialog(ByVal hwnd As Integer)
        End Sub

        Public Sub SetMouseAction(ByVal action As SCVIEWERLib.enumMouseAction)
        End Sub

        Protected Overrides Sub OnMouseDown(ByVal e As MouseEventArgs)
            MyBase.OnMouseDown(e)
            If e.Button = MouseButtons.Left Then m_ptPress = e.Location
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
                Invalidate()
            End If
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
                Using sheetPath As New GraphicsPath()
                    sheetPath.AddRectangle(New RectangleF(0, 0, sheet.Width, sheet.Height))
                    sheetPath.Transform(ViewMatrix())
                    e.Graphics.FillPath(Brushes.White, sheetPath)
                End Using
                e.Graphics.DrawString(Path.GetFileName(m_sFileName), Font, Brushes.Black, corners(0))
            End If
        End Sub

    End Class

End Namespace
