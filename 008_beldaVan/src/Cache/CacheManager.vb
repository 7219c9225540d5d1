' Wraps an Enterprise Library cache manager so that every key is lowercased, which makes all
' lookups ignore case. On a miss or a forced refresh, GetDS and GetSingleDS raise ReadDS or
' ReadSingleDS so that a handler can load the data and store it under the key the cache expects.
' The method then reads that key back, and the entry only counts as loaded if the handler stored
' it. Each loaded key is recorded in _TableHash against its table name, so that RemoveTable can
' later evict every entry of one table. GetGlobalTypeDS builds on GetDS to return either a whole
' lookup list or a single row from it. Failures are reported through ErrorMessage, and the caller
' gets Nothing instead of an exception.
Imports Microsoft.ApplicationBlocks.ExceptionManagement
Imports Microsoft.Practices.EnterpriseLibrary.Caching
Imports Microsoft.Practices.EnterpriseLibrary.Caching.Expirations
Imports beldaVan.Interfaces
Imports beldaVan.Data
Imports PriteLix
Namespace Cache
    Public Class CacheManager
        Inherits Microsoft.Practices.EnterpriseLibrary.Caching.CacheManager
        Implements CacheInterface
        ''' <summary>
        ''' GetDS, GetSingleDS, GetGlobalTypeDS and RemoveTable catch their exceptions and report
        ''' them here rather than throwing them.
        ''' </summary>
        Public Event ErrorMessage(ByVal sender As Object, ByVal ex As Exception)
        ''' <summary>
        ''' GetDS returns only what a handler stores under the key ReturnKey builds from
        ''' FunctionName, Table and Parameters. ex is ByRef so a handler can hand a failure back,
        ''' which GetDS then reports through ErrorMessage.
        ''' </summary>
        Public Event ReadDS(ByVal FunctionName As String, ByVal Table As String, ByVal expInfo As expParamters, ByRef ex As Exception, ByVal Parameters As funcParameters) Implements CacheInterface.ReadDS
        ''' <summary>
        ''' A handler must store the data set under the key "table:ID", with the table name
        ''' lowercased, or GetSingleDS returns Nothing.
        ''' </summary>
        Public Event ReadSingleDS(ByVal ID As Integer, ByVal Table As String, ByVal expInfo As expParamters, ByRef ex As Exception) Implements CacheInterface.ReadSingleDS
        ''' <summary>
        ''' Passed as a key parameter in GetGlobalTypeDS, so each portal's lists are cached under
        ''' separate keys.
        ''' </summary>
        Private _PortalID As Integer = -1
        ''' <summary>
        ''' Maps each loaded cache key to its lowercase table name. Entries stored directly through
        ''' Add are not recorded here, so RemoveTable does not see them.
        ''' </summary>
        Private _TableHash As New Hashtable
        Public Sub New(ByVal PortalID As Integer)
            ' Uses the default cache manager from the CacheFactory configuration.
            MyBase.New(CacheFactory.GetCacheManager)
            _PortalID = PortalID
        End Sub
        Public Sub New(ByVal PortalID As Integer, ByRef aCacheManager As Microsoft.Practices.EnterpriseLibrary.Caching.CacheManager)
            MyBase.New(aCacheManager)
            _PortalID = PortalID
        End Sub
        ''' <summary>
        ''' Lowercasing here matches the keys that Add stores.
        ''' </summary>
        Public Overloads Function Contains(ByVal key As String) As Boolean
            Return MyBase.Contains(key.ToLower)
        End Function
        Default Public Shadows ReadOnly Property Item(ByVal key As String) As Object
            Get
                Return MyBase.Item(key.ToLower)
            End Get
        End Property
        ''' <summary>
        ''' Any existing entry is removed first, so the new value replaces it under the same
        ''' lowercased key.
        ''' </summary>
        Public Overloads Sub Add(ByVal key As String, ByVal value As Object)
            If MyBase.Contains(key.ToLower) Then
                MyBase.Remove(key.ToLower)
            End If
            MyBase.Add(key.ToLower, value)
        End Sub

        Public Overloads Sub Add(ByVal key As String, ByVal value As Object, ByVal expInfo As expParamters)
            If MyBase.Contains(key.ToLower) Then
                MyBase.Remove(key.ToLower)
            End If
            ' A missing expInfo or an expType of NotSet stores the item with no expiration
            ' settings.
            If expInfo Is Nothing Then
                MyBase.Add(key.ToLower, value)
            Else
                Select Case expInfo.expType
                    Case ExpirationType.NotSet
                        MyBase.Add(key.ToLower, value)
                    Case Else
                        ' The expiration object is the one Expiration selects for expType.
                        ' ClassNotify is passed on as the refresh action.
                        MyBase.Add(key.ToLower, value, expInfo.Priority, expInfo.ClassNotify, CType(expInfo.Expiration, ICacheItemExpiration))
                End Select
            End If
        End Sub

        ''' <summary>
        ''' Looks up the config section by Name in the data set "config:getconfigsections:-1" and
        ''' returns its GlobalType. For example, a row with Name "News" and GlobalType 7 gives 7. It
        ''' returns -1 when there is no match or on any exception, including the case where no data
        ''' set has been loaded.
        ''' </summary>
        Public Function GetGlobalTypeBySection(ByVal Section As String) As Integer
            Try
                Dim key As String = ReturnKey("GetConfigSections", "Config", Nothing, -1)
                Dim tDS As DataSet
                If Not MyBase.Contains(key) Then
                    tDS = GetDS("GetConfigSections", "Config", Nothing, False, -1)
                Else
                    tDS = MyBase.Item(key)
                End If
                Dim tDV As New DataView(tDS.Tables(0))
                tDV.RowFilter = "Name='" & Section & "'"
                If (tDV.Count > 0) Then
                    Return CInt(tDV(0)("GlobalType"))
                Else
                    Return -1
                End If
            Catch ex As Exception
                Return -1
            End Try
        End Function

        ''' <summary>
        ''' An empty Section falls back to group -1, and the value -2 requests the whole list.
        ''' </summary>
        Public Function GetGlobalTypeDS(ByVal Section As String, ByVal NATitle As String) As DataSet Implements CacheInterface.GetGlobalTypeDS
            If Section.Length > 0 Then
                Return GetGlobalTypeDS(GetGlobalTypeBySection(Section), -2, False, True, NATitle)
            Else
                Return GetGlobalTypeDS(-1, -2, False, True, NATitle)
            End If
        End Function

        Public Function GetGlobalTypeDS(ByVal GroupType As Integer, ByVal NATitle As String) As DataSet Implements CacheInterface.GetGlobalTypeDS
            Return GetGlobalTypeDS(GroupType, -2, False, True, NATitle)
        End Function

        Public Function GetGlobalTypeDS(ByVal Section As String, Optional ByVal Value As Integer = -2, Optional ByVal Refresh As Boolean = False, Optional ByVal ShowAll As Boolean = True, Optional ByVal NATitle As String = Nothing) As DataSet Implements CacheInterface.GetGlobalTypeDS
            If Section.Length > 0 Then
                Return GetGlobalTypeDS(GetGlobalTypeBySection(Section), Value, Refresh, ShowAll, NATitle)
            Else
                Return GetGlobalTypeDS(-1, Value, Refresh, ShowAll, NATitle)
            End If
        End Function

        ''' <summary>
        ''' A Value of -2 returns the whole list. Any other Value returns a new one-row data set
        ''' holding the row whose aNumber equals Value, or Nothing if there is no such row. NATitle
        ''' replaces the Title of the aNumber=-1 row in a copy only.
        ''' </summary>
        Public Function GetGlobalTypeDS(ByVal GroupType As Integer, Optional ByVal Value As Integer = -2, Optional ByVal Refresh As Boolean = False, Optional ByVal ShowAll As Boolean = True, Optional ByVal NATitle As String = Nothing) As DataSet
            Try
                ' The parameters must match the GetDS call below so that lookup and load use one
                ' key. For example, group 3, portal 0 and ShowAll True give
                ' "globaltypes:getchildglobaltypesbygroupds:3:0:true:true".
                Dim key As String = ReturnKey("GetChildGlobalTypesByGroupDS", "GlobalTypes", Nothing, GroupType, _PortalID, True, ShowAll)
                Dim tDS As DataSet
                If Not Refresh AndAlso MyBase.Contains(key) AndAlso Not MyBase.Item(key) Is Nothing Then
                    ' With a specific Value, the cached set falls through to the row extraction
                    ' below.
                    If Value <> -2 Then
                        tDS = CType(MyBase.Item(key), DataSet)
                    Else
                        tDS = CType(MyBase.Item(key), DataSet)
                        If Not tDS Is Nothing And Not NATitle Is Nothing Then
                            ' Copying keeps the NATitle change out of the cached data set.
                            tDS = tDS.Copy()
                            Dim tDV As New DataView(tDS.Tables(0))
                            tDV.RowFilter = "aNumber=-1"
                            ' Editing through the DataView changes the row in tDS itself, which
                            ' is a copy of the cached data set.
                            If tDV.Count > 0 Then tDV.Item(0)("Title") = NATitle
                        End If
                        Return tDS
                    End If
                Else
                    ' Refresh is passed on so that GetDS skips its own cache check and raises
                    ' ReadDS again.
                    tDS = GetDS("GetChildGlobalTypesByGroupDS", "GlobalTypes", Nothing, Refresh, GroupType, _PortalID, True, ShowAll)
                    If Value = -2 Then
                        ' The cache is checked again because the handler may not have stored
                        ' anything, in which case the result is Nothing.
                        If MyBase.Contains(key) Then
                            If Not _TableHash.ContainsKey(key) Then
                                _TableHash.Add(key, "globaltypes")
                            End If
                            tDS = CType(MyBase.Item(key), DataSet)
                            If Not tDS Is Nothing And Not NATitle Is Nothing Then
                                tDS = tDS.Copy()
                                Dim tDV As New DataView(tDS.Tables(0))
                                tDV.RowFilter = "aNumber=-1"
                                If tDV.Count > 0 Then tDV.Item(0)("Title") = NATitle
                            End If
                            Return tDS
                        Else
                            Return Nothing
                        End If
                    End If
                End If
                ' The filter is built from the number. For example, Value 5 gives "aNumber=5". If
                ' tDS is Nothing, the exception is caught and reported.
                Dim tDV2 As New DataView(tDS.Tables(0))
                tDV2.RowFilter = "aNumber=" & Value
                If tDV2.Count > 0 Then
                    Dim tempDS As New DataSet
                    ' Clone copies only the schema, and LoadDataRow copies the row's values. The
                    ' returned set therefore shares no rows with the cached one.
                    tempDS.Tables.Add(tDV2.Table.Clone)
                    tempDS.Tables(0).BeginLoadData()
                    tempDS.Tables(0).LoadDataRow(tDV2.Item(0).Row.ItemArray, False)
                    tempDS.Tables(0).EndLoadData()
                    ' Title is set on the copy, so the cached data set keeps its own title.
                    If Value = -1 And Not NATitle Is Nothing Then tempDS.Tables(0).Rows(0)("Title") = NATitle

                    Return tempDS
                Else
                    Return Nothing
                End If
            Catch ex As Exception
                ' After an error the method falls through and returns Nothing.
                RaiseEvent ErrorMessage(Me, ex)
            End Try
            Return Nothing
        End Function

        ''' <summary>
        ''' Uses the same "table:ID" key as GetSingleDS. The _TableHash entry is left in place.
        ''' </summary>
        Public Sub RemoveSingleDS(ByVal ID As Integer, ByVal Table As String)
            If MyBase.Contains(Table.ToLower & ":" & ID) Then
                Me.Remove(Table.ToLower & ":" & ID)
            End If
        End Sub

        Public Function GetSingleDS(ByVal ID As Integer, ByVal Table As String, ByVal expInfo As expParamters, Optional ByVal Refresh As Boolean = False) As DataSet Implements CacheInterface.GetSingleDS
            Try
                ' Refresh skips the cached copy, and so does an entry whose value is Nothing.
                If Not Refresh AndAlso MyBase.Contains(Table.ToLower & ":" & ID) AndAlso Not MyBase.Item(Table.ToLower & ":" & ID) Is Nothing Then
                    Return CType(MyBase.Item(Table.ToLower & ":" & ID), DataSet)
                End If
                Dim ex As Exception = Nothing
                RaiseEvent ReadSingleDS(ID, Table.ToLower, expInfo, ex)
                If Not ex Is Nothing Then
                    RaiseEvent ErrorMessage(Me, ex)
                End If

                'Add the items to the TableHash
                If MyBase.Contains(Table.ToLower & ":" & ID) Then
                    ' The key is recorded only when the handler actually stored an entry.
                    If Not _TableHash.ContainsKey(Table.ToLower & ":" & ID) Then
                        _TableHash.Add(Table.ToLower & ":" & ID, Table.ToLower)
                    End If

                    Return CType(MyBase.Item(Table.ToLower & ":" & ID), DataSet)
                End If
            Catch ex As Exception
                RaiseEvent ErrorMessage(Me, ex)
            End Try
            Return Nothing
        End Function
        ''' <summary>
        ''' Gives the same key as the ParamArray overload when the positions run from 0 to n-1, so a
        ''' ReadDS handler can rebuild the key from its Parameters. For example, table "Config",
        ''' function "GetConfigSections" and one value -1 give "config:getconfigsections:-1".
        ''' </summary>
        Public Shared Function ReturnKey(ByVal FunctionName As String, ByVal Table As String, ByVal Parameters As funcParameters) As String
            Return (Table & ":" & FunctionName & Parameters.FunctionKey).ToLower
        End Function

        ''' <summary>
        ''' Fills tParams ByRef, creating it if Nothing, so the caller can pass the same values to
        ''' ReadDS. A sectionValue is stored as its Value. Each value is appended to the key in its
        ''' lowercased text form, so True becomes "true".
        ''' </summary>
        Public Shared Function ReturnKey(ByVal FunctionName As String, ByVal Table As String, ByRef tParams As funcParameters, ByVal ParamArray Params() As Object) As String
            Dim key As String = Table & ":" & FunctionName
            Try
                'Build the Parrameters to pass through to the DS Function
                If tParams Is Nothing Then tParams = New funcParameters
                Dim tCount As Integer
                ' With no Params, UBound is -1 and the key is just "table:function". If an
                ' exception occurs, it is swallowed and the key built so far is returned.
                For tCount = 0 To UBound(Params)
                    If TypeOf (Params(tCount)) Is sectionValue Then
                        tParams.Add(tCount, CType(Params(tCount), sectionValue).Value)
                    Else
                        tParams.Add(tCount, Params(tCount))
                    End If
                    key &= ":" & tParams(tCount).ToString
                Next
            Catch ex As Exception

            End Try
            Return key.ToLower
        End Function

        Public Overloads Function GetDS(ByVal FunctionName As String, ByVal Table As String, ByVal expInfo As expParamters, ByVal Refresh As Boolean, ByVal ParamArray Params() As Object) As DataSet Implements CacheInterface.GetDS
            Try
                Dim key As String
                Dim tParams As funcParameters
                ' tParams starts as Nothing and is created by ReturnKey.
                key = ReturnKey(FunctionName, Table, tParams, Params)
                If Not Refresh AndAlso MyBase.Contains(key) AndAlso Not MyBase.Item(key) Is Nothing Then
                    Return CType(MyBase.Item(key), DataSet)
                End If

                Dim ex As Exception = Nothing
                ' The handler receives lowercased names and the positional parameters from which
                ' the key was built.
                RaiseEvent ReadDS(FunctionName.ToLower, Table.ToLower, expInfo, ex, tParams)
                If Not ex Is Nothing Then
                    RaiseEvent ErrorMessage(Me, ex)
                End If

                'Add the items to the TableHash
                If MyBase.Contains(key) Then
                    If Not _TableHash.ContainsKey(key) Then
                        _TableHash.Add(key, Table.ToLower)
                    End If

                    Return CType(MyBase.Item(key), DataSet)
                End If
            Catch ex As Exception
                RaiseEvent ErrorMessage(Me, ex)
            End Try
            Return Nothing
        End Function

        ''' <summary>
        ''' Removes every cache entry recorded for the table, ignoring case. Matching keys are
        ''' gathered in tmpHash first, because removing them from _TableHash while enumerating its
        ''' Keys would throw. Recorded keys that are no longer in the cache stay in _TableHash.
        ''' </summary>
        Public Sub RemoveTable(ByVal Table As String)
            Try
                Dim tmpHash As New Hashtable
                For Each key As String In _TableHash.Keys
                    If CType(_TableHash.Item(key), String).ToLower = Table.ToLower Then
                        If MyBase.Contains(key) Then
                            Me.Remove(key)
                            tmpHash.Add(key, tmpHash)
                        End If
                    End If
                Next
                For Each key As String In tmpHash.Keys
                    _TableHash.Remove(key)
                Next
            Catch ex As Exception
                RaiseEvent ErrorMessage(Me, ex)
            End Try
        End Sub

    End Class
End Namespace
