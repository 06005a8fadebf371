' Shows up to four monitored traces on one line chart, each drawn by a CrlMonitorElm bound to its
' own chart series. In polling mode Tmr_Monitor adds one sample per trace on each tick and can
' also write them to a log. In buffered mode Btn_Start_Click registers the active traces with the
' device through vCom. Tmr_Process then runs a progress bar for the time CalcBufTime estimates,
' and Btn_Read_Click pulls the buffers back and redraws. ListAddTrace must run before any start or
' read, because it stores the vCom those paths use. Y scaling goes through the shared mMax, mMin
' and mStep, and X scaling through nSample, both applied by ApplyTracesScale.
Imports SolneBex.ClsHwCom
Imports IxdeDex.Communication.SOLVETROProtocol
Imports IxdeDex.Communication.SOLVETROProtocol.ClsHwCom_Unit

Public Class CltTraceGph
    ''' <summary>
    ''' Item for the conversion combo box: a position, a DataConversion value and the text shown,
    ''' which ToString returns so the combo box displays Desc.
    ''' </summary>
    Private Class clsSelItem

        Private _idx As Integer
        Private _desc As String
        Private _value As Integer

        Public Sub New(ByVal idx As Integer, ByVal value As Integer, ByVal desc As String)
            _idx = idx
            _value = value
            _desc = desc
        End Sub

        Public Overrides Function ToString() As String
            Return _desc
        End Function

        ''' <summary>
        ''' Exposes the stored position as a String; Cbx_Conversion_ValToIndex converts it back to
        ''' Integer implicitly when it returns it as an index.
        ''' </summary>
        Public Property SelIdx As String
            Get
                Return _idx
            End Get
            Set(ByVal Value As String)
                _idx = Value
            End Set
        End Property

        Public Property SelValue() As Integer
            Get
                Return _value
            End Get
            Set(ByVal Value As Integer)
                _value = Value
            End Set
        End Property

        Public Property Desc() As String
            Get
                Return _desc
            End Get
            Set(ByVal Value As String)
                _desc = Value
            End Set
        End Property

    End Class

#Region "Variables"
    ''' <summary>
    ''' Total trace buffer size; Ctlr_Userlevel_Main_LevelChanged divides it by 4, so basic users
    ''' get 256 samples.
    ''' </summary>
    Private Const TOTALBYTETRACEBUF As Integer = 1024
    ''' <summary>
    ''' Number of chart series and CrlMonitorElm controls built on the first load; _TraceClt index i
    ''' always pairs with series i.
    ''' </summary>
    Private Const NUM_TRACES As Integer = 4

    ''' <summary>
    ''' Rows copied in by ListAddTrace; the conversion handler changes the units of each one, and an
    ''' empty array makes that loop do nothing.
    ''' </summary>
    Private _TraceRow() As Stc_TraceRow
    Private _MonRow() As MonitorSubscription
    ''' <summary>
    ''' One element per chart series, in series order; AppSetting and AppSettingUpdate map element
    ''' ix to AppSet.ISet(ix).
    ''' </summary>
    Private _TraceClt As New List(Of CrlMonitorElm)

    Private TimMonitor As Integer
    ''' <summary>
    ''' True until the log header has been written; Start and Stop close any open log and set it
    ''' back to True, so the next logged tick opens a new recorder with a fresh header.
    ''' </summary>
    Private _LogHeadsToDo As Boolean = True
    Private Logs As Cls_Recorder

    ' Variabili per salvare parametri al cambio di chart
    Private mMax As Double = 5
    ''' <summary>
    ''' Together with mMax and mStep this is the Y-axis state that GetTracesParCalculate fills and
    ''' ApplyTracesScale applies; NaN in any of them leaves that axis property to the chart's
    ''' automatic scaling.
    ''' </summary>
    Private mMin As Double = 0
    Private mStep As Double = 1
    ''' <summary>
    ''' Samples shown on the X axis; Txb_Nsamp clamps it to 8..1000, and in buffered mode it is
    ''' split evenly among the active traces.
    ''' </summary>
    Private nSample As Integer

    ''' <summary>
    ''' Stops a second Load or update_datasource call from adding more series and trace controls;
    ''' later loads only rebuild the conversion list.
    ''' </summary>
    Private FirstTimeLoadDone As Boolean = False
    ''' <summary>
    ''' Set only by ListAddTrace; the timer ticks, Start and Read all call into it.
    ''' </summary>
    Private vCom As ClsHwCom

    Private _show_Alias As Boolean = False


    Private _Boardtype As enBoardType = enBoardType.Unknow
    Private _Boardtype_EDM_Type As enBoardType_Edm_Type = enBoardType_Edm_Type.Unknow
    Private _Boardtype_EDM_Mode As enBoardType_Edm_Mode = enBoardType_Edm_Mode.Unknow
#End Region


