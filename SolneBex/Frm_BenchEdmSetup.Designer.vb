<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class Frm_BenchEdmSetup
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
        Me.Lbl_File = New System.Windows.Forms.Label()
        Me.Txb_File = New System.Windows.Forms.TextBox()
        Me.Btn_SelectFile = New System.Windows.Forms.Button()
        Me.Btn_Check = New System.Windows.Forms.Button()
        Me.Btn_Upload = New System.Windows.Forms.Button()
        Me.Btn_Close = New System.Windows.Forms.Button()
        Me.Lbl_Status = New System.Windows.Forms.Label()
        Me.Lsv_Diff = New System.Windows.Forms.ListView()
        Me.Col_Name = New System.Windows.Forms.ColumnHeader()
        Me.Col_Board = New System.Windows.Forms.ColumnHeader()
        Me.Col_Target = New System.Windows.Forms.ColumnHeader()
        Me.OpenFileDialog1 = New System.Windows.Forms.OpenFileDialog()
        Me.Tmr_Status = New System.Windows.Forms.Timer(Me.components)
        Me.SuspendLayout()
        '
        'Lbl_File
        '
        Me.Lbl_File.AutoSize = True
        Me.Lbl_File.Location = New System.Drawing.Point(12, 15)
        Me.Lbl_File.Name = "Lbl_File"
        Me.Lbl_File.Size = New System.Drawing.Size(59, 13)
        Me.Lbl_File.TabIndex = 0
        Me.Lbl_File.Text = "Target Set"
        '
        'Txb_File
        '
        Me.Txb_File.Location = New System.Drawing.Point(80, 12)
        Me.Txb_File.Name = "Txb_File"
        Me.Txb_File.ReadOnly = True
        Me.Txb_File.Size = New System.Drawing.Size(390, 20)
        Me.Txb_File.TabIndex = 1
        '
        'Btn_SelectFile
        '
        Me.Btn_SelectFile.Location = New System.Drawing.Point(476, 10)
        Me.Btn_SelectFile.Name = "Btn_SelectFile"
        Me.Btn_SelectFile.Size = New System.Drawing.Size(40, 23)
        Me.Btn_SelectFile.TabIndex = 2
        Me.Btn_SelectFile.Text = "...."
        Me.Btn_SelectFile.UseVisualStyleBackColor = True
        '
        'Btn_Check
        '
        Me.Btn_Check.Location = New System.Drawing.Point(12, 42)
        Me.Btn_Check.Name = "Btn_Check"
        Me.Btn_Check.Size = New System.Drawing.Size(120, 28)
        Me.Btn_Check.TabIndex = 3
        Me.Btn_Check.Text = "Check Board"
        Me.Btn_Check.UseVisualStyleBackColor = True
        '
        'Btn_Upload
        '
        Me.Btn_Upload.Location = New System.Drawing.Point(138, 42)
        Me.Btn_Upload.Name = "Btn_Upload"
        Me.Btn_Upload.Size = New System.Drawing.Size(120, 28)
        Me.Btn_Upload.TabIndex = 4
        Me.Btn_Upload.Text = "Upload and Save"
        Me.Btn_Upload.UseVisualStyleBackColor = True
        '
        'Btn_Close
        '
        Me.Btn_Close.Location = New System.Drawing.Point(436, 42)
        Me.Btn_Close.Name = "Btn_Close"
        Me.Btn_Close.Size = New System.Drawing.Size(80, 28)
        Me.Btn_Close.TabIndex = 5
        Me.Btn_Close.Text = "Close"
        Me.Btn_Close.UseVisualStyleBackColor = True
        '
        'Lbl_Status
        '
        Me.Lbl_Status.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.Lbl_Status.Location = New System.Drawing.Point(12, 78)
        Me.Lbl_Status.Name = "Lbl_Status"
        Me.Lbl_Status.Size = New System.Drawing.Size(504, 22)
        Me.Lbl_Status.TabIndex = 6
        Me.Lbl_Status.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'Lsv_Diff
        '
        Me.Lsv_Diff.Columns.AddRange(New System.Windows.Forms.ColumnHeader() {Me.Col_Name, Me.Col_Board, Me.Col_Target})
        Me.Lsv_Diff.FullRowSelect = True
        Me.Lsv_Diff.Location = New System.Drawing.Point(12, 108)
        Me.Lsv_Diff.Name = "Lsv_Diff"
        Me.Lsv_Diff.Size = New System.Drawing.Size(504, 300)
        Me.Lsv_Diff.TabIndex = 7
        Me.Lsv_Diff.UseCompatibleStateImageBehavior = False
        Me.Lsv_Diff.View = System.Windows.Forms.View.Details
        '
        'Col_Name
        '
        Me.Col_Name.Text = "Parameter"
        Me.Col_Name.Width = 200
        '
        'Col_Board
        '
        Me.Col_Board.Text = "Board"
        Me.Col_Board.Width = 145
        '
        'Col_Target
        '
        Me.Col_Target.Text = "Target"
        Me.Col_Target.Width = 145
        '
        'Tmr_Status
        '
        Me.Tmr_Status.Interval = 200
        '
        'Frm_BenchEdmSetup
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(528, 420)
        Me.Controls.Add(Me.Lsv_Diff)
        Me.Controls.Add(Me.Lbl_Status)
        Me.Controls.Add(Me.Btn_Close)
        Me.Controls.Add(Me.Btn_Upload)
        Me.Controls.Add(Me.Btn_Check)
        Me.Controls.Add(Me.Btn_SelectFile)
        Me.Controls.Add(Me.Txb_File)
        Me.Controls.Add(Me.Lbl_File)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "Frm_BenchEdmSetup"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterParent
        Me.Text = "Bench EDM Setup"
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub

    Friend WithEvents Lbl_File As System.Windows.Forms.Label
    Friend WithEvents Txb_File As System.Windows.Forms.TextBox
    Friend WithEvents Btn_SelectFile As System.Windows.Forms.Button
    Friend WithEvents Btn_Check As System.Windows.Forms.Button
    Friend WithEvents Btn_Upload As System.Windows.Forms.Button
    Friend WithEvents Btn_Close As System.Windows.Forms.Button
    Friend WithEvents Lbl_Status As System.Windows.Forms.Label
    Friend WithEvents Lsv_Diff As System.Windows.Forms.ListView
    Friend WithEvents Col_Name As System.Windows.Forms.ColumnHeader
    Friend WithEvents Col_Board As System.Windows.Forms.ColumnHeader
    Friend WithEvents Col_Target As System.Windows.Forms.ColumnHeader
    Friend WithEvents OpenFileDialog1 As System.Windows.Forms.OpenFileDialog
    Friend WithEvents Tmr_Status As System.Windows.Forms.Timer
End Class
