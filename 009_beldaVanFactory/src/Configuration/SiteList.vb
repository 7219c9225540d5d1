' Keeps a keyed collection of Site objects in step with a Sites element inside an XmlDocument
' whose document element is root. Load clears the collection and builds one Site per child element
' of Sites. Save rewrites those children from the collection and can write the document to
' xmlFile. The Add and Remove methods change both the XML and the collection, keying entries by
' site ID, port and mobile flag joined with colons. The cached _ndeSites element is shared by all
' these methods and is found or created on first need, and most failures are reported through
' SiteError rather than thrown.
Option Explicit On 
Option Strict Off

Imports beldaVan.Core
Imports System.Xml
Imports beldaVan.Core.Utilities
Imports beldaVan.Core.Collections
Imports Microsoft.ApplicationBlocks.ExceptionManagement.ExceptionManager

Namespace Configuration
    Public Class SiteList : Inherits SysBaseCollection
        Event SiteError(ByVal sender As Object, ByVal e As Core.IEventable)
        Event ProgressEvent(ByVal sender As Object, ByVal aMessage As String, ByVal Record As Integer, ByVal Total As Integer)
        ''' <summary>
        ''' The argument is passed ByRef, so a handler can replace the event object seen by later
        ''' code in the raising chain.
        ''' </summary>
        Event VerboseEvent(ByVal sender As Object, ByRef e As Core.IEventable)
        ''' <summary>
        ''' Load, Save and both AddSite overloads read and write this document directly. Save and
        ''' the Add paths report an error when it is Nothing and no Sites node is cached.
        ''' </summary>
        <System.ComponentModel.Browsable(False)> Public xmlDoc As XmlDocument = Nothing
        <System.ComponentModel.Browsable(False)> Public Parent As PortalFactory
        ''' <summary>
        ''' Once set, Load and AddSite reuse this element instead of searching the document again.
        ''' Save always re-selects it under root.
        ''' </summary>
        Dim _ndeSites As XmlElement = Nothing
        Dim _xmlFile As String
        Public Overrides Function ToString() As String
            ' For example, "beldaVan Site Definitions - Site Count:3".
            Return "beldaVan Site Definitions - Site Count:" & Me.Count
        End Function
        <System.ComponentModel.Browsable(False)> Property xmlFile() As String
            Get
                Return _xmlFile
            End Get
            Set(ByVal Value As String)
                _xmlFile = Value
            End Set
        End Property
        ''' <summary>
        ''' Leaves xmlDoc and the file name unset, so callers must assign xmlDoc before Load or
        ''' AddSite, and give a file name before Save.
        ''' </summary>
        Sub New()

        End Sub
        Sub New(ByRef aDoc As XmlDocument, Optional ByVal aXMLfile As String = "")
            xmlDoc = aDoc
            If aXMLfile.Length <> 0 Then _xmlFile = aXMLfile
        End Sub
        ''' <summary>
        ''' Loads at once, before Parent can be assigned, so on this path the root name attribute is
        ''' not copied to Parent.
        ''' </summary>
        Sub New(ByRef ndeSites As XmlElement, ByRef aDoc As XmlDocument, Optional ByVal aXMLfile As String = "")
            xmlDoc = aDoc
            If aXMLfile.Length <> 0 Then _xmlFile = aXMLfile
            Load(ndeSites)
        End Sub

        ''' <summary>
        ''' Returns False only when there is neither a node nor a document. Sites that fail to load
        ''' are reported one by one, but the result is still True. A passed node replaces the cached
        ''' one.
        ''' </summary>
        Function Load(Optional ByRef ndeSites As XmlElement = Nothing) As Boolean
            ' Clearing first means a repeated Load rebuilds the list rather than adding duplicates
            ' of earlier entries.
            ResetCollection()
            If ndeSites IsNot Nothing Then _ndeSites = ndeSites
            If _ndeSites Is Nothing And Me.xmlDoc Is Nothing Then
                RaiseEvent SiteError(Me, New DbaseEventArgs("Load", beldaVan.Core.EventArgType.Message, EventLogEntryType.Error, "Unable to load, xml object is nothing", ""))
                Return False
            ElseIf _ndeSites Is Nothing And Me.xmlDoc IsNot Nothing Then
                ' Without a given node, the existing root/Sites element is used; otherwise a new
                ' Sites element is appended to the document element, and an empty document first
                ' gets a root element.
                _ndeSites = xmlDoc.SelectSingleNode("//root/Sites")
                If _ndeSites Is Nothing Then
                    _ndeSites = xmlDoc.CreateElement("Sites")
                    If xmlDoc.DocumentElement Is Nothing Then xmlDoc.AppendChild(xmlDoc.CreateElement("root"))
                    xmlDoc.DocumentElement.AppendChild(_ndeSites)
                End If
            End If

            ' When Parent is set, it takes the name attribute of the parent of the Sites element.
            If Parent IsNot Nothing AndAlso CType(_ndeSites.ParentNode, XmlElement).HasAttribute("name") Then Parent.Name = CType(_ndeSites.ParentNode, XmlElement).GetAttribute("name")
            Dim aSite As XmlElement
            Dim dbaseA As Site
            If _ndeSites.ChildNodes.Count <> 0 Then

                ' Each child element becomes one Site. A child named alpha with port 80 and no
                ' mobile support is keyed "alpha:80:False", since the Boolean concatenates as its
                ' text.
                For Each aSite In _ndeSites.ChildNodes
                    dbaseA = Nothing
                    Try
                        dbaseA = New Site(aSite)
                        AddHandler dbaseA.SiteError, AddressOf Me.SendSiteError
                        AddHandler dbaseA.VerboseEvent, AddressOf Me.SendSiteVerbose
                        ' When Add returns False, the site is reported and its relays are
                        ' detached, so the rejected Site no longer forwards events through this
                        ' list.
                        If Me.Add(dbaseA, dbaseA.ID & ":" & dbaseA.Port & ":" & dbaseA.SupportsMobile) = False Then
                            RaiseEvent SiteError(Me, New DbaseEventArgs("Load", beldaVan.Core.EventArgType.Message, EventLogEntryType.Error, "Unable to load, site: " & aSite.Name, ""))
                            RemoveHandler dbaseA.SiteError, AddressOf Me.SendSiteError
                            RemoveHandler dbaseA.VerboseEvent, AddressOf Me.SendSiteVerbose
                        End If
                    Catch ex As Exception
                        ' The exception goes to the Exception Management block and is reported,
                        ' and the loop goes on with the next child.
                        Publish(ex)
                        RaiseEvent SiteError(Me, New DbaseEventArgs("Load", Core.EventArgType.Message, EventLogEntryType.Error, "Unable to load, site: " & aSite.Name, ex.Message & ex.StackTrace & vbNewLine & beldaVan.Core.Support.Utilities.ReturnInnerException(ex.InnerException)))
                        If dbaseA IsNot Nothing Then
                            RemoveHandler dbaseA.SiteError, AddressOf Me.SendSiteError
                            RemoveHandler dbaseA.VerboseEvent, AddressOf Me.SendSiteVerbose
                        End If
                        Err.Clear()
                    End Try
                Next
            End If
            Return True
        End Function
        ''' <summary>
        ''' A non-empty fileName replaces the stored file name for this and later saves. ForceSave
        ''' controls only whether the document is written to disk.
        ''' </summary>
        Function Save(Optional ByVal fileName As String = "", Optional ByVal ForceSave As Boolean = True) As Boolean
            If fileName.Length <> 0 Then _xmlFile = fileName
            If String.IsNullOrEmpty(_xmlFile) Then
                RaiseEvent SiteError(Me, New DbaseEventArgs("Save", Core.EventArgType.Message, EventLogEntryType.Error, "Sites require a filename to save successfully", ""))

                Return False
            End If
            Try
                If xmlDoc Is Nothing Then
                    RaiseEvent SiteError(Me, New DbaseEventArgs("Save", beldaVan.Core.EventArgType.Message, EventLogEntryType.Error, "Unable to add site, xml object is nothing", ""))
                    Return False
                End If
                Dim aElement As XmlElement
                ' Selecting "root" from the document finds the document element only when it is
                ' named root. A missing root or an unset Parent throws here, and the Catch below
                ' reports it and returns False.
                aElement = xmlDoc.SelectSingleNode("root")
                aElement.SetAttribute("name", Parent.Name)
                _ndeSites = aElement.SelectSingleNode("Sites")
                If _ndeSites Is Nothing Then
                    _ndeSites = xmlDoc.CreateElement("Sites")
                    aElement.AppendChild(_ndeSites)
                Else
                    ' RemoveAll drops all children and attributes of Sites, so the element is
                    ' rebuilt purely from the collection, and entries present only in the XML are
                    ' lost.
                    _ndeSites.RemoveAll()
                End If
                Dim dbase As Site
                For Each dbase In Me
                    Dim ndeSite As XmlElement
                    ' The site ID becomes the element name, so an ID that is not a valid XML name
                    ' makes CreateElement throw and ends the save in the Catch.
                    ndeSite = xmlDoc.CreateElement(dbase.ID)
                    _ndeSites.AppendChild(ndeSite)
                    ' A failed Fill is reported but does not stop the loop, and Save still returns
                    ' True.
                    If dbase.Fill(ndeSite, xmlDoc) = False Then RaiseEvent SiteError(Me, New DbaseEventArgs("Save", beldaVan.Core.EventArgType.Message, EventLogEntryType.Error, "Error saving site: " & dbase.ID, ""))
                Next
                ' With ForceSave False, the rebuilt Sites element stays in memory only.
                If ForceSave Then xmlDoc.Save(_xmlFile)
                Return True
            Catch ex As Exception
                Publish(ex)
                RaiseEvent SiteError(Me, New DbaseEventArgs("Save", beldaVan.Core.EventArgType.Message, EventLogEntryType.Error, "Unable to save sites to " & _xmlFile, ex.Message & ex.StackTrace & vbNewLine & beldaVan.Core.Support.Utilities.ReturnInnerException(ex.InnerException)))
                Err.Clear()
            End Try
        End Function

        ''' <summary>
        ''' Linear scan over every site. An empty webAddress never matches. With no match, retSite
        ''' is cleared and the function returns its default of False.
        ''' </summary>
        Function SiteExists(ByVal webAddress As String, ByVal PortNumber As Integer, ByVal IsMobile As Boolean, ByRef retSite As Site) As Boolean
            For Each dbase As Site In Me
                If dbase.ID = webAddress And dbase.Port = PortNumber And dbase.SupportsMobile = IsMobile And webAddress.Length <> 0 Then retSite = dbase : Return True
            Next
            retSite = Nothing
        End Function
        Function SiteExists(ByVal theName As String, ByRef retSite As Site) As Boolean
            Dim PortNumber As Integer
            Dim IsMobile As Boolean
            Dim webAddress As String
            ' The name is parsed as address, colon, port, semicolon, mobile flag, which differs
            ' from the colon-only collection key.
            If SplitName(theName, webAddress, PortNumber, IsMobile) = True Then
                For Each dbase As Site In Me
                    If dbase.ID = webAddress And dbase.Port = PortNumber And dbase.SupportsMobile = IsMobile And webAddress.Length <> 0 Then retSite = dbase : Return True
                Next
            End If
            retSite = Nothing
        End Function
        ''' <summary>
        ''' Example "alpha:8080;True": the first colon is at index 5, giving webAddress "alpha" and
        ''' phrase "8080;True"; the text before the semicolon gives PortNumber 8080 and the rest
        ''' gives IsMobile True. Any parse error is swallowed, the result is False, and the outputs
        ''' may be partly assigned.
        ''' </summary>
        Public Function SplitName(ByVal theName As String, ByRef webAddress As String, ByRef PortNumber As Integer, ByRef IsMobile As Boolean) As Boolean
            Try
                webAddress = theName.Substring(0, theName.IndexOf(":"))
                Dim phrase As String = theName.Substring(theName.IndexOf(":") + 1, theName.Length - (theName.IndexOf(":") + 1))
                PortNumber = CType(phrase.Substring(0, phrase.IndexOf(";")), Integer)
                IsMobile = CType(phrase.Substring(phrase.IndexOf(";") + 1, phrase.Length - (phrase.IndexOf(";") + 1)), Boolean)
                Return True
            Catch ex As Exception
            End Try
        End Function
        Function RemoveSite(ByVal portNumber As Integer, ByVal webAddress As String, ByVal IsMobile As Boolean) As Boolean
            Dim aSite As Site
            ' On a miss, an error is raised and the function returns its default of False.
            If SiteExists(webAddress, portNumber, IsMobile, aSite) = True Then
                ' SelectSingleNode with the address selects the first child element named by it.
                If _ndeSites IsNot Nothing Then _ndeSites.RemoveChild(_ndeSites.SelectSingleNode(webAddress))
                ' The key is rebuilt from the found Site, so it matches the one used by Load and
                ' AddSite.
                Return Me.Remove(aSite.ID & ":" & aSite.Port & ":" & aSite.SupportsMobile)
            Else
                RaiseEvent SiteError(Me, New DbaseEventArgs("RemoveSite", Core.EventArgType.Message, EventLogEntryType.Error, "Site does not exists", ""))
            End If
        End Function
        ''' <summary>
        ''' Removes every site whose HubID matches without regard to case and whose PortalID is
        ''' equal. The result becomes False when any removal fails or an exception is caught.
        ''' </summary>
        Function RemoveSite(ByVal HubID As String, ByVal PortalID As Integer) As Boolean
            Dim returnVal As Boolean = True
            Try
                For Each aSite As Site In Me
                    If aSite.HubID.ToLower = HubID.ToLower And aSite.PortalID = PortalID Then
                        If _ndeSites IsNot Nothing Then _ndeSites.RemoveChild(_ndeSites.SelectSingleNode(aSite.ID))
                        If Me.Remove(aSite.ID & ":" & aSite.Port & ":" & aSite.SupportsMobile) = False Then RaiseEvent SiteError(Me, New DbaseEventArgs("RemoveSite", Core.EventArgType.Message, EventLogEntryType.Warning, "Unable to remove site: " & aSite.ID, "")) : returnVal = False
                    End If
                Next
            Catch ex As Exception
                Publish(ex)
                RaiseEvent SiteError(Me, New DbaseEventArgs("RemoveSite", beldaVan.Core.EventArgType.Message, EventLogEntryType.Error, ex.Message, ex.StackTrace & vbNewLine & beldaVan.Core.Support.Utilities.ReturnInnerException(ex.InnerException)))
                returnVal = False
            End Try
            Return returnVal
        End Function
        ''' <summary>
        ''' Refuses an existing address, port and mobile combination, then prepares the Sites node
        ''' the same way Load does.
        ''' </summary>
        Function AddSite(ByVal webAddress As String, ByVal portNumber As Integer, ByVal IsMobile As Boolean, ByVal PortalID As Integer) As Boolean
            Dim dbaseA As Site
            If SiteExists(webAddress, portNumber, IsMobile, dbaseA) = True Then
                RaiseEvent SiteError(Me, New DbaseEventArgs("AddSite", beldaVan.Core.EventArgType.Message, EventLogEntryType.Error, "Site already exists under: " & dbaseA.ID & " in the portal: " & dbaseA.PortalID, ""))
                Return False
            End If
            If _ndeSites Is Nothing And Me.xmlDoc Is Nothing Then
                RaiseEvent SiteError(Me, New DbaseEventArgs("AddSite", beldaVan.Core.EventArgType.Message, EventLogEntryType.Error, "Unable to add site, xml object is nothing", ""))
                Return False
            ElseIf _ndeSites Is Nothing And Me.xmlDoc IsNot Nothing Then
                _ndeSites = xmlDoc.SelectSingleNode("//root/Sites")
                If _ndeSites Is Nothing Then
                    _ndeSites = xmlDoc.CreateElement("Sites")
                    If xmlDoc.DocumentElement Is Nothing Then xmlDoc.AppendChild(xmlDoc.CreateElement("root"))
                    xmlDoc.DocumentElement.AppendChild(_ndeSites)
                End If
            End If

            Dim ndeSite As XmlElement
            Try
                ' Only portalid, port and mobile are written here. The key uses portNumber as
                ' given, together with the SupportsMobile the new Site reads back.
                ndeSite = xmlDoc.CreateElement(webAddress)
                ndeSite.SetAttribute("portalid", PortalID)
                ndeSite.SetAttribute("port", portNumber)
                ' In VB, CInt(True) is -1, so Math.Abs turns True into "1" and False into "0".
                ndeSite.SetAttribute("mobile", CStr(Math.Abs(CInt(IsMobile))))
                _ndeSites.AppendChild(ndeSite)
                ' The Site is built from the element just written, so its values come from those
                ' attributes.
                dbaseA = New Site(ndeSite)
                AddHandler dbaseA.SiteError, AddressOf Me.SendSiteError
                AddHandler dbaseA.VerboseEvent, AddressOf Me.SendSiteVerbose

                ' Returns the result of Add. On an exception the function falls through and
                ' returns False.
                Return Me.Add(dbaseA, dbaseA.ID & ":" & portNumber & ":" & dbaseA.SupportsMobile)
            Catch ex As Exception
                Publish(ex)
                RaiseEvent SiteError(Me, New DbaseEventArgs("Load", Core.EventArgType.Message, EventLogEntryType.Error, "Unable to load, site: " & webAddress, ex.Message & ex.StackTrace & vbNewLine & beldaVan.Core.Support.Utilities.ReturnInnerException(ex.InnerException)))
                If dbaseA IsNot Nothing Then
                    RemoveHandler dbaseA.SiteError, AddressOf Me.SendSiteError
                    RemoveHandler dbaseA.VerboseEvent, AddressOf Me.SendSiteVerbose
                End If
                Err.Clear()
            End Try
        End Function
        ''' <summary>
        ''' A blank ID is rejected before any lookup. A duplicate is either refused or, with
        ''' UpdateIfDuplicate, merged into the existing entry.
        ''' </summary>
        Function AddSite(ByRef aSite As Site, Optional ByVal UpdateIfDuplicate As Boolean = False) As Boolean
            If aSite.ID.Length = 0 Then
                RaiseEvent SiteError(Me, New DbaseEventArgs("AddSite", beldaVan.Core.EventArgType.Message, EventLogEntryType.Error, "Unable to add site, webaddress is blank", ""))
                Return False
            End If
            Dim dbaseA As Site
            If SiteExists(aSite.ID, aSite.Port, aSite.SupportsMobile, dbaseA) = True Then
                If UpdateIfDuplicate = False Then
                    RaiseEvent SiteError(Me, New DbaseEventArgs("AddSite", beldaVan.Core.EventArgType.Message, EventLogEntryType.Error, "Site already exists under: " & dbaseA.ID & " in the portal: " & dbaseA.PortalID, ""))
                    Return False
                End If
                ' The existing Site keeps its place and key, and aSite itself is not added. Only
                ' the listed properties are copied.
                dbaseA.Address = aSite.Address
                dbaseA.CustomAddress = aSite.CustomAddress
                dbaseA.ElementsID = aSite.ElementsID
                dbaseA.HubID = aSite.HubID
                dbaseA.Port = aSite.Port
                dbaseA.PortalID = aSite.PortalID
                dbaseA.Redirect = aSite.Redirect
                dbaseA.SecureAddress = aSite.SecureAddress
                dbaseA.TabID = aSite.TabID
                dbaseA.SupportsMobile = aSite.SupportsMobile
                ' The update is written through a full Save, so a stored file name is needed.
                ' Without one, the call reports an error and returns False.
                Return Save("", True)
            End If
            If _ndeSites Is Nothing And Me.xmlDoc Is Nothing Then
                RaiseEvent SiteError(Me, New DbaseEventArgs("AddSite", beldaVan.Core.EventArgType.Message, EventLogEntryType.Error, "Unable to add site, xml object is nothing", ""))
                Return False
            ElseIf _ndeSites Is Nothing And Me.xmlDoc IsNot Nothing Then
                _ndeSites = xmlDoc.SelectSingleNode("//root/Sites")
                If _ndeSites Is Nothing Then
                    _ndeSites = xmlDoc.CreateElement("Sites")
                    If xmlDoc.DocumentElement Is Nothing Then xmlDoc.AppendChild(xmlDoc.CreateElement("root"))
                    xmlDoc.DocumentElement.AppendChild(_ndeSites)
                End If
            End If
            Dim ndeSite As XmlElement
            Try
                AddHandler aSite.SiteError, AddressOf Me.SendSiteError
                AddHandler aSite.VerboseEvent, AddressOf Me.SendSiteVerbose
                ' Fill gets an unassigned ndeSite, and whatever it holds after Fill returns is
                ' appended. When Fill returns False, nothing is appended or added and the result
                ' is False.
                If aSite.Fill(ndeSite, xmlDoc) = True Then
                    _ndeSites.AppendChild(ndeSite)
                    Return Me.Add(aSite, aSite.ID & ":" & aSite.Port & ":" & aSite.SupportsMobile)
                End If
            Catch ex As Exception
                Publish(ex)
                RaiseEvent SiteError(Me, New DbaseEventArgs("Load", Core.EventArgType.Message, EventLogEntryType.Error, "Unable to load, site: " & aSite.ID, ex.Message & ex.StackTrace & vbNewLine & beldaVan.Core.Support.Utilities.ReturnInnerException(ex.InnerException)))
                RemoveHandler aSite.SiteError, AddressOf Me.SendSiteError
                RemoveHandler aSite.VerboseEvent, AddressOf Me.SendSiteVerbose
                Err.Clear()
            End Try
        End Function
        ''' <summary>
        ''' The key is looked up in _Value, and what it maps to indexes _Items. A key such as
        ''' "alpha:80:False" returns that Site. An unknown key or any exception returns Nothing.
        ''' </summary>
        <System.ComponentModel.Browsable(False)> Default Public ReadOnly Property Sites(ByVal EnumValue As String) As Site
            Get
                Try
                    If Me._Value.ContainsKey(EnumValue) Then
                        Return CType(Me._Items(Me._Value(EnumValue)), Site)
                    Else
                        Return Nothing
                    End If
                Catch ex As Exception
                    Return Nothing
                End Try
            End Get
        End Property
        ''' <summary>
        ''' Relays a Site's verbose event unchanged, so the Site stays the sender seen by
        ''' subscribers of this list.
        ''' </summary>
        Private Sub SendSiteVerbose(ByVal sender As Object, ByRef e As Core.IEventable)
            RaiseEvent VerboseEvent(sender, e)
        End Sub
        ''' <summary>
        ''' Relays a Site's error under the list's SiteError event, keeping the Site as sender.
        ''' </summary>
        Private Sub SendSiteError(ByVal sender As Object, ByVal e As Core.IEventable)
            RaiseEvent SiteError(sender, e)
        End Sub
    End Class
End Namespace