#Region "Form Creation"
    Public Sub New()

        InitializeComponent()  ' This call is required by the designer.
    End Sub

    Private ScaleSmapleCounter As Integer

    ''' <summary>
    ''' Lets each trace control redraw its series without a full refresh, then re-derives both axes,
    ''' because the conversion or the read data may have changed the value range.
    ''' </summary>
    Private Sub TracesGphRedraw()

        For Each Mon As CrlMonitorElm In _TraceClt
            Mon.RedrawTraceGraph(False)
        Next
        ApplyTracesScale()
    End Sub


    ''' <summary>
    ''' Re-runs the Load handler, so the conversion choices are rebuilt for the current user level
    ''' while the trace controls are kept.
    ''' </summary>
    Public Sub update_datasource()
        CltTraceGph_Load(Me, Nothing)
    End Sub


    ' Trace creation
    Private Sub CltTraceGph_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Load
        Dim TraceClt As CrlMonitorElm

        Cbx_Conversion.DataSource = Nothing
        Cbx_Conversion.Items.Clear()
        ' Users above level 0 get four conversions; others get two, and for them the Scaled value
        ' is labelled "Percentage".
        If (FrmMain.Instance.Ctlr_Userlevel_Main.UserLevel > 0) Then
            Cbx_Conversion.Items.Add(New clsSelItem(Cbx_Conversion.Items.Count, DataConversion.RAW, "Raw"))
            Cbx_Conversion.Items.Add(New clsSelItem(Cbx_Conversion.Items.Count, DataConversion.Scaled, "Scaled"))
            Cbx_Conversion.Items.Add(New clsSelItem(Cbx_Conversion.Items.Count, DataConversion.Normalized, "Normalized"))
            Cbx_Conversion.Items.Add(New clsSelItem(Cbx_Conversion.Items.Count, DataConversion.ABSOLUTE, "Absolute"))
        Else
            Cbx_Conversion.Items.Add(New clsSelItem(Cbx_Conversion.Items.Count, DataConversion.Scaled, "Percentage"))
            Cbx_Conversion.Items.Add(New clsSelItem(Cbx_Conversion.Items.Count, DataConversion.ABSOLUTE, "Absolute"))

        End If
        ' The items are added directly rather than bound, so the text shown comes from
        ' clsSelItem.ToString, which returns the same Desc.
        Cbx_Conversion.DisplayMember = "Desc"
        Cbx_Conversion.ValueMember = "SelValue"
        Cbx_Conversion.Enabled = True


        If FirstTimeLoadDone = False Then
            ' Each trace control sits at x 348, stacked by its own height: with a height of 50,
            ' trace 0 is at y 110 and trace 1 at y 160.
            For i As Integer = 0 To NUM_TRACES - 1

                Cht_Sample.Series.Add(New DataVisualization.Charting.Series)
                Cht_Sample.Series(i).ChartType = DataVisualization.Charting.SeriesChartType.Line ' Line
                Cht_Sample.Series(i).LegendText = "---"

                TraceClt = New CrlMonitorElm(CrlMonitorElm.LayoutStyles.TRACE, Cht_Sample.Series(i))
                TraceClt.Location = New Point(348, 110 + TraceClt.Height * (i))
                TraceClt.Anchor = AnchorStyles.Top + AnchorStyles.Right
                ' A trace control can ask for a rescale, which clears every series first, or for a
                ' plain chart refresh.
                AddHandler TraceClt.ApplyTraceScale, AddressOf ApplyTracesScale
                AddHandler TraceClt.RefreshGraph, AddressOf RefreshGraph
                Me.Controls.Add(TraceClt)

                _TraceClt.Add(TraceClt)
                TraceClt.BringToFront()
            Next
            FirstTimeLoadDone = True
        End If
        ' Places the seconds label relative to the chart, at 89.5% of its height and 78% of its
        ' width, so it follows the chart size.
        Lbl_Sec.Top = Cht_Sample.Top + Cht_Sample.Height * 0.895
        Lbl_Sec.Left = Cht_Sample.Left + Cht_Sample.Width * 0.78


        ' Manual reading only makes sense in buffered mode, so the Read button follows that check
        ' box.
        Btn_Read.Enabled = Ckb_ReadBuffered.Checked

    End Sub


    ' Clear acquired NeTValve List
    Public Sub ListClear()

        ' ReDim to -1 leaves an empty array, not Nothing, so later loops over it run zero times.
        ReDim _TraceRow(-1)
        For Each TraceClt As CrlMonitorElm In _TraceClt
            TraceClt.ListClear()
        Next
    End Sub

    ' Add Element to acquired Sample List
    Public Sub ListAddTrace(ByRef comm As ClsHwCom, ByVal MonRow() As MonitorSubscription, ParamArray TraceRow() As Stc_TraceRow)

        ' Keeps the communication object and its board and firmware mode for later calls. Both
        ' arrays are then resized to the caller's lengths and copied element by element, before
        ' every trace control receives them.
        vCom = comm
        _Boardtype = vCom.BoardType
        _Boardtype_EDM_Type = vCom.FWmode_EDM_Type
        _Boardtype_EDM_Mode = vCom.FWmode_EDM_Mode

        ReDim _TraceRow(TraceRow.Length - 1)
        Array.Copy(TraceRow, _TraceRow, TraceRow.Length)

        ReDim _MonRow(MonRow.Length - 1)
        Array.Copy(MonRow, _MonRow, MonRow.Length)

        ListUpdateTrace()

    End Sub

    ''' <summary>
    ''' Setting the value pushes it to every trace control, so all traces switch their naming mode
    ''' together.
    ''' </summary>
    Public Property AliasMod() As Boolean
        Get
            Return _show_Alias
        End Get
        Set(ByVal value As Boolean)

            _show_Alias = value

            For Each Trace As CrlMonitorElm In _TraceClt
                If Not IsNothing(Trace) Then
                    Trace.AliasMod = value
                End If
            Next

        End Set
    End Property

    ''' <summary>
    ''' Gives every trace control the same board type and row arrays, so each can pick its own
    ''' trace, and registers it with the main form's monitor.
    ''' </summary>
    Public Sub ListUpdateTrace()

        For Each Trace As CrlMonitorElm In _TraceClt
            Trace.ListAddTrace(_Boardtype, _TraceRow, _MonRow)
            FrmMain.Instance.CrlMonitor.AddControl(Trace)
        Next

    End Sub


