<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class FrmLoadParmMode
    Inherits System.Windows.Forms.Form

    'Form overrides dispose to clean up the component list.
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

    'Required by the Windows Form Designer
    Private components As System.ComponentModel.IContainer

    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.Lbl_LoadMode = New System.Windows.Forms.Label()
        Me.Cbx_LoadMode = New System.Windows.Forms.ComboBox()
        Me.Lbl_LoadTypeSet = New System.Windows.Forms.Label()
        Me.Cbx_LoadTypeSet = New System.Windows.Forms.ComboBox()
        Me.Btn_Ok = New System.Windows.Forms.Button()
        Me.Btn_Cancel = New System.Windows.Forms.Button()
        Me.SuspendLayout()
        '
        'Lbl_LoadMode
        '
        Me.Lbl_LoadMode.AutoSize = True
        Me.Lbl_LoadMode.Location = New System.Drawing.Point(12, 15)
        Me.Lbl_LoadMode.Name = "Lbl_LoadMode"
        Me.Lbl_LoadMode.Size = New System.Drawing.Size(84, 13)
        Me.Lbl_LoadMode.TabIndex = 0
        Me.Lbl_LoadMode.Text = "Match parameters"
        '
        'Cbx_LoadMode
        '
        Me.Cbx_LoadMode.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.Cbx_LoadMode.FormattingEnabled = True
        Me.Cbx_LoadMode.Items.AddRange(New Object() {"By Name", "By Index"})
        Me.Cbx_LoadMode.Location = New System.Drawing.Point(120, 12)
        Me.Cbx_LoadMode.Name = "Cbx_LoadMode"
        Me.Cbx_LoadMode.Size = New System.Drawing.Size(160, 21)
        Me.Cbx_LoadMode.TabIndex = 1
        '
        'Lbl_LoadTypeSet
        '
        Me.Lbl_LoadTypeSet.AutoSize = True
        Me.Lbl_LoadTypeSet.Location = New System.Drawing.Point(12, 45)
        Me.Lbl_LoadTypeSet.Name = "Lbl_LoadTypeSet"
        Me.Lbl_LoadTypeSet.Size = New System.Drawing.Size(70, 13)
        Me.Lbl_LoadTypeSet.TabIndex = 2
        Me.Lbl_LoadTypeSet.Text = "Tables to load"
        '
        'Cbx_LoadTypeSet
        '
        Me.Cbx_LoadTypeSet.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.Cbx_LoadTypeSet.FormattingEnabled = True
        Me.Cbx_LoadTypeSet.Items.AddRange(New Object() {"Parameters", "Calibration", "Parameters and Calibration"})
        Me.Cbx_LoadTypeSet.Location = New System.Drawing.Point(120, 42)
        Me.Cbx_LoadTypeSet.Name = "Cbx_LoadTypeSet"
        Me.Cbx_LoadTypeSet.Size = New System.Drawing.Size(160, 21)
        Me.Cbx_LoadTypeSet.TabIndex = 3
        '
        'Btn_Ok
        '
        Me.Btn_Ok.Location = New System.Drawing.Point(64, 78)
        Me.Btn_Ok.Name = "Btn_Ok"
        Me.Btn_Ok.Size = New System.Drawing.Size(100, 23)
        Me.Btn_Ok.TabIndex = 4
        Me.Btn_Ok.Text = "Load"
        Me.Btn_Ok.UseVisualStyleBackColor = True
        '
        'Btn_Cancel
        '
        Me.Btn_Cancel.Location = New System.Drawing.Point(170, 78)
        Me.Btn_Cancel.Name = "Btn_Cancel"
        Me.Btn_Cancel.Size = New System.Drawing.Size(100, 23)
        Me.Btn_Cancel.TabIndex = 5
        Me.Btn_Cancel.Text = "Cancel"
        Me.Btn_Cancel.UseVisualStyleBackColor = True
        '
        'FrmLoadParmMode
        '
        Me.AcceptButton = Me.Btn_Ok
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.CancelButton = Me.Btn_Cancel
        Me.ClientSize = New System.Drawing.Size(292, 113)
        Me.Controls.Add(Me.Btn_Cancel)
        Me.Controls.Add(Me.Btn_Ok)
        Me.Controls.Add(Me.Cbx_LoadTypeSet)
        Me.Controls.Add(Me.Lbl_LoadTypeSet)
        Me.Controls.Add(Me.Cbx_LoadMode)
        Me.Controls.Add(Me.Lbl_LoadMode)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedToolWindow
        Me.Name = "FrmLoadParmMode"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterParent
        Me.Text = "Load Mode"
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents Lbl_LoadMode As System.Windows.Forms.Label
    Friend WithEvents Cbx_LoadMode As System.Windows.Forms.ComboBox
    Friend WithEvents Lbl_LoadTypeSet As System.Windows.Forms.Label
    Friend WithEvents Cbx_LoadTypeSet As System.Windows.Forms.ComboBox
    Friend WithEvents Btn_Ok As System.Windows.Forms.Button
    Friend WithEvents Btn_Cancel As System.Windows.Forms.Button
End Class
