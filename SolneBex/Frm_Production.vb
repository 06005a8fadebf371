Imports IxdeDex.Communication.SOLVETROProtocol

''' <summary>
''' Production page: shows the valve record read from the board (type, serial number, firmware and
''' every parameter with its value) for a check before the record is stored and archived.
''' </summary>
Public Class Frm_Production

    ''' <summary>
    ''' Board parameter set supplied by the caller before Show. It is the board's own record, so the
    ''' page shows its latest values when it opens and each time it is activated.
    ''' </summary>
    Public RecParBoard As ClsStoreSet

    Private Sub Frm_Production_Activated(sender As Object, e As EventArgs) Handles Me.Load, Me.Activated
        ShowRecord()
    End Sub

    Private Sub Btn_Refresh_Click(sender As Object, e As EventArgs) Handles Btn_Refresh.Click
        ShowRecord()
    End Sub

    Private Sub ShowRecord()
        DGV_Record.Rows.Clear()
        Txb_ValveType.Text = ""
        Txb_ValveSN.Text = ""
        Txb_FwVers.Text = ""
        If IsNothing(RecParBoard) OrElse IsNothing(RecParBoard.Param.ParmList) Then Exit Sub

        Txb_FwVers.Text = RecParBoard.VersionFW
        For Each par As Stc_ParRow In RecParBoard.Param.ParmList
            If IsNothing(par) Then Continue For
            DGV_Record.Rows.Add(par.Name, par.ConvertedValue, par.TabType.ToString)
            If par.Name = "Valve_Type" Then Txb_ValveType.Text = par.ConvertedValue
            If par.Name = "Valve_S/N" Then Txb_ValveSN.Text = par.ConvertedValue
        Next
    End Sub

    Private Sub Btn_Close_Click(sender As Object, e As EventArgs) Handles Btn_Close.Click
        Me.Close()
    End Sub

End Class
