' Holds the settings of one face: scalar page and skin values, the face's modules as the items of
' this collection, and a separate FaceLayoutCollection. LoadFace fills the scalars from the first
' row of a reader or table and then loads modules and layouts in one of three ways. With an ID it
' runs one multi-result query and walks the result sets in order. With an already positioned
' reader it issues separate module and layout queries. With a DataTable it takes modules and
' layouts from other tables of the same DataSet. Each module or layout load clears its own
' collection first.
Imports Microsoft.ApplicationBlocks.ExceptionManagement
Imports PriteLix.Support
Imports System.Web.HttpContext

Namespace Settings
Public Class FaceSettings
    Inherits BaseCollection

#Region " Class Member Declarations "

    Private _DefaultSkin As Int32, _DesktopSrc As String = "", _LayoutSrc As String = "", _FilePath As String, _ID As Int32, _MobileSrc As String = "", _PageOnLoad As String = "", _PageOnRefresh As String = "", _PageTop As Int32, _PortalID As Int32
    ''' <summary>
    ''' Created up front so layout loads and reads never meet Nothing. The setter can still swap in
    ''' another instance.
    ''' </summary>
    Private _FaceLayout As New FaceLayoutCollection

#End Region
#Region " Class Property Declarations "

    Public Property FaceLayout() As FaceLayoutCollection
        Get
            Return _FaceLayout
        End Get
        Set(ByVal Value As FaceLayoutCollection)
            _FaceLayout = Value
        End Set
    End Property

    Public Property DefaultSkin() As Int32
        Get
            Return _DefaultSkin
        End Get
        Set(ByVal Value As Int32)
            _DefaultSkin = Value
        End Set
    End Property
    Public Property DesktopSrc() As String
        Get
            Return _DesktopSrc
        End Get
        Set(ByVal Value As String)
            _DesktopSrc = Value
        End Set
    End Property
    Public Property LayoutSrc() As String
        Get
            Return _LayoutSrc
        End Get
        Set(ByVal Value As String)
            _LayoutSrc = Value
        End Set
    End Property
    Public Property FilePath() As String
        Get
            Return _FilePath
        End Get
        Set(ByVal Value As String)
            ' Every leading slash is stripped, so "//faces/a" is stored as "faces/a". The reader
            ' overload of LoadFace that takes a connection string applies the same rule to
            ' database values.
            If Value.StartsWith("/") Then Value = Value.TrimStart("/"c)
            _FilePath = Value
        End Set
    End Property
    Public Property ID() As Int32
        Get
            Return _ID
        End Get
        Set(ByVal Value As Int32)
            _ID = Value
        End Set
    End Property

    Public Property MobileSrc() As String
        Get
            Return _MobileSrc
        End Get
        Set(ByVal Value As String)
            _MobileSrc = Value
        End Set
    End Property
    Public Property PageOnLoad() As String
        Get
            Return _PageOnLoad
        End Get
        Set(ByVal Value As String)
            _PageOnLoad = Value
        End Set
    End Property
    Public Property PageOnRefresh() As String
        Get
            Return _PageOnRefresh
        End Get
        Set(ByVal Value As String)
            _PageOnRefresh = Value
        End Set
    End Property
    Public Property PageTop() As Int32
        Get
            Return _PageTop
        End Get
        Set(ByVal Value As Int32)
            _PageTop = Value
        End Set
    End Property
    Public Property PortalID() As Int32
        Get
            Return _PortalID
        End Get
        Set(ByVal Value As Int32)
            _PortalID = Value
        End Set
    End Property

