Imports System.IO
Imports System.Xml.Serialization
Imports PdfSharp.Drawing

Public Enum PdfPageNumber
    None
    OnlyPageNumber
    ShortNotation
    LongNotation
End Enum

Public Enum PdfDateTime
    None
    DateTopRight
    DateTimeTopRight
    DateBottomLeft
    DateTimeBottomLeft
End Enum

''' <summary>
''' Page layout of the PDF report: header text, where the page number and the date go, fonts and
''' row colours. Kept as XML in PdfPrinterSettings.xml beside the program.
''' </summary>
Public Class PdfPrinterSettings
    Public HeaderText As String = ""
    ''' <summary>
    ''' XmlSerializer runs these initialisers before reading, so an element missing from the file
    ''' keeps its default.
    ''' </summary>
    Public PageNumber As PdfPageNumber = PdfPageNumber.LongNotation
    Public DateTime As PdfDateTime = PdfDateTime.DateTimeTopRight
    Public HeaderFooterFontInfo As New PdfFontInfo("Courier New", 8, XFontStyleEx.Regular)
    Public TitleMainFontInfo As New PdfFontInfo("Courier New", 14, XFontStyleEx.Bold)
    Public TitleMinorFontInfo As New PdfFontInfo("Courier New", 10, XFontStyleEx.Regular)
    Public AltBgColorOdd As New PdfColorInfo(255, 255, 255)
    Public AltBgColorEven As New PdfColorInfo(235, 235, 235)
    Public BackgroundColor As New PdfColorInfo(215, 228, 242)

    ''' <summary>
    ''' The path is fixed once per run and is based on the program folder, not the working
    ''' directory.
    ''' </summary>
    Private Shared ReadOnly SettingsFile As String = Path.Combine(My.Application.Info.DirectoryPath, "PdfPrinterSettings.xml")

    ''' <summary>
    ''' False when the file is missing or unreadable; the values then stay as they are.
    ''' </summary>
    Public Function LoadSettings() As Boolean
        Try
            Dim Loaded As PdfPrinterSettings
            Using FS As Stream = File.OpenRead(SettingsFile)
                ' Deserialize returns Object, so this assignment relies on implicit conversion
                ' being allowed.
                Loaded = New XmlSerializer(GetType(PdfPrinterSettings)).Deserialize(FS)
            End Using
            ' Values are copied into this instance rather than replacing it, so existing
            ' references see them; a new setting must be added here as well.
            HeaderText = Loaded.HeaderText
            PageNumber = Loaded.PageNumber
            DateTime = Loaded.DateTime
            HeaderFooterFontInfo = Loaded.HeaderFooterFontInfo
            TitleMainFontInfo = Loaded.TitleMainFontInfo
            TitleMinorFontInfo = Loaded.TitleMinorFontInfo
            AltBgColorOdd = Loaded.AltBgColorOdd
            AltBgColorEven = Loaded.AltBgColorEven
            BackgroundColor = Loaded.BackgroundColor
            Return True
        Catch ex As Exception
            ' The fields are copied only after a complete read, so any exception leaves them all
            ' unchanged.
            Return False
        End Try
    End Function

    Public Sub SaveSettings()
        Try
            ' File.Create overwrites an existing file; a failure only goes to debug output and the
            ' caller is not told.
            Using FS As Stream = File.Create(SettingsFile)
                Dim XS As New XmlSerializer(GetType(PdfPrinterSettings))
                XS.Serialize(FS, Me)
            End Using
        Catch ex As Exception
            Debug.WriteLine("PdfPrinterSettings not saved: " & ex.Message)
        End Try
    End Sub
End Class

Public Class PdfFontInfo
    Public FontFamily As String
    Public FontSize As Double
    Public FontStyle As XFontStyleEx

    ''' <summary>
    ''' XmlSerializer needs this parameterless constructor to rebuild the object from the file.
    ''' </summary>
    Public Sub New()
    End Sub

    Public Sub New(fontFamily As String, fontSize As Double, fontStyle As XFontStyleEx)
        Me.FontFamily = fontFamily
        Me.FontSize = fontSize
        Me.FontStyle = fontStyle
    End Sub
End Class

Public Class PdfColorInfo
    ''' <summary>
    ''' Each channel runs from 0 to 255 and is stored as its own XML element.
    ''' </summary>
    Public R, G, B As Byte

    Public Sub New()
    End Sub

    Public Sub New(r As Byte, g As Byte, b As Byte)
        Me.R = r
        Me.G = g
        Me.B = b
    End Sub

    Public Function GetColor() As XColor
        ' The colour is fully opaque; for example, 235, 235, 235 gives the light grey used for
        ' even rows.
        Return XColor.FromArgb(R, G, B)
    End Function
End Class