#End Region


#Region "Trace Management"


    ''' <summary>
    ''' The buffered branch only collects what the device already gathered; a failed read clears
    ''' Ckb_Cyclic. In the polling branch, when no trace is active the timer is disabled, but this
    ''' tick still runs. With logging on, the first tick writes a header of active monitor names.
    ''' Each later tick writes one row of values, kept in the same order by the same Active filter,
    ''' each followed by " ;".
    ''' </summary>
    Private Sub Tmr_Monitor_Tick(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Tmr_Monitor.Tick

        If Ckb_ReadBuffered.Checked Then
            ' In Ciclic read Buffered Traces, traces must be already added into the referenced Hw Communication Pool the chart only reads the samples
            If vCom.Cmd_GetTrace() = ClsHwCom.en_CommErr.CommOK Then
                ' Add Values to Trace
                For Each Trace As CrlMonitorElm In _TraceClt
                    Trace.AddSamplesToTrace()
                Next
            Else
                Ckb_Cyclic.Checked = False
            End If

        Else
            ' In Ciclic read Samples, samples are acquired into form
            If GetActiveTraces() = 0 Then
                Tmr_Monitor.Enabled = False
            End If

            For Each Trace As CrlMonitorElm In _TraceClt
                Trace.AddSampleToTrace(nSample)
            Next
            ' Add Samples for log
            If Ckb_Logs.Checked Then
                Dim stringa As String = ""
                If _LogHeadsToDo Then
                    For Each Trace As CrlMonitorElm In _TraceClt
                        If Trace.MonRowReq?.Active Then
                            stringa = stringa & Trace.MonRowReq.Mon.Name & " ;"
                        End If
                    Next
                    ' Create trace header
                    Logs = New Cls_Recorder("Trace", "Trace", stringa)
                    _LogHeadsToDo = False
                End If

                stringa = ""
                For Each Trace As CrlMonitorElm In _TraceClt
                    If Trace.MonRowReq?.Active Then
                        stringa = stringa & Trace.GetSampleTraceVal().ToString() & " ;"
                    End If
                Next
                Logs.RegDataOnStorage(stringa)
            End If

        End If
        ' New points can change the data range, so the chart re-derives the axis scale after every
        ' tick.
        Cht_Sample.ChartAreas(0).RecalculateAxesScale()

    End Sub

    Private Sub Ckb_Cyclic_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Ckb_Cyclic.CheckedChanged

    End Sub

    ''' <summary>
    ''' A non-numeric entry makes CInt throw, and a zero or negative interval is refused by the
    ''' timer. Both go to debug output and leave the interval unchanged.
    ''' </summary>
    Private Sub TB_Time_TextChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles Txb_Time.TextChanged

        Try
            TimMonitor = CInt(Txb_Time.Text)
            Tmr_Monitor.Interval = TimMonitor
        Catch ex As Exception
            Debug.WriteLine(ex.Message)
        End Try


    End Sub

    ''' <summary>
    ''' Empty text is ignored. A number is clamped and written back: "5" becomes 8 and "2500"
    ''' becomes 1000, then the axes are rescaled. Other text is reverted with Undo.
    ''' </summary>
    Private Sub Txb_Nsamp_TextLeave(ByVal sender As Object, ByVal e As System.EventArgs) Handles Txb_Nsamp.Leave, Txb_Nsamp.Validating
        Try
            If Txb_Nsamp.Text = "" Then
                Exit Sub
            End If
            If IsNumeric(Txb_Nsamp.Text) Then
                nSample = CInt(Txb_Nsamp.Text)
                If nSample <= 8 Then nSample = 8
                If nSample > 1000 Then nSample = 1000
                Txb_Nsamp.Text = nSample
                ApplyTracesScale()
            Else
                Txb_Nsamp.Undo()
            End If
        Catch ex As Exception

        End Try
    End Sub

    ''' <summary>
    ''' Enter applies the sample count at once, with the same checks as leaving the box.
    ''' </summary>
    Private Sub Txb_Nsamp_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles Txb_Nsamp.KeyDown
        If e.KeyValue = Keys.Enter Then
            Txb_Nsamp_TextLeave(sender, e)

        End If
    End Sub

    ''' <summary>
    ''' Counts by the trace rows' Active flag; logging in the polling tick filters on the monitor
    ''' rows instead.
    ''' </summary>
    Private Function GetActiveTraces() As Integer
        Dim activeCount As Integer
        ' Get the number of traces active
        For Each Trace As CrlMonitorElm In _TraceClt
            If Trace.TraceRowReq.Active Then
                activeCount = activeCount + 1
            End If
        Next
        Return activeCount
    End Function

    ''' <summary>
    ''' Fills the shared Y-axis values three ways. Manual scaling, or no active trace, reads the Max
    ''' and Min boxes, and the step is a sixth of the range: 0..6 gives a step of 1. Autoscale with
    ''' exactly one active trace in buffered mode uses that trace's converted sample extremes plus
    ''' 5% padding. Every other case sets all three to NaN, leaving the scale to the chart.
    ''' </summary>
    Private Sub GetTracesParCalculate()
        Dim nActiveTraces As Integer

        Dim sampleMax As Double
        Dim sampleMin As Double
        Dim scalediff As Double

        nActiveTraces = GetActiveTraces()


        ' Get the number of traces active
        If Not (Ckb_Autoscale.Checked) Or (nActiveTraces = 0) Then
            ' IIf evaluates both branches, and the box text is converted implicitly to Double when
            ' it is stored.
            If IsNumeric(Txb_Max.Text) Then mMax = IIf(Txb_Max.Text = "NaN", Single.NaN, Txb_Max.Text)
            If IsNumeric(Txb_Min.Text) Then mMin = IIf(Txb_Min.Text = "NaN", Single.NaN, Txb_Min.Text)
            Try
                If Single.IsNaN(mMax) Or Single.IsNaN(mMin) Then
                    mStep = 0.2

                Else
                    mStep = (mMax - mMin) / 6
                End If
            Catch ex As Exception
                mMin = 0
                mMax = 1 ' Set Generic Scale
                mStep = 0.2
                Txb_Max.Text = mMax
                Txb_Min.Text = mMin
                Exit Sub
            End Try


        ElseIf (nActiveTraces = 1) And Ckb_ReadBuffered.Checked Then

            ' Extremes go through the trace's Units.Val, so they follow the selected conversion.
            ' Converted samples from 10 to 30 give a difference of 20, min 9, max 31 and a step of
            ' Round(22/7, 2) = 3.14.
            sampleMax = 0
            sampleMin = 0
            For Each Trace As CrlMonitorElm In _TraceClt
                If Trace.TraceRowReq.Active Then
                    ' Get Max and Min auto - Works on real trace in memory

                    ' Get max val in Sample - Converted
                    sampleMax = Trace.TraceRowReq.Trace.Units.Val(Trace.TraceRowReq.TraceSamples.Max)

                    ' Get min val in Sample  - Converted
                    sampleMin = Trace.TraceRowReq.Trace.Units.Val(Trace.TraceRowReq.TraceSamples.Min)
                End If

            Next
            scalediff = sampleMax - sampleMin
            ' A flat trace would give a zero range, so all three fall back to NaN and the chart
            ' autoscales.
            If scalediff = 0 Then
                mMax = Single.NaN
                mMin = Single.NaN
                mStep = Single.NaN
            Else
                mMin = sampleMin - (scalediff * 0.05)
                mMax = sampleMax + (scalediff * 0.05)
                mStep = Math.Round((mMax - mMin) / 7, 2)
            End If
        Else
            mMax = Single.NaN
            mMin = Single.NaN
            mStep = Single.NaN
        End If

    End Sub

    Private Sub Btn_Start_Click(ByVal sender As System.Object, ByVal e As EventArgs) Handles Btn_Start.Click
        If Not (FrmMain.Instance.Ctlr_Userlevel_Main.UserLevel = Ctlr_Userlevel.enUI_Level.DEVELOPER) Then
            ' For non-developer users the period picks the mode: under 100 ms reads the device
            ' buffer, 100 ms or more polls with Tmr_Monitor. A period that is not a whole number
            ' stops the start.
            Dim period As Integer
            If Not Integer.TryParse(Txb_Time.Text, period) Then
                MsgBox("Data error, verify parameters", MsgBoxStyle.Critical)
                Exit Sub
            End If
            If (period < 100) Then
                Ckb_ReadBuffered.Checked = True
            Else
                Ckb_ReadBuffered.Checked = False
            End If

        End If
        ' Buffered start: the device list is cleared, and every trace control, active or not, gets
        ' an empty sample array and the same per-trace count. Only active ones are added to the
        ' device, then the trace count and period are sent. With 256 samples and 3 active traces
        ' each gets 85, because 85.33 is rounded when stored as Integer.
        If Ckb_ReadBuffered.Checked Then
            Dim nTraces As Integer = GetActiveTraces()
            Dim traceSamples As Integer

            If nTraces = 0 Then
                MsgBox("No active traces present")
                Exit Sub
            End If

            traceSamples = nSample / nTraces


            vCom.Cmd_TrcClear()
            For Each Trace As CrlMonitorElm In _TraceClt
                Trace.TraceRowReq.TraceSamples = New Single() {}
                Trace.TraceRowReq.Nsample = traceSamples
                If Trace.TraceRowReq.Active Then
                    vCom.Cmd_TrcAdd(Trace.TraceRowReq)
                End If
            Next
            vCom.Cmd_SetTrace(nTraces, CInt(Txb_Time.Text))


            ' The progress bar counts up to the estimated fill time; Tmr_Process_Tick reads the
            ' buffers when it is full.
            Bar_ProcessCmd.Maximum = CalcBufTime()
            Bar_ProcessCmd.Value = 0
            Tmr_Process.Enabled = True

            Ckb_Cyclic.Checked = True

        Else
            ' Polling start: the timer takes the period from the text box, and the axes are
            ' redrawn for the new time labels.
            Tmr_Monitor.Interval = CInt(Txb_Time.Text)
            Tmr_Monitor.Enabled = True
            ApplyTracesScale()

        End If
        ' A log left open by an earlier run is closed, so the next logged tick writes a new
        ' header; on the first run no log exists and the flag skips the close.
        Try
            If Not (_LogHeadsToDo) Then
                Logs.Close()
            End If
            _LogHeadsToDo = True

        Catch ex As Exception

        End Try

    End Sub


    ''' <summary>
    ''' Buffered mode stops through Ckb_Cyclic and polling through the timer; either way an open log
    ''' is closed, as on Start.
    ''' </summary>
    Private Sub Btn_Stop_Click(ByVal sender As System.Object, ByVal e As EventArgs) Handles Btn_Stop.Click
        If Ckb_ReadBuffered.Checked Then
            Ckb_Cyclic.Checked = False
        Else
            Tmr_Monitor.Enabled = False
        End If
        ScaleSmapleCounter = 0
        Try
            If Not (_LogHeadsToDo) Then
                Logs.Close()
            End If
            _LogHeadsToDo = True

        Catch ex As Exception

        End Try

    End Sub


    ''' <summary>
    ''' The first trace control's Nsample tells whether a buffered start has set a count. Index i
    ''' counts only the active traces, in the same order Btn_Start_Click added them with Cmd_TrcAdd,
    ''' so device trace i goes to the i-th active control.
    ''' </summary>
    Private Sub Btn_Read_Click(ByVal sender As System.Object, ByVal e As EventArgs) Handles Btn_Read.Click
        Dim comMsg As en_CommErr

        If _TraceClt(0).TraceRowReq.Nsample <= 0 Then
            MsgBox("No Samples to read", MsgBoxStyle.Critical)
            Exit Sub
        End If
        If GetActiveTraces() <> 0 Then

            comMsg = vCom.Cmd_GetTrace()
            If vCom.Cmd_GetTrace() = en_CommErr.CommOK Then

                Dim i As Integer = 0
                For Each Trace As CrlMonitorElm In _TraceClt
                    If Trace.TraceRowReq.Active Then
                        Trace.TraceRowReq = vCom.Cmd_TrcGet(i)
                        i += 1
                    End If
                Next

                TracesGphRedraw()
            Else
                Debug.WriteLine("Error while reading traces")
                Ckb_Cyclic.Checked = False
            End If
        End If

        Bar_ProcessCmd.Value = 0

    End Sub


    ''' <summary>
    ''' Estimates the buffered fill time in timer units: 256 split among the active traces, times
    ''' the period, plus 30%. With 3 traces and a period of 10, 256/3 stores as 85, times 10 is 850,
    ''' and 850 × 1.3 = 1105. With no active trace it returns the polling interval.
    ''' </summary>
    Private Function CalcBufTime() As Integer

        Dim bufferTime As Integer
        Dim nTraces As Integer

        nTraces = GetActiveTraces()
        If nTraces = 0 Then
            bufferTime = Tmr_Monitor.Interval
        Else
            bufferTime = 256 / nTraces ' Set it to follow new buffer structure
            bufferTime = CInt(bufferTime * CDbl(Txb_Time.Text))
            bufferTime = bufferTime * 1.3 ' Add 30% to be sure data is acquired
        End If

        Return bufferTime

    End Function

    ''' <summary>
    ''' Each tick advances the bar by this timer's interval until the next step would reach the
    ''' maximum; then it fills the bar, stops, reads the buffers and resets. With a maximum of 1105
    ''' and an interval of 100, the read happens on the tick after the value reaches 1100.
    ''' </summary>
    Private Sub Tmr_Process_Tick(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Tmr_Process.Tick
        If Bar_ProcessCmd.Value + Tmr_Process.Interval < Bar_ProcessCmd.Maximum Then
            Bar_ProcessCmd.Value += Tmr_Process.Interval
        Else
            Bar_ProcessCmd.Value = Bar_ProcessCmd.Maximum
            Tmr_Process.Enabled = False
            Btn_Read_Click(sender, e)
            Bar_ProcessCmd.Value = 0

        End If

    End Sub

    ''' <summary>
    ''' Handler for a trace control's RefreshGraph event.
    ''' </summary>
    Private Sub RefreshGraph(ByVal sender As Object, ByVal e As System.EventArgs)
        Cht_Sample.Refresh()

    End Sub

    ''' <summary>
    ''' Handler for a trace control's ApplyTraceScale event: old points are dropped from every
    ''' series before the axes are rebuilt.
    ''' </summary>
    Private Sub ApplyTracesScale(ByVal sender As Object, ByVal e As System.EventArgs)
        TracesSamplesClear()
        ApplyTracesScale()
    End Sub

    Private Sub TracesSamplesClear()

        For Each Trace As CrlMonitorElm In _TraceClt
            Trace.ClearSerie()
        Next

    End Sub

    ''' <summary>
    ''' The Y axis takes the shared values. The X axis gets six grid divisions of nSample and a time
    ''' label about every sixth sample: sample index × timer interval / 1000, in seconds. Buffered
    ''' labels count up from 0. Polling labels end at 0 for the newest sample: with 60 samples and
    ''' 500 ms, the labels run from -30.0 to 0.0 in steps of 5. Each label spans 30 units on either
    ''' side of its position.
    ''' </summary>
    Private Sub ApplyTracesScale()
        Dim chartX As Integer ' Axes X status variable
        Dim scaleX As Double  ' Zoom status variable

        GetTracesParCalculate()

        Cht_Sample.ChartAreas(0).AxisY.Interval = mStep
        Cht_Sample.ChartAreas(0).AxisY.Maximum = mMax
        Cht_Sample.ChartAreas(0).AxisY.Minimum = mMin

        Cht_Sample.ChartAreas(0).AxisX.CustomLabels.Clear()

        scaleX = nSample / 6
        Cht_Sample.ChartAreas(0).AxisX.MajorGrid.Interval = scaleX
        Cht_Sample.ChartAreas(0).AxisX.MinorGrid.Interval = scaleX

        If Ckb_ReadBuffered.Checked Then
            If Not (Double.IsNaN(scaleX)) Then
                ' A sample count under 6 gives a step below 1, so the step is raised to 1 to keep
                ' the loop advancing; the grid interval keeps the unclamped value.
                If scaleX < 1 Then scaleX = 1
                For chartX = 0 To nSample Step CInt(scaleX)
                    If Tmr_Monitor.Interval < 100 Then
                        Cht_Sample.ChartAreas(0).AxisX.CustomLabels.Add(chartX - 30, chartX + 30, Format((chartX * Tmr_Monitor.Interval / 1000), "0.00"))
                    Else
                        Cht_Sample.ChartAreas(0).AxisX.CustomLabels.Add(chartX - 30, chartX + 30, Format((chartX * Tmr_Monitor.Interval / 1000), "0.0"))
                    End If
                Next
            End If
        Else
            If Not (Double.IsNaN(scaleX)) Then
                If scaleX < 1 Then scaleX = 1
                For chartX = 0 To nSample Step CInt(scaleX)
                    If Tmr_Monitor.Interval < 100 Then
                        Cht_Sample.ChartAreas(0).AxisX.CustomLabels.Add(chartX - 30, chartX + 30, Format(((nSample - chartX) * Tmr_Monitor.Interval / 1000), "0.00"))
                    Else
                        Cht_Sample.ChartAreas(0).AxisX.CustomLabels.Add(chartX - 30, chartX + 30, Format(((chartX - nSample) * Tmr_Monitor.Interval / 1000), "0.0"))
                    End If
                Next
            End If
        End If
    End Sub

    ''' <summary>
    ''' Turning autoscale off with an inverted or equal range puts Min one below Max and writes both
    ''' back. The rescale that follows recomputes the step from the boxes as a sixth of the range.
    ''' </summary>
    Private Sub Ckb_Autoscale_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Ckb_Autoscale.CheckedChanged

        If Ckb_Autoscale.Checked = False Then
            If mMax <= mMin Then
                mMin = mMax - 1
                mStep = (mMax - mMin) / 10
                Txb_Min.Text = mMin
                Txb_Max.Text = mMax
            End If
        End If
        ApplyTracesScale()
    End Sub

    ''' <summary>
    ''' Restores the saved settings, clearing the selection first so that the later assignment
    ''' raises SelectedIndexChanged and applies the conversion to the traces. A failure for one
    ''' trace control is only written to debug output and the rest still load. Users at level 0 or
    ''' below are always given Absolute. Autoscale is cleared before it is set, so a stored nonzero
    ''' value raises CheckedChanged and so rescales. The buffered flag is set last.
    ''' </summary>
    Public Sub AppSetting(ByVal AppSet As ClsStoreApp_Trc)

        ' Clear and prepare controls
        Cbx_Conversion.SelectedIndex = -1

        ' Traces settings
        For ix As Integer = 0 To _TraceClt.Count - 1
            Try
                _TraceClt(ix).AppSetting(AppSet.ISet(ix))
            Catch ex As Exception
                Debug.WriteLine(ex.Message)
            End Try

        Next
        Txb_Nsamp.Text = AppSet.Txb_Nsamp
        nSample = AppSet.Txb_Nsamp

        Txb_Time.Text = AppSet.Txb_Time
        Txb_Time_check()


        If (FrmMain.Instance.Ctlr_Userlevel_Main.UserLevel <= 0) Then
            Cbx_Conversion_ValToIndex(DataConversion.ABSOLUTE)
            Cbx_Conversion.SelectedIndex = Cbx_Conversion_ValToIndex(DataConversion.ABSOLUTE)
            ' Set ciclyc to false and true after idle is setted to start in agreement with user
            Ckb_Cyclic.Checked = False
            Ckb_Cyclic.Checked = True

        Else
            Cbx_Conversion.SelectedIndex = Cbx_Conversion_ValToIndex(CType(AppSet.Cbx_Conversion, DataConversion))
            Ckb_Cyclic.Checked = False
            Ckb_Cyclic.Checked = AppSet.Ckb_Cyclic

        End If


        ' A NaN limit is shown as an empty box, which AppSettingUpdate stores back as NaN.
        Txb_Max.Text = IIf(Double.IsNaN(AppSet.Gph_Max), "", AppSet.Gph_Max)
        Txb_Min.Text = IIf(Double.IsNaN(AppSet.Gph_Min), "", AppSet.Gph_Min)

        Ckb_Autoscale.Checked = False
        Ckb_Autoscale.Checked = (AppSet.Ckb_Autoscale <> 0)
        Ckb_ReadBuffered.Checked = AppSet.Ckb_ReadBuffered


    End Sub

    ''' <summary>
    ''' The reverse of AppSetting: it copies the trace controls and form fields into AppSet, with
    ''' the same per-trace debug handling. If the selected item cannot be read, the conversion is
    ''' stored as -1.
    ''' </summary>
    Public Sub AppSettingUpdate(ByVal AppSet As ClsStoreApp_Trc)

        ' Traces settings
        For ix As Integer = 0 To _TraceClt.Count - 1
            Try
                AppSet.ISet(ix) = _TraceClt(ix).AppSettingUpdate()
            Catch ex As Exception
                Debug.WriteLine(ex.Message)
            End Try
        Next

        AppSet.Txb_Nsamp = nSample
        AppSet.Txb_Time = CInt(Txb_Time.Text)
        AppSet.Ckb_Cyclic = Ckb_Cyclic.Checked
        Try
            If Not (Cbx_Conversion.SelectedIndex = -1) Then
                AppSet.Cbx_Conversion = CType(Cbx_Conversion.Items(Cbx_Conversion.SelectedIndex), clsSelItem).SelValue
            End If
        Catch ex As Exception
            AppSet.Cbx_Conversion = -1
        End Try

        AppSet.Ckb_ReadBuffered = Ckb_ReadBuffered.Checked

        ' CInt(True) is -1 in VB, so a checked box is stored as -1; AppSetting treats any nonzero
        ' value as checked.
        AppSet.Ckb_Autoscale = CInt(Ckb_Autoscale.Checked)
        AppSet.Gph_Max = IIf(Txb_Max.Text = "" Or Txb_Max.Text = "NaN", Double.NaN, Txb_Max.Text)
        AppSet.Gph_Min = IIf(Txb_Min.Text = "" Or Txb_Min.Text = "NaN", Double.NaN, Txb_Min.Text)


    End Sub

    ''' <summary>
    ''' Typing a limit always turns autoscale off. If Max is not above Min, a message is shown and
    ''' Max becomes Min + 1 (Min 5 gives Max 6), and no rescale follows on that path.
    ''' </summary>
    Private Sub Txb_Max_TextLeave(ByVal sender As Object, ByVal e As System.EventArgs) Handles Txb_Max.Leave

        Ckb_Autoscale.Checked = False
        If Txb_Max.Text = "" Or Not IsNumeric(Txb_Min.Text) Then Exit Sub
        If IsNumeric(Txb_Max.Text) Then
            If Convert.ToDouble(Txb_Max.Text) <= Convert.ToDouble(Txb_Min.Text) Then
                MsgBox("Data error, verify parameters", MsgBoxStyle.Critical)
                Txb_Max.Text = CDbl(Txb_Min.Text) + 1
                Exit Sub
            End If
            ApplyTracesScale()
        Else

            Exit Sub
        End If
    End Sub

    ''' <summary>
    ''' Mirror of the Max handler: when the range is inverted, Min is set to Max - 1.
    ''' </summary>
    Private Sub Txb_Min_TextLeave(ByVal sender As Object, ByVal e As System.EventArgs) Handles Txb_Min.Leave

        Ckb_Autoscale.Checked = False
        If Txb_Min.Text = "" Or Not IsNumeric(Txb_Max.Text) Then Exit Sub
        If IsNumeric(Txb_Min.Text) Then
            If Convert.ToDouble(Txb_Max.Text) <= Convert.ToDouble(Txb_Min.Text) Then
                MsgBox("Data error, verify parameters", MsgBoxStyle.Critical)
                Txb_Min.Text = CDbl(Txb_Max.Text) - 1
                Exit Sub
            End If

            ApplyTracesScale()
        Else

            Exit Sub
        End If
    End Sub

    ''' <summary>
    ''' Button1 to Button4 choose the Y-axis label format: the default, then one, two or three
    ''' decimals.
    ''' </summary>
    Private Sub Button1_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button1.Click

        Cht_Sample.ChartAreas(0).AxisY.LabelStyle.Format = ""

    End Sub

    Private Sub Button2_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button2.Click

        Cht_Sample.ChartAreas(0).AxisY.LabelStyle.Format = "0.0"

    End Sub

    Private Sub Button3_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button3.Click

        Cht_Sample.ChartAreas(0).AxisY.LabelStyle.Format = "0.00"

    End Sub

    Private Sub Button4_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button4.Click

        Cht_Sample.ChartAreas(0).AxisY.LabelStyle.Format = "0.000"

    End Sub

    ''' <summary>
    ''' The control is taken off the main form while the zoom form shows it at half the screen width
    ''' and 80% of its height. ShowDialog blocks, so the control goes back to the main form only
    ''' after the dialog closes.
    ''' </summary>
    Private Sub Btn_Zoom_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Btn_Zoom.Click

        ' Open trace form
        FrmMain.Instance.Controls.Remove(Me)
        Form_Trace.Width = CInt(Screen.PrimaryScreen.Bounds.Width / 2)
        Form_Trace.Height = CInt(Screen.PrimaryScreen.Bounds.Height * 0.8)
        Form_Trace.Link(Me)
        Form_Trace.ShowDialog()

        FrmMain.Instance.Controls.Add(Me)
        FrmMain.Instance.BringToFront()
        Me.Refresh()

    End Sub

#End Region

#Region "Conversion Handlers"
    ''' <summary>
    ''' The chosen conversion is written to the units of every stored trace row, and the traces are
    ''' redrawn so values and axes follow it.
    ''' </summary>
    Private Sub Cbx_Conversion_SelectedIndexChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles Cbx_Conversion.SelectedIndexChanged

        Dim Sels As clsSelItem

        If Cbx_Conversion.SelectedIndex < 0 Then Exit Sub

        Sels = CType(Cbx_Conversion.Items(Cbx_Conversion.SelectedIndex), clsSelItem)

        If Not (_TraceRow Is Nothing) Then
            For Each row As Stc_TraceRow In _TraceRow
                row.Trace.Units.Conversion = Sels.SelValue
            Next
        End If

        ' Redraw Traces
        TracesGphRedraw()

    End Sub


    ''' <summary>
    ''' Linear search for the item holding a conversion value; -1 when none does. For users who see
    ''' only Percentage and Absolute, Absolute gives 1 and Raw gives -1, which clears the selection.
    ''' </summary>
    Private Function Cbx_Conversion_ValToIndex(ByVal _Val As DataConversion) As Integer
        Dim retIdx As Integer = -1
        For itemIdx As Integer = 0 To Cbx_Conversion.Items.Count - 1
            With (CType(Cbx_Conversion.Items(itemIdx), clsSelItem))
                If .SelValue = _Val Then
                    retIdx = .SelIdx
                    Exit For
                End If
            End With

        Next
        Return retIdx

    End Function


    Private Sub Txb_Time_Leave(ByVal sender As Object, ByVal e As System.EventArgs) Handles Txb_Time.Leave
        Txb_Time_check()
    End Sub


    ''' <summary>
    ''' Only at the DEVELOPER level: an empty or non-numeric period, or one under 100 ms while
    ''' polling, becomes 100. Other levels are left alone because Btn_Start_Click picks the mode
    ''' from the period.
    ''' </summary>
    Private Sub Txb_Time_check()
        Dim myValue As Integer = 0
        If IsNumeric(Txb_Time.Text) Then myValue = CInt(Txb_Time.Text)
        If FrmMain.Instance.Ctlr_Userlevel_Main.UserLevel = Ctlr_Userlevel.enUI_Level.DEVELOPER Then

            If Txb_Time.Text = "" Or Not IsNumeric(Txb_Time.Text) Or ((Not (Ckb_ReadBuffered.Checked)) And (myValue < 100)) Then
                Txb_Time.Text = 100

            End If
        End If
    End Sub

    ''' <summary>
    ''' Switching to buffered mode enables manual reads and stops polling at once; switching back
    ''' disables reads and rechecks the period, since polling needs at least 100 ms.
    ''' </summary>
    Private Sub Ckb_ReadBuffered_CheckedChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles Ckb_ReadBuffered.CheckedChanged

        If (Ckb_ReadBuffered.Checked = True) Then

            Btn_Read.Enabled = True ' No need to poll 
            ' If poll is used and buffered read is checked, go to idle immediatly
            If Tmr_Monitor.Enabled Then Tmr_Monitor.Enabled = False

        Else
            Btn_Read.Enabled = False

            Txb_Time_check()

        End If
    End Sub

