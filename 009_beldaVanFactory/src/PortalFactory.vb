' Loads, creates and saves one XML settings file holding a site list and a hub list, and passes
' the hub list's events on to callers. A single XmlDocument is shared by reference with both
' lists. Create and Load replace or refill it, then ReloadSite and ReloadHub rebuild the lists
' over it, sites first; the hub list is rebuilt only when the site list loads. Save lets each list
' save and then, by default, writes the document to disk. Save, Create and Load report failures
' through HubError instead of throwing, and raise StartHub and EndHub around their work.
Imports beldaVan.Core
Imports beldaVan.Core.Support
Imports beldaVan.Data
Imports beldaVan.Factory.Hub
Imports beldaVan.Factory.Configuration
Imports Microsoft.ApplicationBlocks.ExceptionManagement

Public Class PortalFactory

#Region " Locals "
    ''' <summary>
    ''' Shared with the hub and site lists built over it. Create replaces it with a new object,
    ''' while Load fills the existing object in place.
    ''' </summary>
    Private _xmlDoc As System.Xml.XmlDocument
    ''' <summary>
    ''' Starts True. It goes False when the hub list raises StartHub and back to True on its EndHub.
    ''' </summary>
    Private IsDone As Boolean = True
#End Region

#Region " Events "
    Public Event TotalProgressEvent(ByVal sender As Object, ByVal aMessage As String, ByVal Record As Integer, ByVal Total As Integer)
    Public Event EndHub(ByVal sender As Object)
    Public Event StartHub(ByVal sender As Object)
    ''' <summary>
    ''' CancelOperation is ByRef so a handler can ask the raiser to stop. Where this class raises
    ''' the event itself it passes the literal False, so a handler's change there is discarded.
    ''' </summary>
    Public Event HubError(ByVal sender As Object, ByVal e As IEventable, ByRef CancelOperation As Boolean)
    Public Event VerboseEvent(ByVal sender As Object, ByVal e As IEventable, ByRef CancelOperation As Boolean)
    Public Event ProgressEvent(ByVal sender As Object, ByVal aMessage As String, ByVal Record As Integer, ByVal Total As Integer)
#End Region

#Region " Properties "
    ''' <summary>
    ''' Because these fields are WithEvents, assigning a new HubList (in ReloadHub or the
    ''' HubListings setter) moves the Handles subscriptions at the end of the class to the new
    ''' instance.
    ''' </summary>
    Private WithEvents _Hub As HubList
    Private WithEvents _Sites As SiteList
    Private _Enable As Boolean
    Private _Name As String = ""
    Private _xmlFilename As String = ""

    <System.ComponentModel.Category("Behavior"), _
    System.ComponentModel.Description("Whether the service is enabled")> _
    Public Property Enable() As Boolean
        Get
            Return _Enable
        End Get
        Set(ByVal Value As Boolean)

            _Enable = Value
            ' The constructor always sets _Hub, so it is Nothing only if a caller assigned Nothing
            ' through HubListings. In that case only the flag changes.
            If Not _Hub Is Nothing Then
                If _Enable Then
                    _Hub.HubStart("")
                Else
                    _Hub.HubStop("")
                End If

            End If
        End Set
    End Property

    <System.ComponentModel.Browsable(False)> _
    Public Property SiteListings() As SiteList
        Get
            ' Built lazily with the parameterless constructor, so unlike the constructor's list it
            ' is given neither the shared document nor a Parent.
            If _Sites Is Nothing Then
                _Sites = New SiteList
            End If
            Return _Sites
        End Get
        Set(ByVal Value As SiteList)
            _Sites = Value
        End Set
    End Property

    <System.ComponentModel.Browsable(False)> _
    Public Property HubListings() As HubList
        Get
            If _Hub Is Nothing Then
                _Hub = New HubList(_xmlDoc, "")
            End If
            Return _Hub
        End Get
        Set(ByVal Value As HubList)
            _Hub = Value
        End Set
    End Property

    <System.ComponentModel.Category("Configuration"), _
    System.ComponentModel.Description("The name for the configuration file")> _
    Public Property Name() As String
        Get
            Return _Name
        End Get
        Set(ByVal Value As String)
            _Name = Value
        End Set
    End Property

    <System.ComponentModel.Category("Configuration"), _
    System.ComponentModel.Description("The location for the configuration file")> _
    Public Property xmlFilename() As String
        Get
            Return _xmlFilename
        End Get
        Set(ByVal Value As String)
            _xmlFilename = Value
        End Set
    End Property
#End Region

#Region " New "

    Public Sub New()
        _xmlDoc = New System.Xml.XmlDocument
        _Hub = New HubList(_xmlDoc, "")
        _Sites = New SiteList(_xmlDoc, "")
        _Hub.Parent = Me
        _Sites.Parent = Me
    End Sub

#End Region


