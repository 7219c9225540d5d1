' Routes each public data operation to one of two back ends chosen by Settings.TypeOfConnection.
' "WS" calls the method of the same name on a web-service proxy built by GetProxy. "LAN" calls the
' matching method on a GlobalTypesDB opened at Settings.LANLocation. Nothing is kept between calls
' except the inherited Settings and Cache, and each call that matches a case builds its own proxy
' or data object. Any exception on either path comes back as an ApplicationException whose message
' comes from Exceptions.HandleError. The Friend ReadDataSet and ReadRecord methods reuse the read
' methods to load entries into the inherited Cache.
Imports beldaVan.Data
Imports beldaVan.Core.Support

Namespace beldaVan.Connector

    ''' <summary>
    ''' Declares no fields of its own, so its behaviour rests on the Settings given to the
    ''' constructor and the Cache a caller assigns afterwards, both of which come from BaseClass.
    ''' </summary>
    Public Class GlobalTypes
        Inherits BaseClass


        ''' <summary>
        ''' Settings is taken ByRef but is only assigned to the inherited Settings, and every later
        ''' TypeOfConnection and LANLocation lookup in this class reads that stored value.
        ''' </summary>
        Public Sub New(ByRef Settings As AppSettings)
            Me.Settings = Settings
        End Sub

        ''' <summary>
        ''' A new GlobalTypesWse is built on every call and handed to SetProxy with the relative
        ''' path of the GlobalTypes service, so no two WS calls in this class share a proxy
        ''' instance.
        ''' </summary>
        Public Function GetProxy() As GlobalTypesWS.GlobalTypesWse

            '------------------------------------------------------------------------------------------------------
            'This function creates a web service object
            '------------------------------------------------------------------------------------------------------

            Dim objProxy As New GlobalTypesWS.GlobalTypesWse
            SetProxy(objProxy, "services/globaltypes.asmx")
            Return objProxy
        End Function

#Region "Write Functions"

        ''' <summary>
        ''' Returns whatever the chosen back end reports for the delete. If TypeOfConnection is
        ''' neither "WS" nor "LAN", no case runs and the function falls off its end. Visual Basic
        ''' then returns the type's default: False here, 0 for the Integer functions below and
        ''' Nothing for the DataSet and object ones.
        ''' </summary>
        Public Function DeleteGlobalTypes(ByVal IDGlobalTypes As Integer) As Boolean

            '------------------------------------------------------------------------------------------------------
            'This function deletes a record to the database
            '------------------------------------------------------------------------------------------------------

            Try
                ' The connection type is compared against exactly two literal values, and each
                ' data method in this class repeats this Select. Adding a third back end therefore
                ' means adding a case to every one of them.
                Select Case Settings.TypeOfConnection
                    Case "WS"
                        ' This proxy serves this call only; GetProxy has already pointed it at the
                        ' service path.
                        Dim objProxy As GlobalTypesWS.GlobalTypesWse = GetProxy()
                        Return objProxy.DeleteGlobalTypes(IDGlobalTypes)
                    Case "LAN"
                        ' The data object is built per call from Settings.LANLocation and is not
                        ' kept in a field, so a change to LANLocation takes effect on the next
                        ' call.
                        Dim objData As beldaVan.Data.GlobalTypesDB = _
                             New beldaVan.Data.GlobalTypesDB(Settings.LANLocation)
                        ' ThrowErrors is set to True before the data call. The LAN branches from
                        ' here down to GetGlobalTypesCompleteDS do the same, while the four
                        ' lookups after it call the data layer without setting it.
                        objData.ThrowErrors = True
                        Return objData.DeleteGlobalTypes(IDGlobalTypes)
                End Select
            Catch ex As Exception
                ' Any exception from either branch, including one raised inside GetProxy, is
                ' replaced by an ApplicationException built from what Exceptions.HandleError
                ' returns. The original is not attached as InnerException, so callers see only
                ' that message.
                Throw New ApplicationException(Exceptions.HandleError(ex))
            End Try

        End Function

        ''' <summary>
        ''' Both branches receive the seventeen values in the same positional order. The service and
        ''' data-layer signatures must keep that order, because swapping two Integer or two String
        ''' parameters would still compile and would pass values to the wrong parameters. The
        ''' Integer result is the back end's own, or 0 if no case matched.
        ''' </summary>
        Public Function AddGlobalTypes(ByVal Title As String, ByVal AuthorizedRoles As String, ByVal Sort As Integer, ByVal Release As Integer, ByVal aValue As String, ByVal aNumber As Integer, ByVal PortalID As Integer, ByVal Description As String, ByVal DisplayStats As Integer, ByVal GroupType As Integer, ByVal imgIcon As String, ByVal Extended As Integer, ByVal MasterTypeID As Integer, ByVal imgMedIcon As String, ByVal RatingType As Integer, ByVal SubGlobalType As Integer, ByVal baseValue As Decimal) As Integer

            '------------------------------------------------------------------------------------------------------
            'This function adds a record to the database
            '------------------------------------------------------------------------------------------------------

            Try
                Select Case Settings.TypeOfConnection
                    Case "WS"
                        Dim objProxy As GlobalTypesWS.GlobalTypesWse = GetProxy()
                        Return objProxy.AddGlobalTypes(Title, AuthorizedRoles, Sort, Release, aValue, aNumber, PortalID, Description, DisplayStats, GroupType, imgIcon, Extended, MasterTypeID, imgMedIcon, RatingType, SubGlobalType, baseValue)
                    Case "LAN"
                        Dim objData As beldaVan.Data.GlobalTypesDB = _
                             New beldaVan.Data.GlobalTypesDB(Settings.LANLocation)
                        objData.ThrowErrors = True
                        Return objData.AddGlobalTypes(Title, AuthorizedRoles, Sort, Release, aValue, aNumber, PortalID, Description, DisplayStats, GroupType, imgIcon, Extended, MasterTypeID, imgMedIcon, RatingType, SubGlobalType, baseValue)
                End Select
            Catch ex As Exception
                Throw New ApplicationException(Exceptions.HandleError(ex))
            End Try

        End Function

        ''' <summary>
        ''' The array is taken ByRef and passed on as is to either back end, and its Integer result
        ''' is returned unchanged. A Nothing array is not checked here; it goes straight to the back
        ''' end.
        ''' </summary>
        Public Function SaveAllGlobalTypes(ByRef objGlobalTypes() As beldaVan.Transport.GlobalTypes) As Integer

            '------------------------------------------------------------------------------------------------------
            'This function adds multiple GlobalTypes
            '------------------------------------------------------------------------------------------------------

            Try
                Select Case Settings.TypeOfConnection
                    Case "WS"
                        Dim objProxy As GlobalTypesWS.GlobalTypesWse = GetProxy()
                        Return objProxy.SaveAllGlobalTypes(objGlobalTypes)
                    Case "LAN"
                        Dim objData As beldaVan.Data.GlobalTypesDB = _
                             New beldaVan.Data.GlobalTypesDB(Settings.LANLocation)
                        objData.ThrowErrors = True
                        Return objData.SaveAllGlobalTypes(objGlobalTypes)
                End Select
            Catch ex As Exception
                Throw New ApplicationException(Exceptions.HandleError(ex))
            End Try

        End Function

        ''' <summary>
        ''' Routes one transport object the same way SaveAllGlobalTypes routes an array. Because the
        ''' parameter is ByRef, the back end call receives the caller's own variable.
        ''' </summary>
        Public Function SaveGlobalTypes(ByRef objGlobalTypes As beldaVan.Transport.GlobalTypes) As Integer

            '------------------------------------------------------------------------------------------------------
            'This function adds an individual GlobalTypes
            '------------------------------------------------------------------------------------------------------

            Try
                Select Case Settings.TypeOfConnection
                    Case "WS"
                        Dim objProxy As GlobalTypesWS.GlobalTypesWse = GetProxy()
                        Return objProxy.SaveGlobalTypes(objGlobalTypes)
                    Case "LAN"
                        Dim objData As beldaVan.Data.GlobalTypesDB = _
                             New beldaVan.Data.GlobalTypesDB(Settings.LANLocation)
                        objData.ThrowErrors = True
                        Return objData.SaveGlobalTypes(objGlobalTypes)
                End Select
            Catch ex As Exception
                Throw New ApplicationException(Exceptions.HandleError(ex))
            End Try

        End Function

        ''' <summary>
        ''' Works like AddGlobalTypes but takes IDGlobalTypes first to select the record, followed
        ''' by the same seventeen values in the same order. The Boolean is the back end's own
        ''' result, or False if no connection case matched.
        ''' </summary>
        Public Function UpdateGlobalTypes(ByVal IDGlobalTypes As Integer, ByVal Title As String, ByVal AuthorizedRoles As String, ByVal Sort As Integer, ByVal Release As Integer, ByVal aValue As String, ByVal aNumber As Integer, ByVal PortalID As Integer, ByVal Description As String, ByVal DisplayStats As Integer, ByVal GroupType As Integer, ByVal imgIcon As String, ByVal Extended As Integer, ByVal MasterTypeID As Integer, ByVal imgMedIcon As String, ByVal RatingType As Integer, ByVal SubGlobalType As Integer, ByVal baseValue As Decimal) As Boolean

            '------------------------------------------------------------------------------------------------------
            'This function updates a record to the database
            '------------------------------------------------------------------------------------------------------

            Try
                Select Case Settings.TypeOfConnection
                    Case "WS"
                        Dim objProxy As GlobalTypesWS.GlobalTypesWse = GetProxy()
                        Return objProxy.UpdateGlobalTypes(IDGlobalTypes, Title, AuthorizedRoles, Sort, Release, aValue, aNumber, PortalID, Description, DisplayStats, GroupType, imgIcon, Extended, MasterTypeID, imgMedIcon, RatingType, SubGlobalType, baseValue)
                    Case "LAN"
                        Dim objData As beldaVan.Data.GlobalTypesDB = _
                             New beldaVan.Data.GlobalTypesDB(Settings.LANLocation)
                        objData.ThrowErrors = True
                        Return objData.UpdateGlobalTypes(IDGlobalTypes, Title, AuthorizedRoles, Sort, Release, aValue, aNumber, PortalID, Description, DisplayStats, GroupType, imgIcon, Extended, MasterTypeID, imgMedIcon, RatingType, SubGlobalType, baseValue)
                End Select
            Catch ex As Exception
                Throw New ApplicationException(Exceptions.HandleError(ex))
            End Try

        End Function

        ''' <summary>
        ''' Passes one record ID to the back end's FlipGlobalTypesRelease and returns its Integer
        ''' answer unchanged; no value is read or computed in this class.
        ''' </summary>
        Public Function FlipGlobalTypesRelease(ByVal IDGlobalTypes As Integer) As Integer
            Try
                Select Case Settings.TypeOfConnection
                    Case "WS"
                        Dim objProxy As GlobalTypesWS.GlobalTypesWse = GetProxy()
                        Return objProxy.FlipGlobalTypesRelease(IDGlobalTypes)
                    Case "LAN"
                        Dim objData As beldaVan.Data.GlobalTypesDB = _
                             New beldaVan.Data.GlobalTypesDB(Settings.LANLocation)
                        objData.ThrowErrors = True
                        Return objData.FlipGlobalTypesRelease(IDGlobalTypes)
                End Select
            Catch ex As Exception
                Throw New ApplicationException(Exceptions.HandleError(ex))
            End Try

        End Function

#End Region

#Region "Read Functions"

        ''' <summary>
        ''' The optional defaults (PortalId -1, IsSort False, ReleaseOnly True) are filled in at
        ''' this call, so both back ends always receive all four values. On the LAN path the data
        ''' method is named GetGlobalTypes rather than GetGlobalTypesDS.
        ''' </summary>
        Public Function GetGlobalTypesDS(ByVal GroupType As Integer, Optional ByVal PortalId As Integer = -1, Optional ByVal IsSort As Boolean = False, Optional ByVal ReleaseOnly As Boolean = True) As DataSet

            '------------------------------------------------------------------------------------------------------
            'This function reads all the records
            '------------------------------------------------------------------------------------------------------

            Try
                Select Case Settings.TypeOfConnection
                    Case "WS"
                        Dim objProxy As GlobalTypesWS.GlobalTypesWse = GetProxy()
                        Return objProxy.GetGlobalTypesDS(GroupType, PortalId, IsSort, ReleaseOnly)
                    Case "LAN"
                        Dim objData As beldaVan.Data.GlobalTypesDB = _
                             New beldaVan.Data.GlobalTypesDB(Settings.LANLocation)
                        objData.ThrowErrors = True
                        Return objData.GetGlobalTypes(GroupType, PortalId, IsSort, ReleaseOnly)
                End Select
            Catch ex As Exception
                Throw New ApplicationException(Exceptions.HandleError(ex))
            End Try

        End Function

        ''' <summary>
        ''' Uses the same four filters and defaults as GetGlobalTypesDS but returns an array of
        ''' transport objects instead of a DataSet. ReadDataSet has no case for this variant, so its
        ''' results never go into the cache.
        ''' </summary>
        Public Function GetGlobalTypesOBJ(ByVal GroupType As Integer, Optional ByVal PortalId As Integer = -1, Optional ByVal IsSort As Boolean = False, Optional ByVal ReleaseOnly As Boolean = True) As beldaVan.Transport.GlobalTypes()

            '------------------------------------------------------------------------------------------------------
            'This function reads all the records
            '------------------------------------------------------------------------------------------------------

            Try
                Select Case Settings.TypeOfConnection
                    Case "WS"
                        Dim objProxy As GlobalTypesWS.GlobalTypesWse = GetProxy()
                        Return objProxy.GetGlobalTypesOBJ(GroupType, PortalId, IsSort, ReleaseOnly)
                    Case "LAN"
                        Dim objData As beldaVan.Data.GlobalTypesDB = _
                             New beldaVan.Data.GlobalTypesDB(Settings.LANLocation)
                        objData.ThrowErrors = True
                        Return objData.GetGlobalTypesOBJ(GroupType, PortalId, IsSort, ReleaseOnly)
                End Select
            Catch ex As Exception
                Throw New ApplicationException(Exceptions.HandleError(ex))
            End Try

        End Function

        ''' <summary>
        ''' Fetches one record as a DataSet. ReadRecord below uses this method to fill the cache
        ''' entry for a single GlobalTypes ID.
        ''' </summary>
        Public Function GetSingleGlobalTypesDS(ByVal IDGlobalTypes As Integer) As DataSet

            '------------------------------------------------------------------------------------------------------
            'This function reads a single record
            '------------------------------------------------------------------------------------------------------

            Try
                Select Case Settings.TypeOfConnection
                    Case "WS"
                        Dim objProxy As GlobalTypesWS.GlobalTypesWse = GetProxy()
                        Return objProxy.GetSingleGlobalTypesDS(IDGlobalTypes)
                    Case "LAN"
                        Dim objData As beldaVan.Data.GlobalTypesDB = _
                             New beldaVan.Data.GlobalTypesDB(Settings.LANLocation)
                        objData.ThrowErrors = True
                        Return objData.GetSingleGlobalTypesDS(IDGlobalTypes)
                End Select
            Catch ex As Exception
                Throw New ApplicationException(Exceptions.HandleError(ex))
            End Try

        End Function

        ''' <summary>
        ''' Object form of GetSingleGlobalTypesDS for the same ID; unlike the DataSet form, neither
        ''' cache loader calls it.
        ''' </summary>
        Public Function GetSingleGlobalTypesOBJ(ByVal IDGlobalTypes As Integer) As beldaVan.Transport.GlobalTypes

            '------------------------------------------------------------------------------------------------------
            'This function reads a single record
            '------------------------------------------------------------------------------------------------------

            Try
                Select Case Settings.TypeOfConnection
                    Case "WS"
                        Dim objProxy As GlobalTypesWS.GlobalTypesWse = GetProxy()
                        Return objProxy.GetSingleGlobalTypesOBJ(IDGlobalTypes)
                    Case "LAN"
                        Dim objData As beldaVan.Data.GlobalTypesDB = _
                             New beldaVan.Data.GlobalTypesDB(Settings.LANLocation)
                        objData.ThrowErrors = True
                        Return objData.GetSingleGlobalTypesOBJ(IDGlobalTypes)
                End Select
            Catch ex As Exception
                Throw New ApplicationException(Exceptions.HandleError(ex))
            End Try

        End Function

        ''' <summary>
        ''' The next number is produced entirely by the service or data layer for the given
        ''' GroupType and returned here unchanged.
        ''' </summary>
        Public Function GetGlobalTypesNextNumber(ByVal GroupType As Integer) As Integer

            '------------------------------------------------------------------------------------------------------
            'This function reads the next number for a group
            '------------------------------------------------------------------------------------------------------

            Try
                Select Case Settings.TypeOfConnection
                    Case "WS"
                        Dim objProxy As GlobalTypesWS.GlobalTypesWse = GetProxy()
                        Return objProxy.GetGlobalTypesNextNumber(GroupType)
                    Case "LAN"
                        Dim objData As beldaVan.Data.GlobalTypesDB = _
                             New beldaVan.Data.GlobalTypesDB(Settings.LANLocation)
                        objData.ThrowErrors = True
                        Return objData.GetGlobalTypesNextNumber(GroupType)
                End Select
            Catch ex As Exception
                Throw New ApplicationException(Exceptions.HandleError(ex))
            End Try

        End Function

        ''' <summary>
        ''' Unlike GetGlobalTypesDS, none of the four filters is optional here, so the cache loader
        ''' below has to supply IsSort and ReleaseOnly itself.
        ''' </summary>
        Public Function GetChildGlobalTypesByGroupDS(ByVal GroupType As Integer, ByVal PortalId As Integer, ByVal IsSort As Boolean, ByVal ReleaseOnly As Boolean) As DataSet

            '------------------------------------------------------------------------------------------------------
            'This function reads the child records for a group
            '------------------------------------------------------------------------------------------------------

            Try
                Select Case Settings.TypeOfConnection
                    Case "WS"
                        Dim objProxy As GlobalTypesWS.GlobalTypesWse = GetProxy()
                        Return objProxy.GetChildGlobalTypesByGroupDS(GroupType, PortalId, IsSort, ReleaseOnly)
                    Case "LAN"
                        Dim objData As beldaVan.Data.GlobalTypesDB = _
                             New beldaVan.Data.GlobalTypesDB(Settings.LANLocation)
                        objData.ThrowErrors = True
                        ' The LAN method is GetChildGlobalTypesDS, the same name the section
                        ' variant calls below. The two are told apart by the first argument: an
                        ' Integer group here and a String section name there.
                        Return objData.GetChildGlobalTypesDS(GroupType, PortalId, IsSort, ReleaseOnly)
                End Select
            Catch ex As Exception
                Throw New ApplicationException(Exceptions.HandleError(ex))
            End Try

        End Function

        ''' <summary>
        ''' Takes a section name in place of the group and the same three trailing filters, passed
        ''' in the same order as the group variant.
        ''' </summary>
        Public Function GetChildGlobalTypesBySectionDS(ByVal SectionName As String, ByVal PortalId As Integer, ByVal IsSort As Boolean, ByVal ReleaseOnly As Boolean) As DataSet

            '------------------------------------------------------------------------------------------------------
            'This function reads the child records for a section
            '------------------------------------------------------------------------------------------------------

            Try
                Select Case Settings.TypeOfConnection
                    Case "WS"
                        Dim objProxy As GlobalTypesWS.GlobalTypesWse = GetProxy()
                        Return objProxy.GetChildGlobalTypesBySectionDS(SectionName, PortalId, IsSort, ReleaseOnly)
                    Case "LAN"
                        Dim objData As beldaVan.Data.GlobalTypesDB = _
                             New beldaVan.Data.GlobalTypesDB(Settings.LANLocation)
                        objData.ThrowErrors = True
                        Return objData.GetChildGlobalTypesDS(SectionName, PortalId, IsSort, ReleaseOnly)
                End Select
            Catch ex As Exception
                Throw New ApplicationException(Exceptions.HandleError(ex))
            End Try

        End Function

        ''' <summary>
        ''' With PortalId left out, the value -1 itself is sent to the back end, which decides what
        ''' it selects.
        ''' </summary>
        Public Function GetGlobalTypesCompleteDS(Optional ByVal PortalId As Integer = -1) As DataSet

            '------------------------------------------------------------------------------------------------------
            'This function reads all the records
            '------------------------------------------------------------------------------------------------------

            Try
                Select Case Settings.TypeOfConnection
                    Case "WS"
                        Dim objProxy As GlobalTypesWS.GlobalTypesWse = GetProxy()
                        Return objProxy.GetGlobalTypesCompleteDS(PortalId)
                    Case "LAN"
                        Dim objData As beldaVan.Data.GlobalTypesDB = _
                             New beldaVan.Data.GlobalTypesDB(Settings.LANLocation)
                        objData.ThrowErrors = True
                        Return objData.GetGlobalTypesCompleteDS(PortalId)
                End Select
            Catch ex As Exception
                Throw New ApplicationException(Exceptions.HandleError(ex))
            End Try

        End Function

        ''' <summary>
        ''' Passes aNumber, GroupType and PortalId to the back end and returns its Integer result,
        ''' or 0 if no connection case matched.
        ''' </summary>
        Public Function GetGlobalTypeByNumber(ByVal aNumber As Integer, ByVal GroupType As Integer, Optional ByVal PortalId As Integer = -1) As Integer

            '------------------------------------------------------------------------------------------------------
            'This function reads a single record
            '------------------------------------------------------------------------------------------------------

            Try
                Select Case Settings.TypeOfConnection
                    Case "WS"
                        Dim objProxy As GlobalTypesWS.GlobalTypesWse = GetProxy()
                        Return objProxy.GetGlobalTypeByNumber(aNumber, GroupType, PortalId)
                    Case "LAN"
                        Dim objData As beldaVan.Data.GlobalTypesDB = _
                             New beldaVan.Data.GlobalTypesDB(Settings.LANLocation)
                        Return objData.GetGlobalTypeByNumber(aNumber, GroupType, PortalId)
                End Select
            Catch ex As Exception
                Throw New ApplicationException(Exceptions.HandleError(ex))
            End Try

        End Function

        ''' <summary>
        ''' Passes only aNumber and PortalId to the back end, with no GroupType, and returns its
        ''' Integer result unchanged.
        ''' </summary>
        Public Function GetGlobalListByNumber(ByVal aNumber As Integer, Optional ByVal PortalId As Integer = -1) As Integer

            '------------------------------------------------------------------------------------------------------
            'This function reads a single record
            '------------------------------------------------------------------------------------------------------

            Try
                Select Case Settings.TypeOfConnection
                    Case "WS"
                        Dim objProxy As GlobalTypesWS.GlobalTypesWse = GetProxy()
                        Return objProxy.GetGlobalListByNumber(aNumber, PortalId)
                    Case "LAN"
                        Dim objData As beldaVan.Data.GlobalTypesDB = _
                             New beldaVan.Data.GlobalTypesDB(Settings.LANLocation)
                        Return objData.GetGlobalListByNumber(aNumber, PortalId)
                End Select
            Catch ex As Exception
                Throw New ApplicationException(Exceptions.HandleError(ex))
            End Try

        End Function

        ''' <summary>
        ''' Takes a single ID but returns a DataSet, and it accepts the same IsSort and ReleaseOnly
        ''' flags, with the same defaults, as the list reads.
        ''' </summary>
        Public Function GetGlobalTypesByID(ByVal IDGlobalTypes As Integer, Optional ByVal IsSort As Boolean = False, Optional ByVal ReleaseOnly As Boolean = True) As DataSet

            '------------------------------------------------------------------------------------------------------
            'This function reads a single record
            '------------------------------------------------------------------------------------------------------

            Try
                Select Case Settings.TypeOfConnection
                    Case "WS"
                        Dim objProxy As GlobalTypesWS.GlobalTypesWse = GetProxy()
                        Return objProxy.GetGlobalTypesByID(IDGlobalTypes, IsSort, ReleaseOnly)
                    Case "LAN"
                        Dim objData As beldaVan.Data.GlobalTypesDB = _
                             New beldaVan.Data.GlobalTypesDB(Settings.LANLocation)
                        Return objData.GetGlobalTypesByID(IDGlobalTypes, IsSort, ReleaseOnly)
                End Select
            Catch ex As Exception
                Throw New ApplicationException(Exceptions.HandleError(ex))
            End Try

        End Function

        ''' <summary>
        ''' Value is an optional ByRef that goes straight into the back end call, so the caller can
        ''' read anything that call assigns to it, as long as the called method also takes it by
        ''' reference. When the caller omits Value, Visual Basic passes a temporary holding "", and
        ''' anything written to it is discarded.
        ''' </summary>
        Public Function GetGlobalTitleByNumber(ByVal aNumber As Integer, ByVal GroupType As Integer, Optional ByVal PortalId As Integer = -1, Optional ByRef Value As String = "") As String

            '------------------------------------------------------------------------------------------------------
            'This function reads a single record
            '------------------------------------------------------------------------------------------------------


            Try
                Select Case Settings.TypeOfConnection
                    Case "WS"
                        Dim objProxy As GlobalTypesWS.GlobalTypesWse = GetProxy()
                        Return objProxy.GetGlobalTitleByNumber(aNumber, GroupType, PortalId, Value)
                    Case "LAN"
                        Dim objData As beldaVan.Data.GlobalTypesDB = _
                             New beldaVan.Data.GlobalTypesDB(Settings.LANLocation)
                        Return objData.GetGlobalTitleByNumber(aNumber, GroupType, PortalId, Value)
                End Select
            Catch ex As Exception
                Throw New ApplicationException(Exceptions.HandleError(ex))
            End Try

        End Function

#End Region

#Region "Cache Functions"

        ''' <summary>
        ''' Loads one data set into the cache when both Table and FunctionName match, and ignores
        ''' any other table or function name, which lets Hub offer the same request to every client.
        ''' The key comes from CacheManager.ReturnKey over the name, table and parameters as
        ''' received. The value is the result of the matching read method, stored through Cache.Add
        ''' with expInfo. An exception from the read leaves this Sub as the ApplicationException
        ''' that the read method raises.
        ''' </summary>
        Friend Sub ReadDataSet(ByVal FunctionName As String, ByVal Table As String, ByVal expInfo As beldaVan.Cache.expParamters, ByRef exError As Exception, ByVal Parameters As beldaVan.Cache.funcParameters)
            ' Table and FunctionName are lower-cased only for matching, so "GlobalTypes" and
            ' "GLOBALTYPES" both select this case, while the key built below uses the text as
            ' passed.
            Select Case Table.ToLower

                Case "globaltypes"
                    Select Case FunctionName.ToLower
                        Case "getglobaltypesds"
                            ' Parameters are read by position: 0 to 3 map in order onto GroupType,
                            ' PortalId, IsSort and ReleaseOnly, so whoever builds them must keep
                            ' that order. Each lookup also passes a second value, here -1, -1,
                            ' False and True.
                            Cache.Add(beldaVan.Cache.CacheManager.ReturnKey(FunctionName, Table, Parameters), GetGlobalTypesDS(Parameters(0, -1).Value, Parameters(1, -1).Value, Parameters(2, False).Value, Parameters(3, True).Value), expInfo)
                        Case "getglobaltypescompleteds"
                            ' Only position 0 is read, and it becomes PortalId.
                            Cache.Add(beldaVan.Cache.CacheManager.ReturnKey(FunctionName, Table, Parameters), GetGlobalTypesCompleteDS(Parameters(0, -1).Value), expInfo)
                        Case "getchildglobaltypesbygroupds"
                            ' Positions map onto GroupType, PortalId, IsSort and ReleaseOnly as
                            ' above. The second value given for IsSort is True here, whereas the
                            ' getglobaltypesds case gives False.
                            Cache.Add(beldaVan.Cache.CacheManager.ReturnKey(FunctionName, Table, Parameters), GetChildGlobalTypesByGroupDS(Parameters(0, -1).Value, Parameters(1, -1).Value, Parameters(2, True).Value, Parameters(3, True).Value), expInfo)
                        Case "getchildglobaltypesbysectionds"
                            ' Position 0 is the section name, looked up with "" as its second
                            ' value, and it is followed by the same three filters as the group
                            ' case.
                            Cache.Add(beldaVan.Cache.CacheManager.ReturnKey(FunctionName, Table, Parameters), GetChildGlobalTypesBySectionDS(Parameters(0, "").Value, Parameters(1, -1).Value, Parameters(2, True).Value, Parameters(3, True).Value), expInfo)
                    End Select

            End Select
        End Sub

        ''' <summary>
        ''' Adds one GlobalTypes record to the cache when Table matches regardless of case; any
        ''' other table is ignored.
        ''' </summary>
        Friend Sub ReadRecord(ByVal ID As Integer, ByVal Table As String, ByVal expInfo As beldaVan.Cache.expParamters, ByRef exError As Exception)
            Select Case Table.ToLower
                Case "globaltypes"
                    ' The key joins Table as passed, not lower-cased, with a colon and the ID.
                    ' Table "GlobalTypes" with ID 42 gives "GlobalTypes:42", while "globaltypes"
                    ' with 42 gives the different key "globaltypes:42", so lookups must use the
                    ' same casing.
                    Cache.Add(Table & ":" & ID, GetSingleGlobalTypesDS(ID), expInfo)
            End Select
        End Sub

#End Region
    End Class
End Namespace
