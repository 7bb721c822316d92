Imports System.IO

Namespace MinoDor
''' <summary>
''' The "Config 'Open' Button Code" dialog: the user picks the host button or hotkey code that
''' shows the plug-in. The code is kept in the Settings folder and in the start class, whose
''' Buttonpress_event shows the plug-in when that code is pressed.
''' </summary>
Public Class ConfigForm
    Private PluginMain As UCCNCplugin

    Private Shared ReadOnly Property ButtonCodeFile As String
        Get
            Return Paths.pathXMLSettings & "OpenButtonCode.txt"
        End Get
    End Property

    ''' <summary>
    ''' The stored code, or 0 when none is stored or the file can't be read.
    ''' </summary>
    Friend Shared Function LoadButtonCode() As Integer
        Dim code As Integer = 0
        Try
            If File.Exists(ButtonCodeFile) Then Integer.TryParse(File.ReadAllText(ButtonCodeFile).Trim(), code)
        Catch ex As Exception
        End Try
        Return code
    End Function

    Public Sub New(ByVal CallerPluginMain As UCCNCplugin)
        PluginMain = CallerPluginMain
        InitializeComponent()
        nudButtonCode.Value = Math.Max(nudButtonCode.Minimum, Math.Min(nudButtonCode.Maximum, PluginMain.OpenButtonCode))
    End Sub

    Private Sub btnOK_Click(sender As Object, e As EventArgs) Handles btnOK.Click
        Dim code As Integer = CInt(nudButtonCode.Value)
        Directory.CreateDirectory(Paths.pathXMLSettings)
        File.WriteAllText(ButtonCodeFile, code.ToString())
        PluginMain.OpenButtonCode = code
        Me.DialogResult = DialogResult.OK
        Me.Close()
    End Sub
End Class
End Namespace
