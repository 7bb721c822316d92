Imports System.IO
Imports System.Text

Namespace MinoDor
''' <summary>
''' Answers about the saved-settings XML on disk, and reads and writes it
''' safely through the FormSerialisor loader.
''' </summary>
Friend Module SettingsFiles
#Region "Reading settings safely"

	''' <summary>
	''' True when the file holds settings worth applying: a real XML whose
	''' document element has child nodes. A missing or unreadable file is not
	''' valid. Pure logic, no UI.
	''' </summary>
	Friend Function IsValidSettingsFile(ByVal path As String) As Boolean
		Try
			If Not File.Exists(path) Then Return False
			Dim xml As New Xml.XmlDocument()
			xml.Load(path)
			' XML that parses but has an empty root element also counts as invalid.
			Return xml.DocumentElement IsNot Nothing AndAlso xml.DocumentElement.ChildNodes.Count > 0
		Catch
			Return False
		End Try
	End Function

	' Recent timestamped snapshots of each settings file are kept here, in a
	' folder beside the live file. Only the newest BACKUPS_TO_KEEP survive, so
	' routine saves cannot accumulate files.
	Private Const BACKUP_FOLDER As String = "Backups"
	Private Const BACKUPS_TO_KEEP As Integer = 10

	' Set when the last settings load of each instance failed.
	Friend mMainSettingsLoadFailed As Boolean
	Friend mViewerSettingsLoadFailed As Boolean

	Private Const LOG_NAME As String = "SettingsLoad.log"
	Private Const LOG_MAX_BYTES As Long = 200 * 1024

	' Every settings save writes to "<path>.tmp" first and is validated by a
	' complete re-parse before it replaces the live file, so a good file is
	' never truncated or overwritten in place. A failed save removes the
	' temp file, logs the failure and rethrows.
	Friend Sub SaveSafely(ByVal path As String, ByVal writer As Action(Of String), Optional ByVal backup As Boolean = True, Optional ByVal log As Boolean = True)
		Dim tmp As String = path & ".tmp"
		Try
			' A temp file left by an earlier failed save is removed, so the writer never starts on
			' stale content.
			If File.Exists(tmp) Then File.Delete(tmp)
			writer(tmp)
			If Not IsValidSettingsFile(tmp) Then
				Throw New IOException("The settings written to " & tmp & " failed validation, so " & path & " was left unchanged.")
			End If
			' The backup is taken before the replace, so it copies the outgoing live file, not the
			' new one.
			If backup Then BackupIfValid(path)
			' File.Replace needs an existing destination, so a first save uses Move instead.
			If File.Exists(path) Then
				File.Replace(tmp, path, Nothing)
			Else
				File.Move(tmp, path)
			End If
			If log Then LogEvent("saved " & path)
		Catch ex As Exception
			LogEvent("SAVE FAILED " & path & ": " & ex.Message)
			Try
				If File.Exists(tmp) Then File.Delete(tmp)
			Catch
			End Try
			' The original exception and its stack reach the caller after the temp file is cleaned
			' up.
			Throw
		End Try
	End Sub

	' A corrupt file never becomes a backup: only a valid live file earns its
	' own timestamped copy before it is saved over, and none is made when it
	' matches the newest backup byte for byte. An ordinal sort of the
	' yyyyMMdd_HHmmss stamps puts the newest first, and the oldest copies go
	' once more than BACKUPS_TO_KEEP exist.
	Friend Sub BackupIfValid(ByVal path As String)
		' Any failure here is swallowed, so a failed backup never stops the save.
		Try
			If Not IsValidSettingsFile(path) Then Return
			Dim folderPath As String = System.IO.Path.Combine(System.IO.Path.GetDirectoryName(path), BACKUP_FOLDER)
			Directory.CreateDirectory(folderPath)
			Dim stem As String = System.IO.Path.GetFileNameWithoutExtension(path)
			' Every name shares the folder and stem, so the stamps decide the ordinal order.
			Dim backups As List(Of String) = Directory.GetFiles(folderPath, stem & "_*.xml").OrderByDescending(Function(f) f, StringComparer.Ordinal).ToList()
			' An unchanged file adds no backup, so repeated identical saves don't push out older
			' copies.
			If backups.Count > 0 AndAlso File.ReadAllBytes(backups(0)).SequenceEqual(File.ReadAllBytes(path)) Then Return
			' Two saves in the same second share a stamp, and the later copy overwrites the
			' earlier one.
			File.Copy(path, System.IO.Path.Combine(folderPath, stem & "_" & DateTime.Now.ToString("yyyyMMdd_HHmmss") & ".xml"), True)
			' The list was taken before the new copy was made. With 10 old backups, Skip(9)
			' deletes only the oldest, and ten remain.
			For Each old As String In backups.Skip(BACKUPS_TO_KEEP - 1)
				File.Delete(old)
			Next
		Catch
		End Try
	End Sub

	' A fresh FormSerialisor set for a quiet load.
	Friend Function NewQuietSerialiser() As FormSerialisor
		Return New FormSerialisor() With {.QuietLoad = True}
	End Function

	' Loads a control's settings quietly; the applied count and every skipped
	' setting are written to the settings log instead.
	Friend Sub LoadFormSettings(ByVal target As Control, ByVal settingsPath As String)
		Dim fs As FormSerialisor = NewQuietSerialiser()
		fs.DeSerialise2(target, settingsPath)
		LogLoad(settingsPath, fs)
	End Sub

	Friend Sub LogLoad(ByVal settingsPath As String, ByVal fs As FormSerialisor)
		Dim detail As New StringBuilder("loaded " & settingsPath & ": " & fs.LoadedCount & " controls applied, " & fs.LoadProblems.Count & " skipped")
		For Each problem As String In fs.LoadProblems
			detail.AppendLine().Append("    " & problem)
		Next
		LogEvent(detail.ToString())
	End Sub

	' The settings log lives in the settings folder beside the files it
	' reports on. Any error while logging is swallowed.
	Friend Sub LogEvent(ByVal text As String)
		Try
			Dim logPath As String = Path.Combine(Paths.pathXMLSettings, LOG_NAME)
			Directory.CreateDirectory(Paths.pathXMLSettings)
			' keep the log from growing forever, sawing off the older half
			If File.Exists(logPath) AndAlso New FileInfo(logPath).Length > LOG_MAX_BYTES Then
				' The size check runs before the append, so the log can pass LOG_MAX_BYTES by one
				' entry. A 3001-line log keeps its last 1501 lines.
				Dim lines As String() = File.ReadAllLines(logPath)
				File.WriteAllLines(logPath, lines.Skip(lines.Length \ 2).ToArray())
			End If
			File.AppendAllText(logPath, DateTime.Now.ToString("yyyy-MM-dd HH:mm:ss") & "  " & text & vbCrLf)
		Catch ex As Exception
		End Try
	End Sub

	' The timestamped snapshots kept beside a settings file, newest first.
	' Only files that would validate make the list; with no backup folder the
	' list is empty.
	Friend Function ListBackups(ByVal path As String) As List(Of String)
		Dim folderPath As String = System.IO.Path.Combine(System.IO.Path.GetDirectoryName(path), BACKUP_FOLDER)
		If Not Directory.Exists(folderPath) Then Return New List(Of String)()
		Dim stem As String = System.IO.Path.GetFileNameWithoutExtension(path)
		' Invalid files are filtered after sorting, so the result stays newest first.
		Return Directory.GetFiles(folderPath, stem & "_*.xml").OrderByDescending(Function(f) f, StringComparer.Ordinal).Where(Function(f) IsValidSettingsFile(f)).ToList()
	End Function

	' The newest backup that would validate, Nothing when there is none.
	Friend Function NewestBackup(ByVal path As String) As String
		Dim folderPath As String = System.IO.Path.Combine(System.IO.Path.GetDirectoryName(path), BACKUP_FOLDER)
		If Not Directory.Exists(folderPath) Then Return Nothing
		Dim stem As String = System.IO.Path.GetFileNameWithoutExtension(path)
		' Validation stops at the first good file, so a corrupt newer backup is passed over.
		Return Directory.GetFiles(folderPath, stem & "_*.xml").OrderByDescending(Function(f) f, StringComparer.Ordinal).FirstOrDefault(Function(f) IsValidSettingsFile(f))
	End Function

#End Region

End Module
End Namespace
