Namespace MinoDor
<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class ConfigForm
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

    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.lblButtonCode = New System.Windows.Forms.Label()
        Me.nudButtonCode = New System.Windows.Forms.NumericUpDown()
        Me.lblHint = New System.Windows.Forms.Label()
        Me.btnOK = New System.Windows.Forms.Button()
        Me.btnCancel = New System.Windows.Forms.Button()
        CType(Me.nudButtonCode, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'lblButtonCode
        '
        Me.lblButtonCode.AutoSize = True
        Me.lblButtonCode.Location = New System.Drawing.Point(12, 15)
        Me.lblButtonCode.Name = "lblButtonCode"
        Me.lblButtonCode.Size = New System.Drawing.Size(170, 13)
        Me.lblButtonCode.Text = "Button code that shows the plugin:"
        '
        'nudButtonCode
        '
        Me.nudButtonCode.Location = New System.Drawing.Point(212, 12)
        Me.nudButtonCode.Maximum = New Decimal(New Integer() {99999, 0, 0, 0})
        Me.nudButtonCode.Name = "nudButtonCode"
        Me.nudButtonCode.Size = New System.Drawing.Size(68, 20)
        Me.nudButtonCode.TabIndex = 0
        '
        'lblHint
        '
        Me.lblHint.Location = New System.Drawing.Point(12, 42)
        Me.lblHint.Name = "lblHint"
        Me.lblHint.Size = New System.Drawing.Size(268, 44)
        Me.lblHint.Text = "Create a button in UCCNC, or assign a hotkey, with this code to open or show the plugin. 0 = none."
        '
        'btnOK
        '
        Me.btnOK.Location = New System.Drawing.Point(124, 94)
        Me.btnOK.Name = "btnOK"
        Me.btnOK.Size = New System.Drawing.Size(75, 26)
        Me.btnOK.TabIndex = 1
        Me.btnOK.Text = "OK"
        Me.btnOK.UseVisualStyleBackColor = True
        '
        'btnCancel
        '
        Me.btnCancel.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.btnCancel.Location = New System.Drawing.Point(205, 94)
        Me.btnCancel.Name = "btnCancel"
        Me.btnCancel.Size = New System.Drawing.Size(75, 26)
        Me.btnCancel.TabIndex = 2
        Me.btnCancel.Text = "Cancel"
        Me.btnCancel.UseVisualStyleBackColor = True
        '
        'ConfigForm
        '
        Me.AcceptButton = Me.btnOK
        Me.CancelButton = Me.btnCancel
        Me.ClientSize = New System.Drawing.Size(292, 132)
        Me.Controls.Add(Me.lblButtonCode)
        Me.Controls.Add(Me.nudButtonCode)
        Me.Controls.Add(Me.lblHint)
        Me.Controls.Add(Me.btnOK)
        Me.Controls.Add(Me.btnCancel)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "ConfigForm"
        Me.ShowInTaskbar = False
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterParent
        Me.Text = "Config 'Open' Button Code"
        CType(Me.nudButtonCode, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub

    Friend WithEvents lblButtonCode As System.Windows.Forms.Label
    Friend WithEvents nudButtonCode As System.Windows.Forms.NumericUpDown
    Friend WithEvents lblHint As System.Windows.Forms.Label
    Friend WithEvents btnOK As System.Windows.Forms.Button
    Friend WithEvents btnCancel As System.Windows.Forms.Button
End Class
End Namespace
