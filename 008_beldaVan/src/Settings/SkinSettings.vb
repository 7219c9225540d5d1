' Holds the colour values, the stylesheet path and the IDs of one skin. LoadSkin fills them from
' the first row of a data reader or a DataView. The overload that takes an ID and a connection
' string fetches a reader from the data layer and passes it to the reader overload, then closes
' it. Every overload reports success as a Boolean and publishes any exception instead of throwing
' it.
Imports Microsoft.ApplicationBlocks.ExceptionManagement
Imports System.Web.HttpContext

Namespace Settings
Public Class SkinSettings

#Region " Class Member Declarations "

    ''' <summary>
    ''' The strings start empty and the IDs start at 0, so a skin that was never loaded, or whose
    ''' load failed, reads as blank values rather than Nothing.
    ''' </summary>
    Private _BackgroundColor As String = "", _TextColor As String = "", _NeutralColor As String = "", _ShadeColor As String = "", _BorderColor As String = "", _SelectColor As String = "", _CSSPath As String = ""
    Private _ID As Int32, _PortalID As Int32
#End Region
#Region " Class Property Declarations "
    Public Property BackgroundColor() As String
        Get
            Return _BackgroundColor
        End Get
        Set(ByVal Value As String)
            _BackgroundColor = Value
        End Set
    End Property
    Public Property TextColor() As String
        Get
            Return _TextColor
        End Get
        Set(ByVal Value As String)
            _TextColor = Value
        End Set
    End Property
    Public Property NeutralColor() As String
        Get
            Return _NeutralColor
        End Get
        Set(ByVal Value As String)
            _NeutralColor = Value
        End Set
    End Property
    Public Property ShadeColor() As String
        Get
            Return _ShadeColor
        End Get
        Set(ByVal Value As String)
            _ShadeColor = Value
        End Set
    End Property
    Public Property BorderColor() As String
        Get
            Return _BorderColor
        End Get
        Set(ByVal Value As String)
            _BorderColor = Value
        End Set
    End Property
    Public Property SelectColor() As String
        Get
            Return _SelectColor
        End Get
        Set(ByVal Value As String)
            _SelectColor = Value
        End Set
    End Property
    Public Property CSSPath() As String
        Get
            Return _CSSPath
        End Get
        Set(ByVal Value As String)
            _CSSPath = Value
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
    Public Property PortalID() As Int32
        Get
            Return _PortalID
        End Get
        Set(ByVal Value As Int32)
            _PortalID = Value
        End Set
    End Property

#End Region

    Public Function LoadSkin(ByVal IDSkins As Int32, ByVal ConnectionString As String) As Boolean
        Dim aSR As SqlClient.SqlDataReader = Nothing
        Dim ED As beldaVan.Data.ElementsDB
        Dim Result As Boolean = True
        Try
            ED = New beldaVan.Data.ElementsDB(ConnectionString)
            aSR = ED.GetSingleSkins(IDSkins)
            ' The result of the reader overload is passed on unchanged. A skin ID with no row
            ' therefore returns False.
            Result = LoadSkin(aSR)
            If aSR IsNot Nothing Then aSR.Close()
            ED = Nothing
        Catch ex As Exception
            ExceptionManager.Publish(ex)
            Return False
        End Try
        Return Result
    End Function

    Public Function LoadSkin(ByRef aSR As SqlClient.SqlDataReader) As Boolean
        Try
            ' Only the first row is read; any further rows are ignored. Fields are assigned one by
            ' one, so a column that fails to convert partway through leaves the earlier fields
            ' already overwritten while the method returns False.
            If aSR IsNot Nothing AndAlso aSR.Read Then
                ' CStr and CInt throw on a DBNull column. Any null value in these columns
                ' therefore makes the load fail through the Catch.
                _BackgroundColor = CStr(aSR.Item("BackgroundColor"))
                _TextColor = CStr(aSR.Item("TextColor"))
                _NeutralColor = CStr(aSR.Item("NeutralColor"))
                _ShadeColor = CStr(aSR.Item("ShadeColor"))
                _BorderColor = CStr(aSR.Item("BorderColor"))
                _SelectColor = CStr(aSR.Item("SelectColor"))
                _CSSPath = CStr(aSR.Item("CssPath"))
                _ID = CInt(aSR.Item("IDSkins"))
                _PortalID = CInt(aSR.Item("PortalID"))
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
    ''' Mirrors the reader overload but takes the first row of a view. A null or empty view returns
    ''' False and leaves every field unchanged.
    ''' </summary>
    Public Function LoadSkin(ByRef aDR As DataView) As Boolean
        Try
            If aDR IsNot Nothing AndAlso aDR.Count > 0 Then
                Dim DRV As DataRowView = aDR.Item(0)
                _BackgroundColor = CStr(DRV.Item("BackgroundColor"))
                _TextColor = CStr(DRV.Item("TextColor"))
                _NeutralColor = CStr(DRV.Item("NeutralColor"))
                _ShadeColor = CStr(DRV.Item("ShadeColor"))
                _BorderColor = CStr(DRV.Item("BorderColor"))
                _SelectColor = CStr(DRV.Item("SelectColor"))
                _CSSPath = CStr(DRV.Item("CssPath"))
                _ID = CInt(DRV.Item("IDSkins"))
                _PortalID = CInt(DRV.Item("PortalID"))
            Else
                Return False
            End If
        Catch ex As Exception
            ExceptionManager.Publish(ex)
            Return False
        End Try

        Return True
    End Function
End Class
End Namespace
