' Keeps the pages of one configuration, identified by ConfigID, in a collection keyed by page
' Name, and writes changes to them through Data.ConfigDB. Load (or Reload) fills the list from the
' database, and AddPage and RemovePage change the database at once. Field edits made on pages
' reach the database only when Save runs. Sync chains these steps to copy another configuration's
' pages onto this one, using each page's Mark flag as shared state between MarkItems, the matching
' loop and DeleteMarks. Most failures are reported through the PageListError event with a Boolean
' result rather than thrown, and every method that touches the database first needs a non-empty
' connection string.
Imports System.ComponentModel
Imports beldaVan.Core.Common
Imports beldaVan.Core.Support
Imports beldaVan.Core

Namespace Configuration
    ''' <summary>
    ''' Pages are added to the base collection under their Name and removed by Name, so Name is the
    ''' key that Sync and AddPage match on.
    ''' </summary>
    Public Class PageList
        Inherits SysBaseCollection


#Region " Variable Declarations "
        ''' <summary>
        ''' Configuration ID the pages belong to. It is set by Load or by the ConfigID property, and
        ''' written into every page row that Save or AddPage inserts or updates.
        ''' </summary>
        Private _ID As Integer
        <BrowsableAttribute(False)> Public Parent As Configuration
        Private _CanEdit As Boolean
        Private _Mark As Boolean
        ''' <summary>
        ''' When True, Sync skips its own full reload and works on the current contents. Nothing in
        ''' this class sets it except the DeepLoad property, and Reload passes it on to Load as
        ''' FillObject.
        ''' </summary>
        Private _DeepLoad As Boolean
        ''' <summary>
        ''' Checked for zero length at the start of Save, RemovePage, AddPage and Load. When it is
        ''' empty, those methods raise PageListError and return False without reaching the database.
        ''' </summary>
        Private _ConnectionString As String

        'public wide events 
        Public Event PageListError As PageListErrorEventHandler
        ''' <summary>
        ''' Raised once per source row by Load and Sync, with a zero-based Record and a Total of the
        ''' row count minus one. For three rows the values are 0/2, 1/2 and 2/2.
        ''' </summary>
        Public Event ProgressEvent As ProgressEventEventHandler
        Public Event VerboseEvent As VerboseEventEventHandler

#End Region

#Region " Event Forwarding "
        ''' <summary>
        ''' Handlers attached to each Page's PageError and VerboseEvent in Load and AddPage. They
        ''' re-raise the page's event from the list and keep the page as sender, so a listener only
        ''' has to subscribe to the list.
        ''' </summary>
        Private Sub SendPageListVerbose(ByVal sender As Object, ByRef e As IEventable)
            RaiseEvent VerboseEvent(sender, e)
        End Sub

        Private Sub SendPageListError(ByVal sender As Object, ByVal e As IEventable)
            RaiseEvent PageListError(sender, e)
        End Sub

        Private Sub SendProgress(ByVal sender As Object, ByVal aMessage As String, ByVal Record As Integer, ByVal Total As Integer)
            RaiseEvent ProgressEvent(sender, aMessage, Record, Total)
        End Sub

#End Region

