' Wraps the stored procedures that add, update, flip the release of, copy and look up menu bar
' rows, so callers pass plain .NET values and get back IDs, flags, readers or data sets. Every
' method builds a SqlCommand of type StoredProcedure on a new SqlConnection made from the
' inherited mConnection, adds typed parameters, opens the connection and passes the command to an
' inherited execute helper. Output parameters carry results back: the new ID from the add and copy
' calls, the new Release value from the flip call and the owning bar ID from the item lookup. All
' members except GetMenuBarByMenuItem handle errors the same way. With ThrowErrors set they call
' RaiseError, and otherwise they publish through ExceptionManager. They then return a neutral
' value: 0, False, Nothing or an empty one-table DataSet.
Imports System.Data.SqlClient
Imports System.Web.UI.Page
Imports Microsoft.ApplicationBlocks.ExceptionManagement
Imports System.Xml.Serialization

Namespace Data

    Partial Public Class MenuBarDB
        Inherits beldaVan.Data.Base


#Region " Add  "

        Public Function AddMenuBar(ByVal CreatedByUsersID As Int32, ByVal CreatedDate As Date, ByVal Title As String, ByVal StartItemID As Int32, ByVal PortalID As Int32, ByVal Release As Int32, ByVal AppendVars As String, ByVal Alignment As Integer, _
        ByVal CauseValiation As Boolean, ByVal DefaultGChildSelectedCss As String, ByVal DefaultIChildExpandedCss As String, ByVal DefaultIChildSelectedCss As String, ByVal DefaultISelectedCssDown As String, _
        ByVal DefaultISelectedCssOver As String, ByVal DefaultGroupCss As String, ByVal DefaultGroupSelectedCss As String, ByVal DefaultItemCss As String, ByVal DefaultItemCssDown As String, _
        ByVal DefaultItemCssOver As String, ByVal DefaultISelectCss As String, ByVal DefaultISelectCssDown As String, ByVal DefaultISelectCssOver As String, ByVal DefaultItemSpacing As Integer, _
        ByVal DefaultTarget As String, ByVal EffectDuration As Integer, ByVal ExpandDelay As Integer, ByVal ExpandEffect As Integer, ByVal FloatingAlignment As Integer, ByVal FloatingOffsetX As Integer, _
        ByVal FloatingOffsetY As Integer, ByVal mHeight As String, ByVal HideSelectElements As Boolean, ByVal HighlightExpandPath As Boolean, ByVal HighlightSelectedPath As Boolean, ByVal IsContextMenu As Boolean, _
        ByVal IsMovable As Boolean, ByVal MenuData As String, ByVal MenuStyle As Integer, ByVal OffsetX As Integer, ByVal OffsetY As Integer, ByVal ShadowColor As String, ByVal ShadowEnabled As Boolean, ByVal ShadowOffset As Integer, ByVal mWidth As String, ByVal CssClass As String) As Integer

            Try

                ' A new connection is made for each call from the inherited connection string. It
                ' stays closed while the parameters are built and is opened only at the end.
                Dim cn As New SqlConnection(mConnection)
                Dim cm As New SqlCommand("lgk_AddMenuBar", cn)

                ' With StoredProcedure as the command type, the command text is a procedure name
                ' and every value is bound by parameter name, not pasted into SQL text.
                cm.CommandType = CommandType.StoredProcedure

                ' @IDMenuBar is output only. No value is sent for it, and the key the procedure
                ' assigns is read back after execution. Size 4 matches the 4-byte int.
                Dim paramIDMenuBar As New SqlParameter("@IDMenuBar", SqlDbType.Int, 4)
                paramIDMenuBar.Direction = ParameterDirection.Output
                cm.Parameters.Add(paramIDMenuBar)

                Dim paramCreatedByUsersID As New SqlParameter("@CreatedByUsersID", SqlDbType.Int, 4)
                paramCreatedByUsersID.Value = CreatedByUsersID
                cm.Parameters.Add(paramCreatedByUsersID)

                Dim paramCreatedDate As New SqlParameter("@CreatedDate", SqlDbType.DateTime, 8)
                paramCreatedDate.Value = CreatedDate
                cm.Parameters.Add(paramCreatedDate)

                ' For input parameters, the NVarChar size is the most that ADO.NET sends; a longer
                ' string is cut to that size. For example, a 200-character Title reaches the
                ' procedure as its first 150 characters. The sizes of 50 on the CSS parameters
                ' below work the same way.
                Dim paramTitle As New SqlParameter("@Title", SqlDbType.NVarChar, 150)
                paramTitle.Value = Title
                cm.Parameters.Add(paramTitle)

                Dim paramStartItemID As New SqlParameter("@StartItemID", SqlDbType.Int, 4)
                paramStartItemID.Value = StartItemID
                cm.Parameters.Add(paramStartItemID)

                Dim paramPortalID As New SqlParameter("@PortalID", SqlDbType.Int, 4)
                paramPortalID.Value = PortalID
                cm.Parameters.Add(paramPortalID)

                Dim paramRelease As New SqlParameter("@Release", SqlDbType.Int, 4)
                paramRelease.Value = Release
                cm.Parameters.Add(paramRelease)

                Dim paramAppendVars As New SqlParameter("@AppendVars", SqlDbType.NVarChar, 150)
                paramAppendVars.Value = AppendVars
                cm.Parameters.Add(paramAppendVars)

                ' LastUpdated never comes from the caller. Date.Today stamps the current local
                ' date with a midnight time, so two saves on the same day store the same value.
                Dim paramLastUpdated As New SqlParameter("@LastUpdated", SqlDbType.DateTime, 8)
                paramLastUpdated.Value = Date.Today
                cm.Parameters.Add(paramLastUpdated)

                Dim paramAlignment As New SqlParameter("@Alignment", SqlDbType.Int, 4)
                paramAlignment.Value = Alignment
                cm.Parameters.Add(paramAlignment)

                Dim paramCauseValiation As New SqlParameter("@CauseValiation", SqlDbType.Bit, 1)
                ' In VB, CInt(True) is -1. Math.Abs turns that into 1 and leaves False as 0, so
                ' the bit parameter always gets an explicit 1 or 0. The same conversion is used
                ' for every Boolean parameter below.
                paramCauseValiation.Value = Math.Abs(CInt(CauseValiation))
                cm.Parameters.Add(paramCauseValiation)

                Dim paramDefaultGChildSelectedCss As New SqlParameter("@DefaultGChildSelectedCss", SqlDbType.NVarChar, 50)
                paramDefaultGChildSelectedCss.Value = DefaultGChildSelectedCss
                cm.Parameters.Add(paramDefaultGChildSelectedCss)

                Dim paramDefaultIChildExpandedCss As New SqlParameter("@DefaultIChildExpandedCss", SqlDbType.NVarChar, 50)
                paramDefaultIChildExpandedCss.Value = DefaultIChildExpandedCss
                cm.Parameters.Add(paramDefaultIChildExpandedCss)

                Dim paramDefaultIChildSelectedCss As New SqlParameter("@DefaultIChildSelectedCss", SqlDbType.NVarChar, 50)
                paramDefaultIChildSelectedCss.Value = DefaultIChildSelectedCss
                cm.Parameters.Add(paramDefaultIChildSelectedCss)

                Dim paramDefaultISelectedCssDown As New SqlParameter("@DefaultISelectedCssDown", SqlDbType.NVarChar, 50)
                paramDefaultISelectedCssDown.Value = DefaultISelectedCssDown
                cm.Parameters.Add(paramDefaultISelectedCssDown)

                Dim paramDefaultISelectedCssOver As New SqlParameter("@DefaultISelectedCssOver", SqlDbType.NVarChar, 50)
                paramDefaultISelectedCssOver.Value = DefaultISelectedCssOver
                cm.Parameters.Add(paramDefaultISelectedCssOver)

                Dim paramDefaultGroupCss As New SqlParameter("@DefaultGroupCss", SqlDbType.NVarChar, 50)
                paramDefaultGroupCss.Value = DefaultGroupCss
                cm.Parameters.Add(paramDefaultGroupCss)

                Dim paramDefaultGroupSelectedCss As New SqlParameter("@DefaultGroupSelectedCss", SqlDbType.NVarChar, 50)
                paramDefaultGroupSelectedCss.Value = DefaultGroupSelectedCss
                cm.Parameters.Add(paramDefaultGroupSelectedCss)

                Dim paramDefaultItemCss As New SqlParameter("@DefaultItemCss", SqlDbType.NVarChar, 50)
                paramDefaultItemCss.Value = DefaultItemCss
                cm.Parameters.Add(paramDefaultItemCss)

                Dim paramDefaultItemCssDown As New SqlParameter("@DefaultItemCssDown", SqlDbType.NVarChar, 50)
                paramDefaultItemCssDown.Value = DefaultItemCssDown
                cm.Parameters.Add(paramDefaultItemCssDown)

                Dim paramDefaultItemCssOver As New SqlParameter("@DefaultItemCssOver", SqlDbType.NVarChar, 50)
                paramDefaultItemCssOver.Value = DefaultItemCssOver
                cm.Parameters.Add(paramDefaultItemCssOver)

                Dim paramDefaultISelectCss As New SqlParameter("@DefaultISelectCss", SqlDbType.NVarChar, 50)
                paramDefaultISelectCss.Value = DefaultISelectCss
                cm.Parameters.Add(paramDefaultISelectCss)

                Dim paramDefaultISelectCssDown As New SqlParameter("@DefaultISelectCssDown", SqlDbType.NVarChar, 50)
                paramDefaultISelectCssDown.Value = DefaultISelectCssDown
                cm.Parameters.Add(paramDefaultISelectCssDown)


                Dim paramDefaultISelectCssOver As New SqlParameter("@DefaultISelectCssOver", SqlDbType.NVarChar, 50)
                paramDefaultISelectCssOver.Value = DefaultISelectCssOver
                cm.Parameters.Add(paramDefaultISelectCssOver)

                Dim paramDefaultItemSpacing As New SqlParameter("@DefaultItemSpacing", SqlDbType.Int, 4)
                paramDefaultItemSpacing.Value = DefaultItemSpacing
                cm.Parameters.Add(paramDefaultItemSpacing)

                Dim paramDefaultTarget As New SqlParameter("@DefaultTarget", SqlDbType.NVarChar, 50)
                paramDefaultTarget.Value = DefaultTarget
                cm.Parameters.Add(paramDefaultTarget)

                Dim paramEffectDuration As New SqlParameter("@EffectDuration", SqlDbType.Int, 4)
                paramEffectDuration.Value = EffectDuration
                cm.Parameters.Add(paramEffectDuration)

                Dim paramExpandDelay As New SqlParameter("@ExpandDelay", SqlDbType.Int, 4)
                paramExpandDelay.Value = ExpandDelay
                cm.Parameters.Add(paramExpandDelay)

                Dim paramExpandEffect As New SqlParameter("@ExpandEffect", SqlDbType.Int, 4)
                paramExpandEffect.Value = ExpandEffect
                cm.Parameters.Add(paramExpandEffect)

                Dim paramFloatingAlignment As New SqlParameter("@FloatingAlignment", SqlDbType.Int, 4)
                paramFloatingAlignment.Value = FloatingAlignment
                cm.Parameters.Add(paramFloatingAlignment)

                Dim paramFloatingOffsetX As New SqlParameter("@FloatingOffsetX", SqlDbType.Int, 4)
                paramFloatingOffsetX.Value = FloatingOffsetX
                cm.Parameters.Add(paramFloatingOffsetX)

                Dim paramFloatingOffsetY As New SqlParameter("@FloatingOffsetY", SqlDbType.Int, 4)
                paramFloatingOffsetY.Value = FloatingOffsetY
                cm.Parameters.Add(paramFloatingOffsetY)

                ' @mHeight has a size of 4, so a height string longer than four characters is cut:
                ' "1000px" would be sent as "1000". @mWidth further down has the same limit.
                Dim paramHeight As New SqlParameter("@mHeight", SqlDbType.NVarChar, 4)
                paramHeight.Value = mHeight
                cm.Parameters.Add(paramHeight)

                Dim paramHideSelectElements As New SqlParameter("@HideSelectElements", SqlDbType.Bit, 1)
                paramHideSelectElements.Value = Math.Abs(CInt(HideSelectElements))
                cm.Parameters.Add(paramHideSelectElements)

                Dim paramHighlightExpandPath As New SqlParameter("@HighlightExpandPath", SqlDbType.Bit, 1)
                paramHighlightExpandPath.Value = Math.Abs(CInt(HighlightExpandPath))
                cm.Parameters.Add(paramHighlightExpandPath)

                Dim paramHighlightSelectedPath As New SqlParameter("@HighlightSelectedPath", SqlDbType.Bit, 1)
                paramHighlightSelectedPath.Value = Math.Abs(CInt(HighlightSelectedPath))
                cm.Parameters.Add(paramHighlightSelectedPath)

                Dim paramIsContextMenu As New SqlParameter("@IsContextMenu", SqlDbType.Bit, 1)
                paramIsContextMenu.Value = Math.Abs(CInt(IsContextMenu))
                cm.Parameters.Add(paramIsContextMenu)

                Dim paramIsMovable As New SqlParameter("@IsMovable", SqlDbType.Bit, 1)
                paramIsMovable.Value = Math.Abs(CInt(IsMovable))
                cm.Parameters.Add(paramIsMovable)

                ' @MenuData is capped at 400 characters by the same size rule, and anything longer
                ' is cut before it is sent.
                Dim paramMenuData As New SqlParameter("@MenuData", SqlDbType.NVarChar, 400)
                paramMenuData.Value = MenuData
                cm.Parameters.Add(paramMenuData)

                Dim paramMenuStyle As New SqlParameter("@MenuStyle", SqlDbType.Int, 4)
                paramMenuStyle.Value = MenuStyle
                cm.Parameters.Add(paramMenuStyle)

                Dim paramOffsetX As New SqlParameter("@OffsetX", SqlDbType.Int, 4)
                paramOffsetX.Value = OffsetX
                cm.Parameters.Add(paramOffsetX)

                Dim paramOffsetY As New SqlParameter("@OffsetY", SqlDbType.Int, 4)
                paramOffsetY.Value = OffsetY
                cm.Parameters.Add(paramOffsetY)

                ' @ShadowColor takes at most 6 characters, and a longer string is cut to its first
                ' six.
                Dim paramShadowColor As New SqlParameter("@ShadowColor", SqlDbType.NVarChar, 6)
                paramShadowColor.Value = ShadowColor
                cm.Parameters.Add(paramShadowColor)

                Dim paramShadowEnabled As New SqlParameter("@ShadowEnabled", SqlDbType.Bit, 1)
                paramShadowEnabled.Value = Math.Abs(CInt(ShadowEnabled))
                cm.Parameters.Add(paramShadowEnabled)

                Dim paramShadowOffset As New SqlParameter("@ShadowOffset", SqlDbType.Int, 4)
                paramShadowOffset.Value = ShadowOffset
                cm.Parameters.Add(paramShadowOffset)

                Dim paramWidth As New SqlParameter("@mWidth", SqlDbType.NVarChar, 4)
                paramWidth.Value = mWidth
                cm.Parameters.Add(paramWidth)

                Dim paramCssClass As New SqlParameter("@CssClass", SqlDbType.NVarChar, 50)
                paramCssClass.Value = CssClass
                cm.Parameters.Add(paramCssClass)

                ' The connection is opened only after every parameter exists, and the command,
                ' which carries the connection, is then passed to the inherited helper. Output
                ' values can be read only after the helper returns.
                cn.Open()
                ExecuteNonQueryAndClose(cm)

                ' If the procedure leaves @IDMenuBar NULL, CInt(DBNull.Value) throws
                ' InvalidCastException. The Catch below turns that into a result of 0.
                Return CInt(paramIDMenuBar.Value)

            Catch ex As Exception
                ' ThrowErrors picks the route for a failure: RaiseError when it is set, and
                ' publishing through ExceptionManager when it is not. In both cases, if control
                ' comes back here, the method goes on to the failure return.
                If Me.ThrowErrors Then
                    RaiseError(Me, ex)
                Else
                    ExceptionManager.Publish(ex)
                End If
                ' 0 is the failure result, reached after the error has been raised or published.
                Return 0
            End Try

        End Function

