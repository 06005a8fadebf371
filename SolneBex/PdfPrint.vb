' Builds a PDF report of a ClsStoreSet's parameter rows using PdfSharp. Each parameter marked for
' printing is first laid out as a DocumentBodyRow of positioned print items in millimetres, in
' either a simplified or a complete form. The print loop then places those rows down successive
' pages. It adds the title on the first page, plus header, date and page-number text as chosen in
' the settings. Settings loaded in the constructor supply the colours, fonts and header options
' for both stages. The finished document is saved to a given path, or to one picked in a save
' dialog, and then opened.
Imports System.Collections.Generic
Imports PdfSharp.Pdf
Imports PdfSharp.Drawing

''' <summary>
''' Lays out parameter rows in millimetres, then draws them in points through MmToPt. Row layouts
''' assume a 180 mm body width, which matches marginRight minus marginLeft (195 − 15).
''' </summary>
Public Class PdfPrint
    ''' <summary>
    ''' Parent window for the save dialog and for any error message box.
    ''' </summary>
    Private owner As Form
    Private settings As PdfPrinterSettings
    Public Shared ReadOnly Property cParSeparator As String = ", "
    Public Shared ReadOnly Property cParSpace As String = " "
    Public Shared ReadOnly Property cParSpaceBig As String = "     "

    ''' <summary>
    ''' Runs before the first PdfPrint is built, so the global font resolver is in place before any
    ''' XFont below is constructed.
    ''' </summary>
    Shared Sub New()
        PdfSharp.Fonts.GlobalFontSettings.FontResolver = New PdfFontResolver
    End Sub

    Public Sub New(ByRef owner As Form)
        Me.owner = owner
        settings = New PdfPrinterSettings
        ' When LoadSettings reports failure, the freshly constructed settings object is saved as
        ' it stands, and the instance keeps using it.
        If Not settings.LoadSettings() Then
            settings.SaveSettings()
        End If
    End Sub

    ''' <summary>
    ''' Lays out one parameter in three columns: ID and name (0–60 mm), description (60–130 mm), and
    ''' value (130–180 mm). The value stays on the first line only if it starts with "Value = " and
    ''' measures at most 50 mm. Otherwise its lines are listed beneath the first line, indented to
    ''' 20 mm. An alternating background item is always appended.
    ''' </summary>
    Private Function ParseSimplifiedPrintItem(id As Integer, d As IxdeDex.Communication.SOLVETROProtocol.Stc_ParRow) As DocumentBodyRow
        Dim row As New DocumentBodyRow(id)
        ' A throwaway document and page exist only to obtain an XGraphics for measuring text;
        ' nothing drawn here reaches the output.
        Dim pdfDoc As New PdfDocument
        Dim xGraph As XGraphics = XGraphics.FromPdfPage(pdfDoc.AddPage)
        Dim item As String_PrintItem
        ' ID
        item = New String_PrintItem(0, d.ID_str & " - " & d.Name)
        item.Font = New XFont("Courier New", 8, XFontStyleEx.Bold)
        item.X = 0
        item.Y = 0
        item.Width = 60
        ' MeasureString returns points, and item geometry is kept in millimetres, so each height
        ' passes through PtToMm.
        item.Height = PtToMm(xGraph.MeasureString(item.Value, item.Font).Height)
        row.Items.Add(item)

        ' Description
        item = New String_PrintItem(1, CStr(IIf(d.Descr Is Nothing, "", d.Descr)))
        item.Font = New XFont("Courier New", 8, XFontStyleEx.Regular)
        item.X = 60
        item.Y = 0
        item.Width = 70
        item.Height = PtToMm(xGraph.MeasureString(item.Value, item.Font).Height)
        row.Items.Add(item)

        ' Value(s)
        Dim val As String = SolneBex.ParRowToStringConverter.GetSimplifiedValue(d)
        item = New String_PrintItem(2, val)
        item.Font = New XFont("Courier New", 8, XFontStyleEx.Regular)
        ' And evaluates both sides, so the width is measured even when the prefix test fails; the
        ' text is measured in points and compared in millimetres.
        If val.StartsWith("Value = ") And PtToMm(xGraph.MeasureString(val, item.Font).Width) <= 50 Then
            item.X = 130
            item.Y = 0
            item.Width = 50
            item.Height = PtToMm(xGraph.MeasureString(item.Value, item.Font).Height)
            row.Items.Add(item)

            ' Row height is the lowest bottom edge among string items; all start at Y = 0 here, so
            ' it equals the tallest measured line.
            row.Height += row.Items.Max(Function(elem As PrintItem) As Double
                                            If elem.Type = "String" Then
                                                Dim s As String_PrintItem = elem
                                                Return s.Y + s.Height
                                            Else
                                                Return 0
                                            End If
                                        End Function)
        Else
            ' In this branch the value item is not added; only its split lines below are. So the
            ' height covers just the ID and description.
            row.Height += row.Items.Max(Function(elem As PrintItem) As Double
                                            If elem.Type = "String" Then
                                                Dim s As String_PrintItem = elem
                                                Return s.Y + s.Height
                                            Else
                                                Return 0
                                            End If
                                        End Function)
            Dim subid As Integer = 0
            ' temp is the first line's height, and it becomes the Y offset where the stacked value
            ' lines begin.
            Dim temp As Double = row.Items.Max(Function(elem As PrintItem) As Double
                                                   If elem.Type = "String" Then
                                                       Dim s As String_PrintItem = elem
                                                       Return s.Height
                                                   Else
                                                       Return 0
                                                   End If
                                               End Function)
            ' Line feeds are dropped and the text is broken on carriage returns, so "A\r\nB\r\n"
            ' yields "A", "B" and an empty piece, which the blank check skips.
            Dim splitStr As String() = val.Replace(Chr(10), "").Split(vbCr)
            For Each str As String In splitStr
                If Not String.IsNullOrEmpty(str.Trim()) Then
                    Dim subItem As New String_PrintItem(subid, str.Trim)
                    subItem.Font = item.Font
                    subItem.X = 20
                    ' subid counts only non-blank lines, so lines stack without gaps: with temp =
                    ' 3.5 mm and 3.5 mm lines, they sit at 3.5, 7.0, 10.5 mm.
                    subItem.Y = temp + (subid * PtToMm(xGraph.MeasureString(subItem.Value, subItem.Font).Height))
                    subItem.Width = 160
                    subItem.Height = PtToMm(xGraph.MeasureString(subItem.Value, subItem.Font).Height)
                    row.Items.Add(subItem)
                    subid += 1
                    row.Height += subItem.Height
                End If
            Next
        End If

        ' One item per row covers the full row height; the colour is picked at draw time from the
        ' row index, alternating odd and even rows.
        Dim altBack As New AlternateBackground_PrintItem(-1, settings.AltBgColorOdd.GetColor(), settings.AltBgColorEven.GetColor())
        row.Items.Add(altBack)


        Return row
    End Function

    ''' <summary>
    ''' Lays out one parameter as a multi-line block with stacked sections. Each item's Y is the row
    ''' height so far, and most items then add their own height. The block ends with a 2 mm gap and
    ''' a full-width grey rule.
    ''' </summary>
    Private Function ParseCompletePrintItem(id As Integer, d As IxdeDex.Communication.SOLVETROProtocol.Stc_ParRow) As DocumentBodyRow
        Dim row As New DocumentBodyRow(id)
        Dim pdfDoc As New PdfDocument
        Dim xGraph As XGraphics = XGraphics.FromPdfPage(pdfDoc.AddPage)

        ' Font sizes in points: section titles use 8, detail lines use 7.
        Dim headerSize As Integer = 8
        Dim bodySize As Integer = 7

        Dim item As String_PrintItem

        ' General Identification Title
        item = New String_PrintItem(1, "Identification")
        item.Font = New XFont("Courier New", headerSize, XFontStyleEx.Bold)
        item.X = 0
        item.Y = 0
        item.Width = 90
        item.Height = PtToMm(xGraph.MeasureString(item.Value, item.Font).Height)
        row.Items.Add(item)
        row.Height += item.Height

        ' -External Reference Section-
        item = New String_PrintItem(2, "ID = " & d.ID.ToString & " - ID String = " & d.ID_str)
        item.Font = New XFont("Courier New", headerSize, XFontStyleEx.Regular)
        item.X = 5
        item.Y = row.Height
        item.Width = 90
        item.Height = PtToMm(xGraph.MeasureString(item.Value, item.Font).Height)
        row.Items.Add(item)

        ' -Parameter Name-
        item = New String_PrintItem(3, "Nome = " & d.Name)
        item.Font = New XFont("Courier New", headerSize, XFontStyleEx.Regular)
        item.X = 90
        item.Y = row.Height
        item.Width = 90
        item.Height = PtToMm(xGraph.MeasureString(item.Value, item.Font).Height)
        item.StringFormat.Alignment = XStringAlignment.Far
        row.Items.Add(item)
        row.Height += item.Height

        ' Background
        Dim bg As New Background_PrintItem(0, settings.BackgroundColor.GetColor(), 0, 0, 180, row.Height)
        row.Items.Add(bg)

        ' General Data Title
        item = New String_PrintItem(4, "General Data")
        item.Font = New XFont("Courier New", headerSize, XFontStyleEx.Bold)
        item.X = 0
        item.Y = row.Height
        item.Width = 90
        item.Height = PtToMm(xGraph.MeasureString(item.Value, item.Font).Height)
        row.Items.Add(item)
        row.Height += item.Height

        ' -Min int , -Max int , -Dec int-
        item = New String_PrintItem(5, "Min = " & d.Min.ToString & " - Max = " & d.Max.ToString & " - Decimal places = " & d.Dec.ToString)
        item.Font = New XFont("Courier New", bodySize, XFontStyleEx.Regular)
        item.X = 5
        item.Y = row.Height
        item.Width = 90
        item.Height = PtToMm(xGraph.MeasureString(item.Value, item.Font).Height)
        row.Items.Add(item)
        row.Height += item.Height

        ' -Parameter Description-
        item = New String_PrintItem(6, "Description = " & d.Descr)
        item.Font = New XFont("Courier New", bodySize, XFontStyleEx.Regular)
        item.X = 5
        item.Y = row.Height
        item.Width = 90
        item.Height = PtToMm(xGraph.MeasureString(item.Value, item.Font).Height)
        row.Items.Add(item)
        row.Height += item.Height

        ' -Formato(Tipo/Dimensione/n°array) Tabtype(1=Ok, 0=non presente)- -Permissions attrib-
        item = New String_PrintItem(7, "Format <" & d.Format & "> TabType = " & d.TabType.ToString & " - Attrib <" & d.Atrib.ToString & ">")
        item.Font = New XFont("Courier New", bodySize, XFontStyleEx.Regular)
        item.X = 5
        item.Y = row.Height
        item.Width = 90
        item.Height = PtToMm(xGraph.MeasureString(item.Value, item.Font).Height)
        row.Items.Add(item)
        row.Height += item.Height

        Dim StartItemsID As Integer
        ' -Values-
        Dim val As String = SolneBex.ParRowToStringConverter.GetCompleteValue(d)
        StartItemsID = 8
        ' Each non-blank value line gets its own item, numbered from 8 upward. Lines are split the
        ' same way as in the simplified layout, and each spans 160 mm from X = 5.
        Dim splitStr As String() = val.Replace(Chr(10), "").Split(vbCr)
        For Each str As String In splitStr
            If Not String.IsNullOrEmpty(str.Trim()) Then
                item = New String_PrintItem(StartItemsID, str.Trim)
                item.Font = New XFont("Courier New", bodySize, XFontStyleEx.Regular)
                item.X = 5
                item.Y = row.Height
                item.Width = 160
                item.Height = PtToMm(xGraph.MeasureString(item.Value, item.Font).Height)
                row.Items.Add(item)
                StartItemsID += 1
                row.Height += item.Height
            End If
        Next

        ' End Dividing Line
        row.Height += 2
        ' Coordinates are row-relative millimetres, so this rule spans the body width at the row's
        ' top edge (Y = 0).
        Dim line As New Line_PrintItem(1, New XPen(XColors.Gray, 0.5), 0, 0, 180, 0)
        row.Items.Add(line)

        Return row
    End Function


    ''' <summary>
    ''' Keeps only parameters whose print flag is set and numbers them 0, 1, 2… in order. The
    ''' alternate-background parity therefore follows printed rows, not positions in the source
    ''' array.
    ''' </summary>
    Private Function GetBodyPrintData(ByRef data As IxdeDex.Communication.SOLVETROProtocol.Stc_ParRow(), simpleData As Boolean) As List(Of DocumentBodyRow)
        Dim id As Integer = 0
        Dim list As New List(Of DocumentBodyRow)
        For Each d As IxdeDex.Communication.SOLVETROProtocol.Stc_ParRow In data
            If d.print Then
                ' IIf evaluates both arguments, so both layouts are built for each printed row and
                ' the one matching simpleData is added.
                list.Add(IIf(simpleData, ParseSimplifiedPrintItem(id, d), ParseCompletePrintItem(id, d)))
                id += 1
            End If
        Next d
        Return list
    End Function

    Public Function PrintPdf(ByRef Recdata As ClsStoreSet, simpleData As Boolean, ByRef fileName As String) As Boolean
        ' Takes the caption text between the first and second colon of the main form as the main
        ' title, so the caption must contain a colon. The firmware version line becomes the second
        ' title line.
        Dim title() As String = {FrmMain.Instance.Text.Split(":")(1), "Firmware : " & FrmMain.Instance.CrlComm.vCom.VersFw & "; Hardware : -Parameters Ver : -"}
        Return PrintPdf(title, Recdata, simpleData, fileName)
    End Function

    ''' <summary>
    ''' An empty file name makes the final step ask for a path through the save dialog.
    ''' </summary>
    Public Function PrintPdf(ByRef title() As String, ByRef Recdata As ClsStoreSet, simpleData As Boolean) As Boolean
        Return PrintPdf(title, Recdata, simpleData, "")
    End Function

    ''' <summary>
    ''' Returns the result of saving, which is False if the dialog is cancelled or saving or opening
    ''' fails. The body loop runs once before its condition is tested, so at least one printed row
    ''' is needed for Item(0) to exist.
    ''' </summary>
    Public Function PrintPdf(ByRef title() As String, ByRef Recdata As ClsStoreSet, simpleData As Boolean, FileName As String) As Boolean
        Dim HeaderText As String = settings.HeaderText
        Dim mnPageNumber As PdfPageNumber = settings.PageNumber
        Dim mnDateTime As PdfDateTime = settings.DateTime
        Dim DocBodyPrint As List(Of DocumentBodyRow) = GetBodyPrintData(Recdata.Param.ParmList, simpleData)
        Dim pdfDoc As New PdfDocument
        Dim page As Integer = 0
        Dim rowID As Integer = 0
        Dim advancePage As Boolean = True
        Dim pdfPage As PdfPage = Nothing
        Dim xGraph As XGraphics = Nothing
        ' Margins are set in millimetres and converted to points: 15, 20, 195 and 282 mm give
        ' about 42.5, 56.6, 552.2 and 798.5 pt, with a body width of about 509.7 pt.
        Dim marginLeft As Double = MmToPt(15), marginTop As Double = MmToPt(20)
        Dim marginRight As Double = MmToPt(195), marginBottom As Double = MmToPt(282)

        Dim bodyWidth As Double = marginRight - marginLeft
        Dim row_Y As Double = marginTop
        ' Each pass either draws one row or, when it does not fit, finishes the current page and
        ' retries the same row on a new page. A row is never split across pages: one taller than
        ' the body is drawn at the top of its own page.
        Do
            ' advancePage starts True, so the first pass opens the first page; later it is True
            ' only after a row did not fit.
            If advancePage Then
                pdfPage = pdfDoc.AddPage
                xGraph = XGraphics.FromPdfPage(pdfPage)
            End If
            ' Titolo
            If page = 0 And advancePage Then
                ' The title is drawn only on the first page, centred across the body width. The
                ' first line uses the main title font and the rest use the minor font, each
                ' followed by a 1 pt gap.
                For ind As Integer = 0 To title.Length - 1
                    Dim f As XFont = New XFont(settings.TitleMinorFontInfo.FontFamily, settings.TitleMinorFontInfo.FontSize, settings.TitleMinorFontInfo.FontStyle)
                    If ind = 0 Then
                        f = New XFont(settings.TitleMainFontInfo.FontFamily, settings.TitleMainFontInfo.FontSize, settings.TitleMainFontInfo.FontStyle)
                    End If
                    Dim stringFormat As New XStringFormat()
                    stringFormat.Alignment = XStringAlignment.Center
                    stringFormat.LineAlignment = XLineAlignment.Center
                    Dim txtSize As XSize = xGraph.MeasureString(title(ind), f, stringFormat)
                    xGraph.DrawString(title(ind), f, XBrushes.Black, New XRect(marginLeft, row_Y, bodyWidth, txtSize.Height), stringFormat)
                    row_Y += txtSize.Height + 1
                Next
                ' A 10 mm gap separates the title from the first row, leaving row_Y below
                ' marginTop on page one only.
                row_Y += MmToPt(10)
            End If
            If advancePage Then
                ' page is incremented after the title test, so page = 0 identifies the first page
                ' there, while the footer sees 1 for it.
                page += 1
            End If
            If advancePage Then
                ' Header
                If Not String.IsNullOrEmpty(HeaderText) Then
                    ' Header text sits in the 20 mm top band, left-aligned from 7.5 mm across 105
                    ' mm.
                    xGraph.DrawString(HeaderText, New XFont(settings.HeaderFooterFontInfo.FontFamily, settings.HeaderFooterFontInfo.FontSize, settings.HeaderFooterFontInfo.FontStyle), XBrushes.Black, New XRect(MmToPt(7.5), 0, MmToPt(105), MmToPt(20)), New XStringFormat() With {.Alignment = XStringAlignment.Near, .LineAlignment = XLineAlignment.Center})
                End If

                ' Date - Top Right
                If mnDateTime = PdfDateTime.DateTopRight Or mnDateTime = PdfDateTime.DateTimeTopRight Then
                    ' The right-aligned box runs from 7.5 to 202.5 mm, the same right edge as the
                    ' page-number box in the footer.
                    xGraph.DrawString(IIf(mnDateTime = PdfDateTime.DateTopRight, DateTime.Now.Date.ToString, DateTime.Now.ToString), New XFont(settings.HeaderFooterFontInfo.FontFamily, settings.HeaderFooterFontInfo.FontSize, settings.HeaderFooterFontInfo.FontStyle), XBrushes.Black, New XRect(MmToPt(7.5), 0, MmToPt(195), MmToPt(20)), New XStringFormat() With {.Alignment = XStringAlignment.Far, .LineAlignment = XLineAlignment.Center})
                End If
            End If

            advancePage = False
            ' Body
            Dim state As XGraphicsState = xGraph.Save()
            ' Example: row_Y = 780 pt and a 10 mm row (28.3 pt) reach 808.3 pt, past 798.5 pt, so
            ' the page ends. At row_Y = marginTop the row is drawn regardless.
            If row_Y + MmToPt(DocBodyPrint.Item(rowID).Height) > marginBottom And row_Y > marginTop Then
                row_Y = marginTop
                xGraph.Restore(state)
                advancePage = True
            Else
                ' Items are drawn in ascending Order, so later items paint over earlier ones.
                For Each item As PrintItem In DocBodyPrint.Item(rowID).Items.OrderBy(Function(oi) oi.Order)
                    Select Case item.Type
                        Case "String"
                            Dim it As String_PrintItem = item
                            xGraph.DrawString(it.Value, it.Font, XBrushes.Black, New XRect(marginLeft + MmToPt(it.X), row_Y + MmToPt(it.Y), MmToPt(it.Width), MmToPt(it.Height)), it.StringFormat)
                        Case "Line"
                            Dim line As Line_PrintItem = item
                            xGraph.DrawLine(line.Pen, marginLeft + MmToPt(line.Point1.X), row_Y + MmToPt(line.Point1.Y), marginLeft + MmToPt(line.Point2.X), row_Y + MmToPt(line.Point2.Y))
                        Case "AlternateBackground"
                            Dim abg As AlternateBackground_PrintItem = item
                            ' The rectangle spans the whole body width and the full row height;
                            ' rowID is the same index GetBodyPrintData assigned.
                            xGraph.DrawRectangle(New XSolidBrush(abg.GetColor(rowID)), New XRect(marginLeft, row_Y, bodyWidth, MmToPt(DocBodyPrint.Item(rowID).Height)))
                        Case "Background"
                            Dim bg As Background_PrintItem = item
                            xGraph.DrawRectangle(New XSolidBrush(bg.Color), New XRect(marginLeft + MmToPt(bg.Rectangle.X), row_Y + MmToPt(bg.Rectangle.Y), MmToPt(bg.Rectangle.Width), MmToPt(bg.Rectangle.Height)))
                    End Select
                Next
                ' Advances by the row's height converted to points, so the next row starts right
                ' below it.
                row_Y += MmToPt(DocBodyPrint.Item(rowID).Height)
            End If

            ' The footer is drawn when a page is closed because a row did not fit, or after the
            ' last row. In both cases the page's graphics are disposed here.
            If advancePage Or rowID = DocBodyPrint.Count - 1 Then
                ' Date - Bottom Left
                If mnDateTime = PdfDateTime.DateBottomLeft Or mnDateTime = PdfDateTime.DateTimeBottomLeft Then
                    xGraph.DrawString(IIf(mnDateTime = PdfDateTime.DateBottomLeft, DateTime.Now.Date.ToString, DateTime.Now.ToString), New XFont(settings.HeaderFooterFontInfo.FontFamily, settings.HeaderFooterFontInfo.FontSize, settings.HeaderFooterFontInfo.FontStyle), XBrushes.Black, New XRect(MmToPt(7.5), marginBottom, MmToPt(100), MmToPt(15)), New XStringFormat() With {.Alignment = XStringAlignment.Near, .LineAlignment = XLineAlignment.Center})
                End If

                ' Page 
                If mnPageNumber = PdfPageNumber.OnlyPageNumber Or mnPageNumber = PdfPageNumber.ShortNotation Then
                    ' OnlyPageNumber prints just the number, for example "3", and ShortNotation
                    ' prints "Page 3". The box ends 7.5 mm right of the body edge.
                    xGraph.DrawString(IIf(mnPageNumber = PdfPageNumber.OnlyPageNumber, "", "Page ") + page.ToString, New XFont(settings.HeaderFooterFontInfo.FontFamily, settings.HeaderFooterFontInfo.FontSize, settings.HeaderFooterFontInfo.FontStyle), XBrushes.Black, New XRect(marginLeft, marginBottom, bodyWidth + MmToPt(7.5), MmToPt(15)), New XStringFormat() With {.Alignment = XStringAlignment.Far, .LineAlignment = XLineAlignment.Center})
                End If
                xGraph.Dispose()

                If advancePage Then
                    ' Skipping the increment makes the next pass open a page and retry the same
                    ' rowID. The loop condition still holds because rowID has not changed.
                    Continue Do
                End If
            End If
            rowID += 1
        Loop While rowID < DocBodyPrint.Count

        ' The "Page n of m" form needs the final page count, so it is added afterwards by
        ' reopening every page with a fresh XGraphics.
        If mnPageNumber = PdfPageNumber.LongNotation Then
            Dim pageNumber = 1
            For Each docPage As PdfPage In pdfDoc.Pages
                xGraph = XGraphics.FromPdfPage(docPage)
                xGraph.DrawString("Page " & pageNumber.ToString & " of " & pdfDoc.Pages.Count.ToString, New XFont(settings.HeaderFooterFontInfo.FontFamily, settings.HeaderFooterFontInfo.FontSize, settings.HeaderFooterFontInfo.FontStyle), XBrushes.Black, New XRect(marginLeft, marginBottom, bodyWidth + MmToPt(7.5), MmToPt(15)), New XStringFormat() With {.Alignment = XStringAlignment.Far, .LineAlignment = XLineAlignment.Center})
                pageNumber += 1
            Next
        End If

        ' An empty name goes through the dialog; any other name is saved directly.
        If FileName = "" Then
            Return SavePdfDocument(pdfDoc)
        Else
            Return SavePdfDocument(pdfDoc, FileName)
        End If

    End Function

    ''' <summary>
    ''' Multiplies by 841/297, computed in Decimal, so 20 mm gives about 56.63 pt.
    ''' </summary>
    Private Function MmToPt(ByVal millimeters As Double) As Double
        Return CDec(millimeters) * 841D / 297D
    End Function

    Private Function PtToMm(ByVal points As Double) As Double
        ' Inverse of MmToPt: 28.32 points → 10 mm.
        Return CDec(points) * 297D / 841D
    End Function

    ''' <summary>
    ''' The loop body returns on its first pass. OK saves to the chosen path, and Cancel returns
    ''' False without saving.
    ''' </summary>
    Private Function SavePdfDocument(ByRef doc As PdfDocument) As Boolean
        Dim saveDialog As New SaveFileDialog
        saveDialog.InitialDirectory = Environment.GetFolderPath(Environment.SpecialFolder.MyDocuments)
        ' The filter and default extension make the dialog offer and append .pdf.
        saveDialog.Filter = "PDF File | *.pdf"
        saveDialog.DefaultExt = "pdf"
        Dim isFound As Boolean = False
        While isFound = False
            If saveDialog.ShowDialog(owner) = DialogResult.OK Then
                Return SavePdfDocument(doc, saveDialog.FileName)
            Else
                Return False
            End If
        End While
    End Function

    Private Function SavePdfDocument(ByRef doc As PdfDocument, FileName As String) As Boolean
        Try
            doc.Save(FileName)
            ' Opens the saved file through the shell. If this fails after a successful save, the
            ' method still returns False and shows the error, even though the file exists.
            Process.Start(FileName)
            Return True
        Catch ex As Exception
            ' Any exception from saving or opening is shown over the owner window instead of
            ' propagating.
            MessageBox.Show(owner, ex.Message, "Error", MessageBoxButtons.OK, MessageBoxIcon.Error)
            Return False
        End Try
    End Function

End Class
