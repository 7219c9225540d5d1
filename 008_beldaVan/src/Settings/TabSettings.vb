' Holds one tab's settings (an ID, names, display order, a roles string, a mobile flag, two image
' strings and a visibility number) and fills them through three LoadTab overloads. One overload
' copies its arguments directly. The other two read the columns IDTab through Release from the
' next row of a SqlDataReader or from the first row of a DataView. Each overload returns False
' when the source is Nothing, has no row, or raises an exception, which is published rather than
' rethrown.
Imports Microsoft.ApplicationBlocks.ExceptionManagement

Namespace Settings
	Public Class TabSettings
		Private _TabID As Integer
		''' <summary>
		''' String fields start as empty strings, so a tab that was never loaded reports "" rather
		''' than Nothing.
		''' </summary>
		Private _TabName As String = ""
		Private _TabOrder As Integer
		Private _MobileTabName As String = ""
		Private _AuthorizedRoles As String = ""
		Private _ShowMobile As Boolean
		Private _TabImgOff As String = ""
		Private _TabImgOn As String = ""
        ''' <summary>
        ''' Visible is an Integer, not a Boolean, and both data overloads fill it from the Release
        ''' column.
        ''' </summary>
        Private _Visible As Integer

		Public Property TabID() As Integer
			Get
				Return _TabID
			End Get
			Set(ByVal value As Integer)
				_TabID = value
			End Set
		End Property
		Public Property TabName() As String
			Get
				Return _TabName
			End Get
			Set(ByVal value As String)
				_TabName = value
			End Set
		End Property
		Public Property TabOrder() As Integer
			Get
				Return _TabOrder
			End Get
			Set(ByVal value As Integer)
				_TabOrder = value
			End Set
		End Property
		Public Property MobileTabName() As String
			Get
				Return _MobileTabName
			End Get
			Set(ByVal value As String)
				_MobileTabName = value
			End Set
		End Property
		Public Property AuthorizedRoles() As String
			Get
				Return _AuthorizedRoles
			End Get
			Set(ByVal value As String)
				_AuthorizedRoles = value
			End Set
		End Property
		Public Property ShowMobile() As Boolean
			Get
				Return _ShowMobile
			End Get
			Set(ByVal value As Boolean)
				_ShowMobile = value
			End Set
		End Property
		Public Property TabImgOff() As String
			Get
				Return _TabImgOff
			End Get
			Set(ByVal value As String)
				_TabImgOff = value
			End Set
		End Property
		Public Property TabImgOn() As String
			Get
				Return _TabImgOn
			End Get
			Set(ByVal value As String)
				_TabImgOn = value
			End Set
		End Property
        Public Property Visible() As Integer
			Get
                Return _Visible
			End Get
            Set(ByVal value As Integer)
                _Visible = value
			End Set
        End Property

        ''' <summary>
        ''' Copies each argument to its field in order and returns True unless an exception is
        ''' published.
        ''' </summary>
        Public Function LoadTab(ByVal tTabId As Integer, ByVal tTabName As String, ByVal tTabOrder As Integer, ByVal tMobileTabName As String, ByVal tAuthorizedRoles As String, ByVal tShowMobile As Boolean, ByVal tTabImgOff As String, ByVal tTabImgOn As String, ByVal tVisible As Integer) As Boolean
            Dim blnResult As Boolean = True
            Try
                _TabID = tTabId
                _TabName = tTabName
                _TabOrder = tTabOrder
                _MobileTabName = tMobileTabName
                _AuthorizedRoles = tAuthorizedRoles
                _ShowMobile = tShowMobile
                _TabImgOff = tTabImgOff
                _TabImgOn = tTabImgOn
                _Visible = tVisible
            Catch ex As Exception
                ExceptionManager.Publish(ex)
                blnResult = False
            End Try

            Return blnResult
        End Function
		''' <summary>
		''' Calls Read once, so it consumes the reader's next row. Calling it again on the same
		''' reader loads the following row. A reader already at its end gives False and leaves the
		''' fields unchanged.
		''' </summary>
		Public Function LoadTab(ByRef aSR As System.Data.SqlClient.SqlDataReader) As Boolean
			Dim blnResult As Boolean = True
			Try
				If Not aSR Is Nothing Then
					If aSR.Read Then
						' Each Item value is converted implicitly to the field's type. If a value
						' cannot convert, such as a null column going into a String, an exception
						' is thrown. The fields assigned before it keep their new values, and the
						' method returns False.
						_TabID = aSR.Item("IDTab")
						_TabName = aSR.Item("TabName")
						_TabOrder = aSR.Item("TabOrder")
						_MobileTabName = aSR.Item("MobileTabName")
						_AuthorizedRoles = aSR.Item("AuthorizedRoles")
						_ShowMobile = aSR.Item("ShowMobile")
						_TabImgOff = aSR.Item("TabImgOff")
						_TabImgOn = aSR.Item("TabImgOn")
                        _Visible = aSR.Item("Release")
					Else
						blnResult = False
					End If
				Else
					blnResult = False
				End If
			Catch ex As Exception
				ExceptionManager.Publish(ex)
				blnResult = False
			End Try

			Return blnResult
		End Function
		Public Function LoadTab(ByRef aDR As DataView) As Boolean
			Dim blnResult As Boolean = True
			Try
				If Not aDR Is Nothing Then
					If aDR.Count > 0 Then
						' Only the first row of the view is used, so the view's sort and filter
						' decide which tab is loaded.
						Dim row As DataRowView = aDR.Item(0)
						   _TabID = row.Item("IDTab")
                           _TabName = row.Item("TabName")
                           _TabOrder = row.Item("TabOrder")
                           _MobileTabName = row.Item("MobileTabName")
                           _AuthorizedRoles = row.Item("AuthorizedRoles")
                           _ShowMobile = row.Item("ShowMobile")
                           _TabImgOff = row.Item("TabImgOff")
                           _TabImgOn = row.Item("TabImgOn")
                           _Visible = row.Item("Release")
					Else
						blnResult = False
					End If
				Else
					blnResult = False
				End If
			Catch ex As Exception
				ExceptionManager.Publish(ex)
				blnResult = False
			End Try

			Return blnResult
		End Function
	End Class
End Namespace
