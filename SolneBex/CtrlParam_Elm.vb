' Binds one named controller parameter to an editor made of a text box, two combo boxes, a prefix
' label and a unit label, and picks which of them to show from the parameter's type or from a
' requested scaling view. An Init_param overload finds the parameter through CrlParam.SearchParam,
' derives display range, decimals and scale factor, and fills the visible editor. The Sc_
' functions then expose the derived unit, conversion factors, limits and help text. Edits flow
' back through the focus, click, Enter and selection handlers, which convert the shown value to
' its stored form, call ValueParamSet and raise RefreshNeed. The InitDone and modrun flags gate
' this: only a text change made after initialization finishes marks the control as edited, so
' filling the editors during Init_param never writes back.
Imports IxdeDex.Communication.SOLVETROProtocol

Public Class CtrlParam_Elm

#Region "ENUMERATI INGRESSI"
    ''' <summary>
    ''' Which part of the scaling record a view edits: Gain and Offset show a number taken from
    ''' Val_Var_Scal, while Mode and SchIncDec show a choice list that rewrites bits of its InType.
    ''' </summary>
    Public Enum enStrcScale
        Gain
        Offset
        Mode
        SchIncDec
    End Enum

    ''' <summary>
    ''' Physical kind of the input signal reported by Sc_PhisicalType; it stays Undefine unless a
    ''' scaling branch recognises the input type.
    ''' </summary>
    Public Enum enStrcSignType
        Undefine
        Adimentional
        Voltage
        Current
    End Enum
#End Region

#Region "PRIVATE MEMBER"

#Region "INGRESSI"
    ''' <summary>
    ''' Parameter row found by SearchParam; when the lookup fails it is not assigned, the flag below
    ''' stays True and the handlers exit early.
    ''' </summary>
    Private _Parm As Stc_ParRow
    Private _Parm_Not_supported As Boolean = True
    Private _Title As String
    Private _CrlPm As CrlParam
    ''' <summary>
    ''' -1 marks a view that is not a scaling view, so text edits go through the parameter's own
    ''' unit conversion; the mask-based Init_param sets it back to -1.
    ''' </summary>
    Private _ScaleMode As enStrcScale = -1 '-1 undefined
    Private _E0mode As en_Frm_var_type
    Private _E1mode As en_Frm_var_type
    ''' <summary>
    ''' These defaults give an identity conversion (factor 1, offset 0) for any init path that never
    ''' assigns them.
    ''' </summary>
    Private _if_K_convert As Single = 1
    Private _if_Off_convert As Single = 0
    Private _if_UnitTxt As String
    Private _if_Bias As String
    Private _if_IsNumeric As Boolean
    Private _if_HelpText As String = ""
    Private _if_PhisicalType As enStrcSignType = enStrcSignType.Undefine
    ''' <summary>
    ''' Text shown to the left of the value box. The Prefix overloads set it before they delegate,
    ''' and nothing clears it, so it carries over to a later init that does not pass one.
    ''' </summary>
    Private _Prefix As String = ""
#End Region

