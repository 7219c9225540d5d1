' Holds the face layouts for one face and element pair, keyed by each layout's IDFaceLayout turned
' into a string. The connection-string LoadLayouts queries the database for a reader and hands it
' to the reader overload, which builds one FaceLayout per row. A DataView can be loaded the same
' way. Every load first clears the collection, so a load replaces the previous contents instead of
' adding to them. The default indexer then finds a loaded layout by its numeric ID.
Imports Microsoft.ApplicationBlocks.ExceptionManagement
Imports PriteLix.Support
Imports System.Web.HttpContext

Namespace Settings
Public Class FaceLayoutCollection
    Inherits BaseCollection

    ''' <summary>
    ''' Set only by the connection-string LoadLayouts, together with FacesID. Both stay 0 when the
    ''' collection is filled straight from a reader or a view.
    ''' </summary>
    Private _ElementsID As Int32
    Public ReadOnly Property ElementsID() As Int32
        Get
            Return _ElementsID
        End Get
    End Property

    Private _FacesID As Int32
    Public ReadOnly Property FacesID() As Int32
        Get
            Return _FacesID
        End Get
    End Property

    Public Sub New()
        MyBase.New()
    End Sub
    Public Sub New(ByVal tElementsID As Int32, ByVal tFacesID As Int32, ByVal ConnectionString As String)
        ' LoadLayouts publishes any failure itself, and its Boolean result is dropped here, so a
        ' caller of this constructor can only notice a failure as an empty or partly filled
        ' collection.
        LoadLayouts(tElementsID, tFacesID, ConnectionString)
    End Sub

    Public Overloads Function LoadLayouts(ByVal tElementsID As Int32, ByVal tFacesID As Int32, ByVal ConnectionString As String) As Boolean
        Dim aSR As SqlClient.SqlDataReader = Nothing
        Dim ED As beldaVan.Data.ElementsDB
        Dim Result As Boolean
        Try
            ' The IDs are stored before the query runs, so they hold the requested values even
            ' when loading fails.
            _ElementsID = tElementsID
            _FacesID = tFacesID
            ED = New beldaVan.Data.ElementsDB(ConnectionString)
            ' The data layer takes the face ID first and the element ID second, the reverse of
            ' this method's parameter order.
            aSR = ED.GetFaceLayoutSR(tFacesID, tElementsID, False)
            Result = LoadLayouts(aSR)
            If aSR IsNot Nothing Then aSR.Close()
            ED = Nothing
        Catch ex As Exception
            ExceptionManager.Publish(ex)
            Return False
        End Try
        Return Result
    End Function
    Public Overloads Function LoadLayouts(ByRef aSR As SqlClient.SqlDataReader) As Boolean
        Dim Layout As FaceLayout
        Dim Result As Boolean = True
        Try
            ' The collection is cleared before the null and empty check, so a False result for a
            ' null or row-less reader also leaves the collection empty.
            ResetCollection()
            If aSR IsNot Nothing AndAlso aSR.HasRows Then
                Do While aSR.Read
                    Layout = New FaceLayout(aSR)
                    ' When Add rejects an item, Result becomes False but the loop goes on, so the
                    ' remaining rows still load.
                    If Not Me.Add(Layout, CStr(Layout.IDFaceLayout)) Then Result = False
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

    Public Overloads Function LoadLayouts(ByRef aDV As DataView) As Boolean
        Dim Layout As FaceLayout
        Dim DRV As DataRowView
        Dim Result As Boolean = True
        Try
            ' Unlike the reader overload, an empty view is not treated as a failure: the
            ' collection ends up empty and True is returned.
            ResetCollection()
            For Each DRV In aDV
                Layout = New FaceLayout(DRV)
                If Not Me.Add(Layout, CStr(Layout.IDFaceLayout)) Then Result = False
            Next
        Catch ex As Exception
            ExceptionManager.Publish(ex)
            Return False
        End Try
        Return Result
    End Function

    <System.ComponentModel.Browsable(False)> Default Public Shadows ReadOnly Property FaceLayouts(ByVal IDFaceLayout As Int32) As FaceLayout
        Get
            Try

                ' The ID is turned into the same string key that the loaders pass to Add. For
                ' example, 12 becomes "12", which maps through _Value to the position in _Items. A
                ' missing key or any exception gives Nothing.
                If _Value.ContainsKey(CStr(IDFaceLayout)) Then
                    Return CType(_Items(_Value(CStr(IDFaceLayout))), FaceLayout)
                End If
                Return Nothing

            Catch ex As Exception
                Return Nothing
            End Try
        End Get
    End Property

End Class
End Namespace
