' A combo-box parameter editor that turns a row's comma-separated Format into options and keeps
' the row's Val matched to the chosen option. Setting Ppar, or Ppar_WithMaskList after it stores a
' bit mask of allowed options, rebuilds the list through Pfrmt and then selects the matching entry
' through PVal. A selection change writes the option's Format index into the row and raises
' ValChange.
Imports IxdeDex
Imports IxdeDex.Communication

Public Class CtrlParam_TpSelect
    Inherits CtrlParam_Tp


    Public Shadows Event ValChange As EventHandler

    Public Overrides Property Ppar() As SOLVETROProtocol.Stc_ParRow
        Get
            Return MyBase.Ppar
        End Get
        Set(value As SOLVETROProtocol.Stc_ParRow)
            MyBase.Ppar = value
            ' Format must come before PVal, because PVal searches the items Pfrmt builds; the
            ' selection PVal makes can also raise ValChange.
            Me.Pfrmt = value.Format
            Me.PVal(value.Val)
            MyBase.Ppar = value
        End Set
    End Property


    ''' <summary>
    ''' Bit n enables Format option n; the default enables options 0 to 14.
    ''' </summary>
    Private _MaskList As Integer = &H7FFF
    Public Sub Ppar_WithMaskList(par As SOLVETROProtocol.Stc_ParRow, Mask As Integer)
        ' Stored before Ppar because Pfrmt reads it while building the list.
        _MaskList = Mask
        Me.Ppar = par
    End Sub

    Private _Frmt As String
    Public Property Pfrmt() As String
        Get
            Return _Frmt
        End Get
        Set(ByVal value As String)
            _Frmt = value
            Dim values() As String = value.Split(","c)
            Dim idx As Integer = 0
            CbxSel.Items.Clear()
            For Each itm As String In values
                ' Example: Format "Off,On,Auto" with mask &H5 gives Off (SelValue 0, list position
                ' 0) and Auto (SelValue 2, list position 1).
                If (((_MaskList >> idx) And (&H1)) = 1) Then
                    Dim si As New clsSelItem(CbxSel.Items.Count, idx, &H7FFF, itm)
                    CbxSel.Items.Add(si)
                End If
                idx = idx + 1
            Next
            CbxSel.DisplayMember = "Desc"
            CbxSel.ValueMember = "SelValue"

        End Set
    End Property

    Private _Val As Integer
    ''' <summary>
    ''' Selects the item whose Format index equals Val; a masked-out or unknown value clears the
    ''' selection and text. CInt throws for values outside Integer range.
    ''' </summary>
    Public Function PVal(Val As Long) As Long
        Dim found As Boolean = False
        Dim si As clsSelItem
        _Val = CInt(Val)
        For iter As Integer = 0 To CbxSel.Items.Count - 1 Step 1
            si = TryCast(CbxSel.Items(iter), clsSelItem)
            If si.SelValue = _Val Then
                CbxSel.SelectedIndex = si.SelIdx
                found = True
                Exit For
            End If
        Next
        If (Not found) Then
            CbxSel.SelectedIndex = -1
            CbxSel.ResetText()
        End If
    End Function

    Private Sub CbxSel_SelectedIndexChanged(sender As Object, e As EventArgs) Handles CbxSel.SelectedIndexChanged
        ' Cleared selections, from Items.Clear or an unmatched PVal, raise no event.
        If CbxSel.SelectedIndex < 0 Then Return
        Dim si As clsSelItem = TryCast(CbxSel.Items(CbxSel.SelectedIndex), clsSelItem)
        _Val = si.SelValue
        ' Writes back the Format index, not the list position.
        _par.Val = _Val
        Dim e1 As New SendEventArgsParm(_par)
        RaiseEvent ValChange(sender, e1)
    End Sub

    Public Shared Sub GetSimplifiedValue(ByVal d As IxdeDex.Communication.SOLVETROProtocol.Stc_ParRow, ByRef result As String)
        result = "Value = " & d.ConvertedValue
    End Sub

    ''' <summary>
    ''' The chosen option, then one line per option of Format with the value that selects it.
    ''' </summary>
    Public Shared Sub GetCompleteValue(ByVal d As IxdeDex.Communication.SOLVETROProtocol.Stc_ParRow, ByRef result As String)
        ' Lists every Format option whatever the mask; Format "Off,On" adds "0 = Off" and "1 =
        ' On", separated by carriage returns.
        result = "Value = " & d.Val & " : " & d.ConvertedValue
        Dim values() As String = d.Format.Split(","c)
        For idx As Integer = 0 To values.Length - 1
            result &= vbCr & idx & " = " & values(idx)
        Next
    End Sub


    ''' <summary>
    ''' One combo entry: SelIdx is its list position, SelValue its Format index, Desc its shown
    ''' text.
    ''' </summary>
    Private Class clsSelItem
        Sub New(idx As Integer, value As Integer, mask As Integer, desc As String)
            _idx = idx
            _mask = mask
            _value = value
            _desc = desc
        End Sub
        Private _idx As Integer
        Private _desc As String
        Private _value As Integer
        Private _mask As Integer

        Public Overrides Function ToString() As String
            Return _desc
        End Function

        Public Property SelIdx() As String
            Get
                Return _idx
            End Get
            Set(ByVal value As String)
                _idx = value
            End Set
        End Property
        Public Property SelValue() As Integer
            Get
                Return _value
            End Get
            Set(ByVal value As Integer)
                _value = value
            End Set
        End Property

        Public Property SelMask() As Integer
            Get
                Return _mask
            End Get
            Set(ByVal value As Integer)
                _mask = value
            End Set
        End Property
        Public Property Desc() As String
            Get
                Return _desc
            End Get
            Set(ByVal value As String)
                _desc = value
            End Set
        End Property

    End Class

End Class
