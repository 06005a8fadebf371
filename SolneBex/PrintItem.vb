Imports PdfSharp.Drawing

''' <summary>
''' One element of a DocumentBodyRow, in millimetres from the row's top-left corner. Type tells
''' PdfPrint how to draw it ("String", "Line", "AlternateBackground", "Background"); Order is the
''' id given to the constructor and sets the drawing sequence, so backgrounds (0, -1) come first.
''' </summary>
Public MustInherit Class PrintItem
    Public ReadOnly Property Type As String
    Public ReadOnly Property Order As Integer

    Protected Sub New(id As Integer, type As String)
        Me.Order = id
        Me.Type = type
    End Sub
End Class

''' <summary>
''' Text in the box X, Y, Width, Height; StringFormat starts top-left and each item has its own.
''' </summary>
Public Class String_PrintItem
    Inherits PrintItem
    Public Property Value As String
    Public Property Font As XFont
    Public Property X As Double
    Public Property Y As Double
    Public Property Width As Double
    Public Property Height As Double
    Public Property StringFormat As New XStringFormat()

    Public Sub New(id As Integer, value As String)
        MyBase.New(id, "String")
        Me.Value = value
    End Sub
End Class

''' <summary>
''' Row background that alternates with the row index: the first row (index 0) is odd.
''' </summary>
Public Class AlternateBackground_PrintItem
    Inherits PrintItem
    Private OddColor, EvenColor As XColor

    Public Sub New(id As Integer, oddColor As XColor, evenColor As XColor)
        MyBase.New(id, "AlternateBackground")
        Me.OddColor = oddColor
        Me.EvenColor = evenColor
    End Sub

    Public Function GetColor(rowIndex As Integer) As XColor
        Return If(rowIndex Mod 2 = 0, OddColor, EvenColor)
    End Function
End Class

Public Class Background_PrintItem
    Inherits PrintItem
    Public Property Color As XColor
    Public Property Rectangle As XRect

    Public Sub New(id As Integer, color As XColor, x As Double, y As Double, width As Double, height As Double)
        MyBase.New(id, "Background")
        Me.Color = color
        Me.Rectangle = New XRect(x, y, width, height)
    End Sub
End Class

Public Class Line_PrintItem
    Inherits PrintItem
    Public Property Pen As XPen
    Public Property Point1 As XPoint
    Public Property Point2 As XPoint

    Public Sub New(id As Integer, pen As XPen, x1 As Double, y1 As Double, x2 As Double, y2 As Double)
        MyBase.New(id, "Line")
        Me.Pen = pen
        Me.Point1 = New XPoint(x1, y1)
        Me.Point2 = New XPoint(x2, y2)
    End Sub
End Class