#Region " Constructors Section "
        ''' <summary>
        ''' Only the connection string is set here. ConfigID stays 0 until Load or the property sets
        ''' it, and the list holds no pages until Load runs with FillObject True or AddPage is
        ''' called.
        ''' </summary>
        Public Sub New(ByVal aConnection As String)
            _ConnectionString = aConnection
        End Sub

#End Region

#Region " Properties Section "
        <BrowsableAttribute(False)> _
        Public Property ConfigID() As Integer
            Get
                Return _ID
            End Get
            Set(ByVal Value As Integer)
                ' Changing the ID does not reload the list; the next Save writes the existing
                ' pages under the new ID.
                _ID = Value
            End Set
        End Property

        <BrowsableAttribute(False)> _
        Friend Property CanEdit() As Boolean
            Get
                Return _CanEdit
            End Get
            Set(ByVal Value As Boolean)
                _CanEdit = Value
            End Set
        End Property

        <BrowsableAttribute(False)> _
        Friend Property Mark() As Boolean
            Get
                Return _Mark
            End Get
            Set(ByVal Value As Boolean)
                _Mark = Value
            End Set
        End Property

        <BrowsableAttribute(False)> _
        Friend Property DeepLoad() As Boolean
            Get
                Return _DeepLoad
            End Get
            Set(ByVal Value As Boolean)
                _DeepLoad = Value
            End Set
        End Property

        <BrowsableAttribute(False)> _
        Public Property ConnectionString() As String
            Get
                Return _ConnectionString
            End Get
            Set(ByVal Value As String)
                _ConnectionString = Value
            End Set
        End Property

#End Region

#Region " Public Methods Section "

        ''' <summary>
        ''' Writes every page in the list. A page whose ID already has a row (GetSingleConfigPages
        ''' returns one) is updated. Otherwise a row is inserted and the new ID is stored back on
        ''' the page, so a second Save updates that row instead of inserting again. Returns False
        ''' only when the connection string is empty.
        ''' </summary>
        Public Function Save() As Boolean
            Dim aPage As Page
            Dim retValue As Boolean = True
            Dim DB As Data.ConfigDB
            Dim dsTemp As SqlClient.SqlDataReader

            If _ConnectionString.Length = 0 Then
                RaiseEvent PageListError(Me, New DbaseEventArgs("Load", EventArgType.Message, EventLogEntryType.Error, "Connection string not set", String.Empty))
                Save = False
                Exit Function
            End If

            DB = New Data.ConfigDB(_ConnectionString)
            'save each page to the Database
            For Each aPage In Me
                dsTemp = DB.GetSingleConfigPages(aPage.ID)
                Try
                    If dsTemp.Read Then
                        DB.UpdateConfigPages(aPage.ID, _ID, aPage.Title, aPage.Name, aPage.Description, aPage.tabIndex, aPage.TabID, aPage.ElementsID, aPage.ModuleDefID, aPage.Release, aPage.IsValid)
                    Else
                        aPage.ID = DB.AddConfigPages(_ID, aPage.Title, aPage.Name, aPage.Description, aPage.tabIndex, aPage.TabID, aPage.ElementsID, aPage.ModuleDefID, aPage.Release, aPage.IsValid)
                    End If
                Finally
                    ' The reader is closed in Finally, so an exception from UpdateConfigPages or
                    ' AddConfigPages still releases it before leaving the loop.
                    If Not dsTemp Is Nothing Then dsTemp.Close()
                End Try
            Next aPage
            Return retValue
        End Function

        ''' <summary>
        ''' First step of Sync: every page starts marked, and Sync clears the mark on each page that
        ''' still has a counterpart in the master, leaving only obsolete pages marked. Always
        ''' returns True.
        ''' </summary>
        Public Function MarkItems() As Boolean

            Dim aPage As Page

            'This function will mark all items
            For Each aPage In Me
                aPage.Mark = True
            Next

            aPage = Nothing
            Return True

        End Function

        ''' <summary>
        ''' Removes each still-marked page through RemovePage, which deletes its database row as
        ''' well as its collection entry. A failure is only reported by event; the result is always
        ''' True.
        ''' </summary>
        Public Function DeleteMarks() As Boolean

            Dim aPage As Page

            'This function will loop and delete all items with marks enabled
            For Each aPage In Me
                If aPage.Mark = True Then
                    If RemovePage(aPage.ID) = False Then
                        RaiseEvent PageListError(Me, New DbaseEventArgs("DeleteMarks", EventArgType.Message, EventLogEntryType.Error, "Failed to remove the Page from the system", String.Empty))
                    End If
                End If
            Next
            aPage = Nothing
            Return True

        End Function

        ''' <summary>
        ''' Linear search for the first page with this ID. An ID of 0 never matches, so a page
        ''' without a database ID is never found by ID. On a miss retPage is set to Nothing,
        ''' overwriting whatever the caller passed.
        ''' </summary>
        Public Overloads Function PageExist(ByVal ID As Integer, Optional ByRef retPage As Page = Nothing) As Boolean

            Dim _page As Page

            For Each _page In Me
                If _page.ID = ID And ID <> 0 Then
                    retPage = _page
                    Return True
                End If
            Next
            retPage = Nothing
            Return False
        End Function

        ''' <summary>
        ''' Same search by Name. AddPage uses it to refuse duplicates, and Sync uses it to match
        ''' master rows to local pages.
        ''' </summary>
        Public Overloads Function PageExist(ByVal Name As String, Optional ByRef retPage As Page = Nothing) As Boolean

            Dim _page As Page
            For Each _page In Me
                If _page.Name = Name Then
                    retPage = _page
                    Return True
                End If
            Next
            retPage = Nothing
            Return False
        End Function

        ''' <summary>
        ''' Once the connection string is set, the row for id is deleted in every case. When the
        ''' page is in the list, it is also removed from the collection by its Name. When it is not,
        ''' only the row is deleted and a 'Page does not exist' error is raised, yet True is still
        ''' returned.
        ''' </summary>
        Public Function RemovePage(ByVal id As Integer) As Boolean
            Dim DB As Data.ConfigDB
            Dim _Page As Page

            'Delete the specified Page from the database and from the collection
            If _ConnectionString.Length = 0 Then
                RaiseEvent PageListError(Me, New DbaseEventArgs("RemovePage", EventArgType.Message, EventLogEntryType.Error, "Connection string not set", String.Empty))
                Return False
            End If

            DB = New Data.ConfigDB(_ConnectionString)
            If PageExist(id, _Page) Then
                DB.DeleteConfigPages(_Page.ID)
                Remove(_Page.Name)
            Else
                DB.DeleteConfigPages(id)
                RaiseEvent PageListError(Me, New DbaseEventArgs("RemovePage", EventArgType.Message, EventLogEntryType.Error, "Page does not exist", String.Empty))
            End If
            Return True
        End Function

        ''' <summary>
        ''' Creates a page named Name in both the database and the list. Returns True only when the
        ''' collection Add succeeds. An existing page with the same Name, a failed Add or an
        ''' exception all end the function with the default False, and the duplicate case raises no
        ''' event. When aPage is Nothing, a new Page is created and handed back through the ByRef
        ''' argument.
        ''' </summary>
        Public Function AddPage(ByVal Name As String, ByRef aPage As Page) As Boolean
            'Adds a new Page to the collection
            Dim tmpPage As Page = Nothing
            Dim DB As Data.ConfigDB
            If _ConnectionString.Length = 0 Then
                RaiseEvent PageListError(Me, New DbaseEventArgs("AddPage", EventArgType.Message, EventLogEntryType.Error, "Connection string not set", String.Empty))
                Return False
            End If

            If Not PageExist(Name, tmpPage) Then
                DB = New Data.ConfigDB(_ConnectionString)
                If aPage Is Nothing Then
                    aPage = New Page(_ConnectionString)
                End If
                Try
                    ' Handlers are attached before the page loads so its load messages are
                    ' forwarded. Each failure path below detaches them, so a page left out of the
                    ' list no longer reports through it.
                    AddHandler aPage.PageError, AddressOf SendPageListError
                    AddHandler aPage.VerboseEvent, AddressOf SendPageListVerbose
                    aPage.CanEdit = True
                    aPage.Name = Name
                    ' New pages start at Release -1; Sync replaces this with the master row's
                    ' Release after AddPage returns.
                    aPage.Release = -1
                    aPage.ConfigID = _ID

                    ' The insert runs before the collection Add and passes Name as both the title
                    ' and the name argument. The returned ID is then used to reload the page from
                    ' its new row.
                    aPage.ID = DB.AddConfigPages(_ID, aPage.Name, aPage.Name, aPage.Description, aPage.tabIndex, aPage.TabID, aPage.ElementsID, aPage.ModuleDefID, aPage.Release, aPage.IsValid)
                    aPage.Load(aPage.ID)
                    If Add(aPage, aPage.Name) = False Then
                        RaiseEvent PageListError(Me, New DbaseEventArgs("AddPage", EventArgType.Message, EventLogEntryType.Error, "Unable to add page: " & aPage.Name, String.Empty))

                        RemoveHandler aPage.PageError, AddressOf SendPageListError
                        RemoveHandler aPage.VerboseEvent, AddressOf SendPageListVerbose
                    Else
                        Return True
                    End If

                Catch ex As Exception
                    Microsoft.ApplicationBlocks.ExceptionManagement.ExceptionManager.Publish(ex)
                    RaiseEvent PageListError(Me, New DbaseEventArgs("Load", EventArgType.Message, EventLogEntryType.Error, "Unable to load table list", ex.Message & ex.StackTrace _
                                & vbCrLf & Utilities.ReturnInnerException(ex.InnerException)))

                    RemoveHandler aPage.PageError, AddressOf SendPageListError
                    RemoveHandler aPage.VerboseEvent, AddressOf SendPageListVerbose

                End Try
            End If

        End Function

        ''' <summary>
        ''' Brings this list in line with the pages of configuration MasterID, matched by Name. The
        ''' order matters: fill, mark, match, delete leftovers, then Save, which writes changed
        ''' fields. MarkItems and DeleteMarks always return True, so a False result comes from Load,
        ''' a failed read of the master pages (nothing is deleted then) or Save.
        ''' </summary>
        Public Function Sync(ByVal MasterID As Integer) As Boolean

            Dim ds As DataSet
            Dim Counter As Integer
            Dim DB As Data.ConfigDB
            Dim aPage As Page
            Dim e As IEventable

            ' Without a deep load, the list is refilled from the database with FillObject True, so
            ' the matching below runs against the stored pages rather than whatever the list held.
            If _DeepLoad = False Then
                'load all child objects
                If Load(_ID, True) = False Then
                    Return False
                End If
            End If

            'This method should loop through an existing Page list and 
            'update all new items, delete any obsolete items, and add new items
            If MarkItems() = False Then
                RaiseEvent PageListError(Me, New DbaseEventArgs("MarkItems", EventArgType.Message, EventLogEntryType.Error, "Unable to mark items", String.Empty))
                Return False
            End If

            DB = New Data.ConfigDB(_ConnectionString)
            Try
                'make copy from Page
                Try
                    ' The master pages come from the same GetConfigPagesDS call that Load uses,
                    ' but for MasterID instead of this list's ID.
                    ds = DB.GetConfigPagesDS(MasterID)
                    If ds.Tables(0).Rows.Count > 0 Then
                        For Counter = 0 To ds.Tables(0).Rows.Count - 1
                            Try
                                ' PageExist sets aPage to Nothing on a miss, so the Page created
                                ' here is dropped either way. On a match aPage becomes the
                                ' existing page; on a miss AddPage sees Nothing and creates the
                                ' page itself.
                                aPage = New Page(_ConnectionString)
                                If PageExist(ds.Tables(0).Rows(Counter)("Name"), aPage) Then
                                    'update identity criteria
                                    aPage.Mark = False
                                    ' Pages with Release 1 or lower become editable; higher
                                    ' releases keep their current CanEdit. The three checks below
                                    ' copy only differing master values, and each copy is reported
                                    ' on VerboseEvent.
                                    If aPage.Release <= 1 Then
                                        aPage.CanEdit = True
                                    End If
                                    If aPage.ModuleDefID <> ds.Tables(0).Rows(Counter)("ModuleDefID") Then
                                        aPage.ModuleDefID = ds.Tables(0).Rows(Counter)("ModuleDefID")
                                        RaiseEvent VerboseEvent(Me, New DbaseEventArgs("Sync", EventArgType.Message, EventLogEntryType.Information, "ModuleDefID is different for " & ds.Tables(0).Rows(Counter)("ModuleDefID"), String.Empty))
                                    End If
                                    If aPage.Description <> ds.Tables(0).Rows(Counter)("Description") Then
                                        aPage.Description = ds.Tables(0).Rows(Counter)("Description")
                                        RaiseEvent VerboseEvent(Me, New DbaseEventArgs("Sync", EventArgType.Message, EventLogEntryType.Information, "Description is different for " & ds.Tables(0).Rows(Counter)("Description"), String.Empty))
                                    End If
                                    If aPage.Title <> ds.Tables(0).Rows(Counter)("Title") Then
                                        aPage.Title = ds.Tables(0).Rows(Counter)("Title")
                                        RaiseEvent VerboseEvent(Me, New DbaseEventArgs("Sync", EventArgType.Message, EventLogEntryType.Information, "Title is different for " & ds.Tables(0).Rows(Counter)("Title"), String.Empty))
                                    End If
                                Else
                                    'Add new page
                                    If AddPage(ds.Tables(0).Rows(Counter)("Name"), aPage) = False Then
                                        ' AddPage inserts a row holding only the name. The
                                        ' remaining master fields are set on the page in the
                                        ' branch below and reach the database through the Save at
                                        ' the end of Sync, with IsValid forced to False for every
                                        ' newly added page.
                                        RaiseEvent PageListError(Me, New DbaseEventArgs("Sync", EventArgType.Message, EventLogEntryType.Information, "Error adding new Page", ds.Tables(0).Rows(Counter)("Name")))
                                    Else
                                        'New Page is added, add the rest of its properties
                                        aPage.Description = ds.Tables(0).Rows(Counter)("Description")
                                        aPage.ModuleDefID = ds.Tables(0).Rows(Counter)("ModuleDefID")
                                        aPage.IsValid = False
                                        aPage.Title = ds.Tables(0).Rows(Counter)("Title")
                                        aPage.Release = ds.Tables(0).Rows(Counter)("Release")
                                    End If
                                End If
                            Catch ex As Exception
                                ' A failure on one master row is published and reported, and the
                                ' loop continues with the next row.
                                Microsoft.ApplicationBlocks.ExceptionManagement.ExceptionManager.Publish(ex)
                                RaiseEvent PageListError(Me, New DbaseEventArgs("Sync", EventArgType.Message, EventLogEntryType.Error, "Unable to load Page list", ex.Message & ex.StackTrace _
                                                        & vbCrLf & Utilities.ReturnInnerException(ex.InnerException)))
                            End Try
                            ' Sent after every row, including rows that failed in the Try above.
                            RaiseEvent ProgressEvent(Me, String.Empty, Counter, ds.Tables(0).Rows.Count - 1)
                        Next
                    End If
                    ds = Nothing
                Catch ex As Exception
                    Microsoft.ApplicationBlocks.ExceptionManagement.ExceptionManager.Publish(ex)
                    RaiseEvent PageListError(Me, New DbaseEventArgs("Load", EventArgType.Message, EventLogEntryType.Error, "Unable to load page list", ex.Message & ex.StackTrace _
                                & vbCrLf & Utilities.ReturnInnerException(ex.InnerException)))
                    Err.Clear()
                    Return False
                End Try
            Finally
                ' DB is released on both the normal path and the early Return False in the Catch
                ' above.
                DB = Nothing
            End Try

            'Delete all marked items
            If DeleteMarks() = False Then
                RaiseEvent PageListError(Me, New DbaseEventArgs("DeleteMarks", EventArgType.Message, EventLogEntryType.Error, "Unable to remove all marked items", String.Empty))
                Return False
            End If

            'save list                
            Return Me.Save()

        End Function

        ''' <summary>
        ''' Re-reads the list for the current ConfigID. Pages are filled only when DeepLoad is True;
        ''' otherwise the call only resets the list and records the ID.
        ''' </summary>
        Public Function Reload() As Boolean
            Return Load(_ID, _DeepLoad)
        End Function

        ''' <summary>
        ''' Points the list at configuration ConfigID. With FillObject False it returns True after
        ''' ResetCollection and recording the ID, without touching the database. With FillObject
        ''' True it builds one Page per row of GetConfigPagesDS and adds it under its Name.
        ''' </summary>
        Public Function Load(ByVal ConfigID As Integer, Optional ByVal FillObject As Boolean = False) As Boolean
            Dim DB As Data.ConfigDB
            Dim ds As DataSet
            Dim Counter As Integer
            Dim aPage As Page

            If _ConnectionString.Length = 0 Then
                RaiseEvent PageListError(Me, New DbaseEventArgs("Load", EventArgType.Message, EventLogEntryType.Error, "Connection string not set", String.Empty))
                Return False
            End If

            ResetCollection()

            _ID = ConfigID

            If Not FillObject Then
                Return True
            End If

            Try
                DB = New Data.ConfigDB(_ConnectionString)
                ds = DB.GetConfigPagesDS(ConfigID)
                If ds.Tables(0).Rows.Count > 0 Then
                    For Counter = 0 To ds.Tables(0).Rows.Count - 1
                        Try
                            aPage = New Page(_ConnectionString)

                            AddHandler aPage.PageError, AddressOf SendPageListError
                            AddHandler aPage.VerboseEvent, AddressOf SendPageListVerbose

                            ' Each row becomes a Page through Page.Load with the DataRow. A row
                            ' that fails to load or to be added is reported by its IDConfigPages
                            ' value or name and skipped, while the remaining rows still load.
                            If aPage.Load(ds.Tables(0).Rows(Counter)) = True Then
                                If Add(aPage, aPage.Name) = False Then
                                    RaiseEvent PageListError(Me, New DbaseEventArgs("Load", EventArgType.Message, EventLogEntryType.Error, "Unable to add page: " & aPage.Name, String.Empty))
                                    RemoveHandler aPage.PageError, AddressOf SendPageListError
                                    RemoveHandler aPage.VerboseEvent, AddressOf SendPageListVerbose
                                End If
                            Else
                                RaiseEvent PageListError(Me, New DbaseEventArgs("Load", EventArgType.Message, EventLogEntryType.Error, "Unable to load page: " & ds.Tables(0).Rows(Counter)("IDConfigPages"), String.Empty))
                                RemoveHandler aPage.PageError, AddressOf SendPageListError
                                RemoveHandler aPage.VerboseEvent, AddressOf SendPageListVerbose
                            End If

                        Catch ex As Exception
                            ' An exception on one row is published and reported without ending the
                            ' loop.
                            Microsoft.ApplicationBlocks.ExceptionManagement.ExceptionManager.Publish(ex)
                            RaiseEvent PageListError(Me, New DbaseEventArgs("Load", EventArgType.Message, EventLogEntryType.Error, "Unable to load page list", ex.Message & ex.StackTrace _
                                        & vbCrLf & Utilities.ReturnInnerException(ex.InnerException)))

                            RemoveHandler aPage.PageError, AddressOf SendPageListError
                            RemoveHandler aPage.VerboseEvent, AddressOf SendPageListVerbose
                            Err.Clear()
                        End Try
                        RaiseEvent ProgressEvent(Me, String.Empty, Counter, ds.Tables(0).Rows.Count - 1)
                    Next
                End If
                ds = Nothing
            Catch ex As Exception
                ' An exception outside the row loop, such as one from GetConfigPagesDS, makes Load
                ' return False; pages added before it stay in the list.
                Microsoft.ApplicationBlocks.ExceptionManagement.ExceptionManager.Publish(ex)
                RaiseEvent PageListError(Me, New DbaseEventArgs("Load", EventArgType.Message, EventLogEntryType.Error, "Unable to load page list", ex.Message & ex.StackTrace _
                            & vbCrLf & Utilities.ReturnInnerException(ex.InnerException)))
                Err.Clear()
                Return False
            End Try
            Return True
        End Function
