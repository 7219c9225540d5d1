' Stores named directory paths in a Hashtable keyed by lower-cased "config:key", with each entry
' held as an aDirectory. The default Item property reads a path and, on a miss, registers the
' supplied fallback so later reads find it. Both Add overloads replace an existing entry under the
' same key instead of throwing.
Namespace Core.Support
	Public Class Directories
		Inherits Hashtable

		''' <summary>
		''' Config and key are matched without regard to case. Example: a first Item("Web", "Root",
		''' "C:\X") call stores and returns "C:\X" unchanged, but later calls return the stored
		''' Path, which its getter lower-cases to "c:\x".
		''' </summary>
		Default Public Overloads ReadOnly Property Item(ByVal config As String, ByVal key As String, Optional ByVal returnPath As String = "") As String
			Get
				config = config.ToLower : key = key.ToLower
				If MyBase.ContainsKey(config & ":" & key) Then
					Return CType(MyBase.Item(config & ":" & key), aDirectory).Path
				Else
					' A Nothing fallback is stored as an empty path so later reads of Path have a
					' string to lower-case.
					If returnPath Is Nothing Then returnPath = ""
					Me.Add(config, key, returnPath, config & ": " & key)
					Return returnPath
				End If
			End Get
		End Property

		Public Overloads Sub Add(ByVal config As String, ByVal key As String, ByVal path As String, ByVal title As String)
			config = config.ToLower : key = key.ToLower
			If MyBase.ContainsKey(config & ":" & key) Then
				MyBase.Item(config & ":" & key) = New aDirectory(config, key, path, title)
			Else
				MyBase.Add(config & ":" & key, New aDirectory(config, key, path, title))
			End If
		End Sub

		''' <summary>
		''' The key is built from the Config and Key getters, which lower-case, so it matches the
		''' form the other members build.
		''' </summary>
		Public Overloads Sub Add(ByVal value As aDirectory)
			If MyBase.ContainsKey(value.Config & ":" & value.Key) Then
				MyBase.Item(value.Config & ":" & value.Key) = value
			Else
				MyBase.Add(value.Config & ":" & value.Key, value)
			End If
		End Sub
	End Class

	Public Class aDirectory
		''' <summary>
		''' Raw values keep their original case; only the Key, Config and Path getters and toString
		''' lower-case them, while Title and ContextLink use the raw text.
		''' </summary>
		Private _Key, _Config, _Title, _Path As String
		Public Property Key() As String
			Get
				Return _Key.ToLower
			End Get
			Set(ByVal value As String)
				_Key = value
			End Set
		End Property
		Public Property Config() As String
			Get
				Return _Config.ToLower
			End Get
			Set(ByVal value As String)
				_Config = value
			End Set
		End Property
		Public Property Title() As String
			Get
				' An empty title falls back to "config: key" in the original case, the same form
				' Item registers on a miss.
				If _Title.Length = 0 Then
					Return _Config & ": " & _Key
				Else
					Return _Title
				End If
			End Get
			Set(ByVal value As String)
				_Title = value
			End Set
		End Property
		Public Property Path() As String
			Get
				Return _Path.ToLower
			End Get
			Set(ByVal value As String)
				_Path = value
			End Set
		End Property

		Public Sub New(ByVal config As String, ByVal key As String, ByVal path As String, ByVal title As String)
			_Key = key : _Path = path : _Config = config : _Title = title

		End Sub

		Public Function ContextLink() As String
			Return _Config & "." & _Key
		End Function

		Public Overrides Function toString() As String
			Return _Path.ToString.ToLower
		End Function
	End Class
End Namespace
