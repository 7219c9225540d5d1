' Turns tab-list rows into TabList objects and inserts new tab lists, with both methods sharing
' one error policy. GetTabListOBJ reads the first table of the DataSet from GetTabListDS and maps
' each row, column by column, onto the TabList constructor. AddTabList runs the stored procedure
' lgk_AddTabListShort and reads the new row's ID back through an output parameter. In both methods
' the ThrowErrors flag chooses between RaiseError and ExceptionManager.Publish when an exception
' is caught. Each method then falls back to a sentinel return: Nothing for the list and 0 for the
' new ID.
Imports System
Imports Microsoft.ApplicationBlocks.ExceptionManagement
Imports System.Data
Imports System.Data.SqlClient
Imports beldaVan.Data

Imports BrivaVan.Transport

Namespace Data


#Region " TabList "

Partial Public Class TabsDB
    Inherits beldaVan.Data.Base


#Region " Code "

#Region " TabList "

    ''' <summary>
    ''' PortalID defaults to -1 and is passed unchanged to GetTabListDS. The result is an array with
    ''' one TabList per row, or Nothing when there are no rows or when an exception is caught and
    ''' control returns from the error handling.
    ''' </summary>
    Public Function GetTabListOBJ(Optional ByVal PortalID As Integer = -1) As TabList()
        Try
            Dim ds As DataSet = GetTabListDS(PortalID)

            ' Only Tables(0) is read. A DataView with no filter or sort keeps the table's own row
            ' order, so the array order matches the order of the returned rows.
            Dim dv As DataView = New DataView(ds.Tables(0))

            ' An empty result gives Nothing, not a zero-length array, so callers must test for
            ' Nothing before using the array.
            If dv.Count > 0 Then
                ' A VB array declaration takes the upper index rather than a length. For 3 rows,
                ' ItemList(2) holds slots 0 to 2, which is exactly one slot per row.
                Dim ItemList(dv.Count - 1) As TabList

                Dim dr As DataRowView
                Dim cnt As Integer = 0

                For Each dr In dv
                    ' Arguments are positional, so their order must stay in step with the TabList
                    ' constructor's parameter list when a column is added or moved. A DBNull or
                    ' non-convertible value in any column makes CType throw. That sends control to
                    ' the Catch, so the whole list is lost for one bad row. PanelHeight and
                    ' PanelWidth are read as strings while the other sizes are integers, so the
                    ' column types must match these casts.
                    ItemList(cnt) = New TabList( _
                                             CType(dr("IDTabList"), Integer), _
                                             CType(dr("CreatedByUsersID"), Integer), _
                                             CType(dr("CreatedDate"), Date), _
                                             CType(dr("Title"), String), _
                                             CType(dr("PortalID"), Integer), _
                                             CType(dr("BackgroundColor"), String), _
                                             CType(dr("BackgroundImage"), String), _
                                             CType(dr("ButtonColor"), String), _
                                             CType(dr("ButtonInnerHighlightColor"), String), _
                                             CType(dr("ButtonInnerShadowColor"), String), _
                                             CType(dr("ButtonOuterHighlightColor"), String), _
                                             CType(dr("ButtonOuterShadowColor"), String), _
                                             CType(dr("ClearPixelImage"), String), _
                                             CType(dr("IconHeight"), Integer), _
                                             CType(dr("IconWidth"), Integer), _
                                             CType(dr("ItemSpacing"), Integer), _
                                             CType(dr("LoadingText"), String), _
                                             CType(dr("InnerHighlightColor"), String), _
                                             CType(dr("InnerShadowColor"), String), _
                                             CType(dr("OuterHighlightColor"), String), _
                                             CType(dr("OuterShadowColor"), String), _
                                             CType(dr("ScrollDownActiveImage"), String), _
                                             CType(dr("ScrollDownDisabledImage"), String), _
                                             CType(dr("ScrollDownEnabledImage"), String), _
                                             CType(dr("ScrollUpActiveImage"), String), _
                                             CType(dr("ScrollUpDisabledImage"), String), _
                                             CType(dr("ScrollUpEnabledImage"), String), _
                                             CType(dr("AutoSizeToFrame"), Boolean), _
                                             CType(dr("BorderSize"), Integer), _
                                             CType(dr("ButtonBorderSize"), Integer), _
                                             CType(dr("ButtonHeight"), Integer), _
                                             CType(dr("PanelHeight"), String), _
                                             CType(dr("PanelTop"), Integer), _
                                             CType(dr("PanelWidth"), String), _
                                             CType(dr("ButtonFontAlign"), Integer), _
                                             CType(dr("ButtonFontColor"), String), _
                                             CType(dr("ButtonFontFamily"), String), _
                                             CType(dr("ButtonFontSize"), String), _
                                             CType(dr("ButtonFontWeight"), String), _
                                             CType(dr("ButtonFontPadLeft"), Integer), _
                                             CType(dr("ButtonFontStyle"), String), _
                                             CType(dr("ButtonFontPadRight"), Integer), _
                                             CType(dr("ItemFontAlign"), Integer), _
                                             CType(dr("ItemFontColor"), String), _
                                             CType(dr("ItemFontFamily"), String), _
                                             CType(dr("ItemFontSize"), String), _
                                             CType(dr("ItemFontWeight"), String), _
                                             CType(dr("ItemFontPadLeft"), Integer), _
                                             CType(dr("ItemFontStyle"), String), _
                                             CType(dr("ItemFontPadRight"), Integer), _
                                             CType(dr("HoverFontAlign"), Integer), _
                                             CType(dr("HoverFontColor"), String), _
                                             CType(dr("HoverFontFamily"), String), _
                                             CType(dr("HoverFontSize"), String), _
                                             CType(dr("HoverFontWeight"), String), _
                                             CType(dr("HoverFontPadLeft"), Integer), _
                                             CType(dr("HoverFontStyle"), String), _
                                             CType(dr("HoverFontPadRight"), Integer), _
                                             CType(dr("ZIndex"), Integer), _
                                             CType(dr("DividerHeight"), Integer), _
                                             CType(dr("DividerColor"), String), _
                                             CType(dr("Effect"), Integer), _
                                             CType(dr("ExpandMode"), Integer), _
                                             CType(dr("ButtonBackgroundImage"), String), _
                                             CType(dr("SelectButtonBackgroundImage"), String), _
                                             CType(dr("FollowYScroll"), Boolean), _
                                             CType(dr("GenPrefix"), String), _
                                             CType(dr("SectionHeight"), Integer), _
                                             CType(dr("BHoverFontAlign"), Integer), _
                                             CType(dr("BHoverFontColor"), String), _
                                             CType(dr("BHoverFontFamily"), String), _
                                             CType(dr("BHoverFontSize"), String), _
                                             CType(dr("BHoverFontWeight"), String), _
                                             CType(dr("BHoverFontPadLeft"), Integer), _
                                             CType(dr("BHoverFontStyle"), String), _
                                             CType(dr("BHoverFontPadRight"), Integer), _
                                             CType(dr("IsEdit"), Integer), _
                                             CType(dr("BorderColor"), String), _
                                             CType(dr("CssClass"), String), _
                                             CType(dr("DefaultTabCssOff"), String), _
                                             CType(dr("DefaultTabCssOn"), String), _
                                             CType(dr("DefaultItemCssOff"), String), _
                                             CType(dr("DefaultItemCssOn"), String), _
                                             CType(dr("IconPosition"), Integer), _
                                             CType(dr("ScrollMode"), Integer) _
                                             )
                    ' cnt always points at the next free slot and finishes equal to dv.Count, so
                    ' every slot is filled.
                    cnt = cnt + 1
                Next
                Return ItemList
            End If

            ' Reached only when the query returned zero rows.
            Return Nothing
        Catch ex As Exception
            ' With ThrowErrors set, the exception goes to RaiseError. Otherwise it is published
            ' through the Exception Management Application Block and swallowed, so the caller sees
            ' only the Nothing result.
            If ThrowErrors Then
                RaiseError(Me, ex)
            Else
                ExceptionManager.Publish(ex)
            End If
            Return Nothing
        End Try
    End Function

    ''' <summary>
    ''' Creates a tab list with only the creator, date, title and portal, and returns the new
    ''' IDTabList. It returns 0 when an exception is caught and control comes back from the error
    ''' handling.
    ''' </summary>
    Public Function AddTabList(ByVal CreatedByUser As Integer, ByVal CreatedDate As Date, ByVal Title As String, ByVal PortalID As Integer) As Integer

        Try
            ' The Using block closes and disposes the connection on every exit path, including the
            ' Return inside it and any exception raised by Open or ExecuteNonQuery.
            Using conn As SqlConnection = New SqlConnection(mConnection)
            Dim cmd As SqlCommand = New SqlCommand("lgk_AddTabListShort", conn)
            cmd.CommandType = CommandType.StoredProcedure

            ' The output parameter is given no input value. The stored procedure fills it, and the
            ' value can only be read after the command has executed.
            Dim paramIDTabList As SqlParameter = New SqlParameter("@IDTabList", SqlDbType.Int, 4)
            paramIDTabList.Direction = ParameterDirection.Output
            cmd.Parameters.Add(paramIDTabList)

            Dim paramCreatedByUser As SqlParameter = New SqlParameter("@CreatedByUsersID", SqlDbType.Int, 4)
            paramCreatedByUser.Value = CreatedByUser
            cmd.Parameters.Add(paramCreatedByUser)

            Dim paramCreatedDate As SqlParameter = New SqlParameter("@CreatedDate", SqlDbType.DateTime, 8)
            paramCreatedDate.Value = CreatedDate
            cmd.Parameters.Add(paramCreatedDate)

            ' Because the size is fixed at 150, ADO.NET sends at most 150 characters of Title, so
            ' longer titles are cut short rather than rejected.
            Dim paramTitle As SqlParameter = New SqlParameter("@Title", SqlDbType.NVarChar, 150)
            paramTitle.Value = Title
            cmd.Parameters.Add(paramTitle)

            Dim paramPortalID As SqlParameter = New SqlParameter("@PortalID", SqlDbType.Int, 4)
            paramPortalID.Value = PortalID
            cmd.Parameters.Add(paramPortalID)

            ' The connection is opened only after every parameter is built, which keeps it open
            ' for as little time as possible.
            conn.Open()
            ' ExecuteNonQuery is what fills the output parameter. Any rows-affected count it
            ' returns is ignored, so success is judged by the returned ID alone.
            cmd.ExecuteNonQuery()

            ' If the procedure leaves @IDTabList unset, its value is DBNull and this CType throws.
            ' The Catch then turns that into a return value of 0.
            Return CType(paramIDTabList.Value, Integer)
            End Using
        Catch ex As Exception
            ' Same error policy as GetTabListOBJ: raise through RaiseError when ThrowErrors is
            ' set, otherwise publish and continue.
            If ThrowErrors Then
                RaiseError(Me, ex)
            Else
                ExceptionManager.Publish(ex)
            End If
            ' 0 is the failure sentinel, so callers must treat 0 as "not created" rather than as a
            ' valid ID.
            Return 0
        End Try

    End Function

#End Region

#End Region

End Class

#End Region

End Namespace
