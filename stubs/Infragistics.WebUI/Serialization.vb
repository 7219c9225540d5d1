' Stand-in for Infragistics.WebUI.Util.Serialization: saving a control's settings to a preset file and loading them back.
Imports System.ComponentModel
Imports System.IO
Imports System.Xml
Imports Infragistics.WebUI.Shared

Namespace Infragistics.WebUI.Util.Serialization

    ''' <summary>
    ''' A preset is &lt;Preset Name Description Type&gt; holding &lt;Property Name Value/&gt; rows.
    ''' The control's FilterDocument (its preset mask) names the properties a preset may hold:
    ''' &lt;Property Name="Layout.DayStyle.BackColor" Type="Appearance"/&gt;, a dotted path from the control.
    ''' </summary>
    Public NotInheritable Class Serializer
        Private Sub New()
        End Sub

        Public Overloads Shared Sub SavePreset(ByVal control As ISupportPresetSerialization, ByVal filePath As String, ByVal name As String, ByVal desc As String, ByVal presetType As PresetType)
            Using writer As New StreamWriter(filePath, False, System.Text.Encoding.UTF8)
                SavePreset(control, writer, name, desc, presetType)
            End Using
        End Sub

        Public Overloads Shared Sub SavePreset(ByVal control As ISupportPresetSerialization, ByVal stream As Stream, ByVal name As String, ByVal desc As String, ByVal presetType As PresetType)
            Dim writer As New StreamWriter(stream, System.Text.Encoding.UTF8)
            SavePreset(control, writer, name, desc, presetType)
            writer.Flush()
        End Sub

        Public Overloads Shared Sub SavePreset(ByVal control As ISupportPresetSerialization, ByVal textWriter As TextWriter, ByVal name As String, ByVal desc As String, ByVal presetType As PresetType)
            Dim doc As New XmlDocument()
            Dim root As XmlElement = doc.CreateElement("Preset")
            root.SetAttribute("Name", name)
            root.SetAttribute("Description", desc)
            root.SetAttribute("Type", presetType.ToString())
            doc.AppendChild(root)
            For Each path As String In MaskPaths(control, presetType)
                Dim target As Object = Nothing
                Dim prop As PropertyDescriptor = Resolve(control, path, target)
                If prop Is Nothing OrElse Not prop.Converter.CanConvertTo(GetType(String)) Then Continue For
                Dim value As Object = prop.GetValue(target)
                If value Is Nothing Then Continue For
                Dim row As XmlElement = doc.CreateElement("Property")
                row.SetAttribute("Name", path)
                row.SetAttribute("Value", prop.Converter.ConvertToInvariantString(value))
                root.AppendChild(row)
            Next
            doc.Save(textWriter)
        End Sub

        Public Overloads Shared Sub LoadPreset(ByVal control As ISupportPresetSerialization, ByVal filePath As String, ByVal reset As Boolean)
            Using reader As New StreamReader(filePath)
                LoadPreset(control, reader, reset)
            End Using
        End Sub

        Public Overloads Shared Sub LoadPreset(ByVal control As ISupportPresetSerialization, ByVal stream As Stream, ByVal reset As Boolean)
            LoadPreset(control, New StreamReader(stream), reset)
        End Sub

        ''' <summary>Applies the preset's values; with reset, every masked property first goes back to its default.</summary>
        Public Overloads Shared Sub LoadPreset(ByVal control As ISupportPresetSerialization, ByVal textReader As TextReader, ByVal reset As Boolean)
            Dim doc As New XmlDocument()
            doc.XmlResolver = Nothing
            doc.Load(textReader)
            Dim allowed As ArrayList = MaskPaths(control, PresetType.All)
            Dim target As Object = Nothing
            If reset Then
                For Each path As String In allowed
                    Dim prop As PropertyDescriptor = Resolve(control, path, target)
                    If prop IsNot Nothing AndAlso prop.CanResetValue(target) Then prop.ResetValue(target)
                Next
            End If
            For Each row As XmlElement In doc.SelectNodes("/Preset/Property")
                Dim path As String = row.GetAttribute("Name")
                If Not allowed.Contains(path) Then Continue For
                Dim prop As PropertyDescriptor = Resolve(control, path, target)
                If prop Is Nothing OrElse prop.IsReadOnly Then Continue For
                prop.SetValue(target, prop.Converter.ConvertFromInvariantString(row.GetAttribute("Value")))
            Next
        End Sub

        Private Shared Function MaskPaths(ByVal control As ISupportPresetSerialization, ByVal presetType As PresetType) As ArrayList
            Dim paths As New ArrayList()
            Dim mask As XmlDocument = control.FilterDocument
            If mask Is Nothing Then Return paths
            For Each row As XmlElement In mask.SelectNodes("//Property")
                Dim kind As String = row.GetAttribute("Type")
                If presetType = PresetType.All OrElse kind.Length = 0 OrElse String.Compare(kind, presetType.ToString(), True) = 0 Then paths.Add(row.GetAttribute("Name"))
            Next
            Return paths
        End Function

        ''' <summary>The property a dotted path ends at, and the object that holds it.</summary>
        Private Shared Function Resolve(ByVal root As Object, ByVal path As String, ByRef target As Object) As PropertyDescriptor
            target = root
            Dim parts As String() = path.Split("."c)
            For i As Integer = 0 To parts.Length - 1
                If target Is Nothing Then Return Nothing
                Dim prop As PropertyDescriptor = TypeDescriptor.GetProperties(target).Find(parts(i), False)
                If prop Is Nothing Then Return Nothing
                If i = parts.Length - 1 Then Return prop
                target = prop.GetValue(target)
            Next
            Return Nothing
        End Function
    End Class

End Namespace
