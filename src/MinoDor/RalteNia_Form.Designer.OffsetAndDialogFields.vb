Namespace MinoDor
Partial Class RalteNia_Form
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Declared WithEvents so that handler methods elsewhere in the partial class can attach to
    ''' this control's events with Handles clauses. Friend access lets any code in the same assembly
    ''' read and set the control directly.
    ''' </summary>
    Friend WithEvents nudJogVel As System.Windows.Forms.NumericUpDown
    Friend WithEvents rbPIDcenter As System.Windows.Forms.RadioButton
    Friend WithEvents gbPIDEnable As System.Windows.Forms.GroupBox
    Friend WithEvents cbYPIDcentenab As System.Windows.Forms.CheckBox
    Friend WithEvents cbXPIDcentenab As System.Windows.Forms.CheckBox
    Friend WithEvents cbYPIDenab As System.Windows.Forms.CheckBox
    Friend WithEvents cbXPIDenab As System.Windows.Forms.CheckBox
    Friend WithEvents btnCam2Spindle As System.Windows.Forms.Button
    Friend WithEvents btnSpindle2Cam As System.Windows.Forms.Button
    ''' <summary>
    ''' These two labels are Private, unlike most fields here, so only code inside RalteNia_Form can
    ''' reference them.
    ''' </summary>
    Private WithEvents lblYOffset As System.Windows.Forms.Label
    Private WithEvents lblXOffset As System.Windows.Forms.Label
    Friend WithEvents nudYCamOffset As System.Windows.Forms.NumericUpDown
    Friend WithEvents nudXCamOffset As System.Windows.Forms.NumericUpDown
    Friend WithEvents gbOffsetCal As System.Windows.Forms.GroupBox
    Friend WithEvents btnSetCamOffset As System.Windows.Forms.Button
    Friend WithEvents nudZLiftspeed As System.Windows.Forms.NumericUpDown
    Friend WithEvents cbZLift As System.Windows.Forms.CheckBox
    Friend WithEvents cbZreturn As System.Windows.Forms.CheckBox
    Friend WithEvents lblSafeZFeedrate As System.Windows.Forms.Label
    Friend WithEvents rbHSVorig As System.Windows.Forms.RadioButton
    ''' <summary>
    ''' One ToolTip component serves the whole form. A tip for each control can be set through this
    ''' single instance rather than through a component per control.
    ''' </summary>
    Friend WithEvents ttMain As System.Windows.Forms.ToolTip
    Friend WithEvents tab_MiscSetting As System.Windows.Forms.TabPage
    Friend WithEvents cbToolTipsEnable As System.Windows.Forms.CheckBox
    ''' <summary>
    ''' The five file dialogs below are two OpenFileDialog and three SaveFileDialog instances. Each
    ''' returns a DialogResult from ShowDialog and exposes the chosen path through FileName, so
    ''' callers must check the result before using the path.
    ''' </summary>
    Friend WithEvents dlgDXFOpen As System.Windows.Forms.OpenFileDialog
    Friend WithEvents dlgPerimOpen As System.Windows.Forms.OpenFileDialog
    Friend WithEvents dlgOutputSave As System.Windows.Forms.SaveFileDialog
    Friend WithEvents dlgPerimSave As System.Windows.Forms.SaveFileDialog
    Friend WithEvents dlgSaveFileDxf As System.Windows.Forms.SaveFileDialog
    Friend WithEvents gbWorkCoords As System.Windows.Forms.GroupBox
    ''' <summary>
    ''' These six buttons are declared out of numeric order. Declaration order has no effect on
    ''' where they appear or on tab order, which come from their Location and TabIndex properties.
    ''' </summary>
    Friend WithEvents btnG59 As System.Windows.Forms.Button
    Friend WithEvents btnG54 As System.Windows.Forms.Button
    Friend WithEvents btnG55 As System.Windows.Forms.Button
    Friend WithEvents btnG57 As System.Windows.Forms.Button
    Friend WithEvents btnG58 As System.Windows.Forms.Button
    Friend WithEvents btnG56 As System.Windows.Forms.Button
    Friend WithEvents gbAxisDRO As System.Windows.Forms.GroupBox
    Friend WithEvents LabelZAxis As System.Windows.Forms.Label
    Friend WithEvents LabelYAxis As System.Windows.Forms.Label
    Friend WithEvents LabelXAxis As System.Windows.Forms.Label
    Friend WithEvents rtbAboutPlugin As System.Windows.Forms.RichTextBox
    Friend WithEvents btnHELP As System.Windows.Forms.Button
    Friend WithEvents gbDefaults As System.Windows.Forms.GroupBox
    Friend WithEvents btnDefaultInch As System.Windows.Forms.Button
    Friend WithEvents btnDefaultMM As System.Windows.Forms.Button
    ''' <summary>
    ''' btnViewer is Public, the widest access in this class, so code outside the assembly can also
    ''' reach it through a form reference.
    ''' </summary>
    Public WithEvents btnViewer As System.Windows.Forms.Button
    Friend WithEvents gbColorDetectionAdjust As System.Windows.Forms.GroupBox
    Private WithEvents lblValue As System.Windows.Forms.Label
    Friend WithEvents cbHsvCheckBox As System.Windows.Forms.CheckBox
    Private WithEvents lblSaturation As System.Windows.Forms.Label
    Private WithEvents lblHue As System.Windows.Forms.Label
    Friend WithEvents cbErrMsgEnable As System.Windows.Forms.CheckBox
    Friend WithEvents cbAutoSaveSettings As System.Windows.Forms.CheckBox
    Private WithEvents btnConfigForm As System.Windows.Forms.Button
    Friend WithEvents cbZeroPlaneZ As System.Windows.Forms.CheckBox
    Friend WithEvents nudZValue As System.Windows.Forms.NumericUpDown
    Private WithEvents lblRecordZValue As System.Windows.Forms.Label
    ''' <summary>
    ''' A Windows Forms Timer raises Tick on the UI thread, so its handler can touch controls
    ''' without Invoke. A slow handler blocks the form while it runs, and no Tick fires while
    ''' Enabled is False.
    ''' </summary>
    Private WithEvents timerUpdateScreen As System.Windows.Forms.Timer
    Friend WithEvents cbDisableUCJog As System.Windows.Forms.CheckBox

End Class
End Namespace
