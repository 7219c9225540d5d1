' Keeps the Section objects that belong to one configuration ID, in a SysBaseCollection keyed by
' section name. Load clears the collection, fetches the rows through ConfigDB and builds one
' Section per row, wiring each section's error and verbose events to this list's own events so a
' listener subscribes once. AddSection inserts a database row before adding the object, Save
' updates or inserts the row of each held section, and RemoveSection deletes the row and the
' entry. The database methods need a non-empty connection string, and they use _ID, set by Load or
' ConfigID, as the configuration key when writing rows. Exceptions are published through
' ExceptionManager and re-raised as SectionListError.
Imports beldaVan.Core.CorObjectList
Imports beldaVan.Core.Pipeline.Statements
Imports Microsoft.ApplicationBlocks.ExceptionManagement

Namespace Configuration

    Public Class SectionList
        Inherits SysBaseCollection

#Region "Event Handleing"
        ''' <summary>
        ''' Record is the zero-based row index and Total is the last index, not the row count.
        ''' </summary>
        Public Event ProgressEvent(ByVal sender As Object, ByVal aMessage As String, ByVal Record As Integer, ByVal Total As Integer)
        Public Event SectionListError(ByVal sender As Object, ByVal e As IEventable)
        Public Event VerboseEvent(ByVal sender As Object, ByRef e As IEventable)

        ''' <summary>
        ''' Attached to each Section's SectionError and VerboseEvent so those events surface as this
        ''' list's events; they are detached when a section fails to join the collection.
        ''' </summary>
        Private Sub SendSectionListVerbose(ByVal sender As Object, ByRef e As IEventable)
            RaiseEvent VerboseEvent(sender, e)
        End Sub

        Private Sub SendSectionListError(ByVal sender As Object, ByVal e As IEventable)
            RaiseEvent SectionListError(sender, e)
        End Sub

        Private Sub SendProgress(ByVal sender As Object, ByVal aMessage As String, ByVal Record As Integer, ByVal Total As Integer)
            RaiseEvent ProgressEvent(sender, aMessage, Record, Total)
        End Sub
#End Region

#Region "Construction"
        Public Sub New(ByVal aConnection As String)
            _ConnectionString = aConnection
        End Sub
#End Region

#Region "Variables"
        ''' <summary>
        ''' Configuration key passed as the parent ID when sections are added or updated; Load sets
        ''' it even when it does not fill the collection.
        ''' </summary>
        Private _ID As Integer
    <System.ComponentModel.Browsable(False)> Public Parent As Configuration
    Private _DeepLoad As Boolean
    Private _CanEdit As Boolean
    Private _ConnectionString As String
#End Region

#Region "Properties"
        <System.ComponentModel.Browsable(False)> Property ConfigID() As Integer
            Get
                Return _ID
            End Get
            Set(ByVal Value As Integer)
                _ID = Value
            End Set
        End Property

        <System.ComponentModel.Browsable(False)> Friend Property DeepLoad() As Boolean
            Get
                Return _DeepLoad
            End Get
            Set(ByVal Value As Boolean)
                _DeepLoad = Value
            End Set
        End Property

        <System.ComponentModel.Browsable(False)> Friend Property CanEdit() As Boolean
            Get
                Return _CanEdit
            End Get
            Set(ByVal Value As Boolean)
                _CanEdit = Value
            End Set
        End Property

        <System.ComponentModel.Browsable(False)> Property ConnectionString() As String
            Get
                Return _ConnectionString
            End Get
            Set(ByVal Value As String)
                _ConnectionString = Value
            End Set
        End Property
#End Region

#Region "Editing Methods"

        ''' <summary>
        ''' For each held section the row is looked up by the section's ID: a found row is updated,
        ''' otherwise a new row is inserted and its ID written back, so a later Save updates instead
        ''' of inserting again. aResult is never changed, so the result is True whenever the
        ''' connection string is set.
        ''' </summary>
        Public Function Save() As Boolean
            Dim aResult As Boolean = True
            If _ConnectionString.Length = 0 Then
                RaiseEvent SectionListError(Me, New DbaseEventArgs("Load", EventArgType.Message, EventLogEntryType.Error, "Connection string not set"))
                Return False
            End If
            Dim dBase As New beldaVan.Data.ConfigDB(_ConnectionString)
            For Each asection As Section In Me
                ''save section
                Dim sdr As SqlClient.SqlDataReader = dBase.GetSingleConfigSections(asection.ID)
                Try
                If sdr.Read Then
                  ' Me._ID is passed as the parent key, so every saved section is written under
                  ' this list's configuration.
                  dBase.UpdateConfigSections(asection.ID, Me._ID, asection.Title, asection.Name,asection.Code, asection.EnumValue, asection.ConfigLink, asection.TitleField, asection.SearchField, asection.DescField, asection.FromField, asection.OrderBy, asection.PortalField, asection.IDField, asection.Release, asection.UseCTabIndex, asection.UseCTabID, asection.UseStartDir, asection.DefaultIcon, asection.Description, asection.GlobalType, asection.RecordStats, asection.TreeField, asection.ListField, asection.DateField, asection.ImageField, asection.CacheData, asection.AuthField, asection.PrintSrc, asection.ConfigTablesID, asection.PanelSrc, asection.XMLSrc, asection.ReleaseVal, asection.EditLink)

                Else
                    asection.ID = (dBase.AddConfigSections(Me._ID, asection.Title, asection.Name,asection.Code, asection.EnumValue, asection.ConfigLink, asection.TitleField, asection.SearchField, asection.DescField, asection.FromField, asection.OrderBy, asection.PortalField, asection.IDField, asection.Release, asection.UseCTabIndex, asection.UseCTabID, asection.UseStartDir, asection.DefaultIcon, asection.Description, asection.GlobalType, asection.RecordStats, asection.TreeField, asection.ListField, asection.DateField, asection.ImageField, asection.CacheData, asection.AuthField, asection.PrintSrc, asection.ConfigTablesID, asection.PanelSrc, asection.XMLSrc, asection.ReleaseVal, asection.EditLink))
                End If
                Finally
                sdr.Close()
                sdr = Nothing
                End Try

            Next
            Return aResult
        End Function

        'Check to see if section exist
        Public Function SectionExist(ByVal tCode As String, Optional ByRef retSection As Section = Nothing) As Boolean
            ' First match wins when codes repeat; an empty tCode never matches. With no match
            ' retSection is set to Nothing and the function returns the Boolean default False.
            For Each asection As Section In Me
                If asection.Code = tCode And tCode.Length <> 0 Then
                    retSection = asection
                    Return True
                End If
            Next
            retSection = Nothing
        End Function
        ''' <summary>
        ''' Same search by ID; an ID of 0 never matches, so such a lookup always ends with Nothing
        ''' and False.
        ''' </summary>
        Public Function SectionExist(ByVal ID As Integer, Optional ByRef retSection As Section = Nothing) As Boolean
            For Each asection As Section In Me
                If asection.ID = ID And ID <> 0 Then
                    retSection = asection
                    Return True
                End If
            Next
            retSection = Nothing
        End Function

        ''' <summary>
        ''' Returns True whenever the connection string is set, whether or not a loaded section
        ''' matched.
        ''' </summary>
        Public Function RemoveSection(ByVal id As Integer) As Boolean
            If _ConnectionString.Length = 0 Then
                RaiseEvent SectionListError(Me, New DbaseEventArgs("RemoveSection", EventArgType.Message, EventLogEntryType.Error, "Connection string not set"))
                Return False
            End If
            Dim dBase As New beldaVan.Data.ConfigDB(_ConnectionString)
            Dim aSection As Section
            ' A matching section's row is deleted by its own ID and its entry removed by Name, the
            ' same key Add uses in Load and AddSection.
            If SectionExist(id, aSection) Then
                dBase.DeleteConfigSections(aSection.ID)
                Remove(aSection.Name)
            Else
                ' With no matching section in the collection the row is still deleted by the raw
                ' id, and a SectionListError is raised afterwards.
                dBase.DeleteConfigSections(id)
                RaiseEvent SectionListError(Me, New DbaseEventArgs("RemoveSection", EventArgType.Message, EventLogEntryType.Error, "Section does not exist"))
            End If
            Return True
        End Function

        ''' <summary>
        ''' When a section with this Code is already held, nothing happens and the result is the
        ''' Boolean default False with aSection untouched. An empty Code never matches in
        ''' SectionExist, so it always leads to an insert. The caller may pass a prepared Section or
        ''' Nothing, in which case a new one is created and handed back through ByRef.
        ''' </summary>
        Public Function AddSection(ByVal Code As String, ByRef aSection As Section) As Boolean
            If _ConnectionString.Length = 0 Then
                RaiseEvent SectionListError(Me, New DbaseEventArgs("AddSection", EventArgType.Message, EventLogEntryType.Error, "Connection string not set"))
                Return False
            End If
            'check if exist
            If Me.SectionExist(Code) = False Then
                'add to db
                'load db
                Dim dBase As New beldaVan.Data.ConfigDB(_ConnectionString)
                'Add Elements
                If aSection Is Nothing Then aSection = New Section(_ConnectionString)
                Try
                    ' Handlers are attached before the insert and the Load below, so events raised
                    ' by the section during those steps already reach this list's listeners.
                    AddHandler aSection.SectionError, AddressOf SendSectionListError
                    AddHandler aSection.VerboseEvent, AddressOf SendSectionListVerbose
                    aSection.CanEdit = True
                    aSection.Code = Code
                    aSection.Release = -1
                    ' The row is inserted under this list's _ID with Release set to -1 just above,
                    ' the returned ID is stored on the section, and Load is then called with that
                    ' ID.
                    aSection.ID = (dBase.AddConfigSections(_ID, aSection.Title, aSection.Name, aSection.Code, aSection.EnumValue, aSection.ConfigLink, aSection.TitleField, aSection.SearchField, aSection.DescField, aSection.FromField, aSection.OrderBy, aSection.PortalField, aSection.IDField, aSection.Release, aSection.UseCTabIndex, aSection.UseCTabID, aSection.UseStartDir, aSection.DefaultIcon, aSection.Description, aSection.GlobalType, aSection.RecordStats, aSection.TreeField, aSection.ListField, aSection.DateField, aSection.ImageField, aSection.CacheData, aSection.AuthField, aSection.PrintSrc, aSection.ConfigTablesID, aSection.PanelSrc, aSection.XMLSrc, aSection.ReleaseVal, aSection.EditLink))
                    aSection.Load(aSection.ID)
                    ' Add is keyed by Name; if it fails the inserted database row stays, the
                    ' handlers are detached and the function falls out with False.
                    If Me.Add(aSection, aSection.Name) = False Then
                        RaiseEvent SectionListError(Me, New DbaseEventArgs("AddSection", EventArgType.Message, EventLogEntryType.Error, "Unable to add section"))
                        RemoveHandler aSection.SectionError, AddressOf SendSectionListError
                        RemoveHandler aSection.VerboseEvent, AddressOf SendSectionListVerbose
                    Else
                        Return True
                    End If
                Catch ex As Exception
                    ' Any exception after the handlers were attached is published, raised as an
                    ' error and the handlers removed, leaving a False result.
                    ExceptionManager.Publish(ex)
                    RaiseEvent SectionListError(Me, New DbaseEventArgs("Load", EventArgType.Message, EventLogEntryType.Error, "Unable to load section list", ex.Message & ex.StackTrace & "" & vbCrLf & beldaVan.Core.Support.Utilities.ReturnInnerException(ex.InnerException)))
                    RemoveHandler aSection.SectionError, AddressOf SendSectionListError
                    RemoveHandler aSection.VerboseEvent, AddressOf SendSectionListVerbose
                    Err.Clear()
                End Try
            End If
        End Function

        ''' <summary>
        ''' Without FillObject the collection is only cleared and keyed to ConfigID, which is enough
        ''' for a later AddSection or Save.
        ''' </summary>
        Public Function Load(ByVal ConfigID As Integer, Optional ByVal FillObject As Boolean = False) As Boolean

            If _ConnectionString.Length = 0 Then
                RaiseEvent SectionListError(Me, New DbaseEventArgs("Load", EventArgType.Message, EventLogEntryType.Error, "Connection string not set"))
                Return False
            End If
            'clear store
            Me.ResetCollection()
            ' _ID is set after the reset and before the FillObject check, so the key is updated on
            ' both paths.
            _ID = ConfigID
            If FillObject = False Then
                Return True
            End If
            Try
                'load db
                Dim dBase As New beldaVan.Data.ConfigDB(_ConnectionString)
                Dim ds As DataSet = dBase.GetConfigSectionsDS(ConfigID)
                ' An empty first table leaves the collection empty and still returns True.
                If ds.Tables(0).Rows.Count > 0 Then
                    Dim iCount As Integer
                    For iCount = 0 To ds.Tables(0).Rows.Count - 1
                        Dim aSection As Section
                        ' Each row has its own Try, so a row that fails to load or to join the
                        ' collection is reported and skipped while the loop continues.
                        Try
                            aSection = New Section(_ConnectionString)
                            AddHandler aSection.SectionError, AddressOf SendSectionListError
                            AddHandler aSection.VerboseEvent, AddressOf SendSectionListVerbose
                            ' A section whose Load returns False is reported, detached and left
                            ' out of the collection.
                            If aSection.Load(ds.Tables(0).Rows(iCount)) Then
                                If Me.Add(aSection, aSection.Name) = False Then
                                    RaiseEvent SectionListError(Me, New DbaseEventArgs("Load", EventArgType.Message, EventLogEntryType.Error, "Unable to add section"))
                                    RemoveHandler aSection.SectionError, AddressOf SendSectionListError
                                    RemoveHandler aSection.VerboseEvent, AddressOf SendSectionListVerbose
                                End If
                            Else
                                RaiseEvent SectionListError(Me, New DbaseEventArgs("Load", EventArgType.Message, EventLogEntryType.Error, "Unable to load section"))
                                RemoveHandler aSection.SectionError, AddressOf SendSectionListError
                                RemoveHandler aSection.VerboseEvent, AddressOf SendSectionListVerbose
                            End If
                        Catch ex As Exception
                            ExceptionManager.Publish(ex)
                            RaiseEvent SectionListError(Me, New DbaseEventArgs("Load", EventArgType.Message, EventLogEntryType.Error, "Unable to load section list", ex.Message & ex.StackTrace & "" & vbCrLf & beldaVan.Core.Support.Utilities.ReturnInnerException(ex.InnerException)))
                            RemoveHandler aSection.SectionError, AddressOf SendSectionListError
                            RemoveHandler aSection.VerboseEvent, AddressOf SendSectionListVerbose
                            Err.Clear()
                        End Try
                        ' Raised once per row, whether or not it loaded; with three rows listeners
                        ' see Record 0, 1, 2 against Total 2.
                        RaiseEvent ProgressEvent(Me, "", iCount, ds.Tables(0).Rows.Count - 1)
                    Next
                End If

                ds = Nothing
                ' True even when some rows were skipped; only an exception outside the per-row
                ' handling, such as a failed dataset fetch, gives the False default.
                Return True
            Catch ex As Exception
                ExceptionManager.Publish(ex)
                RaiseEvent SectionListError(Me, New DbaseEventArgs("Load", EventArgType.Message, EventLogEntryType.Error, "Unable to load section list", ex.Message & ex.StackTrace & "" & vbCrLf & beldaVan.Core.Support.Utilities.ReturnInnerException(ex.InnerException)))
                Err.Clear()
            End Try
        End Function

        ''' <summary>
        ''' Looks up EnumValue in _Value and uses the result to index _Items; a missing key or any
        ''' exception during the lookup returns Nothing instead of throwing.
        ''' </summary>
        <System.ComponentModel.Browsable(False)> Public Default Overloads ReadOnly Property Sections(ByVal EnumValue As Integer) As Section
            Get
                Try
                    If _Value.ContainsKey(EnumValue) Then
                        Return _Items(_Value(EnumValue))
                    Else
                        Return Nothing
                    End If
                Catch ex As Exception
                    Return Nothing
                End Try
            End Get
        End Property


#End Region

        ''' <summary>
        ''' Count is the number of sections currently held, so an unfilled Load reports zero.
        ''' </summary>
        Public Overrides Function ToString() As String
            Return "beldaVan Section Collection - Section Count:" & Count
        End Function
    End Class
End Namespace
