' Inserts one toolbar item by passing every column value to the stored procedure lgk_AddToolItem,
' then returns the ID that the procedure writes back. The function belongs to the partial
' ToolBarDB class and relies on members inherited from beldaVan.Data.Base: the connection string
' mConnection, the ExecuteNonQueryAndClose helper, and the ThrowErrors flag with RaiseError for
' routing errors. Control runs straight through. It builds one command, attaches an output
' parameter, adds one input parameter for each argument plus a LastUpdated timestamp, opens the
' connection, executes, and reads the output value. Any exception is caught in the same method and
' ends in a return of 0, after being passed either to RaiseError or to the Exception Management
' Application Block.
#Region "Imports"

Imports System
Imports System.Data
Imports System.Data.SqlClient
Imports System.Math
Imports Microsoft.VisualBasic
Imports beldaVan.Data
Imports Microsoft.ApplicationBlocks.ExceptionManagement
Imports ActiveUp.Net.Mail
Imports System.Web
Imports System.Web.UI.Page

#End Region

#Region "Class Declarations"

Namespace Data
Partial Public Class ToolBarDB
    Inherits beldaVan.Data.Base

    '      ***********************************************tblToolBarItems*************************************************

#End Region

#Region "Add a tblToolBarItem Item"


    ''' <summary>
    ''' Each argument feeds the procedure parameter of the same name with an @ prefix. Booleans are
    ''' sent as bit 0/1, integers as int, and strings as nvarchar capped at a fixed size per
    ''' parameter. The result is the new item's ID on success, or 0 when an exception was caught and
    ''' the handler let control return. Callers therefore need to treat 0 as "not added".
    ''' </summary>
    Public Function AddToolItem(ByVal ToolBarID As Integer, _
                    ByVal iName As String, _
                    ByVal Title As String, _
                    ByVal iAlt As String, _
                    ByVal Sort As Integer, _
                    ByVal AppendVars As String, _
                    ByVal tabType As Integer, _
                    ByVal tabItemID As Integer, _
                    ByVal Selected As Integer, _
                    ByVal Internal As Boolean, _
                    ByVal TabID As Integer, _
                    ByVal ElementsID As Integer, _
                    ByVal PortalID As Integer, _
                    ByVal EnableCounts As Integer, _
                    ByVal spCountType As String, _
                    ByVal AuthorizedRoles As String, _
                    ByVal RequireLogin As Integer, _
                    ByVal Release As Integer, _
                        ByVal iURL As String, _
                        ByVal ShowTitle As Boolean, _
                        ByVal ShowImage As Boolean, _
                        ByVal gCss As String, _
                        ByVal gHeight As String, _
                        ByVal gItemSpacing As Integer, _
                        ByVal gSelectedCss As String, _
                        ByVal gWidth As String, _
                        ByVal iCausesValidation As Boolean, _
                        ByVal iClientSideOnClick As String, _
                        ByVal iCssDown As String, _
                        ByVal iCssOver As String, _
                        ByVal iHeight As String, _
                        ByVal GroupID As String, _
                        ByVal iID As String, _
                        ByVal iImage As String, _
                        ByVal iImageDown As String, _
                        ByVal iImageOver As String, _
                        ByVal iIsDisabled As Boolean, _
                        ByVal iItemType As Integer, _
                        ByVal iShortCut As String, _
                        ByVal iLIcon As String, _
                        ByVal iLIconDown As String, _
                        ByVal iLIconOver As String, _
                        ByVal iLIconWidth As Integer, _
                        ByVal iLIconHeight As Integer, _
                        ByVal iRIcon As String, _
                        ByVal iRIconDown As String, _
                        ByVal iRIconOver As String, _
                        ByVal iRIconWidth As Integer, _
                        ByVal iRIconHeight As Integer, _
                        ByVal NoWrap As Boolean, _
                        ByVal iSearchText As String, _
                        ByVal iSCssDown As String, _
                        ByVal iSCssOver As String, _
                        ByVal iSImage As String, _
                        ByVal iSImageDown As String, _
                        ByVal iSImageOver As String, _
                        ByVal iSLIcon As String, _
                        ByVal iSLIconDown As String, _
                        ByVal iSLIconOver As String, _
                        ByVal iSRIcon As String, _
                        ByVal iSRIconDown As String, _
                        ByVal iSRIconOver As String, _
                        ByVal iURLTarget As String, _
                        ByVal iCss As String, _
                        ByVal iSCss As String, _
                        ByVal iTextAlign As Integer, _
                        ByVal iWidth As String _
                        ) As Integer


        ' The whole body sits inside this Try, including connection construction and the final
        ' cast of the output value. A bad connection string, a failed Open, an error raised by the
        ' procedure or an unusable output value therefore all land in the Catch below instead of
        ' reaching the caller as an exception from here.
        Try

            ' mConnection is used as the connection string, and a new connection object is created
            ' on every call. No connection instance is shared between calls of this method.
            Dim myConnection As New SqlConnection(mConnection)
            ' The command text is only the procedure name. Every value travels as a parameter,
            ' never as text spliced into SQL, so quotes or other SQL characters in names, titles
            ' or URLs are sent as plain data.
            Dim myCommand As New SqlCommand("lgk_AddToolItem", myConnection)

            ' With StoredProcedure, SqlClient binds parameters by name. The order in which they
            ' are added below need not match the procedure's declaration order, but renaming a
            ' parameter on either side breaks the call.
            myCommand.CommandType = CommandType.StoredProcedure

            ' Output-only parameter with no Value assigned. The procedure is expected to fill it
            ' with the new row's ID, and it is read only after execution finishes.
            Dim parameterIDToolItem As New SqlParameter("@IDToolItem", SqlDbType.Int, 4)
            parameterIDToolItem.Direction = ParameterDirection.Output
            myCommand.Parameters.Add(parameterIDToolItem)
            Dim parameterToolBarID As New SqlParameter("@ToolBarID", SqlDbType.Int, 4)
            parameterToolBarID.Value = ToolBarID
            myCommand.Parameters.Add(parameterToolBarID)
            ' For nvarchar parameters the size is the maximum number of characters SqlClient
            ' transmits. A longer string is cut to that length rather than rejected, so a
            ' 160-character iName reaches the procedure as its first 150 characters.
            Dim parameterIName As New SqlParameter("@iName", SqlDbType.NVarChar, 150)
            parameterIName.Value = iName
            myCommand.Parameters.Add(parameterIName)
            ' If a string argument is Nothing, this Value becomes null, which SqlClient treats as
            ' a parameter not supplied rather than as SQL NULL. The procedure then uses its
            ' declared default for that parameter or fails, and a failure ends in the Catch with a
            ' result of 0.
            Dim parameterTitle As New SqlParameter("@Title", SqlDbType.NVarChar, 4000)
            parameterTitle.Value = Title
            myCommand.Parameters.Add(parameterTitle)
            Dim parameterIAlt As New SqlParameter("@iAlt", SqlDbType.NVarChar, 400)
            parameterIAlt.Value = iAlt
            myCommand.Parameters.Add(parameterIAlt)
            ' Sort is passed through unchanged. No check for negative or duplicate sort values is
            ' made here, so any ordering rule lives in the procedure or in the callers.
            Dim parameterSort As New SqlParameter("@Sort", SqlDbType.Int, 4)
            parameterSort.Value = Sort
            myCommand.Parameters.Add(parameterSort)
            Dim parameterAppendVars As New SqlParameter("@AppendVars", SqlDbType.NVarChar, 150)
            parameterAppendVars.Value = AppendVars
            myCommand.Parameters.Add(parameterAppendVars)
            Dim parametertabType As New SqlParameter("@tabType", SqlDbType.Int, 4)
            parametertabType.Value = tabType
            myCommand.Parameters.Add(parametertabType)
            Dim parametertabItemID As New SqlParameter("@tabItemID", SqlDbType.Int, 4)
            parametertabItemID.Value = tabItemID
            myCommand.Parameters.Add(parametertabItemID)
            Dim parameterSelected As New SqlParameter("@Selected", SqlDbType.Int, 4)
            parameterSelected.Value = Selected
            myCommand.Parameters.Add(parameterSelected)
            ' Abs(CInt(b)) maps a VB Boolean onto the 0/1 range of a bit. CInt(True) is -1 in
            ' Visual Basic, so True becomes Abs(-1) = 1, and False stays CInt(False) = 0. The same
            ' conversion is repeated for every Boolean argument below.
            Dim parameterInternal As New SqlParameter("@Internal", SqlDbType.Bit, 1)
            parameterInternal.Value = Abs(CInt(Internal))
            myCommand.Parameters.Add(parameterInternal)
            Dim parameterTabID As New SqlParameter("@TabID", SqlDbType.Int, 4)
            parameterTabID.Value = TabID
            myCommand.Parameters.Add(parameterTabID)
            Dim parameterElementsID As New SqlParameter("@ElementsID", SqlDbType.Int, 4)
            parameterElementsID.Value = ElementsID
            myCommand.Parameters.Add(parameterElementsID)
            Dim parameterPortalID As New SqlParameter("@PortalID", SqlDbType.Int, 4)
            parameterPortalID.Value = PortalID
            myCommand.Parameters.Add(parameterPortalID)
            Dim parameterEnableCounts As New SqlParameter("@EnableCounts", SqlDbType.Int, 4)
            parameterEnableCounts.Value = EnableCounts
            myCommand.Parameters.Add(parameterEnableCounts)
            ' spCountType is capped at 50 characters and AuthorizedRoles, just below, at 500. A
            ' longer role list is silently shortened to its first 500 characters before the
            ' procedure sees it.
            Dim parameterspCountType As New SqlParameter("@spCountType", SqlDbType.NVarChar, 50)
            parameterspCountType.Value = spCountType
            myCommand.Parameters.Add(parameterspCountType)
            Dim parameterAuthorizedRoles As New SqlParameter("@AuthorizedRoles", SqlDbType.NVarChar, 500)
            parameterAuthorizedRoles.Value = AuthorizedRoles
            myCommand.Parameters.Add(parameterAuthorizedRoles)
            Dim parameterRequireLogin As New SqlParameter("@RequireLogin", SqlDbType.Int, 4)
            parameterRequireLogin.Value = RequireLogin
            myCommand.Parameters.Add(parameterRequireLogin)
            Dim parameterRelease As New SqlParameter("@Release", SqlDbType.Int, 4)
            parameterRelease.Value = Release
            myCommand.Parameters.Add(parameterRelease)
            ' LastUpdated is not taken from the caller. It is stamped with Now, the web server's
            ' local clock at the moment the command is built, not the database server's time.
            Dim parameterLastUpdated As New SqlParameter("@LastUpdated", SqlDbType.DateTime, 8)
            parameterLastUpdated.Value = Now
            myCommand.Parameters.Add(parameterLastUpdated)
            Dim parameteriURL As New SqlParameter("@iURL", SqlDbType.NVarChar, 400)
            parameteriURL.Value = iURL
            myCommand.Parameters.Add(parameteriURL)
            ' Although the local variable is named parametershowLBL, it binds to @ShowTitle by
            ' name, and the ShowTitle argument goes through the same Boolean-to-bit conversion.
            Dim parametershowLBL As New SqlParameter("@ShowTitle", SqlDbType.Bit, 1)
            parametershowLBL.Value = Abs(CInt(ShowTitle))
            myCommand.Parameters.Add(parametershowLBL)
            Dim parametershowImage As New SqlParameter("@ShowImage", SqlDbType.Bit, 1)
            parametershowImage.Value = Abs(CInt(ShowImage))
            myCommand.Parameters.Add(parametershowImage)
            Dim parametergCss As New SqlParameter("@gCss", SqlDbType.NVarChar, 50)
            parametergCss.Value = gCss
            myCommand.Parameters.Add(parametergCss)
            ' gHeight, and gWidth and iWidth below, are strings capped at 4 characters. A value
            ' such as "100px" would reach the procedure as "100p", so unit-suffixed sizes must
            ' stay within four characters, e.g. "99px" or "100%" rather than "100px".
            Dim parametergHeight As New SqlParameter("@gHeight", SqlDbType.NVarChar, 4)
            parametergHeight.Value = gHeight
            myCommand.Parameters.Add(parametergHeight)
            ' Unlike the size strings around it, item spacing is sent as an int, so the caller
            ' supplies a bare number with no unit text.
            Dim parametergItemSpacing As New SqlParameter("@gItemSpacing", SqlDbType.Int, 4)
            parametergItemSpacing.Value = gItemSpacing
            myCommand.Parameters.Add(parametergItemSpacing)
            Dim parametergSelectedCss As New SqlParameter("@gSelectedCss", SqlDbType.NVarChar, 50)
            parametergSelectedCss.Value = gSelectedCss
            myCommand.Parameters.Add(parametergSelectedCss)
            Dim parametergWidth As New SqlParameter("@gWidth", SqlDbType.NVarChar, 4)
            parametergWidth.Value = gWidth
            myCommand.Parameters.Add(parametergWidth)
            Dim parameteriCausesValidation As New SqlParameter("@iCausesValidation", SqlDbType.Bit, 1)
            parameteriCausesValidation.Value = Abs(CInt(iCausesValidation))
            myCommand.Parameters.Add(parameteriCausesValidation)
            Dim parameteriClientSideOnClick As New SqlParameter("@iClientSideOnClick", SqlDbType.NVarChar, 50)
            parameteriClientSideOnClick.Value = iClientSideOnClick
            myCommand.Parameters.Add(parameteriClientSideOnClick)
            Dim parameteriCssDown As New SqlParameter("@iCssDown", SqlDbType.NVarChar, 50)
            parameteriCssDown.Value = iCssDown
            myCommand.Parameters.Add(parameteriCssDown)
            Dim parameteriCssOver As New SqlParameter("@iCssOver", SqlDbType.NVarChar, 50)
            parameteriCssOver.Value = iCssOver
            myCommand.Parameters.Add(parameteriCssOver)
            ' iHeight allows 50 characters while iWidth at the end allows only 4. Equal-looking
            ' height and width values can therefore arrive differently, e.g. "120px" kept whole
            ' here but cut to "120p" for iWidth.
            Dim parameteriHeight As New SqlParameter("@iHeight", SqlDbType.NVarChar, 50)
            parameteriHeight.Value = iHeight
            myCommand.Parameters.Add(parameteriHeight)
            Dim parameterGroupID As New SqlParameter("@GroupID", SqlDbType.NVarChar, 50)
            parameterGroupID.Value = GroupID
            myCommand.Parameters.Add(parameterGroupID)
            Dim parameteriID As New SqlParameter("@iID", SqlDbType.NVarChar, 50)
            parameteriID.Value = iID
            myCommand.Parameters.Add(parameteriID)
            ' Image and icon paths in this block, and in the left, right and S-prefixed icon and
            ' image groups below, are all capped at 400 characters. Each one is truncated
            ' separately if longer.
            Dim parameteriImage As New SqlParameter("@iImage", SqlDbType.NVarChar, 400)
            parameteriImage.Value = iImage
            myCommand.Parameters.Add(parameteriImage)
            Dim parameteriImageDown As New SqlParameter("@iImageDown", SqlDbType.NVarChar, 400)
            parameteriImageDown.Value = iImageDown
            myCommand.Parameters.Add(parameteriImageDown)
            Dim parameteriImageOver As New SqlParameter("@iImageOver", SqlDbType.NVarChar, 400)
            parameteriImageOver.Value = iImageOver
            myCommand.Parameters.Add(parameteriImageOver)
            ' A disabled item is stored as bit 1 and an enabled one as 0, via the same
            ' Abs(CInt(...)) conversion.
            Dim parameteriIsDisabled As New SqlParameter("@iIsDisabled", SqlDbType.Bit, 1)
            parameteriIsDisabled.Value = Abs(CInt(iIsDisabled))
            myCommand.Parameters.Add(parameteriIsDisabled)
            Dim parameteriItemType As New SqlParameter("@iItemType", SqlDbType.Int, 4)
            parameteriItemType.Value = iItemType
            myCommand.Parameters.Add(parameteriItemType)
            ' The shortcut text allows only 20 characters, the smallest nvarchar cap in this
            ' method apart from the 4-character size fields.
            Dim parameteriShortCut As New SqlParameter("@iShortCut", SqlDbType.NVarChar, 20)
            parameteriShortCut.Value = iShortCut
            myCommand.Parameters.Add(parameteriShortCut)
            Dim parameteriLIcon As New SqlParameter("@iLIcon", SqlDbType.NVarChar, 400)
            parameteriLIcon.Value = iLIcon
            myCommand.Parameters.Add(parameteriLIcon)
            Dim parameteriLIconDown As New SqlParameter("@iLIconDown", SqlDbType.NVarChar, 400)
            parameteriLIconDown.Value = iLIconDown
            myCommand.Parameters.Add(parameteriLIconDown)
            Dim parameteriLIconOver As New SqlParameter("@iLIconOver", SqlDbType.NVarChar, 400)
            parameteriLIconOver.Value = iLIconOver
            myCommand.Parameters.Add(parameteriLIconOver)
            ' Icon width and height are ints passed as given. Zero or negative values are not
            ' rejected here.
            Dim parameteriLIconWidth As New SqlParameter("@iLIconWidth", SqlDbType.Int, 4)
            parameteriLIconWidth.Value = iLIconWidth
            myCommand.Parameters.Add(parameteriLIconWidth)
            Dim parameteriLIconHeight As New SqlParameter("@iLIconHeight", SqlDbType.Int, 4)
            parameteriLIconHeight.Value = iLIconHeight
            myCommand.Parameters.Add(parameteriLIconHeight)
            Dim parameteriRIcon As New SqlParameter("@iRIcon", SqlDbType.NVarChar, 400)
            parameteriRIcon.Value = iRIcon
            myCommand.Parameters.Add(parameteriRIcon)
            Dim parameteriRIconDown As New SqlParameter("@iRIconDown", SqlDbType.NVarChar, 400)
            parameteriRIconDown.Value = iRIconDown
            myCommand.Parameters.Add(parameteriRIconDown)
            Dim parameteriRIconOver As New SqlParameter("@iRIconOver", SqlDbType.NVarChar, 400)
            parameteriRIconOver.Value = iRIconOver
            myCommand.Parameters.Add(parameteriRIconOver)
            Dim parameteriRIconWidth As New SqlParameter("@iRIconWidth", SqlDbType.Int, 4)
            parameteriRIconWidth.Value = iRIconWidth
            myCommand.Parameters.Add(parameteriRIconWidth)
            Dim parameteriRIconHeight As New SqlParameter("@iRIconHeight", SqlDbType.Int, 4)
            parameteriRIconHeight.Value = iRIconHeight
            myCommand.Parameters.Add(parameteriRIconHeight)
            ' NoWrap True is sent as 1 and False as 0.
            Dim parameterNoWrap As New SqlParameter("@NoWrap", SqlDbType.Bit, 1)
            parameterNoWrap.Value = Abs(CInt(NoWrap))
            myCommand.Parameters.Add(parameterNoWrap)
            ' Search text is capped at 100 characters, different from both the 50-character CSS
            ' fields and the 400-character path fields.
            Dim parameteriSearchText As New SqlParameter("@iSearchText", SqlDbType.NVarChar, 100)
            parameteriSearchText.Value = iSearchText
            myCommand.Parameters.Add(parameteriSearchText)
            Dim parameteriSCssDown As New SqlParameter("@iSCssDown", SqlDbType.NVarChar, 50)
            parameteriSCssDown.Value = iSCssDown
            myCommand.Parameters.Add(parameteriSCssDown)
            Dim parameteriSCssOver As New SqlParameter("@iSCssOver", SqlDbType.NVarChar, 50)
            parameteriSCssOver.Value = iSCssOver
            myCommand.Parameters.Add(parameteriSCssOver)
            Dim parameteriSImage As New SqlParameter("@iSImage", SqlDbType.NVarChar, 400)
            parameteriSImage.Value = iSImage
            myCommand.Parameters.Add(parameteriSImage)
            Dim parameteriSImageDown As New SqlParameter("@iSImageDown", SqlDbType.NVarChar, 400)
            parameteriSImageDown.Value = iSImageDown
            myCommand.Parameters.Add(parameteriSImageDown)
            Dim parameteriSImageOver As New SqlParameter("@iSImageOver", SqlDbType.NVarChar, 400)
            parameteriSImageOver.Value = iSImageOver
            myCommand.Parameters.Add(parameteriSImageOver)
            Dim parameteriSLIcon As New SqlParameter("@iSLIcon", SqlDbType.NVarChar, 400)
            parameteriSLIcon.Value = iSLIcon
            myCommand.Parameters.Add(parameteriSLIcon)
            Dim parameteriSLIconDown As New SqlParameter("@iSLIconDown", SqlDbType.NVarChar, 400)
            parameteriSLIconDown.Value = iSLIconDown
            myCommand.Parameters.Add(parameteriSLIconDown)
            Dim parameteriSLIconOver As New SqlParameter("@iSLIconOver", SqlDbType.NVarChar, 400)
            parameteriSLIconOver.Value = iSLIconOver
            myCommand.Parameters.Add(parameteriSLIconOver)
            Dim parameteriSRIcon As New SqlParameter("@iSRIcon", SqlDbType.NVarChar, 400)
            parameteriSRIcon.Value = iSRIcon
            myCommand.Parameters.Add(parameteriSRIcon)
            Dim parameteriSRIconDown As New SqlParameter("@iSRIconDown", SqlDbType.NVarChar, 400)
            parameteriSRIconDown.Value = iSRIconDown
            myCommand.Parameters.Add(parameteriSRIconDown)
            Dim parameteriSRIconOver As New SqlParameter("@iSRIconOver", SqlDbType.NVarChar, 400)
            parameteriSRIconOver.Value = iSRIconOver
            myCommand.Parameters.Add(parameteriSRIconOver)
            Dim parameteriURLTarget As New SqlParameter("@iURLTarget", SqlDbType.NVarChar, 50)
            parameteriURLTarget.Value = iURLTarget
            myCommand.Parameters.Add(parameteriURLTarget)
            Dim parameteriCss As New SqlParameter("@iCss", SqlDbType.NVarChar, 50)
            parameteriCss.Value = iCss
            myCommand.Parameters.Add(parameteriCss)
            Dim parameteriSCss As New SqlParameter("@iSCss", SqlDbType.NVarChar, 50)
            parameteriSCss.Value = iSCss
            myCommand.Parameters.Add(parameteriSCss)
            ' iTextAlign is sent as a plain int. No range check is made here, so only the
            ' procedure or the reader of the row interprets the number.
            Dim parameteriTextAlign As New SqlParameter("@iTextAlign", SqlDbType.Int, 4)
            parameteriTextAlign.Value = iTextAlign
            myCommand.Parameters.Add(parameteriTextAlign)
            ' This is the last input parameter added. Since binding is by name, a new procedure
            ' parameter can be appended here without reordering the others.
            Dim parameteriWidth As New SqlParameter("@iWidth", SqlDbType.NVarChar, 4)
            parameteriWidth.Value = iWidth
            myCommand.Parameters.Add(parameteriWidth)
            ' The connection is opened only after every parameter is built, which keeps it open
            ' just for the execution. An exception from Open is handled by the same Catch.
            myConnection.Open()
            ' The inherited ExecuteNonQueryAndClose runs the command. The output parameter is read
            ' only after this call returns, because its value is not available before execution
            ' completes.
            ExecuteNonQueryAndClose(myCommand)
            ' CInt converts the output value to the function's Integer result. If the procedure
            ' left @IDToolItem unset, its value is DBNull, CInt throws InvalidCastException, and
            ' the Catch turns that into a return of 0.
            Return CInt(parameterIDToolItem.Value)
        Catch objException As Exception
            ' Fire the Error Event
            If ThrowErrors Then
                ' When ThrowErrors is set, the exception goes to RaiseError with this instance as
                ' the sender. Whether control comes back here afterwards depends on RaiseError.
                RaiseError(Me, objException)
            Else
                ' Otherwise the exception is handed to ExceptionManager.Publish from the Exception
                ' Management Application Block, and execution continues to the failure return.
                ExceptionManager.Publish(objException)
            End If
            ' 0 is the failure result returned whenever the Catch completes. Because it is also a
            ' plain Integer, callers cannot tell which step failed from the return value alone.
            Return 0
        End Try
    End Function

#End Region

End Class
End Namespace
