' Provides web-page helpers built on a core utilities base class: it resolves image and file
' links, and it fills DataSets from file listings and from the user controls a page registers. It
' also wraps zip archive reading and writing, sets up print and email links for site sections, and
' configures third-party grid, chart, tab and rich-text editor controls. Request, application and
' server state come from the constructors or from SetState. Per-request values come from
' HttpContext.Items keys such as "System.Sections", "Common.ImageURL" and "System.CurrentRoot".
' Most methods catch their own exceptions and publish them through ExceptionManager, then return
' False, "" or Nothing instead of throwing.
Imports BrivaVan
Imports eAct = beldaVan.Core
Imports eForm = beldaVan.Data
Imports System.Web
Imports System.Web.UI
Imports System.Web.UI.HtmlControls
Imports System.Web.UI.WebControls
Imports Microsoft.ApplicationBlocks.ExceptionManagement

Imports System.Text
Imports System.IO
Imports System.Security.Cryptography

Namespace Global.beldaVan.Support
	Public Class Utilities
		Inherits beldaVan.Core.Support.Utilities
		''' <summary>
		''' Section metadata that EmailSection and PrintSection read lazily from
		''' Context.Items("System.Sections"). Once it is loaded, this instance keeps reusing it, so
		''' later changes to that context item are not seen.
		''' </summary>
		Private _SectionTypes As eform.Sections
		''' <summary>
		''' The "Jump Pages" link group most recently created by setTextbox; each jump page link is
		''' added beneath it.
		''' </summary>
		Private jumpNode As Telerik.WebControls.RadEditorUtils.Link
		Private pageNode As System.Xml.XmlNode

		Sub New(ByVal theConnection As String)
			MyBase.New(theConnection)
			' Every constructor passes its arguments to the matching base constructor and then
			' sets the zip licence key. An exception while setting the key is swallowed, so it
			' does not stop construction.
			Try : Xceed.Zip.Licenser.LicenseKey = "XCEED-ZIP-LICENSE-KEY" : Catch ex As Exception : End Try
		End Sub

		Sub New(ByRef theRequest As HttpRequest)
			MyBase.New(theRequest)
			Try : Xceed.Zip.Licenser.LicenseKey = "XCEED-ZIP-LICENSE-KEY" : Catch ex As Exception : End Try
		End Sub

		Sub New(ByRef theContext As HttpContext)
			MyBase.New(theContext)
			Try : Xceed.Zip.Licenser.LicenseKey = "XCEED-ZIP-LICENSE-KEY" : Catch ex As Exception : End Try
		End Sub

		Sub New(ByVal theConnection As String, ByRef theContext As HttpContext)
			MyBase.New(theConnection, theContext)
			Try : Xceed.Zip.Licenser.LicenseKey = "XCEED-ZIP-LICENSE-KEY" : Catch ex As Exception : End Try
		End Sub

		Sub New(ByVal theConnection As String, ByRef theRequest As HttpRequest)
			MyBase.New(theConnection, theRequest)
			Try : Xceed.Zip.Licenser.LicenseKey = "XCEED-ZIP-LICENSE-KEY" : Catch ex As Exception : End Try
		End Sub

		Sub New(ByVal theConnection As String, ByRef theContext As HttpContext, ByRef theRequest As HttpRequest)
			MyBase.New(theConnection, theContext, theRequest)
			Try : Xceed.Zip.Licenser.LicenseKey = "XCEED-ZIP-LICENSE-KEY" : Catch ex As Exception : End Try
		End Sub

		Sub New(ByVal theConnection As String, ByRef theContext As HttpContext, ByRef theRequest As HttpRequest, ByRef theApp As HttpApplicationState, ByRef theServer As HttpServerUtility)
			MyBase.New(theConnection, theContext, theRequest, theApp, theServer)
			Try : Xceed.Zip.Licenser.LicenseKey = "XCEED-ZIP-LICENSE-KEY" : Catch ex As Exception : End Try
		End Sub

		''' <summary>
		''' Replaces the request, application state and server objects held by the base class. Later
		''' calls, such as PrintSection's Server.MapPath, then use these objects.
		''' </summary>
		Public Sub SetState(ByRef theRequest As HttpRequest, ByRef theApp As HttpApplicationState, ByRef theServer As HttpServerUtility)
			Request = theRequest
			Application = theApp
			Server = theServer
		End Sub

		''' <summary>
		''' Returns this assembly's version. When aVersion is given, it is also filled by the core
		''' GetVersion and this assembly's version is recorded under "brivavan".
		''' </summary>
		Public Overloads Shared Function GetVersion(Optional ByRef aVersion As eAct.Support.versionValues = Nothing) As String
			If Not aVersion Is Nothing Then
				eAct.Support.Utilities.GetVersion(aVersion)
				aVersion.Read("brivavan").SetVersion(System.Reflection.Assembly.GetExecutingAssembly.GetName.Version.ToString, True)
			End If
			Return System.Reflection.Assembly.GetExecutingAssembly.GetName.Version.ToString

		End Function

		''' <summary>
		''' Recursively collects the user controls registered in a page or control file into aHash,
		''' keyed by source path, with an indented tag name as the value. The same aHash is passed
		''' down every level, so a source already present is never read again, and a cycle of
		''' controls that include each other ends. A nested call's failure is published there, but
		''' its result is ignored, so the outer call can still return True.
		''' </summary>
		Public Function ParseIDs(ByVal aFilename As String, Optional ByRef aHash As eAct.Support.KeyedList = Nothing, Optional ByVal Level As Integer = 0, Optional ByVal LevelSpacer As String = "+", Optional ByVal LevelMarker As String = ">", Optional ByVal IgnorePath As String = "support/") As Boolean
			Dim bolReturn As Boolean = True
			Dim sContents As String = ""
			Try
				If aHash Is Nothing Then aHash = New eAct.Support.KeyedList
				sContents = ReadFile(aFilename)

				' Group 1 captures the character after "tagname=" plus the word characters that
				' follow, so it includes the opening quote. Group 2 captures everything after
				' "src=" up to the last '%' on the line. For example, TagName="Header"
				' Src="~/ctl/head.ascx" %> gives "Header (with its leading quote) and
				' "~/ctl/head.ascx" followed by a space.
				Dim reg As New System.Text.RegularExpressions.Regex("<%@.*(?i:tagname=)(.\w*).+(?i:src=)(.*)%")
				Dim theCollection As System.Text.RegularExpressions.MatchCollection = reg.Matches(sContents)

				If theCollection.Count > 0 Then
					' Get the properties
					Dim sName As String
					Dim sContent As String
					Dim aMatch As System.Text.RegularExpressions.Match, n As Integer
					For Each aMatch In theCollection
						sName = aMatch.Groups(1).Captures(0).Value
						' Set the tag name
						If Not sName Is Nothing Then
							' The loop runs Level + 1 times, so a top-level control still gets one
							' spacer. For example, "Header at Level 0 becomes "+>Header", and at
							' Level 1 it becomes "++>Header".
							sName = LevelMarker & sName.Replace(Chr(34), " "c).Trim
							For n = 0 To Level
								sName = LevelSpacer & sName
							Next

							sContent = aMatch.Groups(2).Captures(0).Value
							If Not sContent Is Nothing Then
								sContent = sContent.Replace(Chr(34), " "c).Trim

								' Remove any leading link checks
								If sContent.StartsWith("~") Then
									If sContent.StartsWith("~/") Then
										sContent = sContent.Substring(2)
									Else
										sContent = sContent.Substring(1)
									End If
								End If

								' Make sure theres no entries for this directory
								If IgnorePath.Length > 0 AndAlso sContent.ToLower.IndexOf(IgnorePath.ToLower) > -1 Then
								ElseIf Not aHash.Contains(sContent) Then
									aHash.Add(sContent, sName)
									' Recurse the function to get the lower level Controls
									ParseIDs(BuildFileLink(sContent), aHash, Level + 1, LevelSpacer, LevelMarker, IgnorePath)
								End If
							End If
						End If
					Next
				End If

			Catch ex As Exception
				' Any failure, including an unreadable file, is published and turns the result to
				' False, but it does not propagate to the caller.
				ExceptionManager.Publish(ex)
				bolReturn = False
			End Try

			Return bolReturn

		End Function

		''' <summary>
		''' Creates a fresh DataSet with a single "Controls" table that has string columns Source
		''' and TagName, keyed on Source. The controlDataset reference passed in is replaced.
		''' </summary>
		Private Sub BuildControlStructure(ByRef controlDataset As DataSet)

			Try
				' Generate the root dataset
				controlDataset = New DataSet

				' Generate the Controls table
				Dim tableControls As DataTable = controlDataset.Tables.Add("Controls")
				Dim keyColumn As DataColumn = tableControls.Columns.Add("Source", Type.GetType("System.String"))
				tableControls.Columns.Add("TagName", Type.GetType("System.String"))
				tableControls.PrimaryKey = New DataColumn() {keyColumn}

			Catch ex As Exception
				ExceptionManager.Publish(ex)
			End Try
		End Sub

		''' <summary>
		''' Turns the source-to-tag-name list built by ParseIDs into rows of the "Controls" table,
		''' one row per key.
		''' </summary>
		Public Function BuildControlDS(ByRef aHash As eAct.Support.KeyedList, ByRef controlDataset As DataSet) As Boolean
			' initialise the return value
			Dim boolReturn As Boolean = True
			Dim s As String

			Try
				BuildControlStructure(controlDataset)

				' Get the rows
				For Each s In aHash.Keys

					' Each row is guarded on its own, so one failing row is published and lowers
					' the result to False while the remaining keys are still added.
					Try
						' Initialise
						Dim fileRow As DataRow = controlDataset.Tables("Controls").NewRow
						fileRow("Source") = s
						fileRow("TagName") = aHash(s)
						controlDataset.Tables("Controls").Rows.Add(fileRow)

					Catch ex As Exception
						ExceptionManager.Publish(ex)
						boolReturn = False
					End Try
				Next

			Catch ex As Exception
				ExceptionManager.Publish(ex)
				boolReturn = False
			End Try

			Return boolReturn
		End Function

		''' <summary>
		''' The returned MemoryStream is left positioned at its end after serialization, so a caller
		''' must reset Position to 0 before reading it. Nothing is returned if serialization throws.
		''' </summary>
		Public Shared Function BinarySerialize(ByRef objectToSerialize As Object) As MemoryStream
			Dim memStream As New System.IO.MemoryStream
			Dim binFormat As New System.Runtime.Serialization.Formatters.Binary.BinaryFormatter

			Try
				binFormat.Serialize(memStream, objectToSerialize)
			Catch ex As Exception
				ExceptionManager.Publish(ex)
				Return Nothing
			End Try

			Return memStream
		End Function

		''' <summary>
		''' Builds an image URL from a file name and an optional folder. Any query string is dropped
		''' first. Names beginning with "~" or "/" are returned as they are, and "" is returned when
		''' checkLink(fileName) is True or on error.
		''' </summary>
		Public Function SmartImage(ByVal fileName As String, Optional ByVal Path As String = "", Optional ByVal AppendRoot As Boolean = False, Optional ByVal ImageDir As String = "") As String
			Try
				If fileName Is Nothing Then fileName = ""
				If Path Is Nothing Then Path = ""
				' ImageDir is appended straight onto Path with no separator inserted, so Path
				' normally needs to end with "/" already.
				If Not checkLink(ImageDir) Then Path += ImageDir

				If Not checkLink(fileName) Then
					If fileName.IndexOf("?") > -1 Then fileName = fileName.Substring(0, fileName.IndexOf("?"))
					If fileName.StartsWith("~") Then Return fileName
					If fileName.StartsWith("/") Then Return fileName

					Path = Path.Replace("\", "/")
					If Not Path.EndsWith("/") Then Path = Path & "/"

					' With AppendRoot, a leading "/" is removed from Path before the prefix is
					' added. For example, fileName "logo.gif?v=2" with Path "\images" gives
					' "/images/logo.gif" without the root, or Context.Items("System.CurrentRoot")
					' followed by "images/logo.gif" with it.
					If AppendRoot Then
						If Path.StartsWith("/") And Path.Length > 1 Then
							Path = Path.TrimStart("/"c)
						ElseIf Path.StartsWith("/") And Path.Length = 1 Then
							Path = ""
						End If
						Return CStr(Context.Items("System.CurrentRoot") & Path & fileName)
					Else
						Return Path & fileName
					End If
				Else
					Return ""
				End If
			Catch ex As Exception
				ExceptionManager.Publish(ex)
				Return ""
			End Try
		End Function

		''' <summary>
		''' Same link resolution as SmartImage, without the ImageDir step.
		''' </summary>
		Public Function SmartMap(ByVal fileName As String, Optional ByVal Path As String = "", Optional ByVal AppendRoot As Boolean = False) As String
			Try
				If fileName Is Nothing Then fileName = ""
				If Path Is Nothing Then Path = ""

				If Not checkLink(fileName) Then
					If fileName.IndexOf("?") > -1 Then fileName = fileName.Substring(0, fileName.IndexOf("?"))
					If fileName.StartsWith("~") Then Return fileName
					If fileName.StartsWith("/") Then Return fileName

					Path = Path.Replace("\", "/")
					If Not Path.EndsWith("/") Then Path = Path & "/"

					If AppendRoot Then
						If Path.StartsWith("/") And Path.Length > 1 Then
							Path = Path.TrimStart("/"c)
						ElseIf Path.StartsWith("/") And Path.Length = 1 Then
							Path = ""
						End If
						Return CStr(Context.Items("System.CurrentRoot") & Path & fileName)
					Else
						Return Path & fileName
					End If
				Else
					Return ""
				End If
			Catch ex As Exception
				ExceptionManager.Publish(ex)
				Return ""
			End Try
		End Function

		'  --------------------------- zip file functions ----------------------------
		Public Function ReadZip(ByVal theZip As String) As String
			Dim thezipFile As Xceed.FileSystem.AbstractFile
			Dim theArchive As Xceed.Zip.ZipArchive
			Dim theContent As New Text.StringBuilder

			Try
				theArchive = New Xceed.Zip.ZipArchive(New Xceed.FileSystem.DiskFile(theZip))
				' Lists every entry, including those in subfolders, by full name, each followed by
				' a carriage return (vbCr). An empty archive yields "", and a failure yields "" as
				' well.
				For Each thezipFile In theArchive.GetFiles(True, "*.*")
					theContent.Append(thezipFile.FullName & vbCr)
				Next

				Return theContent.ToString

			Catch ex As Exception
				ExceptionManager.Publish(ex)
				Return ""
			End Try
		End Function

		''' <summary>
		''' Extracts the whole archive into the folder that holds the zip file. filename receives
		''' the plain Name of the first entry, not its path. The result is True only when the
		''' archive has at least one file; an empty archive or an exception leaves the default
		''' False.
		''' </summary>
		Public Function UnZip(ByVal theZip As String, ByRef filename As String) As Boolean
			Dim theArchive As Xceed.Zip.ZipArchive
			Dim theContent As Xceed.FileSystem.AbstractFile()

			Try
				theArchive = New Xceed.Zip.ZipArchive(New Xceed.FileSystem.DiskFile(theZip))
				theContent = theArchive.GetFiles(True, "*.*")
				If theContent.Length > 0 Then
					' get the expected file
					filename = theContent(0).Name

					' unzip the archive contents
					theArchive.CopyFilesTo(New Xceed.FileSystem.DiskFolder(IO.Path.GetDirectoryName(theZip)), True, True, "*.*")
					Return True
				End If

			Catch ex As Exception
				ExceptionManager.Publish(ex)
			End Try

		End Function

		''' <summary>
		''' Zips a single file and hands back the archive path actually used through ZipFilename.
		''' </summary>
		Public Function ZipFile(ByVal physicalPath As String, ByRef ZipFilename As String, Optional ByVal OverrideName As String = "", Optional ByVal DeletePhysical As Boolean = False) As Boolean
			Dim theContent As Xceed.FileSystem.DiskFile
			Dim bolReturn As Boolean = True

			Try
				' remove the trailing "\" from physicalPath
				If physicalPath Is Nothing Then physicalPath = ""
				' The trailing backslash is removed before the default name is derived. When
				' ZipFilename is empty or its folder does not exist, "C:\data\report.csv" becomes
				' "C:\data\report.zip", next to the source.
				If physicalPath.EndsWith("\") Then physicalPath = physicalPath.Remove(physicalPath.Length - 1, 1)
				' check if we want to overwrite the zipfilename
				If ZipFilename.Length = 0 OrElse Not Directory.Exists(IO.Path.GetDirectoryName(ZipFilename)) Then ZipFilename = IO.Path.GetDirectoryName(physicalPath) & "\" & IO.Path.GetFileNameWithoutExtension(physicalPath) & ".zip"
				theContent = New Xceed.FileSystem.DiskFile(physicalPath)

				' if renaming
				If OverrideName.Length > 0 Then
					' delete the existing file, if it exists
					If File.Exists(IO.Path.GetDirectoryName(physicalPath) & "\" & OverrideName) And Not physicalPath.ToLower = (IO.Path.GetDirectoryName(physicalPath) & "\" & OverrideName).ToLower Then File.Delete(IO.Path.GetDirectoryName(physicalPath) & "\" & OverrideName)
					' Just before Name is changed, any other file already called OverrideName in
					' the same folder is deleted. The case-insensitive path comparison stops the
					' source file itself from being deleted.
					theContent.Name = OverrideName
				End If

				theContent.CopyTo(New Xceed.Zip.ZipArchive(New Xceed.FileSystem.DiskFile(ZipFilename)), True)

				' The source is removed only after CopyTo has finished without throwing. If
				' zipping fails, the exception skips this line and the source stays in place.
				If DeletePhysical Then theContent.Delete()

			Catch ex As Exception
				ExceptionManager.Publish(ex)
				bolReturn = False

			Finally
				theContent = Nothing
			End Try

			Return bolReturn
		End Function

		''' <summary>
		''' Zips the files of a folder. When ZipFilename is empty or its folder is missing, the
		''' default archive is written inside the folder itself; for example "C:\data\reports\"
		''' gives "C:\data\reports\reports.zip".
		''' </summary>
		Public Function ZipPath(ByVal physicalPath As String, ByRef ZipFilename As String) As Boolean
			Dim theContent As Xceed.FileSystem.DiskFolder
			Dim bolReturn As Boolean = True

			Try
				' remove the trailing "\" from physicalPath
				If physicalPath Is Nothing Then physicalPath = ""
				If physicalPath.EndsWith("\") Then physicalPath = physicalPath.Remove(physicalPath.Length - 1, 1)
				' check if we want to overwrite the zipfilename
				If ZipFilename.Length = 0 OrElse Not Directory.Exists(IO.Path.GetDirectoryName(ZipFilename)) Then ZipFilename = physicalPath & "\" & IO.Path.GetFileNameWithoutExtension(physicalPath) & ".zip"
				theContent = New Xceed.FileSystem.DiskFolder(physicalPath)

				theContent.CopyFilesTo(New Xceed.Zip.ZipArchive(New Xceed.FileSystem.DiskFile(ZipFilename)), False, True)

			Catch ex As Exception
				ExceptionManager.Publish(ex)
				bolReturn = False

			Finally
				theContent = Nothing
			End Try

			Return bolReturn
		End Function

		''' <summary>
		''' Points tLink at the page named by Context.Items("User.EmailSection") for one item of a
		''' section, and gives an optional Image or HtmlImage the email icon and a tooltip. Any
		''' other control type is left untouched. It returns False when sections or that context
		''' item are missing, and also on an exception.
		''' </summary>
		Public Function EmailSection(ByVal SectionType As Integer, ByVal ItemID As Integer, ByRef tLink As HyperLink, Optional ByRef tImage As System.Web.UI.Control = Nothing) As Boolean
			Try
				If _SectionTypes Is Nothing Then _SectionTypes = Context.Items("System.Sections")
				If _SectionTypes Is Nothing Then Return False

				If Context.Items("User.EmailSection") Is Nothing OrElse Context.Items("User.EmailSection") = "" Then Return False

				If tLink Is Nothing Then tLink = New hyperLink
				tLink.Text = "Send email to..."
				tLink.ToolTip = "Send email about " & _SectionTypes.Section(SectionType).Title & " to..."
				' The query passed to BuildLink is the section Code, "=", then ItemID; for
				' example, code "news" with item 42 gives "news=42".
				tLink.NavigateUrl = BuildLink(Context.Items("User.EmailSection"), _SectionTypes.Section(SectionType).Code & "=" & ItemID, False)

				If Not tImage Is Nothing Then
					If TypeOf tImage Is Image Then
						CType(tImage, Image).ToolTip = tLink.Text
						CType(tImage, Image).ImageUrl = BuildImagePath("misc/email.gif")
					ElseIf TypeOf tImage Is HtmlImage Then
						CType(tImage, HtmlImage).Alt = tLink.Text
						CType(tImage, HtmlImage).Src = BuildImagePath("misc/email.gif")
					End If
				End If

				Return True

			Catch ex As Exception
				ExceptionManager.Publish(ex)
			End Try

		End Function

		''' <summary>
		''' Wires tLink to a client-side print function for one page element. The script is
		''' registered once per page for each UniqueID, and the link calls "printScreen" followed by
		''' UniqueID, so the two names must match. tLink.Text is not set here, so the image tooltip
		''' copies whatever text the caller gave the link.
		''' </summary>
		Public Function PrintScreen(ByVal UniqueID As String, ByVal fileName As String, ByRef tLink As HyperLink, Optional ByRef tImage As System.Web.UI.Control = Nothing, Optional ByRef WebPage As Page = Nothing, Optional ByVal Resizable As Boolean = True, Optional ByVal Variables As String = "", Optional ByVal width As Integer = 0, Optional ByVal height As Integer = 0, Optional ByVal ImagePath As String = "misc/print.gif") As Boolean
			Try
				If Not WebPage Is Nothing Then
					If Not WebPage.IsStartupScriptRegistered("flipprintScreen" & UniqueID) Then WebPage.RegisterStartupScript("flipprintScreen" & UniqueID, Scripts.printScreen(UniqueID, fileName, Resizable, width, height, Variables))
				End If

				If tLink Is Nothing Then tLink = New hyperLink
				tLink.NavigateUrl = "javascript:printScreen" & UniqueID & "();"

				If Not tImage Is Nothing Then
					If TypeOf tImage Is Image Then
						CType(tImage, Image).ToolTip = tLink.Text
						CType(tImage, Image).ImageUrl = BuildImagePath(ImagePath)
					ElseIf TypeOf tImage Is HtmlImage Then
						CType(tImage, HtmlImage).Alt = tLink.Text
						CType(tImage, HtmlImage).Src = BuildImagePath(ImagePath)
					End If
				End If

				Return True

			Catch ex As Exception
				ExceptionManager.Publish(ex)
			End Try

		End Function

		''' <summary>
		''' Sets up a print link for one section item. It returns False when sections are not
		''' loaded, or when the section's PrintSrc is empty or does not map to an existing file on
		''' the server.
		''' </summary>
		Public Function PrintSection(ByVal SectionType As Integer, ByVal ItemID As Integer, ByRef tLink As HyperLink, Optional ByRef tImage As System.Web.UI.Control = Nothing, Optional ByRef WebPage As Page = Nothing, Optional ByVal Resizable As Boolean = True, Optional ByVal OverrideTitle As String = "") As Boolean
			Try
				If _SectionTypes Is Nothing Then _SectionTypes = Context.Items("System.Sections")
				If _SectionTypes Is Nothing Then Return False
				' the print src is required if we are directly calling the section
				If _SectionTypes.Section(SectionType).PrintSrc.Length = 0 OrElse Not File.Exists(Server.MapPath(_SectionTypes.Section(SectionType).PrintSrc)) Then Return False

				If Not WebPage Is Nothing Then
					' The script key does not include the section, so only the first call on a
					' page registers the shared printSection script and its Resizable setting.
					If Not WebPage.IsStartupScriptRegistered("flipprintSection") Then WebPage.RegisterStartupScript("flipprintSection", Scripts.printSection(Resizable))
				End If

				If tLink Is Nothing Then tLink = New hyperLink
				If OverrideTitle.Length > 0 Then
					tLink.Text = OverrideTitle
				Else
					tLink.Text = "Print " & _SectionTypes.Section(SectionType).Title
				End If
				' For example, a section with Code "news" and item 42 produces
				' javascript:printSection('news',42);.
				tLink.NavigateUrl = "javascript:printSection('" & _SectionTypes.Section(SectionType).Code & "'," & ItemID & ");"

				If Not tImage Is Nothing Then
					If TypeOf tImage Is Image Then
						CType(tImage, Image).ToolTip = tLink.Text
						CType(tImage, Image).ImageUrl = BuildImagePath("misc/print.gif")
					ElseIf TypeOf tImage Is HtmlImage Then
						CType(tImage, HtmlImage).Alt = tLink.Text
						CType(tImage, HtmlImage).Src = BuildImagePath("misc/print.gif")
					ElseIf TypeOf tImage Is HyperLink Then
						' A HyperLink passed as tImage becomes a clickable icon with the same
						' target as tLink.
						CType(tImage, HyperLink).ToolTip = tLink.Text
						CType(tImage, HyperLink).ImageUrl = BuildImagePath("misc/print.gif")
						CType(tImage, HyperLink).NavigateUrl = tLink.NavigateUrl
					End If
				End If

				Return True

			Catch ex As Exception
				ExceptionManager.Publish(ex)
			End Try

		End Function

		''' <summary>
		''' Creates a fresh DataSet with a "Files" table of Name, Size (Int32), Date and FullName,
		''' keyed on Name.
		''' </summary>
		Private Sub BuildFileStructure(ByRef fileDataset As DataSet)

			Try
				' Generate the root dataset
				fileDataset = New DataSet

				' Generate the Files table
				Dim tableFiles As DataTable = fileDataset.Tables.Add("Files")
				Dim keyColumn As DataColumn = tableFiles.Columns.Add("Name", Type.GetType("System.String"))
				tableFiles.Columns.Add("Size", Type.GetType("System.Int32"))
				tableFiles.Columns.Add("Date", Type.GetType("System.DateTime"))
				tableFiles.Columns.Add("FullName", Type.GetType("System.String"))
				tableFiles.PrimaryKey = New DataColumn() {keyColumn}

			Catch ex As Exception
				ExceptionManager.Publish(ex)
			End Try
		End Sub

		''' <summary>
		''' Lists the files in Location that match Filter as rows of the "Files" table. It returns
		''' False without building the DataSet when the directory does not exist.
		''' </summary>
		Public Function BuildFileDS(ByVal Location As String, ByRef fileDataset As DataSet, Optional ByVal Filter As String = "*.*") As Boolean
			' initialise the return value
			Dim boolReturn As Boolean = True

			Try

				' check the directory exists
				If Not Directory.Exists(Location) Then Return False

				' Get the directory info and files
				Dim aDir As New DirectoryInfo(Location)
				Dim fileInfo As FileInfo() = aDir.GetFiles(Filter)

				Dim thisFile As FileInfo
				If Location Is Nothing Then Location = ""

				BuildFileStructure(fileDataset)

				' Get the rows
				For Each thisFile In fileInfo

					Try
						' Initialise
						Dim fileRow As DataRow = fileDataset.Tables("Files").NewRow
						fileRow("Name") = thisFile.Name
						' Length is a Long while Size is Int32, so a file larger than
						' Int32.MaxValue bytes fails here. That row is then skipped, the error
						' published and the result set to False.
						fileRow("Size") = thisFile.Length
						fileRow("Date") = thisFile.LastWriteTime
						fileRow("FullName") = thisFile.FullName
						fileDataset.Tables("Files").Rows.Add(fileRow)

					Catch ex As Exception
						ExceptionManager.Publish(ex)
						boolReturn = False
					End Try
				Next

			Catch ex As Exception
				ExceptionManager.Publish(ex)
				boolReturn = False
			End Try

			Return boolReturn
		End Function


		''' <summary>
		''' Creates a fresh DataSet with a single "CSS" table holding a Name column as its key.
		''' </summary>
		Private Sub BuildCSSStructure(ByRef cssDataset As DataSet)

			Try
				' Generate the root dataset
				cssDataset = New DataSet

				' Generate the Files table
				Dim tableFiles As DataTable = cssDataset.Tables.Add("CSS")
				Dim keyColumn As DataColumn = tableFiles.Columns.Add("Name", Type.GetType("System.String"))
				tableFiles.PrimaryKey = New DataColumn() {keyColumn}

			Catch ex As Exception
				ExceptionManager.Publish(ex)
			End Try
		End Sub


		' Utility functions
		Public Sub SetInfragistics(ByRef aWebGroupBox As Infragistics.WebUI.Misc.WebGroupBox, Optional ByVal ImageDir As String = "")
			' Each SetInfragistics overload uses ImageDir when it is given and otherwise "styles/"
			' under Context.Items("Common.ImageURL"). Most overloads also point the control's
			' script files at assets/scripts. ImageDir must not be Nothing, because its Length is
			' read with no handler in place.
			If ImageDir.Length > 0 Then
				aWebGroupBox.ImageDirectory = BuildDirectoryPath(ImageDir, False, False)
			Else
				aWebGroupBox.ImageDirectory = BuildDirectoryPath(CStr(Context.Items("Common.ImageURL") & "styles/"), False, False)
			End If
		End Sub

		Public Sub SetInfragistics(ByRef aWebPanel As Infragistics.WebUI.Misc.WebPanel, Optional ByVal ImageDir As String = "")
			If ImageDir.Length > 0 Then
				aWebPanel.ImageDirectory = BuildDirectoryPath(ImageDir, False, False)
			Else
				aWebPanel.ImageDirectory = BuildDirectoryPath(CStr(Context.Items("Common.ImageURL") & "styles/"), False, False)
			End If

			aWebPanel.JavaScriptFileName = BuildLink("assets/scripts/ig_webpanel.js", , True, False)

		End Sub


		Public Sub SetInfragistics(ByRef aWebSchedule As Infragistics.WebUI.WebSchedule.WebScheduleViewBase, Optional ByVal ImageDir As String = "")
			If ImageDir.Length > 0 Then
				aWebSchedule.ImageDirectory = BuildDirectoryPath(ImageDir, False, False)
			Else
				aWebSchedule.ImageDirectory = BuildDirectoryPath(CStr(Context.Items("Common.ImageURL") & "styles/"), False, False)
			End If

			aWebSchedule.JavaScriptFileNameCommon = BuildLink("assets/scripts/ig_csom.js", , True, False)
			aWebSchedule.JavaScriptFileName = BuildLink("assets/scripts/ig_webschedule.js", , True, False)
		End Sub

		Public Sub SetInfragistics(ByRef aWebCalendar As Infragistics.WebUI.WebSchedule.WebCalendar, Optional ByVal ImageDir As String = "")
			If ImageDir.Length > 0 Then
				aWebCalendar.ImageDirectory = BuildDirectoryPath(ImageDir, False, False)
			Else
				aWebCalendar.ImageDirectory = BuildDirectoryPath(CStr(Context.Items("Common.ImageURL") & "styles/"), False, False)
			End If

			aWebCalendar.JavaScriptFileNameCommon = BuildLink("assets/scripts/ig_csom.js", , True, False)
			aWebCalendar.JavaScriptFileName = BuildLink("assets/scripts/ig_calendar.js", , True, False)
		End Sub

		Public Sub SetInfragistics(ByRef aWebChart As Infragistics.WebUI.UltraWebChart.UltraChart, Optional ByVal ImageDir As String = "")
			If ImageDir.Length > 0 Then
				' add the root
				aWebChart.ChartImagesPath = BuildDirectoryPath(ImageDir, False, False)
			Else
				' The chart default differs from the other overloads: it uses the fixed
				' "/ChartImages/" folder with an extra final argument of True.
				aWebChart.ChartImagesPath = BuildDirectoryPath("/ChartImages/", False, False, , True)
			End If

			aWebChart.JavaScriptFileName = BuildLink("assets/scripts/ig_webchart.js", , True, False)

		End Sub

		Public Sub SetInfragistics(ByRef aWebEdit As Infragistics.WebUI.WebDataInput.WebTextEdit, Optional ByVal ImageDir As String = "")
			If ImageDir.Length > 0 Then
				aWebEdit.ImageDirectory = BuildDirectoryPath(ImageDir, False, False)
			Else
				aWebEdit.ImageDirectory = BuildDirectoryPath(CStr(Context.Items("Common.ImageURL") & "styles/"), False, False)
			End If

			aWebEdit.JavaScriptFileName = BuildLink("assets/scripts/ig_edit.js", , True, False)
			aWebEdit.JavaScriptFileNameCommon = BuildLink("assets/scripts/ig_csom.js", , True, False)
		End Sub

		Public Sub SetInfragistics(ByRef aWebTab As Infragistics.WebUI.UltraWebTab.UltraWebTab, Optional ByVal ImageDir As String = "")
			If ImageDir.Length > 0 Then
				aWebTab.ImageDirectory = BuildDirectoryPath(ImageDir, False, False)
			Else
				aWebTab.ImageDirectory = BuildDirectoryPath(CStr(Context.Items("Common.ImageURL") & "styles/"), False, False)
			End If

			aWebTab.JavaScriptFileName = BuildLink("assets/scripts/ig_webtab.js", , True, False)
			aWebTab.JavaScriptFileNameCommon = BuildLink("assets/scripts/ig_csom.js", , True, False)
		End Sub

		' -------------------------------------------- validation ----------------------------
		Public Function ValidateSyntax(ByVal email As String) As Boolean
			' Nothing is rejected before the syntax check; anything else is judged by the mail
			' library's shared ValidateSyntax.
			If email Is Nothing Then Return False
			Dim avalidator As New ActiveUp.Mail.Validation.Validator
			Return (ActiveUp.Mail.Validation.Validator.ValidateSyntax(email))
		End Function

		' --------------------------------------- Draw the html controls ---------------------
		Public Function SetImagePath(ByVal aDrop As DropDownList, Optional ByVal tCurrentPath As String = "") As Boolean
			' Fills aDrop with one entry per subfolder of Context.Items("Common.ImagePath"). It
			' returns True only when at least one folder exists; otherwise, or on error, the list
			' holds a single disabled "Image directory not set." item.
			Dim dDir As String
			Dim aItem As ListItem
			Dim fItem As ListItem

			Try
				Dim dirArchitecture() As String = System.IO.Directory.GetDirectories(CStr(Context.Items("Common.ImagePath")))

				If Not aDrop Is Nothing Then aDrop.Items.Clear()
				If dirArchitecture.Length > 0 Then
					For Each dDir In dirArchitecture
						' For a folder "D:\site\images\blue", the item's value is "blue" and its
						' text is the site address, then the image URL, then "blue/".
						aItem = New System.Web.UI.WebControls.ListItem(CStr(Context.Items("System.Address") & Context.Items("Common.ImageURL") & dDir.Substring(dDir.LastIndexOf("\") + 1) & "/"), dDir.Substring(dDir.LastIndexOf("\") + 1))
						aDrop.Items.Add(aItem)
						If dDir.Substring(dDir.LastIndexOf("\") + 1).ToLower = tCurrentPath.ToLower Then fItem = aItem

					Next
					' The current folder is matched case-insensitively against tCurrentPath; if
					' several folders match, the last one wins.
					If Not fItem Is Nothing Then fItem.Selected = True
					aDrop.Enabled = True
					Return True
				Else
					' no items found
					aDrop.Items.Add("Image directory not set.")
					aDrop.Enabled = False
				End If
			Catch ex As Exception
				ExceptionManager.Publish(ex)
				If Not aDrop Is Nothing Then aDrop.Items.Clear()
				' no items found
				aDrop.Items.Add("Image directory not set.")
				aDrop.Enabled = False
			End Try

		End Function

		' --------------------------------------- Telerik routines ---------------------------------
		Public Function setTextbox(ByRef anEditor As Telerik.WebControls.RadEditor, Optional ByVal UseBR As Boolean = False, Optional ByVal IncludeImageLibraryPath As String = "", Optional ByVal fileOptions As Telerik.WebControls.EditorFileOptions = Telerik.WebControls.EditorFileOptions.All, Optional ByVal AddLinks As Boolean = True, Optional ByVal PortalID As Integer = -1) As Boolean
			' Configures a rich-text editor's image and flash folders, fills its link list with
			' the portal's jump pages, and applies fixed editing settings. It returns True on
			' success; an exception leaves the default False.
			Try
				Dim i As Integer = 0
				Dim strImageUrls() As String
				Dim strImagePath As String
				Dim bolIsFull As Boolean
				Dim dbHub As BrivaVan.Data.Hub
				Dim thisData As SqlClient.SqlDataReader
				Dim tLink As String

				' The image URL is turned into an app-relative "~" path; for example "images/"
				' becomes "~/images/". bolIsFull is passed to BuildDirectoryPath and tested later
				' to decide whether a second, rooted path is added.
				Dim strPath As String = BuildDirectoryPath(CStr(Context.Items("Common.ImageURL")), , , bolIsFull)
				If strPath.Length > 0 Then
					' Set the paths as available to the editor
					If strPath.StartsWith("/") Then
						strPath = "~" & strPath
					Else
						strPath = "~/" & strPath
					End If

					' read the images directory to get the folders you wish to use
					If IncludeImageLibraryPath.Length > 0 Then
						' The array returned by GetDirectories is rewritten in place, one index
						' per folder. For example, "C:\lib\photos" becomes "~/images/photos".
						strImageUrls = System.IO.Directory.GetDirectories(IncludeImageLibraryPath)
						If strImageUrls.Length > 0 Then
							For Each strImagePath In strImageUrls
								strImageUrls(i) = strPath & strImagePath.Substring(strImagePath.LastIndexOf("\") + 1)
								i += 1
							Next
							'Set link options
							anEditor.SetPaths(strImageUrls, Telerik.WebControls.EditorFileTypes.Image Or Telerik.WebControls.EditorFileTypes.Flash, fileOptions)
						End If
					Else
						' Only use the path
						ReDim strImageUrls(0)
						strImageUrls(0) = strPath

						' If not full path required then add in the image url
						If Not bolIsFull Then
							' When the path is not full, a second entry is added: the image URL
							' built with the final True argument, given a leading "/" if it lacks
							' one.
							ReDim Preserve strImageUrls(1)
							strPath = BuildDirectoryPath(CStr(Context.Items("Common.ImageURL")), , , , True)
							If Not strPath.StartsWith("/") Then strPath = "/" & strPath
							strImageUrls(1) = strPath
						End If

						'Set link options
						anEditor.SetPaths(strImageUrls, Telerik.WebControls.EditorFileTypes.Flash Or Telerik.WebControls.EditorFileTypes.Image, fileOptions)
					End If
				End If

				' load jump pages as links
				anEditor.Links.Clear()
				' Links are cleared first, so repeated calls do not duplicate entries. With no
				' rows, a single "No jump pages" placeholder is added instead of the group.
				If AddLinks Then
					dbHub = New BrivaVan.Data.Hub(Me.Connection)
					thisData = dbHub.JumpPages.GetJumpPagesSR(PortalID, False)
					Try
					If thisData Is Nothing OrElse Not thisData.HasRows Then
						anEditor.Links.Add("No jump pages", "")
					Else
						jumpNode = anEditor.Links.Add("Jump Pages", "")
						While thisData.Read
							' Each row is turned into a URL by the BuildLink overload that takes
							' the jump fields; rows that produce an empty link are left out.
							tLink = BuildLink(CBool(thisData("Internal")), CInt(thisData("JumpType")), CInt(thisData("JumpItemID")), CInt(thisData("ElementsID")), CInt(thisData("TabID")), CStr(thisData("URL")), CInt(thisData("PortalID")), "")
							If tLink.Length <> 0 Then
								jumpNode.Add(CStr(thisData("Title")), tLink)
							End If
						End While
					End If
					Finally
					' The reader is closed in Finally so the database reader is released even if
					' building a link throws.
					If Not thisData Is Nothing Then thisData.Close()
					End Try
				End If

				anEditor.Editable = True
				anEditor.UseSession = True
				anEditor.SaveInFile = False

				anEditor.Scheme = "Custom"
				anEditor.NewLineBr = UseBR

				Return True

			Catch ex As Exception
				ExceptionManager.Publish(ex)
			End Try

		End Function

		Public Function buildImageLibrary(ByVal anEditor As ActiveUp.WebControls.Editor, ByVal ImagePath As String) As Boolean
			Try
				If System.IO.Directory.Exists(ImagePath) Then
				End If

				Return True

			Catch ex As Exception
				ExceptionManager.Publish(ex)
			End Try

		End Function

		''' <summary>
		''' Adds a new full-width, top-aligned cell to tblRow and returns it through tblc. Inside
		''' the cell is a borderless table, and the function result is that table's new row, ready
		''' for further cells.
		''' </summary>
		Public Function MakeContainer(ByRef tblRow As HtmlTableRow, ByRef tblc As HtmlTableCell) As HtmlTableRow
			Dim aTable As New HtmlTable
			aTable.Align = "Left"
			aTable.Border = 0
			aTable.CellPadding = CInt("0")
			aTable.CellSpacing = CInt("0")

			MakeContainer = New HtmlTableRow
			aTable.Controls.Add(MakeContainer)

			tblc = New HtmlTableCell
			tblc.Align = "Left"
			tblc.VAlign = "Top"
			tblc.Width = "100%"
			tblc.Controls.Add(aTable)
			tblRow.Controls.Add(tblc)

		End Function

		''' <summary>
		''' Appends one breadcrumb-style item to tblc, with an optional separator added before it.
		''' strURL must not be Nothing, because its Length is read even when bolRenderAsLink is
		''' False, since And evaluates both sides.
		''' </summary>
		Public Sub CreateTblCell(ByRef tblc As HtmlTableCell, ByVal strText As String, ByVal strURL As String, ByVal bolRenderAsLink As Boolean, ByVal bolSeperator As Boolean, Optional ByVal NavSeparator As HyperLink = Nothing)
			Dim HypLink As New HyperLink
			Dim NavLabel As New Label
			If bolRenderAsLink = True And strURL.Length > 0 Then
				HypLink.Text = Trim(strText)
				HypLink.NavigateUrl = strURL
				HypLink.CssClass = "itemlabel"
			Else
				NavLabel.Text = Trim(strText)
				NavLabel.CssClass = "itemlabel"
			End If
			If bolSeperator = True Then
				If Not NavSeparator Is Nothing Then
					' The caller's separator acts as a template: it is hidden and a visible copy
					' of its appearance and target is added for each item.
					NavSeparator.Visible = False
					Dim sep As New HyperLink
					sep.CopyBaseAttributes(NavSeparator)
					sep.Text = NavSeparator.Text
					sep.ToolTip = NavSeparator.ToolTip
					sep.CssClass = NavSeparator.CssClass
					sep.ImageUrl = NavSeparator.ImageUrl
					sep.NavigateUrl = NavSeparator.NavigateUrl
					sep.Height = NavSeparator.Height
					sep.Width = NavSeparator.Width
					sep.Visible = True
					tblc.Controls.Add(sep)
				Else
					tblc.Controls.Add(New LiteralControl("<font class='smllinks'>&nbsp;&nbsp;:&nbsp;&nbsp;</font>"))
				End If
			End If
			If bolRenderAsLink = True And strURL.Length > 0 Then
				tblc.Controls.Add(HypLink)
			Else
				tblc.Controls.Add(NavLabel)
			End If

		End Sub

	End Class

End Namespace
