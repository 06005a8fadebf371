' Edits one numeric parameter in a text box. The Ppar setter unpacks a parameter row into
' decimals, limits, unit and displayed value. User edits are parsed, rounded, range-checked and
' written back as a scaled integer before ValChange is raised. The modrun flag is set by
' TextChanged and cleared after each programmatic display, which separates user edits from
' external updates.
Option Explicit On
Option Strict On

Imports IxdeDex.Communication.SOLVETROProtocol

Public Class CtrlParam_TpNum : Inherits CtrlParam_Tp

  Public Event ValChange As EventHandler
  Private _Unit As String

  Private _Min As Double
  Private _Max As Double
  Private _Val As Double

  Private _Dec As Integer

  Private modrun As Boolean 'valore che indica se il controllo è stato modificato o meno

  Public Overrides Property Ppar() As Stc_ParRow
    Set(value As Stc_ParRow)
      MyBase.Ppar = value
      Me.Pname = value.Name
      Me.Pdescr = value.Descr
      ' _Dec must be set before the limits, because PlimMin and PlimMax divide by 10^_Dec; for
      ' example, raw 1234 with Dec 2 becomes 12.34.
      _Dec = value.Dec
      Me.PlimMin = value.Min
      Me.PlimMax = value.Max
      Me.Punit = value.Format
      If value.VarType = en_CfgVarType.FRM_VAR_TP_FLOAT Then
        Me.PValS(value.Val)
      Else
        Me.PValL(value.Val)
      End If
      MyBase.Ppar = value
    End Set
    Get
      Return MyBase.Ppar
    End Get
  End Property


  Public Property Punit As String
    Get
      Return _Unit
    End Get
    Set(ByVal Value As String)
      _Unit = Value
      ' Only the part before the first semicolon is shown as the unit.
      If _Unit IsNot Nothing Then Lbl_Unit.Text = _Unit.Split(";"c)(0)
    End Set
  End Property

  Public Property PlimMin As Long
    Get
      Return CLng(_Min * (10 ^ _Dec))
    End Get
    Set(ByVal Value As Long)
      _Min = Value / (10.0 ^ _Dec)
    End Set
  End Property

  Public Property PlimMax As Long
    Get
      Return CLng(_Max * (10 ^ _Dec))
    End Get
    Set(ByVal Value As Long)
      _Max = Value / (10.0 ^ _Dec)
    End Set
  End Property

  Public Function PValL(ByVal Val As Long) As Long
    _Val = Val / (10.0 ^ _Dec)
    Txt_Value.Text = FormatNumber(_Val, _Dec)
    Txt_Min.Text = FormatNumber(_Min, _Dec)
    Txt_Max.Text = FormatNumber(_Max, _Dec)
    ' Writing the text fired TextChanged and set modrun, so clearing it here stops this external
    ' update from raising ValChange.
    modrun = False
  End Function

  Public Function PValS(ByVal Val As Single) As Single
    Txt_Value.Text = FormatNumber(Val, _Dec)
    Txt_Min.Text = FormatNumber(_Min, _Dec)
    Txt_Max.Text = FormatNumber(_Max, _Dec)
    _Val = Val
    modrun = False
  End Function

  Public Function ToConverted() As String
    Return FormatNumber(_Val, _Dec)
  End Function


  'evento generato all'abbandono del TextBox per mezzo dell'utente
  'l'evento può generare solo info dovute a variazioni che
  ' hanno avuto origine da queste NON da variazioni provenienti
  ' dall'esterno
  Private Sub txb_Value_Leave(ByVal sender As Object, ByVal e As EventArgs) Handles Txt_Value.MouseClick, Txt_Value.LostFocus, Txt_Value.Click
    If modrun Then
      Try
        ' If the text cannot be converted, the exception is swallowed below and the display
        ' reverts.
        Dim Val As Double = Convert.ToDouble(Txt_Value.Text)

        'arrotondo con il numero di cifre decimali indicate
        Val = Math.Round(Val, _Dec, MidpointRounding.ToEven)

        ' Limits are inclusive, and midpoints round to even (2.5 with Dec 0 gives 2). A value out
        ' of range leaves _Val unchanged and raises no event.
        If Val <= _Max And Val >= _Min Then
          _Val = Val
          ' The value is stored back scaled, so 12.34 with Dec 2 gives raw 1234.
          _par.Val = CLng(_Val * (10 ^ _Dec))
          Dim p As New SendEventArgsParm(_par)
          RaiseEvent ValChange(sender, p)
        End If
      Catch ex As Exception
      End Try

      ' Restores the last accepted value; this fires TextChanged again, which is why modrun is
      ' cleared afterwards.
      Txt_Value.Text = FormatNumber(_Val, _Dec)

      modrun = False
    End If
  End Sub

  Private Sub Txt_Value_TextChanged(sender As Object, e As System.EventArgs) Handles Txt_Value.TextChanged
    modrun = True
  End Sub

  Private Sub Txt_Value_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles Txt_Value.KeyDown
    ' Enter commits the entry just as leaving the box does.
    If e.KeyValue = Keys.Enter Then
      txb_Value_Leave(sender, e)
    End If
  End Sub

  'Funzioni di conversione SOLVETROValue
  Public Shared Sub GetSimplifiedValue(ByVal d As Stc_ParRow, ByRef result As String)
    ' Builds text such as "Value = 12.34 mm", adding the first semicolon segment of Format only
    ' when Format is not empty.
    result = "Value = " & d.ConvertedValue
    If Not String.IsNullOrEmpty(d.Format) Then result &= " " & d.Format.Split(";"c)(0)
  End Sub

  Public Shared Sub GetCompleteValue(ByVal d As Stc_ParRow, ByRef result As String)
    GetSimplifiedValue(d, result)
    result &= vbCr & "Raw value = " & d.Val
  End Sub
End Class
