Imports System.Globalization
Imports System.IO

Namespace MinoDor
''' <summary>One settings backup offered for restoring.</summary>
Friend Class BackupItem
    ''' <summary>The backup file.</summary>
    Friend Property Path As String
    ''' <summary>What the list shows, e.g. "Main window settings, 2024-03-01 14:05:09".</summary>
    Friend Property Text As String
    ''' <summary>Which settings file it restores: "main" or "viewer".</summary>
    Friend Property Tag As String

    Public Overrides Function ToString() As String
        Return Text
    End Function
End Class

''' <summary>
''' Lists the backups of the settings files (SettingsFiles.ListBackups) and lets the user pick one.
''' </summary>
Friend Module SettingsBackupPicker

    ''' <summary>Adds the valid backups of livePath to items, newest first.</summary>
    Friend Sub AddBackupItems(ByVal items As List(Of BackupItem), ByVal livePath As String, ByVal tag As String, ByVal label As String)
        Dim stem As String = System.IO.Path.GetFileNameWithoutExtension(livePath)
        For Each backup As String In SettingsFiles.ListBackups(livePath)
            ' Backups are named <stem>_yyyyMMdd_HHmmss.xml; any other name shows its file time.
            Dim stamp As String = System.IO.Path.GetFileNameWithoutExtension(backup).Substring(stem.Length + 1)
            Dim taken As Date
            If Not Date.TryParseExact(stamp, "yyyyMMdd_HHmmss", CultureInfo.InvariantCulture, DateTimeStyles.None, taken) Then
                taken = File.GetLastWriteTime(backup)
            End If
            items.Add(New BackupItem With {.Path = backup, .Tag = tag,
                                           .Text = label & ", " & taken.ToString("yyyy-MM-dd HH:mm:ss")})
        Next
    End Sub

    ''' <summary>The backup the user picks from items; Nothing on Cancel or when there is none.</summary>
    Friend Function PickBackup(ByVal owner As Form, ByVal title As String, ByVal items As List(Of BackupItem)) As BackupItem
        If items.Count = 0 Then
            RalteNiaMsgBox.Show(owner, "No settings backups were found.", title)
            Return Nothing
        End If
        Using f As New Form With {.Text = title, .ClientSize = New Size(420, 300), .FormBorderStyle = FormBorderStyle.FixedDialog,
                                  .MinimizeBox = False, .MaximizeBox = False, .ShowInTaskbar = False}
            Dim list As New ListBox With {.Location = New Point(12, 12), .Size = New Size(396, 236), .IntegralHeight = False}
            list.Items.AddRange(items.ToArray())
            Dim ok As New Button With {.Text = "OK", .DialogResult = DialogResult.OK, .Location = New Point(242, 260), .Size = New Size(80, 26), .Enabled = False}
            Dim cancel As New Button With {.Text = "Cancel", .DialogResult = DialogResult.Cancel, .Location = New Point(328, 260), .Size = New Size(80, 26)}
            AddHandler list.SelectedIndexChanged, Sub() ok.Enabled = list.SelectedItem IsNot Nothing
            AddHandler list.DoubleClick, Sub()
                                             If list.SelectedItem IsNot Nothing Then f.DialogResult = DialogResult.OK
                                         End Sub
            f.Controls.AddRange(New Control() {list, ok, cancel})
            f.AcceptButton = ok
            f.CancelButton = cancel
            Centered_MessageBox.CentreOn(f, If(Centered_MessageBox.CurrentOwner, owner))
            If RalteNiaMsgBox.ShowModal(f, owner) <> DialogResult.OK Then Return Nothing
            Return TryCast(list.SelectedItem, BackupItem)
        End Using
    End Function

End Module
End Namespace
