Imports System.Diagnostics
Imports System.Reflection
Imports System.Windows.Forms
Imports PdfSharp.Pdf
Imports PdfSharp.Pdf.Content
Imports PdfSharp.Pdf.Content.Objects
Imports PdfSharp.Pdf.IO

' Windows Forms and GDI+ (libgdiplus, pango) under Mono are not safe across threads: the test
' classes of this assembly run one after the other.
<Assembly: CollectionBehavior(DisableTestParallelization:=True)>

''' <summary>
''' PDF report (PdfPrint) and the parameter print of FrmMain (PrintParameters, TCP PARAM_PRINT).
''' </summary>
Public Class ReportTests

    ''' <summary>
    ''' Builds a configuration-table row with two decimals and a maximum of 100000. The print flag
    ''' defaults to True, and False keeps the row out of the report.
    ''' </summary>
    Friend Shared Function Row(name As String, id As Integer, type As en_CfgVarType, format As String, value As Long, Optional print As Boolean = True) As Stc_ParRow
        Return New Stc_ParRow With {.Name = name, .Descr = name & " text", .TabType = en_CfgTabID.FRM_TAB_TP_CFG, .ID = id, .VarType = type,
            .Format = format, .Dec = 2, .Max = 100000, .VariableValue = New NumericVariable(value), .print = print}
    End Function

    ''' <summary>
    ''' Closes the modal boxes a run opens: here no program opens the saved PDF, so PdfPrint shows
    ''' the error of Process.Start; production ends with "Finish".
    ''' </summary>
    Friend Shared Function DialogCloser() As Timer
        ' Every 300 ms the timer closes each modal form open at that moment. A Windows Forms timer
        ' ticks only while the thread pumps messages, which a modal box's own loop does.
        Dim closer As New Timer With {.Interval = 300}
        AddHandler closer.Tick, Sub()
                                    ' ToArray copies the list first, because closing a form
                                    ' changes Application.OpenForms during the loop.
                                    For Each f As Form In Application.OpenForms.Cast(Of Form).Where(Function(x) x.Modal).ToArray()
                                        f.Close()
                                    Next
                                End Sub
        closer.Start()
        Return closer
    End Function

    ''' <summary>
    ''' The strings each page draws, joined by "|".
    ''' </summary>
    Friend Shared Function PageTexts(file As String) As String()
        Using doc As PdfDocument = PdfReader.Open(file, PdfDocumentOpenMode.Import)
            ' Reads each page's content stream and keeps the string operand of every Tj operator,
            ' in drawing order. Text drawn by other operators, such as TJ, is not collected.
            Return doc.Pages.Cast(Of PdfPage).Select(Function(p) String.Join("|", ContentReader.ReadContent(p).OfType(Of COperator)().
                Where(Function(op) op.OpCode.Name = "Tj").Select(Function(op) CType(op.Operands(0), CString).Value))).ToArray()
        End Using
    End Function

    Private Shared Function Report(rows As Stc_ParRow(), simple As Boolean) As String()
        Dim file As String = Path.Combine(Path.GetTempPath(), Guid.NewGuid().ToString("N") & ".pdf")
        Dim set1 As New ClsStoreSet
        set1.Param.ParmList = rows
        ' Both the form and the timer are disposed when PrintPdf returns, so the timer has stopped
        ' before the file is read.
        Using form As New Form, closer As Timer = DialogCloser()
            ' simple chooses the short layout, one value line per row. False gives the complete
            ' layout, with the ID lines and every choice listed.
            Call New PdfPrint(form).PrintPdf({"Title", "Firmware : FW"}, set1, simple, file)
        End Using
        Return PageTexts(file)
    End Function

    <Fact>
    Public Sub PdfReport_ListsTheRowsFlaggedForPrint()
        Dim pages As String() = Report({Row("Gain", 0, en_CfgVarType.FRM_VAR_TP_UINT, "%;x", 1234),
                                        Row("Hidden", 1, en_CfgVarType.FRM_VAR_TP_INT, "", 5, False),
                                        Row("Loop", 2, en_CfgVarType.FRM_VAR_TP_SEL_UCHAR, "Open,Closed", 1)}, True)

        Assert.Single(pages)
        Assert.StartsWith("Title|Firmware : FW|", pages(0))
        ' Gain's 1234 with two decimals prints as 12.34, and the part of "%;x" before the
        ' semicolon follows as its unit.
        Assert.Contains("|P000 - Gain|Gain text|Value = 12.34 %|", pages(0))
        ' Loop's value 1 picks the second entry of "Open,Closed".
        Assert.Contains("|P002 - Loop|Loop text|Value = Closed|", pages(0))
        ' The Hidden row has print False, so neither its name nor its text may appear.
        Assert.DoesNotContain("Hidden", pages(0))
        Assert.EndsWith("|Page 1 of 1", pages(0))
    End Sub

    <Fact>
    Public Sub PdfReport_CompleteValues_GoOnOnTheNextPage()
        ' Twelve rows with the values 0, 1, 2 repeating. In the complete layout each row lists all
        ' three choices, so the rows need two pages.
        Dim rows As Stc_ParRow() = Enumerable.Range(0, 12).Select(Function(i) Row("Mode" & i, i, en_CfgVarType.FRM_VAR_TP_SEL_UCHAR, "Open,Closed,Auto", i Mod 3)).ToArray()

        Dim pages As String() = Report(rows, False)

        Assert.Equal(2, pages.Length)
        Assert.Contains("|ID = 0 - ID String = P000|Nome = Mode0|", pages(0))
        ' Mode2's value 2 shows as "2 : Auto", followed by every choice with its index.
        Assert.Contains("|Value = 2 : Auto|0 = Open|1 = Closed|2 = Auto|", pages(0))
        Assert.Contains("|Nome = Mode11|", pages(1))
        Assert.EndsWith("|Page 2 of 2", pages(1))
    End Sub

    <Fact>
    Public Sub PdfReport_ARowTallerThanThePage_StandsOnAPageOfItsOwn()
        ' 100 choices give 100 value lines, more than the 262 mm body holds.
        Dim choices As String = String.Join(",", Enumerable.Range(0, 100).Select(Function(i) "Choice" & i))

        Dim pages As String() = Report({Row("Gain", 0, en_CfgVarType.FRM_VAR_TP_UINT, "%;x", 1234), Row("Mode", 1, en_CfgVarType.FRM_VAR_TP_SEL_UCHAR, choices, 0)}, False)

        ' Gain fills the first page, and the hundred-line Mode row, from its name to Choice99, is
        ' all on the second.
        Assert.Equal(2, pages.Length)
        Assert.Contains("|Nome = Mode|", pages(1))
        Assert.Contains("|99 = Choice99|", pages(1))
    End Sub

    <Fact>
    Public Sub PdfReport_WithNoRowToPrint_Throws()
        Dim set1 As New ClsStoreSet
        set1.Param.ParmList = {Row("Hidden", 0, en_CfgVarType.FRM_VAR_TP_INT, "", 5, False)}
        Using form As New Form
            ' The only row has print False, which leaves nothing to list, and PrintPdf must throw
            ' ArgumentOutOfRangeException.
            Assert.Throws(Of ArgumentOutOfRangeException)(Function() New PdfPrint(form).PrintPdf({"Title", "FW"}, set1, True, "unused.pdf"))
        End Using
    End Sub

    ''' <summary>
    ''' As TCP PARAM_PRINT : ALL=file does, twice: each print to file holds the same pages, so the
    ''' page and row counters start again after a print.
    ''' </summary>
    <Fact>
    Public Sub ParameterPrint_ToFile_HoldsThePages()
        ' Walks up from the test assembly's folder to the one holding SolneBex.slnx, where the
        ' stubs folder lies.
        Dim repo As String = Path.GetDirectoryName(GetType(ReportTests).Assembly.Location)
        While Not File.Exists(Path.Combine(repo, "SolneBex.slnx"))
            repo = Path.GetDirectoryName(repo)
        End While
        ' The printer stub must be started and done before FrmMain prints.
        Process.Start("bash", Path.Combine(repo, "stubs", "printer-start.sh")).WaitForExit()
        Dim main As New FrmMain
        ' RecParAR is private. It is filled by reflection with 50 rows, the set the parameter
        ' print prints here.
        Dim set1 As ClsStoreSet = GetType(FrmMain).GetField("RecParAR", BindingFlags.NonPublic Or BindingFlags.Instance).GetValue(main)
        set1.Param.ParmList = Enumerable.Range(0, 50).Select(Function(i) Row("Gain" & i, i, en_CfgVarType.FRM_VAR_TP_UINT, "%", i)).ToArray()

        For Each run As Integer In {1, 2}
            Dim file As String = Path.Combine(Path.GetTempPath(), Guid.NewGuid().ToString("N") & ".ps")
            ' enSTORE_ALL with a file name is what ALL=file of the TCP command gives.
            Dim e As New SendEventArgsClsSrv(ClsHwCom.en_Store.enSTORE_ALL, file)
            main.ClientsParameterPrint(main, e)

            ' "%%Pages: 3" is the PostScript page count. Both runs must give 3 for the same 50
            ' rows, so nothing carries over from the first print.
            Assert.Contains("%%Pages: 3", System.IO.File.ReadAllText(file))
        Next
    End Sub

End Class