#End Region


#Region "USER_LEVEL_MNGT"
    ''' <summary>
    ''' Developers see the sample count, buffered mode and the Read button. USER and USER_OEM get
    ''' them hidden, buffered mode forced and the count text set to 256. Only the text changes;
    ''' nSample keeps its value until Txb_Nsamp is validated or AppSetting runs. Other levels change
    ''' nothing.
    ''' </summary>
    Public Sub Ctlr_Userlevel_Main_LevelChanged(ByVal sender As System.Object, ByVal e As System.EventArgs)
        Select Case (FrmMain.Instance.Ctlr_Userlevel_Main.UserLevel())
            Case Ctlr_Userlevel.enUI_Level.DEVELOPER : Lbl_Nsamp.Visible = True : Txb_Nsamp.Visible = True : Ckb_ReadBuffered.Visible = True
                Btn_Read.Visible = True

            Case Ctlr_Userlevel.enUI_Level.SERVICE

            Case Ctlr_Userlevel.enUI_Level.PROD

            Case Ctlr_Userlevel.enUI_Level.USER_FIRMUPD

            Case Ctlr_Userlevel.enUI_Level.USER_SPECIAL

            Case Ctlr_Userlevel.enUI_Level.USER, Ctlr_Userlevel.enUI_Level.USER_OEM
                Lbl_Nsamp.Visible = False : Txb_Nsamp.Visible = False : Ckb_ReadBuffered.Visible = False
                Ckb_ReadBuffered.Checked = True

                Btn_Read.Visible = False
                Txb_Nsamp.Text = TOTALBYTETRACEBUF \ 4
            Case Else
        End Select

    End Sub
#End Region

End Class