#Region " CheckConfigFile "
    ''' <summary>
    ''' Returns True when the file is usable. A non-empty file is first copied over its .bak, and an
    ''' empty one is replaced by its .bak if that exists. An empty file with no .bak returns False
    ''' without an event. A missing file raises HubError and returns False, and Load then raises its
    ''' own message as well. Exceptions are published and reported and give False.
    ''' </summary>
    Private Function CheckFile(ByVal filename As String) As Boolean
        Try
            If IO.File.Exists(filename) Then
                Dim FileInfo As New IO.FileInfo(filename)
                If FileInfo.Length = 0 Then
                    If IO.File.Exists(filename & ".bak") Then
                        IO.File.Copy(filename & ".bak", filename, True)
                        Return True
                    End If
                Else
                    ' Only non-empty files are backed up, so a truncated file never overwrites the
                    ' last good copy.
                    IO.File.Copy(filename, filename & ".bak", True)
                    Return True
                End If
            Else
                RaiseEvent HubError(Me, New HubEventArgs("", EventArgType.Message, EventLogEntryType.Error, "Config file does not exists", ""), False)
            End If
        Catch aEx As Exception
            ExceptionManager.Publish(aEx)
            RaiseEvent HubError(Me, New HubEventArgs("", EventArgType.Exception, EventLogEntryType.Error, aEx.Message, aEx.StackTrace & vbCrLf & Utilities.ReturnInnerException(aEx.InnerException)), False)
            Err.Clear()
        End Try
    End Function


#End Region

    ''' <summary>
    ''' The result starts True and each failed list save clears it, so the site list is still saved
    ''' after the hub list fails; only an exception returns early. Example: with _xmlFilename
    ''' "a.xml", Save() keeps a.xml, while Save("b.xml") switches the field, so later unnamed saves
    ''' also target b.xml.
    ''' </summary>
    Public Function Save(Optional ByVal filename As String = "", Optional ByVal ForceSave As Boolean = True) As Boolean
        Save = True
        Try
            RaiseEvent StartHub(Me)

            If filename.Length = 0 And _xmlFilename.Length = 0 Then
                'defaults to root of application
                _xmlFilename = AppDomain.CurrentDomain.BaseDirectory & "/settings.xml"
            ElseIf filename.Length > 0 Then
                _xmlFilename = filename
            End If


            ' The hub list gets an empty name and False, and the site list gets the resolved path.
            ' The document reaches _xmlFilename through the ForceSave step below, so a caller
            ' passing False gets only what the lists themselves write.
            If Not _Hub.Save("", False) Then
                RaiseEvent HubError(Me, New HubEventArgs("", EventArgType.Message, EventLogEntryType.Error, "Failed to save hubs", ""), False)
                Save = False
            End If


            If Not _Sites.Save(_xmlFilename, False) Then
                RaiseEvent HubError(Me, New HubEventArgs("", EventArgType.Message, EventLogEntryType.Error, "Failed to save hubs", ""), False)
                Save = False
            End If

            If ForceSave Then
                _xmlDoc.Save(_xmlFilename)
            End If
        Catch aEx As Exception
            ExceptionManager.Publish(aEx)
            RaiseEvent HubError(Me, New HubEventArgs("", EventArgType.Exception, EventLogEntryType.Error, aEx.Message, aEx.StackTrace & vbCrLf & Utilities.ReturnInnerException(aEx.InnerException)), False)
            Err.Clear()
            Return False
        Finally
            RaiseEvent EndHub(Me)
        End Try
    End Function


    ''' <summary>
    ''' Overwrites the target with a skeleton: a root element holding empty Sites and Hubs elements.
    ''' It then rebuilds both lists from it, with IsConfig True for the hub list. Returns AllFail if
    ''' the site list fails to load or anything throws.
    ''' </summary>
    Public Function Create(ByVal filename As String) As HubStartup
        Create = HubStartup.AllFail
        Try
            RaiseEvent StartHub(Me)

            If filename.Length = 0 Then
                'defaults to root of application
                _xmlFilename = AppDomain.CurrentDomain.BaseDirectory & "/settings.xml"
            Else
                _xmlFilename = filename
            End If

            'create a physical file
            _xmlDoc = New System.Xml.XmlDocument()
            'This should be the first tagnode
            Dim xmlBaseNode As System.Xml.XmlElement = _xmlDoc.CreateElement("root")
            _xmlDoc.AppendChild(xmlBaseNode)
            xmlBaseNode.AppendChild(_xmlDoc.CreateElement("Sites"))
            xmlBaseNode.AppendChild(_xmlDoc.CreateElement("Hubs"))

            _xmlDoc.Save(_xmlFilename)
            ' The field now holds a new XmlDocument, so the existing lists still point at the old
            ' one until these reloads rebuild them. If ReloadSite fails, _Hub stays bound to the
            ' old document.
            If ReloadSite(_xmlFilename) Then
                Create = ReloadHub(filename, True)
            Else
                Create = HubStartup.AllFail
            End If


        Catch aEx As Exception
            ExceptionManager.Publish(aEx)
            RaiseEvent HubError(Me, New HubEventArgs("", EventArgType.Exception, EventLogEntryType.Error, aEx.Message, aEx.StackTrace & vbCrLf & Utilities.ReturnInnerException(aEx.InnerException)), False)
            Err.Clear()
        Finally
            RaiseEvent EndHub(Me)
        End Try
    End Function

    ''' <summary>
    ''' _xmlFilename is set before the file is checked, so a later Save with no name targets this
    ''' path even when loading fails.
    ''' </summary>
    Public Function Load(Optional ByVal fileName As String = "", Optional ByVal IsConfig As Boolean = False) As HubStartup
        Load = HubStartup.AllFail
        Try
            RaiseEvent StartHub(Me)

            If fileName = "" Then
                'defaults to root of application
                fileName = AppDomain.CurrentDomain.BaseDirectory & "/settings.xml"
            End If
            _xmlFilename = fileName

            If CheckFile(fileName) Then
                'This should load faster then reloading an xmlnode
                _xmlDoc.Load(fileName)
                ' Loading into the existing document object also changes what the current lists
                ' see, but both are still rebuilt. A failed site load leaves the result AllFail
                ' and the hub list not rebuilt.
                If ReloadSite(fileName) Then
                    Load = ReloadHub(fileName, IsConfig)
                End If
            Else
                RaiseEvent HubError(Me, New HubEventArgs("", EventArgType.Message, EventLogEntryType.Error, "Config file does not exists", ""), False)
            End If
        Catch aEx As Exception
            ExceptionManager.Publish(aEx)
            RaiseEvent HubError(Me, New HubEventArgs("", EventArgType.Exception, EventLogEntryType.Error, aEx.Message, aEx.StackTrace & vbCrLf & Utilities.ReturnInnerException(aEx.InnerException)), False)
            Err.Clear()
        Finally
            RaiseEvent EndHub(Me)
        End Try
    End Function

    ''' <summary>
    ''' Builds a fresh SiteList over the shared document and loads it. When no document exists or an
    ''' exception is caught, it returns False, the function's default value.
    ''' </summary>
    Public Function ReloadSite(ByVal fileName As String) As Boolean
        If Not _xmlDoc Is Nothing Then
            Try
                _Sites = New SiteList(_xmlDoc, fileName)
                _Sites.Parent = Me
                Return _Sites.Load(Nothing)
            Catch aEx As Exception
                ExceptionManager.Publish(aEx)
                RaiseEvent HubError(Me, New HubEventArgs("", EventArgType.Message, EventLogEntryType.Error, aEx.Message, aEx.Message), False)
                Err.Clear()
            End Try
        End If
    End Function

    ''' <summary>
    ''' Builds and loads a fresh HubList over the shared document, passing IsConfig straight to its
    ''' Load. Reassigning _Hub rewires the handlers below to the new list. Returns AllFail when
    ''' there is no document or an exception is caught.
    ''' </summary>
    Public Function ReloadHub(ByVal fileName As String, Optional ByVal IsConfig As Boolean = False) As HubStartup
        If Not _xmlDoc Is Nothing Then
            Try
                _Hub = New HubList(_xmlDoc, fileName)
                _Hub.Parent = Me
                Return _Hub.Load(IsConfig)
            Catch aEx As Exception
                ExceptionManager.Publish(aEx)
                RaiseEvent HubError(Me, New HubEventArgs("", EventArgType.Message, EventLogEntryType.Error, aEx.Message, aEx.Message), False)
                Err.Clear()
            End Try
        End If
        Return HubStartup.AllFail
    End Function

