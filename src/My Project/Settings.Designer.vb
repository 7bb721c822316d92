' Hand-written in the form Visual Studio generates from Settings.settings (keep the two in step):
' the user-scoped settings the plug-in reads and writes through My.Settings.
Option Strict On
Option Explicit On

Namespace My

    <Global.System.Runtime.CompilerServices.CompilerGeneratedAttribute(), _
     Global.System.ComponentModel.EditorBrowsableAttribute(Global.System.ComponentModel.EditorBrowsableState.Advanced)> _
    Partial Friend NotInheritable Class MySettings
        Inherits Global.System.Configuration.ApplicationSettingsBase

        Private Shared defaultInstance As MySettings = CType(Global.System.Configuration.ApplicationSettingsBase.Synchronized(New MySettings()), MySettings)

        Public Shared ReadOnly Property [Default]() As MySettings
            Get
                Return defaultInstance
            End Get
        End Property

        <Global.System.Configuration.UserScopedSettingAttribute(), _
         Global.System.Configuration.DefaultSettingValueAttribute("")> _
        Public Property Enable() As String
            Get
                Return CType(Me("Enable"), String)
            End Get
            Set(ByVal value As String)
                Me("Enable") = value
            End Set
        End Property

        <Global.System.Configuration.UserScopedSettingAttribute(), _
         Global.System.Configuration.DefaultSettingValueAttribute("")> _
        Public Property GUID() As String
            Get
                Return CType(Me("GUID"), String)
            End Get
            Set(ByVal value As String)
                Me("GUID") = value
            End Set
        End Property

        <Global.System.Configuration.UserScopedSettingAttribute(), _
         Global.System.Configuration.DefaultSettingValueAttribute("")> _
        Public Property OperatingSystem() As String
            Get
                Return CType(Me("OperatingSystem"), String)
            End Get
            Set(ByVal value As String)
                Me("OperatingSystem") = value
            End Set
        End Property

        <Global.System.Configuration.UserScopedSettingAttribute(), _
         Global.System.Configuration.DefaultSettingValueAttribute("")> _
        Public Property UserSettings() As String
            Get
                Return CType(Me("UserSettings"), String)
            End Get
            Set(ByVal value As String)
                Me("UserSettings") = value
            End Set
        End Property

        <Global.System.Configuration.UserScopedSettingAttribute(), _
         Global.System.Configuration.DefaultSettingValueAttribute("")> _
        Public Property Version() As String
            Get
                Return CType(Me("Version"), String)
            End Get
            Set(ByVal value As String)
                Me("Version") = value
            End Set
        End Property

        <Global.System.Configuration.UserScopedSettingAttribute(), _
         Global.System.Configuration.DefaultSettingValueAttribute("")> _
        Public Property LastCameraName() As String
            Get
                Return CType(Me("LastCameraName"), String)
            End Get
            Set(ByVal value As String)
                Me("LastCameraName") = value
            End Set
        End Property

        <Global.System.Configuration.UserScopedSettingAttribute(), _
         Global.System.Configuration.DefaultSettingValueAttribute("True")> _
        Public Property LeftPanelExpanded() As Boolean
            Get
                Return CType(Me("LeftPanelExpanded"), Boolean)
            End Get
            Set(ByVal value As Boolean)
                Me("LeftPanelExpanded") = value
            End Set
        End Property

        <Global.System.Configuration.UserScopedSettingAttribute(), _
         Global.System.Configuration.DefaultSettingValueAttribute("True")> _
        Public Property RightPanelExpanded() As Boolean
            Get
                Return CType(Me("RightPanelExpanded"), Boolean)
            End Get
            Set(ByVal value As Boolean)
                Me("RightPanelExpanded") = value
            End Set
        End Property

        <Global.System.Configuration.UserScopedSettingAttribute(), _
         Global.System.Configuration.DefaultSettingValueAttribute("False")> _
        Public Property ViewFormShowing() As Boolean
            Get
                Return CType(Me("ViewFormShowing"), Boolean)
            End Get
            Set(ByVal value As Boolean)
                Me("ViewFormShowing") = value
            End Set
        End Property

        <Global.System.Configuration.UserScopedSettingAttribute(), _
         Global.System.Configuration.DefaultSettingValueAttribute("True")> _
        Public Property ViewFormDROshow() As Boolean
            Get
                Return CType(Me("ViewFormDROshow"), Boolean)
            End Get
            Set(ByVal value As Boolean)
                Me("ViewFormDROshow") = value
            End Set
        End Property

        <Global.System.Configuration.UserScopedSettingAttribute(), _
         Global.System.Configuration.DefaultSettingValueAttribute("True")> _
        Public Property ViewFormLayershow() As Boolean
            Get
                Return CType(Me("ViewFormLayershow"), Boolean)
            End Get
            Set(ByVal value As Boolean)
                Me("ViewFormLayershow") = value
            End Set
        End Property

        <Global.System.Configuration.UserScopedSettingAttribute(), _
         Global.System.Configuration.DefaultSettingValueAttribute("0, 0")> _
        Public Property MainFormLocation() As Global.System.Drawing.Point
            Get
                Return CType(Me("MainFormLocation"), Global.System.Drawing.Point)
            End Get
            Set(ByVal value As Global.System.Drawing.Point)
                Me("MainFormLocation") = value
            End Set
        End Property

        <Global.System.Configuration.UserScopedSettingAttribute(), _
         Global.System.Configuration.DefaultSettingValueAttribute("848, 737")> _
        Public Property MainFormSize() As Global.System.Drawing.Size
            Get
                Return CType(Me("MainFormSize"), Global.System.Drawing.Size)
            End Get
            Set(ByVal value As Global.System.Drawing.Size)
                Me("MainFormSize") = value
            End Set
        End Property

        <Global.System.Configuration.UserScopedSettingAttribute(), _
         Global.System.Configuration.DefaultSettingValueAttribute("0, 0")> _
        Public Property ViewFormLocation() As Global.System.Drawing.Point
            Get
                Return CType(Me("ViewFormLocation"), Global.System.Drawing.Point)
            End Get
            Set(ByVal value As Global.System.Drawing.Point)
                Me("ViewFormLocation") = value
            End Set
        End Property

        <Global.System.Configuration.UserScopedSettingAttribute(), _
         Global.System.Configuration.DefaultSettingValueAttribute("0, 0")> _
        Public Property ViewFormSize() As Global.System.Drawing.Size
            Get
                Return CType(Me("ViewFormSize"), Global.System.Drawing.Size)
            End Get
            Set(ByVal value As Global.System.Drawing.Size)
                Me("ViewFormSize") = value
            End Set
        End Property

        <Global.System.Configuration.UserScopedSettingAttribute(), _
         Global.System.Configuration.DefaultSettingValueAttribute("0")> _
        Public Property ViewFormDroWidth() As Integer
            Get
                Return CType(Me("ViewFormDroWidth"), Integer)
            End Get
            Set(ByVal value As Integer)
                Me("ViewFormDroWidth") = value
            End Set
        End Property

        <Global.System.Configuration.UserScopedSettingAttribute(), _
         Global.System.Configuration.DefaultSettingValueAttribute("0")> _
        Public Property ViewFormLayersWidth() As Integer
            Get
                Return CType(Me("ViewFormLayersWidth"), Integer)
            End Get
            Set(ByVal value As Integer)
                Me("ViewFormLayersWidth") = value
            End Set
        End Property

        <Global.System.Configuration.UserScopedSettingAttribute(), _
         Global.System.Configuration.DefaultSettingValueAttribute("0")> _
        Public Property ViewFormInfoHeight() As Integer
            Get
                Return CType(Me("ViewFormInfoHeight"), Integer)
            End Get
            Set(ByVal value As Integer)
                Me("ViewFormInfoHeight") = value
            End Set
        End Property
    End Class
End Namespace

Namespace My

    <Global.Microsoft.VisualBasic.HideModuleNameAttribute(), _
     Global.System.Runtime.CompilerServices.CompilerGeneratedAttribute()> _
    Friend Module MySettingsProperty

        <Global.System.ComponentModel.Design.HelpKeywordAttribute("My.Settings")> _
        Friend ReadOnly Property Settings() As Global.My.MySettings
            Get
                Return Global.My.MySettings.Default
            End Get
        End Property
    End Module
End Namespace