#End Region

#Region " Update "

        ''' <summary>
        ''' Overwrites the stored fields of the bar identified by IDMenuBar with the values given.
        ''' The parameter list matches AddMenuBar one for one, except that IDMenuBar is sent as an
        ''' input rather than read as an output. Every argument is sent, so a caller changing one
        ''' field still has to supply all the others. True only shows that the procedure ran without
        ''' an exception, not that a row with that ID existed.
        ''' </summary>
        Public Function UpdateMenuBar(ByVal IDMenuBar As Int32, ByVal CreatedByUsersID As Int32, ByVal CreatedDate As Date, ByVal Title As String, ByVal StartItemID As Int32, ByVal PortalID As Int32, ByVal Release As Int32, ByVal AppendVars As String, ByVal Alignment As Integer, _
        ByVal CauseValiation As Boolean, ByVal DefaultGChildSelectedCss As String, ByVal DefaultIChildExpandedCss As String, ByVal DefaultIChildSelectedCss As String, ByVal DefaultISelectedCssDown As String, _
        ByVal DefaultISelectedCssOver As String, ByVal DefaultGroupCss As String, ByVal DefaultGroupSelectedCss As String, ByVal DefaultItemCss As String, ByVal DefaultItemCssDown As String, _
        ByVal DefaultItemCssOver As String, ByVal DefaultISelectCss As String, ByVal DefaultISelectCssDown As String, ByVal DefaultISelectCssOver As String, ByVal DefaultItemSpacing As Integer, _
        ByVal DefaultTarget As String, ByVal EffectDuration As Integer, ByVal ExpandDelay As Integer, ByVal ExpandEffect As Integer, ByVal FloatingAlignment As Integer, ByVal FloatingOffsetX As Integer, _
        ByVal FloatingOffsetY As Integer, ByVal mHeight As String, ByVal HideSelectElements As Boolean, ByVal HighlightExpandPath As Boolean, ByVal HighlightSelectedPath As Boolean, ByVal IsContextMenu As Boolean, _
        ByVal IsMovable As Boolean, ByVal MenuData As String, ByVal MenuStyle As Integer, ByVal OffsetX As Integer, ByVal OffsetY As Integer, ByVal ShadowColor As String, ByVal ShadowEnabled As Boolean, ByVal ShadowOffset As Integer, ByVal mWidth As String, ByVal CssClass As String) As Boolean

            Try

                Dim cn As New SqlConnection(mConnection)
                Dim cm As New SqlCommand("lgk_UpdateMenuBar", cn)

                cm.CommandType = CommandType.StoredProcedure

                ' Here @IDMenuBar is an input that selects the row, unlike the output parameter of
                ' the same name in AddMenuBar.
                Dim paramIDMenuBar As New SqlParameter("@IDMenuBar", SqlDbType.Int, 4)
                paramIDMenuBar.Value = IDMenuBar
                cm.Parameters.Add(paramIDMenuBar)

                Dim paramCreatedByUsersID As New SqlParameter("@CreatedByUsersID", SqlDbType.Int, 4)
                paramCreatedByUsersID.Value = CreatedByUsersID
                cm.Parameters.Add(paramCreatedByUsersID)

                Dim paramCreatedDate As New SqlParameter("@CreatedDate", SqlDbType.DateTime, 8)
                paramCreatedDate.Value = CreatedDate
                cm.Parameters.Add(paramCreatedDate)

                Dim paramTitle As New SqlParameter("@Title", SqlDbType.NVarChar, 150)
                paramTitle.Value = Title
                cm.Parameters.Add(paramTitle)

                Dim paramStartItemID As New SqlParameter("@StartItemID", SqlDbType.Int, 4)
                paramStartItemID.Value = StartItemID
                cm.Parameters.Add(paramStartItemID)

                Dim paramPortalID As New SqlParameter("@PortalID", SqlDbType.Int, 4)
                paramPortalID.Value = PortalID
                cm.Parameters.Add(paramPortalID)

                Dim paramRelease As New SqlParameter("@Release", SqlDbType.Int, 4)
                paramRelease.Value = Release
                cm.Parameters.Add(paramRelease)

                Dim paramAppendVars As New SqlParameter("@AppendVars", SqlDbType.NVarChar, 150)
                paramAppendVars.Value = AppendVars
                cm.Parameters.Add(paramAppendVars)

                Dim paramLastUpdated As New SqlParameter("@LastUpdated", SqlDbType.DateTime, 8)
                ' As in AddMenuBar, LastUpdated is set to today's date here. CreatedDate and
                ' CreatedByUsersID above are passed through from the caller unchanged, so an
                ' update can also rewrite them.
                paramLastUpdated.Value = Date.Today
                cm.Parameters.Add(paramLastUpdated)

                Dim paramAlignment As New SqlParameter("@Alignment", SqlDbType.Int, 4)
                paramAlignment.Value = Alignment
                cm.Parameters.Add(paramAlignment)

                Dim paramCauseValiation As New SqlParameter("@CauseValiation", SqlDbType.Bit, 1)
                paramCauseValiation.Value = Math.Abs(CInt(CauseValiation))
                cm.Parameters.Add(paramCauseValiation)

                Dim paramDefaultGChildSelectedCss As New SqlParameter("@DefaultGChildSelectedCss", SqlDbType.NVarChar, 50)
                paramDefaultGChildSelectedCss.Value = DefaultGChildSelectedCss
                cm.Parameters.Add(paramDefaultGChildSelectedCss)

                Dim paramDefaultIChildExpandedCss As New SqlParameter("@DefaultIChildExpandedCss", SqlDbType.NVarChar, 50)
                paramDefaultIChildExpandedCss.Value = DefaultIChildExpandedCss
                cm.Parameters.Add(paramDefaultIChildExpandedCss)

                Dim paramDefaultIChildSelectedCss As New SqlParameter("@DefaultIChildSelectedCss", SqlDbType.NVarChar, 50)
                paramDefaultIChildSelectedCss.Value = DefaultIChildSelectedCss
                cm.Parameters.Add(paramDefaultIChildSelectedCss)

                Dim paramDefaultISelectedCssDown As New SqlParameter("@DefaultISelectedCssDown", SqlDbType.NVarChar, 50)
                paramDefaultISelectedCssDown.Value = DefaultISelectedCssDown
                cm.Parameters.Add(paramDefaultISelectedCssDown)

                Dim paramDefaultISelectedCssOver As New SqlParameter("@DefaultISelectedCssOver", SqlDbType.NVarChar, 50)
                paramDefaultISelectedCssOver.Value = DefaultISelectedCssOver
                cm.Parameters.Add(paramDefaultISelectedCssOver)

                Dim paramDefaultGroupCss As New SqlParameter("@DefaultGroupCss", SqlDbType.NVarChar, 50)
                paramDefaultGroupCss.Value = DefaultGroupCss
                cm.Parameters.Add(paramDefaultGroupCss)

                Dim paramDefaultGroupSelectedCss As New SqlParameter("@DefaultGroupSelectedCss", SqlDbType.NVarChar, 50)
                paramDefaultGroupSelectedCss.Value = DefaultGroupSelectedCss
                cm.Parameters.Add(paramDefaultGroupSelectedCss)

                Dim paramDefaultItemCss As New SqlParameter("@DefaultItemCss", SqlDbType.NVarChar, 50)
                paramDefaultItemCss.Value = DefaultItemCss
                cm.Parameters.Add(paramDefaultItemCss)

                Dim paramDefaultItemCssDown As New SqlParameter("@DefaultItemCssDown", SqlDbType.NVarChar, 50)
                paramDefaultItemCssDown.Value = DefaultItemCssDown
                cm.Parameters.Add(paramDefaultItemCssDown)

                Dim paramDefaultItemCssOver As New SqlParameter("@DefaultItemCssOver", SqlDbType.NVarChar, 50)
                paramDefaultItemCssOver.Value = DefaultItemCssOver
                cm.Parameters.Add(paramDefaultItemCssOver)

                Dim paramDefaultISelectCss As New SqlParameter("@DefaultISelectCss", SqlDbType.NVarChar, 50)
                paramDefaultISelectCss.Value = DefaultISelectCss
                cm.Parameters.Add(paramDefaultISelectCss)

                Dim paramDefaultISelectCssDown As New SqlParameter("@DefaultISelectCssDown", SqlDbType.NVarChar, 50)
                paramDefaultISelectCssDown.Value = DefaultISelectCssDown
                cm.Parameters.Add(paramDefaultISelectCssDown)


                Dim paramDefaultISelectCssOver As New SqlParameter("@DefaultISelectCssOver", SqlDbType.NVarChar, 50)
                paramDefaultISelectCssOver.Value = DefaultISelectCssOver
                cm.Parameters.Add(paramDefaultISelectCssOver)

                Dim paramDefaultItemSpacing As New SqlParameter("@DefaultItemSpacing", SqlDbType.Int, 4)
                paramDefaultItemSpacing.Value = DefaultItemSpacing
                cm.Parameters.Add(paramDefaultItemSpacing)

                Dim paramDefaultTarget As New SqlParameter("@DefaultTarget", SqlDbType.NVarChar, 50)
                paramDefaultTarget.Value = DefaultTarget
                cm.Parameters.Add(paramDefaultTarget)

                Dim paramEffectDuration As New SqlParameter("@EffectDuration", SqlDbType.Int, 4)
                paramEffectDuration.Value = EffectDuration
                cm.Parameters.Add(paramEffectDuration)

                Dim paramExpandDelay As New SqlParameter("@ExpandDelay", SqlDbType.Int, 4)
                paramExpandDelay.Value = ExpandDelay
                cm.Parameters.Add(paramExpandDelay)

                Dim paramExpandEffect As New SqlParameter("@ExpandEffect", SqlDbType.Int, 4)
                paramExpandEffect.Value = ExpandEffect
                cm.Parameters.Add(paramExpandEffect)

                Dim paramFloatingAlignment As New SqlParameter("@FloatingAlignment", SqlDbType.Int, 4)
                paramFloatingAlignment.Value = FloatingAlignment
                cm.Parameters.Add(paramFloatingAlignment)

                Dim paramFloatingOffsetX As New SqlParameter("@FloatingOffsetX", SqlDbType.Int, 4)
                paramFloatingOffsetX.Value = FloatingOffsetX
                cm.Parameters.Add(paramFloatingOffsetX)

                Dim paramFloatingOffsetY As New SqlParameter("@FloatingOffsetY", SqlDbType.Int, 4)
                paramFloatingOffsetY.Value = FloatingOffsetY
                cm.Parameters.Add(paramFloatingOffsetY)

                Dim paramHeight As New SqlParameter("@mHeight", SqlDbType.NVarChar, 4)
                paramHeight.Value = mHeight
                cm.Parameters.Add(paramHeight)

                Dim paramHideSelectElements As New SqlParameter("@HideSelectElements", SqlDbType.Bit, 1)
                paramHideSelectElements.Value = Math.Abs(CInt(HideSelectElements))
                cm.Parameters.Add(paramHideSelectElements)

                Dim paramHighlightExpandPath As New SqlParameter("@HighlightExpandPath", SqlDbType.Bit, 1)
                paramHighlightExpandPath.Value = Math.Abs(CInt(HighlightExpandPath))
                cm.Parameters.Add(paramHighlightExpandPath)

                Dim paramHighlightSelectedPath As New SqlParameter("@HighlightSelectedPath", SqlDbType.Bit, 1)
                paramHighlightSelectedPath.Value = Math.Abs(CInt(HighlightSelectedPath))
                cm.Parameters.Add(paramHighlightSelectedPath)

                Dim paramIsContextMenu As New SqlParameter("@IsContextMenu", SqlDbType.Bit, 1)
                paramIsContextMenu.Value = Math.Abs(CInt(IsContextMenu))
                cm.Parameters.Add(paramIsContextMenu)

                Dim paramIsMovable As New SqlParameter("@IsMovable", SqlDbType.Bit, 1)
                paramIsMovable.Value = Math.Abs(CInt(IsMovable))
                cm.Parameters.Add(paramIsMovable)

                Dim paramMenuData As New SqlParameter("@MenuData", SqlDbType.NVarChar, 400)
                paramMenuData.Value = MenuData
                cm.Parameters.Add(paramMenuData)

                Dim paramMenuStyle As New SqlParameter("@MenuStyle", SqlDbType.Int, 4)
                paramMenuStyle.Value = MenuStyle
                cm.Parameters.Add(paramMenuStyle)

                Dim paramOffsetX As New SqlParameter("@OffsetX", SqlDbType.Int, 4)
                paramOffsetX.Value = OffsetX
                cm.Parameters.Add(paramOffsetX)

                Dim paramOffsetY As New SqlParameter("@OffsetY", SqlDbType.Int, 4)
                paramOffsetY.Value = OffsetY
                cm.Parameters.Add(paramOffsetY)

                Dim paramShadowColor As New SqlParameter("@ShadowColor", SqlDbType.NVarChar, 6)
                paramShadowColor.Value = ShadowColor
                cm.Parameters.Add(paramShadowColor)

                Dim paramShadowEnabled As New SqlParameter("@ShadowEnabled", SqlDbType.Bit, 1)
                paramShadowEnabled.Value = Math.Abs(CInt(ShadowEnabled))
                cm.Parameters.Add(paramShadowEnabled)

                Dim paramShadowOffset As New SqlParameter("@ShadowOffset", SqlDbType.Int, 4)
                paramShadowOffset.Value = ShadowOffset
                cm.Parameters.Add(paramShadowOffset)

                Dim paramWidth As New SqlParameter("@mWidth", SqlDbType.NVarChar, 4)
                paramWidth.Value = mWidth
                cm.Parameters.Add(paramWidth)

                Dim paramCssClass As New SqlParameter("@CssClass", SqlDbType.NVarChar, 50)
                paramCssClass.Value = CssClass
                cm.Parameters.Add(paramCssClass)

                cn.Open()
                ExecuteNonQueryAndClose(cm)

                ' True is returned as soon as the execute helper returns without throwing. The
                ' number of rows affected is not checked.
                Return True

            Catch ex As Exception
                If Me.ThrowErrors Then
                    RaiseError(Me, ex)
                Else
                    ExceptionManager.Publish(ex)
                End If
                ' False is the failure value, returned after the error has been raised or
                ' published.
                Return False
            End Try

        End Function

#End Region

#Region " Flip "

        Public Function FlipMenuBarRelease(ByVal IDMenuBar As Int32) As Int32
            Try

                Dim cn As New SqlConnection(mConnection)
                Dim cm As New SqlCommand("lgk_FlipMenuBarRelease", cn)

                cm.CommandType = CommandType.StoredProcedure

                Dim paramIDMenuBar As New SqlParameter("@IDMenuBar", SqlDbType.Int, 4)
                paramIDMenuBar.Value = IDMenuBar
                cm.Parameters.Add(paramIDMenuBar)

                ' @Release is output only here, while AddMenuBar and UpdateMenuBar send it as an
                ' input.
                Dim paramRelease As New SqlParameter("@Release", SqlDbType.Int, 4)
                paramRelease.Direction = ParameterDirection.Output
                cm.Parameters.Add(paramRelease)

                cn.Open()
                ExecuteNonQueryAndClose(cm)

                ' CInt throws if @Release comes back NULL, and the Catch turns that into a result
                ' of 0.
                Return CInt(paramRelease.Value)

            Catch ex As Exception
                If Me.ThrowErrors Then
                    RaiseError(Me, ex)
                Else
                    ExceptionManager.Publish(ex)
                End If
                Return 0
            End Try

        End Function

#End Region

#Region " Copy "

        Public Function CopyMenuBar(ByVal IDMenuBar As Int32) As Integer
            Try

                Dim cn As New SqlConnection(mConnection)
                Dim cm As New SqlCommand("lgk_CopyMenuBar", cn)

                cm.CommandType = CommandType.StoredProcedure

                Dim paramIDMenuBar As New SqlParameter("@IDMenuBar", SqlDbType.Int, 4)
                paramIDMenuBar.Value = IDMenuBar
                cm.Parameters.Add(paramIDMenuBar)

                ' The output has its own name, @New_IDMenuBar, so the source ID and the new ID
                ' travel in separate parameters.
                Dim paramNewIDMenuBar As New SqlParameter("@New_IDMenuBar", SqlDbType.Int, 4)
                paramNewIDMenuBar.Direction = ParameterDirection.Output
                cm.Parameters.Add(paramNewIDMenuBar)


                cn.Open()
                ExecuteNonQueryAndClose(cm)
                ' As in AddMenuBar, a NULL output makes CInt throw, and the method then returns 0
                ' from the Catch.
                Return CInt(paramNewIDMenuBar.Value)

            Catch ex As Exception
                If Me.ThrowErrors Then
                    RaiseError(Me, ex)
                Else
                    ExceptionManager.Publish(ex)
                End If
                Return 0
            End Try

        End Function

#End Region

#Region " Additional Properties "

        ''' <summary>
        ''' Returns the ID of the bar that holds the given menu item, or 0 when the procedure
        ''' reports none. This member has no Catch block. Connection and SQL errors reach the caller
        ''' directly and are neither published nor routed through ThrowErrors.
        ''' </summary>
        Public Function GetMenuBarByMenuItem(ByVal MenuItemID As Int32) As Integer
            Dim cn As New SqlConnection(mConnection)
            Dim cm As New SqlCommand("lgk_GetMenuBarByMenuItem", cn)

            With cm
                .CommandType = CommandType.StoredProcedure

                ' @MenuItemID is declared without a size and gets its value through a name lookup
                ' in the collection. The effect is the same as the separate parameter variables
                ' used in the other methods.
                .Parameters.Add(New SqlParameter("@MenuItemID", SqlDbType.Int))
                .Parameters("@MenuItemID").Value = MenuItemID

                ' Parameters.Add returns the parameter it added, so Direction is set on it in the
                ' same statement.
                .Parameters.Add(New SqlParameter("@MenuBarID", SqlDbType.Int, 4)).Direction = ParameterDirection.Output
            End With

            cn.Open()
            ExecuteNonQueryAndClose(cm)

            ' The output is read from the command's collection after execution. Both checks are
            ' needed because CInt throws on DBNull: when the procedure sets no bar ID, the value
            ' is DBNull, and that case falls to 0 instead of raising. And evaluates both sides,
            ' which is harmless here because neither comparison can throw.
            If (cm.Parameters("@MenuBarID").Value Is Nothing) = False And (cm.Parameters("@MenuBarID").Value Is System.DBNull.Value) = False Then
                Return CInt(cm.Parameters("@MenuBarID").Value)
            Else
                ' 0 stands for "no bar found" here. Unlike the other methods, it is never a
                ' failure value, because errors propagate instead.
                Return 0
            End If
        End Function


