' Compares version numbers and manages named property definitions. Version parses dotted strings
' into four integers. versionValue pairs a server Version and a program Version under a pack name
' and grades them by major and minor number. versionValues keeps these in a Hashtable and reports
' on or summarizes all of them, re-running each comparison as it goes. PropertyDefinition carries
' an id with display text, and Properties is a Hashtable of them tied to one table name, read from
' and merged into an XML file under /configuration/appSettings/objectDefinitions/<table>, with an
' optional language-specific file read after the base one.
Imports System.Xml

Namespace Core.Support

	Public Class Version
		Public Overloads Property Revision() As Integer
		Public Overloads Property Build() As Integer
		Public Overloads Property Minor() As Integer
		Public Overloads Property Major() As Integer
		Public Overloads Function ToString() As String
			Return _Major & "." & _Minor & "." & _Build & "." & _Revision
		End Function

		''' <summary>
		''' Each dotted part is applied only if it exists and is numeric; other parts keep their
		''' earlier values. Example: "3.1.x" sets Major 3 and Minor 1 and leaves Build and Revision
		''' unchanged. A Nothing or empty string changes nothing.
		''' </summary>
		Public Sub SetVersion(ByVal versionString As String)
			If versionString Is Nothing OrElse versionString.Length = 0 Then
			Else
				Dim temp() As String = versionString.Split(CChar("."))
				If IsNumeric(temp(0)) Then
					_Major = CInt(temp(0))
				End If
				If temp.Length > 1 AndAlso IsNumeric(temp(1)) Then
					_Minor = CInt(temp(1))
				End If
				If temp.Length > 2 AndAlso IsNumeric(temp(2)) Then
					_Build = CInt(temp(2))
				End If
				If temp.Length > 3 AndAlso IsNumeric(temp(3)) Then
					_Revision = CInt(temp(3))
				End If
			End If
		End Sub

		''' <summary>
		''' Two Versions are equal when their dotted strings match, that is, when all four numbers
		''' agree.
		''' </summary>
		Public Overrides Function Equals(ByVal obj As Object) As Boolean
			If obj Is Nothing OrElse Me.GetType IsNot obj.GetType Then
				Return False
			ElseIf CType(obj, Version).ToString = Me.ToString Then
				Return True
			Else
			End If
		End Function

	End Class

	Public Class versionValue
		Public ReadOnly Property Status() As CompatibleResults
			Get
				Return _Status
			End Get
		End Property

		''' <summary>
		''' Stays NotEvaluated until CompareVersion runs, and it is overwritten on every call.
		''' </summary>
		Private _Status As CompatibleResults = CompatibleResults.NotEvaluated
		Private _QuickPack As String = ""
		''' <summary>
		''' The setter and the getter both lower-case, but the constructors store the name as given,
		''' so ToString can return mixed case while QuickPack never does.
		''' </summary>
		Public Property QuickPack() As String
			Get
				Return _QuickPack.ToLower
			End Get
			Set(ByVal value As String)
				_QuickPack = value.ToLower
			End Set
		End Property
		Private _ServerVersion As Version
		Public Property ServerVersion() As Version
			Get
				' Created on first read, so SetVersion and callers always get an object to write
				' into.
				If _ServerVersion Is Nothing Then _ServerVersion = New Version
				Return _ServerVersion
			End Get
			Set(ByVal Value As Version)
				_ServerVersion = Value
			End Set
		End Property

		Public Sub SetVersion(ByVal versionString As String, ByVal IsProgram As Boolean)
			If IsProgram Then
				ProgramVersion.SetVersion(versionString)
			Else
				ServerVersion.SetVersion(versionString)
			End If
		End Sub

		Public Function CompareVersion() As VersionResults
			If _ServerVersion Is Nothing Or _ProgramVersion Is Nothing Then
				_Status = CompatibleResults.NotEvaluated
				Return VersionResults.NotSet
			End If
			If _ServerVersion.ToString = _ProgramVersion.ToString Then
				_Status = CompatibleResults.Compatible
				Return VersionResults.Same
			ElseIf _ServerVersion.Major = _ProgramVersion.Major Then
				If _ServerVersion.Minor = _ProgramVersion.Minor Then
					_Status = CompatibleResults.Compatible
					Return VersionResults.Same
				ElseIf _ServerVersion.Minor > _ProgramVersion.Minor Then
					_Status = CompatibleResults.Warning
					Return VersionResults.ServerNew
				Else
					_Status = CompatibleResults.Warning
					Return VersionResults.LocalNew
				End If
			ElseIf _ServerVersion.Major > _ProgramVersion.Major Then
				_Status = CompatibleResults.Incompatible
				Return VersionResults.ServerNew
			Else
				_Status = CompatibleResults.Incompatible
				Return VersionResults.LocalNew
			End If
		End Function

		Private _ProgramVersion As Version
		Public Property ProgramVersion() As Version
			Get
				If _ProgramVersion Is Nothing Then _ProgramVersion = New Version
				Return _ProgramVersion
			End Get
			Set(ByVal Value As Version)
				_ProgramVersion = Value
			End Set
		End Property

		Public Sub New(ByVal QuickPack As String)
			_QuickPack = QuickPack
		End Sub

		Public Sub New(ByVal QuickPack As String, ByVal Program As Version)
			_QuickPack = QuickPack
			_ProgramVersion = Program
		End Sub

		Public Sub New(ByVal QuickPack As String, ByVal Program As Version, ByVal Server As Version)
			Me.New(QuickPack, Program)
			_ServerVersion = Server
		End Sub

		Public Overrides Function ToString() As String
			Return _QuickPack
		End Function
	End Class

	Public Class versionValues
		Inherits Hashtable

		''' <summary>
		''' Each line calls CompareVersion, which refreshes Status, so the nested Select reads the
		''' result of this pass. Lines follow Hashtable key order. Entries that are NotSet get no
		''' Server and Local lines.
		''' </summary>
		Public ReadOnly Property PrintReport() As String
			Get
				Dim result As String = ""
				For Each s As String In MyBase.Keys
					Dim disabled As Boolean = False
					Select Case CType(MyBase.Item(s), versionValue).CompareVersion
						Case VersionResults.Same
							result &= s & " validation test results (passed)." & ControlChars.CrLf
						Case VersionResults.LocalNew
							Select Case CType(MyBase.Item(s), versionValue).Status
								Case CompatibleResults.Warning
									result &= s & " validation test results (warning)." & ControlChars.CrLf
								Case CompatibleResults.Incompatible
									result &= s & " validation test results (failed)." & ControlChars.CrLf
							End Select
							result &= ControlChars.Tab & "[Local version is newer]" & ControlChars.CrLf
						Case VersionResults.ServerNew
							Select Case CType(MyBase.Item(s), versionValue).Status
								Case CompatibleResults.Warning
									result &= s & " validation test results (warning)." & ControlChars.CrLf
								Case CompatibleResults.Incompatible
									result &= s & " validation test results (failed)." & ControlChars.CrLf
							End Select
							result &= ControlChars.Tab & "[Server version is newer]" & ControlChars.CrLf
						Case VersionResults.NotSet
							result &= s & " validation test results (unknown)." & ControlChars.CrLf
							disabled = True
					End Select
					If Not disabled Then
						result &= ControlChars.Tab & "Server: " & CType(MyBase.Item(s), versionValue).ServerVersion.ToString & ControlChars.CrLf
						result &= ControlChars.Tab & "Local: " & CType(MyBase.Item(s), versionValue).ProgramVersion.ToString & ControlChars.CrLf
					End If
				Next
				Return result
			End Get
		End Property

		''' <summary>
		''' Reading a missing pack name adds a new empty versionValue as a side effect. Assigning
		''' stores under the given name, replacing any earlier entry.
		''' </summary>
		Default Public Overloads Property Read(ByVal QuickPack As String) As versionValue
			Get
				If MyBase.ContainsKey(QuickPack) Then
					Return CType(MyBase.Item(QuickPack), versionValue)
				Else
					Return MyClass.Add(QuickPack, New versionValue(QuickPack))
				End If
			End Get
			Set(ByVal Value As versionValue)
				MyClass.Add(QuickPack, Value)
			End Set
		End Property

		''' <summary>
		''' With IsProgram left False, the string is applied to the server version. A missing pack
		''' is created first, so Write never fails on an unknown name.
		''' </summary>
		Public Sub Write(ByVal QuickPack As String, ByVal versionString As String, Optional ByVal IsProgram As Boolean = False)
			If MyBase.ContainsKey(QuickPack) Then
				CType(MyBase.Item(QuickPack), versionValue).SetVersion(versionString, IsProgram)
			Else
				MyClass.Add(QuickPack, New versionValue(QuickPack)).SetVersion(versionString, IsProgram)
			End If
		End Sub

		''' <summary>
		''' Unlike the default Read property, a lookup here returns Nothing for a missing name and
		''' adds nothing.
		''' </summary>
		Public Shadows ReadOnly Property Item(ByVal QuickPack As String) As versionValue
			Get
				If MyBase.ContainsKey(QuickPack) Then
					Return CType(MyBase.Item(QuickPack), versionValue)
				Else
					Return Nothing
				End If
			End Get
		End Property

		''' <summary>
		''' Adds or replaces, and returns the stored value so callers can chain calls on it.
		''' </summary>
		Public Overloads Function Add(ByVal key As String, ByVal value As versionValue) As versionValue
			If MyBase.ContainsKey(key) Then
				MyBase.Item(key) = value
			Else
				MyBase.Add(key, value)
			End If
			Return value
		End Function

		''' <summary>
		''' Counts entries whose comparison is Same. The first NotSet entry ends the loop with
		''' NotDeterminable. Example: three entries with two Same give SomeCompatible, and with none
		''' Same give Incompatible. A single entry that differs is Incompatible. An empty table
		''' gives AllCompatible, because zero equals Count.
		''' </summary>
		Public Function CompareVersions() As VersionStatus
			Dim count As Integer
			For Each s As String In MyBase.Keys
				Select Case CType(MyBase.Item(s), versionValue).CompareVersion
					Case VersionResults.Same
						count += 1
					Case VersionResults.ServerNew, VersionResults.LocalNew
						Select Case CType(MyBase.Item(s), versionValue).Status
							Case CompatibleResults.Warning
							Case CompatibleResults.Incompatible
						End Select
					Case VersionResults.NotSet
						Return VersionStatus.NotDeterminable
				End Select
			Next
			If count = MyBase.Count Then
				Return VersionStatus.AllCompatible
			ElseIf count = 0 Or MyBase.Count = 1 Then
				Return VersionStatus.Incompatible
			Else
				Return VersionStatus.SomeCompatible
			End If
		End Function
	End Class

	Public Class PropertyDefinition
		Public Property ID() As String = ""
		Public Property Title() As String = ""
		Public Property Description() As String = ""
		Public Property Category() As String = "Misc"

		''' <summary>
		''' The title defaults to the id. In the longer constructors, each argument that is Nothing
		''' keeps the default: id for the title, "" for the description, "Misc" for the category.
		''' </summary>
		Public Sub New(ByVal id As String)
			_ID = id
			_Title = id
		End Sub
		Public Sub New(ByVal id As String, ByVal title As String)
			Me.New(id)
			If Not (title Is Nothing) Then _Title = title
		End Sub
		Public Sub New(ByVal id As String, ByVal title As String, ByVal description As String)
			Me.New(id, title)
			If Not (description Is Nothing) Then _Description = description
		End Sub
		Public Sub New(ByVal id As String, ByVal title As String, ByVal description As String, ByVal category As String)
			Me.New(id, title, description)
			If Not (category Is Nothing) Then _Category = category
		End Sub

	End Class

	Public Class Properties
		Inherits Hashtable

		''' <summary>
		''' Names the child element under objectDefinitions that this set reads and writes. While it
		''' is empty, ReadXML and WriteXML return False.
		''' </summary>
		Public Property table() As String = ""
		Public Sub New(ByVal table As String)
			_table = table
		End Sub

		''' <summary>
		''' The language-less constructor passes -1, so only the base definition file is read.
		''' </summary>
		Public Sub New(ByVal table As String, ByVal afilename As String)
			Me.New(table)
			LoadDefinitions(afilename, -1)
		End Sub
		Public Sub New(ByVal table As String, ByVal afilename As String, ByVal alanguage As Integer)
			Me.New(table)
			LoadDefinitions(afilename, alanguage)
		End Sub

		''' <summary>
		''' Returns False for an empty table name, or when the file exists and Overwrite is False.
		''' When Overwrite is True, an existing file is loaded and merged into, not replaced. Any
		''' exception is swallowed, and the function then returns its default False.
		''' </summary>
		Public Function WriteXML(ByVal afilename As String, Optional ByVal Overwrite As Boolean = True) As Boolean
			If _table.Length = 0 Then
				Return False
			ElseIf IO.File.Exists(afilename) And Not Overwrite Then
				Return False
			Else

				Try
					Dim xmldoc As New XmlDocument
					' Clearing the resolver stops the document from fetching external resources
					' while loading.
					xmldoc.XmlResolver = Nothing
					If IO.File.Exists(afilename) Then
						xmldoc.Load(afilename)
					End If

					' When the table node is missing, each level from configuration down to the
					' table element is looked up and created in turn, so a new or partial file
					' gets the full path.
					Dim node As XmlElement = xmldoc.SelectSingleNode("/configuration/appSettings/objectDefinitions/" & _table)
					If node Is Nothing Then
						node = xmldoc.SelectSingleNode("/configuration")
						If node Is Nothing Then
							xmldoc.AppendChild(xmldoc.CreateElement("configuration"))
							node = xmldoc.DocumentElement.SelectSingleNode("/configuration")
							node.AppendChild(xmldoc.CreateElement("appSettings"))
						End If
						node = xmldoc.DocumentElement.SelectSingleNode("/configuration/appSettings")
						If node Is Nothing Then
							node = xmldoc.DocumentElement.SelectSingleNode("/configuration")
							node.AppendChild(xmldoc.CreateElement("appSettings"))
							node = xmldoc.DocumentElement.SelectSingleNode("/configuration/appSettings")
						End If
						node = xmldoc.DocumentElement.SelectSingleNode("/configuration/appSettings/objectDefinitions")
						If node Is Nothing Then
							node = xmldoc.DocumentElement.SelectSingleNode("/configuration/appSettings")
							node.AppendChild(xmldoc.CreateElement("objectDefinitions"))
							node = xmldoc.DocumentElement.SelectSingleNode("/configuration/appSettings/objectDefinitions")
						End If
						node = xmldoc.DocumentElement.SelectSingleNode("/configuration/appSettings/objectDefinitions/" & _table)
						If node Is Nothing Then
							node = xmldoc.DocumentElement.SelectSingleNode("/configuration/appSettings/objectDefinitions")
							node.AppendChild(xmldoc.CreateElement(_table))
							node = xmldoc.DocumentElement.SelectSingleNode("/configuration/appSettings/objectDefinitions/" & _table)
						End If
					End If

					' Each definition is matched by a child element named after its ID. Existing
					' elements have their three attributes overwritten, and new ones are appended.
					' Elements in the file with no matching definition are left in place.
					For Each p As PropertyDefinition In MyBase.Values
						Dim element As XmlElement = node.SelectSingleNode(p.ID)
						If element Is Nothing Then
							element = xmldoc.CreateElement(p.ID)
							element.SetAttribute("title", p.Title)
							element.SetAttribute("description", p.Description)
							element.SetAttribute("category", p.Category)
							node.AppendChild(element)
						Else
							element.SetAttribute("title", p.Title)
							element.SetAttribute("description", p.Description)
							element.SetAttribute("category", p.Category)
						End If
					Next

					xmldoc.Save(afilename)
					Return True
				Catch ex As Exception
				End Try
			End If
		End Function

		''' <summary>
		''' Entries with the same name replace earlier ones, so a second read overrides the first. A
		''' missing table node throws and ends up returning False.
		''' </summary>
		Public Overloads Function ReadXML(ByVal afilename As String) As Boolean
			If _table.Length = 0 Then
				Return False
			ElseIf IO.File.Exists(afilename) Then
				' A file that does not exist skips this block, so the function returns its default
				' False.
				Try
					Dim xmldoc As New XmlDocument
					xmldoc.XmlResolver = Nothing
					xmldoc.Load(afilename)
					Dim element As XmlElement
					Dim NodeList As XmlNodeList = xmldoc.SelectSingleNode("/configuration/appSettings/objectDefinitions/" & _table).SelectNodes("*")
					If NodeList Is Nothing Then
						Return False
					ElseIf Not NodeList Is Nothing Then
						' Only element children are read. A missing attribute passes Nothing, so
						' the constructor defaults apply (title = element name, description "",
						' category "Misc").
						For Each element In NodeList
							MyClass.Add(element.Name, New PropertyDefinition(element.Name, AttributeOrNothing(element, "title"), AttributeOrNothing(element, "description"), AttributeOrNothing(element, "category")))
						Next
						Return True
					End If
				Catch ex As Exception
				End Try
			End If
		End Function

		''' <summary>
		''' The base file is read first, then a language file beside it whose name carries the
		''' number before the extension. Example: "defs.xml" with Language 2 reads "defs.2.xml",
		''' whose entries replace same-named base ones. Failures from either read are ignored.
		''' </summary>
		Public Sub LoadDefinitions(ByVal deffile As String, Optional ByVal Language As Integer = -1)
			If deffile Is Nothing OrElse deffile.Length = 0 Then
			Else
				ReadXML(deffile)
				If Language > -1 Then
					Dim lanDef As String = IO.Path.Combine(IO.Path.GetDirectoryName(deffile), IO.Path.GetFileNameWithoutExtension(deffile) & "." & Language & IO.Path.GetExtension(deffile))
					ReadXML(lanDef)
				End If
			End If
		End Sub

		Private Shared Function AttributeOrNothing(ByVal element As XmlElement, ByVal name As String) As String
			If element.HasAttribute(name) Then Return element.GetAttribute(name)
			Return Nothing
		End Function

		''' <summary>
		''' A missing key yields a fresh definition titled with the key. It is not stored, so each
		''' miss returns a new object.
		''' </summary>
		Default Public Overloads ReadOnly Property Item(ByVal key As String) As PropertyDefinition
			Get
				If MyBase.ContainsKey(key) Then
					Return CType(MyBase.Item(key), PropertyDefinition)
				Else
					Return New PropertyDefinition(key)
				End If
			End Get
		End Property

		''' <summary>
		''' Adds or replaces under the given key and returns the value. ReadXML relies on the
		''' replacement so that later files override earlier ones.
		''' </summary>
		Public Overloads Function Add(ByVal key As String, ByVal value As PropertyDefinition) As PropertyDefinition
			If MyBase.ContainsKey(key) Then
				MyBase.Item(key) = value
			Else
				MyBase.Add(key, value)
			End If
			Return value
		End Function

	End Class
End Namespace
