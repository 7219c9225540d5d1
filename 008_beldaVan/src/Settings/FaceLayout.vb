' Holds one pane of a page layout: its grid row and column, pane name, size, CSS class, item count
' and default-pane value. An instance is filled by the value constructor, by setting properties,
' or by LoadLayout from either a SqlDataReader or a DataRowView. The constructors that take a data
' source only call LoadLayout and drop its result. Both loaders read the same columns and use
' IDFaceLink to choose between two sets of size and class columns.
Imports PriteLix.Support.DBConvertNulls
Imports Microsoft.ApplicationBlocks.ExceptionManagement

Namespace Settings
    Public Class FaceLayout

        Private objUtils As PriteLix.Support.DBConvertNulls

        Private _IDFaceLayout As Integer
        Private _fRow As Integer
        Private _fCol As Integer
        Private _PaneName As String = ""
        Private _fWidth As String = ""
        Private _fHeight As String = ""
        Private _CSSClass As String = ""
        Private _ItemCount As Integer
        Private _DefaultPane As Integer

        Public Sub New()
        End Sub

        ''' <summary>
        ''' IDFaceLayout is not set here and stays 0.
        ''' </summary>
        Public Sub New(ByVal tRow As Integer, ByVal tCol As Integer, ByVal tPaneName As String, ByVal tWidth As String, ByVal tHeight As String, ByVal tCSSClass As String, ByVal tItemCount As Integer, ByVal tDefaultPane As Integer)
            _fRow = tRow
            _fCol = tCol
            _PaneName = tPaneName
            _fWidth = tWidth
            _fHeight = tHeight
            _CSSClass = tCSSClass
            _ItemCount = tItemCount
            _DefaultPane = tDefaultPane
        End Sub

        ''' <summary>
        ''' The Boolean from LoadLayout is discarded, so the caller cannot tell whether a row was
        ''' loaded. On failure, the fields keep their defaults or whatever was assigned before the
        ''' error.
        ''' </summary>
        Public Sub New(ByRef aSR As SqlClient.SqlDataReader)
            Call LoadLayout(aSR)
        End Sub

        Public Sub New(ByRef aSR As System.Data.DataRowView)
            Call LoadLayout(aSR)
        End Sub

#Region " ADO.NET "

        ''' <summary>
        ''' Advances the reader one row and reads it, so repeated calls on one reader load
        ''' successive rows. Returns False when the reader is Nothing or has no more rows, leaving
        ''' the fields as they were.
        ''' </summary>
        Public Function LoadLayout(ByRef aSR As SqlClient.SqlDataReader) As Boolean
            Dim tStatus As Boolean = True

            Try
                If Not aSR Is Nothing AndAlso aSR.Read Then
                    ' Columns are assigned through implicit conversion. A DBNull or unconvertible
                    ' value throws, the exception is published, and False is returned with the
                    ' earlier fields already overwritten.
                    _IDFaceLayout = aSR("IDFaceLayout")
                    _fRow = aSR("fRow")
                    _fCol = aSR("fCol")
                    _PaneName = aSR("PaneName")

                    ' A non-zero IDFaceLink takes width, height and class from the oWidth, oHeight
                    ' and oClass columns. Zero takes them from fWidth, fHeight and CSSClass.
                    If CDBNull(aSR("IDFaceLink"), DBDataTypes.DBInteger) <> 0 Then
                        _fWidth = aSR("oWidth")
                        _fHeight = aSR("oHeight")
                        _CSSClass = aSR("oClass")
                    Else
                        _fWidth = aSR("fWidth")
                        _fHeight = aSR("fHeight")
                        _CSSClass = aSR("CSSClass")
                    End If

                    _ItemCount = aSR("ItemCount")
                    _DefaultPane = aSR("DefaultPane")
                Else
                    tStatus = False
                End If
            Catch ex As Exception
                ' Return Failure
                ExceptionManager.Publish(ex)
                tStatus = False
            End Try

            Return tStatus
        End Function

#End Region


#Region " DataRowView "

        ''' <summary>
        ''' Same column mapping as the reader version, for a row already in memory. No row is
        ''' advanced, and only a Nothing row gives False without an exception.
        ''' </summary>
        Public Function LoadLayout(ByRef aSR As System.Data.DataRowView) As Boolean
            Dim tStatus As Boolean = True

            Try
                If Not aSR Is Nothing Then
                    _IDFaceLayout = aSR("IDFaceLayout")
                    _fRow = aSR("fRow")
                    _fCol = aSR("fCol")
                    _PaneName = aSR("PaneName")

                    If CDBNull(aSR("IDFaceLink"), DBDataTypes.DBInteger) <> 0 Then
                        _fWidth = aSR("oWidth")
                        _fHeight = aSR("oHeight")
                        _CSSClass = aSR("oClass")
                    Else
                        _fWidth = aSR("fWidth")
                        _fHeight = aSR("fHeight")
                        _CSSClass = aSR("CSSClass")
                    End If

                    _ItemCount = aSR("ItemCount")
                    _DefaultPane = aSR("DefaultPane")
                Else
                    tStatus = False
                End If
            Catch ex As Exception
                ' Return Failure
                ExceptionManager.Publish(ex)
                tStatus = False
            End Try

            Return tStatus
        End Function

#End Region

#Region " Accessors "

        Public Property IDFaceLayout() As Integer
            Get
                Return _IDFaceLayout
            End Get
            Set(ByVal Value As Integer)
                _IDFaceLayout = Value
            End Set
        End Property


        Public Property fRow() As Integer
            Get
                Return _fRow
            End Get
            Set(ByVal Value As Integer)
                _fRow = Value
            End Set
        End Property


        Public Property fCol() As Integer
            Get
                Return _fCol
            End Get
            Set(ByVal Value As Integer)
                _fCol = Value
            End Set
        End Property


        Public Property PaneName() As String
            Get
                Return _PaneName
            End Get
            Set(ByVal Value As String)
                _PaneName = Value
            End Set
        End Property


        Public Property fWidth() As String
            Get
                Return _fWidth
            End Get
            Set(ByVal Value As String)
                _fWidth = Value
            End Set
        End Property


        Public Property fHeight() As String
            Get
                Return _fHeight
            End Get
            Set(ByVal Value As String)
                _fHeight = Value
            End Set
        End Property


        Public Property CSSClass() As String
            Get
                Return _CSSClass
            End Get
            Set(ByVal Value As String)
                _CSSClass = Value
            End Set
        End Property


        Public Property ItemCount() As Integer
            Get
                Return _ItemCount
            End Get
            Set(ByVal Value As Integer)
                _ItemCount = Value
            End Set
        End Property


        Public Property DefaultPane() As Integer
            Get
                Return _DefaultPane
            End Get
            Set(ByVal Value As Integer)
                _DefaultPane = Value
            End Set
        End Property


#End Region

    End Class
End Namespace