#End Region

#Region " Shared Properties "

        ''' <summary>
        ''' Default indexer: the key is looked up in _Value, and the value found there indexes
        ''' _Items. A missing key or any exception returns Nothing instead of throwing, so callers
        ''' must check for Nothing.
        ''' </summary>
        <BrowsableAttribute(False)> _
        Default Public Overloads ReadOnly Property Pages(ByVal EnumValue As Integer) As Page
            Get
                Dim ReturnObj As Page

                Try
                    If _Value.ContainsKey(EnumValue) Then
                        ReturnObj = _Items(_Value(EnumValue))
                    Else
                        ReturnObj = Nothing
                    End If
                Catch ex As Exception
                    ReturnObj = Nothing
                End Try
                Return ReturnObj

            End Get
        End Property

#End Region

#Region " Overrides "

        ''' <summary>
        ''' With three pages this returns 'beldaVan Page Collection - Page Count:3'.
        ''' </summary>
        Public Overrides Function ToString() As String
            Return "beldaVan Page Collection - Page Count:" & Me.Count
        End Function

#End Region

#Region " Delegates and Events "

        ''' <summary>
        ''' Signatures for the three list events. VerboseEventEventHandler takes its argument ByRef,
        ''' matching SendPageListVerbose.
        ''' </summary>
        Public Delegate Sub PageListErrorEventHandler(ByVal sender As Object, ByVal e As IEventable)
        Public Delegate Sub ProgressEventEventHandler(ByVal sender As Object, ByVal aMessage As String, ByVal Record As Integer, ByVal Total As Integer)
        Public Delegate Sub VerboseEventEventHandler(ByVal sender As Object, ByRef e As IEventable)

#End Region

    End Class
End Namespace
