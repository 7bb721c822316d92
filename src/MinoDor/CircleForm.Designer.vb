Namespace MinoDor
<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class CircleForm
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
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(CircleForm))
        Me.btnSample = New System.Windows.Forms.Button()
        Me.btnDelPt = New System.Windows.Forms.Button()
        Me.btnSaveCircle = New System.Windows.Forms.Button()
        Me.lblPointsCollected = New System.Windows.Forms.Label()
        Me.lblPointCount = New System.Windows.Forms.Label()
        Me.lblCurrentDiameter = New System.Windows.Forms.Label()
        Me.lblDiameter = New System.Windows.Forms.Label()
        Me.lblCurRad = New System.Windows.Forms.Label()
        Me.lblCurrentRadius = New System.Windows.Forms.Label()
        Me.lblCenter = New System.Windows.Forms.Label()
        Me.lblCurrentCenter = New System.Windows.Forms.Label()
        Me.ttMain = New System.Windows.Forms.ToolTip(Me.components)
        Me.btnRestart = New System.Windows.Forms.Button()
        Me.gbResult = New System.Windows.Forms.GroupBox()
        Me.btnSaveArc = New System.Windows.Forms.Button()
        Me.btnMoveCntr = New System.Windows.Forms.Button()
        Me.btnMoveToCenterZero = New System.Windows.Forms.Button()
        Me.gbResult.SuspendLayout()
        Me.SuspendLayout()
        '
        'btnSample
        '
        Me.btnSample.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.btnSample.FlatAppearance.MouseDownBackColor = System.Drawing.Color.FromArgb(CType(CType(128, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(128, Byte), Integer))
        Me.btnSample.FlatAppearance.MouseOverBackColor = System.Drawing.Color.FromArgb(CType(CType(128, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(255, Byte), Integer))
        Me.btnSample.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.btnSample.Font = New System.Drawing.Font("Segoe UI Semibold", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.btnSample.Location = New System.Drawing.Point(296, 13)
        Me.btnSample.Name = "btnSample"
        Me.btnSample.Size = New System.Drawing.Size(162, 26)
        Me.btnSample.TabIndex = 2
        Me.btnSample.Text = "Sample Point"
        Me.btnSample.UseVisualStyleBackColor = True
        '
        'btnDelPt
        '
        Me.btnDelPt.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.btnDelPt.FlatAppearance.MouseDownBackColor = System.Drawing.Color.FromArgb(CType(CType(128, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(128, Byte), Integer))
        Me.btnDelPt.FlatAppearance.MouseOverBackColor = System.Drawing.Color.FromArgb(CType(CType(128, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(255, Byte), Integer))
        Me.btnDelPt.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.btnDelPt.Font = New System.Drawing.Font("Segoe UI Semibold", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.btnDelPt.Location = New System.Drawing.Point(296, 43)
        Me.btnDelPt.Name = "btnDelPt"
        Me.btnDelPt.Size = New System.Drawing.Size(162, 26)
        Me.btnDelPt.TabIndex = 4
        Me.btnDelPt.Text = "Delete Last Point"
        Me.btnDelPt.UseVisualStyleBackColor = True
        '
        'btnSaveCircle
        '
        Me.btnSaveCircle.FlatAppearance.MouseDownBackColor = System.Drawing.Color.FromArgb(CType(CType(128, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(128, Byte), Integer))
        Me.btnSaveCircle.FlatAppearance.MouseOverBackColor = System.Drawing.Color.FromArgb(CType(CType(128, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(255, Byte), Integer))
        Me.btnSaveCircle.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.btnSaveCircle.Font = New System.Drawing.Font("Segoe UI Semibold", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.btnSaveCircle.Location = New System.Drawing.Point(19, 128)
        Me.btnSaveCircle.Name = "btnSaveCircle"
        Me.btnSaveCircle.Size = New System.Drawing.Size(90, 46)
        Me.btnSaveCircle.TabIndex = 6
        Me.btnSaveCircle.Text = "Save Circle to DXF"
        Me.btnSaveCircle.UseVisualStyleBackColor = True
        '
        'lblPointsCollected
        '
        Me.lblPointsCollected.AutoSize = True
        Me.lblPointsCollected.Font = New System.Drawing.Font("Segoe UI Semibold", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblPointsCollected.Location = New System.Drawing.Point(16, 13)
        Me.lblPointsCollected.Name = "lblPointsCollected"
        Me.lblPointsCollected.Size = New System.Drawing.Size(108, 17)
        Me.lblPointsCollected.TabIndex = 0
        Me.lblPointsCollected.Text = "Points Collected:"
        '
        'lblPointCount
        '
        Me.lblPointCount.AutoSize = True
        Me.lblPointCount.Font = New System.Drawing.Font("Segoe UI Semibold", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblPointCount.Location = New System.Drawing.Point(122, 13)
        Me.lblPointCount.Name = "lblPointCount"
        Me.lblPointCount.Size = New System.Drawing.Size(46, 17)
        Me.lblPointCount.TabIndex = 1
        Me.lblPointCount.Text = "Label2"
        '
        'lblCurrentDiameter
        '
        Me.lblCurrentDiameter.AutoSize = True
        Me.lblCurrentDiameter.Font = New System.Drawing.Font("Segoe UI", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblCurrentDiameter.Location = New System.Drawing.Point(6, 24)
        Me.lblCurrentDiameter.Name = "lblCurrentDiameter"
        Me.lblCurrentDiameter.Size = New System.Drawing.Size(111, 17)
        Me.lblCurrentDiameter.TabIndex = 0
        Me.lblCurrentDiameter.Text = "Current Diameter:"
        '
        'lblDiameter
        '
        Me.lblDiameter.AutoSize = True
        Me.lblDiameter.Font = New System.Drawing.Font("Segoe UI", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblDiameter.Location = New System.Drawing.Point(118, 24)
        Me.lblDiameter.Name = "lblDiameter"
        Me.lblDiameter.Size = New System.Drawing.Size(46, 17)
        Me.lblDiameter.TabIndex = 1
        Me.lblDiameter.Text = "Label2"
        '
        'lblCurRad
        '
        Me.lblCurRad.AutoSize = True
        Me.lblCurRad.Font = New System.Drawing.Font("Segoe UI", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblCurRad.Location = New System.Drawing.Point(118, 48)
        Me.lblCurRad.Name = "lblCurRad"
        Me.lblCurRad.Size = New System.Drawing.Size(97, 17)
        Me.lblCurRad.TabIndex = 3
        Me.lblCurRad.Text = "Current Radius:"
        '
        'lblCurrentRadius
        '
        Me.lblCurrentRadius.AutoSize = True
        Me.lblCurrentRadius.Font = New System.Drawing.Font("Segoe UI", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblCurrentRadius.Location = New System.Drawing.Point(20, 48)
        Me.lblCurrentRadius.Name = "lblCurrentRadius"
        Me.lblCurrentRadius.Size = New System.Drawing.Size(97, 17)
        Me.lblCurrentRadius.TabIndex = 2
        Me.lblCurrentRadius.Text = "Current Radius:"
        '
        'lblCenter
        '
        Me.lblCenter.AutoSize = True
        Me.lblCenter.Font = New System.Drawing.Font("Segoe UI", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblCenter.Location = New System.Drawing.Point(118, 80)
        Me.lblCenter.Name = "lblCenter"
        Me.lblCenter.Size = New System.Drawing.Size(97, 34)
        Me.lblCenter.TabIndex = 5
        Me.lblCenter.Text = "Current Center " & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10) & "Location:"
        '
        'lblCurrentCenter
        '
        Me.lblCurrentCenter.AutoSize = True
        Me.lblCurrentCenter.Font = New System.Drawing.Font("Segoe UI", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblCurrentCenter.Location = New System.Drawing.Point(24, 80)
        Me.lblCurrentCenter.Name = "lblCurrentCenter"
        Me.lblCurrentCenter.Size = New System.Drawing.Size(96, 17)
        Me.lblCurrentCenter.TabIndex = 4
        Me.lblCurrentCenter.Text = "Current Center:"
        '
        'btnRestart
        '
        Me.btnRestart.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.btnRestart.FlatAppearance.MouseDownBackColor = System.Drawing.Color.FromArgb(CType(CType(128, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(128, Byte), Integer))
        Me.btnRestart.FlatAppearance.MouseOverBackColor = System.Drawing.Color.FromArgb(CType(CType(128, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(255, Byte), Integer))
        Me.btnRestart.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.btnRestart.Font = New System.Drawing.Font("Segoe UI Semibold", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.btnRestart.Location = New System.Drawing.Point(296, 73)
        Me.btnRestart.Name = "btnRestart"
        Me.btnRestart.Size = New System.Drawing.Size(162, 26)
        Me.btnRestart.TabIndex = 5
        Me.btnRestart.Text = "Clear / Restart"
        Me.btnRestart.UseVisualStyleBackColor = True
        '
        'gbResult
        '
        Me.gbResult.Controls.Add(Me.lblCurrentDiameter)
        Me.gbResult.Controls.Add(Me.lblCurrentCenter)
        Me.gbResult.Controls.Add(Me.lblCurRad)
        Me.gbResult.Controls.Add(Me.btnSaveArc)
        Me.gbResult.Controls.Add(Me.lblCurrentRadius)
        Me.gbResult.Controls.Add(Me.lblCenter)
        Me.gbResult.Controls.Add(Me.btnSaveCircle)
        Me.gbResult.Controls.Add(Me.lblDiameter)
        Me.gbResult.Font = New System.Drawing.Font("Segoe UI", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.gbResult.Location = New System.Drawing.Point(19, 43)
        Me.gbResult.Name = "gbResult"
        Me.gbResult.Size = New System.Drawing.Size(247, 180)
        Me.gbResult.TabIndex = 3
        Me.gbResult.TabStop = False
        Me.gbResult.Text = "Result"
        '
        'btnSaveArc
        '
        Me.btnSaveArc.FlatAppearance.MouseDownBackColor = System.Drawing.Color.FromArgb(CType(CType(128, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(128, Byte), Integer))
        Me.btnSaveArc.FlatAppearance.MouseOverBackColor = System.Drawing.Color.FromArgb(CType(CType(128, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(255, Byte), Integer))
        Me.btnSaveArc.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.btnSaveArc.Font = New System.Drawing.Font("Segoe UI Semibold", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.btnSaveArc.Location = New System.Drawing.Point(136, 128)
        Me.btnSaveArc.Name = "btnSaveArc"
        Me.btnSaveArc.Size = New System.Drawing.Size(90, 46)
        Me.btnSaveArc.TabIndex = 7
        Me.btnSaveArc.Text = "Save Arc to DXF"
        Me.btnSaveArc.UseVisualStyleBackColor = True
        '
        'btnMoveCntr
        '
        Me.btnMoveCntr.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.btnMoveCntr.FlatAppearance.MouseDownBackColor = System.Drawing.Color.FromArgb(CType(CType(128, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(128, Byte), Integer))
        Me.btnMoveCntr.FlatAppearance.MouseOverBackColor = System.Drawing.Color.FromArgb(CType(CType(128, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(255, Byte), Integer))
        Me.btnMoveCntr.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.btnMoveCntr.Font = New System.Drawing.Font("Segoe UI Semibold", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.btnMoveCntr.Location = New System.Drawing.Point(384, 157)
        Me.btnMoveCntr.Name = "btnMoveCntr"
        Me.btnMoveCntr.Size = New System.Drawing.Size(74, 66)
        Me.btnMoveCntr.TabIndex = 7
        Me.btnMoveCntr.Text = "Move to Center Point"
        Me.btnMoveCntr.UseVisualStyleBackColor = True
        '
        'btnMoveToCenterZero
        '
        Me.btnMoveToCenterZero.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.btnMoveToCenterZero.FlatAppearance.MouseDownBackColor = System.Drawing.Color.FromArgb(CType(CType(128, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(128, Byte), Integer))
        Me.btnMoveToCenterZero.FlatAppearance.MouseOverBackColor = System.Drawing.Color.FromArgb(CType(CType(128, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(255, Byte), Integer))
        Me.btnMoveToCenterZero.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.btnMoveToCenterZero.Font = New System.Drawing.Font("Segoe UI Semibold", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.btnMoveToCenterZero.Location = New System.Drawing.Point(296, 157)
        Me.btnMoveToCenterZero.Name = "btnMoveToCenterZero"
        Me.btnMoveToCenterZero.Size = New System.Drawing.Size(82, 66)
        Me.btnMoveToCenterZero.TabIndex = 6
        Me.btnMoveToCenterZero.Text = "Set Center Point to Zero"
        Me.btnMoveToCenterZero.UseVisualStyleBackColor = True
        '
        'CircleForm
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.BackColor = System.Drawing.SystemColors.ButtonHighlight
        Me.ClientSize = New System.Drawing.Size(470, 239)
        Me.Controls.Add(Me.gbResult)
        Me.Controls.Add(Me.lblPointCount)
        Me.Controls.Add(Me.lblPointsCollected)
        Me.Controls.Add(Me.btnMoveToCenterZero)
        Me.Controls.Add(Me.btnMoveCntr)
        Me.Controls.Add(Me.btnRestart)
        Me.Controls.Add(Me.btnDelPt)
        Me.Controls.Add(Me.btnSample)
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.MaximumSize = New System.Drawing.Size(486, 278)
        Me.MinimumSize = New System.Drawing.Size(486, 278)
        Me.Name = "CircleForm"
        Me.Text = "Fit Data Points to Arc/Circle"
        Me.gbResult.ResumeLayout(False)
        Me.gbResult.PerformLayout()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents btnSample As System.Windows.Forms.Button
    Friend WithEvents btnDelPt As System.Windows.Forms.Button
    Friend WithEvents btnSaveCircle As System.Windows.Forms.Button
    Friend WithEvents lblPointsCollected As System.Windows.Forms.Label
    Friend WithEvents lblPointCount As System.Windows.Forms.Label
    Friend WithEvents lblCurrentDiameter As System.Windows.Forms.Label
    Friend WithEvents lblDiameter As System.Windows.Forms.Label
    Friend WithEvents lblCurRad As System.Windows.Forms.Label
    Friend WithEvents lblCurrentRadius As System.Windows.Forms.Label
    Friend WithEvents lblCenter As System.Windows.Forms.Label
    Friend WithEvents lblCurrentCenter As System.Windows.Forms.Label
    Friend WithEvents ttMain As System.Windows.Forms.ToolTip
    Friend WithEvents gbResult As System.Windows.Forms.GroupBox
    Friend WithEvents btnRestart As System.Windows.Forms.Button
    Friend WithEvents btnSaveArc As System.Windows.Forms.Button
    Friend WithEvents btnMoveCntr As System.Windows.Forms.Button
    Friend WithEvents btnMoveToCenterZero As System.Windows.Forms.Button
End Class
End Namespace
