' Routes reviewer operations to one of two back ends, chosen on each call by
' Settings.TypeOfConnection. "WS" sends the call through a freshly built web service proxy, and
' "LAN" sends it through a new beldaVan.Data.ReviewerDB opened on Settings.LANLocation. Each
' public method forwards its arguments unchanged and returns the back end's result. Any failure is
' rethrown as an ApplicationException whose message comes from Exceptions.HandleError. The two
' Friend methods at the end fill the cache by calling the dataset getters here and storing the
' result under a key built from the table and arguments.
Imports beldaVan.Cache

Namespace beldaVan.Connector
Public Class Reviewer
    Inherits BaseClass

    ''' <summary>
    ''' Keeps the caller's settings object itself, so later changes to its TypeOfConnection or
    ''' LANLocation take effect on the next call without rebuilding this connector.
    ''' </summary>
    Public Sub New(ByRef Settings As AppSettings)
        Me.Settings = Settings
    End Sub

    ''' <summary>
    ''' Builds a new proxy on every call and lets the base class's SetProxy point it at the relative
    ''' path services/reviewer.asmx; no proxy is kept between calls.
    ''' </summary>
    Public Function GetProxy() As ReviewerWS.ReviewerWse
        Dim myProxy As New ReviewerWS.ReviewerWse
        SetProxy(myProxy, "services/reviewer.asmx")
        Return myProxy
    End Function

    Public Function DeleteReviewer(ByVal IDReviewer As Integer) As Boolean
        Try
            ' When TypeOfConnection is neither "WS" nor "LAN", no branch runs and the function
            ' ends returning False; the other functions here likewise return their type's default
            ' of 0 or Nothing, and UpdateElementStatus does nothing.
            Select Case settings.TypeOfConnection
                Case "WS"
                    Return GetProxy.DeleteReviewer(IDReviewer)
                Case "LAN"
                    ' Each LAN call creates its own ReviewerDB and sets ThrowErrors on it before
                    ' use, so no data object or connection state is held on this class between
                    ' calls.
                    Dim objData As New beldaVan.Data.ReviewerDB(settings.LANLocation)
                    objData.ThrowErrors = True
                    Return objData.DeleteReviewer(IDReviewer)

            End Select
        Catch ex As Exception
            ' Only the message produced by Exceptions.HandleError reaches the caller; the caught
            ' exception is not attached as the inner exception.
            Throw New ApplicationException(Exceptions.HandleError(ex))
        End Try
    End Function

    Public Function AddReviewer(ByVal CreatedDate As Date, ByVal ElementsID As Integer, ByVal UsersID As Integer, ByVal Operation As Integer, ByVal ElStatus As Integer, ByVal Notes As String, ByVal Release As Integer, ByVal ModulesID As Integer) As Integer
        Try
            Select Case settings.TypeOfConnection
                Case "WS"
                    ' The integer handed back is whatever the chosen back end returns for the
                    ' added row; this layer does not check the ids or Notes before forwarding
                    ' them.
                    Return GetProxy.AddReviewer(CreatedDate, ElementsID, UsersID, Operation, ElStatus, Notes, Release, ModulesID)
                Case "LAN"
                    Dim objData As New beldaVan.Data.ReviewerDB(settings.LANLocation)
                    objData.ThrowErrors = True
                    Return objData.AddReviewer(CreatedDate, ElementsID, UsersID, Operation, ElStatus, Notes, Release, ModulesID)

            End Select
        Catch ex As Exception
            Throw New ApplicationException(Exceptions.HandleError(ex))
        End Try
    End Function

    ''' <summary>
    ''' The whole array is forwarded in one back-end call rather than item by item through
    ''' SaveReviewer, so the back end alone decides what the returned integer counts or identifies.
    ''' </summary>
    Public Function SaveAllReviewer(ByRef objReviewer As beldaVan.Transport.Reviewer()) As Integer
        Try
            Select Case settings.TypeOfConnection
                Case "WS"
                    Return GetProxy.SaveAllReviewer(objReviewer)
                Case "LAN"
                    Dim objData As New beldaVan.Data.ReviewerDB(settings.LANLocation)
                    objData.ThrowErrors = True
                    Return objData.SaveAllReviewer(objReviewer)

            End Select
        Catch ex As Exception
            Throw New ApplicationException(Exceptions.HandleError(ex))
        End Try
    End Function

    Public Function SaveReviewer(ByRef objReviewer As beldaVan.Transport.Reviewer) As Integer
        Try
            Select Case settings.TypeOfConnection
                Case "WS"
                    Return GetProxy.SaveReviewer(objReviewer)
                Case "LAN"
                    Dim objData As New beldaVan.Data.ReviewerDB(settings.LANLocation)
                    objData.ThrowErrors = True
                    Return objData.SaveReviewer(objReviewer)

            End Select
        Catch ex As Exception
            Throw New ApplicationException(Exceptions.HandleError(ex))
        End Try
    End Function

    ''' <summary>
    ''' Takes the same fields as AddReviewer, with IDReviewer first to select the row to change; the
    ''' Boolean comes straight from the back end.
    ''' </summary>
    Public Function UpdateReviewer(ByVal IDReviewer As Integer, ByVal CreatedDate As Date, ByVal ElementsID As Integer, ByVal UsersID As Integer, ByVal Operation As Integer, ByVal ElStatus As Integer, ByVal Notes As String, ByVal Release As Integer, ByVal ModulesID As Integer) As Boolean
        Try
            Select Case settings.TypeOfConnection
                Case "WS"
                    Return GetProxy.UpdateReviewer(IDReviewer, CreatedDate, ElementsID, UsersID, Operation, ElStatus, Notes, Release, ModulesID)
                Case "LAN"
                    Dim objData As New beldaVan.Data.ReviewerDB(settings.LANLocation)
                    objData.ThrowErrors = True
                    Return objData.UpdateReviewer(IDReviewer, CreatedDate, ElementsID, UsersID, Operation, ElStatus, Notes, Release, ModulesID)

            End Select
        Catch ex As Exception
            Throw New ApplicationException(Exceptions.HandleError(ex))
        End Try
    End Function


    ''' <summary>
    ''' Forwards only the row id, so the change applied to the Release value is decided by the back
    ''' end.
    ''' </summary>
    Public Function FlipReviewerRelease(ByVal IDReviewer As Integer) As Integer
        Try
            Select Case settings.TypeOfConnection
                Case "WS"
                    Return GetProxy.FlipReviewerRelease(IDReviewer)
                Case "LAN"
                    Dim objData As New beldaVan.Data.ReviewerDB(settings.LANLocation)
                    objData.ThrowErrors = True
                    Return objData.FlipReviewerRelease(IDReviewer)

            End Select
        Catch ex As Exception
            Throw New ApplicationException(Exceptions.HandleError(ex))
        End Try
    End Function

    ''' <summary>
    ''' Forwards only the source row id; the returned integer is the back end's result for the copy.
    ''' </summary>
    Public Function CopyReviewer(ByVal IDReviewer As Integer) As Integer
        Try
            Select Case settings.TypeOfConnection
                Case "WS"
                    Return GetProxy.CopyReviewer(IDReviewer)
                Case "LAN"
                    Dim objData As New beldaVan.Data.ReviewerDB(settings.LANLocation)
                    objData.ThrowErrors = True
                    Return objData.CopyReviewer(IDReviewer)

            End Select
        Catch ex As Exception
            Throw New ApplicationException(Exceptions.HandleError(ex))
        End Try
    End Function


    'Recordset Functions:
    Public Function GetReviewerDS(ByVal ElementsID As Integer) As System.Data.DataSet
        ' This is the list getter that ReadDataSet calls to fill the cache for a given ElementsID.
        Try
            Select Case settings.TypeOfConnection
                Case "WS"
                    Return GetProxy.GetReviewerDS(ElementsID)
                Case "LAN"
                    Dim objData As New beldaVan.Data.ReviewerDB(settings.LANLocation)
                    objData.ThrowErrors = True
                    Return objData.GetReviewerDS(ElementsID)

            End Select
        Catch ex As Exception
            Throw New ApplicationException(Exceptions.HandleError(ex))
        End Try
    End Function

    ''' <summary>
    ''' Runs the same per-element query as GetReviewerDS but receives an array of transport objects
    ''' instead of a DataSet.
    ''' </summary>
    Public Function GetReviewerOBJ(ByVal ElementsID As Integer) As beldaVan.Transport.Reviewer()
        Try
            Select Case settings.TypeOfConnection
                Case "WS"
                    Return GetProxy.GetReviewerOBJ(ElementsID)
                Case "LAN"
                    Dim objData As New beldaVan.Data.ReviewerDB(settings.LANLocation)
                    objData.ThrowErrors = True
                    Return objData.GetReviewerOBJ(ElementsID)

            End Select
        Catch ex As Exception
            Throw New ApplicationException(Exceptions.HandleError(ex))
        End Try
    End Function

    ''' <summary>
    ''' ReadRecord calls this to cache one row by its id.
    ''' </summary>
    Public Function GetSingleReviewerDS(ByVal IDReviewer As Integer) As System.Data.DataSet
        Try
            Select Case settings.TypeOfConnection
                Case "WS"
                    Return GetProxy.GetSingleReviewerDS(IDReviewer)
                Case "LAN"
                    Dim objData As New beldaVan.Data.ReviewerDB(settings.LANLocation)
                    objData.ThrowErrors = True
                    Return objData.GetSingleReviewerDS(IDReviewer)

            End Select
        Catch ex As Exception
            Throw New ApplicationException(Exceptions.HandleError(ex))
        End Try
    End Function

    Public Function GetSingleReviewerOBJ(ByVal IDReviewer As Integer) As beldaVan.Transport.Reviewer
        Try
            Select Case settings.TypeOfConnection
                Case "WS"
                    Return GetProxy.GetSingleReviewerOBJ(IDReviewer)
                Case "LAN"
                    Dim objData As New beldaVan.Data.ReviewerDB(settings.LANLocation)
                    objData.ThrowErrors = True
                    Return objData.GetSingleReviewerOBJ(IDReviewer)

            End Select
        Catch ex As Exception
            Throw New ApplicationException(Exceptions.HandleError(ex))
        End Try
    End Function
    ''' <summary>
    ''' Being a Sub, it gives the caller no result to check; success is only signalled by the
    ''' absence of an exception.
    ''' </summary>
    Public Sub UpdateElementStatus(ByVal IDElements As Integer, ByVal Status As Integer)

        Try
            Select Case settings.TypeOfConnection
                Case "WS"
                    Me.GetProxy.UpdateElementStatus(IDElements, Status)
                Case "LAN"
                    Dim objData As New beldaVan.Data.ReviewerDB(settings.LANLocation)
                    objData.ThrowErrors = True
                    objData.UpdateElementStatus(IDElements, Status)
            End Select
        Catch ex As Exception
            Throw New ApplicationException(Exceptions.HandleError(ex))
        End Try
    End Sub


    'Cache Functions
    Friend Sub ReadDataSet(ByVal FunctionName As String, ByVal Table As String, ByVal expInfo As expParamters, ByRef exError As System.Exception, ByVal Parameters As funcParameters)
        ' Table and FunctionName are lowercased before matching, so "Reviewer" with
        ' "GetReviewerDS" matches, and every other combination adds nothing to the cache.
        Select Case Table.ToLower
            Case "reviewer"
                Select Case FunctionName.ToLower
                    Case "getreviewerds"
                        ' The getter runs before Cache.Add, taking the first argument, read as
                        ' Parameters(0, -1).Value, as its ElementsID; if it fails, the wrapped
                        ' ApplicationException propagates and nothing is cached.
                        Cache.Add(CacheManager.ReturnKey(FunctionName, Table, Parameters), GetReviewerDS(Parameters(0, -1).Value), expInfo)
                End Select
        End Select
    End Sub

    ''' <summary>
    ''' Only the "reviewer" table, in any letter case, produces a cache entry; other table names are
    ''' ignored.
    ''' </summary>
    Friend Sub ReadRecord(ByVal ID As Integer, ByVal Table As String, ByVal expInfo As expParamters, ByRef exError As System.Exception)
        Select Case Table.ToLower
            Case "reviewer"
                ' The key keeps Table's original case, so Table "Reviewer" with ID 42 gives
                ' "Reviewer:42" while "reviewer" gives "reviewer:42", making them separate
                ' entries.
                Cache.Add(Table & ":" & ID, GetSingleReviewerDS(ID), expInfo)
        End Select
    End Sub

End Class
End Namespace
