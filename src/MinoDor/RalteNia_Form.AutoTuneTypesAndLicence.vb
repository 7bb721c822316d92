Imports System.Drawing.Drawing2D
Imports Emgu.CV
Imports Emgu.CV.Structure
Imports Emgu.CV.CvEnum
Imports System.Runtime.InteropServices
Imports System.Threading
Imports System.IO
Imports System.IO.IsolatedStorage
Imports System.Environment
Imports System.Linq
Imports EmguColor = Emgu.CV.Structure
Imports EmguPoint = Emgu.CV.Structure
Imports System.Runtime.CompilerServices
Imports System.Drawing
Imports System.Windows.Forms
Imports Microsoft.Win32
Imports Plugininterface


Namespace MinoDor
Partial Public Class RalteNia_Form
    Inherits System.Windows.Forms.Form


#Region "Private fields"

#End Region


#Region "Helper types"

    ''' <summary>
    ''' Dispose does nothing, so a Using block over this type adds no cleanup.
    ''' </summary>
    Private NotInheritable Class NoScope
        Implements IDisposable

        Public Sub Dispose() Implements IDisposable.Dispose
        End Sub

    End Class

    Private Class AutoTuneResult
        Public ErrorMessage As String
        Public Notes As New List(Of String)
        Public NoiseSigma As Double
        Public Blur As Integer
        Public CannyTuned As Boolean
        Public CannyLow As Integer
        Public CannyHigh As Integer
        Public EdgeQualityBefore As Double
        Public EdgeQualityAfter As Double
        Public HsvTuned As Boolean
        Public HLow As Integer
        Public HHigh As Integer
        Public SLow As Integer
        Public SHigh As Integer
        Public VLow As Integer
        Public VHigh As Integer
        Public FitMeanH As Double
        Public FitMeanS As Double
        Public FitMeanV As Double
        Public FitHHalf As Double
        Public FitSHalf As Double
        Public FitVHalf As Double
        Public FitHueIgnored As Boolean
        Public HoughTuned As Boolean
        Public RawLineCount As Integer
        Public LineThreshold As Integer
        Public LineMin As Integer
        Public LineGap As Integer
        Public LineDist As Integer
        Public Colinearity As Integer
    End Class

#End Region


#Region "App Status Functions"

    Private Sub ApplicationLicStatus()


        Dim Versiongui As String = UC.Plugproperties.pluginversion.ToString

        'open the subkey (create if not exist)
        Registry.CurrentUser.OpenSubKey("Software", True).CreateSubKey(kstrRegSubKeyName)
        ' The subkey was created just above, so this read-only open does not return Nothing; every
        ' value defaults to an empty string when absent.
        Dim pRegSubKey As RegistryKey = Registry.CurrentUser.OpenSubKey("Software\\" & kstrRegSubKeyName)


        'Read the settings from the registery(saved in hexadecimal form)
        Dim pRegDay As String = pRegSubKey.GetValue("UserSettings", "").ToString
        Dim pRegMonth As String = pRegSubKey.GetValue("operatingsystem", "").ToString
        Dim pRegYear As String = pRegSubKey.GetValue("GUID", "").ToString
        Dim pRegLicensedID As String = pRegSubKey.GetValue("USERID", "").ToString
        Dim pRegLicensedKey As String = pRegSubKey.GetValue("LOCALPATH", "").ToString
        Dim pRegCompID As String = pRegSubKey.GetValue("CompID", "").ToString
        Dim pRegEnable As String = pRegSubKey.GetValue("Enable", "").ToString
        Dim pRegUCSN As String = pRegSubKey.GetValue("UCSNID", "").ToString
        Dim pRegVer As String = pRegSubKey.GetValue("Version", "").ToString

        pRegSubKey.Close()

        ' A version change only rewrites Version in both stores; the trial dates and Enable are
        ' left as they are.
        If Versiongui = pRegVer Then

        Else

            Dim pRegverSubKey As RegistryKey = Registry.CurrentUser.OpenSubKey("Software", True).CreateSubKey(kstrRegSubKeyName)
            pRegverSubKey.SetValue("Version", Versiongui)
            pRegverSubKey.Close()

            My.Settings.Version = Versiongui   '--save the installed version to the My Settings collection
            My.Settings.Save()

        End If


        ' An empty registry day with all three settings empty starts a new trial. If any setting
        ' is present, the registry is rebuilt from the settings instead.
        If pRegDay = "" Then

            If My.Settings.GUID = "" And My.Settings.UserSettings = "" And My.Settings.OperatingSystem = "" Then

                CreateRegKeys(CodeKeyText)  '--create the initial registry keys
                'set up a trial period
            Else

                ' Version is not restored here because it was already written above.
                Dim pregsubkey2 As RegistryKey = Registry.CurrentUser.OpenSubKey("Software", True).CreateSubKey(kstrRegSubKeyName)
                '--create the registry file with the stored values is they no longer exist or were altered
                pregsubkey2.SetValue("UserSettings", My.Settings.UserSettings)
                pregsubkey2.SetValue("operatingsystem", My.Settings.OperatingSystem)
                pregsubkey2.SetValue("GUID", My.Settings.GUID)
                pregsubkey2.SetValue("Enable", My.Settings.Enable)

                pregsubkey2.Close()
                pRegDay = My.Settings.UserSettings
                pRegMonth = My.Settings.OperatingSystem
                pRegYear = My.Settings.GUID
                pRegEnable = My.Settings.Enable

            End If


        Else

            '--Check our application settings against the registry entries--

            If My.Settings.GUID = "" And My.Settings.UserSettings = "" And My.Settings.OperatingSystem = "" And My.Settings.Enable = "" Then

                ' With the settings wiped and the registry holding "1", the start date is reset to
                ' today and Enable is set to "0".
                If pRegEnable = "1" Then '--if 1, you are licensed and the program will not check to see if it is time to reset the trial period


                    CreateRegKeys(CodeKeyText)

                    '--Need to reset the trial period in the registry to enable one more trial. 
                    Dim pregsubkey4 As RegistryKey = Registry.CurrentUser.OpenSubKey("Software", True).CreateSubKey(kstrRegSubKeyName)
                    ' CreateRegKeys writes the new encrypted date only to the stores, so the
                    ' locals are reloaded from the registry. CreateRegKeys never writes Enable, so
                    ' it is set here.
                    pRegDay = pregsubkey4.GetValue("UserSettings", "").ToString
                    pRegMonth = pregsubkey4.GetValue("operatingsystem", "").ToString
                    pRegYear = pregsubkey4.GetValue("GUID", "").ToString
                    pregsubkey4.SetValue("Enable", "0")
                    pregsubkey4.Close()
                    pRegEnable = "0"

                End If


                ' The settings always end up mirroring the registry date, with Enable forced to
                ' "0" in the settings even when the registry value is left untouched.
                My.Settings.GUID = pRegYear
                My.Settings.OperatingSystem = pRegMonth
                My.Settings.UserSettings = pRegDay
                My.Settings.Enable = "0"
                My.Settings.Save()


            Else

                ' If either stored date fails to decrypt or form a valid date, the exception skips
                ' the whole sync. Both stores stay unchanged and the locals keep the registry
                ' values.
                Try
                    '--Check to see what the first day is for the trial period against the My settings file data converted to a date. Use the one with the earliest startdate.
                    Dim dtRegFirstDay As Date = New Date(Convert.ToInt32(Decrypt(CodeKeyText, pRegYear)), Convert.ToInt32(Decrypt(CodeKeyText, pRegMonth)), Convert.ToInt32(Decrypt(CodeKeyText, pRegDay))) ' Format is year,month,day
                    Dim dtSettingFirstDay As Date = New Date(Convert.ToInt32(Decrypt(CodeKeyText, My.Settings.GUID)), Convert.ToInt32(Decrypt(CodeKeyText, My.Settings.OperatingSystem)), Convert.ToInt32(Decrypt(CodeKeyText, My.Settings.UserSettings))) ' Format is year,month,day

                    ' The earlier start date wins in both directions. For example, a registry
                    ' start on day 2 and a settings start on day 10 of the same month copies the
                    ' registry into the settings; the reverse copies the settings into the
                    ' registry.
                    If DateTime.Compare(dtRegFirstDay, dtSettingFirstDay) < 0 Then

                        '--if the First day in the registry is earlier than the first day listed in the settings file, then someone has switched over the settings file with an older one
                        '--in vain attempt to extend the trial period
                        '--Resave the registry settings to the configuration file

                        My.Settings.GUID = pRegYear
                        My.Settings.OperatingSystem = pRegMonth
                        My.Settings.UserSettings = pRegDay
                        My.Settings.Enable = pRegEnable
                        My.Settings.Save()

                    ElseIf DateTime.Compare(dtRegFirstDay, dtSettingFirstDay) = 0 Then
                        '--if they are the same date then just save the registry back to the My Settings file--
                        My.Settings.GUID = pRegYear
                        My.Settings.OperatingSystem = pRegMonth
                        My.Settings.UserSettings = pRegDay
                        My.Settings.Enable = pRegEnable
                        My.Settings.Save()
                    Else

                        '--Need to update the registry with the My.Settings if they have differnt dates. 

                        Dim pregsubkey3 As RegistryKey = Registry.CurrentUser.OpenSubKey("Software", True).CreateSubKey(kstrRegSubKeyName)
                        pregsubkey3.SetValue("UserSettings", My.Settings.UserSettings)
                        pregsubkey3.SetValue("operatingsystem", My.Settings.OperatingSystem)
                        pregsubkey3.SetValue("GUID", My.Settings.GUID)
                        pregsubkey3.SetValue("Enable", My.Settings.Enable)
                        pregsubkey3.Close()

                        pRegDay = My.Settings.UserSettings
                        pRegMonth = My.Settings.OperatingSystem
                        pRegYear = My.Settings.GUID
                        pRegEnable = My.Settings.Enable

                    End If

                Catch ex As Exception

                End Try


            End If

        End If

        ' From here on the three locals hold plain day, month and year text. If decryption gives
        ' Nothing, VB compares it equal to "" and Convert.ToInt32 turns it into 0.
        pRegDay = Decrypt(CodeKeyText, pRegDay)
        pRegMonth = Decrypt(CodeKeyText, pRegMonth)
        pRegYear = Decrypt(CodeKeyText, pRegYear)


        ' Example: a start 10 days ago with a 30-day period gives 10 used and a label of 20
        ' remaining.
        mintUsedTrialDays = DiffDate(pRegDay, pRegMonth, pRegYear)


        lblApplicationStatus.Text = DemoApplicationStatus(DiffDate(pRegDay, pRegMonth, pRegYear), mintTrialPeriod)

        ' DemoApplicationStatus already ends the demo when used >= period. Enable "1" is only
        ' persisted once used > period. With a 30-day period, day 30 shows expired and day 31
        ' writes the flag. It goes to the registry only, not the settings.
        If DiffDate(pRegDay, pRegMonth, pRegYear) > mintTrialPeriod Then
            IsDemo = False
            Dim pRegSubKey5 As RegistryKey = Registry.CurrentUser.OpenSubKey("Software", True).CreateSubKey(kstrRegSubKeyName)
            pRegSubKey5.SetValue("Enable", "1")
            pRegSubKey5.Close()

        End If


        If pRegMonth = "" Then
            '--don't need to do this when you create an initial set of keys--
        Else

            ' The stored date is midnight of the start day, so a run later on that same day never
            ' trips this check. Only a clock set before the start date does.
            Dim dtRegKeyDate As Date = New Date(Convert.ToInt32(pRegYear), Convert.ToInt32(pRegMonth), Convert.ToInt32(pRegDay))
            Dim dtCurrentDate As Date = DateTime.Now()

            If DateTime.Compare(dtCurrentDate, dtRegKeyDate) < 0 Then

                ' this the case for someone who changes system clock to extend the trial period. Disable the form completly and prompt the user to be legal

                IsDemo = False


                Dim pRegSubKey6 As RegistryKey = Registry.CurrentUser.OpenSubKey("Software", True).CreateSubKey(kstrRegSubKeyName)
                pRegSubKey6.SetValue("Enable", "1")
                pRegSubKey6.Close()

                lblApplicationStatus.Text = "The system clock has been manually changed, and the application has been locked out to prevent unauthorized access!"

            End If

        End If

        ' pRegEnable was read before the writes above, so a flag written in this run takes effect
        ' through those writes on the next run. A "1" from the stores ends the demo even if days
        ' remain.
        If pRegEnable = "1" Then
            IsDemo = False
        End If

        '--Lastly do you have an activation code registered to this PC? Enter it if you do...
        If pRegLicensedID <> "" Then

            Dim pUserID As String = Decrypt(CodeKeyText, pRegLicensedID)
            Dim pProductKey As String = Decrypt(CodeKeyText, pRegLicensedKey)
            Dim SvRightSide As String = pRegLicensedID
            ' The stored ID must be at least 16 characters or Remove throws, and nothing here
            ' catches it. Only its first 16 characters of stored hex are kept.
            Dim rindex As Integer = 16
            SvRightSide = SvRightSide.Remove(rindex, SvRightSide.Length - rindex)


            ' The licence key must decrypt to exactly those first 16 characters of the encrypted
            ' ID.
            If SvRightSide = Decrypt(CodeKeyText, pRegLicensedKey) Then 'Matches form key
                ' The controller serial is checked by encrypting it and comparing ciphertext. This
                ' relies on Encrypt giving the same hex for the same passphrase and text.
                If Encrypt(CodeKeyText, getUCSN) = pRegUCSN Then 'Matches the controller connected
                    IsDemo = False
                    IsLicensed = True

                    pProductKey = pProductKey.Insert(4, "-")
                    pProductKey = pProductKey.Insert(8, "-")
                    pProductKey = pProductKey.Insert(12, "-")


                    lblApplicationStatus.Text = "Licensed version to ID:" & pUserID & " with the key " & pProductKey

                    Dim pRegSubKey7 As RegistryKey = Registry.CurrentUser.OpenSubKey("Software", True).CreateSubKey(kstrRegSubKeyName)
                    ' Clearing Enable means a licensed install is not kept locked by the "1" flag
                    ' on later runs.
                    pRegSubKey7.SetValue("Enable", "")
                    pRegSubKey7.Close()

                Else


                    lblApplicationStatus.Text = "License issue, is UC controller device w/ SN: " & Decrypt(CodeKeyText, pRegUCSN) & " connected To UCCNC?"

                    Using New Centered_MessageBox(Me)
                        RalteNiaMsgBox.Show(Me, "License issue, Is UC controller device w/ SN: " & Decrypt(CodeKeyText, pRegUCSN) & " connected To UCCNC?  Program is licensed  to ID:" & pUserID & " with the key " & pProductKey)
                    End Using

                    IsLicensed = False
                    Exit Sub
                End If
            Else
                ' If the key does not match, the trial status and label stay as set above and
                ' IsLicensed is not changed.
                Exit Sub
            End If

        End If


    End Sub

    ''' <summary>
    ''' Besides the text, this sets IsDemo. CntRemain is updated only while days remain, so after
    ''' expiry it keeps its earlier value.
    ''' </summary>
    Private Function DemoApplicationStatus(ByVal pDaysUsed As Integer, ByVal pTotalDays As Integer) As String

        'this function gets called from the applicationlic status function where it extracts from the registry the date you started your trial. It checks how many days remain in your trial period, if there are any left
        If pTotalDays < 0 Then
            Return "An Error has occurred! The author has alloted you a trial period less than zero days, which Is impossible.Please contact the author And tell him/her Of this Error."
        ElseIf pDaysUsed >= pTotalDays Then
            IsDemo = False
            Return "Your trial has expired!"        '--happens when your startdate+the # of days in the alloted time equals today's date 
        Else
            IsDemo = True
            CntRemain = pTotalDays - pDaysUsed
            Return "You have " & (pTotalDays - pDaysUsed).ToString & " days remaining In your free trial period."       '--happens when the alloted time is greater than your start date
        End If

    End Function

    ''' <summary>
    ''' Today's day, month and year are stored encrypted under the value names UserSettings,
    ''' operatingsystem and GUID. Any failure is swallowed, which can leave the registry written and
    ''' the settings not.
    ''' </summary>
    Private Sub CreateRegKeys(ByVal pPassPhrase As String)
        'This function puts today's date, encrypted, into the registry and the settings file; this is when you will start your trial period.
        'Gets called by ApplicationLicStatus only if you don't have your registry key in place already
        Try

            Dim strversiongui As String = UC.Plugproperties.pluginversion.ToString

            Dim DateVar As CurrentDate
            DateVar.Day = DateTime.Now.Day.ToString
            DateVar.Month = DateTime.Now.Month.ToString
            DateVar.Year = DateTime.Now.Year.ToString
            'Encrypt the data to be written to the registry.

            DateVar.Day = Encrypt(pPassPhrase, DateVar.Day)
            DateVar.Month = Encrypt(pPassPhrase, DateVar.Month)
            DateVar.Year = Encrypt(pPassPhrase, DateVar.Year)


            'We put the data in hex format, just to obscure it more from prying eyes.
            Dim pRegSubKey As RegistryKey = Registry.CurrentUser.OpenSubKey("Software", True).CreateSubKey(kstrRegSubKeyName)

            pRegSubKey.SetValue("UserSettings", DateVar.Day)
            pRegSubKey.SetValue("operatingsystem", DateVar.Month)
            pRegSubKey.SetValue("GUID", DateVar.Year)
            pRegSubKey.SetValue("Version", strversiongui)

            pRegSubKey.Close()

            My.Settings.GUID = DateVar.Year
            My.Settings.OperatingSystem = DateVar.Month
            My.Settings.UserSettings = DateVar.Day
            My.Settings.Version = strversiongui
            My.Settings.Save()

        Catch
        End Try
    End Sub

    ''' <summary>
    ''' DateDiff counts calendar-day boundaries, so the time of day does not matter. Text that does
    ''' not form a valid date gives 0 used days instead of an error.
    ''' </summary>
    Private Function DiffDate(ByVal OrigDay As String, ByVal OrigMonth As String, ByVal OrigYear As String) As Integer

        '--Calculate the differnce (days) between the date in the registry and today's date
        Try

            Dim pDate As Date = New Date(Convert.ToInt32(OrigYear), Convert.ToInt32(OrigMonth), Convert.ToInt32(OrigDay)) ' Format is year, month , day

            Dim pDuration As Long = DateDiff(DateInterval.Day, pDate, DateTime.Now)
            Return Convert.ToInt32(pDuration)

        Catch
            Return 0
        End Try

    End Function

    ''' <summary>
    ''' The passphrase is ByRef, so truncating it also shortens the caller's variable, including
    ''' CodeKeyText when that field is passed. Decrypt does not truncate, so the two match only
    ''' while the passphrase is at most 16 characters or has already been shortened here.
    ''' </summary>
    Private Function Encrypt(ByRef pPassPhrase As String, ByVal pTextToEncrypt As String) As String

        '***************************************************************************************************************
        'The only way to decrypt this text is to use the same passphrase that was used to encrypt the data.
        'NOTE: Truncate the passphrase to a total of 16 characters, if it exceeds 16 characters
        '***************************************************************************************************************
        If pPassPhrase.Length > 16 Then
            pPassPhrase = pPassPhrase.Substring(0, 16)
        End If

        ' Blank or whitespace-only text is stored as an empty string rather than as ciphertext.
        If pTextToEncrypt.Trim.Length = 0 Then
            Return String.Empty
        Else
            Dim key As New Encryption.Data(pPassPhrase)
            Dim enc As New Encryption.Symmetric(Encryption.Symmetric.Provider.Rijndael, True)

            Dim signature As Encryption.Data = enc.Encrypt(New Encryption.Data(pTextToEncrypt), key)
            Return signature.ToHex
        End If

    End Function

    ''' <summary>
    ''' Any failure returns Nothing instead of throwing. Callers treat that like an empty string.
    ''' </summary>
    Private Function Decrypt(ByRef pPassPhrase As String, ByVal pHexStream As String) As String

        '*************************************************************************
        'The only way to decrypt this text is to use the same passphrase used 
        'to encrypt the data.
        '*************************************************************************
        Try
            Dim enc As New Encryption.Symmetric(Encryption.Symmetric.Provider.Rijndael, True)

            Dim signature As New Encryption.Data()
            signature.Hex = pHexStream

            Dim decryedValue As String = enc.Decrypt(signature, New Encryption.Data(pPassPhrase)).Text
            Return decryedValue
        Catch
            Return Nothing
        End Try

    End Function


#End Region


End Class
End Namespace
