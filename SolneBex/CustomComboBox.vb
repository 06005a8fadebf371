''' <summary>
''' Combo box of the monitor elements. CrlMonitorElm widens its drop-down to the longest name.
''' </summary>
Public Class CustomComboBox
    Inherits ComboBox
End Class
