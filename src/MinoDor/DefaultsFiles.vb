Imports System.IO
Imports System.Xml

Namespace MinoDor
''' <summary>
''' The defaults settings files (inch and metric, main window and viewer): where they are found,
''' the first-run choice between them, and saving the current settings as new defaults.
''' </summary>
Friend Module DefaultsFiles

    ''' <summary>The answer to the first-run question; None when the user dismissed it.</summary>
    Friend Enum FirstRunChoice
        None
        Inch
        Metric
        ImportFile
    End Enum

    ' Defaults files built into the DLL (the project's Defaults folder) carry this prefix.
    Private Const RESOURCE_PREFIX As String = "Defaults."

    ''' <summary>
    ''' The full path of the named defaults file: the copy in the Defaults settings folder, else
    ''' the copy built into the DLL, written out to that folder first. Nothing when there is none.
    ''' </summary>
    Friend Function ResolveDefaults(ByVal fileName As String) As String
        Dim path As String = Paths.pathXMLDefaults & fileName
        If File.Exists(path) Then Return path
        Using shipped As Stream = Reflection.Assembly.GetExecutingAssembly().GetManifestResourceStream(RESOURCE_PREFIX & fileName)
            If shipped Is Nothing Then Return Nothing
            Directory.CreateDirectory(Paths.pathXMLDefaults)
            Using copy As FileStream = File.Create(path)
                shipped.CopyTo(copy)
            End Using
        End Using
        Return path
    End Function

    ''' <summary>
    ''' Asks how a first run should start: from the inch or the metric defaults (a choice offered
    ''' only when that file can be found) or from a settings file the user imports.
    ''' </summary>
    Friend Function AskFirstRunChoice(ByVal owner As Form, ByVal title As String, ByVal inchFile As String,
                                      ByVal mmFile As String) As FirstRunChoice
        Dim choice As FirstRunChoice = FirstRunChoice.None
        Using f As New Form With {.Text = title, .ClientSize = New Size(420, 150), .FormBorderStyle = FormBorderStyle.FixedDialog,
                                  .MinimizeBox = False, .MaximizeBox = False, .ShowInTaskbar = False}
            f.Controls.Add(New Label With {.Location = New Point(12, 12), .Size = New Size(396, 60),
                .Text = "No saved settings were found. Start with the inch defaults, the metric defaults, or settings imported from a file?"})
            Dim x As Integer = 12
            For Each c As FirstRunChoice In {FirstRunChoice.Inch, FirstRunChoice.Metric, FirstRunChoice.ImportFile, FirstRunChoice.None}
                Dim picked As FirstRunChoice = c
                Dim b As New Button With {.Location = New Point(x, 100), .Size = New Size(96, 30)}
                Select Case c
                    Case FirstRunChoice.Inch : b.Text = "Inch" : b.Enabled = ResolveDefaults(inchFile) IsNot Nothing
                    Case FirstRunChoice.Metric : b.Text = "Metric" : b.Enabled = ResolveDefaults(mmFile) IsNot Nothing
                    Case FirstRunChoice.ImportFile : b.Text = "Import file..."
                    Case Else : b.Text = "Cancel" : f.CancelButton = b
                End Select
                AddHandler b.Click, Sub()
                                        choice = picked
                                        f.Close()
                                    End Sub
                f.Controls.Add(b)
                x += 102
            Next
            Centered_MessageBox.CentreOn(f, If(Centered_MessageBox.CurrentOwner, owner))
            RalteNiaMsgBox.ShowModal(f, owner)
        End Using
        Return choice
    End Function

    ''' <summary>
    ''' Saves settings as the named defaults file in the Defaults settings folder: writer writes
    ''' them, then the machine-specific controls are left out, so another machine's camera and the
    ''' like are never carried over.
    ''' </summary>
    Friend Sub SaveAsDefaults(ByVal fileName As String, ByVal writer As Action(Of String), ByVal machineSpecificControls As String())
        Directory.CreateDirectory(Paths.pathXMLDefaults)
        SettingsFiles.SaveSafely(Paths.pathXMLDefaults & fileName,
                                 Sub(tmp)
                                     writer(tmp)
                                     DropControls(tmp, machineSpecificControls)
                                 End Sub)
    End Sub

    ' Removes every element below the root that stands for one of the named controls.
    Private Sub DropControls(ByVal path As String, ByVal names As String())
        If names Is Nothing OrElse names.Length = 0 Then Return
        Dim xml As New XmlDocument()
        xml.Load(path)
        For Each name As String In names
            For Each node As XmlNode In xml.SelectNodes("/*//*[@Name='" & name & "' or local-name()='" & name & "']").Cast(Of XmlNode)().ToList()
                node.ParentNode.RemoveChild(node)
            Next
        Next
        xml.Save(path)
    End Sub

End Module
End Namespace
