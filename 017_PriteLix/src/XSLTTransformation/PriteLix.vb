Imports System.Text
Imports System.Text.RegularExpressions
Imports System.Xml
Imports System.Xml.XPath
Imports System.IO
Imports PriteLix.Support

Namespace XSLTTransformation
	Public MustInherit Class TransformClass
#Region "Private Constants "
		Private Const pvcClassName As String = "PageTransformClass"
#End Region

#Region "Abstract Properties"

		Public MustOverride Function GetXsltArgumentList() As System.Xml.Xsl.XsltArgumentList

		Public MustOverride Function GetXmlTextReader() As XmlTextReader

		Public MustOverride Function GetXPathNavigator() As XPathNavigator

#End Region

#Region "Public Methods"

		Public Function Transform() As String
			Dim myTransform As System.Xml.Xsl.XslTransform
			Dim sw As System.IO.StringWriter
			Dim argList As System.Xml.Xsl.XsltArgumentList
			Dim xpn As XPathNavigator
			Dim xtr As XmlTextReader

			Try

				'get the tags we need to replace using the decendent class
				xpn = GetXPathNavigator()

				'get the xmlTextReader for the XML dataUsing the decendent class
				xtr = GetXmlTextReader()

				'Create the XslTransform which will be used to transform the syndication XML
				myTransform = New System.Xml.Xsl.XslTransform

				Dim sb As New StringBuilder
				sw = New StringWriter(sb)

				'get the xslt argument list 
				argList = GetXsltArgumentList()

				' The navigator holds the stylesheet and the reader the XML data.
				myTransform.Load(xpn)
				myTransform.Transform(New XPathDocument(xtr), argList, sw)

				Return sb.ToString()

			Catch xsltEx As System.Xml.Xsl.XsltException
				' The specific catches come first so CaughtExceptionType records XsltException or
				' XmlException. Otherwise the general catch would take them.
				Throw New StandardException(pvcClassName, "TransformComplete", "XsltException", xsltEx.Message, xsltEx)
			Catch xmlEx As System.Xml.XmlException
				Throw New StandardException(pvcClassName, "TransformComplete", "XmlException", xmlEx.Message, xmlEx)
			Catch ex As Exception
				Throw New StandardException(pvcClassName, "TransformComplete", ex.Message, ex)
			Finally
				' The reader from the descendant class is closed even when a later step throws.
				If Not xtr Is Nothing Then xtr.Close()
			End Try
		End Function

#End Region

	End Class

End Namespace

