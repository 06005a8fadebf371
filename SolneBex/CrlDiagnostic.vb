' Builds a row of four diagnostic monitor elements at run time, shares them with the main form's
' common monitor, and reads status bits from them. Load creates the elements, hands each to
' FrmMain.Instance.CrlMonitor, caches them by name in the private fields and then lays them out.
' The flag getters read those fields, so they work only after Load has run.
Partial Public Class CrlDiagnostic

    'riferimento di accesso ai controlli
    Private Mon_Error As CrlMonitorElm
    Private Mon_Warning As CrlMonitorElm
    Private Mon_DigOut As CrlMonitorElm
    Private Mon_DigInp As CrlMonitorElm

    Public Sub New()
        ' Chiamata richiesta dalla finestra di progettazione.
        InitializeComponent()
    End Sub

#Region "Event Subroutines"
    ''' <summary>
    ''' Everything is skipped in the designer, so the control stays empty at design time.
    ''' </summary>
    Private Sub CrlDiagnostic_Load(sender As Object, e As System.EventArgs) Handles MyBase.Load
        ' Events all Control (AmplMonitor, StatusMonitor)
        If Not Me.DesignMode Then

            ' *** Aggiungi controlli monitor ***
            ' Monitor Enable in BOARD... (Error Flag, Stauts Flag)
            Me.Controls.Add(New CrlMonitorElm("CrlMonitorElm_Error", CrlMonitorElm.LayoutStyles.DIAGNOSTIC, CrlMonitorElm.DiagnosticFields.ERROR_FLAG))
            ' Each element gets its own name, which the lookups after the loop use to find it
            ' again.
            Me.Controls.Add(New CrlMonitorElm("CrlMonitorElm_Warning", CrlMonitorElm.LayoutStyles.DIAGNOSTIC, CrlMonitorElm.DiagnosticFields.WARNING_FLAG))
            Me.Controls.Add(New CrlMonitorElm("CrlMonitorElm_DigOut", CrlMonitorElm.LayoutStyles.DIAGNOSTIC, CrlMonitorElm.DiagnosticFields.DIGOUT))
            Me.Controls.Add(New CrlMonitorElm("CrlMonitorElm_DigInp", CrlMonitorElm.LayoutStyles.DIAGNOSTIC, CrlMonitorElm.DiagnosticFields.DIGIN))

            ' Link monitor elements to common FrameMonitorControl
            ' MONITOR BROADCASTING
            ' (to update all monitor pools)
            Dim ele As CrlMonitorElm
            ' Every child is cast to CrlMonitorElm here, so the control must hold no other kind of
            ' child control.
            For Each ele In Me.Controls
                FrmMain.Instance.CrlMonitor.AddControl(ele)
            Next

            ' reference
            Mon_Error = DirectCast(Me.Controls("CrlMonitorElm_Error"), CrlMonitorElm)
            ' The keys must match the names given at creation; a mismatch leaves the field
            ' Nothing.
            Mon_Warning = DirectCast(Me.Controls("CrlMonitorElm_Warning"), CrlMonitorElm)
            Mon_DigOut = DirectCast(Me.Controls("CrlMonitorElm_DigOut"), CrlMonitorElm)
            Mon_DigInp = DirectCast(Me.Controls("CrlMonitorElm_DigInp"), CrlMonitorElm)

            ControlsRedraw()
        End If
    End Sub
#End Region

#Region "Controls"
    ''' <summary>
    ''' Lines up the elements left to right at y = 5 in collection order, each starting where the
    ''' previous one ends: widths 100, 120 and 90 give x = 0, 100 and 220.
    ''' </summary>
    Public Sub ControlsRedraw()
        Dim OffsetX As Integer = 0
        Dim ct As CrlMonitorElm
        For Each ct In Me.Controls
            ct.Location = New Point(OffsetX, 5)
            OffsetX += ct.Width
        Next
    End Sub
#End Region

#Region "Public Property"
    Public Function Get_Mon_Error() As Int64
        Return 0
    End Function

    Public Function Get_Mon_Warning() As Int64
        Return 0
    End Function

    Public Function Get_Mon_DigOut() As Int64
        Return 0
    End Function

    Public Function Get_Mon_DigInp() As Int64
        Return 0
    End Function


    Public Function Get_Mon_Flg_HC_InPos() As Boolean
        ' True only when every bit of the mask is set in the current sample: with mask 4, sample 6
        ' gives 6 And 4 = 4, so True; sample 2 gives 0, so False.
        Return IIf((Mon_DigOut.GetSample() And Mon_DigOut.MASK_STATUS_FLAGS_HC_INPOS) = Mon_DigOut.MASK_STATUS_FLAGS_HC_INPOS, True, False)
    End Function

    Public Function Get_Mon_Flg_Enable() As Boolean
        Return False
    End Function

    Public Function Get_Mon_Flg_EnableCh1() As Boolean
        Return False
    End Function

    Public Function Get_Mon_Flg_EnableCh2() As Boolean
        Return False
    End Function

#End Region

End Class
