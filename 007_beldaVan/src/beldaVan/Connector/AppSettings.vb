#Region "Imports"
Imports System
Imports System.Web
Imports System.Data
Imports System.Data.SqlClient
Imports System.Xml
Imports System.Xml.XPath
Imports System.Xml.Schema
Imports System.Xml.Serialization
Imports System.Text
Imports System.Net.Mail
Imports System.IO
Imports System.Net.Sockets
Imports System.Xml.Xsl
Imports System.Security.Cryptography
Imports System.Runtime.Serialization.Formatters.Soap
Imports System.Runtime.Serialization.Formatters.Binary
Imports System.Configuration
Imports System.ComponentModel
Imports System.Windows.Forms
Imports Microsoft.ApplicationBlocks.ExceptionManagement
Imports beldaVan.Interfaces
#End Region

Namespace beldaVan.Connector
    ''' <summary>
    ''' Holds one user's connection details in memory and reads and writes key/value settings in an
    ''' XML config file chosen by scope (User, App or Temp). Every read or write reloads the file
    ''' from disk, and nested sections are stored as child elements under
    ''' /configuration/appSettings, each containing add elements with key and value attributes.
    ''' </summary>
    <Serializable()> Public Class AppSettings
        Implements ISettable

        Private _FullName As String = ""
        Private _Domain As String = ""
        Private _EmailAddress As String = ""
        ''' <summary>
        ''' Stored and returned in upper case by the TypeOfConnection property, so callers should
        ''' compare against upper-case values such as "LAN".
        ''' </summary>
        Private _TypeOfConnection As String = "LAN"
        Private _LANLocation As String = ""
        Private _WSLocation As String = ""
        Private _WSServer As String = ""
        Private _Password As String = ""
        ''' <summary>
        ''' Matches the "1433" default that GetDomains writes back when a saved profile has no
        ''' LANPort entry.
        ''' </summary>
        Private _LANPort As Integer = 1433
        Private _WSPort As Integer = 80 'Default port to web server for internet connection
        ''' <summary>
        ''' The ID fields use -1 to mean unset; LoadContext copies _IDPortal into "Common.PortalID"
        ''' when the loaded context lacks that key, so -1 can reach the context.
        ''' </summary>
        Private _IDUsers As Integer = -1
        Private _IDPortal As Integer = -1
        Private _IDLanguage As Integer = -1
        Private _IDCompany As Integer = -1
        ''' <summary>
        ''' Semicolon-separated role names, matched case-insensitively by IsInRole, for example
        ''' "Editor;SYS".
        ''' </summary>
        Private _Roles As String = ""
        Public _Access As beldaVan.Security.AccessManage = beldaVan.Security.AccessManage.Connected
        ''' <summary>
        ''' Rebuilt from scratch by each LoadContext call, with keys of the form
        ''' "System.Is&lt;Name&gt;" and "&lt;ConfigName&gt;.&lt;SettingName&gt;".
        ''' </summary>
        Private _Context As beldaVan.Data.sectionValues
        Private _Sections As beldaVan.Data.Sections
        ''' <summary>
        ''' LoadContext replaces this with a fresh instance and adds only enabled local directory
        ''' preferences to it.
        ''' </summary>
        Private _Directories As beldaVan.Core.Support.Directories = New beldaVan.Core.Support.Directories
        ''' <summary>
        ''' Full path of the XML file that GetSetting, GetSettings, SaveSetting, SaveSettings and
        ''' DeleteSetting load and save on every call.
        ''' </summary>
        Private _configFileName As String
        ''' <summary>
        ''' Changing the scope through any Get/Save call also recomputes _configFileName, and the
        ''' new scope persists for later calls on this object.
        ''' </summary>
        Private _configFileType As beldaVan.Core.Support.ConfigFileTypes = beldaVan.Core.Support.ConfigFileTypes.User

        ''' <summary>
        ''' Points the object at the user-scope file "&lt;ApplicationData&gt;\beldaVan Host\beldaVan
        ''' Host.config", creating the folder and a skeleton file if they are absent.
        ''' </summary>
        Public Sub New()
            InitializeConfigFile()
        End Sub

        Public Sub New(ByVal ConfigFileType As beldaVan.Core.Support.ConfigFileTypes)
            ' The scope must be set before InitializeConfigFile, because the folder part of the
            ' path is chosen from it.
            Me._configFileType = ConfigFileType
            InitializeConfigFile()
        End Sub

        Public Sub New(ByVal FullName As String, ByVal EmailAddress As String, ByVal TypeOfConnection As String, ByVal LANLocation As String, ByVal WSLocation As String, ByVal Password As String, ByVal LANPort As Integer, ByVal WSPort As Integer, ByVal Domain As String)
            ' The file is initialized first, and the fields are then set through the properties,
            ' so TypeOfConnection is upper-cased. Nothing is written to the file here;
            ' SaveAppSettings does that.
            InitializeConfigFile()
            Me.FullName = FullName
            Me.EmailAddress = EmailAddress
            Me.TypeOfConnection = TypeOfConnection
            Me.LANLocation = LANLocation
            Me.WSLocation = WSLocation
            Me.Password = Password
            Me.LANPort = LANPort
            Me.WSPort = WSPort
            Me.Domain = Domain
        End Sub

        Public Property Directories() As beldaVan.Core.Support.Directories Implements ISettable.Directories
            Get
                Return _Directories
            End Get
            Set(ByVal Value As beldaVan.Core.Support.Directories)
                _Directories = Value
            End Set
        End Property

        ''' <summary>
        ''' Setting this redirects all later reads and writes to the given path without creating the
        ''' file and without changing the current scope.
        ''' </summary>
        Public Property Filename() As String Implements ISettable.Filename
            Get
                Return _configFileName
            End Get
            Set(ByVal Value As String)
                _configFileName = Value
            End Set
        End Property

        Public Property IDLanguage() As Integer Implements ISettable.IDLanguage
            Get
                Return Me._IDLanguage
            End Get
            Set(ByVal Value As Integer)
                Me._IDLanguage = Value
            End Set
        End Property

        ''' <summary>
        ''' LoadContext rebuilds this from the second table of its DataSet, using the context it has
        ''' just loaded.
        ''' </summary>
        Public Property Sections() As beldaVan.Data.Sections
            Get
                Return _Sections
            End Get
            Set(ByVal Value As beldaVan.Data.Sections)
                _Sections = Value
            End Set
        End Property

        Public Property Context() As beldaVan.Data.sectionValues
            Get
                Return _Context
            End Get
            Set(ByVal Value As beldaVan.Data.sectionValues)
                _Context = Value
            End Set
        End Property

        Public Property Access() As beldaVan.Security.AccessManage
            Get
                Return Me._Access
            End Get
            Set(ByVal Value As beldaVan.Security.AccessManage)
                Me._Access = Value
            End Set
        End Property

        Public Property Roles() As String
            Get
                Return Me._Roles
            End Get
            Set(ByVal Value As String)
                Me._Roles = Value
            End Set
        End Property

        Public Property Domain() As String
            Get
                Return Me._Domain
            End Get
            Set(ByVal Value As String)
                Me._Domain = Value
            End Set
        End Property

        Public Property FullName() As String
            Get
                Return Me._FullName
            End Get
            Set(ByVal Value As String)
                Me._FullName = Value
            End Set
        End Property

        Public Property EmailAddress() As String
            Get
                Return Me._EmailAddress
            End Get
            Set(ByVal Value As String)
                Me._EmailAddress = Value
            End Set
        End Property

        Public Property TypeOfConnection() As String
            Get
                ' Upper-casing on both get and set keeps the stored value consistent whichever way
                ' it was assigned; assigning Nothing raises an exception because ToUpper is called
                ' on it.
                Return Me._TypeOfConnection.ToUpper
            End Get
            Set(ByVal Value As String)
                Me._TypeOfConnection = Value.ToUpper
            End Set
        End Property

        Public Property LANLocation() As String
            Get
                Return Me._LANLocation
            End Get
            Set(ByVal Value As String)
                Me._LANLocation = Value
            End Set
        End Property

        Public Property WSLocation() As String
            Get
                Return Me._WSLocation
            End Get
            Set(ByVal Value As String)
                Me._WSLocation = Value
            End Set
        End Property

        Public Property WSServer() As String
            Get
                Return Me._WSServer
            End Get
            Set(ByVal Value As String)
                Me._WSServer = Value
            End Set
        End Property

        Public Property Password() As String
            Get
                Return Me._Password
            End Get
            Set(ByVal Value As String)
                Me._Password = Value

            End Set
        End Property

        Public Property LANPort() As Integer
            Get
                Return Me._LANPort
            End Get
            Set(ByVal Value As Integer)
                Me._LANPort = Value
            End Set
        End Property

        Public Property WSPort() As Integer
            Get
                Return Me._WSPort
            End Get
            Set(ByVal Value As Integer)
                Me._WSPort = Value
            End Set
        End Property

        Public Property IDUsers() As Integer
            Get
                Return Me._IDUsers
            End Get
            Set(ByVal Value As Integer)
                Me._IDUsers = Value
            End Set
        End Property

        Public Property IDPortal() As Integer
            Get
                Return Me._IDPortal
            End Get
            Set(ByVal Value As Integer)
                Me._IDPortal = Value
            End Set
        End Property

        Public Property IDCompany() As Integer
            Get
                Return Me._IDCompany
            End Get
            Set(ByVal Value As Integer)
                Me._IDCompany = Value
            End Set
        End Property

        ''' <summary>
        ''' Lists the saved connection profiles for an email. It reads the App-scope section named
        ''' after the email, which SaveAppSettings fills with domain-to-profile-section entries, and
        ''' then reads each profile section's fields into a new AppSettings.
        ''' </summary>
        Public Function GetDomains(ByVal anEmail As String) As AppSettings()
            Try
                Dim aDomain As String
                Dim t As beldaVan.Core.Support.KeyedList
                ' Index into appsets, advanced once per profile section name.
                Dim total As Integer = 0
                t = GetSettings(anEmail, beldaVan.Core.Support.ConfigFileTypes.App)
                ' The array is sized from the list, so an email with no saved domains gives Count
                ' - 1 = -1 and a zero-length array.
                Dim appsets(t.Count - 1) As AppSettings
                ' Each value is the name of a profile section, not a domain, and it is passed as
                ' the subKey for the reads below.
                For Each aDomain In t.Values
                    appsets(total) = New AppSettings
                    appsets(total).EmailAddress = GetSetting("EmailAddress", "", beldaVan.Core.Support.ConfigFileTypes.App, aDomain)
                    ' GetSetting writes a missing key back when its default is non-empty. Reading
                    ' this profile therefore also saves Domain, WSLocation, LANPort and WSPort
                    ' defaults into the file when they were absent.
                    appsets(total).Domain = GetSetting("Domain", aDomain, beldaVan.Core.Support.ConfigFileTypes.App, aDomain)
                    ' With an empty default a missing key returns Nothing, and the
                    ' TypeOfConnection setter then throws; the Catch below publishes that
                    ' exception and the function returns Nothing.
                    appsets(total).TypeOfConnection = GetSetting("TypeOfConnection", "", beldaVan.Core.Support.ConfigFileTypes.App, aDomain)
                    appsets(total).LANLocation = GetSetting("LANLocation", "", beldaVan.Core.Support.ConfigFileTypes.App, aDomain)
                    appsets(total).WSLocation = GetSetting("WSLocation", "http://", beldaVan.Core.Support.ConfigFileTypes.App, aDomain)
                    ' The string result is converted implicitly to Integer, so a stored
                    ' non-numeric port raises an exception that is handled by the Catch.
                    appsets(total).LANPort = GetSetting("LANPort", "1433", beldaVan.Core.Support.ConfigFileTypes.App, aDomain)
                    appsets(total).WSPort = GetSetting("WSPort", "80", beldaVan.Core.Support.ConfigFileTypes.App, aDomain)
                    total += 1
                Next
                Return appsets
            Catch e As Exception
                ' After publishing, the function ends without a Return, so callers receive Nothing
                ' rather than a partial array.
                ExceptionManager.Publish(e)
            End Try
        End Function

        ''' <summary>
        ''' Switches scope and rebuilds the path. With UseAppName, Application.ProductName replaces
        ''' "beldaVan Host" as both the folder and the file name; a non-empty Filename overrides the
        ''' computed path entirely.
        ''' </summary>
        Public Sub setConfigFile(ByVal aScope As beldaVan.Core.Support.ConfigFileTypes, Optional ByVal UseAppName As Boolean = False, Optional ByVal Filename As String = "") Implements ISettable.setConfigFile
            Me._configFileType = aScope
            InitializeConfigFile(UseAppName, Filename)
        End Sub

        Public ReadOnly Property currentScope() As beldaVan.Core.Support.ConfigFileTypes
            Get
                Return Me._configFileType
            End Get
        End Property

        Public ReadOnly Property currentFileName() As String
            Get
                Return Me._configFileName
            End Get
        End Property


        ''' <summary>
        ''' Builds "&lt;scope folder&gt;\&lt;name&gt;\&lt;name&gt;.config", for example
        ''' "&lt;CommonApplicationData&gt;\beldaVan Host\beldaVan Host.config" for App scope. It
        ''' ensures the folder exists and, for any path, writes a skeleton file if none is there.
        ''' </summary>
        Private Sub InitializeConfigFile(Optional ByVal UseApp As Boolean = False, Optional ByVal fileName As String = "")
            If fileName Is Nothing OrElse fileName.Length = 0 Then
                Dim aConfigFile As New System.Text.StringBuilder()
                ' A scope not matched by these cases adds no folder, leaving a path that starts
                ' with the backslash appended next.
                Select Case Me._configFileType
                    Case Core.Support.ConfigFileTypes.User
                        aConfigFile.Append(System.Environment.GetFolderPath(System.Environment.SpecialFolder.ApplicationData))
                    Case Core.Support.ConfigFileTypes.App
                        aConfigFile.Append(System.Environment.GetFolderPath(System.Environment.SpecialFolder.CommonApplicationData))
                    Case Core.Support.ConfigFileTypes.Temp
                        ' GetTempPath ends with a separator, which is trimmed so the backslash
                        ' appended next does not double it.
                        aConfigFile.Append(Path.GetTempPath().TrimEnd("\"c))
                End Select
                aConfigFile.Append("\")
                If UseApp Then
                    aConfigFile.Append(Application.ProductName)
                Else
                    aConfigFile.Append("beldaVan Host")
                End If
                ' The directory is created only for computed paths; when an explicit fileName is
                ' given, its folder must already exist or File.Open fails.
                If Not System.IO.Directory.Exists(aConfigFile.ToString) Then
                    System.IO.Directory.CreateDirectory(aConfigFile.ToString)
                End If
                aConfigFile.Append("\")
                If UseApp Then
                    aConfigFile.Append(Application.ProductName)
                Else
                    aConfigFile.Append("beldaVan Host")
                End If
                aConfigFile.Append(".config")
                Me._configFileName = aConfigFile.ToString
            Else
                Me._configFileName = fileName
            End If
            ' The skeleton guarantees a document with /configuration/appSettings, which every
            ' reader and writer selects from. An existing file is left untouched, whatever its
            ' content.
            If Not File.Exists(Me._configFileName) Then
                Dim sw As New StreamWriter(File.Open(Me._configFileName, FileMode.Create))
                sw.WriteLine("<?xml version=" & Chr(34) & "1.0" & Chr(34) & " encoding=" & Chr(34) & "utf-8" & Chr(34) & "?>")
                sw.WriteLine("<configuration>")
                sw.WriteLine("  <appSettings>")
                sw.WriteLine("    <!--   User application and configured property settings go here.-->")
                sw.WriteLine("    <!--   Example: <add key=" & Chr(34) & "settingName" & Chr(34) & " value=" & Chr(34) & "settingValue" & Chr(34) & "/> -->")
                sw.WriteLine("  </appSettings>")
                sw.WriteLine("</configuration>")
                sw.Close()
            End If
        End Sub

        Public Function GetConfigFileLocation() As String
            Return Me._configFileName
        End Function

        ''' <summary>
        ''' Returns the value of an add element under /configuration/appSettings/&lt;subKey&gt;. A
        ''' missing key returns tDefault and saves it, or returns Nothing when tDefault is empty.
        ''' The default scope is App, so calling this on a User-scope object moves the object to the
        ''' App file.
        ''' </summary>
        Public Function GetSetting(ByVal key As String, _
            Optional ByVal tDefault As String = "", _
            Optional ByVal ConfigFileType As beldaVan.Core.Support.ConfigFileTypes = beldaVan.Core.Support.ConfigFileTypes.App, _
            Optional ByVal subKey As String = "") As String Implements ISettable.GetSetting
            Dim node As XmlNode
            Dim xmlDoc As New XmlDocument()

            ' clean the key to be found
            If key Is Nothing Then key = ""
            If tDefault Is Nothing Then tDefault = ""
            ' IsNothing on an enum value is always False, so only the inequality decides whether
            ' the file is switched.
            If Not IsNothing(ConfigFileType) AndAlso ConfigFileType <> Me._configFileType Then
                Me._configFileType = ConfigFileType
                InitializeConfigFile()
            End If

            ' The file is loaded fresh on every call, so changes made by other instances or
            ' processes are seen, but nothing is cached between calls.
            xmlDoc.Load(Me._configFileName)
            ' clean the find query input
            key = beldaVan.Core.Support.Utilities.CleanExtendedInput(key, "`~!@#$%^&*()-+={}[]|\:;'<>,.?\", False, "")
            If subKey Is Nothing Then subKey = ""
            subKey = beldaVan.Core.Support.Utilities.CleanExtendedInput(subKey, "`~!@#$%^&*()-+={}[]|\:;'<>,.?\", False, "")
            ' A trailing slash is added so the path below reads ".../appSettings/<sub>/add[...]";
            ' with an empty subKey it reads ".../appSettings/add[...]", which matches only
            ' top-level entries.
            If subKey.Length > 0 AndAlso Not subKey.EndsWith("/") Then subKey += "/"
            ' The key is placed between double quotes inside the XPath predicate, for example
            ' add[@key="WSPort"].
            node = xmlDoc.DocumentElement.SelectSingleNode("/configuration/appSettings/" + subKey + "add[@key=" & Chr(34) & key & Chr(34) & "]")

            If Not node Is Nothing Then
                Return node.Attributes.GetNamedItem("value").Value
            Else
                ' Example: GetSetting("WSPort", "80") on a fresh file adds <add key="WSPort"
                ' value="80"/> to appSettings and returns "80"; a second call then finds that
                ' node.
                If tDefault.Length > 0 Then
                    ' subKey already carries a trailing slash here. SaveSetting copes with it by
                    ' creating no empty final element and trimming the slash before selecting the
                    ' parent.
                    SaveSetting(key, tDefault, ConfigFileType, subKey)
                    Return tDefault
                Else
                    Return Nothing
                End If
            End If
        End Function

        ''' <summary>
        ''' Collects every add element directly under /configuration/appSettings/&lt;subKey&gt; into
        ''' a KeyedList of key to value. When a key repeats, only its first occurrence is kept, and
        ''' a missing section yields an empty list.
        ''' </summary>
        Public Function GetSettings(ByVal subKey As String, _
           Optional ByVal ConfigFileType As beldaVan.Core.Support.ConfigFileTypes = beldaVan.Core.Support.ConfigFileTypes.App) As beldaVan.Core.Support.KeyedList _
            Implements ISettable.GetSettings
            Dim node As XmlNode
            Dim nodes As XmlNodeList
            Dim xmlDoc As New XmlDocument()
            Dim retHash As New beldaVan.Core.Support.KeyedList

            ' clean the key to be found
            subKey = beldaVan.Core.Support.Utilities.CleanExtendedInput(subKey, "`~!@#$%^&*()-+={}[]|\:;'<>,.?\", False, "")
            If Not IsNothing(ConfigFileType) AndAlso ConfigFileType <> Me._configFileType Then
                Me._configFileType = ConfigFileType
                InitializeConfigFile()
            End If

            xmlDoc.Load(Me._configFileName)
            ' With an empty subKey the path becomes "/configuration/appSettings//add", and because
            ' of the descendant step it collects add elements from every nested section as well as
            ' the top level.
            nodes = xmlDoc.DocumentElement.SelectNodes("/configuration/appSettings/" + subKey + "/add")

            ' SelectNodes returns an empty list rather than Nothing when there is no match, so the
            ' loop simply runs zero times.
            If Not nodes Is Nothing Then
                For Each node In nodes
                    If Not retHash.ContainsKey(node.Attributes.GetNamedItem("key").Value) Then
                        retHash.Add(node.Attributes.GetNamedItem("key").Value, node.Attributes.GetNamedItem("value").Value)
                    End If
                Next
            End If
            Return retHash
        End Function

        ''' <summary>
        ''' Writes every pair in valueHash into section &lt;subKey&gt;, updating existing keys and
        ''' appending new ones, then saves the whole file once. It returns False without touching
        ''' the file when the list is Nothing or empty.
        ''' </summary>
        Public Function SaveSettings(ByVal subKey As String, _
            ByRef valueHash As beldaVan.Core.Support.KeyedList, _
            Optional ByVal ConfigFileType As beldaVan.Core.Support.ConfigFileTypes = beldaVan.Core.Support.ConfigFileTypes.App) As Boolean Implements ISettable.SaveSettings
            Dim key As String
            Dim parent As XmlNode
            Dim node As XmlElement
            Dim xmlDoc As New XmlDocument()

            If valueHash Is Nothing OrElse valueHash.Count = 0 Then Return False

            'check structure, create heirarchy if needed
            subKey = beldaVan.Core.Support.Utilities.CleanExtendedInput(subKey, "`~!@#$%^&*()-+={}[]|\:;'<>,.?\", False, "")
            If Not IsNothing(ConfigFileType) AndAlso ConfigFileType <> Me._configFileType Then
                Me._configFileType = ConfigFileType
                InitializeConfigFile()
            End If

            xmlDoc.Load(Me._configFileName)
            ' Computed once and reused below when appending new add elements, so it must name the
            ' section that the hierarchy code creates.
            Dim sectionPath As String = "/configuration/appSettings" + CStr(IIf(subKey.Length > 0, "/" + subKey, ""))
            parent = xmlDoc.DocumentElement.SelectSingleNode(sectionPath)
            ' Only when the target section is missing are appSettings and each path segment
            ' created. Example: "Preferences/Directory/x" creates Preferences, then Directory
            ' inside it, then x.
            If parent Is Nothing Then
                'need to build dependencies
                Try
                    parent = xmlDoc.DocumentElement.SelectSingleNode("/configuration")
                    parent = xmlDoc.DocumentElement.SelectSingleNode("/configuration/appSettings")
                    If parent Is Nothing Then
                        parent = xmlDoc.DocumentElement.SelectSingleNode("/configuration")
                        parent.AppendChild(xmlDoc.CreateElement("appSettings"))
                        parent = xmlDoc.DocumentElement.SelectSingleNode("/configuration/appSettings")
                    End If
                    If subKey.Length > 0 Then
                        Dim subKeysArr As String = subKey
                        Dim newString As String
                        Dim parString As String
                        If subKeysArr.StartsWith("/") Then subKeysArr = subKeysArr.Substring(1)
                        newString = ""
                        ' Each pass peels off the segment before the next slash, creating it under
                        ' the previously built path when absent; newString accumulates the path,
                        ' for example "/Preferences" and then "/Preferences/Directory".
                        If subKeysArr.IndexOfAny("/") > -1 Then
                            While (subKeysArr.IndexOfAny("/") > -1)
                                parString = newString
                                newString += "/" + subKeysArr.Substring(0, subKeysArr.IndexOfAny("/"))
                                parent = xmlDoc.DocumentElement.SelectSingleNode("/configuration/appSettings" + newString)
                                If (parent Is Nothing) Then
                                    parent = xmlDoc.DocumentElement.SelectSingleNode("/configuration/appSettings" + parString)
                                    parent.AppendChild(xmlDoc.CreateElement(subKeysArr.Substring(0, subKeysArr.IndexOfAny("/"))))
                                End If
                                subKeysArr = subKeysArr.Substring(subKeysArr.IndexOfAny("/") + 1)
                            End While
                        End If
                        ' After the loop, subKeysArr holds the last segment, which is appended
                        ' unconditionally because this block runs only when the full section was
                        ' missing.
                        parent = xmlDoc.DocumentElement.SelectSingleNode("/configuration/appSettings" + newString)
                        parent.AppendChild(xmlDoc.CreateElement(subKeysArr))
                        parent = xmlDoc.DocumentElement.SelectSingleNode("/configuration/appSettings/" + subKey)
                    End If

                Catch e As Exception
                    ' Any failure while building is wrapped, and the file is not saved because the
                    ' Save call is never reached.
                    Throw New Exception("Could not build heirarchy", e)
                End Try
            End If
            'add key, save file
            For Each key In valueHash.Keys
                ' With an empty subKey this path contains "//", so a key already present in any
                ' nested section is found and updated there instead of being added at the top
                ' level.
                node = xmlDoc.DocumentElement.SelectSingleNode("/configuration/appSettings/" + subKey + "/add[@key=" & Chr(34) & key & Chr(34) & "]")
                If Not node Is Nothing Then
                    'update
                    node.Attributes.GetNamedItem("value").Value = valueHash(key)
                Else
                    'add
                    node = xmlDoc.CreateElement("add")
                    node.SetAttribute("key", key)
                    ' A Nothing value becomes an empty value attribute on newly added keys, so
                    ' every add element carries a value attribute for GetSetting and GetSettings
                    ' to read.
                    If valueHash(key) Is Nothing Then
                        node.SetAttribute("value", "")
                    Else
                        node.SetAttribute("value", valueHash(key))
                    End If
                    parent = xmlDoc.DocumentElement.SelectSingleNode(sectionPath)
                    parent.AppendChild(node)
                End If
            Next
            ' The document is saved once, after all keys, so an exception part-way through leaves
            ' the file on disk unchanged.
            xmlDoc.Save(Me._configFileName)
            Return True
        End Function

        ''' <summary>
        ''' Single-key variant of SaveSettings: it normalizes key and value to non-Nothing, updates
        ''' the matching add element or builds the section path and appends a new one, then saves.
        ''' It returns True whenever it completes.
        ''' </summary>
        Public Function SaveSetting(ByVal key As String, _
           ByVal value As String, _
           Optional ByVal ConfigFileType As beldaVan.Core.Support.ConfigFileTypes = beldaVan.Core.Support.ConfigFileTypes.App, _
           Optional ByVal subKey As String = "") As Boolean
            Dim parent As XmlNode
            Dim node As XmlElement
            Dim xmlDoc As New XmlDocument()

            If key Is Nothing Then key = ""
            If value Is Nothing Then value = ""
            key = beldaVan.Core.Support.Utilities.CleanExtendedInput(key, "`~!@#$%^&*()-+={}[]|\:;'<>,.?\", False, "")
            subKey = beldaVan.Core.Support.Utilities.CleanExtendedInput(subKey, "`~!@#$%^&*()-+={}[]|\:;'<>,.?\", False, "")

            If Not IsNothing(ConfigFileType) AndAlso ConfigFileType <> Me._configFileType Then
                Me._configFileType = ConfigFileType
                InitializeConfigFile()
            End If
            'check structure, create heirarchy if needed

            xmlDoc.Load(Me._configFileName)
            If subKey Is Nothing Then subKey = ""
            ' The trailing slash makes the lookup path ".../<sub>/add[...]"; the hierarchy code
            ' below strips or ignores that slash.
            If subKey.Length > 0 AndAlso Not subKey.EndsWith("/") Then subKey += "/"
            node = xmlDoc.DocumentElement.SelectSingleNode("/configuration/appSettings/" + subKey + "add[@key=" & Chr(34) & key & Chr(34) & "]")
            If Not node Is Nothing Then
                'update
                node.Attributes.GetNamedItem("value").Value = value
            Else
                'add
                node = xmlDoc.CreateElement("add")
                node.SetAttribute("key", key)
                node.SetAttribute("value", value)

                If subKey.Length > 0 Then
                    Dim subKeysArr As String = subKey
                    Dim newString As String
                    Dim oldString As String
                    If subKeysArr.StartsWith("/") Then subKeysArr = subKeysArr.Substring(1)
                    newString = ""
                    ' Example: subKey "a/b/" creates "a", then "b" under it; the last piece left
                    ' is empty, so the Length check below appends nothing more.
                    If subKeysArr.IndexOfAny("/") > -1 Then
                        While (subKeysArr.IndexOfAny("/") > -1)
                            oldString = newString
                            newString += "/" + subKeysArr.Substring(0, subKeysArr.IndexOfAny("/"))
                            parent = xmlDoc.DocumentElement.SelectSingleNode("/configuration/appSettings" + newString)
                            If (parent Is Nothing) Then
                                parent = xmlDoc.DocumentElement.SelectSingleNode("/configuration/appSettings" + oldString)
                                parent.AppendChild(xmlDoc.CreateElement(subKeysArr.Substring(0, subKeysArr.IndexOfAny("/"))))
                            End If
                            subKeysArr = subKeysArr.Substring(subKeysArr.IndexOfAny("/") + 1)
                        End While
                    End If
                    parent = xmlDoc.DocumentElement.SelectSingleNode("/configuration/appSettings" + newString)
                    If subKeysArr.Length > 0 Then parent.AppendChild(xmlDoc.CreateElement(subKeysArr))
                    ' TrimEnd removes the slash added earlier so the XPath names the section
                    ' element itself.
                    parent = xmlDoc.DocumentElement.SelectSingleNode("/configuration/appSettings/" + subKey.TrimEnd("/"c))
                Else
                    parent = xmlDoc.DocumentElement.SelectSingleNode("/configuration/appSettings")
                End If
                ' parent is normally found after the hierarchy step. The fallback runs when
                ' appSettings itself is missing, creating it and, for a non-empty subKey, a child
                ' element before appending the node.
                If Not parent Is Nothing Then
                    'found node, append at that location
                    parent.AppendChild(node)
                Else
                    'need to build dependencies
                    Try
                        parent = xmlDoc.DocumentElement.SelectSingleNode("/configuration")
                        parent.AppendChild(xmlDoc.CreateElement("appSettings"))
                        parent = xmlDoc.DocumentElement.SelectSingleNode("/configuration/appSettings")
                        If subKey.Length > 0 Then
                            parent.AppendChild(xmlDoc.CreateElement(subKey))
                            parent = xmlDoc.DocumentElement.SelectSingleNode("/configuration/appSettings/" + subKey)
                        End If
                        parent.AppendChild(node)
                    Catch e As Exception
                        Throw New Exception("Could not set value", e)
                    End Try
                End If
            End If
            'save file
            xmlDoc.Save(Me._configFileName)
            Return True
        End Function

        ''' <summary>
        ''' Removes a top-level appSettings entry in the current scope's file only; there is no
        ''' scope or subKey parameter. The file is saved even when no matching key was found.
        ''' </summary>
        Public Sub DeleteSetting(ByVal key As String)
            Dim parent As XmlNode
            Dim node As XmlElement
            Dim xmlDoc As New XmlDocument()
            If key Is Nothing Then key = ""
            ' This character list also includes the forward slash, unlike the one used by the Get
            ' and Save methods.
            key = beldaVan.Core.Support.Utilities.CleanExtendedInput(key, "`~!@#$%^&*()-+={}[]|\:;'<>,.?/\", False, "") ' clean the find query input

            xmlDoc.Load(Me._configFileName)
            node = xmlDoc.DocumentElement.SelectSingleNode("/configuration/appSettings/add[@key=" & Chr(34) & key & Chr(34) & "]")
            If Not node Is Nothing Then
                parent = xmlDoc.DocumentElement.SelectSingleNode("/configuration/appSettings")
                If Not parent Is Nothing Then
                    parent.RemoveChild(node)
                End If
            End If
            xmlDoc.Save(Me._configFileName)
        End Sub

        ''' <summary>
        ''' Persists a login profile to the App file in five steps: the profile fields under section
        ''' "&lt;email&gt;_&lt;domain&gt;", the email's latest domain under "Logins", a
        ''' domain-to-profile-section entry under the email's own section (read back by GetDomains),
        ''' and top-level lastEmail and lastDomain. The Password argument is not among the keys
        ''' written.
        ''' </summary>
        Public Function SaveAppSettings(ByVal FullName As String, ByVal EmailAddress As String, ByVal TypeOfConnection As String, ByVal LANLocation As String, ByVal WSLocation As String, ByVal Password As String, ByVal LANPort As Integer, ByVal WSPort As Integer, ByVal Domain As String) As Boolean
            Dim aKeyedList As New beldaVan.Core.Support.KeyedList

            aKeyedList.Add("FullName", FullName)
            aKeyedList.Add("EmailAddress", EmailAddress)
            aKeyedList.Add("TypeOfConnection", TypeOfConnection)
            aKeyedList.Add("LANLocation", LANLocation)
            aKeyedList.Add("WSLocation", WSLocation)
            aKeyedList.Add("LANPort", LANPort)
            aKeyedList.Add("WSPort", WSPort)
            aKeyedList.Add("Domain", Domain)

            ' SaveSettings returns False only for an empty list, so with these eight entries this
            ' step returns True unless it throws.
            If Not SaveSettings(EmailAddress & "_" & Domain, aKeyedList, beldaVan.Core.Support.ConfigFileTypes.App) Then Return False
            ' GetSettings returns an empty list when "Logins" does not exist yet, so the first
            ' save for an email adds its entry.
            aKeyedList = GetSettings("Logins", beldaVan.Core.Support.ConfigFileTypes.App)
            If aKeyedList.ContainsKey(EmailAddress) Then
                aKeyedList(EmailAddress) = Domain
            Else
                aKeyedList.Add(EmailAddress, Domain)
            End If
            If Not SaveSettings("Logins", aKeyedList, beldaVan.Core.Support.ConfigFileTypes.App) Then Return False

            aKeyedList = GetSettings(EmailAddress, beldaVan.Core.Support.ConfigFileTypes.App)
            If aKeyedList.ContainsKey(Domain) Then
                ' The stored value names the profile section that GetDomains passes back as a
                ' subKey when reading this profile.
                aKeyedList(Domain) = beldaVan.Core.Support.Utilities.CleanExtendedInput(EmailAddress & "_" & Domain, "`~!@#$%^&*()-+={}[]|\:;'<>,.?/\", False, "")
            Else
                aKeyedList.Add(Domain, beldaVan.Core.Support.Utilities.CleanExtendedInput(EmailAddress & "_" & Domain, "`~!@#$%^&*()-+={}[]|\:;'<>,.?/\", False, ""))
            End If
            If Not SaveSettings(EmailAddress, aKeyedList, beldaVan.Core.Support.ConfigFileTypes.App) Then Return False
            ' lastEmail and lastDomain are written at the top level of appSettings, outside any
            ' section.
            If Not SaveSetting("lastEmail", EmailAddress, beldaVan.Core.Support.ConfigFileTypes.App) Then Return False
            Return SaveSetting("lastDomain", Domain, beldaVan.Core.Support.ConfigFileTypes.App)
        End Function

        ''' <summary>
        ''' Builds _Context, _Directories and _Sections from a DataSet with at least four tables:
        ''' Context flags, section data, CONFIG settings and page History. It returns True on
        ''' success; on an exception it publishes it and returns False.
        ''' </summary>
        Public Function LoadContext(ByVal aDS As DataSet) As Boolean Implements ISettable.LoadContext
            Dim aSV As beldaVan.Data.sectionValues
            Dim aKL As beldaVan.Core.Support.KeyedList
            Dim aDV As DataView
            Dim aDRV As DataRowView

            Try
                _Context = New beldaVan.Data.sectionValues
                _Directories = New beldaVan.Core.Support.Directories
                aDV = New DataView(aDS.Tables(0)) 'Context
                For Each aDRV In aDV
                    ' Example: a row with Name "Debug" and Release True adds "System.IsDebug" =
                    ' True.
                    If CBool(aDRV("Release")) Then
                        _Context.Add(CStr("System.Is" & aDRV("Name")), True)
                    Else
                        _Context.Add(CStr("System.Is" & aDRV("Name")), False)
                    End If
                Next

                aDV = New DataView(aDS.Tables(2)) 'CONFIG
                For Each aDRV In aDV
                    ' _Context was created at the start of this method, so this check always
                    ' passes here.
                    If Not IsNothing(Me.Context) Then
                        Select Case aDRV("cType")
                            Case beldaVan.Data.cTypes.eNumeric, beldaVan.Data.cTypes.ePercentage, beldaVan.Data.cTypes.eCurrency, beldaVan.Data.cTypes.eInteger
                                ' Numeric-type settings that do not parse are stored as -1.
                                ' Example: ConfigName "Common", SettingName "PageSize",
                                ' SettingValue "20" adds "Common.PageSize" = 20D.
                                If IsNumeric(aDRV("SettingValue")) Then
                                    _Context.Add(CStr(aDRV("ConfigName") & "." & aDRV("SettingName")), CDec(aDRV("SettingValue")))
                                Else
                                    _Context.Add(CStr(aDRV("ConfigName") & "." & aDRV("SettingName")), -1)
                                End If
                            Case beldaVan.Data.cTypes.eDate
                                If IsDate(aDRV("SettingValue")) Then
                                    _Context.Add(CStr(aDRV("ConfigName") & "." & aDRV("SettingName")), CDate(aDRV("SettingValue")))
                                Else
                                    ' Unparseable dates fall back to 1 January 1970 so readers
                                    ' always receive a Date.
                                    _Context.Add(CStr(aDRV("ConfigName") & "." & aDRV("SettingName")), CDate("1/1/1970"))
                                End If
                            Case beldaVan.Data.cTypes.eBoolean
                                Try
                                    _Context.Add(CStr(aDRV("ConfigName") & "." & aDRV("SettingName")), CBool(aDRV("SettingValue")))
                                Catch e As Exception
                                    _Context.Add(CStr(aDRV("ConfigName") & "." & aDRV("SettingName")), False)
                                End Try
                            Case Else
                                ' Any other cType is stored as text, so a DBNull SettingValue
                                ' would fail here and end the whole load in the Catch.
                                _Context.Add(CStr(aDRV("ConfigName") & "." & aDRV("SettingName")), CStr(aDRV("SettingValue")))
                        End Select
                    End If
                    ' Settings whose name ends in "path", in any case, look up a local override in
                    ' the Temp-scope file. Because GetSettings switches scope, the object then
                    ' stays pointed at the Temp file after loading.
                    If CStr(aDRV("SettingName")).ToLower.EndsWith("path") Then
                        aKL = GetSettings("Preferences/Directory/" & CStr(aDRV("ConfigName")).ToLower & "/" & CStr(aDRV("SettingName")).ToLower, beldaVan.Core.Support.ConfigFileTypes.Temp)
                        If Not aKL Is Nothing Then
                            ' A directory is registered only when both LocalPath and Enable exist
                            ' and Enable converts to True.
                            If aKL.ContainsKey("LocalPath") AndAlso aKL.ContainsKey("Enable") Then
                                If CBool(aKL("Enable")) Then
                                    _Directories.Add(aDRV("ConfigName"), aDRV("SettingName"), aKL("LocalPath"), aKL("Title"))
                                End If
                            End If

                        End If
                    End If
                Next

                Dim aRow As DataRowView
                aDV = New DataView(aDS.Tables(3)) 'History
                For Each aRow In aDV
                    Dim HistLink As String = ""
                    ' Example: a valid row with tabid 5 and elid 12 gives "tabid=5&elid=12"; tabid
                    ' 0 and elid 7 gives "elid=7"; invalid rows store "".
                    If CBool(aRow("IsValid")) Then
                        If aRow("tabid") > 0 Then HistLink &= IIf(HistLink.Length = 0, "", "&") & "tabid=" & aRow("tabid")
                        If aRow("elid") > 0 Then HistLink &= IIf(HistLink.Length = 0, "", "&") & "elid=" & aRow("elid")
                    Else
                        HistLink = ""
                    End If
                    _Context.Add(CStr(aRow("ConfigName") & "." & aRow("PageName")), HistLink)
                Next
                ' Ensures "Common.PortalID" exists, falling back to _IDPortal, which is -1 when it
                ' was never set.
                If Not Me._Context.ContainsKey("Common.PortalID") Then
                    Me._Context.Add("Common.PortalID", Me._IDPortal)
                End If
                If Not Me._Context.ContainsKey("Common.ImageURL") Then
                    ' In VB string comparison Nothing equals "", so an empty or absent result
                    ' selects the "image/" default, while "NONE" selects an empty URL.
                    If Me._Context.Read("Common.ImageURL", Nothing) = "" Then
                        Me._Context.Add("Common.ImageURL", "image/")
                    ElseIf Me._Context.Read("Common.ImageURL", Nothing) = "NONE" Then
                        Me._Context.Add("Common.ImageURL", "")
                    End If
                End If
                ' Sections are built last so they see the complete context, including the defaults
                ' added above.
                _Sections = New beldaVan.Data.Sections("", Me._Context, New DataView(aDS.Tables(1)))
                Return True
            Catch e As Exception
                ExceptionManager.Publish(e)
            End Try
        End Function

        ''' <summary>
        ''' Administrators are users holding the "SYS" role; any exception counts as not an
        ''' administrator.
        ''' </summary>
        Public Function IsAdmin() As Boolean
            Try
                Return IsInRole("SYS")
            Catch e As Exception
                Return False
            End Try
        End Function

        ''' <summary>
        ''' True when the role is "all" or appears, ignoring case, in the semicolon-separated Roles.
        ''' Example: Roles "Editor;SYS" and role "sys" gives True. A Nothing or empty role falls
        ''' through to the default False.
        ''' </summary>
        Public Function IsInRole(ByVal role As String) As Boolean
            Try
                If Not role Is Nothing AndAlso Not role = "" AndAlso (role.ToLower = "all" OrElse Array.IndexOf(Me.Roles.ToLower.Split(";"c), role.ToLower) > -1) Then Return True
            Catch e As Exception
                Return False
            End Try
        End Function

        ''' <summary>
        ''' True if any semicolon-separated entry is "all" or a held role. Example: "Viewer;Editor"
        ''' with Roles "Editor" gives True; an empty string gives False.
        ''' </summary>
        Public Function IsInRoles(ByVal roles As String) As Boolean
            Dim aRole As String
            Try
                If Not roles = "" Then
                    For Each aRole In roles.Split(";")
                        ' And and Or here do not short-circuit, so IsInRole is still called for an
                        ' "all" entry; the result is the same.
                        If Not aRole Is Nothing AndAlso Not aRole = "" And (aRole.ToLower = "all" Or IsInRole(aRole)) Then Return True
                    Next
                End If
            Catch e As Exception
                ExceptionManager.Publish(e)
            End Try
        End Function

        ''' <summary>
        ''' Filters the table in place, removing rows whose role field the user does not match. Rows
        ''' with an empty role field are kept unless DefaultNoAccess is True. A Nothing table or
        ''' empty RoleField returns True without filtering.
        ''' </summary>
        Public Function IsInRoles(ByRef aDataTable As DataTable, ByVal RoleField As String, Optional ByVal DefaultNoAccess As Boolean = False) As Boolean
            Dim aRow As DataRowView
            Dim x As Integer
            If aDataTable Is Nothing Then Return True
            Try
                With New DataView(aDataTable)
                    If Not RoleField.Length = 0 Then
                        ' Walking from the last index down keeps the view indices still to be
                        ' visited valid while rows are removed from the underlying table.
                        For x = .Count - 1 To 0 Step -1
                            aRow = .Item(x)
                            If IsInRoles(aRow(RoleField)) Or ((aRow(RoleField) = "") And Not DefaultNoAccess) Then
                                Continue For
                            Else
                                aDataTable.Rows.Remove(aRow.Row)
                            End If
                        Next
                    End If
                End With
                ' On an exception the method publishes it and returns the default False, leaving
                ' any rows removed so far gone from the table.
                Return True
            Catch e As Exception
                ExceptionManager.Publish(e)
            End Try
        End Function

        ''' <summary>
        ''' Writes o to path with BinaryFormatter, overwriting any existing file. Serialization
        ''' errors are rethrown to the caller after the stream is closed.
        ''' </summary>
        Public Shared Sub SaveBinaryData(ByVal path As String, ByVal o As Object)
            ' Open a file
            Dim fileStream As New FileStream(path, FileMode.Create)

            Try
                ' Create a BinaryFormatter
                Dim formatter As New BinaryFormatter()

                ' Use the BinaryFormatter object to 
                ' serialize the data to the stream.
                formatter.Serialize(fileStream, o)

                fileStream.Close()
            Catch e As Exception
                ' Let the caller handle the error
                Throw
            Finally
                If Not fileStream Is Nothing Then
                    fileStream.Close()
                End If
            End Try
        End Sub 'SaveBinaryData

        ''' <summary>
        ''' Reads one object back from a file written by SaveBinaryData; the caller must cast the
        ''' result. A missing file throws from the FileStream constructor, while deserialization
        ''' errors are discarded and the function returns Nothing.
        ''' </summary>
        Public Shared Function LoadBinaryData(ByVal path As String) As Object
            ' Open the file
            Dim fileStream As New FileStream(path, FileMode.Open, FileAccess.Read, FileShare.Read)

            Try
                ' Create a BinaryFormatter
                Dim formatter As New BinaryFormatter()

                ' Use the BinaryFormatter object to 
                ' deserialize the data from the stream.
                Return formatter.Deserialize(fileStream)
            Catch e As Exception
                ' Do nothing
            Finally
                ' Close the stream
                If Not fileStream Is Nothing Then
                    fileStream.Close()
                End If
            End Try
        End Function 'LoadBinaryData
    End Class
End Namespace
