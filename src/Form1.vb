' Wires a Windows Forms window's menu items and toolbar buttons to the embedded AxScviewer1
' control, which does the loading, display, export, printing, measuring and markup work. OpenFile
' and the PDF-as-vector handler set the two fields: the loaded path, and the integer format code
' read back from the control. FileSaveAs, MarkupSave and AddStampXML later read those fields, so
' those actions depend on a file having been opened first. Each drawing tool button calls
' SetMarkupDefaults before MarkupDrawElement, so the new element starts with the same colours and
' line width. Handlers for the control's events answer password requests through a modal prompt
' and report measurements in the status bar.
Imports System.IO

Public Class Form1

    ''' <summary>
    ''' Path of the last file accepted by either open routine. FileSaveAs and MarkupSave derive
    ''' their output names from it by swapping the extension, and it stays unset until one of those
    ''' routines accepts a file.
    ''' </summary>
    Dim m_sLoadedFileName As String
    ''' <summary>
    ''' Integer format code copied from the control's LoadedFormatType after each load and compared
    ''' against enumFormats. AddStampXML uses it to choose the coordinate scale for Gerber versus
    ''' all other formats.
    ''' </summary>
    Dim m_eLoadedFormat As Integer

    ''' <summary>
    ''' Members take implicit values counting up from 0 (formatNone = 0, formatHPGL = 1, up to
    ''' formatJPEG2000 = 19). These must line up with the integer codes the control returns, so
    ''' inserting or reordering members would change which label a loaded file gets.
    ''' </summary>
    Public Enum enumFormats
        formatNone
        formatHPGL
        formatGerber274d
        formatGerber274x
        formatCalcomp
        formatCals
        formatTiff
        formatPng
        formatBmp
        formatJpeg
        formatCgm
        formatDwf
        formatPDF
        formatEDMICS
        formatWEBP
        formatWord
        formatExcel
        formatPowerPoint
        formatGIF
        formatJPEG2000
    End Enum

    ''' <summary>
    ''' Members are passed straight to MarkupDrawElement, so their implicit values (line = 0 up to
    ''' highlighter = 24) are part of the exchange with the control. Reordering members would make
    ''' the buttons draw different elements.
    ''' </summary>
    Public Enum enumMarkupElements
        line
        freehand
        rectangle
        ellipse
        polygon
        arrow
        text
        dib
        arrowtext
        revcloud
        note
        wave
        stamp
        eraser
        recteraser
        polyeraser
        dimensionline
        areameasurement
        polyline
        symbol
        circle
        counter
        measureline
        measurepolyline
        highlighter
        ''' <summary>
        ''' The last two members carry explicit values, so they do not follow on from highlighter's
        ''' 24.
        ''' </summary>
        measurerect = 1017
        arearect = 2017
    End Enum

    ''' <summary>
    ''' Shows the open dialog, loads the chosen file into the control, then reads back the detected
    ''' format to label it in the status bar. Cancelling the dialog leaves the previous file, fields
    ''' and label untouched.
    ''' </summary>
    Private Sub OpenFile()
        ' Filter index 1 selects the all-files entry. The Gerber entry matches any extension of g
        ' followed by two characters, plus .pho and .dat.
        OpenFileDialog1.Filter = "All Files (*.*)|*.*|" + "Plot Files|*.plt|Adobe PDF Files|*.pdf|CGM Files|*.cgm|AutoDesk DWF Files|*.dwf|CALS Files|*.cal|TIFF Files|*.tif|Gerber Files|*.g??;*.pho;*.dat"
        OpenFileDialog1.FilterIndex = 1
        Dim res As DialogResult = OpenFileDialog1.ShowDialog()
        If (res = DialogResult.OK) Then
            m_sLoadedFileName = OpenFileDialog1.FileName
            AxScviewer1.LoadFile(m_sLoadedFileName)
            ' The format is read after LoadFile returns, so it reflects what the control detected
            ' for the new file rather than the file's extension.
            m_eLoadedFormat = AxScviewer1.LoadedFormatType
            ' Only formats listed here change the label. A code that is not matched, such as
            ' formatNone, leaves the status text from the previous load in place.
            Select Case m_eLoadedFormat
                Case enumFormats.formatHPGL
                    ToolStripStatusLabel2.Text = "HPGL/2 Plotter File"
                Case enumFormats.formatGerber274d
                    ToolStripStatusLabel2.Text = "Gerber RS-274D"
                Case enumFormats.formatGerber274x
                    ToolStripStatusLabel2.Text = "Gerber RS-274X"
                Case enumFormats.formatCalcomp
                    ToolStripStatusLabel2.Text = "Calcomp Plotter File"
                Case enumFormats.formatCals
                    ToolStripStatusLabel2.Text = "CALS Raster File"
                Case enumFormats.formatTiff
                    ToolStripStatusLabel2.Text = "TIFF Raster File"
                Case enumFormats.formatPng
                    ToolStripStatusLabel2.Text = "PNG Raster File"
                Case enumFormats.formatBmp
                    ToolStripStatusLabel2.Text = "Windows BMP Raster File"
                Case enumFormats.formatJpeg
                    ToolStripStatusLabel2.Text = "JPEG Raster File"
                Case enumFormats.formatCgm
                    ToolStripStatusLabel2.Text = "Computer Graphics Metafile"
                Case enumFormats.formatDwf
                    ToolStripStatusLabel2.Text = "AutoDesk DWF"
                Case enumFormats.formatPDF
                    ToolStripStatusLabel2.Text = "Adobe PDF"
                Case enumFormats.formatEDMICS
                    ToolStripStatusLabel2.Text = "JEDMICS Tiled Group 4"
                Case enumFormats.formatWEBP
                    ToolStripStatusLabel2.Text = "Google Image Format"
                Case enumFormats.formatWord
                    ToolStripStatusLabel2.Text = "Microsoft Word"
                Case enumFormats.formatExcel
                    ToolStripStatusLabel2.Text = "Microsoft Excel"
                Case enumFormats.formatPowerPoint
                    ToolStripStatusLabel2.Text = "Microsoft PowerPoint"
                Case enumFormats.formatGIF
                    ToolStripStatusLabel2.Text = "GIF"
                Case enumFormats.formatJPEG2000
                    ToolStripStatusLabel2.Text = "JPEG2000"
            End Select
        End If
    End Sub

    ''' <summary>
    ''' Offers five export targets and routes on the filter the user picked, passing the format name
    ''' and output settings to the control's Export method.
    ''' </summary>
    Private Sub FileSaveAs()
        ' The first two entries both use .pdf and the next two both use .tif, so the extension
        ' alone cannot tell them apart. The branch below is chosen by FilterIndex, which the
        ' dialog updates to the user's selection.
        SaveFileDialog1.Filter = "Adobe PDF/A|*.pdf|Adobe PDF|*.pdf|TIFF Monochrome|*.tif|TIFF Color|*.tif|AutoDesk DWF|*.dwf"
        SaveFileDialog1.FilterIndex = 1
        Dim res As DialogResult
        ' Suggests the loaded file's own name with a .pdf extension, for example drawing.plt
        ' becomes drawing.pdf.
        Dim fileName As String = Path.ChangeExtension(m_sLoadedFileName, ".pdf")
        SaveFileDialog1.FileName = fileName
        res = SaveFileDialog1.ShowDialog()
        If (res = DialogResult.OK) Then
            ' FilterIndex is 1-based and follows the order of entries in the filter string above.
            If (SaveFileDialog1.FilterIndex = 1) Then
                'Save a PDFA (PDF for archival)
                '(need to set the PDFWriterFormat property to  indicate which format to save as)
                AxScviewer1.PDFWriterFormat = 2
                ' PDFWriterFormat must be assigned before Export, because both PDF branches pass
                ' identical Export arguments and differ only in this property.
                AxScviewer1.Export(SaveFileDialog1.FileName, "PDF", 1.0, -1, -1)
            ElseIf (SaveFileDialog1.FilterIndex = 2) Then
                '(need to set the PDFWriterFormat to indicate which format to save as)
                AxScviewer1.PDFWriterFormat = 0
                AxScviewer1.Export(SaveFileDialog1.FileName, "PDF", 1.0, -1, -1)
            ElseIf (SaveFileDialog1.FilterIndex = 3) Then
                '(DPI=600 BITDEPTH=1)
                '(need to set the PACKBITS/COMPRESSIONTYPE config key to set TIFF format)
                AxScviewer1.Export(SaveFileDialog1.FileName, "TIFF", 1.0, 1, 600)
            ElseIf (SaveFileDialog1.FilterIndex = 4) Then
                '(Color be default DPI=300 BITDEPTH=24)
                '(need to set the PACKBITS/COMPRESSIONTYPE config key to set TIFF format)
                AxScviewer1.Export(SaveFileDialog1.FileName, "TIFF", 1.0, 24, 300)
            ElseIf (SaveFileDialog1.FilterIndex = 5) Then
                ' Like the PDF branches, DWF passes -1 for the last two arguments, whereas the
                ' TIFF branches supply an explicit bit depth and resolution.
                AxScviewer1.Export(SaveFileDialog1.FileName, "DWF", 1.0, -1, -1)
            End If
        End If
    End Sub

    Private Sub MarkupSave()
        ' Writes the markup beside the loaded file under the same name with a .vcm extension, for
        ' example drawing.plt gives drawing.vcm, without showing a save dialog.
        Dim fileName As String = Path.ChangeExtension(m_sLoadedFileName, ".vcm")
        AxScviewer1.MarkupSave(fileName, 0)
    End Sub


    Private Sub PrintFile()
        ' All three print options are set before Print so this call uses them: centred, fitted to
        ' the paper, and sent to the default printer.
        AxScviewer1.PrintCenterOnPaper = True
        AxScviewer1.PrintFitToPaper = True
        AxScviewer1.UseDefaultPrinter = True
        AxScviewer1.Print()
    End Sub

    ''' <summary>
    ''' Builds a small modal form at run time with a label, a masked text box and an OK button.
    ''' Returns the typed text, or an empty string if the form is closed any way other than with OK.
    ''' </summary>
    Private Function ShowPasswordDialog(ByVal text As String, ByVal caption As String) As String

        Dim passwordBox As TextBox
        Dim buttonOk As Button

        Dim prompt As Form = New Form()
        prompt.Width = 500
        prompt.Height = 150
        prompt.FormBorderStyle = FormBorderStyle.FixedDialog
        prompt.Text = caption
        prompt.StartPosition = FormStartPosition.CenterParent
        Dim textLabel As Label = New Label()
        textLabel.Left = 50
        textLabel.Top = 20
        textLabel.Text = text
        textLabel.Width = 300

        passwordBox = New TextBox()
        passwordBox.Left = 50
        passwordBox.Top = 40
        passwordBox.Width = 400
        ' Each typed character is displayed as an asterisk.
        passwordBox.PasswordChar = "*"c

        buttonOk = New Button()
        buttonOk.Text = "OK"
        buttonOk.Left = 350
        buttonOk.Width = 100
        buttonOk.Top = 80
        ' Giving the button a DialogResult makes a click close the modal form with OK, so no click
        ' handler is needed.
        buttonOk.DialogResult = DialogResult.OK

        prompt.Controls.Add(passwordBox)
        prompt.Controls.Add(buttonOk)
        prompt.Controls.Add(textLabel)
        ' Pressing Enter while the form is active also triggers OK.
        prompt.AcceptButton = buttonOk

        ' A form shown with ShowDialog is only hidden when closed, so it is disposed here.
        Dim answer As String = ""
        If prompt.ShowDialog() = Windows.Forms.DialogResult.OK Then
            answer = passwordBox.Text
        End If
        prompt.Dispose()
        Return answer
    End Function

    Private Sub OpenToolStripMenuItem_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles OpenToolStripMenuItem.Click
        OpenFile()
    End Sub

    Private Sub AxScviewer1_FileOpenPassword(ByVal sender As System.Object, ByVal e As AxSCVIEWERLib._DScviewerEvents_FileOpenPasswordEvent) Handles AxScviewer1.FileOpenPassword
        ' Whatever the prompt returns is handed back to the control through e.password, including
        ' an empty string when the prompt is closed without OK.
        e.password = ShowPasswordDialog("Please enter a valid password:", "Password Required")
    End Sub

    Private Sub ToolStripButton1_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ToolStripButton1.Click
        OpenFile()
    End Sub


    Private Sub MarkupLayersToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MarkupLayersToolStripMenuItem.Click
        ' Passes this form's window handle, converted to a 32-bit integer, to the control's layer
        ' dialog, as the toolbar layer button also does.
        AxScviewer1.MarkupShowLayerDialog(Me.Handle.ToInt32())
    End Sub

    Private Sub ToolStripButton2_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ToolStripButton2.Click
        FileSaveAs()
    End Sub

    Private Sub ExitToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ExitToolStripMenuItem.Click
        Me.Close()
    End Sub

    Private Sub SaveAsToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles SaveAsToolStripMenuItem.Click
        FileSaveAs()
    End Sub

    Private Sub SaveMarkupToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles SaveMarkupToolStripMenuItem.Click
        MarkupSave()
    End Sub

    Private Sub PrintToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles PrintToolStripMenuItem.Click
        PrintFile()
    End Sub

    Private Sub ToolStripButton3_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ToolStripButton3.Click
        PrintFile()
    End Sub

    Private Sub OpenPDFAsVectorToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles OpenPDFAsVectorToolStripMenuItem.Click
        ' Replaces the filter that OpenFile uses, but OpenFile sets its own filter again on each
        ' call, so the two routines do not disturb each other.
        OpenFileDialog1.Filter = "Adobe PDF Files|*.pdf"
        OpenFileDialog1.FilterIndex = 1
        Dim res As DialogResult = OpenFileDialog1.ShowDialog()
        If (res = DialogResult.OK) Then
            ' Unlike OpenFile, this path goes through LoadPDFFile rather than LoadFile. The path
            ' is stored before the load, so MarkupSave and FileSaveAs use it afterwards.
            m_sLoadedFileName = OpenFileDialog1.FileName
            'need to set the config key before loading the PDF as vector
            AxScviewer1.SetConfigValue(7, 1)
            AxScviewer1.LoadPDFFile(m_sLoadedFileName, 2, 0, 0)
            ' Read back as in OpenFile; a closed password prompt leaves both as they were.
            m_eLoadedFormat = AxScviewer1.LoadedFormatType
            ' Only a PDF result updates the label. Any other code leaves the status text
            ' unchanged, while m_eLoadedFormat still takes the new value.
            If (m_eLoadedFormat = enumFormats.formatPDF) Then
                ToolStripStatusLabel2.Text = "Adobe PDF"
            End If
        End If
    End Sub

    Private Sub ToolStripButton4_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ToolStripButton4.Click
        'zoom all
        AxScviewer1.SetZoomType(SCVIEWERLib.enumZoomType.ZM_ALL)
    End Sub

    Private Sub ToolStripButton5_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ToolStripButton5.Click
        'zoom window
        AxScviewer1.SetZoomType(SCVIEWERLib.enumZoomType.ZM_WINDOW)
    End Sub

    Private Sub ToolStripButton6_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ToolStripButton6.Click
        'zoom 100%
        AxScviewer1.SetZoomType(SCVIEWERLib.enumZoomType.ZM_RATIO)
    End Sub

    Private Sub ToolStripButton8_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ToolStripButton8.Click
        'zoom OUT
        AxScviewer1.SetZoomType(SCVIEWERLib.enumZoomType.ZM_ZOOMOUT)
    End Sub

    Private Sub ToolStripButton7_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ToolStripButton7.Click
        'zoom IN
        AxScviewer1.SetZoomType(SCVIEWERLib.enumZoomType.ZM_ZOOMIN)
    End Sub

    Private Sub ToolStripButton9_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ToolStripButton9.Click
        'zoom Fit Width
        AxScviewer1.SetZoomType(SCVIEWERLib.enumZoomType.ZM_WIDTH)
    End Sub

    Private Sub ToolStripButton10_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ToolStripButton10.Click
        ' Fits the page height, the counterpart of the fit-width button.
        AxScviewer1.SetZoomType(SCVIEWERLib.enumZoomType.ZM_HEIGHT)
    End Sub

    Private Sub ToolStripButton11_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ToolStripButton11.Click
        'Rotate 90 Degrees Counter clockwise
        Dim originalDegrees As Double = AxScviewer1.Rotation
        ' Wraps at 360, so clicks from 0 give 90, 180, 270, then 0 again.
        originalDegrees += 90.0
        ' Any sum of 360 or more resets to 0, for example 270 + 90 = 360 gives 0.
        If (originalDegrees >= 360.0) Then
            originalDegrees = 0.0
        End If
        AxScviewer1.Rotation = originalDegrees
    End Sub

    ''' <summary>
    ''' CurrentPage is zero-based, so the last valid page is GetNumPages() - 1. With 3 pages the
    ''' button moves from 0 to 1 to 2, then does nothing.
    ''' </summary>
    Private Sub ToolStripButton12_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ToolStripButton12.Click
        'Page Down is actually goto next page
        If (AxScviewer1.CurrentPage < (AxScviewer1.GetNumPages() - 1)) Then
            'Next
            AxScviewer1.CurrentPage += 1
        End If
    End Sub

    ''' <summary>
    ''' Stops at page 0, so clicking while on the first page does nothing.
    ''' </summary>
    Private Sub ToolStripButton13_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ToolStripButton13.Click
        'Page Up is actually goto previous page
        If (AxScviewer1.CurrentPage > 0) Then
            'Previous
            AxScviewer1.CurrentPage -= 1
        End If
    End Sub

    Private Sub ToolStripButton14_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ToolStripButton14.Click
        'Distance Measurement Mode
        AxScviewer1.SetMouseAction(SCVIEWERLib.enumMouseAction.MeasureMouseAction)
    End Sub

    Private Sub ToolStripButton15_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ToolStripButton15.Click
        'Area Measurement Mode
        AxScviewer1.SetMouseAction(SCVIEWERLib.enumMouseAction.MeasureAreaMouseAction)
    End Sub

    Private Sub ToolStripButton16_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ToolStripButton16.Click
        'Scale mode - this is used to set the measurement scale of the raster. 
        AxScviewer1.SetMouseAction(SCVIEWERLib.enumMouseAction.CalibrateMouseAction)
    End Sub

    Private Sub ToolStripButton17_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ToolStripButton17.Click
        'Selection mode
        AxScviewer1.SetMouseAction(SCVIEWERLib.enumMouseAction.SelectMarkupMouseAction)
    End Sub

    Private Sub ToolStripButton18_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ToolStripButton18.Click
        ' Undo is requested only when MarkupCanUndo reports a nonzero value, so clicking with
        ' nothing to undo does nothing.
        If (AxScviewer1.MarkupCanUndo <> 0) Then
            AxScviewer1.MarkupUndo(0)
        End If
    End Sub

    Private Sub ToolStripButton19_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ToolStripButton19.Click
        MarkupSave()
    End Sub

    ''' <summary>
    ''' Sets the drawing state the control applies to the next markup element: transparent, line
    ''' width 0.35, red outline and light red fill. Each drawing tool button calls this before
    ''' MarkupDrawElement, so a change here alters every such tool at once.
    ''' </summary>
    Private Sub SetMarkupDefaults()
        AxScviewer1.MarkupTransparency = True
        AxScviewer1.MarkupLineWidth = 0.35
        AxScviewer1.MarkupDrawColor = System.Drawing.Color.FromArgb(255, 0, 0)
        AxScviewer1.MarkupFillColor = System.Drawing.Color.FromArgb(255, 160, 160)

    End Sub

    Private Sub ToolStripButton20_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ToolStripButton20.Click
        'Freehand pencil
        SetMarkupDefaults()
        ' The enum member is passed as its integer value, here freehand = 1.
        AxScviewer1.MarkupDrawElement(enumMarkupElements.freehand)
    End Sub


    Private Sub ToolStripButton30_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ToolStripButton30.Click
        AxScviewer1.MarkupShowLayerDialog(Me.Handle.ToInt32())
    End Sub

    Private Sub ToolStripButton21_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ToolStripButton21.Click
        'Rectangle
        SetMarkupDefaults()
        AxScviewer1.MarkupDrawElement(enumMarkupElements.rectangle)
    End Sub

    Private Sub ToolStripButton22_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ToolStripButton22.Click
        'Circle
        SetMarkupDefaults()
        AxScviewer1.MarkupDrawElement(enumMarkupElements.circle)
    End Sub

    Private Sub ToolStripButton23_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ToolStripButton23.Click
        'Ellipse
        SetMarkupDefaults()
        AxScviewer1.MarkupDrawElement(enumMarkupElements.ellipse)
    End Sub

    Private Sub ToolStripButton24_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ToolStripButton24.Click
        'Revision cloud
        SetMarkupDefaults()
        AxScviewer1.MarkupDrawElement(enumMarkupElements.revcloud)
    End Sub

    Private Sub ToolStripButton25_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ToolStripButton25.Click
        'polygon
        SetMarkupDefaults()
        AxScviewer1.MarkupDrawElement(enumMarkupElements.polygon)
    End Sub

    Private Sub ToolStripButton26_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ToolStripButton26.Click
        'open polyline
        SetMarkupDefaults()
        AxScviewer1.MarkupDrawElement(enumMarkupElements.polyline)
    End Sub

    Private Sub ToolStripButton27_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ToolStripButton27.Click
        'arrow
        SetMarkupDefaults()
        AxScviewer1.MarkupDrawElement(enumMarkupElements.arrow)
    End Sub

    Private Sub ToolStripButton28_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ToolStripButton28.Click
        'Dimension Line
        SetMarkupDefaults()
        AxScviewer1.MarkupDrawElement(enumMarkupElements.dimensionline)
    End Sub

    Private Sub ToolStripButton29_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ToolStripButton29.Click
        'Area measurement
        SetMarkupDefaults()
        AxScviewer1.MarkupDrawElement(enumMarkupElements.areameasurement)
    End Sub

    Private Sub ToolStripButton31_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ToolStripButton31.Click
        ' Opens the button's drop-down list when the button itself is clicked.
        ToolStripButton31.ShowDropDown()
    End Sub


    ''' <summary>
    ''' Builds a one-element markup XML string for a text stamp sized 100 by 30 in the header's
    ''' millimetre unit, and hands it to MarkupCreateFromXML. The stamp is centred on the part of
    ''' the page visible in the control. That area is found by converting the control's top-left and
    ''' bottom-right pixel corners to world coordinates.
    ''' </summary>
    Private Sub AddStampXML(ByVal csStampText As String, ByVal crText As System.Drawing.Color, ByVal crBack As System.Drawing.Color)

        Dim csXML As String
        Dim csTemp As String

        csXML = "<?xml version=""1.0"" encoding=""UTF-8""?><SCMarkupFormat><Header><Unit>mm</Unit></Header><Elements>\r\n"

        csXML = csXML + "<Element>\r\n"

        csXML = csXML + "<type>Rubber Stamp</type>"

        csXML = csXML + "<layer>0</layer>"

        ' The stamp goes on the page shown at the moment the menu item is clicked.
        csTemp = "<page>" + AxScviewer1.CurrentPage.ToString() + "</page>"
        csXML = csXML + csTemp

        Dim intWidthPx, intHeightPx, intRCx, intRCy, intLCx, intLCy As Integer

        intWidthPx = Me.AxScviewer1.Width
        intHeightPx = Me.AxScviewer1.Height

        intRCx = 0
        intRCy = 0

        ' ScreenToWorld fills its last two arguments with the world position of the pixel given in
        ' the first two. The code relies on those arguments coming back changed.
        AxScviewer1.ScreenToWorld(0, 0, intRCx, intRCy)

        Dim dblW, dblH As Double
        Dim dblRCx As Double = intRCx
        Dim dblRCy As Double = intRCy


        Dim dblLCx As Double
        Dim dblLCy As Double

        ' The control's full width and height in pixels give the opposite corner of the visible
        ' area.
        AxScviewer1.ScreenToWorld(intWidthPx, intHeightPx, intLCx, intLCy)

        dblLCx = intLCx
        dblLCy = intLCy

        ' Gerber coordinates are scaled by 25.4/10000 and every other format by 25.4/1016 to match
        ' the millimetre header. A Gerber value of 10000 becomes 25.4, and a value of 1016 in any
        ' other format also becomes 25.4.
        If Me.m_eLoadedFormat = enumFormats.formatGerber274d Or Me.m_eLoadedFormat = enumFormats.formatGerber274x Then
            dblRCx = (dblRCx / 10000.0) * 25.4
            dblLCx = (dblLCx / 10000.0) * 25.4

            dblRCy = (dblRCy / 10000.0) * 25.4
            dblLCy = (dblLCy / 10000.0) * 25.4
        Else
            dblRCx = (dblRCx / 1016.0) * 25.4
            dblLCx = (dblLCx / 1016.0) * 25.4

            dblRCy = (dblRCy / 1016.0) * 25.4
            dblLCy = (dblLCy / 1016.0) * 25.4
        End If

        If (dblRCx > dblLCx) Then
            Dim dblTempValue1 As Double = dblRCx

            dblRCx = dblLCx
            dblLCx = dblTempValue1
        End If

        If (dblRCy > dblLCy) Then
            Dim dblTempValue1 As Double = dblRCy

            dblRCy = dblLCy
            dblLCy = dblTempValue1
        End If


        ' Fixed stamp size in the header's unit, the same at every zoom level: 100 wide and 30
        ' high.
        dblW = 100
        dblH = 30

        Dim dblCx, dblCy As Double

        ' Centre of the visible area. For example, corners at x 0 and 200 and y 0 and 120 give a
        ' centre of (100, 60).
        dblCx = dblRCx + ((dblLCx - dblRCx) / 2)
        dblCy = dblRCy + ((dblLCy - dblRCy) / 2)

        ' The visible-area corners are replaced by a box of the fixed size around that centre.
        ' With the example centre (100, 60), the stamp spans x 50 to 150 and y 45 to 75.
        dblRCx = dblCx - (dblW / 2)
        dblLCx = dblCx + (dblW / 2)

        dblRCy = dblCy - (dblH / 2)
        dblLCy = dblCy + (dblH / 2)

        ' Written with the invariant culture, so the decimal separator is a point whatever the
        ' user's regional settings.
        csTemp = "<boundary x1='" + dblRCx.ToString(CultureInfo.InvariantCulture) + "' "
        csTemp = csTemp + "y1='" + dblRCy.ToString(CultureInfo.InvariantCulture) + "' "
        csTemp = csTemp + "x2='" + dblLCx.ToString(CultureInfo.InvariantCulture) + "' "
        csTemp = csTemp + "y2='" + dblLCy.ToString(CultureInfo.InvariantCulture) + "'"
        csTemp = csTemp + "/>"

        csXML = csXML + csTemp

        ' The stamp text is inserted as given, and each caller supplies a short literal label.
        csTemp = "<text>" + csStampText + "</text>"
        csXML = csXML + csTemp

        csTemp = "<textcolor>"
        ' Colours are written in HTML form, and colours built with FromArgb come out as hex. For
        ' example, the Rejected text colour gives #FF0000.
        csTemp = csTemp + System.Drawing.ColorTranslator.ToHtml(crText)
        csTemp = csTemp + "</textcolor>"

        csXML = csXML + csTemp

        csTemp = "<backcolor>"
        csTemp = csTemp + System.Drawing.ColorTranslator.ToHtml(crBack)

        csTemp = csTemp + "</backcolor>"
        csXML = csXML + csTemp

        csXML = csXML + "<font italic='0' facename='Times New Roman'/>"

        csXML = csXML + "<transparent/></Element>"

        csXML = csXML + "</Elements></SCMarkupFormat>"

        ' The control creates the stamp from the XML, then Invalidate asks the control to repaint
        ' so the new stamp shows at once.
        AxScviewer1.MarkupCreateFromXML(csXML)
        AxScviewer1.Invalidate()

    End Sub

    Private Sub ApprovedToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ApprovedToolStripMenuItem.Click
        ' Stamp items differ only in their label and their text and background colours; position
        ' and size come from AddStampXML.
        AddStampXML("Approved", System.Drawing.Color.FromArgb(65, 100, 30), System.Drawing.Color.FromArgb(240, 246, 235))
    End Sub

    Private Sub ForReviewToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ForReviewToolStripMenuItem.Click
        AddStampXML("For Review", System.Drawing.Color.FromArgb(0, 192, 36), System.Drawing.Color.FromArgb(230, 240, 250))
    End Sub

    Private Sub DraftToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles DraftToolStripMenuItem.Click
        AddStampXML("Draft", System.Drawing.Color.FromArgb(25, 40, 100), System.Drawing.Color.FromArgb(230, 240, 250))
    End Sub

    Private Sub FinalToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles FinalToolStripMenuItem.Click
        AddStampXML("Final", System.Drawing.Color.FromArgb(229, 172, 0), System.Drawing.Color.FromArgb(240, 246, 235))
    End Sub

    Private Sub RejectedToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles RejectedToolStripMenuItem.Click
        AddStampXML("Rejected", System.Drawing.Color.FromArgb(255, 0, 0), System.Drawing.Color.FromArgb(255, 208, 208))
    End Sub

    Private Sub AxScviewer1_MeasureComplete(ByVal sender As System.Object, ByVal e As AxSCVIEWERLib._DScviewerEvents_MeasureCompleteEvent) Handles AxScviewer1.MeasureComplete
        ' Clears the measurement text written by the MeasuredValue handler.
        ToolStripStatusLabel1.Text = ""
    End Sub

    Private Sub AxScviewer1_MeasuredValue(ByVal sender As System.Object, ByVal e As AxSCVIEWERLib._DScviewerEvents_MeasuredValueEvent) Handles AxScviewer1.MeasuredValue
        ' Types 1 and 2 are shown as distances and type 0 as an area, both taken from e.length.
        ' Any other type leaves the status text unchanged.
        If (e.mesureType = 1 Or e.mesureType = 2) Then
            'distance
            ToolStripStatusLabel1.Text = "Measured Distance : " + e.length.ToString()
        ElseIf (e.mesureType = 0) Then
            'area
            ToolStripStatusLabel1.Text = "Measured Area : " + e.length.ToString()
        End If
    End Sub

    Private Sub ToolStripButton32_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ToolStripButton32.Click
        'Text
        SetMarkupDefaults()
        ' Text gets the same defaults as the shape tools before the element is chosen.
        AxScviewer1.MarkupDrawElement(enumMarkupElements.text)
    End Sub

End Class