#Region " Hub Events "

    Private Sub _Hub_HubError(ByVal sender As Object, ByVal e As IEventable, ByRef CancelOperation As Boolean) Handles _Hub.HubError
        ' The hub's ByRef flag is passed straight through, so a listener's change to
        ' CancelOperation reaches the hub list that raised the event.
        RaiseEvent HubError(sender, e, CancelOperation)
    End Sub

    Private Sub _Hub_EndHub(ByVal sender As Object) Handles _Hub.EndHub
        RaiseEvent EndHub(sender)
        IsDone = True
    End Sub

    Private Sub _Hub_StartHub(ByVal sender As Object) Handles _Hub.StartHub
        ' The hub's own sender is forwarded rather than Me, so listeners can tell the hub list's
        ' start and end notices from the factory's own.
        RaiseEvent StartHub(sender)
        IsDone = False
    End Sub

    Private Sub _Hub_VerboseEvent(ByVal sender As Object, ByVal e As IEventable, ByRef CancelOperation As Boolean) Handles _Hub.VerboseEvent
        RaiseEvent VerboseEvent(sender, e, CancelOperation)
    End Sub

    Private Sub _Hub_ProgressEvent(ByVal sender As Object, ByVal aMessage As String, ByVal Record As Integer, ByVal Total As Integer) Handles _Hub.ProgressEvent
        RaiseEvent ProgressEvent(sender, aMessage, Record, Total)
    End Sub

    Private Sub _Hub_TotalProgressEvent(ByVal sender As Object, ByVal aMessage As String, ByVal Record As Integer, ByVal Total As Integer) Handles _Hub.TotalProgressEvent
        RaiseEvent TotalProgressEvent(sender, aMessage, Record, Total)
    End Sub

#End Region

End Class