Namespace PriteLix.Support
	Public Class BaseRegistry
		Public Function RegValue(ByVal Hive As Microsoft.Win32.RegistryHive, ByVal Key As String, _
		 ByVal ValueName As String, Optional ByRef ErrInfo As String = "") As String
			Dim RKey As Microsoft.Win32.RegistryKey
			Dim RSub As Microsoft.Win32.RegistryKey
			Dim RetVal As String

			Select Case Hive
				Case Microsoft.Win32.RegistryHive.ClassesRoot
					RKey = Microsoft.Win32.Registry.ClassesRoot
				Case Microsoft.Win32.RegistryHive.CurrentConfig
					RKey = Microsoft.Win32.Registry.CurrentConfig
				Case Microsoft.Win32.RegistryHive.CurrentUser
					RKey = Microsoft.Win32.Registry.CurrentUser
				Case Microsoft.Win32.RegistryHive.DynData
					RKey = Microsoft.Win32.Registry.DynData
				Case Microsoft.Win32.RegistryHive.LocalMachine
					RKey = Microsoft.Win32.Registry.LocalMachine
				Case Microsoft.Win32.RegistryHive.PerformanceData
					RKey = Microsoft.Win32.Registry.PerformanceData
				Case Microsoft.Win32.RegistryHive.Users
					RKey = Microsoft.Win32.Registry.Users
			End Select

			' A hive not listed above leaves RKey Nothing. The call below then throws inside the
			' Try, and its message ends up in ErrInfo.
			Try
				'Open the registry key to retrieve the value.
				RSub = RKey.OpenSubKey(Key)
				If Not RSub Is Nothing Then
					'Return the value of the key 
					RetVal = CType(RSub.GetValue(ValueName), String)
				End If
			Catch ex As Exception

				'Registry could not be found
				ErrInfo = ex.Message
			Finally
				If Not RSub Is Nothing Then RSub.Close()
				' VB treats Nothing as "", so a missing subkey, a missing value and an empty value
				' all get this message unless an exception already set ErrInfo.
				If ErrInfo = "" And RetVal = "" Then

					'No Registry error, but no value for key
					ErrInfo = "No value found for requested registry key"
				End If
			End Try

			Return RetVal

		End Function

		Public Function WriteToRegistry(ByVal ParentKeyHive As Microsoft.Win32.RegistryHive, ByVal SubKeyName As String, ByVal ValueName As String, ByVal Value As Object) As Boolean

			Dim Key As Microsoft.Win32.RegistryKey
			Dim KParent As Microsoft.Win32.RegistryKey

			Try

				Select Case ParentKeyHive
					Case Microsoft.Win32.RegistryHive.ClassesRoot
						KParent = Microsoft.Win32.Registry.ClassesRoot
					Case Microsoft.Win32.RegistryHive.CurrentConfig
						KParent = Microsoft.Win32.Registry.CurrentConfig
					Case Microsoft.Win32.RegistryHive.CurrentUser
						KParent = Microsoft.Win32.Registry.CurrentUser
					Case Microsoft.Win32.RegistryHive.DynData
						KParent = Microsoft.Win32.Registry.DynData
					Case Microsoft.Win32.RegistryHive.LocalMachine
						KParent = Microsoft.Win32.Registry.LocalMachine
					Case Microsoft.Win32.RegistryHive.PerformanceData
						KParent = Microsoft.Win32.Registry.PerformanceData
					Case Microsoft.Win32.RegistryHive.Users
						KParent = Microsoft.Win32.Registry.Users
				End Select

				' The key is opened writable first and created only if it does not exist. Existing
				' values under it are kept.
				Key = KParent.OpenSubKey(SubKeyName, True)
				If Key Is Nothing Then
					Key = KParent.CreateSubKey(SubKeyName)
				End If
				Key.SetValue(ValueName, Value)

				Return True

			Catch e As Exception
				' Every failure, including a missing hive, comes back as False rather than an
				' exception.
				Return False
			Finally
				If Not Key Is Nothing Then Key.Close()
			End Try

		End Function
	End Class

	Public Class lnkOperations
		Private _fileHash As New Hashtable
		Public Property fileHash() As Hashtable
			Get
				Return _fileHash
			End Get
			Set(ByVal Value As Hashtable)
				_fileHash = Value
			End Set
		End Property
		Public Sub New()
		End Sub
		''' <summary>
		''' Replaces the table, so earlier callers holding the old one through fileHash keep it
		''' unchanged.
		''' </summary>
		Public Sub ResetFiles()
			_fileHash = New Hashtable
		End Sub
		''' <summary>
		''' Returns False when the folder is missing or anything throws. Entries added before a
		''' failure stay in the table.
		''' </summary>
		Public Function ReadFolder(ByVal theFolder As String, ByVal Recursive As Boolean, Optional ByVal BaseDir As String = "") As Boolean
			Try
				If Directory.Exists(theFolder) Then
					Dim files As String() = Directory.GetFiles(theFolder)
					Dim file As String
					Dim newFile As lnkFile
					For Each file In files
						'If it is a .url file and its not already in our hastable then add it to the collection
						If (Not _fileHash.ContainsKey(file.ToLower) AndAlso Path.GetExtension(file).ToLower = ".url") Then
							newFile = New lnkFile(file)
							newFile.Directory = BaseDir
							' Keys are lower-cased paths, so a file is added once however its path
							' is cased. Repeated calls keep adding until ResetFiles.
							_fileHash.Add(file.ToLower, newFile)
						End If
					Next

					If (Recursive) Then
						Dim folderName1 As String
						Dim folder As String
						' Process all sub-folders
						Dim folders As String() = Directory.GetDirectories(theFolder)
						For Each folder In folders

							If BaseDir.Length = 0 Then
								folderName1 = Path.GetFileName(folder)
							Else
								' Sub-folder names are joined with "/" regardless of platform:
								' C:\Fav\News\Tech gives Directory "News/Tech".
								folderName1 = BaseDir & "/" & Path.GetFileName(folder)
							End If

							' A failing sub-folder stops the remaining siblings, but the parent
							' still returns True.
							If (Not ReadFolder(folder, Recursive, folderName1)) Then
								Exit For
							End If
						Next
					End If
					Return True
				End If
			Catch ex As Exception
			End Try
		End Function
	End Class

	Public Class lnkFile
		Private _Directory As String = ""
		Public Property Directory() As String
			Get
				Return _Directory
			End Get
			Set(ByVal Value As String)
				_Directory = Value
			End Set
		End Property

		Private _Path As String = ""
		Private _Title As String = ""
		Private _URL As String = ""
		Public Property Title() As String
			Get
				Return _Title
			End Get
			Set(ByVal Value As String)
				_Title = Value
			End Set
		End Property
		Public Property URL() As String
			Get
				Return _URL
			End Get
			Set(ByVal Value As String)
				_URL = Value
			End Set
		End Property
		Public Property Path() As String
			Get
				Return _Path
			End Get
			Set(ByVal Value As String)
				_Path = Value
			End Set
		End Property

		Public Sub New()
		End Sub
		Public Sub New(ByVal aPath As String)
			MyBase.New()
			Load(aPath)
		End Sub
		Public Sub New(ByVal aTitle As String, ByVal aPath As String, ByVal aURL As String)
			_Title = aTitle
			_Path = aPath
			_URL = aURL
		End Sub
		Public Function Load(Optional ByVal aPath As String = "") As Boolean
			Try
				Dim tline As String
				Dim sr As StreamReader
				Dim urlComplete As Boolean = False
				If aPath.Length <> 0 Then
					_Path = aPath
				End If
				' The title always comes from the file name. For "News.url" it is "News", since
				' Save does not write a title.
				_Title = System.IO.Path.GetFileNameWithoutExtension(_Path)
				sr = File.OpenText(_Path)
				Do While sr.Peek() >= 0
					tline = sr.ReadLine()
					'look for the line that holds the URL
					If (tline.ToLower().StartsWith("url=")) Then
						_URL = tline.Substring(4, tline.Length - 4)
						urlComplete = True
						Exit Do
					End If

				Loop
				sr.Close()

				If urlComplete = False Then
				End If
				' Returns True even when no URL line exists. URL then keeps its earlier value.
				Return True
			Catch e As Exception

			End Try

		End Function
		Public Function Save(Optional ByVal aPath As String = "") As Boolean
			Try
				Dim listLine As String = ""
				If aPath.Length <> 0 Then
					_Path = aPath
				End If

				Dim sw As StreamWriter = File.CreateText(_Path)

				' The file is overwritten, and lines end with a bare CR.
				listLine = "[InternetShortcut]" & vbCr
				listLine = listLine & "URL=" & _URL & vbCr

				sw.Write(listLine)
				sw.Close()
				Return True
			Catch e As Exception

			End Try

		End Function
	End Class


	Public Class WebPage
		Private _Description As String
		Public Property Description() As String
			Get
				Return _Description
			End Get
			Set(ByVal Value As String)
				_Description = Value
			End Set
		End Property
		Private _Keywords As String
		Public Property Keywords() As String
			Get
				Return _Keywords
			End Get
			Set(ByVal Value As String)
				_Keywords = Value
			End Set
		End Property
		Private _Title As String
		Public Property Title() As String
			Get
				Return _Title
			End Get
			Set(ByVal Value As String)
				_Title = Value
			End Set
		End Property
		Private _Content As String
		Public Property Content() As String
			Get
				Return _Content
			End Get
			Set(ByVal Value As String)
				_Content = Value
			End Set
		End Property

		Public Sub New()
			MyBase.New()
		End Sub

		Private Function ReadMetaTag(ByVal theName As String, ByRef theVariable As String) As Boolean
			Try
				' Empty content returns False. Nothing content throws on Length and also ends in
				' False.
				If (_Content.Length <> 0) Then
					Dim rc As System.Text.RegularExpressions.MatchCollection
					' The name goes into the pattern unescaped, and the tag must read exactly
					' name="..." content="..." in that order. The greedy .* runs to the last quote
					' on the line: <meta name="keywords" content="a, b"> gives "a, b". The last
					' non-empty match wins.
					rc = System.Text.RegularExpressions.Regex.Matches(_Content, "<(?i:Meta name=""" & theName & """ content="")(?<result>.*)""")
					theVariable = ""
					Dim rm As System.Text.RegularExpressions.Match
					For Each rm In rc
						If rm.Groups("result").Value <> "" Then
							theVariable = rm.Groups("result").Value
						End If
					Next
					Return True
				End If
			Catch ex As Exception
			End Try
		End Function
		Private Function ReadTitle() As Boolean
			Try
				If (_Content.Length <> 0) Then
					Dim rc As System.Text.RegularExpressions.MatchCollection
					' The dot does not cross line breaks, so a title split over lines is not found
					' and Title stays "".
					rc = System.Text.RegularExpressions.Regex.Matches(_Content, "<(?i:Title)>(?<result>.*)</(?i:title)>")
					_Title = ""
					Dim rm As System.Text.RegularExpressions.Match
					For Each rm In rc
						If rm.Groups("result").Value <> "" Then
							_Title = rm.Groups("result").Value
						End If
					Next
					Return True
				End If
			Catch ex As Exception
			End Try
		End Function
		Public Function ParsePage(Optional ByVal tContent As String = "") As Boolean
			Try

				' An empty argument keeps the Content already set, for example by HTMLRetrieval.
				If tContent.Length <> 0 Then
					_Content = tContent
				End If
				ParsePage = ReadTitle()
				' Description and keywords are only read if the title step returned True.
				If ParsePage Then ParsePage = ReadMetaTag("description", _Description)
				If ParsePage Then ParsePage = ReadMetaTag("keywords", _Keywords)

			Catch ex As Exception
			End Try
		End Function
	End Class
	Public Class HTMLRetrieval
		Private _WebPage As New WebPage

		Public Property WebPage() As WebPage
			Get
				Return _WebPage
			End Get
			Set(ByVal Value As WebPage)
				_WebPage = Value
			End Set
		End Property

		Public Function ReadURL(ByVal urlString As String) As Boolean

			'variables to read the URL
			Dim strmResponse As System.Net.HttpWebResponse
			Dim reader As System.IO.StreamReader
			Dim htmlContent As StringBuilder
			Dim bufferCount As Integer
			' ReDim character(256) makes 257 slots, and each Read asks for at most 256.
			Dim character() As Char
			Dim ReadBuffer As String

			Dim ReturnValue As Boolean = True
			Try
				'Open the reader
				Dim httpReq As System.Net.HttpWebRequest = CType(System.Net.WebRequest.Create(urlString), System.Net.HttpWebRequest)
				strmResponse = CType(httpReq.GetResponse(), System.Net.HttpWebResponse)
				Dim strmer As System.IO.Stream = strmResponse.GetResponseStream()
				' True lets the reader pick the encoding from a byte-order mark, if present.
				reader = New System.IO.StreamReader(strmer, True)

				'Allocate the Character Buffer
				ReDim character(256)
				'Create a StringBuilder to hold the response
				htmlContent = New StringBuilder()

				' Read first Buffer (256 characters)
				bufferCount = reader.Read(character, 0, 256)

				' Read until the buffer is cleared out
				While bufferCount > 0
					'Create a Character array from the buffer
					ReadBuffer = New [String](character, 0, bufferCount)

					'Add the buffer to the StringBuilder
					htmlContent.Append(ReadBuffer)

					'Read next Buffer
					bufferCount = reader.Read(character, 0, 256)
				End While

				_WebPage.Content = htmlContent.ToString()
				_WebPage.ParsePage()

			Catch ex As Exception

				' Failures are published through ExceptionManager and reported only as False.
				Microsoft.ApplicationBlocks.ExceptionManagement.ExceptionManager.Publish(ex)
				ReturnValue = False

			Finally
				'Close both the Response and Reader objects
				If Not strmResponse Is Nothing Then strmResponse.Close()
				If Not reader Is Nothing Then reader.Close()

			End Try

			Return ReturnValue

		End Function
	End Class

	Public Class HTMLManipulator
