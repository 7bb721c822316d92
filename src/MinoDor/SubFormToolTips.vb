Namespace MinoDor
''' <summary>
''' Keeps a wizard's tooltips in step with the main window's "Enable Tool Tips?" switch for as
''' long as the wizard is open.
''' </summary>
Friend Module SubFormToolTips

    Friend Sub Follow(ByVal tip As ToolTip, ByVal subForm As Form, ByVal mainForm As RalteNia_Form)
        Dim switch As CheckBox = mainForm.cbToolTipsEnable
        tip.Active = switch.Checked
        Dim follower As EventHandler = Sub() tip.Active = switch.Checked
        AddHandler switch.CheckedChanged, follower
        ' The handler goes with the wizard, so a closed wizard's tooltip is not kept alive.
        AddHandler subForm.FormClosed, Sub() RemoveHandler switch.CheckedChanged, follower
    End Sub

End Module
End Namespace
