Imports System.Drawing.Printing
Imports System.Management

Public Class ClsPrint
  Const ConstPDFCreator As String = "PDFCreator"

  Dim pdfObj As Object = New Object
  Dim pdfQue As Object = New Object

  Public Sub New()
    pdfQue = CreateObject("PDFCreator.JobQueue")
    pdfQue.Initialize()
    pdfObj = pdfQue.NextJob
    pdfObj = CreateObject("PDFCreator.PDFCreatorObj")

    pdfQue.WaitForJob(10)
    pdfQue.ReleaseCom()
  End Sub

  ''' <summary>
  ''' Finds the default printer by assigning each installed printer name to one reused
  ''' PrinterSettings and checking IsDefaultPrinter; returns an empty string if none reports as
  ''' default.
  ''' </summary>
  Private Function FnzAttualeStampanteDefault() As String
    Dim t As New PrinterSettings()
    For Each strPNome As String In PrinterSettings.InstalledPrinters
      t.PrinterName = strPNome
      If t.IsDefaultPrinter Then Return strPNome
    Next
    Return ""
  End Function

  ''' <summary>
  ''' Uses WMI's Win32_Printer list and compares names case-insensitively through ToUpper; only the
  ''' first match is made default. Returns False when nothing matches, leaving the default
  ''' unchanged.
  ''' </summary>
  Public Function FnzImpostaStampanteDefault(ByVal PrinterName As String) As Boolean

    Using searcher As New ManagementObjectSearcher("Select * from Win32_Printer")
      Using printers As ManagementObjectCollection = searcher.[Get]()
        Dim printer As ManagementObject
        Dim RC = False

        For Each printer In printers
          If printer("name").ToString().ToUpper() = PrinterName.ToUpper() Then
            printer.InvokeMethod("SetDefaultPrinter", Nothing)
            RC = True
            Exit For
          End If
        Next

        Return RC
      End Using
    End Using

  End Function

  ''' <summary>
  ''' Saves the current default, tries to switch to the PDF printer and warns if it is missing, then
  ''' restores the saved default; if the saved name was empty, the restore finds no match and does
  ''' nothing.
  ''' </summary>
  Private Sub BtnStampa_Click(ByVal sender As Object, ByVal e As EventArgs)
    Dim CurrentPrinter As String = FnzAttualeStampanteDefault()
    If FnzImpostaStampanteDefault(ConstPDFCreator) = False Then
      MessageBox.Show("Attenzione non Š stata trovata la stampante virtuale per il PDF")
    End If
    Call FnzImpostaStampanteDefault(CurrentPrinter)
  End Sub

End Class