#Region "VARIABILI DI CALCOLO"
    ''' <summary>
    ''' Helper created only for FRM_VAR_TP_SEL_UCHAR parameters; it produces the selection items and
    ''' gives back the raw value for a chosen index.
    ''' </summary>
    Private _CtrlParam_TpSelect As CtrlParam_TpSelect
    Private _Unit As String
    ''' <summary>
    ''' Display limits in shown units, already divided by 10^_Dec; the commit handler rejects values
    ''' outside them, with both bounds allowed.
    ''' </summary>
    Private _Min As Double
    Private _Max As Double
    Private _Val As Double
    Private _ValS As String
    ''' <summary>
    ''' Decimals used both for formatting and for scaling raw integers: raw = shown / _Kk * 10^_Dec.
    ''' </summary>
    Private _Dec As Integer
    ''' <summary>
    ''' Extra factor between the raw and the shown value; the current offset views set it to 2, all
    ''' other paths to 1.
    ''' </summary>
    Private _Kk As Double = 1
#End Region

#End Region

#Region "PUBLIC EVENTI"
    Public Event ParameterSelected(ByVal sender As Object, ByVal e As EventArgs)
    Public Event ParameterUnSelected(ByVal sender As Object, ByVal e As EventArgs)
    ''' <summary>
    ''' Raised after each value is written to the controller, so a host can re-read dependent
    ''' parameters.
    ''' </summary>
    Public Event RefreshNeed As EventHandler
#End Region

#Region "CBX LIST for MODE & SUB SELECTION"

#End Region

#Region "INITIALIZATION"
    ''' <summary>
    ''' Sets the control up as a view on the parameter's scaling record. eScl picks which part is
    ''' edited, and E0_mode and E1_mode are the fixed voltage and current input types offered as the
    ''' first entries of the Mode list.
    ''' </summary>
    Public Overloads Sub Init_param(ByVal CrlPm As CrlParam, ByVal pName As String, ByVal eScl As enStrcScale, ByVal E0_mode As en_Frm_var_type, ByVal E1_mode As en_Frm_var_type)

        ' Both flags are cleared first, so the text and selection changes made below cannot mark
        ' the control as edited or trigger a write back.
        InitDone = False
        modrun = False
        _CrlPm = CrlPm
        Dim rif As Stc_ParRow = CrlPm.SearchParam(pName)
        If Not IsNothing(rif) Then
            _Parm = rif
            _Parm_Not_supported = False
        Else
            _Parm_Not_supported = True
            ' An unknown parameter just hides the control, and Supported then returns False.
            Me.Visible = False
            Exit Sub
        End If
        _ScaleMode = eScl
        _E0mode = E0_mode
        _E1mode = E1_mode
        ' A title already set through the Title property is kept; only an empty label falls back
        ' to the alias name.
        If Lbl_PnameAlias.Text = "" Then
            Lbl_PnameAlias.Text = _Parm.AddInfo.AliasName
        End If

        ' Each branch chooses which editor is visible and fills the derived fields for that view.
        Select Case eScl
            Case enStrcScale.Gain
                Txb_PValue.Visible = True
                Cbx_PCombo.Visible = False
                Cbx_UCombo.Visible = False
                Lbl_Unit.Visible = False
                _Unit = _Parm.Units.Unit()
                _Dec = 3
                _Kk = 1
                ' With 3 decimals the gain range is 0.400 to 10.000, and a stored coeff of 1500
                ' shows as 1500 * 1 / 1000 = 1.500.
                _Min = 400 / 10 ^ _Dec
                _Max = 10000 / 10 ^ _Dec
                _Val = _Parm.Val_Var_Scal.coeff * _Kk / 10 ^ _Dec
                Txb_PValue.Text = FormatNumber(_Val, _Dec)
                'K convert is to convert in Volt
                'Off convert is to add in Volt
                Select Case _Parm.Val_Var_Scal.InType And ClsHwCom.SEL_TYPE_SCALE_MASK_VAL
                    ' Only the input-type bits of InType are compared, so the inversion flag and
                    ' other bits do not change the branch. For input types that match neither
                    ' case, the conversion fields keep their previous values.
                    Case en_Frm_var_type.SEL_TYPE_0_10V, en_Frm_var_type.SEL_TYPE_10_10V, en_Frm_var_type.SEL_TYPE_0_5_10V, en_Frm_var_type.SEL_TYPE_USER_V
                        _if_K_convert = 1 / 1000.0
                        _if_Off_convert = 0
                        _if_PhisicalType = enStrcSignType.Voltage
                    Case en_Frm_var_type.SEL_TYPE_4_20MA, en_Frm_var_type.SEL_TYPE_4_12_20MA, en_Frm_var_type.SEL_TYPE_10_10MA, en_Frm_var_type.SEL_TYPE_USER_I
                        _if_K_convert = 2 / 1000.0
                        _if_Off_convert = 0
                        _if_PhisicalType = enStrcSignType.Current
                End Select
                _if_IsNumeric = True
            ' Offset view: each input type gets its own range, bias text and offset in shown
            ' units. All of them use 3 decimals, and three of the current types use _Kk = 2.
            Case enStrcScale.Offset
                Txb_PValue.Visible = True
                Cbx_PCombo.Visible = False
                Cbx_UCombo.Visible = False
                Select Case _Parm.Val_Var_Scal.InType And ClsHwCom.SEL_TYPE_SCALE_MASK_VAL
                    Case en_Frm_var_type.SEL_TYPE_0_10V
                        _Unit = "V"
                        _Dec = 3
                        _Kk = 1
                        ' For 0..10 V the offset is limited to ±3.000 V, and a stored off of -250
                        ' displays as -0.250.
                        _Min = -3000 / 10 ^ _Dec
                        _Max = 3000 / 10 ^ _Dec
                        _Val = _Parm.Val_Var_Scal.off * _Kk / 10 ^ _Dec
                        Txb_PValue.Text = FormatNumber(_Val, _Dec)
                        _if_Bias = "0+"
                        _Prefix = "0+"
                        _if_Off_convert = 0
                        _if_PhisicalType = enStrcSignType.Voltage
                    Case en_Frm_var_type.SEL_TYPE_0_5_10V
                        _Unit = "V"
                        _Dec = 3
                        _Kk = 1
                        _Min = -3000 / 10 ^ _Dec
                        _Max = 3000 / 10 ^ _Dec
                        _Val = _Parm.Val_Var_Scal.off * _Kk / 10 ^ _Dec
                        Txb_PValue.Text = FormatNumber(_Val, _Dec)
                        _if_Bias = "5+-"
                        _Prefix = "5+-"
                        _if_Off_convert = 5
                        _if_PhisicalType = enStrcSignType.Voltage
                    Case en_Frm_var_type.SEL_TYPE_10_10V
                        _Unit = "V"
                        _Dec = 3
                        _Kk = 1
                        _Min = -3000 / 10 ^ _Dec
                        _Max = 3000 / 10 ^ _Dec
                        _Val = _Parm.Val_Var_Scal.off * _Kk / 10 ^ _Dec
                        Txb_PValue.Text = FormatNumber(_Val, _Dec)
                        _if_Bias = "0+-"
                        _Prefix = "0+-"
                        _if_Off_convert = 0
                        _if_PhisicalType = enStrcSignType.Voltage
                    Case en_Frm_var_type.SEL_TYPE_USER_V
                        _Unit = "V"
                        _Dec = 3
                        _Kk = 1
                        _Min = -10000 / 10 ^ _Dec
                        _Max = 10000 / 10 ^ _Dec
                        _Val = _Parm.Val_Var_Scal.off * _Kk / 10 ^ _Dec
                        Txb_PValue.Text = FormatNumber(_Val, _Dec)
                        ' The bias text is derived from the offset: an off of 500 gives _Val 0.500
                        ' and a bias of "5+-".
                        _if_Bias = (FormatNumber(10 * _Val, 0) & "+-")
                        _Prefix = ""
                        _if_Off_convert = 0
                        _if_PhisicalType = enStrcSignType.Voltage
                        'CURRENT
                    Case en_Frm_var_type.SEL_TYPE_10_10MA
                        _Unit = "mA"
                        _Dec = 3
                        _Kk = 1
                        _Min = -3000 / 10 ^ _Dec
                        _Max = 3000 / 10 ^ _Dec
                        _Val = _Parm.Val_Var_Scal.off * _Kk / 10 ^ _Dec
                        Txb_PValue.Text = FormatNumber(_Val, _Dec)
                        _if_Bias = "0+-"
                        _Prefix = "0+-"
                        _if_Off_convert = 0
                        _if_PhisicalType = enStrcSignType.Current
                    Case en_Frm_var_type.SEL_TYPE_4_12_20MA
                        _Unit = "mA"
                        _Dec = 3
                        ' Doubling means one raw offset step is worth 2/1000 mA: a stored off of
                        ' 1000 shows as 2.000 mA, and a typed 2.000 is written back as 2.000 / 2 *
                        ' 1000 = 1000.
                        _Kk = 2
                        _Min = -3000 / 10 ^ _Dec
                        _Max = 3000 / 10 ^ _Dec
                        _Val = _Parm.Val_Var_Scal.off * _Kk / 10 ^ _Dec
                        Txb_PValue.Text = FormatNumber(_Val, _Dec)
                        _if_Bias = "12+-"
                        _Prefix = "12+-"
                        _if_Off_convert = 12
                        _if_PhisicalType = enStrcSignType.Current
                    Case en_Frm_var_type.SEL_TYPE_4_20MA
                        _Unit = "mA"
                        _Dec = 3
                        _Kk = 2
                        _Min = -4000 / 10 ^ _Dec
                        _Max = 4000 / 10 ^ _Dec
                        _Val = _Parm.Val_Var_Scal.off * _Kk / 10 ^ _Dec
                        Txb_PValue.Text = FormatNumber(_Val, _Dec)
                        _if_Bias = "4+"
                        _Prefix = "4+"
                        _if_Off_convert = 4
                        _if_PhisicalType = enStrcSignType.Current
                    Case en_Frm_var_type.SEL_TYPE_USER_I
                        _Unit = "mA"
                        _Dec = 3
                        _Kk = 2
                        _Min = -20000 / 10 ^ _Dec
                        _Max = 20000 / 10 ^ _Dec
                        _Val = _Parm.Val_Var_Scal.off * _Kk / 10 ^ _Dec
                        Txb_PValue.Text = FormatNumber(_Val, _Dec)
                        ' With _Kk = 2, an off of 250 gives _Val 0.500 and a bias text of "10+-".
                        _if_Bias = (FormatNumber(20 * _Val, 0) & "+-")
                        _Prefix = ""
                        _if_Off_convert = 0
                        _if_PhisicalType = enStrcSignType.Current
                End Select
                ' The layout keeps the text box's right edge fixed. Mx remembers that edge, the
                ' box is moved to start 2 pixels after the prefix label, and its width shrinks by
                ' the same amount. Because Left is set to an absolute position, repeated inits do
                ' not make the box drift.
                If _Prefix <> "" Then  'immaginando prefisso
                    Lbl_Prefix.Visible = True
                    Lbl_Prefix.Top = Txb_PValue.Top + Txb_PValue.Height - Lbl_Prefix.Height - 3 ' cosi vale per qualsici font
                    Lbl_Prefix.Left = 1
                    Dim Mx As Integer = Txb_PValue.Left + Txb_PValue.Width
                    Txb_PValue.Left = Lbl_Prefix.Left + Lbl_Prefix.Width + 2
                    Txb_PValue.Width = Mx - Txb_PValue.Left  'originariamente è left=1
                    Lbl_Prefix.Text = _Prefix

                Else
                    ' Without a prefix the box is moved back to the left edge, again keeping its
                    ' right edge where it was.
                    Lbl_Prefix.Visible = False
                    Dim Mx As Integer = Txb_PValue.Left + Txb_PValue.Width
                    Txb_PValue.Left = 1
                    Txb_PValue.Width = Mx - Txb_PValue.Left
                End If
                Lbl_Unit.Visible = True
                Lbl_Unit.Text = _Unit

                Lbl_Unit.Top = Txb_PValue.Top + Txb_PValue.Height - Lbl_Unit.Height - 3 ' cosi vale per qualsici font
                ' Right-aligns the unit label 4 pixels inside the control and gives it the same
                ' font as the title label.
                Lbl_Unit.Left = Me.Width - Lbl_Unit.Width - 4
                Lbl_Unit.Font = Lbl_PnameAlias.Font
                _if_UnitTxt = _Unit
                _if_IsNumeric = True
            ' Mode view: a combo takes the text box's place and size and lists the E0 type, the E1
            ' type and the two user ranges.
            Case enStrcScale.Mode
                Cbx_PCombo.Height = Txb_PValue.Height
                Cbx_PCombo.Width = Me.Width - 5
                Cbx_PCombo.Location = Txb_PValue.Location
                Txb_PValue.Visible = False
                Cbx_UCombo.Visible = False
                Lbl_Unit.Visible = False
                Cbx_PCombo.Visible = True

                'Creazione lista selezione modo
                Cbx_PCombo.Items.Clear()
                Select Case E0_mode
                    Case en_Frm_var_type.SEL_TYPE_0_10V
                        Cbx_PCombo.Items.Add("E0: 0v..+10v")
                    Case en_Frm_var_type.SEL_TYPE_0_5_10V
                        Cbx_PCombo.Items.Add("E0: 0v..+5v..+10v")
                    Case en_Frm_var_type.SEL_TYPE_10_10V
                        Cbx_PCombo.Items.Add("E0: -10v..0..+10v")
                End Select

                Select Case E1_mode
                    Case en_Frm_var_type.SEL_TYPE_4_20MA
                        Cbx_PCombo.Items.Add("E1: 4mA..20mA")
                    Case en_Frm_var_type.SEL_TYPE_4_12_20MA
                        Cbx_PCombo.Items.Add("E1: 4mA..12mA..20mA")
                    Case en_Frm_var_type.SEL_TYPE_10_10MA
                        Cbx_PCombo.Items.Add("E1: -10mA..0..+10mA")
                End Select

                Cbx_PCombo.Items.Add("+-10 V : Usr")
                Cbx_PCombo.Items.Add("+-20mA : Usr")

                Select Case _Parm.Val_Var_Scal.InType And ClsHwCom.SEL_TYPE_SCALE_MASK_VAL
                    Case en_Frm_var_type.SEL_TYPE_0_10V, en_Frm_var_type.SEL_TYPE_10_10V, en_Frm_var_type.SEL_TYPE_0_5_10V
                        ' The preselected index follows the stored input type. Indexes 0 to 3 here
                        ' are the ones the selection handler maps back to _E0mode, _E1mode,
                        ' SEL_TYPE_USER_V and SEL_TYPE_USER_I. Setting it here cannot write back,
                        ' because modrun was cleared at the start.
                        Cbx_PCombo.SelectedIndex = 0
                        _if_UnitTxt = "V"
                        _if_PhisicalType = enStrcSignType.Voltage
                    Case en_Frm_var_type.SEL_TYPE_USER_V
                        Cbx_PCombo.SelectedIndex = 2
                        _if_UnitTxt = "V"
                        _if_PhisicalType = enStrcSignType.Voltage
                    Case en_Frm_var_type.SEL_TYPE_4_20MA, en_Frm_var_type.SEL_TYPE_4_12_20MA, en_Frm_var_type.SEL_TYPE_10_10MA
                        Cbx_PCombo.SelectedIndex = 1
                        _if_UnitTxt = "mA"
                        _if_PhisicalType = enStrcSignType.Current
                    Case en_Frm_var_type.SEL_TYPE_USER_I
                        Cbx_PCombo.SelectedIndex = 3
                        _if_UnitTxt = "mA"
                        _if_PhisicalType = enStrcSignType.Current
                End Select
                ' The help text is the heading followed by one line for each list entry, in list
                ' order.
                _if_HelpText = "Selection List :"
                For Each item In Cbx_PCombo.Items
                    _if_HelpText += vbCrLf & item.ToString
                Next

                _if_IsNumeric = False
            ' Direction view: two entries, normal and inverted. The preselected one depends on
            ' whether every bit of SEL_TYPE_SCALE_MASK_INV is set in InType.
            Case enStrcScale.SchIncDec
                Cbx_PCombo.Height = Txb_PValue.Height
                Cbx_PCombo.Width = Me.Width - 5
                Cbx_PCombo.Location = Txb_PValue.Location
                Txb_PValue.Visible = False
                Cbx_UCombo.Visible = False
                Lbl_Unit.Visible = False
                Cbx_PCombo.Visible = True

                'Creazione lista selezione modo
                Cbx_PCombo.Items.Clear()
                Select Case _Parm.Val_Var_Scal.InType And ClsHwCom.SEL_TYPE_SCALE_MASK_VAL
                    Case en_Frm_var_type.SEL_TYPE_0_10V, en_Frm_var_type.SEL_TYPE_10_10V, en_Frm_var_type.SEL_TYPE_0_5_10V, en_Frm_var_type.SEL_TYPE_USER_V
                        Cbx_PCombo.Items.Add("0-10V->0-100%")
                        Cbx_PCombo.Items.Add("0-10V->100-0%")
                        Cbx_PCombo.SelectedIndex = IIf((_Parm.Val_Var_Scal.InType And ClsHwCom.SEL_TYPE_SCALE_MASK_INV) = ClsHwCom.SEL_TYPE_SCALE_MASK_INV, 1, 0)
                        _if_UnitTxt = "V"

                    Case en_Frm_var_type.SEL_TYPE_4_20MA, en_Frm_var_type.SEL_TYPE_4_12_20MA, en_Frm_var_type.SEL_TYPE_10_10MA, en_Frm_var_type.SEL_TYPE_USER_I
                        Cbx_PCombo.Items.Add("4-20mA->0-100%")
                        Cbx_PCombo.Items.Add("4-20mA->100-0%")
                        Cbx_PCombo.SelectedIndex = IIf((_Parm.Val_Var_Scal.InType And ClsHwCom.SEL_TYPE_SCALE_MASK_INV) = ClsHwCom.SEL_TYPE_SCALE_MASK_INV, 1, 0)
                        _if_UnitTxt = "mA"
                End Select
                _if_HelpText = "Selection List :"
                For Each item In Cbx_PCombo.Items
                    _if_HelpText += vbCrLf & item.ToString
                Next
                _if_IsNumeric = False
        End Select

        ' From here on, a text change marks the control as edited.
        InitDone = True
    End Sub

    ''' <summary>
    ''' Shortcut that uses mask &amp;H7FFF. _Prefix is not touched, so a prefix from an earlier init
    ''' still shows.
    ''' </summary>
    Public Overloads Sub Init_param(ByVal CrlPm As CrlParam, ByVal pName As String)
        Init_param(CrlPm, pName, &H7FFF)
    End Sub

    ''' <summary>
    ''' The prefix is stored before delegating, so the string and plain-number branches lay it out.
    ''' </summary>
    Public Overloads Sub Init_param(ByVal CrlPm As CrlParam, ByVal pName As String, ByVal Prefix As String)
        _Prefix = Prefix
        Init_param(CrlPm, pName, &H7FFF)
    End Sub

    ''' <summary>
    ''' Edit flag. Text changes after init set it, and a text-box commit clears it; the commit
    ''' handlers do nothing while it is False.
    ''' </summary>
    Private modrun As Boolean
    ''' <summary>
    ''' False while Init_param runs, so text and selection changes made by code are not taken as
    ''' user edits.
    ''' </summary>
    Private InitDone As Boolean
    Public Overloads Sub Init_param(ByVal CrlPm As CrlParam, ByVal pName As String, ByVal mask As Integer)
        Init_param(CrlPm, pName, mask, Nothing)
    End Sub

    ''' <summary>
    ''' Sets the control up from the parameter's own VarType instead of a scaling view: selection
    ''' lists, variable gain, strings and plain numbers each get their own editor. mask goes to the
    ''' selection helper, and StrDesc, when given, adds one extra description to each list item by
    ''' position.
    ''' </summary>
    Public Overloads Sub Init_param(ByVal CrlPm As CrlParam, ByVal pName As String, ByVal mask As Integer, ByVal StrDesc As String())

        InitDone = False
        modrun = False
        _CrlPm = CrlPm
        Dim rif As Stc_ParRow = CrlPm.SearchParam(pName)
        If Not IsNothing(rif) Then
            _Parm = rif
            _Parm_Not_supported = False
        Else
            _Parm_Not_supported = True
            Me.Visible = False

            Exit Sub
        End If
        ' Marks this as a non-scaling view, so the commit handler uses the unit conversion path.
        _ScaleMode = -1 '-1 undefined

        If Lbl_PnameAlias.Text = "" Then
            Lbl_PnameAlias.Text = _Parm.AddInfo.AliasName
        End If
        Select Case _Parm.VarType
            Case en_CfgVarType.FRM_VAR_TP_SEL_UCHAR
                Txb_PValue.Visible = False
                Cbx_PCombo.Visible = False
                Cbx_UCombo.Visible = True
                Cbx_UCombo.Height = Txb_PValue.Height
                Cbx_UCombo.Width = Me.Width - 5
                Cbx_UCombo.Location = Txb_PValue.Location
                Lbl_Unit.Visible = False
                _CtrlParam_TpSelect = New CtrlParam_TpSelect()
                ' The helper builds the list from the parameter and the mask; its items and
                ' selected index are copied into Cbx_UCombo below.
                _CtrlParam_TpSelect.Ppar_WithMaskList(_Parm, mask)
                _if_HelpText = "Selection List :"

                Cbx_UCombo.Items.Clear()
                Dim i As Integer = 0
                For Each item In _CtrlParam_TpSelect.CbxSel.Items
                    If Not IsNothing(StrDesc) Then
                        ' StrDesc entries are used in item order, so entry i describes the i-th
                        ' listed item.
                        item.Desc = item.Desc + " - " + StrDesc(i)
                        i += 1
                    End If
                    Cbx_UCombo.Items.Add(item)
                    _if_HelpText += vbCrLf & item.ToString
                Next
                ' Any failure while setting the index is ignored. When nothing ends up selected,
                ' the combo text is cleared so no leftover text shows.
                Try
                    Cbx_UCombo.SelectedIndex = _CtrlParam_TpSelect.CbxSel.SelectedIndex
                    If Cbx_UCombo.SelectedIndex = -1 Then Cbx_UCombo.ResetText()
                Catch ex As Exception

                End Try

                _if_IsNumeric = False
            ' Variable gain: the range is 0.000 to 10.000 with 3 decimals, and the value comes
            ' from GUpperVal, so 2500 shows as 2.500. The unit label gets its text and position
            ' but stays hidden.
            Case en_CfgVarType.FRM_VAR_TP_VAR_GAIN
                Txb_PValue.Visible = True
                Lbl_Unit.Visible = False
                Lbl_Unit.Text = _Parm.Units.Unit()
                Lbl_Unit.Top = Txb_PValue.Top + Txb_PValue.Height - Lbl_Unit.Height - 3 ' cosi vale per qualsici font
                Lbl_Unit.Left = Me.Width - Lbl_Unit.Width - 4
                Lbl_Unit.Font = Lbl_PnameAlias.Font
                Cbx_PCombo.Visible = False
                Cbx_UCombo.Visible = False
                _Kk = 1
                _Unit = _Parm.Units.Unit()
                _Dec = 3
                _Min = 0 / 10 ^ _Dec
                _Max = 10000 / 10 ^ _Dec
                _Val = _Parm.Val_Var_VarGain.GUpperVal / 10 ^ _Dec
                Txb_PValue.Text = FormatNumber(_Val, _Dec)
                _if_IsNumeric = True
            ' String parameter: the unit limits are reused for text length. MaxV becomes the text
            ' box MaxLength and also appears in the help text.
            Case en_CfgVarType.FRM_VAR_TP_STRING
                Txb_PValue.Visible = True
                If _Prefix <> "" Then  'immaginando prefisso
                    Lbl_Prefix.Visible = True
                    Lbl_Prefix.Top = Txb_PValue.Top + Txb_PValue.Height - Lbl_Prefix.Height - 3 ' cosi vale per qualsici font
                    Lbl_Prefix.Left = 1
                    Dim Mx As Integer = Txb_PValue.Left + Txb_PValue.Width
                    Txb_PValue.Left = Lbl_Prefix.Left + Lbl_Prefix.Width + 2
                    Txb_PValue.Width = Mx - Txb_PValue.Left  'originariamente è left=1
                    Lbl_Prefix.Text = _Prefix

                Else
                    Lbl_Prefix.Visible = False
                    Dim Mx As Integer = Txb_PValue.Left + Txb_PValue.Width
                    Txb_PValue.Left = 1
                    Txb_PValue.Width = Mx - Txb_PValue.Left
                End If
                Lbl_Unit.Visible = False
                Cbx_PCombo.Visible = False
                Cbx_UCombo.Visible = False
                _Kk = 1
                _Unit = ""
                _Dec = _Parm.Units.DecV()
                _Min = _Parm.Units.MinV()
                _Max = _Parm.Units.MaxV()
                _ValS = _Parm.Val_Var_String
                Txb_PValue.MaxLength = _Max
                Txb_PValue.Text = _ValS
                _if_UnitTxt = _Unit
                _if_HelpText = "Input String Max Leng " + FormatNumber(_Max, 0)
                _if_IsNumeric = False
            ' Any other type is a plain number. Its decimals, limits, unit and shown value all
            ' come from the parameter's Units object: Units.Val turns the raw value into the shown
            ' one, and the commit handler passes typed values through InvVal.
            Case Else
                Txb_PValue.Visible = True
                If _Prefix <> "" Then  'immaginando prefisso
                    Lbl_Prefix.Visible = True
                    Lbl_Prefix.Top = Txb_PValue.Top + Txb_PValue.Height - Lbl_Prefix.Height - 3 ' cosi vale per qualsici font
                    Lbl_Prefix.Left = 1
                    Dim Mx As Integer = Txb_PValue.Left + Txb_PValue.Width
                    Txb_PValue.Left = Lbl_Prefix.Left + Lbl_Prefix.Width + 2
                    Txb_PValue.Width = Mx - Txb_PValue.Left  'originariamente è left=1
                    Lbl_Prefix.Text = _Prefix

                Else
                    Lbl_Prefix.Visible = False
                    Dim Mx As Integer = Txb_PValue.Left + Txb_PValue.Width
                    Txb_PValue.Left = 1
                    Txb_PValue.Width = Mx - Txb_PValue.Left
                End If

                'tutto il resto a parte
                Lbl_Unit.Visible = True
                Lbl_Unit.Text = _Parm.Units.Unit()
                Lbl_Unit.Top = Txb_PValue.Top + Txb_PValue.Height - Lbl_Unit.Height - 3 ' cosi vale per qualsici font
                Lbl_Unit.Left = Me.Width - Lbl_Unit.Width - 4
                Lbl_Unit.Font = Lbl_PnameAlias.Font
                Cbx_PCombo.Visible = False
                Cbx_UCombo.Visible = False
                _Kk = 1
                _Unit = _Parm.Units.Unit()
                _Dec = _Parm.Units.DecV()
                _Min = _Parm.Units.MinV()
                _Max = _Parm.Units.MaxV()
                _Val = _Parm.Units.Val(_Parm.Val)
                Txb_PValue.Text = FormatNumber(_Val, _Dec)
                _if_UnitTxt = _Unit
                _if_IsNumeric = True
        End Select
        InitDone = True
    End Sub
    ''' <summary>
    ''' Init parameter view for U/I no analog parameter
    ''' </summary>
    ''' <param name="CrlPm">Controller with all param definition</param>
    ''' <param name="pName">Selected parameter inside controller</param>
    ''' <param name="Prefix">label for identification SCADA block</param>
    ''' <param name="Sunit">Unit d'ingegneria</param>
    ''' <param name="K">Coeffecient de corresponedce between Parameter Value used and U/I that user want to see</param>
    ''' <param name="dec">Decimal number for visualization</param>
    ''' <param name="min">min for visualization</param>
    ''' <param name="max">max for visualization</param>
    Public Overloads Sub Init_param(ByVal CrlPm As CrlParam, ByVal pName As String, ByVal Prefix As String, ByVal Sunit As String, ByVal K As Single, ByVal dec As Integer, ByVal min As Single, ByVal max As Single)
        Init_param(CrlPm, pName, Prefix, Sunit, K, dec, min, max, True)
    End Sub
    ''' <summary>
    ''' Configures the parameter's unit conversion before showing it. With ModeAbs True, Sunit, K,
    ''' dec, min and max are installed directly. With ModeAbs False, the parameter's own unit and
    ''' decimals are kept and min and max are converted. Selection and variable-gain parameters skip
    ''' this step and are shown exactly as the mask overload shows them.
    ''' </summary>
    Public Overloads Sub Init_param(ByVal CrlPm As CrlParam, ByVal pName As String, ByVal Prefix As String, ByVal Sunit As String, ByVal K As Single, ByVal dec As Integer, ByVal min As Single, ByVal max As Single, ByVal ModeAbs As Boolean)
        Dim rif As Stc_ParRow = CrlPm.SearchParam(pName)
        If Not IsNothing(rif) Then
            _Parm = rif
            _Parm_Not_supported = False
        Else
            _Parm_Not_supported = True
            Me.Visible = False
            Exit Sub
        End If
        _Prefix = Prefix
        Select Case _Parm.VarType
            Case en_CfgVarType.FRM_VAR_TP_SEL_UCHAR
                Init_param(CrlPm, pName, &HFFFF)
            Case en_CfgVarType.FRM_VAR_TP_VAR_GAIN
                Init_param(CrlPm, pName, &HFFFF)
            Case Else

                If ModeAbs Then
                    _Parm.Units.SetAbsoluteParm(Sunit, K, 0, dec, min, max)
                Else
                    _Parm.Units.Conversion = ClsHwCom_Unit.DataConversion.Scaled
                    ' K1 is one raw step at the parameter's decimals, read after the switch to
                    ' Scaled. With DecV 2, K1 is 0.01, so min 0 and max 500 with K 5 become limits
                    ' 0 and 0.01 * 500 / 5 = 0.01.
                    Dim K1 As Single = 1 / 10 ^ _Parm.Units.DecV
                    _Parm.Units.SetAbsoluteParm(_Parm.Units.Unit(), K1, 0, _Parm.Units.DecV, K1 * min / K, K1 * max / K)
                End If
                ' Conversion is left as Absolute in both branches before the display is built.
                _Parm.Units.Conversion = ClsHwCom_Unit.DataConversion.Absolute
                ' The mask overload repeats the lookup, resets the flags and then reads the units
                ' installed above.
                Init_param(CrlPm, pName, &HFFFF)
        End Select
        Exit Sub
    End Sub
    ''' <summary>
    ''' Overrides the factors and unit text returned by Sc_KValUni, Sc_OffValUni and Sc_Unit. Call
    ''' it after Init_param, because the Gain, Offset and several other branches assign these
    ''' fields.
    ''' </summary>
    Public Overloads Sub init_absolute(ByVal Off_convert As Single, ByVal k_convert As Single, ByVal UnitTxt As String)
        _if_Off_convert = Off_convert
        _if_K_convert = k_convert
        _if_UnitTxt = UnitTxt
    End Sub


    ''' <summary>
    ''' False when the last Init_param could not find its parameter.
    ''' </summary>
    Public Function Supported() As Boolean
        Return Not _Parm_Not_supported
    End Function
    ''' <summary>
    ''' The Sc_ accessors return whatever the last init left behind. A field that an init path does
    ''' not assign, such as the bias outside the Offset view, keeps its earlier value.
    ''' </summary>
    Public Function Sc_Unit() As String
        Return _if_UnitTxt
    End Function

    Public Function Sc_KValUni() As Single
        Return _if_K_convert
    End Function

    Public Function Sc_OffValUni() As Single
        Return _if_Off_convert
    End Function
    Public Function Sc_BiasValUni() As String
        Return _if_Bias
    End Function
    Public Function Sc_Description() As String
        If _Parm_Not_supported Then Return ""
        Return _Parm.AddInfo.AliasDescription

    End Function

    Public Function Sc_IsNumeric() As Boolean
        Return _if_IsNumeric
    End Function
    Public Function Sc_PhisicalType() As enStrcSignType
        Return _if_PhisicalType
    End Function

    Public Function Sc_HelpText() As String
        Return _if_HelpText
    End Function
    ''' <summary>
    ''' The limits are formatted with the current decimals, so 0.4 with 3 decimals gives 0.400.
    ''' </summary>
    Public Function Sc_Min() As String
        Return FormatNumber(_Min, _Dec)
    End Function

    Public Function Sc_Max() As String
        Return FormatNumber(_Max, _Dec)
    End Function
#End Region

#Region "PROPRIETA'"

    ''' <summary>
    ''' Setting the title also sets the name label, and Init_param then keeps that label as it is.
    ''' </summary>
    Public Property Title() As String
        Get
            Return _Title
        End Get
        Set(ByVal value As String)
            _Title = value
            Lbl_PnameAlias.Text = value

            ' In the designer the control is repainted so the new title shows at once.
            If Me.DesignMode Then Me.Invalidate()
        End Set
    End Property