#End Region

#Region " Get "

        ''' <summary>
        ''' Returns the reader that the helper produces for the get procedure with PortalID. When
        ''' the caller omits PortalID, -1 is sent, and how that value is treated is up to the
        ''' procedure. A reader needs its connection open while rows are read, so this method opens
        ''' cn and does not close it. Callers must check for Nothing, which is returned on failure.
        ''' </summary>
        Public Function GetMenuBarSR(Optional ByVal PortalID As Int32 = -1) As SqlDataReader
            Try

                Dim cn As New SqlConnection(mConnection)
                Dim cm As New SqlCommand("lgk_GetMenuBar", cn)

                cm.CommandType = CommandType.StoredProcedure

                Dim paramPortalID As New SqlParameter("@PortalID", SqlDbType.Int, 4)
                paramPortalID.Value = PortalID
                cm.Parameters.Add(paramPortalID)

                cn.Open()
                ' The reader is passed straight back to the caller, and no rows are read here.
                Return ExecuteReaderOrClose(cm)

            Catch ex As Exception
                If Me.ThrowErrors Then
                    RaiseError(Me, ex)
                Else
                    ExceptionManager.Publish(ex)
                End If
                ' Nothing on failure, so a caller that reads from the result without checking it
                ' gets a NullReferenceException.
                Return Nothing
            End Try

        End Function

        ''' <summary>
        ''' Runs the same procedure as GetMenuBarSR but loads all rows into a DataSet, so the caller
        ''' holds no open connection. On failure, the result is a DataSet with one empty table named
        ''' "blank". Code that reads Tables(0) then gets zero rows instead of an exception.
        ''' </summary>
        Public Function GetMenuBarDS(Optional ByVal PortalID As Int32 = -1) As DataSet
            Try

                Dim cn As New SqlConnection(mConnection)
                ' The adapter builds its SelectCommand from the procedure name and this
                ' connection, and the next line switches that command to StoredProcedure.
                Dim da As New SqlDataAdapter("lgk_GetMenuBar", cn)

                da.SelectCommand.CommandType = CommandType.StoredProcedure

                Dim ds As DataSet

                Dim paramPortalID As New SqlParameter("@PortalID", SqlDbType.Int, 4)
                paramPortalID.Value = PortalID
                da.SelectCommand.Parameters.Add(paramPortalID)

                ds = New DataSet
                ' Fill opens the connection itself when it finds it closed and closes it again
                ' afterwards, so no cn.Open call is needed. The tables in ds are whatever result
                ' sets the procedure returns.
                da.Fill(ds)
                ' Fill has already closed the connection it opened, so this Close has no further
                ' effect on the success path.
                cn.Close()
                Return ds

            Catch ex As Exception
                If Me.ThrowErrors Then
                    RaiseError(Me, ex)
                Else
                    ExceptionManager.Publish(ex)
                End If
                ' When ThrowErrors is off, the table named "blank" is the only sign of a failure
                ' that a caller sees.
                Dim dsBlank As New DataSet
                dsBlank.Tables.Add(New DataTable("blank"))
                Return dsBlank
            End Try

        End Function

#End Region


    End Class

End Namespace