#End Region

    ''' <summary>
    ''' After LoadFace has read the combined result sets, a positive ElementsID triggers a second
    ''' layout query filtered by element. Because LoadLayouts clears its collection, that query
    ''' replaces the layouts taken from the combined result. With ElementsID 0 or less, the combined
    ''' result's layouts are kept.
    ''' </summary>
    Public Overloads Function LoadFace(ByVal IDFaces As Int32, ByVal ConnectionString As String, Optional ByVal ElementsID As Int32 = 0) As Boolean
        Dim aSR As SqlClient.SqlDataReader = Nothing
        Dim ED As beldaVan.Data.ElementsDB
        Dim Result As Boolean = True
        Try
            ED = New beldaVan.Data.ElementsDB(ConnectionString)
            aSR = ED.GetCompleteFaces(IDFaces)
            If LoadFace(aSR) Then
                ' In this case the method's result is the layout load's result. A face that loads
                ' with no matching layouts therefore returns False.
                If ElementsID > 0 Then Result = _FaceLayout.LoadLayouts(ElementsID, IDFaces, ConnectionString)
            Else
                Result = False
            End If
            If aSR IsNot Nothing Then aSR.Close()
            ED = Nothing
        Catch ex As Exception
            ExceptionManager.Publish(ex)
            Return False
        End Try
        Return Result
    End Function

    Public Overloads Function LoadFace(ByRef aSR As SqlClient.SqlDataReader, ByVal ConnectionString As String, Optional ByVal ElementsID As Int32 = 0) As Boolean
        Try
            ' Only the row the reader is moved to here is used. The caller must pass a reader that
            ' has not yet been advanced past the wanted face.
            If aSR IsNot Nothing AndAlso aSR.Read Then
                _DefaultSkin = CInt(aSR.Item("DefaultSkinID"))
                _DesktopSrc = CStr(aSR.Item("DeskTopStart"))
                _FilePath = CStr(aSR.Item("FilePath"))
                If _FilePath.StartsWith("/") Then _FilePath = _FilePath.TrimStart("/"c)
                _LayoutSrc = CStr(aSR.Item("LayoutSrc"))
                _MobileSrc = CStr(aSR.Item("MobileStart"))
                _PageOnLoad = CStr(aSR.Item("PageOnLoad"))
                _PageOnRefresh = CStr(aSR.Item("PageOnRefresh"))
                _PageTop = CInt(aSR.Item("PageTop"))
                _ID = CInt(aSR.Item("IDFaces"))
                _PortalID = CInt(aSR.Item("PortalID"))
                ' The modules come from a separate query, so this reader stays on the face row and
                ' IDFaces can be read again below. A face with no modules makes LoadModules return
                ' False, and then this method returns False even though the scalar fields are
                ' already set.
                If LoadModules(CInt(aSR.Item("IDFaces")), ConnectionString) Then
                    ' With a positive ElementsID the result is that of the layout load. Otherwise
                    ' control falls through to the final Return True.
                    If ElementsID > 0 Then Return _FaceLayout.LoadLayouts(ElementsID, CInt(aSR.Item("IDFaces")), ConnectionString)
                Else
                    Return False
                End If
            Else
                Return False
            End If
        Catch ex As Exception
            ExceptionManager.Publish(ex)
            Return False
        End Try
        Return True
    End Function
    ''' <summary>
    ''' This overload expects the face row, then the modules, then the layouts as successive result
    ''' sets of one reader. Unlike the overload above, it leaves FilePath untouched.
    ''' </summary>
    Public Overloads Function LoadFace(ByRef aSR As SqlClient.SqlDataReader) As Boolean
        Dim Result As Boolean = True
        Try
            If aSR IsNot Nothing AndAlso aSR.Read Then
                _DefaultSkin = CInt(aSR.Item("DefaultSkinsID"))
                _DesktopSrc = CStr(aSR.Item("DeskTopStart"))
                _LayoutSrc = CStr(aSR.Item("LayoutSrc"))
                _MobileSrc = CStr(aSR.Item("MobileStart"))
                _PageOnLoad = CStr(aSR.Item("PageOnLoad"))
                _PageOnRefresh = CStr(aSR.Item("PageOnRefresh"))
                _PageTop = CInt(aSR.Item("PageTop"))
                _ID = CInt(aSR.Item("IDFaces"))
                _PortalID = CInt(aSR.Item("PortalID"))
                ' Moves to the modules result set. A missing or empty set is skipped without
                ' marking the load as failed.
                aSR.NextResult()
                If aSR IsNot Nothing AndAlso aSR.HasRows Then
                    If Not LoadModules(aSR) Then Result = False
                End If
                ' Moves to the layouts result set. This works only after the modules set above, so
                ' the order of the two NextResult calls must match the query's output.
                aSR.NextResult()
                If aSR IsNot Nothing AndAlso aSR.HasRows Then
                    If Not _FaceLayout.LoadLayouts(aSR) Then Result = False
                End If
            Else
                Return False
            End If
        Catch ex As Exception
            ExceptionManager.Publish(ex)
            Return False
        End Try
        Return Result
    End Function

    ''' <summary>
    ''' The scalars come from the first row only. aDT must belong to a DataSet: otherwise
    ''' aDT.DataSet is Nothing, the access throws, and the method publishes the exception and
    ''' returns False.
    ''' </summary>
    Public Overloads Function LoadFace(ByRef aDT As DataTable) As Boolean
        Dim aDV As DataView
        Dim DRV As DataRowView
        Dim Result As Boolean = True
        Try
            aDV = New DataView(aDT)
            If aDV IsNot Nothing AndAlso aDV.Count > 0 Then
                DRV = aDV.Item(0)
                _DefaultSkin = CInt(DRV.Item("DefaultSkinsID"))
                _DesktopSrc = CStr(DRV.Item("DeskTopStart"))
                _LayoutSrc = CStr(DRV.Item("LayoutSrc"))
                _MobileSrc = CStr(DRV.Item("MobileStart"))
                _PageOnLoad = CStr(DRV.Item("PageOnLoad"))
                _PageOnRefresh = CStr(DRV.Item("PageOnRefresh"))
                _PageTop = CInt(DRV.Item("PageTop"))
                _ID = CInt(DRV.Item("IDFaces"))
                _PortalID = CInt(DRV.Item("PortalID"))
                ' Modules are read from table index 7 and layouts from index 8 of the owning
                ' DataSet. A DataSet with fewer tables skips that part and still returns True.
                If aDT.DataSet.Tables.Count > 7 AndAlso aDT.DataSet.Tables(7) IsNot Nothing Then
                    If Not Me.LoadModules(New DataView(aDT.DataSet.Tables(7))) Then Result = False
                End If
                If aDT.DataSet.Tables.Count > 8 AndAlso aDT.DataSet.Tables(8) IsNot Nothing Then
                    If Not _FaceLayout.LoadLayouts(New DataView(aDT.DataSet.Tables(8))) Then Result = False
                End If
            Else
                Return False
            End If
        Catch ex As Exception
            ExceptionManager.Publish(ex)
            Return False
        End Try
        Return Result
    End Function

    ''' <summary>
    ''' Loads into this object's own items. It does not touch FaceLayout.
    ''' </summary>
    Public Overloads Function LoadModules(ByVal IDFaces As Int32, ByVal ConnectionString As String) As Boolean
        Dim aSR As SqlClient.SqlDataReader = Nothing
        Dim ED As beldaVan.Data.ModulesDB
        Dim Result As Boolean
        Try
            ED = New beldaVan.Data.ModulesDB(ConnectionString)
            aSR = ED.GetModulesByFacesID(IDFaces)
            Result = LoadModules(aSR)
            If aSR IsNot Nothing Then aSR.Close()
            ED = Nothing
        Catch ex As Exception
            ExceptionManager.Publish(ex)
            Return False
        End Try
        Return Result
    End Function
    Public Overloads Function LoadModules(ByRef aDV As DataView) As Boolean
        Dim Module1 As ModuleSettings
        Dim DRV As DataRowView
        Dim Result As Boolean = True
        Try
            ' Clears only the modules held by this collection. An empty view leaves it empty and
            ' still returns True.
            ResetCollection()
            For Each DRV In aDV
                Module1 = New ModuleSettings(DRV)
                If Not Me.Add(Module1, CStr(Module1.IDModules)) Then Result = False
            Next
        Catch ex As Exception
            ExceptionManager.Publish(ex)
            Return False
        End Try
        Return Result
    End Function
    Public Overloads Function LoadModules(ByRef aSR As SqlClient.SqlDataReader) As Boolean
        Dim Module1 As ModuleSettings
        Dim Result As Boolean = True
        Try
            ' Clearing happens before the check, so a null or row-less reader leaves no modules
            ' and returns False.
            ResetCollection()
            If aSR IsNot Nothing AndAlso aSR.HasRows Then
                Do While aSR.Read
                    Module1 = New ModuleSettings(aSR)
                    ' Modules are keyed by IDModules as a string. This is the same key form the
                    ' Modules indexer builds from its Int32 argument.
                    If Not Me.Add(Module1, CStr(Module1.IDModules)) Then Result = False
                Loop
            Else
                Return False
            End If
        Catch ex As Exception
            ExceptionManager.Publish(ex)
            Return False
        End Try
        Return Result
    End Function
    <System.ComponentModel.Browsable(False)> Default Public Shadows ReadOnly Property Modules(ByVal ModuleID As Int32) As ModuleSettings
        Get
            Try

                If _Value.ContainsKey(CStr(ModuleID)) Then
                    ' _Value maps the string key to the index used in _Items. A missing ID or any
                    ' exception returns Nothing rather than throwing.
                    Return CType(_Items(_Value(CStr(ModuleID))), ModuleSettings)
                End If
                Return Nothing

            Catch ex As Exception
                Return Nothing
            End Try
        End Get
    End Property
End Class
End Namespace