#End Region

#Region "GESTIONE EVENTI (SELEZIONE)"

    ''' <summary>
    ''' Focus on any of the three editors reports this control, not the inner editor, as the sender.
    ''' </summary>
    Private Sub Txb_PValue_GotFocus(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Txb_PValue.GotFocus, Cbx_PCombo.GotFocus, Cbx_UCombo.GotFocus
        RaiseEvent ParameterSelected(Me, e)
        Exit Sub
    End Sub

    Private Sub Txb_PValue_LostFocus(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Txb_PValue.LostFocus, Cbx_PCombo.LostFocus, Cbx_UCombo.LostFocus
        RaiseEvent ParameterUnSelected(Me, e)
        Exit Sub
    End Sub

    Public Event ValChange As EventHandler


    ''' <summary>
    ''' Commits the text box on click, on focus loss and on Enter, but only after a text change
    ''' since init. Parse and write failures are ignored, and values out of range are dropped. The
    ''' box is then reformatted to the last accepted value, so bad input simply reverts.
    ''' </summary>
    Private Sub Txb_PValue_Leave(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Txb_PValue.MouseClick, Txb_PValue.LostFocus, Txb_PValue.Click
        If modrun Then
            If _Parm_Not_supported Then Exit Sub
            Select Case _Parm.VarType
                Case en_CfgVarType.FRM_VAR_TP_VAR_GAIN
                    Try
                        Dim val As Double = Convert.ToDouble(Txb_PValue.Text)
                        ' Rounds to the shown decimals, using banker's rounding at midpoints; with
                        ' 3 decimals, 1.23456 becomes 1.235.
                        val = Math.Round(val, _Dec, MidpointRounding.ToEven)
                        If val <= _Max And val >= _Min Then
                            _Val = val
                            ' Reverses the display scaling: 2.500 is stored as 2.500 / 1 * 1000 =
                            ' 2500.
                            _Parm.Val_Var_VarGain.GUpperVal = _Val / _Kk * 10 ^ _Dec
                            _CrlPm.ValueParamSet(_Parm.Name, _Parm.Val_Var_VarGain)
                            RaiseEvent RefreshNeed(Me, New EventArgs)
                        End If
                    Catch ex As Exception
                    End Try
                    Txb_PValue.Text = FormatNumber(_Val, _Dec)
                Case en_CfgVarType.FRM_VAR_TP_STRING
                    Try
                        ' Strings are stored as typed, with no check beyond the box's MaxLength.
                        _ValS = Txb_PValue.Text
                        _Parm.Val_Var_String = _ValS
                        _CrlPm.ValueParamSet(_Parm.Name, _Parm.Val_Var_String)
                        RaiseEvent RefreshNeed(Me, New EventArgs)
                    Catch ex As Exception

                    End Try
                    Txb_PValue.Text = _ValS
                Case Else
                    Try


                        Dim val As Double = Convert.ToDouble(Txb_PValue.Text)
                        val = Math.Round(val, _Dec, MidpointRounding.ToEven)
                        If val <= _Max And val >= _Min Then
                            _Val = val
                            Select Case _ScaleMode
                                Case -1
                                    ' Writes only when the typed text differs from the stored
                                    ' value in display format, so text that already matches that
                                    ' formatting is not sent.
                                    If Txb_PValue.Text <> FormatNumber(_Parm.Units.Val(_Parm.Val), _Dec) Then
                                        _Parm.Val = _Parm.Units.InvVal(_Val)
                                        _CrlPm.ValueParamSet(_Parm.Name, _Parm.Val)
                                    End If

                                Case enStrcScale.Gain
                                    ' Gain and Offset use the reverse of the display scaling: with
                                    ' _Kk 2, an offset of 2.000 mA becomes off 1000.
                                    _Parm.Val_Var_Scal.coeff = _Val / _Kk * 10 ^ _Dec
                                    _CrlPm.ValueParamSet(_Parm.Name, _Parm.Val_Var_Scal)
                                Case enStrcScale.Offset
                                    _Parm.Val_Var_Scal.off = _Val / _Kk * 10 ^ _Dec
                                    _CrlPm.ValueParamSet(_Parm.Name, _Parm.Val_Var_Scal)
                            End Select

                            ' Raised for every value accepted in this branch, even when the -1
                            ' view found nothing to send.
                            RaiseEvent RefreshNeed(Me, New EventArgs)
                        End If
                    Catch ex As Exception
                    End Try
                    Txb_PValue.Text = FormatNumber(_Val, _Dec)
            End Select
            ' Cleared whether or not the value was accepted, so the next commit needs a new text
            ' change.
            modrun = False
        End If
    End Sub

    Private Sub Txb_PValue_TextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Txb_PValue.TextChanged
        If InitDone Then
            modrun = True
        End If
    End Sub
    ''' <summary>
    ''' Once init is done, a text change in either combo counts as an edit.
    ''' </summary>
    Private Sub Cbx_PCombo_TextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Cbx_PCombo.TextChanged, Cbx_UCombo.TextChanged
        If InitDone Then
            modrun = True
        End If
    End Sub

    Private Sub Txb_PValue_KeyDown(ByVal sender As System.Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles Txb_PValue.KeyDown
        ' 13 is the Enter key, which commits the text box without leaving it.
        If e.KeyValue = 13 Then
            Txb_PValue_Leave(sender, e)
        End If
    End Sub

    ''' <summary>
    ''' Writes the combo choice into InType. modrun is not cleared here, so later index changes keep
    ''' writing until a text-box commit resets it.
    ''' </summary>
    Private Sub Cbx_PCombo_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Cbx_PCombo.SelectedIndexChanged
        If modrun Then
            If _Parm_Not_supported Then Exit Sub
            If _ScaleMode = enStrcScale.Mode Then
                Select Case Cbx_PCombo.SelectedIndex
                    Case 0
                        ' Clears the input-type bits and ORs in the new type, leaving the other
                        ' InType bits as they were.
                        _Parm.Val_Var_Scal.InType = (_Parm.Val_Var_Scal.InType And Not ClsHwCom.SEL_TYPE_SCALE_MASK_VAL) Or _E0mode
                    Case 1
                        _Parm.Val_Var_Scal.InType = (_Parm.Val_Var_Scal.InType And Not ClsHwCom.SEL_TYPE_SCALE_MASK_VAL) Or _E1mode
                    Case 2
                        ' Without parentheses this parses the same as the lines above, because Not
                        ' binds tighter than And and And binds tighter than Or.
                        _Parm.Val_Var_Scal.InType = _Parm.Val_Var_Scal.InType And Not ClsHwCom.SEL_TYPE_SCALE_MASK_VAL Or en_Frm_var_type.SEL_TYPE_USER_V
                    Case 3
                        _Parm.Val_Var_Scal.InType = _Parm.Val_Var_Scal.InType And Not ClsHwCom.SEL_TYPE_SCALE_MASK_VAL Or en_Frm_var_type.SEL_TYPE_USER_I
                End Select

            Else
                ' Direction view: index 0 clears every SEL_TYPE_SCALE_MASK_INV bit, and index 1
                ' sets them all.
                Select Case Cbx_PCombo.SelectedIndex
                    Case 0
                        _Parm.Val_Var_Scal.InType = _Parm.Val_Var_Scal.InType And Not ClsHwCom.SEL_TYPE_SCALE_MASK_INV
                    Case 1
                        _Parm.Val_Var_Scal.InType = _Parm.Val_Var_Scal.InType Or ClsHwCom.SEL_TYPE_SCALE_MASK_INV
                End Select
            End If
            ' The whole scaling record is sent, so the gain and offset go along with the changed
            ' InType.
            _CrlPm.ValueParamSet(_Parm.Name, _Parm.Val_Var_Scal)
            RaiseEvent RefreshNeed(Me, New EventArgs)
        End If
    End Sub

    Private Sub Cbx_UCombo_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Cbx_UCombo.SelectedIndexChanged
        If modrun Then
            If _Parm_Not_supported Then Exit Sub
            ' Copies the choice into the helper, then sends the raw value its Ppar reports for
            ' that index.
            _CtrlParam_TpSelect.CbxSel.SelectedIndex = Cbx_UCombo.SelectedIndex
            _Parm.Val = _CtrlParam_TpSelect.Ppar.Val
            _CrlPm.ValueParamSet(_Parm.Name, _Parm.Val)
            RaiseEvent RefreshNeed(Me, New EventArgs)
        End If
    End Sub
#End Region

End Class
