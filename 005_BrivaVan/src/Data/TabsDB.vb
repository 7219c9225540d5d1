' Reads, saves and deletes tab-list settings records through SQL Server stored procedures, and
' maps each record to and from a TabList transport object. Every connection is built from
' mConnection, inherited from Base. SaveTabList picks AddTabList or UpdateTabList by the record's
' ID and writes a new ID back into the object, and SaveAllTabList runs it over an array. Most
' methods catch exceptions, pass them to RaiseError or publish them depending on ThrowErrors, and
' then return a fallback value. The license is checked once in the constructor and released in
' Dispose.
Imports System.ComponentModel
Imports beldaVan.Data
Imports Xheo.Licensing
Imports System.Data.SqlClient
Imports BrivaVan.Transport

Namespace Data
  <LicenseProvider(GetType(ExtendedLicenseProvider))> Partial Public Class TabsDB
    Inherits Base

    ''' <summary>
    ''' Holds the license granted in the constructor. It stays set for the object's lifetime until
    ''' Dispose(True) releases it.
    ''' </summary>
    Private _license As License = Nothing
#Region " Properties "
    Private objHub As BrivaVan.Data.Hub
    Private dTcssOn As String = ""
    Private dTcssOff As String = ""
    Private dIcssOn As String = ""
    Private dIcssOff As String = ""
    Private dsElements As DataSet
    Private dsTabItems As DataSet
    Private dsGroupItems As DataSet
#End Region

#Region " IDisposable "
    ' IDisposable
    Protected Overloads Sub Dispose(ByVal disposing As Boolean)
      If disposing Then
        ' The Nothing check and the reset below make a second Dispose call skip the release
        ' instead of disposing the same license twice.
        If Not _license Is Nothing Then
          _license.Dispose()
          _license = Nothing
        End If
      End If
    End Sub
#End Region

    Public Sub New(ByVal theConnection As String)
      MyBase.New(theConnection)
      ' LicenseManager uses the provider named in the class's LicenseProvider attribute. If no
      ' valid license can be granted it throws a LicenseException, so no TabsDB object is built.
      _license = LicenseManager.Validate(GetType(TabsDB), Me)
    End Sub

#Region " Used by BD for Editing "
    ''' <summary>
    ''' This method has no Catch block, so ThrowErrors has no effect here. Any SQL or conversion error
    ''' reaches the caller.
    ''' </summary>
    Public Function GetEditTabList(ByVal PortalID As Integer) As Integer
      Dim cn As New SqlConnection(mConnection)
      ' Returns one integer through an output parameter, not through a result set, so no reader is
      ' used.
      Dim myCommand As New SqlCommand("lgk_GetEditTabList", cn)
      myCommand.CommandType = CommandType.StoredProcedure

      'DECLARE THE PARAMS AND NAMING
      Dim paramPortalID As New SqlParameter("@PortalID", SqlDbType.Int, 4)
      paramPortalID.Value = PortalID
      myCommand.Parameters.Add(paramPortalID)

      ' A size of 4 matches the 4-byte SQL int used by both parameters.
      Dim paramReturnOut As New SqlParameter("@IDTabList", SqlDbType.Int, 4)
      ' The value is only readable from the parameter after the command has run, which is why the
      ' read comes after the execute call.
      paramReturnOut.Direction = ParameterDirection.Output
      myCommand.Parameters.Add(paramReturnOut)

      ' The connection is opened here, before ExecuteNonQueryAndClose receives the command.
      cn.Open()
      ExecuteNonQueryAndClose(myCommand)
      ' If the procedure leaves @IDTabList unset, its Value is DBNull and this cast throws
      ' straight to the caller.
      Return CType(paramReturnOut.Value, Integer)
    End Function
