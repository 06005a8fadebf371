Imports System.Net.Sockets
Imports System.Threading
Imports System.IO

Imports System.Globalization
Imports System.Math
Imports IxdeDex.Communication.SOLVETROProtocol

Partial Public Class clsTCPservice

#Region " PARSER "

    ''' <summary>
    ''' Decodes one text command from a client and returns the reply line for it. The word before
    ''' the first colon picks the command, and the rest is split into fields by the Cmd_Parser*
    ''' helpers. Most commands do not touch the board here. They raise an event (CommOpCl,
    ''' SearchParam, ValueParam, ValueParamSet, ClientsCmd_*, ClientsParameter*, StartProgram), and
    ''' the handlers run synchronously inside RaiseEvent. The reply is then built from the fields
    ''' those handlers filled in on the event-args object, such as cPar, Obj or Res.
    ''' </summary>
    Public Function Cmd_Parser(ByVal Cmd As String) As String
        '' INPUT   Cmd:       string to parse
        '' RESULT  Cmd_Parser:   reply string

        Dim ss() As String
        ' Sub_Cmd, Var, Vabr and Vals hold successive levels of splitting: the argument text goes
        ' into Sub_Cmd, one field of it into Var, one element of Var into Vabr, and Vabr(0) or
        ' Var(1) into Vals. Each branch re-dimensions the array it uses to empty before calling
        ' the helper, so nothing from an earlier branch can leak into the indexes read afterwards.
        Dim Sub_Cmd() As String
        Dim Var() As String
        Dim Vabr() As String
        Dim Vals() As String
        Dim n1 As Integer
        Dim par As Object
        ' Receives the filtered monitor value in READ_MONITOR_FIL; it is Single, so the reply
        ' shows Single precision.
        Dim _value As Single
        ' Moff and Mcoeff carry the offset and coefficient pair that the SET_CALIBRATION and
        ' application branches compute and write back as two parameters; every calibration branch
        ' assigns both before writing, so the initial 0 and 1 never reach a parameter.
        Dim Moff As Single = 0
        Dim Mcoeff As Single = 1
        ' Measured span, the difference of two readings, used as a divisor in the calibration
        ' formulas; it is Single, so a zero span yields Infinity or NaN instead of an exception.
        Dim dVal As Single
        ' Local, so it is True at the start of every call; the CMD reference branches overwrite it
        ' from their second option field, and SET_CALIBRATION reads it to decide whether the
        ' stored offset is the full intercept or the intercept divided by 8.
        Dim enOff As Boolean = True

        ' The function name doubles as the result variable; starting from an empty string means a
        ' branch that assigns nothing still produces a reply, made only of the line end appended
        ' after the Try.
        Cmd_Parser = ""

        Try
            ' The raw command is traced before any parsing, so commands that later fail to decode
            ' are still logged; the reply trace at the end passes True instead of False.
            FrmMsg.msg_trace(Cmd, False)

            '' SEPARAZIONE DEL COMANDO
            n1 = Cmd.IndexOf(":")
            ' ReDim gives two elements that start as Nothing; when the command has no colon ss(1)
            ' stays Nothing, which VALVE_CONNECT tests explicitly while the other commands hand it
            ' to the helpers as is.
            ReDim ss(1)
            ' Example: "READ_PARAMETER : Gain" has its colon at index 15, so ss(0) becomes
            ' "READ_PARAMETER" and ss(1) becomes "Gain" after trimming; only the first colon
            ' splits, so any further colons stay inside ss(1).
            If (n1 >= 0) Then
                '' se c'è un ":"
                ss(0) = Cmd.Substring(0, n1).Trim(" ")
                ' Cmd.Length - n1 - 1 is the count of characters after the colon, so a colon at
                ' the very end gives an empty ss(1) rather than Nothing; Trim(" ") strips only
                ' space characters, so tabs or line-end characters survive in the text.
                ss(1) = Cmd.Substring(n1 + 1, Cmd.Length - n1 - 1).Trim(" ")
            Else
                '' se non c'è un ":"
                ss(0) = Cmd.Trim(" ")
            End If
            ' Only the command word is upper-cased; every argument further down is compared
            ' exactly as sent, so board names, parameter names and options such as "I", "V" or "X"
            ' are case-sensitive.
            ss(0) = ss(0).ToUpper

            ' Each Case assigns the reply text; branches that fail in an unexpected way fall
            ' through to the outer Catch, which replaces the reply with a generic decode failure.
            Select Case ss(0)

                ' The reply carries a fixed version text and then the local endpoint address and
                ' port, each in double quotes and closed by a semicolon, so the client learns
                ' which socket it reached.
                Case "CONNECT_TO_OBE_CONFIG"
                    Cmd_Parser = "CONNECTED_TO_OBE_CONFIG = " & Chr(34) & "V 1.0.0" & Chr(34) & ";" _
                        & Chr(34) & ipLocalEndPoint.Address.ToString & Chr(34) & ";" _
                        & Chr(34) & ipLocalEndPoint.Port.ToString & Chr(34) & ";"

                ' Only a fixed reply is produced here; no event is raised, so the connection state
                ' is not changed by this command.
                Case "UNCONNECT_TO_OBE_CONFIG"
                    Cmd_Parser = "UNCONNECTED_TO_OBE_CONFIG = " & Chr(34) & "V 1.0.0" & Chr(34) & ";" _
                        & Chr(34)

                ' Builds the connect request from up to four fields, in this order: board, EEPROM
                ' size, comm text and quick flag. It then raises CommOpCl. The OK reply is sent
                ' right after the event returns and never reports whether the connection itself
                ' succeeded.
                Case "VALVE_CONNECT"
                    ReDim Sub_Cmd(-1)
                    Dim SEACSC As SendEventArgsClsSrvCmd
                    ' A command without a colon leaves ss(1) as Nothing; in that case the request
                    ' goes out without board details, using the one-argument constructor at the
                    ' Else.
                    If Not IsNothing(ss(1)) Then
                        ' The helper fills Sub_Cmd with the comma-level fields of the argument
                        ' text; the number of fields decides how much of the connection request is
                        ' filled in below.
                        Cmd_ParserSub(ss(1), Sub_Cmd)
                        ' -----------------------------------------
                        '	leggo la board
                        ' -----------------------------------------
                        If Sub_Cmd.Length >= 2 Then
                            Dim etyp As ClsHwCom.enBoardType
                            ' Board names are matched exactly and case-sensitively; any other
                            ' text, including "obe5" in lower case, maps to Unknow instead of
                            ' producing an error reply.
                            Select Case Sub_Cmd(0)
                                Case "EDM" : etyp = ClsHwCom.enBoardType.Edm
                                Case "OBE4" : etyp = ClsHwCom.enBoardType.Obe4
                                Case "OBE5" : etyp = ClsHwCom.enBoardType.Obe5
                                Case "OBE10" : etyp = ClsHwCom.enBoardType.Obe10
                                Case "OBE50" : etyp = ClsHwCom.enBoardType.Obe50
                                Case Else : etyp = ClsHwCom.enBoardType.Unknow
                            End Select
                            ' -----------------------------------------
                            '	leggo eeprom
                            ' -----------------------------------------
                            Dim eeSize As ClsHwCom.En_EE_SizeHole
                            ' "FW_BOOT" and "16K" are synonyms for the same size value;
                            ' unrecognized text maps to EE_UNKWON, so a typo silently connects
                            ' with an unknown size.
                            Select Case Sub_Cmd(1)
                                Case "FW_BOOT", "16K"
                                    eeSize = ClsHwCom.En_EE_SizeHole.FW_BOOT
                                Case "24K"
                                    eeSize = ClsHwCom.En_EE_SizeHole.EE_24K
                                Case "24K22"
                                    eeSize = ClsHwCom.En_EE_SizeHole.EE_24K22
                                Case Else
                                    eeSize = ClsHwCom.En_EE_SizeHole.EE_UNKWON
                            End Select
                            ' The first argument True marks this as an open request, the same flag
                            ' VALVE_DISCONNECT passes as False.
                            SEACSC = New SendEventArgsClsSrvCmd(True, etyp, eeSize)
                            ' -----------------------------------------
                            '	leggo comm
                            ' -----------------------------------------
                            If Sub_Cmd.Length >= 3 Then
                                ' The third field is passed through unchanged as the comm text; no
                                ' validation happens here.
                                SEACSC.Comm = Sub_Cmd(2)
                            End If
                            ' -----------------------------------------
                            '	leggo quichly
                            ' -----------------------------------------
                            If Sub_Cmd.Length >= 4 Then
                                ' Only the presence of a fourth field counts, its content is
                                ' ignored: fields {"OBE10","24K","X","0"} still set Quichly to
                                ' True.
                                SEACSC.Quichly = True
                            End If
                        Else
                            ' Fewer than two fields: open request with no board or EEPROM
                            ' information.
                            SEACSC = New SendEventArgsClsSrvCmd(True)
                        End If
                    Else
                        ' No argument text at all: same plain open request.
                        SEACSC = New SendEventArgsClsSrvCmd(True)
                    End If
                    '' fa partire thread di connessione
                    RaiseEvent CommOpCl(Me, SEACSC)
                    ' The OK reply only confirms that the request was handed to the CommOpCl
                    ' handlers.
                    Cmd_Parser = "OK; VALVE_CONNECT;"

                Case "VALVE_CONNECTQUICLY"
                    ' Quick connect uses the two-boolean constructor and carries no board or
                    ' EEPROM selection, unlike the fourth-field form of VALVE_CONNECT.
                    RaiseEvent CommOpCl(Me, New SendEventArgsClsSrvCmd(True, True))
                    Cmd_Parser = "OK; VALVE_CONNECTQUICLY;"

                Case "VALVE_DISCONNECT"
                    ' False in the request marks a close, handled by the same CommOpCl event as
                    ' the connect commands.
                    RaiseEvent CommOpCl(Me, New SendEventArgsClsSrvCmd(False))
                    Cmd_Parser = "OK; VALVE_DISCONNECT;"

                    '
                    '---------------------------------------------------
                    '       
                    '   DEVICE
                    '
                    '---------------------------------------------------
                    '
                Case "GET_HW_REV"
                    ' Hardware and firmware revisions come from the _vCom link object as they are
                    ' held there, wrapped in double quotes.
                    Cmd_Parser = "GET_HW_REV = " & Chr(34) & _vCom.VersHw & Chr(34)
                    '
                Case "GET_FW_REV"
                    Cmd_Parser = "GET_FW_REV = " & Chr(34) & _vCom.VersFw & Chr(34)
                    '
                Case "GET_BOOT_REV"
                    ' Boot, configuration and protocol revisions are fixed texts in this method,
                    ' not values read from the board.
                    Cmd_Parser = "GET_BOOT_REV = " & Chr(34) & "1.0" & Chr(34)
                    '
                Case "GET_SWCONF_REV"
                    Cmd_Parser = "GET_SWCONF_REV = " & Chr(34) & "1.3.0" & Chr(34)
                    '
                Case "GET_PROTOCOL_REV"
                    Cmd_Parser = "GET_PROTOCOL_REV = " & Chr(34) & "1.0" & Chr(34)
                    '
                    '---------------------------------------------------
                    '       
                    '   READ
                    '
                    '---------------------------------------------------
                    '
                Case "READ_MONITOR"
                    ' Parsing chain for monitor reads: argument text to Sub_Cmd, first field to
                    ' Var, Var(0) to Vabr, Vabr(0) to Vals, and Vals(0) is the monitor name. A
                    ' level that yields no elements makes the next (0) index throw, and the outer
                    ' Catch answers "COMMAND DECODE FAILED".
                    ReDim Sub_Cmd(-1)
                    Cmd_ParserSub(ss(1), Sub_Cmd)

                    ReDim Var(-1)
                    Cmd_ParserVar(Sub_Cmd(0), Var)

                    ReDim Vabr(-1)
                    Cmd_ParserOpz(Var(0), Vabr)

                    ReDim Vals(-1)
                    Cmd_ParserVarSub(Vabr(0), Vals)

                    Dim sm As ClsHwCom.MonitorSubscription
                    ' SearchMonitor yields Nothing for a name that is not subscribed, which
                    ' produces the NO reply with "????" instead of a value.
                    sm = _ctlMon.SearchMonitor(Vals(0))
                    If Not sm Is Nothing Then
                        ' The 300 ms pause blocks the calling thread before the value is taken, so
                        ' each READ_MONITOR costs at least that long.
                        System.Threading.Thread.Sleep(300)
                        Dim x As Double = _vCom.GetMonitorTempValue(sm)
                        ' Format with an empty pattern gives general formatting of the Double; the
                        ' reply echoes Vabr(0) and Vabr(1), so Vabr must have at least two
                        ' elements or the outer Catch takes over.
                        Cmd_Parser = "OK; " & Vabr(0) & " = " & Format(x, "") & "; " & Vabr(1)

                    Else
                        ' Even the NO reply needs Vabr(1), so the same two-element requirement
                        ' applies when the monitor is not found.
                        Cmd_Parser = "NO; " & Vabr(0) & " = ????; " & Vabr(1)
                    End If

                Case "READ_MONITOR_FIL"
                    ReDim Sub_Cmd(-1)
                    Cmd_ParserSub(ss(1), Sub_Cmd)

                    ReDim Var(-1)
                    Cmd_ParserVar(Sub_Cmd(0), Var)

                    ReDim Vabr(-1)
                    Cmd_ParserOpz(Var(0), Vabr)

                    ReDim Vals(-1)
                    Cmd_ParserVarSub(Vabr(0), Vals)

                    Dim sm As ClsHwCom.MonitorSubscription
                    sm = _ctlMon.SearchMonitor(Vals(0))
                    If Not sm Is Nothing Then
                        _value = 0.0
                        ' The filtered read needs a third option element, Vabr(2), passed to
                        ' read_MonFiltered with the monitor name; the zero assigned just before is
                        ' always overwritten by the call's result.
                        _value = read_MonFiltered(Vals(0), Vabr(2))
                        ' Same reply shape as READ_MONITOR: name, formatted value and the echoed
                        ' second option.
                        Cmd_Parser = "OK; " & Vabr(0) & " = " & Format(_value, "") & "; " & Vabr(1)
                    Else
                        Cmd_Parser = "NO; " & Vabr(0) & " = ????; " & Vabr(1)
                    End If

                    '
                Case "READ_VARIABLE"
                    ReDim Sub_Cmd(-1)
                    Cmd_ParserSub(ss(1), Sub_Cmd)

                    ReDim Var(-1)
                    Cmd_ParserVar(Sub_Cmd(0), Var)

                    ReDim Vabr(-1)
                    Cmd_ParserOpz(Var(0), Vabr)

                    ' Only R1_Mean is recognized; any other name gets the NO reply that echoes the
                    ' name with "????".
                    Select Case Vabr(0)
                        Case "R1_Mean"
                            '' READ VARIABLE

                            Cmd_Parser = "OK; " & Vabr(0) & " = " & "10.0" & "; " & Vabr(1)
                        Case Else
                            Cmd_Parser = "NO; " & Vabr(0) & " = ????; " & Vabr(1)
                    End Select

                Case "WRITE_VARIABLE"
                    ReDim Sub_Cmd(-1)
                    Cmd_ParserSub(ss(1), Sub_Cmd)

                    ReDim Var(-1)
                    Cmd_ParserVar(Sub_Cmd(0), Var)

                    ReDim Vabr(-1)
                    Cmd_ParserOpz(Var(0), Vabr)

                    Select Case Vabr(0)
                        Case "R1_Mean"

                            ' The reply echoes the full Var fields, name with options and raw
                            ' value, rather than the split Vabr parts.
                            Cmd_Parser = "OK; " & Var(0) & " = " & Var(1)

                        Case Else
                            Cmd_Parser = "NO; " & Var(0) & " = ????"
                    End Select

                    '
                Case "READ_PARAMETER"
                    ReDim Sub_Cmd(-1)
                    Cmd_ParserSub(ss(1), Sub_Cmd)

                    ReDim Var(-1)
                    Cmd_ParserVar(Sub_Cmd(0), Var)

                    ReDim Vabr(-1)
                    Cmd_ParserOpz(Var(0), Vabr)

                    ' The lookup request carries the parameter controller _ctlPar and the bare
                    ' name Vabr(0); SearchParam handlers fill cPar when the name exists and Obj
                    ' with its current value.
                    Dim SEACSP As New SendEventArgsClsSrvPrm(_ctlPar, Vabr(0))

                    RaiseEvent SearchParam(Me, SEACSP)
                    ' cPar left as Nothing after the event means no handler found the name, which
                    ' gives the "????" reply.
                    If Not SEACSP.cPar Is Nothing Then
                        par = SEACSP.Obj
                        ' Numeric values are sent unquoted and everything else in double quotes;
                        ' e.g. Obj = 2.5 yields "OK; Gain = 2.5; " while Obj = "abc" yields "OK;
                        ' Gain = "abc"; ".
                        If IsNumeric(par) Then
                            ' The If guards Vabr(1), so a name without an option part still
                            ' answers and the reply simply ends with "; ".
                            Cmd_Parser = "OK; " & Vabr(0) & " = " & Format(par, "") & "; " & If(Vabr.Length > 1, Vabr(1), "")
                        Else
                            Cmd_Parser = "OK; " & Vabr(0) & " = " & Chr(34) & par.ToString & Chr(34) & "; " & If(Vabr.Length > 1, Vabr(1), "")
                        End If
                    Else
                        Cmd_Parser = "NO; " & Vabr(0) & " = ????; " & If(Vabr.Length > 1, Vabr(1), "")
                    End If

                    '
                Case "WRITE_PARAMETER"
                    ' Unlike READ_PARAMETER, the name is Var(0) used whole, and it is the value
                    ' Var(1) that is split into options. Only Vabr(0) is written; any further
                    ' option elements are ignored.
                    ReDim Sub_Cmd(-1)
                    Cmd_ParserSub(ss(1), Sub_Cmd)

                    ReDim Var(-1)
                    Cmd_ParserVar(Sub_Cmd(0), Var)

                    ReDim Vabr(-1)
                    Cmd_ParserOpz(Var(1), Vabr)

                    Dim SEACSP As New SendEventArgsClsSrvPrm(_ctlPar, Var(0))
                    ' The parameter is looked up first; the write is only attempted when
                    ' SearchParam found it.
                    RaiseEvent SearchParam(Me, SEACSP)


                    If Not SEACSP.cPar Is Nothing Then
                        ' The value travels as the text Vabr(0); the ValueParamSet handler must
                        ' convert it to the parameter's type and report success through Res.
                        SEACSP.Obj = Vabr(0)
                        RaiseEvent ValueParamSet(Me, SEACSP)
                        If SEACSP.Res Then
                            Cmd_Parser = "OK; " & Var(0) & " = " & Var(1) & ";"
                        Else
                            ' A failed write still echoes the requested name and value, followed
                            ' by "Write Error".
                            Cmd_Parser = "NO; " & Var(0) & " = " & Var(1) & "; " & "Write Error"
                        End If
                    Else
                        ' Unknown name: the value is not echoed, only "????".
                        Cmd_Parser = "NO; " & Var(0) & " = ????;"
                    End If
                    '
                    '---------------------------------------------------
                    '
                    '   STIMULUS
                    '
                    '---------------------------------------------------
                    '
                Case "SET_STIMULUS"
                    ReDim Sub_Cmd(-1)
                    Cmd_ParserSub(ss(1), Sub_Cmd)

                    ReDim Var(-1)
                    Cmd_ParserVar(Sub_Cmd(0), Var)

                    ReDim Vabr(-1)
                    Cmd_ParserOpz(Var(0), Vabr)

                    ' Only R1_Mean is recognized; the reply echoes Var(0) and Var(1) in both
                    ' outcomes.
                    Select Case Vabr(0)
                        Case "R1_Mean"
                            '' SET STIMULUS

                            Cmd_Parser = "OK; " & Var(0) & " = " & Var(1)
                        Case Else
                            Cmd_Parser = "NO; " & Var(0) & " = ????"
                    End Select

                    '
                Case "READ_INPUT"
                    ReDim Sub_Cmd(-1)
                    Cmd_ParserSub(ss(1), Sub_Cmd)

                    ReDim Var(-1)
                    Cmd_ParserVar(Sub_Cmd(0), Var)

                    Dim sm As ClsHwCom.MonitorSubscription
                    ' Both branches search the monitor named "DigitIn", so board type currently
                    ' makes no difference to which monitor is read.
                    Select Case _vCom.BoardType
                        Case ClsHwCom.enBoardType.Obe10
                            sm = _ctlMon.SearchMonitor("DigitIn")

                        Case Else
                            sm = _ctlMon.SearchMonitor("DigitIn")

                    End Select

                    If Not sm Is Nothing Then
                        ' The monitor is selected through the form, then after a 300 ms pause the
                        ' value is read back through the form. That second read overwrites the
                        ' sm.sample value assigned on the line before, so the reply uses the
                        ' form's value.
                        FrmMsg.ClientSelMonitor(Me, sm.Mon.Name)
                        System.Threading.Thread.Sleep(300)
                        Dim _val As Single = sm.sample
                        _val = FrmMsg.ClientValMonitor(Me, sm.Mon.Name)

                        ' Bit map of the input word: Enable, "0" and Enable_1 use bit 0 (mask 1),
                        ' Enable_2 bit 1 (2), DI_1 bit 2 (4), DI_2 bit 3 (8). Example: _val = 6
                        ' gives Enable 0, Enable_2 1, DI_1 1, DI_2 0.
                        Select Case Var(0)
                            Case "Enable", "0"
                                ' CLng rounds the Single to the nearest whole number, ties to
                                ' even, before masking, so 4.6 is read as 5; the reply has no
                                ' space between "Input" and the name, e.g. "OK; InputEnable = 1".
                                Cmd_Parser = "OK; " & "Input" & Var(0) & " = " & IIf((CLng(_val) And 1) = 0, "0", "1")
                            Case "Enable_1"
                                Cmd_Parser = "OK; " & "Input" & Var(0) & " = " & IIf((CLng(_val) And 1) = 0, "0", "1")
                            Case "Enable_2"
                                Cmd_Parser = "OK; " & "Input" & Var(0) & " = " & IIf((CLng(_val) And 2) = 0, "0", "1")
                            Case "DI_1"
                                Cmd_Parser = "OK; " & "Input" & Var(0) & " = " & IIf((CLng(_val) And 4) = 0, "0", "1")
                            Case "DI_2"
                                Cmd_Parser = "OK; " & "Input" & Var(0) & " = " & IIf((CLng(_val) And 8) = 0, "0", "1")
                            Case Else
                                ' Unknown input names answer with X and no CR/LF-terminated
                                ' semicolon, unlike the monitor-missing reply below.
                                Cmd_Parser = "NO; " & "Input" & Var(0) & " = X"
                        End Select

                    Else
                        ' Reached when no "DigitIn" monitor is subscribed.
                        Cmd_Parser = "NO; " & "Input" & Var(0) & " = ?xx?;"
                    End If

                Case "READ_OUTPUT"
                    ReDim Sub_Cmd(-1)
                    Cmd_ParserSub(ss(1), Sub_Cmd)

                    ReDim Var(-1)
                    Cmd_ParserVar(Sub_Cmd(0), Var)

                    Dim sm As ClsHwCom.MonitorSubscription
                    ' Same lookup as READ_INPUT but for the "DigitOut" monitor; both branches use
                    ' the same name.
                    Select Case _vCom.BoardType
                        Case ClsHwCom.enBoardType.Obe10
                            sm = _ctlMon.SearchMonitor("DigitOut")

                        Case Else
                            sm = _ctlMon.SearchMonitor("DigitOut")

                    End Select

                    If Not sm Is Nothing Then
                        FrmMsg.ClientSelMonitor(Me, sm.Mon.Name)
                        System.Threading.Thread.Sleep(300)
                        Dim _val As Single = sm.sample
                        _val = FrmMsg.ClientValMonitor(Me, sm.Mon.Name)


                        ' Output bit map: FaultCMD or "1" uses mask 64, DO_1_CMD or "2" uses 128,
                        ' GenOutput_1 or "4" uses 256, and GenOutput_2 or "8" uses 512. DO_1 also
                        ' uses 512 and DO_2 uses 1024. The numeric aliases are matched as text
                        ' names; they are not masks themselves.
                        Select Case Var(0)
                            Case "FaultCMD", "1"
                                ' Example: _val = 640 (512 + 128) gives FaultCMD 0, DO_1_CMD 1,
                                ' GenOutput_1 0, GenOutput_2 1, DO_1 1, DO_2 0.
                                Cmd_Parser = "OK; " & "Output" & Var(0) & " = " & IIf((CLng(_val) And 64) = 0, "0", "1")
                            Case "DO_1_CMD", "2"
                                Cmd_Parser = "OK; " & "Output" & Var(0) & " = " & IIf((CLng(_val) And 128) = 0, "0", "1")
                            Case "GenOutput_1", "4"
                                Cmd_Parser = "OK; " & "Output" & Var(0) & " = " & IIf((CLng(_val) And 256) = 0, "0", "1")
                            Case "GenOutput_2", "8"
                                Cmd_Parser = "OK; " & "Output" & Var(0) & " = " & IIf((CLng(_val) And 512) = 0, "0", "1")
                            Case "DO_1"
                                Cmd_Parser = "OK; " & "Output" & Var(0) & " = " & IIf((CLng(_val) And 512) = 0, "0", "1")
                            Case "DO_2"
                                Cmd_Parser = "OK; " & "Output" & Var(0) & " = " & IIf((CLng(_val) And 1024) = 0, "0", "1")
                            Case Else
                                ' Names outside the table answer with X.
                                Cmd_Parser = "NO; " & "Output" & Var(0) & " = X"
                        End Select

                    Else
                        Cmd_Parser = "NO; " & "Output" & Var(0) & " = ?xx?;"
                    End If


                Case "WRITE_OUTPUT"
                    ReDim Sub_Cmd(-1)
                    Cmd_ParserSub(ss(1), Sub_Cmd)

                    ReDim Var(-1)
                    Cmd_ParserVar(Sub_Cmd(0), Var)

                    ' Var(1) is compared to 0 after late-bound numeric conversion, so text that is
                    ' not numeric throws and ends in the outer Catch; outBit is either 0 or the
                    ' mask of the chosen output.
                    Dim outBit As Integer
                    Select Case Var(0)
                        Case "FaultCMD", "1"
                            ' Example: "FaultCMD" with value "1" or "5" forces mask 1 on; value
                            ' "0" sends 0.
                            outBit = CType(IIf(Var(1) = 0, 0, 1), Integer)
                            ' The force request carries True, the OUT device selection, the mask
                            ' value and -1 as its last argument.
                            RaiseEvent ClientsCmd_ForceRef(Me, New SendEventArgsClsSrvCmd(True, ClsHwCom.en_CMD_DEVICE_SELECTION.OUT, outBit, -1))
                            Cmd_Parser = "OK; " & "Output " & Var(0) & " = " & Var(1)
                        Case "DO_1_CMD", "2"
                            outBit = CType(IIf(Var(1) = 0, 0, 2), Integer)
                            RaiseEvent ClientsCmd_ForceRef(Me, New SendEventArgsClsSrvCmd(True, ClsHwCom.en_CMD_DEVICE_SELECTION.OUT, outBit, -1))
                            Cmd_Parser = "OK; " & "Output " & Var(0) & " = " & Var(1)
                        Case "GenOutput_1", "4"
                            ' Example: "GenOutput_1" with value "1" sends 4 to the OUT selection;
                            ' the reply echoes the text value, not the mask.
                            outBit = CType(IIf(Var(1) = 0, 0, 4), Integer)
                            RaiseEvent ClientsCmd_ForceRef(Me, New SendEventArgsClsSrvCmd(True, ClsHwCom.en_CMD_DEVICE_SELECTION.OUT, outBit, -1))
                            Cmd_Parser = "OK; " & "Output " & Var(0) & " = " & Var(1)
                        Case "GenOutput_2", "8"
                            outBit = CType(IIf(Var(1) = 0, 0, 8), Integer)
                            RaiseEvent ClientsCmd_ForceRef(Me, New SendEventArgsClsSrvCmd(True, ClsHwCom.en_CMD_DEVICE_SELECTION.OUT, outBit, -1))
                            Cmd_Parser = "OK; " & "Output " & Var(0) & " = " & Var(1)
                        Case "DO_1"
                            outBit = CType(IIf(Var(1) = 0, 0, 1), Integer)
                            ' DO_1 goes to the IN selection with value 1 rather than a mask from
                            ' the OUT table.
                            RaiseEvent ClientsCmd_ForceRef(Me, New SendEventArgsClsSrvCmd(True, ClsHwCom.en_CMD_DEVICE_SELECTION.[IN], outBit, -1))
                            Cmd_Parser = "OK; " & "Output " & Var(0) & " = " & Var(1)
                        Case "DO_2"
                            outBit = CType(IIf(Var(1) = 0, 0, 1), Integer)
                            ' DO_2 uses its own DO2 selection, again with value 1 when the
                            ' requested value is not zero.
                            RaiseEvent ClientsCmd_ForceRef(Me, New SendEventArgsClsSrvCmd(True, ClsHwCom.en_CMD_DEVICE_SELECTION.DO2, outBit, -1))
                            Cmd_Parser = "OK; " & "Output " & Var(0) & " = " & Var(1)
                        Case Else
                            ' Unknown output names get the NO reply with "x" before the name.
                            Cmd_Parser = "NO; " & "Output x" & Var(0) & " = X"
                    End Select

                ' For CMD, Var(0) names the target and Var(1) is split into Vabr. Vabr(0) is the
                ' value or type option, and the reference cases read Vabr(1) as a second numeric
                ' option.
                Case "CMD"
                    ReDim Sub_Cmd(-1)
                    Cmd_ParserSub(ss(1), Sub_Cmd)

                    ReDim Var(-1)
                    Cmd_ParserVar(Sub_Cmd(0), Var)

                    ReDim Vabr(-1)
                    Cmd_ParserOpz(Var(1), Vabr)

                    Select Case Var(0)
                        Case "Enable"

                            ' Only the exact text "1" enables; "ON", "true" or "2" all disable.
                            ' CStr renders the Boolean as "True" or "False" in the reply.
                            Dim enable As Boolean = (Vabr(0) = "1")
                            RaiseEvent ClientsCmd_DrvEnable(Me, New SendEventArgsClsSrvCmd(enable))
                            Cmd_Parser = "OK; " & "Cmd " & Var(0) & " = " & CStr(enable)

                        Case "Enable.Type"

                            ' INT writes 0 and EXT writes 1 to the enable-source parameter; any
                            ' other option text gets a NO reply echoing it.
                            Select Case Vabr(0)
                                Case "INT"
                                    '
                                    Dim strEnable As String = "Enable"
                                    Dim SEACSP As SendEventArgsClsSrvPrm
                                    ' Edm boards have two channel parameters, both written. SEACSP
                                    ' is reassigned for the second one, so only the EnableCH2
                                    ' result decides the reply.
                                    Select Case _vCom.BoardType
                                        Case ClsHwCom.enBoardType.Edm
                                            SEACSP = New SendEventArgsClsSrvPrm(_ctlPar, "EnableCH1")
                                            SEACSP.Obj = 0
                                            RaiseEvent ValueParamSet(Me, SEACSP)
                                            SEACSP = New SendEventArgsClsSrvPrm(_ctlPar, "EnableCH2")
                                            SEACSP.Obj = 0
                                            RaiseEvent ValueParamSet(Me, SEACSP)
                                        Case Else
                                            SEACSP = New SendEventArgsClsSrvPrm(_ctlPar, "Enable")
                                            SEACSP.Obj = 0
                                            RaiseEvent ValueParamSet(Me, SEACSP)

                                    End Select

                                    ' Res comes from the last ValueParamSet handler run on this
                                    ' args object.
                                    If SEACSP.Res Then
                                        Cmd_Parser = "OK; " & "Cmd " & Var(0) & " = " & Var(1)
                                    Else
                                        Cmd_Parser = "NO; " & "Cmd.Type" & " : " & "Internal = " & strEnable
                                    End If
                                    '
                                Case "EXT"
                                    '
                                    Dim strEnable As String = "Enable"
                                    Dim SEACSP As SendEventArgsClsSrvPrm
                                    ' Same board split as the INT case, with value 1 for each
                                    ' parameter.
                                    Select Case _vCom.BoardType
                                        Case ClsHwCom.enBoardType.Edm
                                            SEACSP = New SendEventArgsClsSrvPrm(_ctlPar, "EnableCH1")
                                            SEACSP.Obj = 1
                                            RaiseEvent ValueParamSet(Me, SEACSP)
                                            SEACSP = New SendEventArgsClsSrvPrm(_ctlPar, "EnableCH2")
                                            SEACSP.Obj = 1
                                            RaiseEvent ValueParamSet(Me, SEACSP)
                                        Case Else
                                            SEACSP = New SendEventArgsClsSrvPrm(_ctlPar, "Enable")
                                            SEACSP.Obj = 1
                                            RaiseEvent ValueParamSet(Me, SEACSP)
                                    End Select

                                    ' As with INT, only the last write's Res is checked.
                                    If SEACSP.Res Then
                                        Cmd_Parser = "OK; " & "Cmd " & Var(0) & " = " & Var(1)
                                    Else
                                        Cmd_Parser = "NO; " & "Cmd.Type" & " : " & "Internal = " & strEnable
                                    End If
                                    '
                                Case Else
                                    Cmd_Parser = "NO; " & "Cmd " & Var(0) & " = " & Vabr(0)
                            End Select

                        ' Drives command reference 0 with a percentage. Example: "50" becomes
                        ' 12000 and "150" is clamped to 100, which gives 24000. "-100" gives
                        ' -24000.
                        Case "Reference.Cmd0", "Reference.R1"

                            ' Vabr(1) is compared to 0 after numeric conversion. "0" turns the
                            ' force off and any other number turns it on. The same text is also
                            ' passed as the last request argument.
                            enOff = IIf(Vabr(1) = 0, False, True)

                            Dim x As Single

                            ' Parsing with the en-US culture makes "12.5" mean twelve and a half
                            ' whatever the machine's regional settings are.
                            x = Convert.ToSingle(Vabr(0), New CultureInfo("en-US"))
                            ' The value is clamped to -100..100 before scaling, so the forced
                            ' value never leaves -24000..24000.
                            x = Min(x, 100)
                            x = Max(x, -100)
                            x = 24000 * x / 100

                            ' The request carries on/off, the Cmd0 selection, the scaled value and
                            ' the raw Vabr(1) text.
                            RaiseEvent ClientsCmd_ForceRef(Me, New SendEventArgsClsSrvCmd(enOff, ClsHwCom.en_CMD_DEVICE_SELECTION.Cmd0, x, Vabr(1)))
                            Cmd_Parser = "OK; " & "Cmd " & Var(0) & " = " & Var(1)

                        Case "Reference.Cmd0.Type", "Reference.R1.Type"

                            Dim strReference As String = ""
                            Dim md As stc_Frm_Var_Scal
                            ' Input type option: "I" selects current, "V" user voltage and "X" the
                            ' ±10 V type on Obe5/Edm. Other boards write a numeric code to
                            ' Reference instead, 1, 0 and 2 for I, V and X.
                            Select Case Vabr(0)
                                Case "I"
                                    Select Case _vCom.BoardType
                                        ' Obe5 and Edm change the input type inside the R1_Scale
                                        ' structure. ValueParam first fills Obj with the current
                                        ' structure, only InType is replaced, and the structure is
                                        ' written back, so its other fields keep their values.
                                        Case ClsHwCom.enBoardType.Obe5, ClsHwCom.enBoardType.Edm
                                            strReference = "R1_Scale"
                                            Dim SEACSP1 As New SendEventArgsClsSrvPrm(_ctlPar, strReference)
                                            RaiseEvent ValueParam(Me, SEACSP1)
                                            md = SEACSP1.Obj
                                            md.InType = en_Frm_var_type.SEL_TYPE_USER_I
                                            SEACSP1.Obj = md
                                            RaiseEvent ValueParamSet(Me, SEACSP1)
                                            If SEACSP1.Res Then
                                                Cmd_Parser = "OK; " & "Cmd " & Var(0) & " = " & Var(1)
                                            Else
                                                Cmd_Parser = "NO; " & "Cmd.Type" & " : " & "Internal = " & strReference
                                            End If
                                        Case Else
                                            strReference = "Reference"
                                            Dim SEACSP1 As New SendEventArgsClsSrvPrm(_ctlPar, strReference)
                                            ' Boards without a scaling structure select the source
                                            ' through the numeric Reference parameter; the NO
                                            ' reply names the parameter that failed.
                                            SEACSP1.Obj = 1 ''' PAR_Reference = 1 
                                            RaiseEvent ValueParamSet(Me, SEACSP1)
                                            If SEACSP1.Res Then
                                                Cmd_Parser = "OK; " & "Cmd " & Var(0) & " = " & Var(1)
                                            Else
                                                Cmd_Parser = "NO; " & "Cmd.Type" & " : " & "Internal = " & strReference
                                            End If

                                    End Select
                                    '
                                Case "V"
                                    Select Case _vCom.BoardType
                                        ' Same read-modify-write of R1_Scale as the "I" case, with
                                        ' the user-voltage type.
                                        Case ClsHwCom.enBoardType.Obe5, ClsHwCom.enBoardType.Edm
                                            strReference = "R1_Scale"
                                            Dim SEACPP As New SendEventArgsClsSrvPrm(_ctlPar, strReference)
                                            RaiseEvent ValueParam(Me, SEACPP)
                                            md = SEACPP.Obj
                                            md.InType = en_Frm_var_type.SEL_TYPE_USER_V
                                            SEACPP.Obj = md
                                            RaiseEvent ValueParamSet(Me, SEACPP)
                                            If SEACPP.Res Then
                                                Cmd_Parser = "OK; " & "Cmd " & Var(0) & " = " & Var(1)
                                            Else
                                                Cmd_Parser = "NO; " & "Cmd.Type" & " : " & "Internal = " & strReference
                                            End If
                                        Case Else
                                            strReference = "Reference"
                                            Dim SEACPP As New SendEventArgsClsSrvPrm(_ctlPar, strReference)
                                            ' Voltage source on other boards is code 0 of
                                            ' Reference.
                                            SEACPP.Obj = 0 ''' PAR_Reference = 0
                                            RaiseEvent ValueParamSet(Me, SEACPP)
                                            If SEACPP.Res Then
                                                Cmd_Parser = "OK; " & "Cmd " & Var(0) & " = " & Var(1)
                                            Else
                                                Cmd_Parser = "NO; " & "Cmd.Type" & " : " & "Internal = " & strReference
                                            End If

                                    End Select
                                    '
                                Case "X"
                                    Select Case _vCom.BoardType
                                        ' Obe5/Edm write R1_Scale with the ±10 V input type.
                                        Case ClsHwCom.enBoardType.Obe5, ClsHwCom.enBoardType.Edm
                                            strReference = "R1_Scale"
                                            Dim SEACPP As New SendEventArgsClsSrvPrm(_ctlPar, strReference)
                                            md = SEACPP.Obj
                                            md.InType = en_Frm_var_type.SEL_TYPE_10_10V
                                            SEACPP.Obj = md
                                            RaiseEvent ValueParamSet(Me, SEACPP)
                                            If SEACPP.Res Then
                                                Cmd_Parser = "OK; " & "Cmd " & Var(0) & " = " & Var(1)
                                            Else
                                                Cmd_Parser = "NO; " & "Cmd.Type" & " : " & "Internal = " & strReference
                                            End If
                                        Case Else
                                            strReference = "Reference"
                                            Dim SEACPP As New SendEventArgsClsSrvPrm(_ctlPar, strReference)
                                            ' Other boards write code 2 to Reference for this
                                            ' option.
                                            SEACPP.Obj = 2 ''' PAR_Reference = 2 /* REF_INPUT_AS_FEEDBACK */
                                            RaiseEvent ValueParamSet(Me, SEACPP)
                                            If SEACPP.Res Then
                                                Cmd_Parser = "OK; " & "Cmd " & Var(0) & " = " & Var(1)
                                            Else
                                                Cmd_Parser = "NO; " & "Cmd.Type" & " : " & "Internal = " & strReference
                                            End If

                                    End Select

                                Case Else
                                    Cmd_Parser = "NO; " & "Cmd " & Var(0) & " = " & Vabr(0)
                            End Select

                        ' Same percentage scaling and clamping as command reference 0, sent with
                        ' the Cmd1 selection.
                        Case "Reference.Cmd1", "Reference.R2"

                            enOff = IIf(Vabr(1) = 0, False, True)

                            Dim x As Single

                            ' Example: "-25" gives -6000 after scaling; parsing again uses en-US.
                            x = Convert.ToSingle(Vabr(0), New CultureInfo("en-US"))
                            x = Min(x, 100)
                            x = Max(x, -100)
                            x = 24000 * x / 100

                            RaiseEvent ClientsCmd_ForceRef(Me, New SendEventArgsClsSrvCmd(enOff, ClsHwCom.en_CMD_DEVICE_SELECTION.Cmd1, x, Vabr(1)))
                            Cmd_Parser = "OK; " & "Cmd " & Var(0) & " = " & Var(1)

                        Case "Reference.Cmd1.Type", "Reference.R2.Type"

                            Dim strReference As String = ""
                            Dim md As stc_Frm_Var_Scal
                            ' Input type for command reference 1: the scaling parameter depends on
                            ' board and, on Edm, on the EDMType parameter.
                            Select Case Vabr(0)
                                Case "I"
                                    Dim SEACSP1 As SendEventArgsClsSrvPrm
                                    Select Case _vCom.BoardType
                                        Case ClsHwCom.enBoardType.Edm
                                            ' EDMType is read first because it decides which
                                            ' scaling parameter belongs to this input on Edm
                                            ' boards.
                                            Dim SEACSPT As New SendEventArgsClsSrvPrm(_ctlPar, "EDMType")
                                            RaiseEvent ValueParam(Me, SEACSPT)
                                            ' EDMType 0 selects R2_Scale and any other value
                                            ' selects C.F1_Scale. For example EDMType 1 edits
                                            ' C.F1_Scale.
                                            Dim edmType As Integer = SEACSPT.Obj
                                            If edmType = 0 Then
                                                strReference = "R2_Scale"
                                            Else
                                                strReference = "C.F1_Scale"
                                            End If
                                            SEACSP1 = New SendEventArgsClsSrvPrm(_ctlPar, strReference)
                                            RaiseEvent ValueParam(Me, SEACSP1)
                                            md = SEACSP1.Obj
                                            md.InType = en_Frm_var_type.SEL_TYPE_USER_I
                                            SEACSP1.Obj = md
                                            RaiseEvent ValueParamSet(Me, SEACSP1)
                                        ' Obe10 always edits R2_Scale, using the same
                                        ' read-modify-write pattern.
                                        Case ClsHwCom.enBoardType.Obe10
                                            strReference = "R2_Scale"
                                            SEACSP1 = New SendEventArgsClsSrvPrm(_ctlPar, strReference)
                                            RaiseEvent ValueParam(Me, SEACSP1)
                                            md = SEACSP1.Obj
                                            md.InType = en_Frm_var_type.SEL_TYPE_USER_I
                                            SEACSP1.Obj = md
                                            RaiseEvent ValueParamSet(Me, SEACSP1)
                                        ' Remaining boards fall back to the numeric Reference
                                        ' parameter, code 1 for current.
                                        Case Else
                                            strReference = "Reference"
                                            SEACSP1 = New SendEventArgsClsSrvPrm(_ctlPar, strReference)
                                            SEACSP1.Obj = 1 ''' PAR_Reference = 1 
                                            RaiseEvent ValueParamSet(Me, SEACSP1)
                                    End Select
                                    ' SEACSP1 is assigned in every branch above, so the check
                                    ' always has a result to read.
                                    If SEACSP1.Res Then
                                        Cmd_Parser = "OK; " & "Cmd " & Var(0) & " = " & Var(1)
                                    Else
                                        Cmd_Parser = "NO; " & "Cmd.Type" & " : " & "Internal = " & strReference
                                    End If
                                    '
                                Case "V"
                                    Dim SEACPP As SendEventArgsClsSrvPrm
                                    ' Same board split as the "I" case, setting the user-voltage
                                    ' type or Reference code 0.
                                    Select Case _vCom.BoardType
                                        Case ClsHwCom.enBoardType.Edm
                                            Dim SEACSPT As New SendEventArgsClsSrvPrm(_ctlPar, "EDMType")
                                            RaiseEvent ValueParam(Me, SEACSPT)
                                            Dim edmType As Integer = SEACSPT.Obj
                                            If edmType = 0 Then
                                                strReference = "R2_Scale"
                                            Else
                                                strReference = "C.F1_Scale"
                                            End If
                                            SEACPP = New SendEventArgsClsSrvPrm(_ctlPar, strReference)
                                            RaiseEvent ValueParam(Me, SEACPP)
                                            md = SEACPP.Obj
                                            md.InType = en_Frm_var_type.SEL_TYPE_USER_V
                                            SEACPP.Obj = md
                                            RaiseEvent ValueParamSet(Me, SEACPP)
                                        Case ClsHwCom.enBoardType.Obe10
                                            strReference = "R2_Scale"
                                            SEACPP = New SendEventArgsClsSrvPrm(_ctlPar, strReference)
                                            RaiseEvent ValueParam(Me, SEACPP)
                                            md = SEACPP.Obj
                                            md.InType = en_Frm_var_type.SEL_TYPE_USER_V
                                            SEACPP.Obj = md
                                            RaiseEvent ValueParamSet(Me, SEACPP)
                                        Case Else
                                            strReference = "Reference"
                                            SEACPP = New SendEventArgsClsSrvPrm(_ctlPar, strReference)
                                            ' Code 0 is the voltage source on boards without a
                                            ' scaling structure.
                                            SEACPP.Obj = 0 ''' PAR_Reference = 0
                                            RaiseEvent ValueParamSet(Me, SEACPP)
                                    End Select
                                    If SEACPP.Res Then
                                        Cmd_Parser = "OK; " & "Cmd " & Var(0) & " = " & Var(1)
                                    Else
                                        Cmd_Parser = "NO; " & "Cmd.Type" & " : " & "Internal = " & strReference
                                    End If
                                    '
                                Case "X"
                                    Dim SEACPP As SendEventArgsClsSrvPrm
                                    ' Same split again for the ±10 V type, or Reference code 2.
                                    Select Case _vCom.BoardType
                                        Case ClsHwCom.enBoardType.Edm
                                            Dim SEACSPT As New SendEventArgsClsSrvPrm(_ctlPar, "EDMType")
                                            RaiseEvent ValueParam(Me, SEACSPT)
                                            Dim edmType As Integer = SEACSPT.Obj
                                            If edmType = 0 Then
                                                strReference = "R2_Scale"
                                            Else
                                                strReference = "C.F1_Scale"
                                            End If
                                            SEACPP = New SendEventArgsClsSrvPrm(_ctlPar, strReference)
                                            md = SEACPP.Obj
                                            md.InType = en_Frm_var_type.SEL_TYPE_10_10V
                                            SEACPP.Obj = md
                                            RaiseEvent ValueParamSet(Me, SEACPP)
                                        Case ClsHwCom.enBoardType.Obe10
                                            strReference = "R2_Scale"
                                            SEACPP = New SendEventArgsClsSrvPrm(_ctlPar, strReference)
                                            md = SEACPP.Obj
                                            md.InType = en_Frm_var_type.SEL_TYPE_10_10V
                                            SEACPP.Obj = md
                                            RaiseEvent ValueParamSet(Me, SEACPP)
                                        Case Else
                                            strReference = "Reference"
                                            SEACPP = New SendEventArgsClsSrvPrm(_ctlPar, strReference)
                                            SEACPP.Obj = 2 ''' PAR_Reference = 2 /* REF_INPUT_AS_FEEDBACK */
                                            RaiseEvent ValueParamSet(Me, SEACPP)
                                    End Select
                                    If SEACPP.Res Then
                                        Cmd_Parser = "OK; " & "Cmd " & Var(0) & " = " & Var(1)
                                    Else
                                        Cmd_Parser = "NO; " & "Cmd.Type" & " : " & "Internal = " & strReference
                                    End If

                                Case Else
                                    Cmd_Parser = "NO; " & "Cmd " & Var(0) & " = " & Vabr(0)
                            End Select

                        ' Monitor outputs allow -120..120 percent, wider than the command
                        ' references. Example: "120" gives 28800, "130" is clamped to 28800 and
                        ' "-60" gives -14400.
                        Case "Reference.Monitor0"

                            enOff = IIf(Vabr(1) = 0, False, True)

                            Dim xx As Single

                            xx = Convert.ToSingle(Vabr(0), New CultureInfo("en-US"))
                            xx = Min(xx, 120)
                            xx = Max(xx, -120)
                            xx = 24000 * xx / 100

                            ' Monitor0 is the default selection. Firmware with major version 40 or
                            ' above, or any Edm board, uses FORCE_OUTMON0 instead. For example an
                            ' Obe10 with major version 38 keeps Monitor0.
                            Dim _cmdDevSel As ClsHwCom.en_CMD_DEVICE_SELECTION = ClsHwCom.en_CMD_DEVICE_SELECTION.Monitor0
                            ' Or evaluates both operands; either condition alone is enough to
                            ' switch the selection.
                            If _vCom.VersFw_Maj >= 40 Or _vCom.BoardType = ClsHwCom.enBoardType.Edm Then
                                _cmdDevSel = ClsHwCom.en_CMD_DEVICE_SELECTION.FORCE_OUTMON0
                            End If
                            RaiseEvent ClientsCmd_ForceRef(Me, New SendEventArgsClsSrvCmd(enOff, _cmdDevSel, xx, Vabr(1)))

                            Cmd_Parser = "OK; " & "Cmd " & Var(0) & " = " & Var(1)

                        Case "Reference.Monitor0.Type"

                            Dim strLvdt As String
                            ' The output-type parameter is M1_Type on Obe10 and M_Type on the
                            ' other boards.
                            Select Case _vCom.BoardType
                                Case ClsHwCom.enBoardType.Obe10
                                    strLvdt = "M1_Type"
                                Case Else
                                    strLvdt = "M_Type"
                            End Select

                            Dim _F1Scal As stc_Frm_Var_Scal
                            Dim SEACSP As New SendEventArgsClsSrvPrm(_ctlPar, strLvdt)
                            RaiseEvent ValueParam(Me, SEACSP)
                            ' The current structure is fetched once before the option is examined,
                            ' so each option below only changes InType and keeps the other fields.
                            _F1Scal = SEACSP.Obj

                            Select Case Vabr(0)
                                Case "I"
                                    ' "I" writes Reference = 1 and then the 4-20 mA type into the
                                    ' structure. The reply depends only on the structure write,
                                    ' not on the Reference write.
                                    Dim SEACSP1 As New SendEventArgsClsSrvPrm(_ctlPar, "Reference")
                                    SEACSP1.Obj = 1    ''' PAR_Reference = 1 (corrente)
                                    RaiseEvent ValueParamSet(Me, SEACSP1)
                                    _F1Scal.InType = en_Frm_var_type.SEL_TYPE_4_20MA
                                    SEACSP.Obj = _F1Scal
                                    RaiseEvent ValueParamSet(Me, SEACSP)
                                    If SEACSP.Res Then
                                        Cmd_Parser = "OK; " & "Cmd " & Var(0) & " = " & Var(1)
                                    Else
                                        Cmd_Parser = "NO; " & "Cmd.Type" & " : " & "Internal = " & strLvdt
                                    End If
                                    '
                                Case "V"
                                    ' "V" writes Reference = 0, then the ±10 V type.
                                    Dim SEACSP1 As New SendEventArgsClsSrvPrm(_ctlPar, "Reference")
                                    SEACSP1.Obj = 0  ''' PAR_Reference = 0 (Tensione DAC di riferimento)
                                    RaiseEvent ValueParamSet(Me, SEACSP1)
                                    _F1Scal.InType = en_Frm_var_type.SEL_TYPE_10_10V
                                    SEACSP.Obj = _F1Scal
                                    RaiseEvent ValueParamSet(Me, SEACSP)
                                    If SEACSP.Res Then
                                        Cmd_Parser = "OK; " & "Cmd " & Var(0) & " = " & Var(1)
                                    Else
                                        Cmd_Parser = "NO; " & "Cmd.Type" & " : " & "Internal = " & strLvdt
                                    End If
                                    '
                                Case "X"
                                    '' invia il trigger di ingresso come feedback
                                    Dim SEACSP1 As New SendEventArgsClsSrvPrm(_ctlPar, "Reference")
                                    ' "X" writes Reference = 2, then the 0-10 V type.
                                    SEACSP1.Obj = 2  ''' PAR_Reference = 2 (REF_INPUT_AS_FEEDBACK)
                                    RaiseEvent ValueParamSet(Me, SEACSP1)
                                    _F1Scal.InType = en_Frm_var_type.SEL_TYPE_0_10V
                                    SEACSP.Obj = _F1Scal
                                    RaiseEvent ValueParamSet(Me, SEACSP)
                                    If SEACSP.Res Then
                                        Cmd_Parser = "OK; " & "Cmd " & Var(0) & " = " & Var(1)
                                    Else
                                        Cmd_Parser = "NO; " & "Cmd.Type" & " : " & "Internal = " & strLvdt
                                    End If

                                ' SELECT only writes M_Sel = 0; the structure read above is left
                                ' untouched.
                                Case "SELECT"
                                    Dim SEACSP1 As New SendEventArgsClsSrvPrm(_ctlPar, "M_Sel")
                                    SEACSP1.Obj = 0
                                    RaiseEvent ValueParamSet(Me, SEACSP1)
                                    If SEACSP1.Res Then
                                        Cmd_Parser = "OK; " & "Cmd " & Var(0) & " = " & Var(1)
                                    Else
                                        ' The NO reply echoes the same text as the OK reply; only
                                        ' the OK/NO prefix tells them apart.
                                        Cmd_Parser = "NO; " & "Cmd " & Var(0) & " = " & Var(1)
                                    End If

                                Case Else
                                    Cmd_Parser = "NO; " & "Cmd " & Var(0) & " = " & Vabr(0)
                            End Select
                            '
                        Case "Reference.Monitor1"

                            ' Same ±120 percent clamp and 24000 scale as Monitor0, sent with the
                            ' Monitor1 selection.
                            enOff = IIf(Vabr(1) = 0, False, True)

                            Dim x1 As Single

                            x1 = Convert.ToSingle(Vabr(0), New CultureInfo("en-US"))
                            x1 = Min(x1, 120)
                            x1 = Max(x1, -120)
                            x1 = 24000 * x1 / 100

                            RaiseEvent ClientsCmd_ForceRef( _
                                Me, _
                                New SendEventArgsClsSrvCmd( _
                                    enOff, _
                                    ClsHwCom.en_CMD_DEVICE_SELECTION.Monitor1, _
                                    x1, _
                                    Vabr(1)))

                            Cmd_Parser = "OK; " & "Cmd " & Var(0) & " = " & Var(1)

                        Case "Reference.Monitor1.Type"

                            Dim strLvdt As String
                            ' Monitor1 uses OM2_Type on Obe10; other boards use the name "_" for
                            ' the lookup.
                            Select Case _vCom.BoardType
                                Case ClsHwCom.enBoardType.Obe10
                                    strLvdt = "OM2_Type"
                                Case Else
                                    strLvdt = "_"
                            End Select

                            Dim _F1Scal As stc_Frm_Var_Scal
                            Dim SEACSP As New SendEventArgsClsSrvPrm(_ctlPar, strLvdt)
                            RaiseEvent ValueParam(Me, SEACSP)
                            _F1Scal = SEACSP.Obj

                            Select Case Vabr(0)
                                ' Same I/V/X mapping as Monitor0: Reference 1, 0 or 2, then 4-20
                                ' mA, ±10 V or 0-10 V in the structure.
                                Case "I"
                                    Dim SEACSP1 As New SendEventArgsClsSrvPrm(_ctlPar, "Reference")
                                    SEACSP1.Obj = 1    ''' PAR_Reference = 1 (corrente)
                                    RaiseEvent ValueParamSet(Me, SEACSP1)
                                    _F1Scal.InType = en_Frm_var_type.SEL_TYPE_4_20MA
                                    SEACSP.Obj = _F1Scal
                                    RaiseEvent ValueParamSet(Me, SEACSP)
                                    If SEACSP.Res Then
                                        Cmd_Parser = "OK; " & "Cmd " & Var(0) & " = " & Var(1)
                                    Else
                                        Cmd_Parser = "NO; " & "Cmd.Type" & " : " & "Internal = " & strLvdt
                                    End If
                                    '
                                Case "V"
                                    Dim SEACSP1 As New SendEventArgsClsSrvPrm(_ctlPar, "Reference")
                                    SEACSP1.Obj = 0  ''' PAR_Reference = 0 (Tensione DAC di riferimento)
                                    RaiseEvent ValueParamSet(Me, SEACSP1)
                                    _F1Scal.InType = en_Frm_var_type.SEL_TYPE_10_10V
                                    SEACSP.Obj = _F1Scal
                                    RaiseEvent ValueParamSet(Me, SEACSP)
                                    If SEACSP.Res Then
                                        Cmd_Parser = "OK; " & "Cmd " & Var(0) & " = " & Var(1)
                                    Else
                                        Cmd_Parser = "NO; " & "Cmd.Type" & " : " & "Internal = " & strLvdt
                                    End If
                                    '
                                Case "X"
                                    '' invia il trigger di ingresso come feedback
                                    Dim SEACSP1 As New SendEventArgsClsSrvPrm(_ctlPar, "Reference")
                                    SEACSP1.Obj = 2  ''' PAR_Reference = 2 (REF_INPUT_AS_FEEDBACK)
                                    RaiseEvent ValueParamSet(Me, SEACSP1)
                                    _F1Scal.InType = en_Frm_var_type.SEL_TYPE_0_10V
                                    SEACSP.Obj = _F1Scal
                                    RaiseEvent ValueParamSet(Me, SEACSP)
                                    If SEACSP.Res Then
                                        Cmd_Parser = "OK; " & "Cmd " & Var(0) & " = " & Var(1)
                                    Else
                                        Cmd_Parser = "NO; " & "Cmd.Type" & " : " & "Internal = " & strLvdt
                                    End If

                                ' SELECT here writes M_Sel = 1, the counterpart of Monitor0's 0.
                                Case "SELECT"
                                    Dim SEACSP1 As New SendEventArgsClsSrvPrm(_ctlPar, "M_Sel")
                                    SEACSP1.Obj = 1
                                    RaiseEvent ValueParamSet(Me, SEACSP1)
                                    If SEACSP1.Res Then
                                        Cmd_Parser = "OK; " & "Cmd " & Var(0) & " = " & Var(1)
                                    Else
                                        Cmd_Parser = "NO; " & "Cmd " & Var(0) & " = " & Var(1)
                                    End If

                                Case Else
                                    Cmd_Parser = "NO; " & "Cmd " & Var(0) & " = " & Vabr(0)
                            End Select
                            '
                        Case "Reference.Lvdt0", "Reference.F1"

                            ' Feedback 1 force: same ±120 percent clamp and scaling as the
                            ' monitors, e.g. "100" gives 24000.
                            enOff = IIf(Vabr(1) = 0, False, True)

                            Dim x1 As Single

                            x1 = Convert.ToSingle(Vabr(0), New CultureInfo("en-US"))
                            x1 = Min(x1, 120)
                            x1 = Max(x1, -120)
                            x1 = 24000 * x1 / 100

                            RaiseEvent ClientsCmd_ForceRef(Me, New SendEventArgsClsSrvCmd(enOff, ClsHwCom.en_CMD_DEVICE_SELECTION.Lvdt0, x1, Vabr(1)))
                            ' After the request is raised, the thread sleeps for Vabr(1)
                            ' milliseconds, converted from text. "250" delays the reply by a
                            ' quarter second and "0" returns at once.
                            System.Threading.Thread.Sleep(Vabr(1))
                            Cmd_Parser = "OK; " & "Cmd " & Var(0) & " = " & Var(1)

                        Case "Reference.Lvdt0.Type", "Reference.F1.Type"

                            Dim strLvdt As String
                            Dim _F1Scal As stc_Frm_Var_Scal
                            ' InType values for the I, V and X options are chosen per board
                            ' together with the parameter name, so a board needing different types
                            ' only changes this Select.
                            Dim inTypeForI, inTypeForV, inTypeForX As en_Frm_var_type
                            Select Case _vCom.BoardType
                                ' All listed boards currently use F1_Scale with user current, user
                                ' voltage and 0-10 V; other boards use the name "_" with the same
                                ' types.
                                Case ClsHwCom.enBoardType.Obe10
                                    strLvdt = "F1_Scale"
                                    inTypeForI = en_Frm_var_type.SEL_TYPE_USER_I
                                    inTypeForV = en_Frm_var_type.SEL_TYPE_USER_V
                                    inTypeForX = en_Frm_var_type.SEL_TYPE_0_10V
                                Case ClsHwCom.enBoardType.Obe5, ClsHwCom.enBoardType.Edm, ClsHwCom.enBoardType.Obe50
                                    strLvdt = "F1_Scale"
                                    inTypeForI = en_Frm_var_type.SEL_TYPE_USER_I
                                    inTypeForV = en_Frm_var_type.SEL_TYPE_USER_V
                                    inTypeForX = en_Frm_var_type.SEL_TYPE_0_10V
                                Case Else
                                    strLvdt = "_"
                                    inTypeForI = en_Frm_var_type.SEL_TYPE_USER_I
                                    inTypeForV = en_Frm_var_type.SEL_TYPE_USER_V
                                    inTypeForX = en_Frm_var_type.SEL_TYPE_0_10V
                            End Select

                            ' Read-modify-write: the current F1 structure is fetched, only InType
                            ' changes, and it is written back.
                            Dim SEACSP As New SendEventArgsClsSrvPrm(_ctlPar, strLvdt)
                            RaiseEvent ValueParam(Me, SEACSP)
                            _F1Scal = SEACSP.Obj
                            Select Case Vabr(0)
                                Case "I"
                                    _F1Scal.InType = inTypeForI
                                    SEACSP.Obj = _F1Scal
                                    RaiseEvent ValueParamSet(Me, SEACSP)

                                    ' Reply depends only on the structure write's Res.
                                    If SEACSP.Res Then
                                        Cmd_Parser = "OK; " & "Cmd " & Var(0) & " = " & Var(1)
                                    Else
                                        Cmd_Parser = "NO; " & "Cmd.Type" & " : " & "Internal = " & strLvdt
                                    End If

                                Case "V"
                                    _F1Scal.InType = inTypeForV
                                    SEACSP.Obj = _F1Scal
                                    RaiseEvent ValueParamSet(Me, SEACSP)

                                    If SEACSP.Res Then
                                        Cmd_Parser = "OK; " & "Cmd " & Var(0) & " = " & Var(1)
                                    Else
                                        Cmd_Parser = "NO; " & "Cmd.Type" & " : " & "Internal = " & strLvdt
                                    End If


                                Case "X"
                                    '' invia il trigger di ingresso come feedback
                                    _F1Scal.InType = inTypeForX
                                    SEACSP.Obj = _F1Scal
                                    RaiseEvent ValueParamSet(Me, SEACSP)

                                    If SEACSP.Res Then
                                        Cmd_Parser = "OK; " & "Cmd " & Var(0) & " = " & Var(1)
                                    Else
                                        Cmd_Parser = "NO; " & "Cmd.Type" & " : " & "Internal = " & strLvdt
                                    End If

                                Case Else
                                    Cmd_Parser = "NO; " & "Cmd " & Var(0) & " = " & Vabr(0)
                            End Select
                            '
                        Case "Reference.Lvdt1", "Reference.F2"

                            ' Feedback 2 force: same clamp and scaling as feedback 1, but without
                            ' the pause after raising the request.
                            enOff = IIf(Vabr(1) = 0, False, True)

                            Dim x1 As Single

                            x1 = Convert.ToSingle(Vabr(0), New CultureInfo("en-US"))
                            x1 = Min(x1, 120)
                            x1 = Max(x1, -120)
                            x1 = 24000 * x1 / 100

                            RaiseEvent ClientsCmd_ForceRef( _
                                Me, _
                                New SendEventArgsClsSrvCmd( _
                                    enOff, _
                                    ClsHwCom.en_CMD_DEVICE_SELECTION.Lvdt0, _
                                    x1, _
                                    Vabr(1)))

                            Cmd_Parser = "OK; " & "Cmd " & Var(0) & " = " & Var(1)

                        Case "Reference.Lvdt1.Type", "Reference.F2.Type"

                            Dim strLvdt As String
                            Dim _F1Scal As stc_Frm_Var_Scal
                            Dim inTypeForI, inTypeForV, inTypeForX As en_Frm_var_type
                            ' Same per-board table as feedback 1, with F2_Scale as the parameter
                            ' name.
                            Select Case _vCom.BoardType
                                Case ClsHwCom.enBoardType.Obe10
                                    strLvdt = "F2_Scale"
                                    inTypeForI = en_Frm_var_type.SEL_TYPE_USER_I
                                    inTypeForV = en_Frm_var_type.SEL_TYPE_USER_V
                                    inTypeForX = en_Frm_var_type.SEL_TYPE_0_10V
                                Case ClsHwCom.enBoardType.Obe5, ClsHwCom.enBoardType.Edm, ClsHwCom.enBoardType.Obe50
                                    strLvdt = "F2_Scale"
                                    inTypeForI = en_Frm_var_type.SEL_TYPE_USER_I
                                    inTypeForV = en_Frm_var_type.SEL_TYPE_USER_V
                                    inTypeForX = en_Frm_var_type.SEL_TYPE_0_10V
                                Case Else
                                    strLvdt = "_"
                                    inTypeForI = en_Frm_var_type.SEL_TYPE_USER_I
                                    inTypeForV = en_Frm_var_type.SEL_TYPE_USER_V
                                    inTypeForX = en_Frm_var_type.SEL_TYPE_0_10V
                            End Select

                            ' Same read-modify-write of the structure, then one of the three
                            ' InType values.
                            Dim SEACSP As New SendEventArgsClsSrvPrm(_ctlPar, strLvdt)
                            RaiseEvent ValueParam(Me, SEACSP)
                            _F1Scal = SEACSP.Obj
                            Select Case Vabr(0)
                                Case "I"
                                    _F1Scal.InType = inTypeForI
                                    SEACSP.Obj = _F1Scal
                                    RaiseEvent ValueParamSet(Me, SEACSP)

                                    If SEACSP.Res Then
                                        Cmd_Parser = "OK; " & "Cmd " & Var(0) & " = " & Var(1)
                                    Else
                                        Cmd_Parser = "NO; " & "Cmd.Type" & " : " & "Internal = " & strLvdt
                                    End If

                                Case "V"
                                    _F1Scal.InType = inTypeForV
                                    SEACSP.Obj = _F1Scal
                                    RaiseEvent ValueParamSet(Me, SEACSP)

                                    If SEACSP.Res Then
                                        Cmd_Parser = "OK; " & "Cmd " & Var(0) & " = " & Var(1)
                                    Else
                                        Cmd_Parser = "NO; " & "Cmd.Type" & " : " & "Internal = " & strLvdt
                                    End If

                                Case "X"
                                    '' invia il trigger (DO_1) di ingresso come feedback
                                    _F1Scal.InType = inTypeForX
                                    SEACSP.Obj = _F1Scal
                                    RaiseEvent ValueParamSet(Me, SEACSP)

                                    If SEACSP.Res Then
                                        Cmd_Parser = "OK; " & "Cmd " & Var(0) & " = " & Var(1)
                                    Else
                                        Cmd_Parser = "NO; " & "Cmd.Type" & " : " & "Internal = " & strLvdt
                                    End If

                                Case Else
                                    Cmd_Parser = "NO; " & "Cmd " & Var(0) & " = " & Vabr(0)
                            End Select
                            '
                        Case "Reference.SolA"

                            ' Solenoid A: the percentage is clamped to ±120 and scaled with a
                            ' negative sign. Example: "50" gives -12000 and "-120" gives 28800.
                            enOff = IIf(Vabr(1) = 0, False, True)

                            Dim x1 As Single

                            x1 = Convert.ToSingle(Vabr(0), New CultureInfo("en-US"))

                            x1 = Min(x1, 120)
                            x1 = Max(x1, -120)
                            x1 = -24000 * x1 / 100   'il segno "-" è dovuto al collegamento dell'elettrovalvola con la parte negativa

                            ' Only Edm boards look at MxType; every other board forces Cmd0.
                            Select Case _vCom.BoardType
                                Case ClsHwCom.enBoardType.Edm
                                    Dim SEACSP As New SendEventArgsClsSrvPrm(_ctlPar, "MxType")
                                    RaiseEvent ValueParam(Me, SEACSP)

                                    ' With MxType 2, Mx is driven with CLng(-x1), so "50" becomes
                                    ' +12000 there and the sign is undone. My is sent with False,
                                    ' which turns it off. Any other MxType drives Mx with the
                                    ' negative value, -12000.
                                    Select Case CInt(SEACSP.Obj)
                                        Case 2
                                            '' MxType Type doubleBacysimmetric
                                            RaiseEvent ClientsCmd_ForceRef(Me, New SendEventArgsClsSrvCmd(enOff, ClsHwCom.en_CMD_DEVICE_SELECTION.Mx, CLng(-x1), Vabr(1)))
                                            RaiseEvent ClientsCmd_ForceRef(Me, New SendEventArgsClsSrvCmd(False, ClsHwCom.en_CMD_DEVICE_SELECTION.My, CLng(-x1), Vabr(1)))
                                        Case Else
                                            '' default
                                            RaiseEvent ClientsCmd_ForceRef(Me, New SendEventArgsClsSrvCmd(enOff, ClsHwCom.en_CMD_DEVICE_SELECTION.Mx, CLng(x1), Vabr(1)))
                                    End Select

                                Case Else

                                    ' Non-Edm boards force Cmd0 with the negated value rounded to
                                    ' a whole number.
                                    RaiseEvent ClientsCmd_ForceRef(Me, New SendEventArgsClsSrvCmd(enOff, ClsHwCom.en_CMD_DEVICE_SELECTION.Cmd0, CLng(x1), Vabr(1)))

                            End Select
                            Cmd_Parser = "OK; " & "Cmd " & Var(0) & " = " & Var(1)

                        Case "Reference.SolA.Mode"

                            Dim SEACSP As New SendEventArgsClsSrvPrm(_ctlPar, "Loop")
                            RaiseEvent ValueParam(Me, SEACSP)
                            Dim ii As Long = SEACSP.Obj

                            Select Case Vabr(0)


                                Case "V"
                                    ii = en_Loop_Mode.LOOP_VCOMMAND ''' PAR_Loop=0 (LOOP_VCOMMAND)
                                    SEACSP.Obj = ii
                                    RaiseEvent ValueParamSet(Me, SEACSP)
                                    If SEACSP.Res Then
                                        Cmd_Parser = "OK; " & "Cmd " & Var(0) & " = " & Var(1)
                                    Else
                                        ' Failure echoes the same text as success; only the prefix
                                        ' differs.
                                        Cmd_Parser = "NO; " & "Cmd " & Var(0) & " = " & Var(1)
                                    End If

                                Case "I"
                                    ii = en_Loop_Mode.LOOP_ICOMMAND ''' PAR_Loop=1 (LOOP_ICOMMAND)
                                    SEACSP.Obj = ii
                                    RaiseEvent ValueParamSet(Me, SEACSP)
                                    If SEACSP.Res Then
                                        Cmd_Parser = "OK; " & "Cmd " & Var(0) & " = " & Var(1)
                                    Else
                                        Cmd_Parser = "NO; " & "Cmd " & Var(0) & " = " & Var(1)
                                    End If

                                Case "X"
                                    ii = 0
                                    SEACSP.Obj = ii
                                    RaiseEvent ValueParamSet(Me, SEACSP)
                                    If SEACSP.Res Then
                                        Cmd_Parser = "OK; " & "Cmd " & Var(0) & " = " & Var(1)
                                    Else
                                        Cmd_Parser = "NO; " & "Cmd " & Var(0) & " = " & Var(1)
                                    End If

                                Case Else
                                    Cmd_Parser = "NO; " & "Cmd " & Var(0) & " = " & Vabr(0)
                            End Select
                            '
                        Case "Reference.SolB"

                            ' Solenoid B uses the positive scale: "50" gives 12000 and "-30" gives
                            ' -7200.
                            enOff = IIf(Vabr(1) = 0, False, True)

                            Dim x1 As Single

                            x1 = Convert.ToSingle(Vabr(0), New CultureInfo("en-US"))

                            x1 = Min(x1, 120)
                            x1 = Max(x1, -120)
                            x1 = 24000 * x1 / 100


                            Select Case _vCom.BoardType
                                Case ClsHwCom.enBoardType.Edm
                                    Dim SEACSP As New SendEventArgsClsSrvPrm(_ctlPar, "MxType")
                                    RaiseEvent ValueParam(Me, SEACSP)
                                    ' Mirror of solenoid A: with MxType 2, Mx is turned off and My
                                    ' is driven with x1. Any other MxType drives Mx with x1.
                                    Select Case CInt(SEACSP.Obj)
                                        Case 2
                                            '' MxType Type doubleBacysimmetric
                                            RaiseEvent ClientsCmd_ForceRef(Me, New SendEventArgsClsSrvCmd(False, ClsHwCom.en_CMD_DEVICE_SELECTION.Mx, CLng(x1), Vabr(1)))
                                            RaiseEvent ClientsCmd_ForceRef(Me, New SendEventArgsClsSrvCmd(enOff, ClsHwCom.en_CMD_DEVICE_SELECTION.My, CLng(x1), Vabr(1)))
                                        Case Else
                                            '' default
                                            RaiseEvent ClientsCmd_ForceRef(Me, New SendEventArgsClsSrvCmd(enOff, ClsHwCom.en_CMD_DEVICE_SELECTION.Mx, CLng(x1), Vabr(1)))
                                    End Select
                                Case Else

                                    ' Non-Edm boards force Cmd0 with the positive value, so on
                                    ' those boards A and B drive the same selection with opposite
                                    ' signs.
                                    RaiseEvent ClientsCmd_ForceRef(Me, New SendEventArgsClsSrvCmd(enOff, ClsHwCom.en_CMD_DEVICE_SELECTION.Cmd0, CLng(x1), Vabr(1)))

                            End Select
                            Cmd_Parser = "OK; " & "Cmd " & Var(0) & " = " & Var(1)

                        Case "Reference.SolB.Mode"

                            ' Writes the same Loop parameter as solenoid A's Mode, so whichever
                            ' Mode command came last sets the loop for both.
                            Dim SEACSP As New SendEventArgsClsSrvPrm(_ctlPar, "Loop")
                            RaiseEvent ValueParam(Me, SEACSP)
                            Dim ii As Long = SEACSP.Obj
                            Select Case Vabr(0)


                                Case "V"
                                    ii = en_Loop_Mode.LOOP_VCOMMAND ''' PAR_Loop=0 (LOOP_VCOMMAND)
                                    SEACSP.Obj = ii
                                    RaiseEvent ValueParamSet(Me, SEACSP)
                                    If SEACSP.Res Then
                                        Cmd_Parser = "OK; " & "Cmd " & Var(0) & " = " & Var(1)
                                    Else
                                        Cmd_Parser = "NO; " & "Cmd " & Var(0) & " = " & Var(1)
                                    End If

                                Case "I"
                                    ii = en_Loop_Mode.LOOP_ICOMMAND ''' PAR_Loop=1 (LOOP_ICOMMAND)
                                    SEACSP.Obj = ii
                                    RaiseEvent ValueParamSet(Me, SEACSP)
                                    If SEACSP.Res Then
                                        Cmd_Parser = "OK; " & "Cmd " & Var(0) & " = " & Var(1)
                                    Else
                                        Cmd_Parser = "NO; " & "Cmd " & Var(0) & " = " & Var(1)
                                    End If

                                Case "X"
                                    ii = 0
                                    SEACSP.Obj = ii
                                    RaiseEvent ValueParamSet(Me, SEACSP)
                                    If SEACSP.Res Then
                                        Cmd_Parser = "OK; " & "Cmd " & Var(0) & " = " & Var(1)
                                    Else
                                        Cmd_Parser = "NO; " & "Cmd " & Var(0) & " = " & Var(1)
                                    End If

                                Case Else
                                    Cmd_Parser = "NO; " & "Cmd " & Var(0) & " = " & Vabr(0)
                            End Select
                        Case Else
                            ' Any CMD target not listed above gets this reply.
                            Cmd_Parser = "NO; " & "Cmd not valid"
                    End Select

                ' Var(0) names the channel and Var(1) is split into six readings, Vals(0) to
                ' Vals(5). Each branch computes an offset and coefficient pair and writes it to
                ' two parameters named Var(0) plus a suffix. A Try inside each branch turns
                ' conversion or index errors into a "Calc Calib" NO reply.
                Case "SET_CALIBRATION"
                    '
                    ReDim Sub_Cmd(-1)
                    Cmd_ParserSub(ss(1), Sub_Cmd)

                    ReDim Var(-1)
                    Cmd_ParserVar(Sub_Cmd(0), Var)

                    ReDim Vals(-1)
                    Cmd_ParserVals(Var(1), Vals)
                    Select Case Var(0)
                        Case "CH0_V", _
                             "CH1_V", _
                             "CH2_V", _
                             "CH3_V"
                            Try
                                ' Vals holds strings, so this subtraction converts them to Double
                                ' through the Visual Basic runtime using the current culture,
                                ' unlike the branches that parse with en-US.
                                dVal = Vals(3) - Vals(5)
                                If enOff Then
                                    ' Intercept of the line through (Vals(2), Vals(3)) and
                                    ' (Vals(4), Vals(5)). Example: points (10, 24000) and (0, 100)
                                    ' give (100*10 - 0*24000) / (10 - 0) = 100.
                                    Moff = (Vals(5) * Vals(2) - Vals(4) * Vals(3)) / (Vals(2) - Vals(4))
                                Else
                                    Moff = Vals(5) / 8
                                End If

                                ' Reading span over a 10 unit step scaled to 24000 counts. With
                                ' the example above, dVal = 23900 and Mcoeff = (10/10) *
                                ' (24000/23900) * 1000 ≈ 1004.18. Equal readings give Infinity
                                ' rather than an exception, so the values are still written.
                                Mcoeff = ((Vals(2) - Vals(4)) / 10) * (24000 / dVal) * 1000

                                ' The names are the channel plus lower-case suffixes, e.g. CH0_V
                                ' becomes CH0_Voff and CH0_Vcoeff. Both writes happen even if the
                                ' first one fails.
                                Dim SEACSP1 As New SendEventArgsClsSrvPrm(_ctlPar, Var(0) & "off")
                                SEACSP1.Obj = Moff
                                RaiseEvent ValueParamSet(Me, SEACSP1)
                                Dim SEACSP2 As New SendEventArgsClsSrvPrm(_ctlPar, Var(0) & "coeff")
                                SEACSP2.Obj = Mcoeff
                                RaiseEvent ValueParamSet(Me, SEACSP2)

                                ' The OK reply needs both writes to report success.
                                If SEACSP1.Res And SEACSP2.Res Then
                                    Cmd_Parser = "OK; " & "Calc Calib; " & Var(0) & " = " & Var(1)
                                Else
                                    Cmd_Parser = "NO; " & "Calc Write; " & Var(0) & " = " & Var(1)
                                End If
                            Catch ex As Exception
                                Cmd_Parser = "NO; " & "Calc Calib; " & Var(0)
                            End Try

                        Case "CH0_I", _
                             "CH1_I", _
                             "CH2_I", _
                             "CH3_I"
                            Try
                                ' Current channels parse all six readings with en-US, so a missing
                                ' or malformed Vals(0) or Vals(1) also fails the calibration even
                                ' though only ar(2) to ar(5) enter the formulas.
                                Dim cfit As New CultureInfo("en-US")
                                Dim ar(5) As Single
                                ar(0) = Convert.ToSingle(Vals(0), cfit)
                                ar(1) = Convert.ToSingle(Vals(1), cfit)
                                ar(2) = Convert.ToSingle(Vals(2), cfit)
                                ar(3) = Convert.ToSingle(Vals(3), cfit)
                                ar(4) = Convert.ToSingle(Vals(4), cfit)
                                ar(5) = Convert.ToSingle(Vals(5), cfit)
                                dVal = ar(3) - ar(5)
                                If enOff Then
                                    Moff = (ar(5) * ar(2) - ar(4) * ar(3)) / (ar(2) - ar(4))
                                Else
                                    Moff = ar(5) / 8
                                End If
                                ' Current channels divide the step by 20 instead of 10. Example:
                                ' ar(2) = 20, ar(4) = 0, ar(3) = 24000, ar(5) = 0 give Moff = 0
                                ' and Mcoeff = (20/20) * (24000/24000) * 1000 = 1000.
                                Mcoeff = ((ar(2) - ar(4)) / 20) * (24000 / dVal) * 1000

                                Dim SEACSP1 As New SendEventArgsClsSrvPrm(_ctlPar, Var(0) & "off")
                                SEACSP1.Obj = Moff
                                RaiseEvent ValueParamSet(Me, SEACSP1)
                                Dim SEACSP2 As New SendEventArgsClsSrvPrm(_ctlPar, Var(0) & "coeff")
                                SEACSP2.Obj = Mcoeff
                                RaiseEvent ValueParamSet(Me, SEACSP2)

                                If SEACSP1.Res And SEACSP2.Res Then
                                    ' The reply appends the computed pair as On= and Cn=,
                                    ' formatted by the current culture.
                                    Cmd_Parser = "OK; " & "Calc Calib; " & Var(0) & " = " & Var(1) & " -> On=" & Moff & " Cn=" & Mcoeff
                                Else
                                    Cmd_Parser = "NO; " & "Calc Write; " & Var(0) & " = " & Var(1) & " -> On=" & Moff & " Cn=" & Mcoeff
                                End If
                            Catch ex As Exception
                                Cmd_Parser = "NO; " & "Calc Calib; " & Var(0)
                            End Try

                        ' Same formula as the CH voltage channels, but the suffixes are
                        ' capitalized: R1_V writes R1_VOff and R1_VCoeff.
                        Case "R1_V", _
                             "Cref0V"

                            Try
                                dVal = Vals(3) - Vals(5)
                                If enOff Then
                                    Moff = (Vals(5) * Vals(2) - Vals(4) * Vals(3)) / (Vals(2) - Vals(4))
                                Else
                                    Moff = Vals(5) / 8
                                End If
                                Mcoeff = ((Vals(2) - Vals(4)) / 10) * (24000 / dVal) * 1000

                                Dim SEACSP1 As New SendEventArgsClsSrvPrm(_ctlPar, Var(0) & "Off")
                                SEACSP1.Obj = Moff
                                RaiseEvent ValueParamSet(Me, SEACSP1)
                                Dim SEACSP2 As New SendEventArgsClsSrvPrm(_ctlPar, Var(0) & "Coeff")
                                SEACSP2.Obj = Mcoeff
                                RaiseEvent ValueParamSet(Me, SEACSP2)

                                If SEACSP1.Res And SEACSP2.Res Then
                                    Cmd_Parser = "OK; " & "Calc Calib; " & Var(0) & " = " & Var(1)
                                Else
                                    Cmd_Parser = "NO; " & "Calc Write; " & Var(0) & " = " & Var(1)
                                End If

                            Catch ex As Exception
                                Cmd_Parser = "NO; " & "Calc Calib; " & Var(0)
                            End Try

                        ' Same as the CH current channels, en-US parsing and a step of 20, with
                        ' the capitalized Off and Coeff suffixes.
                        Case "R1_I", _
                             "Cref0I"
                            Try
                                Dim cfit As New CultureInfo("en-US")
                                Dim ar(5) As Single
                                ar(0) = Convert.ToSingle(Vals(0), cfit)
                                ar(1) = Convert.ToSingle(Vals(1), cfit)
                                ar(2) = Convert.ToSingle(Vals(2), cfit)
                                ar(3) = Convert.ToSingle(Vals(3), cfit)
                                ar(4) = Convert.ToSingle(Vals(4), cfit)
                                ar(5) = Convert.ToSingle(Vals(5), cfit)
                                dVal = ar(3) - ar(5)
                                If enOff Then
                                    Moff = (ar(5) * ar(2) - ar(4) * ar(3)) / (ar(2) - ar(4))
                                Else
                                    Moff = ar(5) / 8
                                End If
                                Mcoeff = ((ar(2) - ar(4)) / 20) * (24000 / dVal) * 1000

                                Dim SEACSP1 As New SendEventArgsClsSrvPrm(_ctlPar, Var(0) & "Off")
                                SEACSP1.Obj = Moff
                                RaiseEvent ValueParamSet(Me, SEACSP1)
                                Dim SEACSP2 As New SendEventArgsClsSrvPrm(_ctlPar, Var(0) & "Coeff")
                                SEACSP2.Obj = Mcoeff
                                RaiseEvent ValueParamSet(Me, SEACSP2)

                                If SEACSP1.Res And SEACSP2.Res Then
                                    Cmd_Parser = "OK; " & "Calc Calib; " & Var(0) & " = " & Var(1) & " -> On=" & Moff & " Cn=" & Mcoeff
                                Else
                                    Cmd_Parser = "NO; " & "Calc Write; " & Var(0) & " = " & Var(1) & " -> On=" & Moff & " Cn=" & Mcoeff
                                End If
                            Catch ex As Exception
                                Cmd_Parser = "NO; " & "Calc Calib; " & Var(0)
                            End Try

                        ' Voltage formula with a step of 10, as for R1_V, written to
                        ' R2_VOff/R2_VCoeff or Cref1VOff/Cref1VCoeff.
                        Case "R2_V", _
                             "Cref1V"
                            Try
                                dVal = Vals(3) - Vals(5)
                                If enOff Then
                                    Moff = (Vals(5) * Vals(2) - Vals(4) * Vals(3)) / (Vals(2) - Vals(4))
                                Else
                                    Moff = Vals(5) / 8
                                End If
                                Mcoeff = ((Vals(2) - Vals(4)) / 10) * (24000 / dVal) * 1000

                                Dim SEACSP1 As New SendEventArgsClsSrvPrm(_ctlPar, Var(0) & "Off")
                                SEACSP1.Obj = Moff
                                RaiseEvent ValueParamSet(Me, SEACSP1)
                                Dim SEACSP2 As New SendEventArgsClsSrvPrm(_ctlPar, Var(0) & "Coeff")
                                SEACSP2.Obj = Mcoeff
                                RaiseEvent ValueParamSet(Me, SEACSP2)

                                If SEACSP1.Res And SEACSP2.Res Then
                                    Cmd_Parser = "OK; " & "Calc Calib; " & Var(0) & " = " & Var(1)
                                Else
                                    Cmd_Parser = "NO; " & "Calc Write; " & Var(0) & " = " & Var(1)
                                End If
                            Catch ex As Exception
                                Cmd_Parser = "NO; " & "Calc Calib; " & Var(0)
                            End Try

                        ' Current formula with a step of 20, but the readings are converted by the
                        ' runtime with the current culture instead of en-US parsing.
                        Case "R2_I", _
                             "Cref1I"
                            Try
                                dVal = Vals(3) - Vals(5)
                                If enOff Then
                                    Moff = (Vals(5) * Vals(2) - Vals(4) * Vals(3)) / (Vals(2) - Vals(4))
                                Else
                                    Moff = Vals(5) / 8
                                End If
                                Mcoeff = ((Vals(2) - Vals(4)) / 20) * (24000 / dVal) * 1000

                                Dim SEACSP1 As New SendEventArgsClsSrvPrm(_ctlPar, Var(0) & "Off")
                                SEACSP1.Obj = Moff
                                RaiseEvent ValueParamSet(Me, SEACSP1)
                                Dim SEACSP2 As New SendEventArgsClsSrvPrm(_ctlPar, Var(0) & "Coeff")
                                SEACSP2.Obj = Mcoeff
                                RaiseEvent ValueParamSet(Me, SEACSP2)

                                If SEACSP1.Res And SEACSP2.Res Then
                                    Cmd_Parser = "OK; " & "Calc Calib; " & Var(0) & " = " & Var(1)
                                Else
                                    Cmd_Parser = "NO; " & "Calc Write; " & Var(0) & " = " & Var(1)
                                End If
                            Catch ex As Exception
                                Cmd_Parser = "NO; " & "Calc Calib; " & Var(0)
                            End Try

                        ' Fits three points with LeastSquares. The x values are Vals(4), Vals(0)
                        ' and Vals(2), and the y values are Vals(5), Vals(1) and Vals(3). m(0)
                        ' serves as the divisor for the coefficient and m(1) as the offset.
                        Case "F1_V", _
                             "Lvdt0V"
                            Try
                                Dim ar1(2), ar2(2) As Single
                                ar1(0) = Vals(4)
                                ar1(1) = Vals(0)
                                ar1(2) = Vals(2)
                                ar2(0) = Vals(5)
                                ar2(1) = Vals(1)
                                ar2(2) = Vals(3)

                                Dim m() As Single = LeastSquares(ar1, ar2)
                                ' Example: m(0) = 2400 gives Mcoeff = 2400000 / 2400 = 1000. m(0)
                                ' = 0 gives Infinity, not an exception.
                                Mcoeff = 2400000 / m(0)
                                If enOff Then
                                    Moff = m(1)
                                Else
                                    Moff = m(1) / 8
                                End If

                                Dim SEACSP1 As New SendEventArgsClsSrvPrm(_ctlPar, Var(0) & "Off")
                                SEACSP1.Obj = Moff
                                RaiseEvent ValueParamSet(Me, SEACSP1)
                                Dim SEACSP2 As New SendEventArgsClsSrvPrm(_ctlPar, Var(0) & "Coeff")
                                SEACSP2.Obj = Mcoeff
                                RaiseEvent ValueParamSet(Me, SEACSP2)

                                If SEACSP1.Res And SEACSP2.Res Then
                                    Cmd_Parser = "OK; " & "Calc Calib; " & Var(0) & " = " & Var(1)
                                Else
                                    Cmd_Parser = "NO; " & "Calc Write; " & Var(0) & " = " & Var(1)
                                End If
                            Catch ex As Exception
                                Cmd_Parser = "NO; " & "Calc Calib; " & Var(0)
                            End Try

                        ' Same fit as F1_V, with the points taken in order (Vals(0), Vals(1)),
                        ' (Vals(2), Vals(3)), (Vals(4), Vals(5)). The numerator is 1200000, half
                        ' of the voltage case, so m(0) = 1200 gives 1000.
                        Case "F1_I", _
                             "Lvdt0I"
                            Try
                                Dim ar1(2), ar2(2) As Single
                                ar1(0) = Vals(0)
                                ar1(1) = Vals(2)
                                ar1(2) = Vals(4)
                                ar2(0) = Vals(1)
                                ar2(1) = Vals(3)
                                ar2(2) = Vals(5)

                                Dim m() As Single = LeastSquares(ar1, ar2)
                                Mcoeff = 1200000 / m(0)
                                If enOff Then
                                    Moff = m(1)
                                Else
                                    Moff = m(1) / 8
                                End If

                                Dim SEACSP1 As New SendEventArgsClsSrvPrm(_ctlPar, Var(0) & "Off")
                                SEACSP1.Obj = Moff
                                RaiseEvent ValueParamSet(Me, SEACSP1)
                                Dim SEACSP2 As New SendEventArgsClsSrvPrm(_ctlPar, Var(0) & "Coeff")
                                SEACSP2.Obj = Mcoeff
                                RaiseEvent ValueParamSet(Me, SEACSP2)

                                If SEACSP1.Res And SEACSP2.Res Then
                                    Cmd_Parser = "OK; " & "Calc Calib; " & Var(0) & " = " & Var(1)
                                Else
                                    Cmd_Parser = "NO; " & "Calc Write; " & Var(0) & " = " & Var(1)
                                End If
                            Catch ex As Exception
                                Cmd_Parser = "NO; " & "Calc Calib; " & Var(0)
                            End Try

                        ' Voltage fit with numerator 2400000, written to an "Off" name and a
                        ' lower-case "coeff" name, e.g. F2_VOff and F2_Vcoeff.
                        Case "F2_V", _
                             "Lvdt1V"
                            Try
                                Dim ar1(2), ar2(2) As Single
                                ar1(0) = Vals(0)
                                ar1(1) = Vals(2)
                                ar1(2) = Vals(4)
                                ar2(0) = Vals(1)
                                ar2(1) = Vals(3)
                                ar2(2) = Vals(5)

                                Dim m() As Single = LeastSquares(ar1, ar2)
                                Mcoeff = 2400000 / m(0)
                                If enOff Then
                                    Moff = m(1)
                                Else
                                    Moff = m(1) / 8
                                End If

                                Dim SEACSP1 As New SendEventArgsClsSrvPrm(_ctlPar, Var(0) & "Off")
                                SEACSP1.Obj = Moff
                                RaiseEvent ValueParamSet(Me, SEACSP1)
                                Dim SEACSP2 As New SendEventArgsClsSrvPrm(_ctlPar, Var(0) & "coeff")
                                SEACSP2.Obj = Mcoeff
                                RaiseEvent ValueParamSet(Me, SEACSP2)

                                If SEACSP1.Res And SEACSP2.Res Then
                                    Cmd_Parser = "OK; " & "Calc Calib; " & Var(0) & " = " & Var(1)
                                Else
                                    Cmd_Parser = "NO; " & "Calc Write; " & Var(0) & " = " & Var(1)
                                End If
                            Catch ex As Exception
                                Cmd_Parser = "NO; " & "Calc Calib; " & Var(0)
                            End Try

                        ' Current fit with numerator 1200000, same suffix spelling as F2_V.
                        Case "F2_I", _
                             "Lvdt1I"
                            Try
                                Dim ar1(2), ar2(2) As Single
                                ar1(0) = Vals(0)
                                ar1(1) = Vals(2)
                                ar1(2) = Vals(4)
                                ar2(0) = Vals(1)
                                ar2(1) = Vals(3)
                                ar2(2) = Vals(5)

                                Dim m() As Single = LeastSquares(ar1, ar2)
                                Mcoeff = 1200000 / m(0)
                                If enOff Then
                                    Moff = m(1)
                                Else
                                    Moff = m(1) / 8
                                End If

                                Dim SEACSP1 As New SendEventArgsClsSrvPrm(_ctlPar, Var(0) & "Off")
                                SEACSP1.Obj = Moff
                                RaiseEvent ValueParamSet(Me, SEACSP1)
                                Dim SEACSP2 As New SendEventArgsClsSrvPrm(_ctlPar, Var(0) & "coeff")
                                SEACSP2.Obj = Mcoeff
                                RaiseEvent ValueParamSet(Me, SEACSP2)

                                If SEACSP1.Res And SEACSP2.Res Then
                                    Cmd_Parser = "OK; " & "Calc Calib; " & Var(0) & " = " & Var(1)
                                Else
                                    Cmd_Parser = "NO; " & "Calc Write; " & Var(0) & " = " & Var(1)
                                End If
                            Catch ex As Exception
                                Cmd_Parser = "NO; " & "Calc Calib; " & Var(0)
                            End Try

                        ' Corrects the stored values rather than replacing them. The current
                        ' offset and sensitivity are read first, then adjusted from the readings.
                        ' Obe5 uses the "coef" suffix and factor 2868; other boards use "coeff"
                        ' and 2730.5833.
                        Case "M1_V", "OM0V"
                            Try
                                Dim p1, p2 As String
                                Dim coef As Single
                                p1 = Var(0) & "Off"
                                If _vCom.BoardType = ClsHwCom.enBoardType.Obe5 Then
                                    p2 = Var(0) & "coef"
                                    coef = 2868
                                Else
                                    p2 = Var(0) & "coeff"
                                    coef = 2730.5833
                                End If

                                Dim SEACSP1 As New SendEventArgsClsSrvPrm(_ctlPar, p1)
                                RaiseEvent ValueParam(Me, SEACSP1)
                                ' Obj is converted to Long here, so a stored fractional offset is
                                ' rounded before the correction.
                                Dim Offset As Long = SEACSP1.Obj

                                Dim SEACSP2 As New SendEventArgsClsSrvPrm(_ctlPar, p2)
                                RaiseEvent ValueParam(Me, SEACSP2)
                                Dim sens As Long = SEACSP2.Obj

                                dVal = Vals(3) - Vals(5)
                                ' Example: Offset 100, coef 2868 and Vals(5) - Vals(4) = 0.01 give
                                ' Moff = 100 - 28.68 = 71.32.
                                Moff = Offset - coef * (Vals(5) - Vals(4))

                                ' The sensitivity is scaled by the ratio of the two spans.
                                ' Example: Vals(2) - Vals(4) = 10, dVal = 10.2 and sens = 1000
                                ' give ≈ 980.39.
                                Mcoeff = ((Vals(2) - Vals(4)) / dVal) * sens


                                Dim SEACSP11 As New SendEventArgsClsSrvPrm(_ctlPar, p1)
                                SEACSP11.Obj = Moff
                                RaiseEvent ValueParamSet(Me, SEACSP11)
                                Dim SEACSP22 As New SendEventArgsClsSrvPrm(_ctlPar, p2)
                                SEACSP22.Obj = Mcoeff
                                RaiseEvent ValueParamSet(Me, SEACSP22)

                                If SEACSP11.Res And SEACSP22.Res Then
                                    Cmd_Parser = "OK; " & "Calc Calib; " & Var(0) & " = " & Var(1)
                                Else
                                    Cmd_Parser = "NO; " & "Calc Write; " & Var(0) & " = " & Var(1)
                                End If
                            Catch ex As Exception
                                Cmd_Parser = "NO; " & "Calc Calib; " & Var(0)
                            End Try

                        Case "M2_V", "OM1V"
                            Try
                                Dim p1, p2 As String
                                p1 = Var(0) & "Off"
                                p2 = Var(0) & "coeff"

                                Dim SEACSP1 As New SendEventArgsClsSrvPrm(_ctlPar, p1)
                                RaiseEvent ValueParam(Me, SEACSP1)
                                Dim Offset As Long = SEACSP1.Obj

                                Dim SEACSP2 As New SendEventArgsClsSrvPrm(_ctlPar, p2)
                                RaiseEvent ValueParam(Me, SEACSP2)
                                Dim sens As Long = SEACSP2.Obj

                                dVal = Vals(3) - Vals(5)
                                ' 32767 / 12 ≈ 2730.58, the same factor the other boards use in
                                ' M1_V. Here it is written as a division, so this branch does not
                                ' depend on board type.
                                Moff = Offset - 32767 * (Vals(5) - Vals(4)) / 12
                                Mcoeff = ((Vals(2) - Vals(4)) / dVal) * sens

                                Dim SEACSP11 As New SendEventArgsClsSrvPrm(_ctlPar, p1)
                                SEACSP11.Obj = Moff
                                RaiseEvent ValueParamSet(Me, SEACSP11)
                                Dim SEACSP22 As New SendEventArgsClsSrvPrm(_ctlPar, p2)
                                SEACSP22.Obj = Mcoeff
                                RaiseEvent ValueParamSet(Me, SEACSP22)

                                If SEACSP11.Res And SEACSP22.Res Then
                                    Cmd_Parser = "OK; " & "Calc Calib; " & Var(0) & " = " & Var(1)
                                Else
                                    Cmd_Parser = "NO; " & "Calc Write; " & Var(0) & " = " & Var(1)
                                End If
                            Catch ex As Exception
                                Cmd_Parser = "NO; " & "Calc Calib; " & Var(0)
                            End Try

                        ' Same correction as M1_V, with the lower-case "off" suffix. Obe5 and Edm
                        ' use 2868 and other boards 2730.5833.
                        Case "M_V"
                            Try
                                Dim p1, p2 As String
                                Dim coef As Single
                                p1 = Var(0) & "off"
                                p2 = Var(0) & "coeff"
                                Select Case _vCom.BoardType
                                    Case ClsHwCom.enBoardType.Obe5, ClsHwCom.enBoardType.Edm
                                        coef = 2868
                                    Case Else
                                        coef = 2730.5833
                                End Select

                                Dim SEACSP1 As New SendEventArgsClsSrvPrm(_ctlPar, p1)
                                RaiseEvent ValueParam(Me, SEACSP1)
                                Dim Offset As Long = SEACSP1.Obj

                                Dim SEACSP2 As New SendEventArgsClsSrvPrm(_ctlPar, p2)
                                RaiseEvent ValueParam(Me, SEACSP2)
                                Dim sens As Long = SEACSP2.Obj

                                dVal = Vals(3) - Vals(5)
                                Moff = Offset - coef * (Vals(5) - Vals(4))
                                Mcoeff = ((Vals(2) - Vals(4)) / dVal) * sens

                                Dim SEACSP11 As New SendEventArgsClsSrvPrm(_ctlPar, p1)
                                SEACSP11.Obj = Moff
                                RaiseEvent ValueParamSet(Me, SEACSP11)
                                Dim SEACSP22 As New SendEventArgsClsSrvPrm(_ctlPar, p2)
                                SEACSP22.Obj = Mcoeff
                                RaiseEvent ValueParamSet(Me, SEACSP22)

                                If SEACSP11.Res And SEACSP22.Res Then
                                    Cmd_Parser = "OK; " & "Calc Calib; " & Var(0) & " = " & Var(1)
                                Else
                                    Cmd_Parser = "NO; " & "Calc Write; " & Var(0) & " = " & Var(1)
                                End If
                            Catch ex As Exception
                                Cmd_Parser = "NO; " & "Calc Calib; " & Var(0)
                            End Try

                        ' Current version of the monitor correction. Obe5 uses "coef" and 3585,
                        ' other boards "coeff" and 2730.5833; the readings are parsed with en-US.
                        Case "M1_I", "OM0I"
                            Try
                                Dim p1, p2 As String
                                Dim coef As Single
                                p1 = Var(0) & "Off"
                                If _vCom.BoardType = ClsHwCom.enBoardType.Obe5 Then
                                    p2 = Var(0) & "coef"
                                    coef = 3585
                                Else
                                    p2 = Var(0) & "coeff"
                                    coef = 2730.5833
                                End If

                                Dim SEACSP1 As New SendEventArgsClsSrvPrm(_ctlPar, p1)
                                RaiseEvent ValueParam(Me, SEACSP1)
                                Dim Offset As Long = SEACSP1.Obj

                                Dim SEACSP2 As New SendEventArgsClsSrvPrm(_ctlPar, p2)
                                RaiseEvent ValueParam(Me, SEACSP2)
                                Dim sens As Long = SEACSP2.Obj


                                Dim cfit As New CultureInfo("en-US")
                                Dim ar(5) As Single
                                ar(0) = Convert.ToSingle(Vals(0), cfit)
                                ar(1) = Convert.ToSingle(Vals(1), cfit)
                                ar(2) = Convert.ToSingle(Vals(2), cfit)
                                ar(3) = Convert.ToSingle(Vals(3), cfit)
                                ar(4) = Convert.ToSingle(Vals(4), cfit)
                                ar(5) = Convert.ToSingle(Vals(5), cfit)

                                ' Here the span comes from ar(5) - ar(1), unlike the voltage
                                ' branches that use Vals(3) - Vals(5).
                                dVal = ar(5) - ar(1)

                                ' Example: Offset 0, coef 3585, ar(0) - ar(1) = 0.1 and (ar(4) -
                                ' ar(0)) / (ar(5) - ar(1)) = 1 give Moff = 358.5. Mcoeff then
                                ' equals sens times that same ratio.
                                Moff = Offset + coef * (ar(0) - ar(1)) * ((ar(4) - ar(0)) / (ar(5) - ar(1)))

                                Mcoeff = ((ar(4) - ar(0)) / dVal) * sens

                                Dim SEACSP11 As New SendEventArgsClsSrvPrm(_ctlPar, p1)
                                SEACSP11.Obj = Moff
                                RaiseEvent ValueParamSet(Me, SEACSP11)
                                Dim SEACSP22 As New SendEventArgsClsSrvPrm(_ctlPar, p2)
                                SEACSP22.Obj = Mcoeff
                                RaiseEvent ValueParamSet(Me, SEACSP22)

                                If SEACSP11.Res And SEACSP22.Res Then
                                    Cmd_Parser = "OK; " & "Calc Calib; " & Var(0) & " = " & Var(1) & " -> On=" & Moff & " Cn=" & Mcoeff
                                Else
                                    Cmd_Parser = "NO; " & "Calc Write; " & Var(0) & " = " & Var(1) & " -> On=" & Moff & " Cn=" & Mcoeff
                                End If
                            Catch ex As Exception
                                Cmd_Parser = "NO; " & "Calc Calib; " & Var(0)
                            End Try

                        Case "M2_I", "OM1I"
                            Try
                                Dim p1, p2 As String
                                p1 = Var(0) & "Off"
                                p2 = Var(0) & "coeff"

                                Dim SEACSP1 As New SendEventArgsClsSrvPrm(_ctlPar, p1)
                                RaiseEvent ValueParam(Me, SEACSP1)
                                Dim Offset As Long = SEACSP1.Obj

                                Dim SEACSP2 As New SendEventArgsClsSrvPrm(_ctlPar, p2)
                                RaiseEvent ValueParam(Me, SEACSP2)
                                Dim sens As Long = SEACSP2.Obj

                                Dim cfit As New CultureInfo("en-US")
                                Dim ar(5) As Single
                                ar(0) = Convert.ToSingle(Vals(0), cfit)
                                ar(1) = Convert.ToSingle(Vals(1), cfit)
                                ar(2) = Convert.ToSingle(Vals(2), cfit)
                                ar(3) = Convert.ToSingle(Vals(3), cfit)
                                ar(4) = Convert.ToSingle(Vals(4), cfit)
                                ar(5) = Convert.ToSingle(Vals(5), cfit)

                                dVal = ar(5) - ar(1)
                                ' Same formula as M1_I with a fixed Double factor, so board type
                                ' does not matter here.
                                Moff = Offset + (ar(0) - ar(1)) * 2730.5833333333335 * ((ar(4) - ar(0)) * 1.0 / (ar(5) - ar(1)) * 1.0)
                                Mcoeff = ((ar(4) - ar(0)) / dVal) * sens

                                Dim SEACSP11 As New SendEventArgsClsSrvPrm(_ctlPar, p1)
                                SEACSP11.Obj = Moff
                                RaiseEvent ValueParamSet(Me, SEACSP11)
                                Dim SEACSP22 As New SendEventArgsClsSrvPrm(_ctlPar, p2)
                                SEACSP22.Obj = Mcoeff
                                RaiseEvent ValueParamSet(Me, SEACSP22)

                                If SEACSP11.Res And SEACSP22.Res Then
                                    Cmd_Parser = "OK; " & "Calc Calib; " & Var(0) & " = " & Var(1)
                                Else
                                    Cmd_Parser = "NO; " & "Calc Write; " & Var(0) & " = " & Var(1)
                                End If
                            Catch ex As Exception
                                Cmd_Parser = "NO; " & "Calc Calib; " & Var(0)
                            End Try

                        Case "M_I"
                            Try
                                Dim p1, p2 As String
                                Dim coef As Single
                                p1 = Var(0) & "off"
                                p2 = Var(0) & "coeff"
                                Select Case _vCom.BoardType
                                    Case ClsHwCom.enBoardType.Obe5, ClsHwCom.enBoardType.Edm
                                        coef = 3585
                                    Case Else
                                        coef = 2730.5833
                                End Select

                                Dim SEACSP1 As New SendEventArgsClsSrvPrm(_ctlPar, p1)
                                RaiseEvent ValueParam(Me, SEACSP1)
                                Dim Offset As Long = SEACSP1.Obj

                                Dim SEACSP2 As New SendEventArgsClsSrvPrm(_ctlPar, p2)
                                RaiseEvent ValueParam(Me, SEACSP2)
                                Dim sens As Long = SEACSP2.Obj

                                ' Same formula as M1_I, with board-dependent factor 3585 or
                                ' 2730.5833. The readings are converted by the runtime with the
                                ' current culture.
                                dVal = Vals(5) - Vals(1)
                                Moff = Offset + (Vals(0) - Vals(1)) * coef * ((Vals(4) - Vals(0)) / (Vals(5) - Vals(1)))
                                Mcoeff = ((Vals(4) - Vals(0)) / dVal) * sens

                                Dim SEACSP11 As New SendEventArgsClsSrvPrm(_ctlPar, p1)
                                SEACSP11.Obj = Moff
                                RaiseEvent ValueParamSet(Me, SEACSP11)
                                Dim SEACSP22 As New SendEventArgsClsSrvPrm(_ctlPar, p2)
                                SEACSP22.Obj = Mcoeff
                                RaiseEvent ValueParamSet(Me, SEACSP22)

                                If SEACSP11.Res And SEACSP22.Res Then
                                    Cmd_Parser = "OK; " & "Calc Calib; " & Var(0) & " = " & Var(1)
                                Else
                                    Cmd_Parser = "NO; " & "Calc Write; " & Var(0) & " = " & Var(1)
                                End If
                            Catch ex As Exception
                                Cmd_Parser = "NO; " & "Calc Calib; " & Var(0)
                            End Try

                        ' Three-point fit whose numerator depends on board. Obe10, Edm and Obe50
                        ' use 4800000, while Obe5 and any other board use 6000000.
                        Case "CA_V", _
                             "Cfbk0V", _
                             "CB_V", _
                             "Cfbk1V"
                            '' OVCAL1 --> CA_V
                            '' OVCAL2 --> CB_V
                            Try
                                Dim ar1(2), ar2(2) As Single
                                ar1(0) = Vals(0)
                                ar1(1) = Vals(2)
                                ar1(2) = Vals(4)
                                ar2(0) = Vals(1)
                                ar2(1) = Vals(3)
                                ar2(2) = Vals(5)

                                Dim m() As Single = LeastSquares(ar1, ar2)
                                ' Example: m(0) = 4800 gives 1000 on Obe10 and 1250 on Obe5.
                                Select Case _vCom.BoardType
                                    Case ClsHwCom.enBoardType.Obe10
                                        Mcoeff = 4800000 / m(0)
                                    Case ClsHwCom.enBoardType.Obe5
                                        Mcoeff = 6000000 / m(0)
                                    Case ClsHwCom.enBoardType.Edm, ClsHwCom.enBoardType.Obe50
                                        Mcoeff = 4800000 / m(0)
                                    Case Else
                                        Mcoeff = 6000000 / m(0)
                                End Select

                                If enOff Then
                                    Moff = m(1)
                                Else
                                    Moff = m(1) / 8
                                End If

                                Dim p2 As String

                                ' The offset name always takes "Off"; only the coefficient suffix
                                ' changes with the board, "coef" on Obe5 and "coeff" elsewhere.
                                Dim SEACSP1 As New SendEventArgsClsSrvPrm(_ctlPar, Var(0) & "Off")
                                SEACSP1.Obj = Moff
                                RaiseEvent ValueParamSet(Me, SEACSP1)
                                If _vCom.BoardType = ClsHwCom.enBoardType.Obe5 Then
                                    p2 = Var(0) & "coef"
                                Else
                                    p2 = Var(0) & "coeff"
                                End If
                                Dim SEACSP2 As New SendEventArgsClsSrvPrm(_ctlPar, p2)
                                SEACSP2.Obj = Mcoeff
                                RaiseEvent ValueParamSet(Me, SEACSP2)

                                If SEACSP1.Res And SEACSP2.Res Then
                                    Cmd_Parser = "OK; " & "Calc Calib; " & Var(0) & " = " & Var(1)
                                Else
                                    Cmd_Parser = "NO; " & "Calc Write; " & Var(0) & " = " & Var(1)
                                End If
                            Catch ex As Exception
                                Cmd_Parser = "NO; " & "Calc Calib; " & Var(0)
                            End Try


                        ' Same fit with numerator 4800, written to "off" and "coef" names. A
                        ' negative first x and a negative first y are each raised to 0
                        ' independently before fitting.
                        Case "C1_V", _
                             "C2_V"
                            Try
                                Dim ar1(2), ar2(2) As Single
                                ar1(0) = Vals(0)
                                ar1(1) = Vals(2)
                                ar1(2) = Vals(4)
                                ar2(0) = Vals(1)
                                ar2(1) = Vals(3)
                                ar2(2) = Vals(5)

                                ' Example: a first point (-0.2, 35) becomes (0, 35); (0.1, -3)
                                ' becomes (0.1, 0).
                                If ar1(0) < 0 Then ar1(0) = 0
                                If ar2(0) < 0 Then ar2(0) = 0

                                Dim m() As Single = LeastSquares(ar1, ar2)
                                ' Example: m(0) = 4.8 gives Mcoeff = 1000.
                                Mcoeff = 4800 / m(0)
                                If enOff Then
                                    Moff = m(1)
                                Else
                                    Moff = m(1) / 8
                                End If

                                Dim SEACSP1 As New SendEventArgsClsSrvPrm(_ctlPar, Var(0) & "off")
                                SEACSP1.Obj = Moff
                                RaiseEvent ValueParamSet(Me, SEACSP1)
                                Dim SEACSP2 As New SendEventArgsClsSrvPrm(_ctlPar, Var(0) & "coef")
                                SEACSP2.Obj = Mcoeff
                                RaiseEvent ValueParamSet(Me, SEACSP2)

                                If SEACSP1.Res And SEACSP2.Res Then
                                    Cmd_Parser = "OK; " & "Calc Calib; " & Var(0) & " = " & Var(1)
                                Else
                                    Cmd_Parser = "NO; " & "Calc Write; " & Var(0) & " = " & Var(1)
                                End If
                            Catch ex As Exception
                                Cmd_Parser = "NO; " & "Calc Calib; " & Var(0)

                            End Try

                        Case Else
                            ' Unlisted channel names answer with X and write nothing.
                            Cmd_Parser = "NO; " & "Calc Calib; " & Var(0) & " = X"
                    End Select
                    '
                Case "SET_APPLICATION_OFF"
                    ' Same Sub_Cmd/Var/Vals split as SET_CALIBRATION, but the work is delegated to
                    ' helpers that build the reply themselves.
                    ReDim Sub_Cmd(-1)
                    Cmd_ParserSub(ss(1), Sub_Cmd)

                    ReDim Var(-1)
                    Cmd_ParserVar(Sub_Cmd(0), Var)

                    ReDim Vals(-1)
                    Cmd_ParserVals(Var(1), Vals)
                    Select Case Var(0)

                        Case "F1", "F2"
                            ' F1 and F2 pass the suffixes "_HWCal" and "_Scale", which the helper
                            ' combines with the name in Var.
                            Cmd_Parser = Impl_Set_Application_off("_HWCal", "_Scale", Var, Vals)
                        Case "Lvdt0", "Lvdt1"
                            If _vCom.BoardType = ClsHwCom.enBoardType.Edm Then
                                ' On Edm both Lvdt0 and Lvdt1 use the fixed names F1_HwCal and
                                ' C.F1_Scale; other boards pass the suffixes "HWCal" and "Scal".
                                Cmd_Parser = SetEDMFeedbackOffset("F1_HwCal", "C.F1_Scale", Var, Vals)
                            Else
                                Cmd_Parser = Impl_Set_Application_off("HWCal", "Scal", Var, Vals)
                            End If
                        Case "R1_maxP"
                        Case "R1_maxN"
                        Case "R2_maxP"
                        Case "R2_maxN"
                            Cmd_Parser = "NO; Set_Application_off; " & Var(0) & " = X"

                        Case Else
                            Cmd_Parser = "NO; Set_Application_off; " & Var(0) & " = X"
                    End Select
                    '
                Case "SET_APPLICATION_KCOEF"
                    ' Multiplies the coefficient stored in a scaling structure by a factor taken
                    ' from Vals(0), which is parsed with en-US.
                    ReDim Sub_Cmd(-1)
                    Cmd_ParserSub(ss(1), Sub_Cmd)

                    ReDim Var(-1)
                    Cmd_ParserVar(Sub_Cmd(0), Var)

                    ReDim Vals(-1)
                    Cmd_ParserVals(Var(1), Vals)
                    Select Case Var(0)

                        Case "F1", "F2"
                            Try
                                Dim cfit As New CultureInfo("en-US")
                                Dim ar(0) As Single
                                ar(0) = Convert.ToSingle(Vals(0), cfit)

                                Dim p As Single = ar(0)
                                Dim p1 As String = Var(0) & "_Scale"

                                Dim SEACSP1 As New SendEventArgsClsSrvPrm(_ctlPar, p1)
                                RaiseEvent ValueParam(Me, SEACSP1)
                                Dim cs As stc_Frm_Var_Scal = SEACSP1.Obj
                                ' Example: coeff 1000 with factor "1.05" becomes 1050. A second
                                ' identical command compounds to 1102.5, so the command is not
                                ' idempotent.
                                cs.coeff *= p
                                SEACSP1.Obj = cs
                                RaiseEvent ValueParamSet(Me, SEACSP1)

                                If SEACSP1.Res Then
                                    ' The reply includes the new coefficient formatted by the
                                    ' current culture.
                                    Cmd_Parser = "OK; " & "Set_Application_kCoef; " & Var(0) & " = " & Var(1) & "; " & cs.coeff.ToString
                                Else
                                    Cmd_Parser = "NO; " & "Set_Application_kCoef ERR WRITE; " & Var(0) & " = " & Var(1) & "; " & cs.coeff.ToString
                                End If

                            Catch ex As Exception
                                Cmd_Parser = "NO; " & "Set_Application_kCoef " & Var(0) & " = " & Var(1)
                            End Try

                        Case "Lvdt0", "Lvdt1"
                            Try
                                Dim cfit As New CultureInfo("en-US")
                                Dim ar(0) As Single
                                ar(0) = Convert.ToSingle(Vals(0), cfit)

                                Dim p As Single = ar(0)
                                Dim p1 As String = Var(0) & "Scal"
                                ' On Edm, Lvdt0 edits C.F1_Scale. Lvdt1, and Lvdt0 on other
                                ' boards, use the name plus "Scal", e.g. Lvdt1Scal.
                                If _vCom.BoardType = ClsHwCom.enBoardType.Edm AndAlso Var(0) = "Lvdt0" Then
                                    p1 = "C.F1_Scale"
                                End If

                                Dim SEACSP1 As New SendEventArgsClsSrvPrm(_ctlPar, p1)
                                RaiseEvent ValueParam(Me, SEACSP1)
                                Dim cs As stc_Frm_Var_Scal = SEACSP1.Obj
                                cs.coeff *= p
                                SEACSP1.Obj = cs
                                RaiseEvent ValueParamSet(Me, SEACSP1)

                                If SEACSP1.Res Then
                                    Cmd_Parser = "OK; " & "Set_Application_kCoef; " & Var(0) & " = " & Var(1) & "; " & cs.coeff.ToString
                                Else
                                    Cmd_Parser = "NO; " & "Set_Application_kCoef ERR WRITE; " & Var(0) & " = " & Var(1) & "; " & cs.coeff.ToString
                                End If

                            Catch ex As Exception
                                Cmd_Parser = "NO; " & "Set_Application_kCoef; " & Var(0) & " = " & Var(1)
                            End Try

                        Case "R1_maxP"

                        Case "R1_maxN"

                        Case "R2_maxP"

                        Case "R2_maxN"
                            ' Names that are neither listed above nor handled get the X reply.
                            Cmd_Parser = "NO; " & "Set_Application_kCoef; " & Var(0) & " = X"

                        Case Else
                            Cmd_Parser = "NO; " & "Set_Application_kCoef; " & Var(0) & " = X"
                    End Select

                    '
                Case "PARAM_WRITE"
                    '
                    ReDim Sub_Cmd(-1)
                    Cmd_ParserSub(ss(1), Sub_Cmd)

                    ReDim Var(-1)
                    Cmd_ParserVar(Sub_Cmd(0), Var)

                    ' Each store name selects one en_Store value for ClientsBoardParEEWrite. The
                    ' OK reply is sent without checking any result from the handlers.
                    Select Case Var(0)
                        Case "USER"
                            RaiseEvent ClientsBoardParEEWrite(Me, New SendEventArgsClsSrv(ClsHwCom.en_Store.enSTORE_USER))
                            Cmd_Parser = "OK; PARAM_WRITE : " & Var(0)
                        Case "FACTORY"
                            RaiseEvent ClientsBoardParEEWrite(Me, New SendEventArgsClsSrv(ClsHwCom.en_Store.enSTORE_FACTORY))
                            Cmd_Parser = "OK; PARAM_WRITE : " & Var(0)
                        Case "CALIB"
                            RaiseEvent ClientsBoardParEEWrite(Me, New SendEventArgsClsSrv(ClsHwCom.en_Store.enSTORE_CALIB))
                            Cmd_Parser = "OK; PARAM_WRITE : " & Var(0)
                        Case "ALL"
                            RaiseEvent ClientsBoardParEEWrite(Me, New SendEventArgsClsSrv(ClsHwCom.en_Store.enSTORE_ALL))
                            Cmd_Parser = "OK; PARAM_WRITE : " & Var(0)
                        Case Else
                            Cmd_Parser = "NO; PARAM_WRITE : " & Var(0) & " = " & "FAILED !"
                    End Select

                Case "PARAM_READ"
                    ReDim Sub_Cmd(-1)
                    Cmd_ParserSub(ss(1), Sub_Cmd)

                    ReDim Var(-1)
                    Cmd_ParserVar(Sub_Cmd(0), Var)

                    ' The four store names are only acknowledged; no event is raised for this
                    ' command.
                    Select Case Var(0)
                        Case "USER"
                            Cmd_Parser = "OK; PARAM_READ : " & Var(0)
                        Case "FACTORY"
                            Cmd_Parser = "OK; PARAM_READ : " & Var(0)
                        Case "CALIB"
                            Cmd_Parser = "OK; PARAM_READ : " & Var(0)
                        Case "ALL"
                            Cmd_Parser = "OK; PARAM_READ : " & Var(0)
                        Case Else
                            Cmd_Parser = "NO; PARAM_READ : " & Var(0) & " = " & "FAILED !"
                    End Select

                ' Unlike most commands, the argument text goes straight into Var without the
                ' Sub_Cmd level. Var(0) is the parameter group and Var(1) the file path.
                Case "PARAM_LOAD"
                    '
                    ReDim Var(-1)
                    Cmd_ParserVar(ss(1), Var)
                    Dim TypePar As String
                    TypePar = Var(0)

                    Select Case TypePar

                        Case "CONFIG", "CALIB", "ALL"
                            Select Case TypePar
                                Case "CONFIG"
                                    ' CONFIG and CALIB each set one of the two loader flags and
                                    ' ALL sets both. The surrounding double quotes are removed
                                    ' from the path for the event, but the reply echoes it as
                                    ' received.
                                    Dim sea As New SendEventArgsClsSrv(ClsHwCom.en_Store.enSTORE_ALL, Var(1).Trim(""""), False, True)
                                    RaiseEvent ClientsParameterFileLoad(Me, sea)
                                    ' Res maps to three replies: OK, FILENOTCOMPATIBLE as "Not
                                    ' Compatible", and any other result as "Not Found".
                                    Select Case sea.Res
                                        Case SendEventArgsClsSrv.enResult.OK
                                            Cmd_Parser = "OK; " & "PARAM_LOAD : " & Var(0) & " From " & Var(1)
                                        Case SendEventArgsClsSrv.enResult.FILENOTCOMPATIBLE
                                            Cmd_Parser = "NO; " & "PARAM_LOAD : " & Var(0) & " From " & Var(1) & " Not Compatible"
                                        Case Else
                                            Cmd_Parser = "NO; " & "PARAM_LOAD : " & Var(0) & " From " & Var(1) & " Not Found"
                                    End Select
                                Case "CALIB"
                                    Dim sea As New SendEventArgsClsSrv(ClsHwCom.en_Store.enSTORE_ALL, Var(1).Trim(""""), True, False)
                                    RaiseEvent ClientsParameterFileLoad(Me, sea)
                                    Select Case sea.Res
                                        Case SendEventArgsClsSrv.enResult.OK
                                            Cmd_Parser = "OK; " & "PARAM_LOAD : " & Var(0) & " From " & Var(1)
                                        Case SendEventArgsClsSrv.enResult.FILENOTCOMPATIBLE
                                            Cmd_Parser = "NO; " & "PARAM_LOAD : " & Var(0) & " From " & Var(1) & " Not Compatible"
                                        Case Else
                                            Cmd_Parser = "NO; " & "PARAM_LOAD : " & Var(0) & " From " & Var(1) & " Not Found"
                                    End Select
                                Case Else
                                    Dim sea As New SendEventArgsClsSrv(ClsHwCom.en_Store.enSTORE_ALL, Var(1).Trim(""""), True, True)
                                    RaiseEvent ClientsParameterFileLoad(Me, sea)
                                    Select Case sea.Res
                                        Case SendEventArgsClsSrv.enResult.OK
                                            Cmd_Parser = "OK; " & "PARAM_LOAD : " & Var(0) & " From " & Var(1)
                                        Case SendEventArgsClsSrv.enResult.FILENOTCOMPATIBLE
                                            Cmd_Parser = "NO; " & "PARAM_LOAD : " & Var(0) & " From " & Var(1) & " Not Compatible"
                                        Case Else
                                            Cmd_Parser = "NO; " & "PARAM_LOAD : " & Var(0) & " From " & Var(1) & " Not Found"
                                    End Select
                            End Select

                        Case Else
                            Cmd_Parser = "NO; " & "PARAM_LOAD : " & Var(0) & " = FAILED !"

                    End Select

                ' Only ALL raises ClientsParameterFileSave; CONFIG and CALIB are refused with a NO
                ' reply that still echoes the target.
                Case "PARAM_SAVE"

                    ReDim Var(-1)
                    Cmd_ParserVar(ss(1), Var)
                    Dim TypePar As String
                    TypePar = Var(0)

                    Select Case TypePar
                        Case "CONFIG", "CALIB"
                            Cmd_Parser = "NO;? " & "PARAM_SAVE : " & Var(0) & " To " & Var(1)
                        Case "ALL"
                            Dim sea As New SendEventArgsClsSrv(ClsHwCom.en_Store.enSTORE_ALL, Var(1).Trim(""""))
                            RaiseEvent ClientsParameterFileSave(Me, sea)
                            ' Any result other than OK is reported as "File Not Made".
                            Select Case sea.Res
                                Case SendEventArgsClsSrv.enResult.OK
                                    Cmd_Parser = "OK; " & "PARAM_SAVE : " & Var(0) & " To " & Var(1)
                                Case Else
                                    Cmd_Parser = "NO; " & "PARAM_SAVE : " & Var(0) & " To " & Var(1) & " File Not Made"
                            End Select

                        Case Else
                            Cmd_Parser = "NO; " & "PARAM_SAVE : " & Var(0) & " = " & "FAILED !"
                    End Select

                ' Same pattern as PARAM_SAVE: only ALL raises ClientsParameterPrint, with the
                ' quotes stripped from the target.
                Case "PARAM_PRINT"

                    ReDim Var(-1)
                    Cmd_ParserVar(ss(1), Var)
                    Dim TypePar As String
                    TypePar = Var(0)

                    Select Case TypePar
                        Case "CONFIG", "CALIB"
                            Cmd_Parser = "NO; " & "PARAM_PRINT : " & Var(0) & " To " & Var(1)

                        Case "ALL"
                            Dim sea As New SendEventArgsClsSrv(ClsHwCom.en_Store.enSTORE_ALL, Var(1).Trim(""""))
                            RaiseEvent ClientsParameterPrint(Me, sea)
                            ' Any result other than OK is reported as "Print Not Made".
                            Select Case sea.Res
                                Case SendEventArgsClsSrv.enResult.OK
                                    Cmd_Parser = "OK; " & "PARAM_PRINT : " & Var(0) & " To " & Var(1)
                                Case Else
                                    Cmd_Parser = "NO; " & "PARAM_PRINT : " & Var(0) & " To " & Var(1) & " Print Not Made"
                            End Select

                        Case Else
                            Cmd_Parser = "NO; " & "PARAM_PRINT :  OK " & Var(0) & " = " & "FAILED !"
                    End Select


                ' Var comes directly from ss(1); Var(0) is the action and Var(1) the file path.
                Case "PROG_UPDATE"
                    '
                    ReDim Var(-1)
                    Cmd_ParserVar(ss(1), Var)
                    Select Case Var(0)
                        Case "BOOT"
                            ' BOOT is only acknowledged; no event is raised.
                            Cmd_Parser = "OK; " & "PROG_UPDATE : " & Var(0) & " From " & Var(1)
                        Case "PROGRAM"
                            ''avvio aggiornamento software 
                            Dim sea As New SendEventArgsClsSrvPrm(Var(1).Trim(""""))
                            RaiseEvent StartProgram(Me, sea)
                            ' The outcome is read from the class field _EventResult rather than
                            ' from sea, so a StartProgram handler must set that field before
                            ' returning.
                            Select Case _EventResult
                                Case SendEventArgsClsSrv.enResult.OK
                                    Cmd_Parser = "OK; " & "PROG_UPDATE : " & Var(0) & " From " & Var(1)
                                Case Else
                                    Cmd_Parser = "NO; " & "PROG_UPDATE : " & Var(0) & " From " & Var(1) & " ? No Board Connection"
                            End Select
                        Case "STARTING"
                            ' STARTING raises the same event with an empty path; the reply still
                            ' echoes Var(1).
                            RaiseEvent StartProgram(Me, New SendEventArgsClsSrvPrm(""))
                            Select Case _EventResult
                                Case SendEventArgsClsSrv.enResult.OK
                                    Cmd_Parser = "OK; " & "PROG_UPDATE : " & Var(0) & " From " & Var(1)
                                Case Else
                                    Cmd_Parser = "NO; " & "PROG_UPDATE : " & Var(0) & " From " & Var(1) & " ? No Board Connection"
                            End Select
                        Case Else
                            Cmd_Parser = "NO; " & "PROG_UPDATE : " & Var(0) & " = FAILED !"
                    End Select

                    '
                Case "PROG_READ"
                    '
                    ReDim Sub_Cmd(-1)
                    ' PROG_READ uses the Sub_Cmd level before Var. Both recognized actions reply
                    ' OK and echo the target, with no event raised.
                    Cmd_ParserSub(ss(1), Sub_Cmd)

                    ReDim Var(-1)
                    Cmd_ParserVar(Sub_Cmd(0), Var)

                    Select Case Var(0)
                        Case "BOOT"
                            Cmd_Parser = "OK; " & "PROG_READ : " & Var(0) & " To " & Var(1) _
                                & IIf(ss.Length > 2, ":" & ss(1), "")
                        Case "PROGRAM"
                            Cmd_Parser = "OK; " & "PROG_READ : " & Var(0) & " To " & Var(1) _
                                & IIf(ss.Length > 2, ":" & ss(1), "")
                        Case Else
                            ' Unrecognized actions still carry the OK prefix, followed by "FAILED
                            ' !".
                            Cmd_Parser = "OK; " & "PROG_READ : " & Var(0) & " = FAILED !"
                    End Select
                    '
                Case Else
                    '
                    Cmd_Parser = "NO; " & "WRONG COMMAND OR FORMAT"
            End Select

        Catch ex As Exception
            ' Reached by any exception not caught inside a branch. Examples are a (0) index on an
            ' empty split array, text that is not numeric in a numeric comparison, and an
            ' exception thrown by an event handler during RaiseEvent.
            Cmd_Parser = "NO; " & "COMMAND DECODE FAILED !"
        End Try
        ' Appended after the Try, so every reply, including decode failures, ends with CR/LF and
        ' can be read line by line.
        Cmd_Parser &= vbCrLf

        ' Traces the final reply, line end included, with True as the second argument, the
        ' counterpart of the False used for the incoming command.
        FrmMsg.msg_trace(Cmd_Parser, True)
        Cmd_Parser = Cmd_Parser
    End Function

#End Region

End Class
