Namespace MinoDor
Partial Class RalteNia_Form
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' WithEvents lets any Handles clause in this class bind to the control stored in the field,
    ''' and assigning a new control moves those handlers to it; Friend makes the field reachable
    ''' from any code in the same assembly.
    ''' </summary>
    Friend WithEvents nudKDcent As System.Windows.Forms.NumericUpDown
    Friend WithEvents nudKIcent As System.Windows.Forms.NumericUpDown
    ''' <summary>
    ''' Radio buttons exclude each other only when they share a parent container, so rbAngVel and
    ''' rbPID work as an either-or choice only if both sit in the same one.
    ''' </summary>
    Friend WithEvents rbAngVel As System.Windows.Forms.RadioButton
    ''' <summary>
    ''' NumericUpDown.Value is a Decimal, so code that works in Double must convert it, and setting
    ''' Value outside Minimum and Maximum throws ArgumentOutOfRangeException instead of clamping.
    ''' </summary>
    Friend WithEvents nudKPcent As System.Windows.Forms.NumericUpDown
    Friend WithEvents rbPID As System.Windows.Forms.RadioButton
    Friend WithEvents nudKD As System.Windows.Forms.NumericUpDown
    ''' <summary>
    ''' Private fields like this label can be reached only inside this class, including its other
    ''' partial files, so other code in the assembly cannot change the text.
    ''' </summary>
    Private WithEvents lblPidAngVelHeader As System.Windows.Forms.Label
    Private WithEvents lblPidTargetHeader As System.Windows.Forms.Label
    Friend WithEvents nudKI As System.Windows.Forms.NumericUpDown
    Private WithEvents lblPidCenterHeader As System.Windows.Forms.Label
    Private WithEvents lblKD As System.Windows.Forms.Label
    Friend WithEvents nudKP As System.Windows.Forms.NumericUpDown
    Private WithEvents lblKI As System.Windows.Forms.Label
    Private WithEvents lblKP As System.Windows.Forms.Label
    Private WithEvents lblPidOutputLimit As System.Windows.Forms.Label
    Friend WithEvents nudKPangvel As System.Windows.Forms.NumericUpDown
    Friend WithEvents nudKIangvel As System.Windows.Forms.NumericUpDown
    Friend WithEvents nudKDangvel As System.Windows.Forms.NumericUpDown
    Friend WithEvents tab_Offset As System.Windows.Forms.TabPage
    Friend WithEvents btnjogZdown As System.Windows.Forms.Button
    Friend WithEvents btnjogZup As System.Windows.Forms.Button
    Friend WithEvents cbJogEnab As System.Windows.Forms.CheckBox
    Friend WithEvents btnJogDn As System.Windows.Forms.Button
    Friend WithEvents lblJogVel As System.Windows.Forms.Label
    Friend WithEvents lblStepSize As System.Windows.Forms.Label
    Friend WithEvents btnJogRight As System.Windows.Forms.Button
    Friend WithEvents btnJogLeft As System.Windows.Forms.Button
    Friend WithEvents btnJogUp As System.Windows.Forms.Button
    ''' <summary>
    ''' The same shared-container rule applies here: rbJogCont and rbJogStep exclude each other only
    ''' when they have the same parent.
    ''' </summary>
    Friend WithEvents rbJogCont As System.Windows.Forms.RadioButton
    Friend WithEvents rbJogStep As System.Windows.Forms.RadioButton
    Friend WithEvents tab_Info As System.Windows.Forms.TabPage
    Private WithEvents Label_velAngle As System.Windows.Forms.Label
    Private WithEvents Label_velMag As System.Windows.Forms.Label
    Private WithEvents Label_pidY As System.Windows.Forms.Label
    Private WithEvents Label_pidX As System.Windows.Forms.Label
    Private WithEvents ErrAngleLabel As System.Windows.Forms.Label
    Private WithEvents errorYLabel As System.Windows.Forms.Label
    Private WithEvents errorXLabel As System.Windows.Forms.Label
    Friend WithEvents aboutTab As System.Windows.Forms.TabPage
    Friend WithEvents picAboutImage As System.Windows.Forms.PictureBox
    Friend WithEvents gbUccncInfo As System.Windows.Forms.GroupBox
    Friend WithEvents lblUser As System.Windows.Forms.Label
    Friend WithEvents lblSerialNum As System.Windows.Forms.Label
    Friend WithEvents gbLicenseKey As System.Windows.Forms.GroupBox
    ''' <summary>
    ''' A LinkLabel raises LinkClicked rather than Click, so a handler that uses Handles must name
    ''' that event.
    ''' </summary>
    Friend WithEvents lnkCopyToClipboard As System.Windows.Forms.LinkLabel
    Friend WithEvents lblVKStatus As System.Windows.Forms.Label
    Friend WithEvents btnValidateKey As System.Windows.Forms.Button
    Friend WithEvents txtKeyToValidate As System.Windows.Forms.TextBox
    Friend WithEvents lnkRequestLicense As System.Windows.Forms.LinkLabel
    Friend WithEvents lblPasskey As System.Windows.Forms.Label
    Friend WithEvents txtVKClientName As System.Windows.Forms.TextBox
    Friend WithEvents lblLicensedTo As System.Windows.Forms.Label
    Friend WithEvents gbLicenseStatus As System.Windows.Forms.GroupBox
    Friend WithEvents lblApplicationStatus As System.Windows.Forms.Label
    Friend WithEvents btnApplicationStatus As System.Windows.Forms.Button
    ''' <summary>
    ''' Public makes this label reachable from outside the assembly, unlike every other field
    ''' declared here, which is Friend or Private.
    ''' </summary>
    Public WithEvents lblAppVersion As System.Windows.Forms.Label
    Private WithEvents lnkWebsite As System.Windows.Forms.LinkLabel
    Private WithEvents picLogo As System.Windows.Forms.PictureBox
    Private WithEvents lnkEmail As System.Windows.Forms.LinkLabel
    ''' <summary>
    ''' This is a NumericUpDown too, so the Decimal Value and the Minimum and Maximum range rule
    ''' apply.
    ''' </summary>
    Friend WithEvents nudJogStep As System.Windows.Forms.NumericUpDown
End Class
End Namespace