#End Region

    ''' <summary>
    ''' Returns True when the procedure runs without an exception and False when one is caught.
    ''' </summary>
    Public Function DeleteTabList(ByVal IDTabList As Integer) As Boolean
      ' DEFAULT RETURN VALUE TO PASSED
      Dim DeleteTabListSuccess As Boolean = True
      Try
        ' Using disposes the connection when the block is left, whether the delete finished or
        ' threw.
        Using cn As New SqlConnection(mConnection)
        Dim myCommand As New SqlCommand("lgk_DeleteTabList", cn)
        myCommand.CommandType = CommandType.StoredProcedure

        'DECLARE THE PARAMS AND NAMING
        Dim paramIDTabList As New SqlParameter("@IDTabList", SqlDbType.Int, 4)
        paramIDTabList.Value = IDTabList
        myCommand.Parameters.Add(paramIDTabList)

        cn.Open()
        myCommand.ExecuteNonQuery()
        End Using
      Catch ex As Exception
        If ThrowErrors Then
          RaiseError(Me, ex)
        Else
          ' WE ARE NOT THROWING ERRORS AND SO WE ARE LISTENING TO THE EXCEPTION MANAGEMENT BLOCK
          Microsoft.ApplicationBlocks.ExceptionManagement.ExceptionManager.Publish(ex)
        End If
        ' Reached only after RaiseError or Publish returns. The caller then sees False instead of
        ' an exception.
        DeleteTabListSuccess = False
      End Try
      Return DeleteTabListSuccess
    End Function

#Region " Used for Save All From Edit "
    ''' <summary>
    ''' Saves each element through SaveTabList and returns how many saves gave a positive ID. New
    ''' records get their IDs written into the caller's array elements.
    ''' </summary>
    Public Function SaveAllTabList(ByRef objTabList() As BrivaVan.Transport.TabList) As Integer
      ' A Nothing array returns -1, while an empty array returns 0. Callers can use this to tell
      ' the two apart.
      If (objTabList Is Nothing) Then Return -1

      Dim Thecount As Integer = 0
      Try
        ' The array is handled in order, one call per element, with no transaction around them.
        ' Elements saved before an error stay saved.
        For Each obj As BrivaVan.Transport.TabList In objTabList
          'CALL THE SAVE OF THE PRIMARY TABLE TO CHECK FOR SUCCESSFUL INSERT
          If SaveTabList(obj) > 0 Then Thecount = Thecount + 1
        Next
      Catch ex As Exception
        If ThrowErrors Then
          RaiseError(Me, ex)
        Else
          ' WE ARE NOT THROWING ERRORS AND SO WE ARE LISTENING TO THE EXCEPTION MANAGEMENT BLOCK
          Microsoft.ApplicationBlocks.ExceptionManagement.ExceptionManager.Publish(ex)
        End If
      End Try
      ' After a caught error the count covers only the elements saved before it, not the whole
      ' array.
      Return Thecount
    End Function
#End Region


#Region " GETTERS "

#Region " GET OBJECT "
    ''' <summary>
    ''' Returns Nothing when IDTabList matches no row, or when the error handler runs. Callers must
    ''' check for Nothing before using the result.
    ''' </summary>
    Public Function GetSingleTabListOBJ(ByVal IDTabList As Integer) As BrivaVan.Transport.TabList
      ' DECLARE OUT PUT OBJECT
      Dim mObj As BrivaVan.Transport.TabList

      ' The outer Try covers building the command and the reader work, and the inner Try closes
      ' the reader. Mapping errors therefore close the reader and also reach the handler.
      Try
        ' BUILD SQL CONNECTION OBJECT
        Dim cn As New SqlConnection(mConnection)
        ' BUILD SQL COMMAND OBJECT
        Dim myCommand As New SqlCommand("lgk_GetSingleTabList", cn)
        ' SET COMMAND TYPE TO STORED PROC
        myCommand.CommandType = CommandType.StoredProcedure

        ' NOW LETS ADD PARAMTERS
        ' DECLARE THE PARAMS AND NAMING
        Dim paramIDTabList As New SqlParameter("@IDTabList", SqlDbType.Int, 4)
        paramIDTabList.Value = IDTabList
        myCommand.Parameters.Add(paramIDTabList)

        ' WE WILL BE USING A READER SO WE NEED THE FOLLOWING LINE OF CODE
        cn.Open()
        ' The connection is opened just above, and the command is handed to ExecuteReaderOrClose
        ' from Base.
        Dim dr As SqlDataReader = ExecuteReaderOrClose(myCommand)
        Try
        ' When no reader comes back, the block is skipped and mObj keeps its default of Nothing.
        If Not dr Is Nothing Then
          ' When the procedure returns no row, Read is False and the method returns Nothing
          ' without error.
          If dr.Read Then
            ' Only the first row is read, and any further rows are ignored. Every column goes
            ' through a plain CType with no DBNull check. A NULL in any column fails the cast and
            ' goes to the handler below. The partly filled object is then discarded and Nothing
            ' is returned.
            mObj = New BrivaVan.Transport.TabList
            ' The column names must match the procedure's result set exactly. A renamed or missing
            ' column throws and ends in the handler. Any TabList field added here must also be
            ' added at the same position in both call lists in SaveTabList.
            mObj.IDTabList = CType(dr.Item("IDTabList"), Integer)
            mObj.CreatedByUsersID = CType(dr.Item("CreatedByUsersID"), Integer)
            mObj.CreatedDate = CType(dr.Item("CreatedDate"), Date)
            mObj.Title = CType(dr.Item("Title"), String)
            mObj.PortalID = CType(dr.Item("PortalID"), Integer)
            mObj.BackgroundColor = CType(dr.Item("BackgroundColor"), String)
            mObj.BackgroundImage = CType(dr.Item("BackgroundImage"), String)
            mObj.ButtonColor = CType(dr.Item("ButtonColor"), String)
            mObj.ButtonInnerHighlightColor = CType(dr.Item("ButtonInnerHighlightColor"), String)
            mObj.ButtonInnerShadowColor = CType(dr.Item("ButtonInnerShadowColor"), String)
            mObj.ButtonOuterHighlightColor = CType(dr.Item("ButtonOuterHighlightColor"), String)
            mObj.ButtonOuterShadowColor = CType(dr.Item("ButtonOuterShadowColor"), String)
            mObj.ClearPixelImage = CType(dr.Item("ClearPixelImage"), String)
            mObj.IconHeight = CType(dr.Item("IconHeight"), Integer)
            mObj.IconWidth = CType(dr.Item("IconWidth"), Integer)
            mObj.ItemSpacing = CType(dr.Item("ItemSpacing"), Integer)
            mObj.LoadingText = CType(dr.Item("LoadingText"), String)
            mObj.InnerHighlightColor = CType(dr.Item("InnerHighlightColor"), String)
            mObj.InnerShadowColor = CType(dr.Item("InnerShadowColor"), String)
            mObj.OuterHighlightColor = CType(dr.Item("OuterHighlightColor"), String)
            mObj.OuterShadowColor = CType(dr.Item("OuterShadowColor"), String)
            mObj.ScrollDownActiveImage = CType(dr.Item("ScrollDownActiveImage"), String)
            mObj.ScrollDownDisabledImage = CType(dr.Item("ScrollDownDisabledImage"), String)
            mObj.ScrollDownEnabledImage = CType(dr.Item("ScrollDownEnabledImage"), String)
            mObj.ScrollUpActiveImage = CType(dr.Item("ScrollUpActiveImage"), String)
            mObj.ScrollUpDisabledImage = CType(dr.Item("ScrollUpDisabledImage"), String)
            mObj.ScrollUpEnabledImage = CType(dr.Item("ScrollUpEnabledImage"), String)
            ' Booleans are cast straight from the column value, while IsEdit below is read as an
            ' Integer.
            mObj.AutoSizeToFrame = CType(dr.Item("AutoSizeToFrame"), Boolean)
            mObj.BorderSize = CType(dr.Item("BorderSize"), Integer)
            mObj.ButtonBorderSize = CType(dr.Item("ButtonBorderSize"), Integer)
            mObj.ButtonHeight = CType(dr.Item("ButtonHeight"), Integer)
            ' PanelHeight and PanelWidth are read as strings, unlike PanelTop, which is an
            ' Integer.
            mObj.PanelHeight = CType(dr.Item("PanelHeight"), String)
            mObj.PanelTop = CType(dr.Item("PanelTop"), Integer)
            mObj.PanelWidth = CType(dr.Item("PanelWidth"), String)
            mObj.ButtonFontAlign = CType(dr.Item("ButtonFontAlign"), Integer)
            mObj.ButtonFontColor = CType(dr.Item("ButtonFontColor"), String)
            mObj.ButtonFontFamily = CType(dr.Item("ButtonFontFamily"), String)
            mObj.ButtonFontSize = CType(dr.Item("ButtonFontSize"), String)
            mObj.ButtonFontWeight = CType(dr.Item("ButtonFontWeight"), String)
            mObj.ButtonFontPadLeft = CType(dr.Item("ButtonFontPadLeft"), Integer)
            mObj.ButtonFontStyle = CType(dr.Item("ButtonFontStyle"), String)
            mObj.ButtonFontPadRight = CType(dr.Item("ButtonFontPadRight"), Integer)
            mObj.ItemFontAlign = CType(dr.Item("ItemFontAlign"), Integer)
            mObj.ItemFontColor = CType(dr.Item("ItemFontColor"), String)
            mObj.ItemFontFamily = CType(dr.Item("ItemFontFamily"), String)
            mObj.ItemFontSize = CType(dr.Item("ItemFontSize"), String)
            mObj.ItemFontWeight = CType(dr.Item("ItemFontWeight"), String)
            mObj.ItemFontPadLeft = CType(dr.Item("ItemFontPadLeft"), Integer)
            mObj.ItemFontStyle = CType(dr.Item("ItemFontStyle"), String)
            mObj.ItemFontPadRight = CType(dr.Item("ItemFontPadRight"), Integer)
            mObj.HoverFontAlign = CType(dr.Item("HoverFontAlign"), Integer)
            mObj.HoverFontColor = CType(dr.Item("HoverFontColor"), String)
            mObj.HoverFontFamily = CType(dr.Item("HoverFontFamily"), String)
            mObj.HoverFontSize = CType(dr.Item("HoverFontSize"), String)
            mObj.HoverFontWeight = CType(dr.Item("HoverFontWeight"), String)
            mObj.HoverFontPadLeft = CType(dr.Item("HoverFontPadLeft"), Integer)
            mObj.HoverFontStyle = CType(dr.Item("HoverFontStyle"), String)
            mObj.HoverFontPadRight = CType(dr.Item("HoverFontPadRight"), Integer)
            mObj.ZIndex = CType(dr.Item("ZIndex"), Integer)
            mObj.DividerHeight = CType(dr.Item("DividerHeight"), Integer)
            mObj.DividerColor = CType(dr.Item("DividerColor"), String)
            mObj.Effect = CType(dr.Item("Effect"), Integer)
            mObj.ExpandMode = CType(dr.Item("ExpandMode"), Integer)
            mObj.ButtonBackgroundImage = CType(dr.Item("ButtonBackgroundImage"), String)
            mObj.SelectButtonBackgroundImage = CType(dr.Item("SelectButtonBackgroundImage"), String)
            mObj.FollowYScroll = CType(dr.Item("FollowYScroll"), Boolean)
            mObj.GenPrefix = CType(dr.Item("GenPrefix"), String)
            mObj.SectionHeight = CType(dr.Item("SectionHeight"), Integer)
            mObj.BHoverFontAlign = CType(dr.Item("BHoverFontAlign"), Integer)
            mObj.BHoverFontColor = CType(dr.Item("BHoverFontColor"), String)
            mObj.BHoverFontFamily = CType(dr.Item("BHoverFontFamily"), String)
            mObj.BHoverFontSize = CType(dr.Item("BHoverFontSize"), String)
            mObj.BHoverFontWeight = CType(dr.Item("BHoverFontWeight"), String)
            mObj.BHoverFontPadLeft = CType(dr.Item("BHoverFontPadLeft"), Integer)
            mObj.BHoverFontStyle = CType(dr.Item("BHoverFontStyle"), String)
            mObj.BHoverFontPadRight = CType(dr.Item("BHoverFontPadRight"), Integer)
            mObj.IsEdit = CType(dr.Item("IsEdit"), Integer)
            mObj.BorderColor = CType(dr.Item("BorderColor"), String)
            mObj.CssClass = CType(dr.Item("CssClass"), String)
            mObj.DefaultTabCssOff = CType(dr.Item("DefaultTabCssOff"), String)
            mObj.DefaultTabCssOn = CType(dr.Item("DefaultTabCssOn"), String)
            mObj.DefaultItemCssOff = CType(dr.Item("DefaultItemCssOff"), String)
            mObj.DefaultItemCssOn = CType(dr.Item("DefaultItemCssOn"), String)
            mObj.IconPosition = CType(dr.Item("IconPosition"), Integer)
            mObj.ScrollMode = CType(dr.Item("ScrollMode"), Integer)
          End If
        End If
        Finally
        ' Runs whether the mapping finished or a cast threw. The reader is closed before the outer
        ' handler runs.
        If Not dr Is Nothing Then dr.Close()
        End Try
      Catch ex As Exception
        ' Publishing only logs the error. Execution continues to the Return, so mObj comes back as
        ' Nothing.
        If ThrowErrors Then
          RaiseError(Me, ex)
        Else
          Microsoft.ApplicationBlocks.ExceptionManagement.ExceptionManager.Publish(ex)
        End If
        ' This clears any object that was half-built before the failure.
        mObj = Nothing
      End Try
      ' RETURN OBJECT
      Return mObj
    End Function
#End Region

#Region " GET DATASET "
    ''' <summary>
    ''' Uses the same procedure as GetSingleTabListOBJ but returns the raw rows in a DataSet, so
    ''' NULL columns come through as DBNull instead of failing a cast.
    ''' </summary>
    Public Function GetSingleTabListDS(ByVal IDTabList As Integer) As DataSet
      Try
        ' BUILD SQL CONNECTION OBJECT
        Dim cn As New SqlConnection(mConnection)
        ' BUILD SQL COMMAND OBJECT
        Dim myCommand As New SqlDataAdapter("lgk_GetSingleTabList", cn)
        ' SET COMMAND TYPE TO STORED PROC
        myCommand.SelectCommand.CommandType = CommandType.StoredProcedure

        ' NOW LETS ADD PARAMTERS
        ' DECLARE THE PARAMS AND NAMING
        Dim paramIDTabList As New SqlParameter("@IDTabList", SqlDbType.Int, 4)
        paramIDTabList.Value = IDTabList
        myCommand.SelectCommand.Parameters.Add(paramIDTabList)

        ' WE WILL BE USING A DATA ADAPTER SO WE NEED THE FOLLOWING LINE OF CODE
        Dim ds As New DataSet
        ' Fill opens the closed connection itself and closes it again afterwards. It adds one
        ' DataTable for each result set the procedure returns, so a missing ID gives a table with
        ' no rows.
        myCommand.Fill(ds)
        ' The connection is already closed by Fill at this point. This call is skipped when Fill
        ' throws.
        cn.Close()
        ' SUCCESSFUL!!! WOOOO!
        Return ds
      Catch ex As Exception
        If ThrowErrors Then
          RaiseError(Me, ex)
        Else
          ' WE ARE NOT THROWING ERRORS AND SO WE ARE LISTENING TO THE EXCEPTION MANAGEMENT BLOCK
          Microsoft.ApplicationBlocks.ExceptionManagement.ExceptionManager.Publish(ex)
        End If
        ' On failure the caller still gets a DataSet with one empty table named "blank", so
        ' Tables(0) can be read without a null check.
        Dim ds As New DataSet
        ds.Tables.Add(New DataTable("blank"))
        ' RETURN OPERATION FAILED
        Return ds
      End Try
    End Function
#End Region

#End Region

#Region " SET METHODS ( SAVE / INSERT / UPDATE )"
    ''' <summary>
    ''' Returns the record's ID on success and 0 on failure or Nothing input. A new record also gets
    ''' its ID set on the passed object.
    ''' </summary>
    Public Function SaveTabList(ByRef objTabList As BrivaVan.Transport.TabList) As Integer

      ' CREATE NEW OBJECT TO RETURN
      Dim RetVal As Integer = 0

      ' Nothing input returns 0, the same value as a failed save.
      If (objTabList Is Nothing) Then Return RetVal

      Try
        ' An ID of zero or less means a new record. For example, ID 0 goes to AddTabList, while ID
        ' 42 goes to UpdateTabList.
        If objTabList.IDTabList <= 0 Then
          ' SET THE RETVAL TO NEW ID AND GRAB ALL INFO BACK IN THE OBJECT IF NEEDED
          RetVal = AddTabList(objTabList.CreatedByUsersID, objTabList.CreatedDate, objTabList.Title, objTabList.PortalID, objTabList.BackgroundColor, objTabList.BackgroundImage, objTabList.ButtonColor, objTabList.ButtonInnerHighlightColor, objTabList.ButtonInnerShadowColor, objTabList.ButtonOuterHighlightColor, objTabList.ButtonOuterShadowColor, objTabList.ClearPixelImage, objTabList.IconHeight, objTabList.IconWidth, objTabList.ItemSpacing, objTabList.LoadingText, objTabList.InnerHighlightColor, objTabList.InnerShadowColor, objTabList.OuterHighlightColor, objTabList.OuterShadowColor, objTabList.ScrollDownActiveImage, objTabList.ScrollDownDisabledImage, objTabList.ScrollDownEnabledImage, objTabList.ScrollUpActiveImage, objTabList.ScrollUpDisabledImage, objTabList.ScrollUpEnabledImage, objTabList.AutoSizeToFrame, objTabList.BorderSize, objTabList.ButtonBorderSize, objTabList.ButtonHeight, objTabList.PanelHeight, objTabList.PanelTop, objTabList.PanelWidth, objTabList.ButtonFontAlign, objTabList.ButtonFontColor, objTabList.ButtonFontFamily, objTabList.ButtonFontSize, objTabList.ButtonFontWeight, objTabList.ButtonFontPadLeft, objTabList.ButtonFontStyle, objTabList.ButtonFontPadRight, objTabList.ItemFontAlign, objTabList.ItemFontColor, objTabList.ItemFontFamily, objTabList.ItemFontSize, objTabList.ItemFontWeight, objTabList.ItemFontPadLeft, objTabList.ItemFontStyle, objTabList.ItemFontPadRight, objTabList.HoverFontAlign, objTabList.HoverFontColor, objTabList.HoverFontFamily, objTabList.HoverFontSize, objTabList.HoverFontWeight, objTabList.HoverFontPadLeft, objTabList.HoverFontStyle, objTabList.HoverFontPadRight, objTabList.ZIndex, objTabList.DividerHeight, objTabList.DividerColor, objTabList.Effect, objTabList.ExpandMode, objTabList.ButtonBackgroundImage, objTabList.SelectButtonBackgroundImage, objTabList.FollowYScroll, objTabList.GenPrefix, objTabList.SectionHeight, objTabList.BHoverFontAlign, objTabList.BHoverFontColor, objTabList.BHoverFontFamily, objTabList.BHoverFontSize, objTabList.BHoverFontWeight, objTabList.BHoverFontPadLeft, objTabList.BHoverFontStyle, objTabList.BHoverFontPadRight, objTabList.IsEdit, objTabList.BorderColor, objTabList.CssClass, objTabList.DefaultTabCssOff, objTabList.DefaultTabCssOn, objTabList.DefaultItemCssOff, objTabList.DefaultItemCssOn, objTabList.IconPosition, objTabList.ScrollMode)
          ' Whatever AddTabList returns is written back, for example 42, so the object now holds
          ' its new ID and a later save of the same object becomes an update. A return of 0 or
          ' less leaves the object still counted as new.
          objTabList.IDTabList = RetVal
        Else
          ' SET RETVAL TO PK PASSED
          If UpdateTabList(objTabList.IDTabList, objTabList.CreatedByUsersID, objTabList.CreatedDate, objTabList.Title, objTabList.PortalID, objTabList.BackgroundColor, objTabList.BackgroundImage, objTabList.ButtonColor, objTabList.ButtonInnerHighlightColor, objTabList.ButtonInnerShadowColor, objTabList.ButtonOuterHighlightColor, objTabList.ButtonOuterShadowColor, objTabList.ClearPixelImage, objTabList.IconHeight, objTabList.IconWidth, objTabList.ItemSpacing, objTabList.LoadingText, objTabList.InnerHighlightColor, objTabList.InnerShadowColor, objTabList.OuterHighlightColor, objTabList.OuterShadowColor, objTabList.ScrollDownActiveImage, objTabList.ScrollDownDisabledImage, objTabList.ScrollDownEnabledImage, objTabList.ScrollUpActiveImage, objTabList.ScrollUpDisabledImage, objTabList.ScrollUpEnabledImage, objTabList.AutoSizeToFrame, objTabList.BorderSize, objTabList.ButtonBorderSize, objTabList.ButtonHeight, objTabList.PanelHeight, objTabList.PanelTop, objTabList.PanelWidth, objTabList.ButtonFontAlign, objTabList.ButtonFontColor, objTabList.ButtonFontFamily, objTabList.ButtonFontSize, objTabList.ButtonFontWeight, objTabList.ButtonFontPadLeft, objTabList.ButtonFontStyle, objTabList.ButtonFontPadRight, objTabList.ItemFontAlign, objTabList.ItemFontColor, objTabList.ItemFontFamily, objTabList.ItemFontSize, objTabList.ItemFontWeight, objTabList.ItemFontPadLeft, objTabList.ItemFontStyle, objTabList.ItemFontPadRight, objTabList.HoverFontAlign, objTabList.HoverFontColor, objTabList.HoverFontFamily, objTabList.HoverFontSize, objTabList.HoverFontWeight, objTabList.HoverFontPadLeft, objTabList.HoverFontStyle, objTabList.HoverFontPadRight, objTabList.ZIndex, objTabList.DividerHeight, objTabList.DividerColor, objTabList.Effect, objTabList.ExpandMode, objTabList.ButtonBackgroundImage, objTabList.SelectButtonBackgroundImage, objTabList.FollowYScroll, objTabList.GenPrefix, objTabList.SectionHeight, objTabList.BHoverFontAlign, objTabList.BHoverFontColor, objTabList.BHoverFontFamily, objTabList.BHoverFontSize, objTabList.BHoverFontWeight, objTabList.BHoverFontPadLeft, objTabList.BHoverFontStyle, objTabList.BHoverFontPadRight, objTabList.IsEdit, objTabList.BorderColor, objTabList.CssClass, objTabList.DefaultTabCssOff, objTabList.DefaultTabCssOn, objTabList.DefaultItemCssOff, objTabList.DefaultItemCssOn, objTabList.IconPosition, objTabList.ScrollMode) Then
            ' A truthy update result returns the existing ID, for example 42. A falsy one leaves
            ' RetVal at 0, so SaveAllTabList does not count it.
            RetVal = objTabList.IDTabList
          End If
        End If

      Catch ex As Exception
        ' Errors from AddTabList or UpdateTabList also land here. The method then returns 0 and
        ' does not rethrow, unless RaiseError raises.
        If ThrowErrors Then
          RaiseError(Me, ex)
        Else
          ' WE ARE NOT THROWING ERRORS AND SO WE ARE LISTENING TO THE EXCEPTION MANAGEMENT BLOCK
          Microsoft.ApplicationBlocks.ExceptionManagement.ExceptionManager.Publish(ex)
        End If
        ' SET RETURN VALUE TO O ON FAILURE
        ' THIS COULD BE USED TO DISPLAY A RECORD HAS NOT SAVED. PLEASE VALIDATE DATA TYPE ERROR
        RetVal = 0
      End Try

      ' RETURN SUCCESS
      Return RetVal
    End Function
#End Region

  End Class
End Namespace
