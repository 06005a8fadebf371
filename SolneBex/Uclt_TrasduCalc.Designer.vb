<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class Uclt_TrasduCalc
    Inherits System.Windows.Forms.UserControl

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

    Private components As System.ComponentModel.IContainer

    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.Lbl_Title = New System.Windows.Forms.Label()
        Me.Lbl_Mon = New System.Windows.Forms.Label()
        Me.Lbl_Real = New System.Windows.Forms.Label()
        Me.Btn_Read1 = New System.Windows.Forms.Button()
        Me.Txb_Mon1 = New System.Windows.Forms.TextBox()
        Me.Txb_Real1 = New System.Windows.Forms.TextBox()
        Me.Btn_Read2 = New System.Windows.Forms.Button()
        Me.Txb_Mon2 = New System.Windows.Forms.TextBox()
        Me.Txb_Real2 = New System.Windows.Forms.TextBox()
        Me.Btn_Calc = New System.Windows.Forms.Button()
        Me.Btn_Write = New System.Windows.Forms.Button()
        Me.Lbl_Result = New System.Windows.Forms.Label()
        Me.SuspendLayout()
        '
        'Lbl_Title
        '
        Me.Lbl_Title.AutoSize = True
        Me.Lbl_Title.Location = New System.Drawing.Point(3, 4)
        Me.Lbl_Title.Name = "Lbl_Title"
        Me.Lbl_Title.Size = New System.Drawing.Size(95, 13)
        Me.Lbl_Title.TabIndex = 0
        Me.Lbl_Title.Text = "Transducer scale"
        '
        'Lbl_Mon
        '
        Me.Lbl_Mon.AutoSize = True
        Me.Lbl_Mon.Location = New System.Drawing.Point(92, 22)
        Me.Lbl_Mon.Name = "Lbl_Mon"
        Me.Lbl_Mon.Size = New System.Drawing.Size(56, 13)
        Me.Lbl_Mon.TabIndex = 1
        Me.Lbl_Mon.Text = "Monitor %"
        '
        'Lbl_Real
        '
        Me.Lbl_Real.AutoSize = True
        Me.Lbl_Real.Location = New System.Drawing.Point(182, 22)
        Me.Lbl_Real.Name = "Lbl_Real"
        Me.Lbl_Real.Size = New System.Drawing.Size(43, 13)
        Me.Lbl_Real.TabIndex = 2
        Me.Lbl_Real.Text = "Real %"
        '
        'Btn_Read1
        '
        Me.Btn_Read1.Location = New System.Drawing.Point(3, 38)
        Me.Btn_Read1.Name = "Btn_Read1"
        Me.Btn_Read1.Size = New System.Drawing.Size(80, 23)
        Me.Btn_Read1.TabIndex = 3
        Me.Btn_Read1.Text = "Read P1"
        Me.Btn_Read1.UseVisualStyleBackColor = True
        '
        'Txb_Mon1
        '
        Me.Txb_Mon1.Location = New System.Drawing.Point(92, 40)
        Me.Txb_Mon1.Name = "Txb_Mon1"
        Me.Txb_Mon1.ReadOnly = True
        Me.Txb_Mon1.Size = New System.Drawing.Size(80, 20)
        Me.Txb_Mon1.TabIndex = 4
        Me.Txb_Mon1.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        '
        'Txb_Real1
        '
        Me.Txb_Real1.Location = New System.Drawing.Point(182, 40)
        Me.Txb_Real1.Name = "Txb_Real1"
        Me.Txb_Real1.Size = New System.Drawing.Size(80, 20)
        Me.Txb_Real1.TabIndex = 5
        Me.Txb_Real1.Text = "0"
        Me.Txb_Real1.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        '
        'Btn_Read2
        '
        Me.Btn_Read2.Location = New System.Drawing.Point(3, 66)
        Me.Btn_Read2.Name = "Btn_Read2"
        Me.Btn_Read2.Size = New System.Drawing.Size(80, 23)
        Me.Btn_Read2.TabIndex = 6
        Me.Btn_Read2.Text = "Read P2"
        Me.Btn_Read2.UseVisualStyleBackColor = True
        '
        'Txb_Mon2
        '
        Me.Txb_Mon2.Location = New System.Drawing.Point(92, 68)
        Me.Txb_Mon2.Name = "Txb_Mon2"
        Me.Txb_Mon2.ReadOnly = True
        Me.Txb_Mon2.Size = New System.Drawing.Size(80, 20)
        Me.Txb_Mon2.TabIndex = 7
        Me.Txb_Mon2.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        '
        'Txb_Real2
        '
        Me.Txb_Real2.Location = New System.Drawing.Point(182, 68)
        Me.Txb_Real2.Name = "Txb_Real2"
        Me.Txb_Real2.Size = New System.Drawing.Size(80, 20)
        Me.Txb_Real2.TabIndex = 8
        Me.Txb_Real2.Text = "100"
        Me.Txb_Real2.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        '
        'Btn_Calc
        '
        Me.Btn_Calc.Location = New System.Drawing.Point(3, 96)
        Me.Btn_Calc.Name = "Btn_Calc"
        Me.Btn_Calc.Size = New System.Drawing.Size(80, 23)
        Me.Btn_Calc.TabIndex = 9
        Me.Btn_Calc.Text = "Calculate"
        Me.Btn_Calc.UseVisualStyleBackColor = True
        '
        'Btn_Write
        '
        Me.Btn_Write.Enabled = False
        Me.Btn_Write.Location = New System.Drawing.Point(3, 124)
        Me.Btn_Write.Name = "Btn_Write"
        Me.Btn_Write.Size = New System.Drawing.Size(80, 23)
        Me.Btn_Write.TabIndex = 10
        Me.Btn_Write.Text = "Write"
        Me.Btn_Write.UseVisualStyleBackColor = True
        '
        'Lbl_Result
        '
        Me.Lbl_Result.Location = New System.Drawing.Point(92, 96)
        Me.Lbl_Result.Name = "Lbl_Result"
        Me.Lbl_Result.Size = New System.Drawing.Size(262, 51)
        Me.Lbl_Result.TabIndex = 11
        '
        'Uclt_TrasduCalc
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.Controls.Add(Me.Lbl_Result)
        Me.Controls.Add(Me.Btn_Write)
        Me.Controls.Add(Me.Btn_Calc)
        Me.Controls.Add(Me.Txb_Real2)
        Me.Controls.Add(Me.Txb_Mon2)
        Me.Controls.Add(Me.Btn_Read2)
        Me.Controls.Add(Me.Txb_Real1)
        Me.Controls.Add(Me.Txb_Mon1)
        Me.Controls.Add(Me.Btn_Read1)
        Me.Controls.Add(Me.Lbl_Real)
        Me.Controls.Add(Me.Lbl_Mon)
        Me.Controls.Add(Me.Lbl_Title)
        Me.Margin = New System.Windows.Forms.Padding(2)
        Me.Name = "Uclt_TrasduCalc"
        Me.Size = New System.Drawing.Size(360, 152)
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub

    Friend WithEvents Lbl_Title As System.Windows.Forms.Label
    Friend WithEvents Lbl_Mon As System.Windows.Forms.Label
    Friend WithEvents Lbl_Real As System.Windows.Forms.Label
    Friend WithEvents Btn_Read1 As System.Windows.Forms.Button
    Friend WithEvents Txb_Mon1 As System.Windows.Forms.TextBox
    Friend WithEvents Txb_Real1 As System.Windows.Forms.TextBox
    Friend WithEvents Btn_Read2 As System.Windows.Forms.Button
    Friend WithEvents Txb_Mon2 As System.Windows.Forms.TextBox
    Friend WithEvents Txb_Real2 As System.Windows.Forms.TextBox
    Friend WithEvents Btn_Calc As System.Windows.Forms.Button
    Friend WithEvents Btn_Write As System.Windows.Forms.Button
    Friend WithEvents Lbl_Result As System.Windows.Forms.Label
End Class
