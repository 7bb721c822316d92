' Stand-in for the FormSerialisor library (saves and loads the values of a form's controls as
' XML), written from the plug-in's calls: New, QuietLoad, Serialise, DeSerialise2, LoadedCount,
' LoadProblems. In the global namespace, so the plug-in's files reach it without an Imports.

Imports System.Globalization
Imports System.IO
Imports System.Xml

''' <summary>
''' Writes one &lt;Control Name="..."&gt; element per named control holding a value, nested as
''' the controls are, under a &lt;Settings&gt; root; a colour button's BackColor is a &lt;Color&gt;
''' child holding the signed ARGB integer. Reading applies the values back and counts what it
''' cannot apply in LoadProblems instead of throwing; a file that can't be read as XML throws.
''' </summary>
Public Class FormSerialisor

    Private Shared ReadOnly Inv As CultureInfo = CultureInfo.InvariantCulture

    ''' <summary>True: a load shows no message box about skipped settings.</summary>
    Public Property QuietLoad As Boolean

    ''' <summary>Stored values applied by the last DeSerialise2.</summary>
    Public ReadOnly Property LoadedCount As Integer
        Get
            Return mLoaded
        End Get
    End Property
    Private mLoaded As Integer

    ''' <summary>One text per setting the last DeSerialise2 skipped.</summary>
    Public ReadOnly Property LoadProblems As New List(Of String)

#Region "Save"

    Public Sub Serialise(target As Control, xmlPath As String)
        Dim doc As New XmlDocument()
        Dim root As XmlElement = doc.CreateElement("Settings")
        root.SetAttribute("Name", target.Name)
        doc.AppendChild(doc.CreateXmlDeclaration("1.0", "utf-8", Nothing))
        doc.AppendChild(root)
        WriteChildren(target, root)
        doc.Save(xmlPath)
    End Sub

    ' Unnamed controls (splitter panels and the like) get no element; their children go
    ' under the nearest named parent. Elements with no value and no valued child are left out.
    Private Sub WriteChildren(parent As Control, into As XmlElement)
        For Each c As Control In parent.Controls
            If String.IsNullOrEmpty(c.Name) Then
                WriteChildren(c, into)
                Continue For
            End If
            Dim el As XmlElement = into.OwnerDocument.CreateElement("Control")
            el.SetAttribute("Name", c.Name)
            el.SetAttribute("Type", c.GetType().Name)
            WriteValue(c, el)
            WriteChildren(c, el)
            If el.HasChildNodes Then into.AppendChild(el)
        Next
    End Sub

    Private Shared Sub WriteValue(c As Control, el As XmlElement)
        If TypeOf c Is CheckBox Then
            Add(el, "Checked", DirectCast(c, CheckBox).Checked.ToString(Inv))
        ElseIf TypeOf c Is RadioButton Then
            Add(el, "Checked", DirectCast(c, RadioButton).Checked.ToString(Inv))
        ElseIf TypeOf c Is NumericUpDown Then
            Add(el, "Value", DirectCast(c, NumericUpDown).Value.ToString(Inv))
        ElseIf TypeOf c Is TextBox Then
            Add(el, "Text", c.Text)
        ElseIf TypeOf c Is ComboBox Then
            Add(el, "SelectedIndex", DirectCast(c, ComboBox).SelectedIndex.ToString(Inv))
            Add(el, "Text", c.Text)
        ElseIf IsRangeSlider(c) Then
            Dim o As Object = c
            Add(el, "ValueLeft", CInt(o.ValueLeft).ToString(Inv))
            Add(el, "ValueRight", CInt(o.ValueRight).ToString(Inv))
        ElseIf IsColourButton(c) Then
            Add(el, "Color", c.BackColor.ToArgb().ToString(Inv))
        End If
    End Sub

    Private Shared Sub Add(el As XmlElement, name As String, value As String)
        el.AppendChild(el.OwnerDocument.CreateElement(name)).InnerText = value
    End Sub

    ' The plug-in's HSV range slider (DoubleTrackBar), known by its type name since it lives
    ' in the plug-in; its members are reached late-bound.
    Private Shared Function IsRangeSlider(c As Control) As Boolean
        Return c.GetType().Name = "DoubleTrackBar"
    End Function

    ' A button whose name ends in Color holds a chosen colour in its BackColor.
    Private Shared Function IsColourButton(c As Control) As Boolean
        Return TypeOf c Is Button AndAlso
            (c.Name.EndsWith("Color", StringComparison.OrdinalIgnoreCase) OrElse
             c.Name.EndsWith("Colour", StringComparison.OrdinalIgnoreCase))
    End Function

#End Region

#Region "Load"

    Public Sub DeSerialise2(target As Control, xmlPath As String)
        mLoaded = 0
        LoadProblems.Clear()
        Dim doc As New XmlDocument() With {.XmlResolver = Nothing}
        doc.Load(xmlPath)
        If doc.DocumentElement IsNot Nothing Then
            ' The form's alias table (old name -> current name), found by property name.
            Dim aliases As IDictionary(Of String, String) = Nothing
            Dim p = target.GetType().GetProperty("SettingsNameAliases")
            If p IsNot Nothing Then aliases = TryCast(p.GetValue(target, Nothing), IDictionary(Of String, String))
            ReadChildren(doc.DocumentElement, target, target, aliases)
        End If
        If Not QuietLoad AndAlso LoadProblems.Count > 0 Then
            MessageBox.Show(String.Join(Environment.NewLine, LoadProblems), "Settings not loaded",
                            MessageBoxButtons.OK, MessageBoxIcon.Warning)
        End If
    End Sub

    Private Sub ReadChildren(parentEl As XmlElement, scope As Control, target As Control,
                             aliases As IDictionary(Of String, String))
        For Each el As XmlElement In parentEl.SelectNodes("Control")
            Dim name As String = el.GetAttribute("Name")
            Dim c As Control = Resolve(name, scope, target)
            Dim current As String = Nothing
            If c Is Nothing AndAlso aliases IsNot Nothing AndAlso aliases.TryGetValue(name, current) Then
                c = Resolve(current, scope, target)
            End If
            Dim hasValue As Boolean = el.SelectSingleNode("*[not(self::Control)]") IsNot Nothing
            If c Is Nothing Then
                If hasValue Then LoadProblems.Add(name & ": no such control")
                ReadChildren(el, scope, target, aliases)
                Continue For
            End If
            If hasValue Then
                Try
                    If ApplyValue(c, el) Then mLoaded += 1 Else LoadProblems.Add(name & ": no stored value that fits a " & c.GetType().Name)
                Catch ex As Exception
                    LoadProblems.Add(name & ": " & ex.Message)
                End Try
            End If
            ReadChildren(el, c, target, aliases)
        Next
    End Sub

    ' The control of that name under scope, else anywhere under target (names compared exactly).
    Private Shared Function Resolve(name As String, scope As Control, target As Control) As Control
        If String.IsNullOrEmpty(name) Then Return Nothing
        Return If(Find(name, scope), If(scope Is target, Nothing, Find(name, target)))
    End Function

    Private Shared Function Find(name As String, parent As Control) As Control
        For Each c As Control In parent.Controls
            If String.Equals(c.Name, name, StringComparison.Ordinal) Then Return c
            Dim inner As Control = Find(name, c)
            If inner IsNot Nothing Then Return inner
        Next
        Return Nothing
    End Function

    ''' <summary>Sets the stored value on c; False when the stored value does not suit c.</summary>
    Private Shared Function ApplyValue(c As Control, el As XmlElement) As Boolean
        Dim v As String
        If TypeOf c Is CheckBox AndAlso Value(el, "Checked", v) Then
            DirectCast(c, CheckBox).Checked = Boolean.Parse(v)
        ElseIf TypeOf c Is RadioButton AndAlso Value(el, "Checked", v) Then
            DirectCast(c, RadioButton).Checked = Boolean.Parse(v)
        ElseIf TypeOf c Is NumericUpDown AndAlso Value(el, "Value", v) Then
            Dim n As NumericUpDown = DirectCast(c, NumericUpDown)
            n.Value = Math.Max(n.Minimum, Math.Min(n.Maximum, Decimal.Parse(v, NumberStyles.Float, Inv)))
        ElseIf TypeOf c Is TextBox AndAlso Value(el, "Text", v) Then
            c.Text = v
        ElseIf TypeOf c Is ComboBox AndAlso Value(el, "SelectedIndex", v) Then
            Dim cb As ComboBox = DirectCast(c, ComboBox)
            Dim i As Integer = Integer.Parse(v, Inv)
            Dim text As String = Nothing
            If i >= 0 AndAlso i < cb.Items.Count Then
                If cb.SelectedIndex <> i Then cb.SelectedIndex = i
            ElseIf cb.DropDownStyle <> ComboBoxStyle.DropDownList AndAlso Value(el, "Text", text) Then
                cb.Text = text
            ElseIf i >= 0 Then
                Throw New ArgumentOutOfRangeException("SelectedIndex", "item " & i & " of " & cb.Items.Count)
            End If
        ElseIf IsRangeSlider(c) AndAlso Value(el, "ValueLeft", v) Then
            Dim rightText As String = Nothing
            If Not Value(el, "ValueRight", rightText) Then Return False
            Dim o As Object = c
            Dim lo As Integer = Math.Max(CInt(o.Minimum), Math.Min(CInt(o.Maximum), Integer.Parse(v, Inv)))
            Dim hi As Integer = Math.Max(CInt(o.Minimum), Math.Min(CInt(o.Maximum), Integer.Parse(rightText, Inv)))
            If lo > hi Then lo = hi
            ' The right value is raised first when the new left is above it, so left never passes right.
            If lo > CInt(o.ValueRight) Then
                o.ValueRight = hi : o.ValueLeft = lo
            Else
                o.ValueLeft = lo : o.ValueRight = hi
            End If
        ElseIf IsColourButton(c) AndAlso Value(el, "Color", v) Then
            c.BackColor = Color.FromArgb(Integer.Parse(v, Inv))
        Else
            Return False
        End If
        Return True
    End Function

    Private Shared Function Value(el As XmlElement, name As String, ByRef v As String) As Boolean
        Dim node As XmlNode = el.SelectSingleNode(name)
        If node Is Nothing Then Return False
        v = node.InnerText
        Return True
    End Function

#End Region

End Class
