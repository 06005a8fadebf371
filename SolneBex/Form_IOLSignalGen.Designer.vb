
<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class Form_IOLSignalGen
    Inherits System.Windows.Forms.Form

    'Form esegue l'override del metodo Dispose per pulire l'elenco dei componenti.
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        Try
            If disposing AndAlso components IsNot Nothing Then
                components.Dispose()
            End If
        Finally
            MyBase.Dispose(disposing)
        End Try
    End Sub

    'Richiesto da Progettazione Windows Form
    Private components As System.ComponentModel.IContainer

    'NOTA: la procedura che segue è richiesta da Progettazione Windows Form
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container()
        Me.Lbl_Shape = New System.Windows.Forms.Label()
        Me.Cbx_Shape = New System.Windows.Forms.ComboBox()
        Me.Lbl_Min = New System.Windows.Forms.Label()
        Me.Nud_Min = New System.Windows.Forms.NumericUpDown()
        Me.Lbl_Max = New System.Windows.Forms.Label()
        Me.Nud_Max = New System.Windows.Forms.NumericUpDown()
        Me.Lbl_Frequency = New System.Windows.Forms.Label()
        Me.Nud_Frequency = New System.Windows.Forms.NumericUpDown()
        Me.Lbl_Period = New System.Windows.Forms.Label()
        Me.Btn_Start = New System.Windows.Forms.Button()
        Me.Btn_Pause = New System.Windows.Forms.Button()
        Me.Lbl_Running = New System.Windows.Forms.Label()
        Me.Lbl_Master = New System.Windows.Forms.Label()
        Me.Lbl_Device = New System.Windows.Forms.Label()
        Me.Rtb_Log = New System.Windows.Forms.RichTextBox()
        Me.Tmr_Status = New System.Windows.Forms.Timer(Me.components)
        CType(Me.Nud_Min, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.Nud_Max, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.Nud_Frequency, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'Lbl_Shape
        '
        Me.Lbl_Shape.AutoSize = True
        Me.Lbl_Shape.Location = New System.Drawing.Point(12, 15)
        Me.Lbl_Shape.Name = "Lbl_Shape"
        Me.Lbl_Shape.Text = "Shape"
        '
        'Cbx_Shape
        '
        Me.Cbx_Shape.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.Cbx_Shape.Location = New System.Drawing.Point(110, 12)
        Me.Cbx_Shape.Name = "Cbx_Shape"
        Me.Cbx_Shape.Size = New System.Drawing.Size(140, 21)
        Me.Cbx_Shape.TabIndex = 0
        '
        'Lbl_Min
        '
        Me.Lbl_Min.AutoSize = True
        Me.Lbl_Min.Location = New System.Drawing.Point(12, 43)
        Me.Lbl_Min.Name = "Lbl_Min"
        Me.Lbl_Min.Text = "Minimum"
        '
        'Nud_Min
        '
        Me.Nud_Min.DecimalPlaces = 4
        Me.Nud_Min.Increment = New Decimal(New Integer() {1, 0, 0, 65536})
        Me.Nud_Min.Location = New System.Drawing.Point(110, 40)
        Me.Nud_Min.Maximum = New Decimal(New Integer() {32767, 0, 0, 262144})
        Me.Nud_Min.Minimum = New Decimal(New Integer() {32767, 0, 0, -2147221504})
        Me.Nud_Min.Name = "Nud_Min"
        Me.Nud_Min.Size = New System.Drawing.Size(140, 20)
        Me.Nud_Min.TabIndex = 1
        '
        'Lbl_Max
        '
        Me.Lbl_Max.AutoSize = True
        Me.Lbl_Max.Location = New System.Drawing.Point(12, 69)
        Me.Lbl_Max.Name = "Lbl_Max"
        Me.Lbl_Max.Text = "Maximum"
        '
        'Nud_Max
        '
        Me.Nud_Max.DecimalPlaces = 4
        Me.Nud_Max.Increment = New Decimal(New Integer() {1, 0, 0, 65536})
        Me.Nud_Max.Location = New System.Drawing.Point(110, 66)
        Me.Nud_Max.Maximum = New Decimal(New Integer() {32767, 0, 0, 262144})
        Me.Nud_Max.Minimum = New Decimal(New Integer() {32767, 0, 0, -2147221504})
        Me.Nud_Max.Name = "Nud_Max"
        Me.Nud_Max.Size = New System.Drawing.Size(140, 20)
        Me.Nud_Max.TabIndex = 2
        '
        'Lbl_Frequency
        '
        Me.Lbl_Frequency.AutoSize = True
        Me.Lbl_Frequency.Location = New System.Drawing.Point(12, 95)
        Me.Lbl_Frequency.Name = "Lbl_Frequency"
        Me.Lbl_Frequency.Text = "Frequency [Hz]"
        '
        'Nud_Frequency
        '
        Me.Nud_Frequency.DecimalPlaces = 3
        Me.Nud_Frequency.Increment = New Decimal(New Integer() {1, 0, 0, 65536})
        Me.Nud_Frequency.Location = New System.Drawing.Point(110, 92)
        Me.Nud_Frequency.Maximum = New Decimal(New Integer() {500, 0, 0, 0})
        Me.Nud_Frequency.Minimum = New Decimal(New Integer() {1, 0, 0, 196608})
        Me.Nud_Frequency.Name = "Nud_Frequency"
        Me.Nud_Frequency.Size = New System.Drawing.Size(140, 20)
        Me.Nud_Frequency.TabIndex = 3
        Me.Nud_Frequency.Value = New Decimal(New Integer() {1, 0, 0, 0})
        '
        'Lbl_Period
        '
        Me.Lbl_Period.AutoSize = True
        Me.Lbl_Period.Location = New System.Drawing.Point(260, 95)
        Me.Lbl_Period.Name = "Lbl_Period"
        Me.Lbl_Period.Text = "Period"
        '
        'Btn_Start
        '
        Me.Btn_Start.Location = New System.Drawing.Point(12, 124)
        Me.Btn_Start.Name = "Btn_Start"
        Me.Btn_Start.Size = New System.Drawing.Size(115, 28)
        Me.Btn_Start.TabIndex = 4
        Me.Btn_Start.Text = "Start"
        Me.Btn_Start.UseVisualStyleBackColor = True
        '
        'Btn_Pause
        '
        Me.Btn_Pause.Location = New System.Drawing.Point(135, 124)
        Me.Btn_Pause.Name = "Btn_Pause"
        Me.Btn_Pause.Size = New System.Drawing.Size(115, 28)
        Me.Btn_Pause.TabIndex = 5
        Me.Btn_Pause.Text = "Pause"
        Me.Btn_Pause.UseVisualStyleBackColor = True
        '
        'Lbl_Running
        '
        Me.Lbl_Running.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.Lbl_Running.Location = New System.Drawing.Point(260, 124)
        Me.Lbl_Running.Name = "Lbl_Running"
        Me.Lbl_Running.Size = New System.Drawing.Size(110, 28)
        Me.Lbl_Running.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'Lbl_Master
        '
        Me.Lbl_Master.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.Lbl_Master.Location = New System.Drawing.Point(260, 12)
        Me.Lbl_Master.Name = "Lbl_Master"
        Me.Lbl_Master.Size = New System.Drawing.Size(110, 22)
        Me.Lbl_Master.Text = "IO-Link Master"
        Me.Lbl_Master.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'Lbl_Device
        '
        Me.Lbl_Device.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.Lbl_Device.Location = New System.Drawing.Point(260, 40)
        Me.Lbl_Device.Name = "Lbl_Device"
        Me.Lbl_Device.Size = New System.Drawing.Size(110, 22)
        Me.Lbl_Device.Text = "IO-Link Device"
        Me.Lbl_Device.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'Rtb_Log
        '
        Me.Rtb_Log.Location = New System.Drawing.Point(12, 160)
        Me.Rtb_Log.Name = "Rtb_Log"
        Me.Rtb_Log.ReadOnly = True
        Me.Rtb_Log.Size = New System.Drawing.Size(358, 150)
        Me.Rtb_Log.TabIndex = 6
        Me.Rtb_Log.Text = ""
        '
        'Tmr_Status
        '
        Me.Tmr_Status.Enabled = True
        Me.Tmr_Status.Interval = 250
        '
        'Form_IOLSignalGen
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(382, 322)
        Me.Controls.Add(Me.Rtb_Log)
        Me.Controls.Add(Me.Lbl_Device)
        Me.Controls.Add(Me.Lbl_Master)
        Me.Controls.Add(Me.Lbl_Running)
        Me.Controls.Add(Me.Btn_Pause)
        Me.Controls.Add(Me.Btn_Start)
        Me.Controls.Add(Me.Lbl_Period)
        Me.Controls.Add(Me.Nud_Frequency)
        Me.Controls.Add(Me.Lbl_Frequency)
        Me.Controls.Add(Me.Nud_Max)
        Me.Controls.Add(Me.Lbl_Max)
        Me.Controls.Add(Me.Nud_Min)
        Me.Controls.Add(Me.Lbl_Min)
        Me.Controls.Add(Me.Cbx_Shape)
        Me.Controls.Add(Me.Lbl_Shape)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedSingle
        Me.MaximizeBox = False
        Me.Name = "Form_IOLSignalGen"
        Me.Text = "IO-Link Signal Generator"
        CType(Me.Nud_Min, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.Nud_Max, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.Nud_Frequency, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub

    Friend WithEvents Lbl_Shape As System.Windows.Forms.Label
    Friend WithEvents Cbx_Shape As System.Windows.Forms.ComboBox
    Friend WithEvents Lbl_Min As System.Windows.Forms.Label
    Friend WithEvents Nud_Min As System.Windows.Forms.NumericUpDown
    Friend WithEvents Lbl_Max As System.Windows.Forms.Label
    Friend WithEvents Nud_Max As System.Windows.Forms.NumericUpDown
    Friend WithEvents Lbl_Frequency As System.Windows.Forms.Label
    Friend WithEvents Nud_Frequency As System.Windows.Forms.NumericUpDown
    Friend WithEvents Lbl_Period As System.Windows.Forms.Label
    Friend WithEvents Btn_Start As System.Windows.Forms.Button
    Friend WithEvents Btn_Pause As System.Windows.Forms.Button
    Friend WithEvents Lbl_Running As System.Windows.Forms.Label
    Friend WithEvents Lbl_Master As System.Windows.Forms.Label
    Friend WithEvents Lbl_Device As System.Windows.Forms.Label
    Friend WithEvents Rtb_Log As System.Windows.Forms.RichTextBox
    Friend WithEvents Tmr_Status As System.Windows.Forms.Timer
End Class

