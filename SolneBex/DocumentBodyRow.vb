''' <summary>
''' Holds one laid-out body row: the print items to draw and the row's accumulated height, starting
''' empty and at zero.
''' </summary>
Public Class DocumentBodyRow
    Property Id As Integer
    Property Items As List(Of PrintItem)
    Property Height As Double
    Public Sub New(id As Integer)
        Me.Id = id
        Me.Items = New List(Of PrintItem)
        Me.Height = 0
    End Sub
End Class
