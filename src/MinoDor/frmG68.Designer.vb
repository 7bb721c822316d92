Namespace MinoDor
<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmG68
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
        Me.components = New System.ComponentModel.Container()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(frmG68))
        Me.lblPrompt = New System.Windows.Forms.Label()
        Me.lblPromptCaption = New System.Windows.Forms.Label()
        Me.btnSetG68 = New System.Windows.Forms.Button()
        Me.btnRestart = New System.Windows.Forms.Button()
        Me.btnSample = New System.Windows.Forms.Button()
        Me.lblXLocationPt = New System.Windows.Forms.Label()
        Me.lblRotationCenter = New System.Windows.Forms.Label()
        Me.lblYpt = New System.Windows.Forms.Label()
        Me.lblYLocationPt = New System.Windows.Forms.Label()
        Me.lblCenter = New System.Windows.Forms.Label()
        Me.lblXpt = New System.Windows.Forms.Label()
        Me.ttMain = New System.Windows.Forms.ToolTip(Me.components)
        Me.gbResult = New System.Windows.Forms.GroupBox()
        Me.lblRotAngle = New System.Windows.Forms.Label()
        Me.lblRotationAngle = New System.Windows.Forms.Label()
        Me.gbSetupType = New System.Windows.Forms.GroupBox()
        Me.rbSingleY = New System.Windows.Forms.RadioButton()
        Me.rbDoubleEdgesY = New System.Windows.Forms.RadioButton()
        Me.rbDoubleEdgesX = New System.Windows.Forms.RadioButton()
        Me.rbSingleX = New System.Windows.Forms.RadioButton()
        Me.btnClearG68 = New System.Windows.Forms.Button()
        Me.gbResult.SuspendLayout()
        Me.gbSetupType.SuspendLayout()
        Me.SuspendLayout()
        '
        'lblPrompt
        '
        Me.lblPrompt.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.lblPrompt.Font = New System.Drawing.Font("Segoe UI Semibold", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblPrompt.Location = New System.Drawing.Point(75, 107)
        Me.lblPrompt.Name = "lblPrompt"
        Me.lblPrompt.Size = New System.Drawing.Size(404, 39)
        Me.lblPrompt.TabIndex = 2
        Me.lblPrompt.Text = "Label2"
        '
        'lblPromptCaption
        '
        Me.lblPromptCaption.AutoSize = True
        Me.lblPromptCaption.Font = New System.Drawing.Font("Segoe UI Semibold", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblPromptCaption.Location = New System.Drawing.Point(12, 107)
        Me.lblPromptCaption.Name = "lblPromptCaption"
        Me.lblPromptCaption.Size = New System.Drawing.Size(57, 17)
        Me.lblPromptCaption.TabIndex = 1
        Me.lblPromptCaption.Text = "Prompt:"
        '
        'btnSetG68
        '
        Me.btnSetG68.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.btnSetG68.FlatAppearance.MouseDownBackColor = System.Drawing.Color.FromArgb(CType(CType(128, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(128, Byte), Integer))
        Me.btnSetG68.FlatAppearance.MouseOverBackColor = System.Drawing.Color.FromArgb(CType(CType(128, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(255, Byte), Integer))
        Me.btnSetG68.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.btnSetG68.Font = New System.Drawing.Font("Segoe UI Semibold", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.btnSetG68.Location = New System.Drawing.Point(370, 252)
        Me.btnSetG68.Name = "btnSetG68"
        Me.btnSetG68.Size = New System.Drawing.Size(109, 45)
        Me.btnSetG68.TabIndex = 6
        Me.btnSetG68.Text = "Set G68 Rotation"
        Me.btnSetG68.UseVisualStyleBackColor = True
        '
        'btnRestart
        '
        Me.btnRestart.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.btnRestart.FlatAppearance.MouseDownBackColor = System.Drawing.Color.FromArgb(CType(CType(128, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(128, Byte), Integer))
        Me.btnRestart.FlatAppearance.MouseOverBackColor = System.Drawing.Color.FromArgb(CType(CType(128, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(255, Byte), Integer))
        Me.btnRestart.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.btnRestart.Font = New System.Drawing.Font("Segoe UI Semibold", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.btnRestart.Location = New System.Drawing.Point(370, 195)
        Me.btnRestart.Name = "btnRestart"
        Me.btnRestart.Size = New System.Drawing.Size(109, 27)
        Me.btnRestart.TabIndex = 5
        Me.btnRestart.Text = "Restart "
        Me.btnRestart.UseVisualStyleBackColor = True
        '
        'btnSample
        '
        Me.btnSample.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.btnSample.FlatAppearance.MouseDownBackColor = System.Drawing.Color.FromArgb(CType(CType(128, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(128, Byte), Integer))
        Me.btnSample.FlatAppearance.MouseOverBackColor = System.Drawing.Color.FromArgb(CType(CType(128, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(255, Byte), Integer))
        Me.btnSample.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.btnSample.Font = New System.Drawing.Font("Segoe UI Semibold", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.btnSample.Location = New System.Drawing.Point(370, 159)
        Me.btnSample.Name = "btnSample"
        Me.btnSample.Size = New System.Drawing.Size(109, 27)
        Me.btnSample.TabIndex = 4
        Me.btnSample.Text = "Sample Point"
        Me.btnSample.UseVisualStyleBackColor = True
        '
        'lblXLocationPt
        '
        Me.lblXLocationPt.AutoSize = True
        Me.lblXLocationPt.Font = New System.Drawing.Font("Segoe UI", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblXLocationPt.Location = New System.Drawing.Point(15, 74)
        Me.lblXLocationPt.Name = "lblXLocationPt"
        Me.lblXLocationPt.Size = New System.Drawing.Size(93, 17)
        Me.lblXLocationPt.TabIndex = 2
        Me.lblXLocationPt.Text = "+X location Pt:"
        Me.lblXLocationPt.TextAlign = System.Drawing.ContentAlignment.TopRight
        '
        'lblRotationCenter
        '
        Me.lblRotationCenter.AutoSize = True
        Me.lblRotationCenter.Font = New System.Drawing.Font("Segoe UI", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblRotationCenter.Location = New System.Drawing.Point(6, 31)
        Me.lblRotationCenter.Name = "lblRotationCenter"
        Me.lblRotationCenter.Size = New System.Drawing.Size(102, 17)
        Me.lblRotationCenter.TabIndex = 0
        Me.lblRotationCenter.Text = "Rotation Center:"
        Me.lblRotationCenter.TextAlign = System.Drawing.ContentAlignment.TopRight
        '
        'lblYpt
        '
        Me.lblYpt.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.lblYpt.Font = New System.Drawing.Font("Segoe UI Semibold", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblYpt.Location = New System.Drawing.Point(107, 112)
        Me.lblYpt.Name = "lblYpt"
        Me.lblYpt.Size = New System.Drawing.Size(213, 17)
        Me.lblYpt.TabIndex = 5
        Me.lblYpt.Text = "Current Radius:"
        '
        'lblYLocationPt
        '
        Me.lblYLocationPt.AutoSize = True
        Me.lblYLocationPt.Font = New System.Drawing.Font("Segoe UI", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblYLocationPt.Location = New System.Drawing.Point(13, 112)
        Me.lblYLocationPt.Name = "lblYLocationPt"
        Me.lblYLocationPt.Size = New System.Drawing.Size(95, 17)
        Me.lblYLocationPt.TabIndex = 4
        Me.lblYLocationPt.Text = "+Y Location Pt:"
        Me.lblYLocationPt.TextAlign = System.Drawing.ContentAlignment.TopRight
        '
        'lblCenter
        '
        Me.lblCenter.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.lblCenter.Font = New System.Drawing.Font("Segoe UI Semibold", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblCenter.Location = New System.Drawing.Point(107, 31)
        Me.lblCenter.Name = "lblCenter"
        Me.lblCenter.Size = New System.Drawing.Size(213, 22)
        Me.lblCenter.TabIndex = 1
        Me.lblCenter.Text = "Current Center " & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10) & "Location:"
        '
        'lblXpt
        '
        Me.lblXpt.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.lblXpt.Font = New System.Drawing.Font("Segoe UI Semibold", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblXpt.Location = New System.Drawing.Point(107, 74)
        Me.lblXpt.Name = "lblXpt"
        Me.lblXpt.Size = New System.Drawing.Size(213, 17)
        Me.lblXpt.TabIndex = 3
        Me.lblXpt.Text = "Label2"
        '
        'gbResult
        '
        Me.gbResult.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
            Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.gbResult.Controls.Add(Me.lblXLocationPt)
        Me.gbResult.Controls.Add(Me.lblRotationCenter)
        Me.gbResult.Controls.Add(Me.lblYpt)
        Me.gbResult.Controls.Add(Me.lblRotAngle)
        Me.gbResult.Controls.Add(Me.lblRotationAngle)
        Me.gbResult.Controls.Add(Me.lblYLocationPt)
        Me.gbResult.Controls.Add(Me.lblCenter)
        Me.gbResult.Controls.Add(Me.lblXpt)
        Me.gbResult.Font = New System.Drawing.Font("Segoe UI", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.gbResult.Location = New System.Drawing.Point(8, 148)
        Me.gbResult.Name = "gbResult"
        Me.gbResult.Size = New System.Drawing.Size(343, 200)
        Me.gbResult.TabIndex = 3
        Me.gbResult.TabStop = False
        Me.gbResult.Text = "Result"
        '
        'lblRotAngle
        '
        Me.lblRotAngle.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.lblRotAngle.Font = New System.Drawing.Font("Segoe UI Semibold", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblRotAngle.Location = New System.Drawing.Point(107, 166)
        Me.lblRotAngle.Name = "lblRotAngle"
        Me.lblRotAngle.Size = New System.Drawing.Size(211, 17)
        Me.lblRotAngle.TabIndex = 7
        Me.lblRotAngle.Text = "+Y Location Pt:"
        '
        'lblRotationAngle
        '
        Me.lblRotationAngle.AutoSize = True
        Me.lblRotationAngle.Font = New System.Drawing.Font("Segoe UI", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblRotationAngle.Location = New System.Drawing.Point(11, 166)
        Me.lblRotationAngle.Name = "lblRotationAngle"
        Me.lblRotationAngle.Size = New System.Drawing.Size(97, 17)
        Me.lblRotationAngle.TabIndex = 6
        Me.lblRotationAngle.Text = "Rotation Angle:"
        Me.lblRotationAngle.TextAlign = System.Drawing.ContentAlignment.TopRight
        '
        'gbSetupType
        '
        Me.gbSetupType.Controls.Add(Me.rbSingleY)
        Me.gbSetupType.Controls.Add(Me.rbDoubleEdgesY)
        Me.gbSetupType.Controls.Add(Me.rbDoubleEdgesX)
        Me.gbSetupType.Controls.Add(Me.rbSingleX)
        Me.gbSetupType.Font = New System.Drawing.Font("Segoe UI Semibold", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.gbSetupType.Location = New System.Drawing.Point(6, 7)
        Me.gbSetupType.Name = "gbSetupType"
        Me.gbSetupType.Size = New System.Drawing.Size(476, 91)
        Me.gbSetupType.TabIndex = 0
        Me.gbSetupType.TabStop = False
        Me.gbSetupType.Text = "Setup Type"
        '
        'rbSingleY
        '
        Me.rbSingleY.AutoSize = True
        Me.rbSingleY.Font = New System.Drawing.Font("Segoe UI Semibold", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.rbSingleY.Location = New System.Drawing.Point(8, 55)
        Me.rbSingleY.Name = "rbSingleY"
        Me.rbSingleY.Size = New System.Drawing.Size(143, 30)
        Me.rbSingleY.TabIndex = 2
        Me.rbSingleY.TabStop = True
        Me.rbSingleY.Text = "Use single Edge " & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10) & "(rotation point and +Y)"
        Me.rbSingleY.UseVisualStyleBackColor = True
        '
        'rbDoubleEdgesY
        '
        Me.rbDoubleEdgesY.AutoSize = True
        Me.rbDoubleEdgesY.Font = New System.Drawing.Font("Segoe UI Semibold", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.rbDoubleEdgesY.Location = New System.Drawing.Point(227, 55)
        Me.rbDoubleEdgesY.Name = "rbDoubleEdgesY"
        Me.rbDoubleEdgesY.Size = New System.Drawing.Size(240, 30)
        Me.rbDoubleEdgesY.TabIndex = 3
        Me.rbDoubleEdgesY.TabStop = True
        Me.rbDoubleEdgesY.Text = "Use Two Edges (rotate about intersection, " & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10) & "angle defined by Y)"
        Me.rbDoubleEdgesY.UseVisualStyleBackColor = True
        '
        'rbDoubleEdgesX
        '
        Me.rbDoubleEdgesX.AutoSize = True
        Me.rbDoubleEdgesX.Font = New System.Drawing.Font("Segoe UI Semibold", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.rbDoubleEdgesX.Location = New System.Drawing.Point(227, 20)
        Me.rbDoubleEdgesX.Name = "rbDoubleEdgesX"
        Me.rbDoubleEdgesX.Size = New System.Drawing.Size(240, 30)
        Me.rbDoubleEdgesX.TabIndex = 1
        Me.rbDoubleEdgesX.TabStop = True
        Me.rbDoubleEdgesX.Text = "Use Two Edges (rotate about intersection, " & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10) & "angle defined by X)"
        Me.rbDoubleEdgesX.UseVisualStyleBackColor = True
        '
        'rbSingleX
        '
        Me.rbSingleX.AutoSize = True
        Me.rbSingleX.Font = New System.Drawing.Font("Segoe UI Semibold", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.rbSingleX.Location = New System.Drawing.Point(8, 20)
        Me.rbSingleX.Name = "rbSingleX"
        Me.rbSingleX.Size = New System.Drawing.Size(144, 30)
        Me.rbSingleX.TabIndex = 0
        Me.rbSingleX.TabStop = True
        Me.rbSingleX.Text = "Use single Edge " & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10) & "(rotation point and +X)"
        Me.rbSingleX.UseVisualStyleBackColor = True
        '
        'btnClearG68
        '
        Me.btnClearG68.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.btnClearG68.FlatAppearance.MouseDownBackColor = System.Drawing.Color.FromArgb(CType(CType(128, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(128, Byte), Integer))
        Me.btnClearG68.FlatAppearance.MouseOverBackColor = System.Drawing.Color.FromArgb(CType(CType(128, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(255, Byte), Integer))
        Me.btnClearG68.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.btnClearG68.Font = New System.Drawing.Font("Segoe UI Semibold", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.btnClearG68.Location = New System.Drawing.Point(370, 303)
        Me.btnClearG68.Name = "btnClearG68"
        Me.btnClearG68.Size = New System.Drawing.Size(109, 45)
        Me.btnClearG68.TabIndex = 7
        Me.btnClearG68.Text = "Clear G68 Rotation"
        Me.btnClearG68.UseVisualStyleBackColor = True
        '
        'frmG68
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.BackColor = System.Drawing.SystemColors.ButtonHighlight
        Me.ClientSize = New System.Drawing.Size(494, 360)
        Me.Controls.Add(Me.gbSetupType)
        Me.Controls.Add(Me.lblPrompt)
        Me.Controls.Add(Me.lblPromptCaption)
        Me.Controls.Add(Me.btnClearG68)
        Me.Controls.Add(Me.btnSetG68)
        Me.Controls.Add(Me.btnRestart)
        Me.Controls.Add(Me.btnSample)
        Me.Controls.Add(Me.gbResult)
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.MaximumSize = New System.Drawing.Size(510, 399)
        Me.MinimumSize = New System.Drawing.Size(510, 399)
        Me.Name = "frmG68"
        Me.Text = "Set G68 Rotation"
        Me.TopMost = True
        Me.gbResult.ResumeLayout(False)
        Me.gbResult.PerformLayout()
        Me.gbSetupType.ResumeLayout(False)
        Me.gbSetupType.PerformLayout()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents lblPrompt As System.Windows.Forms.Label
    Friend WithEvents lblPromptCaption As System.Windows.Forms.Label
    Friend WithEvents btnSetG68 As System.Windows.Forms.Button
    Friend WithEvents ttMain As System.Windows.Forms.ToolTip
    Friend WithEvents btnRestart As System.Windows.Forms.Button
    Friend WithEvents btnSample As System.Windows.Forms.Button
    Friend WithEvents lblXLocationPt As System.Windows.Forms.Label
    Friend WithEvents lblRotationCenter As System.Windows.Forms.Label
    Friend WithEvents lblYpt As System.Windows.Forms.Label
    Friend WithEvents lblYLocationPt As System.Windows.Forms.Label
    Friend WithEvents lblCenter As System.Windows.Forms.Label
    Friend WithEvents lblXpt As System.Windows.Forms.Label
    Friend WithEvents gbResult As System.Windows.Forms.GroupBox
    Friend WithEvents lblRotAngle As System.Windows.Forms.Label
    Friend WithEvents lblRotationAngle As System.Windows.Forms.Label
    Friend WithEvents gbSetupType As System.Windows.Forms.GroupBox
    Friend WithEvents rbSingleY As System.Windows.Forms.RadioButton
    Friend WithEvents rbDoubleEdgesX As System.Windows.Forms.RadioButton
    Friend WithEvents rbSingleX As System.Windows.Forms.RadioButton
    Friend WithEvents rbDoubleEdgesY As System.Windows.Forms.RadioButton
    Friend WithEvents btnClearG68 As System.Windows.Forms.Button
End Class
End Namespace