#Region "Private Declarations"
		Private Shared TagItContext As String = ""
		Private Shared ReadOnly TagItLock As New Object
		Private Shared Escapes() As String
		Private Shared Atts As Hashtable
		Private Shared StartTag As String
		Private Shared EndTag As String
		Private Shared reRight As Regex
		Private Shared reLookInside As Regex
#End Region

		''' <summary>
		''' Shared fields carry the arguments into DoReplace, so TagIt holds the lock until Replace
		''' finishes. The word only needs a boundary at its end: tagging "net" also tags the tail of
		''' "dotnet".
		''' </summary>
		Public Shared Function TagIt(ByVal TagName As String, ByVal WordToTag As String, ByVal Context As String, ByVal EscapeInside() As String, ByVal Attributes As Hashtable) As String
			Dim TagRE As Regex
			Dim me_ As MatchEvaluator
			Dim sb As StringBuilder
			Dim sbhtmlTags As StringBuilder
			Dim de As IDictionaryEnumerator
			Dim i As Integer

			' LOCK OUT OTHER THREADS FROM WRITING TO SHARED VARIABLES
			SyncLock TagItLock
				' WRITE ALL PARAMETER TO SHARED VARIABLES
				Atts = Attributes
				Escapes = EscapeInside
				' DoReplace slices this stored copy using match indices, so it must be the same
				' string that is passed to Replace below.
				TagItContext = Context
				' CONSTRUCT RE OBJECT FOR FINDING WORD TO TAG
				' INSENSITIVE, THE WORD MUST END AT A WORD BOUNDARY
				TagRE = New Regex(Regex.Escape(WordToTag) & "\b", RegexOptions.IgnoreCase)
				' MATCHEVALUATOR
				me_ = New MatchEvaluator(AddressOf HTMLManipulator.DoReplace)
				' CONSTRUCT RE OBJECTS FOR FINDING ESCAPING HTML TAGS
				sb = New StringBuilder
				' WHEN FOUND, CHECK TO MAKE SURE IT IS NOT A CLOSING SLASH '/'
				sb.Append("<\s*(/{0,1})(")
				' For EscapeInside {"a","script"} this builds <\s*(/{0,1})(a|script)[^>]*>. An
				' empty array leaves an empty group, so any tag counts as escaping. EscapeInside
				' must not be Nothing.
				For i = 0 To Escapes.Length - 1
					If i > 0 Then
						sb.Append("|")
					End If
					sb.Append(Regex.Escape(Escapes(i).ToString()))
				Next
				sb.Append(")[^>]*>")
				reRight = New Regex(sb.ToString(), RegexOptions.IgnoreCase)
				' BUT LOOK OUT, IT COULD BE AN ESCAPED '>' 
				reLookInside = New Regex("(<|>)", RegexOptions.IgnoreCase)
				' CONSTRUCT OUR STARTAG ONCE INSTEAD OF FOR EVERY FIND
				sbhtmlTags = New StringBuilder
				sbhtmlTags.Append("<" & TagName)  ' START OUT WITH ONLY TAGNAME, LIKE A
				' ADD ADDITIONAL ATTRIBUTES FROM OUR ATTRIBUTES HASHTABLE
				If Not Attributes Is Nothing Then	' BECAUSE IT IS OPTIONAL
					' Attribute order follows Hashtable enumeration, not insertion order. Values
					' are written between quotes as given.
					de = Attributes.GetEnumerator
					While de.MoveNext
						sbhtmlTags.Append(" " & de.Key.ToString & "=" & Chr(34) & de.Value.ToString & Chr(34))
					End While
				End If
				sbhtmlTags.Append(">")	' CLOSE OF THE OPENING ANCHOR TAG
				' STORE OUR GLOBAL STARTTAG
				StartTag = sbhtmlTags.ToString
				' SPECIFY OUR GLOBAL ENDTAGE
				EndTag = "</" & TagName & ">"

				' CALL MATCHEVALUATOR DO REPLACE FOR EVERY WORD FOUND
				TagIt = TagRE.Replace(Context, me_)
			End SyncLock
		End Function


		''' <summary>
		''' Only the text to the right of the match decides. If the first escape tag found there is
		''' a closing one, the word lies inside that element and stays as it is.
		''' </summary>
		Private Shared Function DoReplace(ByVal match As Match) As String
			Dim SearchLT As String
			Dim SearchGT As String
			Dim ReplaceLTGT As Boolean

			' SPLIT CONTEXT INTO TWO PARTS, LEFT AND RIGHT OF THE BEGIN OF THE WORD TO REPLACE
			SearchLT = TagItContext.Substring(0, match.Index)
			' SPLIT ON LENGTH OF MATCHED WORD
			SearchGT = TagItContext.Substring(match.Index + match.Length, TagItContext.Length - (match.Index + match.Length))

			' RESET DEFAULT
			ReplaceLTGT = False
			' DO WE FIND AN ESCAPED CLOSING TAG IN CONTEXUAL RIGHT SIDE OF A MATCH ?  I MEAN, ARE WE INSIDE ONE OF THE ESCAPE TAGS?
			If reRight.IsMatch(SearchGT) AndAlso reRight.Match(SearchGT).Groups(1).Value = "/" Then
				' DON'T REPLACE LINKS INSIDE A ANCHOR (A HREF="http://www.google.com/a.asp" >TEXT PARTLY WITHIN AN ANCHOR</A>)
				' If a </a> we are inside a link, so don't do anything
				' JUST DO NOT REPLACE OUR KEYWORD INSIDE AN ESCAPED TAG "A"
				ReplaceLTGT = True

			End If
			' IS MYRIGHT CONTAINS MORE TAG THAN EXPECTED
			' LIKE TAG1><TAG2>TEXT PARTLY WITHIN AN ANCHOR</TAG1> OR</TAG2>
			If reLookInside.IsMatch(SearchGT) AndAlso reLookInside.Match(SearchGT).Groups(1).Value = ">" Then
				' If the first angle bracket to the right is ">", the word sits inside a tag's own
				' markup, such as an attribute value, and tagging it would break the tag.
				ReplaceLTGT = True
			End If

			' IF ALL ARE QUALIFIED
			' REPLACE IT BY: <START TAG>MATCHED WORD<END TAG>
			If ReplaceLTGT = True Then
				' JUST RETURN ORIGINAL MATCHED STRING DON'T ANCHOR  IT
				Return match.Value
			Else
				' WE MATCH A WORD, AND ARE OUTSIDE AN ANCHOR
				' DO REPLACE RETURN <A HREF="">WORD</A>
				Return StartTag & match.Value & EndTag
			End If
		End Function
	End Class

	Public Class ExceptionXMLPublisher
		Implements Microsoft.ApplicationBlocks.ExceptionManagement.IExceptionXmlPublisher
		Sub Publish(ByVal exceptionInfo As System.Xml.XmlDocument, _
		ByVal configSettings As System.Collections.Specialized.NameValueCollection) Implements Microsoft.ApplicationBlocks.ExceptionManagement.IExceptionXmlPublisher.Publish
			Dim filename As String
			If Not (configSettings Is Nothing) AndAlso Not (configSettings("fileName") Is Nothing) Then
				filename = configSettings("fileName")
			Else
				filename = "C:\ErrorLog.xml"
			End If

			' FileMode.Create overwrites, so the file holds only the latest exception.
			Dim theFileStream As FileStream = File.Open(filename, FileMode.Create, FileAccess.ReadWrite)
			Dim writer As New StreamWriter(theFileStream)
			writer.Write(exceptionInfo.OuterXml)
			writer.Close()
			theFileStream.Close()
		End Sub
	End Class

	'---------------------------------------------------------------------------------------------
	' Exception Custom Publisher: 
	'   Class provides the default ExceptionManager publisher.
	'   This concrete implementation of IExceptionPublisher writes a formatted text 
	'   message to a text file.
	'--------------------------------------------------------------------------------------------------

	' EXAMPLE:
	' 
	' In your Web.config or App.config file, in the
	' httpModules or System.Runtime.Remoting configuration section, add the following appSettings keys,
	' replacing the values with ones that are correct for your environment. The key names should be
	' left as is. 
	'	
	' For example, in Web.config:
	' <appSettings>
	'     <add key="ExceptionManager.publisherConfig.fileName" value="C:\ErrorLog.txt" />
	'     <add key="ExceptionManager.publisherConfig.SMTPServer" value="127.0.0.1" />
	' </appSettings>

	Public Class ExceptionPublisher
		Implements Microsoft.ApplicationBlocks.ExceptionManagement.IExceptionPublisher
		' Declare constants for Web.config or App.config file settings
		'----------------------------------------
		Const pubConfigFileName As String = "fileName"
		Const pubConfigOpMail As String = "operatorMail"
		Const pubConfigSMTPServer As String = "SMTPServer"

		' Declare strings for member variables
		Private m_LogName As String = "C:\Log.txt"
		Private m_OpMail As String = ""
		Private m_SMTPServer As String = ""

		Public Sub Publish(ByVal exception As Exception, ByVal additionalInfo As System.Collections.Specialized.NameValueCollection, ByVal configSettings As System.Collections.Specialized.NameValueCollection) Implements Microsoft.ApplicationBlocks.ExceptionManagement.IExceptionPublisher.Publish

			' Nothing is written unless both configSettings and additionalInfo are supplied.
			' Config values that are missing or empty keep the defaults.
			If Not (configSettings Is Nothing) Then
				' Optional. Get file name and location of log file from config file, if present.
				If Not (configSettings(pubConfigFileName) Is Nothing) AndAlso _
				   (configSettings(pubConfigFileName).Length > 0) Then
					m_LogName = configSettings(pubConfigFileName)
				End If
				' Optional. Get SMTP server.
				If Not (configSettings(pubConfigSMTPServer) Is Nothing) AndAlso _
				  (configSettings(pubConfigSMTPServer).Length > 0) Then
					m_SMTPServer = configSettings(pubConfigSMTPServer)
				End If
				' Optional. Get operator email.
				If Not (configSettings(pubConfigOpMail) Is Nothing) AndAlso _
				  (configSettings(pubConfigOpMail).Length > 0) Then
					m_OpMail = configSettings(pubConfigOpMail)
				End If

				' StringBuilder for building formatted string that will be logged.
				Dim sb As New System.Text.StringBuilder

				' Check for additional info from the Publish entry point
				' and if present, add to string that gets logged.
				If Not (additionalInfo Is Nothing) Then

					sb.AppendFormat("{0}General Information{0}", Environment.NewLine)

					' Iterate through entries passed in by the app
					' The app might pass in some additional information
					' that might not be included in the exception object

					sb.AppendFormat("{0}Additonal Info:", Environment.NewLine)

					Dim key As String
					For Each key In additionalInfo
						sb.AppendFormat("{0}{1}: {2}", Environment.NewLine, key, additionalInfo.Get(key))
					Next

					' Add exception string.
					sb.AppendFormat("{0}{0}Exception Information{0}{1}", Environment.NewLine, exception.ToString)

					' Open the text file and write the exception to it
					Dim theFileStream As FileStream = File.Open(m_LogName, FileMode.Create, FileAccess.ReadWrite)
					' FileMode.Create replaces the log each time, so only the last exception
					' remains.
					Dim writer As New StreamWriter(theFileStream)
					writer.Write(sb.ToString)
					writer.Close()
					theFileStream.Close()
				End If
			End If
		End Sub
	End Class

	Public Class StandardException
		Inherits Exception
		Private _ClassName As String
		Public ReadOnly Property ClassName() As String
			Get
				Return _ClassName
			End Get
		End Property

		Private _MethodName As String
		Public ReadOnly Property MethodName() As String
			Get
				Return _MethodName
			End Get
		End Property

		Private _CaughtExceptionType As String
		Public ReadOnly Property CaughtExceptionType() As String
			Get
				Return _CaughtExceptionType

			End Get
		End Property

		''' <summary>
		''' This form records "Exception" as the caught type.
		''' </summary>
		Public Sub New(ClassName As String, methodName As String, message As String, InnerException As Exception)
			MyBase.New(message, InnerException)
			_ClassName = ClassName
			_MethodName = methodName
			_CaughtExceptionType = "Exception"
			'this was added so you can tell the difference between this error and the one below
		End Sub

		Public Sub New(ClassName As String, methodName As String, CaughtExceptionType As String, message As String, InnerException As Exception)
			MyBase.New(message, InnerException)
			_ClassName = ClassName
			_MethodName = methodName
			_CaughtExceptionType = CaughtExceptionType
			'this was added so you can tell the difference between this error and the one above
		End Sub
	End Class

End Namespace
