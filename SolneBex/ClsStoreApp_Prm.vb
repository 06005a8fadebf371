''' <summary>
''' Parameter grid settings kept in the application configuration (ClsStoreApp.Prm): alias view and
''' the grid's column widths.
''' </summary>
<Serializable()>
Public Class ClsStoreApp_Prm
    Public Ckb_AliasView As Boolean = True
    Public ColWidth() As Integer
End Class
