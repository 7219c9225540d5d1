' Stores and loads toolbar definitions through SQL Server stored procedures, one procedure per
' public method, as one part of the partial ToolBarDB class. Each method opens its own
' SqlConnection from the shared mConnection string and builds a stored-procedure command with
' explicitly typed and sized parameters. Writes either run a non-query or read back an output
' parameter. Reads return either a live SqlDataReader or a filled DataSet. All methods share one
' failure path driven by the ThrowErrors flag: the exception is either raised through RaiseError
' or published through the Exception Management block, and then a fallback value is returned (0,
' False, Nothing or a DataSet holding one empty table).
Imports beldaVan
Imports beldaVan.Data
Imports System.Data.SqlClient
Imports Microsoft.ApplicationBlocks.ExceptionManagement
Imports System.Web
Imports System.Web.Mail
Imports TelroNor.Data
Imports TelroNor.Common
Imports ActiveUp.Mail


Namespace Data
Partial Public Class ToolBarDB
Inherits beldaVan.Data.Base


#Region " ToolBar "


    Public Function AddToolBar(ByVal CreatedByUsersID As Integer, ByVal CreatedDate As Date, ByVal Title As String, ByVal PortalID As Integer, ByVal Release As Integer, ByVal AppendVars As String, ByVal Alignment As Integer, ByVal CauseValiation As Boolean, ByVal DefaultISelectedCssDown As String, ByVal DefaultISelectedCssOver As String, ByVal DefaultGroupCss As String, ByVal DefaultGroupSelectedCss As String, ByVal DefaultItemCss As String, ByVal DefaultItemCssDown As String, ByVal DefaultItemCssOver As String, ByVal DefaultISelectCss As String, ByVal DefaultISelectCssDown As String, ByVal DefaultISelectCssOver As String, ByVal DefaultItemSpacing As Integer, ByVal DefaultTarget As String, ByVal FloatingAlignment As Integer, ByVal FloatingOffsetX As Integer, ByVal FloatingOffsetY As Integer, ByVal mHeight As String, ByVal HideSelectElements As Boolean, ByVal HighlightExpandPath As Boolean, ByVal HighlightSelectedPath As Boolean, ByVal IsContextMenu As Boolean, ByVal IsMovable As Boolean, ByVal MenuData As String, ByVal MenuStyle As Integer, ByVal OffsetX As Integer, ByVal OffsetY As Integer, ByVal ShadowColor As String, ByVal ShadowEnabled As Boolean, ByVal ShadowOffset As Integer, ByVal mWidth As String, ByVal CssClass As String) As Integer

        Try
            Dim Con As New SqlConnection(mConnection)
            Dim Cmd As New SqlCommand("lgk_AddToolBar", Con)
            Cmd.CommandType = CommandType.StoredProcedure
    
            ' Output-only parameter, so no value is assigned before execution. Its Value is
            ' meaningful only after the command has run, which is why it is read after the helper
            ' call.
            Dim IDToolBar As New SqlParameter("@IDToolBar", SqlDbType.Int, 4)
            IDToolBar.Direction = ParameterDirection.Output
            Cmd.Parameters.Add(IDToolBar)
            
            ' SqlClient binds stored-procedure parameters by name, not by position. The order of
            ' the Add calls therefore does not matter, but every name must match the procedure's
            ' parameter list exactly.
            Dim paramCreatedByUsersID As New SqlParameter("@CreatedByUsersID", SqlDbType.Int, 4)
            paramCreatedByUsersID.Value = CreatedByUsersID
            Cmd.Parameters.Add(paramCreatedByUsersID)
            
            Dim paramCreatedDate As New SqlParameter("@CreatedDate", SqlDbType.DateTime, 8)
            paramCreatedDate.Value = CreatedDate
            Cmd.Parameters.Add(paramCreatedDate)
            
            ' The declared sizes act as length limits when the values are sent. Title and
            ' AppendVars allow 150 characters, and the CSS class names and target below allow 50.
            Dim paramTitle As New SqlParameter("@Title", SqlDbType.NVarChar, 150)
            paramTitle.Value = Title
            Cmd.Parameters.Add(paramTitle)
            
            Dim paramPortalID As New SqlParameter("@PortalID", SqlDbType.Int, 4)
            paramPortalID.Value = PortalID
            Cmd.Parameters.Add(paramPortalID)
            
            Dim paramRelease As New SqlParameter("@Release", SqlDbType.Int, 4)
            paramRelease.Value = Release
            Cmd.Parameters.Add(paramRelease)
            
            Dim paramAppendVars As New SqlParameter("@AppendVars", SqlDbType.NVarChar, 150)
            paramAppendVars.Value = AppendVars
            Cmd.Parameters.Add(paramAppendVars)
            
            ' The update time is always the current date from Date.Today, which carries no time
            ' part. Two saves on the same day therefore store the same midnight value.
            Dim paramLastUpdated As New SqlParameter("@LastUpdated", SqlDbType.DateTime, 8)
            paramLastUpdated.Value = Date.Today
            Cmd.Parameters.Add(paramLastUpdated)
            
            Dim paramAlignment As New SqlParameter("@Alignment", SqlDbType.Int, 4)
            paramAlignment.Value = Alignment
            Cmd.Parameters.Add(paramAlignment)
            
            ' The spelling CauseValiation must stay as it is here, because it has to match the
            ' procedure's parameter name for binding to succeed.
            Dim paramCauseValiation As New SqlParameter("@CauseValiation", SqlDbType.Bit, 1)
            ' In Visual Basic, CInt(True) is -1 and CInt(False) is 0. Math.Abs turns these into 1
            ' and 0, the values a Bit column expects. Example: CauseValiation = True gives CInt
            ' -1, then Abs 1. The same conversion is used for every Boolean flag below.
            paramCauseValiation.Value = Math.Abs(CInt(CauseValiation))
            Cmd.Parameters.Add(paramCauseValiation)
            
            Dim paramDefaultISelectedCssDown As New SqlParameter("@DefaultISelectedCssDown", SqlDbType.NVarChar, 50)
            paramDefaultISelectedCssDown.Value = DefaultISelectedCssDown
            Cmd.Parameters.Add(paramDefaultISelectedCssDown)
            
            Dim paramDefaultISelectedCssOver As New SqlParameter("@DefaultISelectedCssOver", SqlDbType.NVarChar, 50)
            paramDefaultISelectedCssOver.Value = DefaultISelectedCssOver
            Cmd.Parameters.Add(paramDefaultISelectedCssOver)
            
            Dim paramDefaultGroupCss As New SqlParameter("@DefaultGroupCss", SqlDbType.NVarChar, 50)
            paramDefaultGroupCss.Value = DefaultGroupCss
            Cmd.Parameters.Add(paramDefaultGroupCss)
            
            Dim paramDefaultGroupSelectedCss As New SqlParameter("@DefaultGroupSelectedCss", SqlDbType.NVarChar, 50)
            paramDefaultGroupSelectedCss.Value = DefaultGroupSelectedCss
            Cmd.Parameters.Add(paramDefaultGroupSelectedCss)
            
            Dim paramDefaultItemCss As New SqlParameter("@DefaultItemCss", SqlDbType.NVarChar, 50)
            paramDefaultItemCss.Value = DefaultItemCss
            Cmd.Parameters.Add(paramDefaultItemCss)
            
            Dim paramDefaultItemCssDown As New SqlParameter("@DefaultItemCssDown", SqlDbType.NVarChar, 50)
            paramDefaultItemCssDown.Value = DefaultItemCssDown
            Cmd.Parameters.Add(paramDefaultItemCssDown)
            
            Dim paramDefaultItemCssOver As New SqlParameter("@DefaultItemCssOver", SqlDbType.NVarChar, 50)
            paramDefaultItemCssOver.Value = DefaultItemCssOver
            Cmd.Parameters.Add(paramDefaultItemCssOver)
            
            Dim paramDefaultISelectCss As New SqlParameter("@DefaultISelectCss", SqlDbType.NVarChar, 50)
            paramDefaultISelectCss.Value = DefaultISelectCss
            Cmd.Parameters.Add(paramDefaultISelectCss)
            
            Dim paramDefaultISelectCssDown As New SqlParameter("@DefaultISelectCssDown", SqlDbType.NVarChar, 50)
            paramDefaultISelectCssDown.Value = DefaultISelectCssDown
            Cmd.Parameters.Add(paramDefaultISelectCssDown)
            
            Dim paramDefaultISelectCssOver As New SqlParameter("@DefaultISelectCssOver", SqlDbType.NVarChar, 50)
            paramDefaultISelectCssOver.Value = DefaultISelectCssOver
            Cmd.Parameters.Add(paramDefaultISelectCssOver)
            
            Dim paramDefaultItemSpacing As New SqlParameter("@DefaultItemSpacing", SqlDbType.Int, 4)
            paramDefaultItemSpacing.Value = DefaultItemSpacing
            Cmd.Parameters.Add(paramDefaultItemSpacing)
            
            Dim paramDefaultTarget As New SqlParameter("@DefaultTarget", SqlDbType.NVarChar, 50)
            paramDefaultTarget.Value = DefaultTarget
            Cmd.Parameters.Add(paramDefaultTarget)
            
            Dim paramFloatingAlignment As New SqlParameter("@FloatingAlignment", SqlDbType.Int, 4)
            paramFloatingAlignment.Value = FloatingAlignment
            Cmd.Parameters.Add(paramFloatingAlignment)
            
            Dim paramFloatingOffsetX As New SqlParameter("@FloatingOffsetX", SqlDbType.Int, 4)
            paramFloatingOffsetX.Value = FloatingOffsetX
            Cmd.Parameters.Add(paramFloatingOffsetX)
            
            Dim paramFloatingOffsetY As New SqlParameter("@FloatingOffsetY", SqlDbType.Int, 4)
            paramFloatingOffsetY.Value = FloatingOffsetY
            Cmd.Parameters.Add(paramFloatingOffsetY)
            
            ' mHeight and mWidth are strings limited to 4 characters. A value such as "100%" fits,
            ' while a longer text such as "1000px" would be cut to its first four characters when
            ' sent.
            Dim parammHeight As New SqlParameter("@mHeight", SqlDbType.NVarChar, 4)
            parammHeight.Value = mHeight
            Cmd.Parameters.Add(parammHeight)
            
            Dim paramHideSelectElements As New SqlParameter("@HideSelectElements", SqlDbType.Bit, 1)
            paramHideSelectElements.Value = Math.Abs(CInt(HideSelectElements))
            Cmd.Parameters.Add(paramHideSelectElements)
            
            Dim paramHighlightExpandPath As New SqlParameter("@HighlightExpandPath", SqlDbType.Bit, 1)
            paramHighlightExpandPath.Value = Math.Abs(CInt(HighlightExpandPath))
            Cmd.Parameters.Add(paramHighlightExpandPath)
            
            Dim paramHighlightSelectedPath As New SqlParameter("@HighlightSelectedPath", SqlDbType.Bit, 1)
            paramHighlightSelectedPath.Value = Math.Abs(CInt(HighlightSelectedPath))
            Cmd.Parameters.Add(paramHighlightSelectedPath)
            
            Dim paramIsContextMenu As New SqlParameter("@IsContextMenu", SqlDbType.Bit, 1)
            paramIsContextMenu.Value = Math.Abs(CInt(IsContextMenu))
            Cmd.Parameters.Add(paramIsContextMenu)
            
            Dim paramIsMovable As New SqlParameter("@IsMovable", SqlDbType.Bit, 1)
            paramIsMovable.Value = Math.Abs(CInt(IsMovable))
            Cmd.Parameters.Add(paramIsMovable)
            
            ' MenuData is the widest text value at 400 characters. Any serialized menu content
            ' beyond that length is not transmitted in full.
            Dim paramMenuData As New SqlParameter("@MenuData", SqlDbType.NVarChar, 400)
            paramMenuData.Value = MenuData
            Cmd.Parameters.Add(paramMenuData)
            
            Dim paramMenuStyle As New SqlParameter("@MenuStyle", SqlDbType.Int, 4)
            paramMenuStyle.Value = MenuStyle
            Cmd.Parameters.Add(paramMenuStyle)
            
            Dim paramOffsetX As New SqlParameter("@OffsetX", SqlDbType.Int, 4)
            paramOffsetX.Value = OffsetX
            Cmd.Parameters.Add(paramOffsetX)
            
            Dim paramOffsetY As New SqlParameter("@OffsetY", SqlDbType.Int, 4)
            paramOffsetY.Value = OffsetY
            Cmd.Parameters.Add(paramOffsetY)
            
            ' ShadowColor allows only 6 characters, so it can hold a bare six-digit color code but
            ' not a leading "#" as well.
            Dim paramShadowColor As New SqlParameter("@ShadowColor", SqlDbType.NVarChar, 6)
            paramShadowColor.Value = ShadowColor
            Cmd.Parameters.Add(paramShadowColor)
            
            Dim paramShadowEnabled As New SqlParameter("@ShadowEnabled", SqlDbType.Bit, 1)
            paramShadowEnabled.Value = Math.Abs(CInt(ShadowEnabled))
            Cmd.Parameters.Add(paramShadowEnabled)
            
            Dim paramShadowOffset As New SqlParameter("@ShadowOffset", SqlDbType.Int, 4)
            paramShadowOffset.Value = ShadowOffset
            Cmd.Parameters.Add(paramShadowOffset)
            
            Dim parammWidth As New SqlParameter("@mWidth", SqlDbType.NVarChar, 4)
            parammWidth.Value = mWidth
            Cmd.Parameters.Add(parammWidth)
            
            Dim paramCssClass As New SqlParameter("@CssClass", SqlDbType.NVarChar, 50)
            paramCssClass.Value = CssClass
            Cmd.Parameters.Add(paramCssClass)
            
            ' The connection is opened explicitly before the helper runs. The helper receives only
            ' the command and reaches the connection through Cmd.Connection.
            Con.Open()
            ExecuteNonQueryAndClose(Cmd)
            
            ' The output parameter comes back as an Object and is converted with CInt. If the
            ' procedure leaves it as DBNull, the conversion throws, and the catch path below
            ' produces the result instead.
            Return CInt(IDToolBar.Value)
                
        Catch ex As Exception
            ' ThrowErrors decides whether a failure propagates through RaiseError or is only
            ' published and swallowed. The same pattern ends every method in this region.
            If ThrowErrors Then
                RaiseError(Me, ex)
            Else                
                ExceptionManager.Publish(ex)
            End If            
            ' Nothing converted to Integer is 0. When RaiseError returns normally, or the
            ' exception has been published, this is the value the caller receives.
            Return Nothing
        End Try
    
    End Function

    ''' <summary>
    ''' Rewrites every stored setting of the toolbar identified by IDToolBar through
    ''' lgk_UpdateToolBar, using the same parameter set as AddToolBar with IDToolBar as an input. It
    ''' returns True unless an exception reaches the catch block. A call that matches no row still
    ''' returns True, because the number of affected rows is not inspected.
    ''' </summary>
    Public Function UpdateToolBar(ByVal IDToolBar As Integer, ByVal CreatedByUsersID As Integer, ByVal CreatedDate As Date, ByVal Title As String, ByVal PortalID As Integer, ByVal Release As Integer, ByVal AppendVars As String, ByVal Alignment As Integer, ByVal CauseValiation As Boolean, ByVal DefaultISelectedCssDown As String, ByVal DefaultISelectedCssOver As String, ByVal DefaultGroupCss As String, ByVal DefaultGroupSelectedCss As String, ByVal DefaultItemCss As String, ByVal DefaultItemCssDown As String, ByVal DefaultItemCssOver As String, ByVal DefaultISelectCss As String, ByVal DefaultISelectCssDown As String, ByVal DefaultISelectCssOver As String, ByVal DefaultItemSpacing As Integer, ByVal DefaultTarget As String, ByVal FloatingAlignment As Integer, ByVal FloatingOffsetX As Integer, ByVal FloatingOffsetY As Integer, ByVal mHeight As String, ByVal HideSelectElements As Boolean, ByVal HighlightExpandPath As Boolean, ByVal HighlightSelectedPath As Boolean, ByVal IsContextMenu As Boolean, ByVal IsMovable As Boolean, ByVal MenuData As String, ByVal MenuStyle As Integer, ByVal OffsetX As Integer, ByVal OffsetY As Integer, ByVal ShadowColor As String, ByVal ShadowEnabled As Boolean, ByVal ShadowOffset As Integer, ByVal mWidth As String, ByVal CssClass As String) As Boolean

        ' Starts as True and is changed only in the catch block, so success means only that no
        ' exception was thrown.
        Dim Success As Boolean = True

        Try
            Dim Con As New SqlConnection(mConnection)
            Dim Cmd As New SqlCommand("lgk_UpdateToolBar", Con)
            Cmd.CommandType = CommandType.StoredProcedure
    
            ' Here @IDToolBar is an input that selects the row, unlike in AddToolBar, where the
            ' same name is an output that receives the new key.
            Dim paramIDToolBar As New SqlParameter("@IDToolBar", SqlDbType.Int, 4)
            paramIDToolBar.Value = IDToolBar
            Cmd.Parameters.Add(paramIDToolBar)
            
            ' The creator and creation date are sent again on every update. Callers therefore have
            ' to supply them even when only display settings change.
            Dim paramCreatedByUsersID As New SqlParameter("@CreatedByUsersID", SqlDbType.Int, 4)
            paramCreatedByUsersID.Value = CreatedByUsersID
            Cmd.Parameters.Add(paramCreatedByUsersID)
            
            Dim paramCreatedDate As New SqlParameter("@CreatedDate", SqlDbType.DateTime, 8)
            paramCreatedDate.Value = CreatedDate
            Cmd.Parameters.Add(paramCreatedDate)
            
            Dim paramTitle As New SqlParameter("@Title", SqlDbType.NVarChar, 150)
            paramTitle.Value = Title
            Cmd.Parameters.Add(paramTitle)
            
            Dim paramPortalID As New SqlParameter("@PortalID", SqlDbType.Int, 4)
            paramPortalID.Value = PortalID
            Cmd.Parameters.Add(paramPortalID)
            
            Dim paramRelease As New SqlParameter("@Release", SqlDbType.Int, 4)
            paramRelease.Value = Release
            Cmd.Parameters.Add(paramRelease)
            
            Dim paramAppendVars As New SqlParameter("@AppendVars", SqlDbType.NVarChar, 150)
            paramAppendVars.Value = AppendVars
            Cmd.Parameters.Add(paramAppendVars)
            
            ' As in AddToolBar, the update stamp comes from Date.Today rather than from the
            ' caller, so it carries only the day.
            Dim paramLastUpdated As New SqlParameter("@LastUpdated", SqlDbType.DateTime, 8)
            paramLastUpdated.Value = Date.Today
            Cmd.Parameters.Add(paramLastUpdated)
            
            Dim paramAlignment As New SqlParameter("@Alignment", SqlDbType.Int, 4)
            paramAlignment.Value = Alignment
            Cmd.Parameters.Add(paramAlignment)
            
            Dim paramCauseValiation As New SqlParameter("@CauseValiation", SqlDbType.Bit, 1)
            ' Same Boolean-to-bit conversion as in AddToolBar: True becomes 1 and False becomes 0.
            paramCauseValiation.Value = Math.Abs(CInt(CauseValiation))
            Cmd.Parameters.Add(paramCauseValiation)
            
            Dim paramDefaultISelectedCssDown As New SqlParameter("@DefaultISelectedCssDown", SqlDbType.NVarChar, 50)
            paramDefaultISelectedCssDown.Value = DefaultISelectedCssDown
            Cmd.Parameters.Add(paramDefaultISelectedCssDown)
            
            Dim paramDefaultISelectedCssOver As New SqlParameter("@DefaultISelectedCssOver", SqlDbType.NVarChar, 50)
            paramDefaultISelectedCssOver.Value = DefaultISelectedCssOver
            Cmd.Parameters.Add(paramDefaultISelectedCssOver)
            
            Dim paramDefaultGroupCss As New SqlParameter("@DefaultGroupCss", SqlDbType.NVarChar, 50)
            paramDefaultGroupCss.Value = DefaultGroupCss
            Cmd.Parameters.Add(paramDefaultGroupCss)
            
            Dim paramDefaultGroupSelectedCss As New SqlParameter("@DefaultGroupSelectedCss", SqlDbType.NVarChar, 50)
            paramDefaultGroupSelectedCss.Value = DefaultGroupSelectedCss
            Cmd.Parameters.Add(paramDefaultGroupSelectedCss)
            
            Dim paramDefaultItemCss As New SqlParameter("@DefaultItemCss", SqlDbType.NVarChar, 50)
            paramDefaultItemCss.Value = DefaultItemCss
            Cmd.Parameters.Add(paramDefaultItemCss)
            
            Dim paramDefaultItemCssDown As New SqlParameter("@DefaultItemCssDown", SqlDbType.NVarChar, 50)
            paramDefaultItemCssDown.Value = DefaultItemCssDown
            Cmd.Parameters.Add(paramDefaultItemCssDown)
            
            Dim paramDefaultItemCssOver As New SqlParameter("@DefaultItemCssOver", SqlDbType.NVarChar, 50)
            paramDefaultItemCssOver.Value = DefaultItemCssOver
            Cmd.Parameters.Add(paramDefaultItemCssOver)
            
            Dim paramDefaultISelectCss As New SqlParameter("@DefaultISelectCss", SqlDbType.NVarChar, 50)
            paramDefaultISelectCss.Value = DefaultISelectCss
            Cmd.Parameters.Add(paramDefaultISelectCss)
            
            Dim paramDefaultISelectCssDown As New SqlParameter("@DefaultISelectCssDown", SqlDbType.NVarChar, 50)
            paramDefaultISelectCssDown.Value = DefaultISelectCssDown
            Cmd.Parameters.Add(paramDefaultISelectCssDown)
            
            Dim paramDefaultISelectCssOver As New SqlParameter("@DefaultISelectCssOver", SqlDbType.NVarChar, 50)
            paramDefaultISelectCssOver.Value = DefaultISelectCssOver
            Cmd.Parameters.Add(paramDefaultISelectCssOver)
            
            Dim paramDefaultItemSpacing As New SqlParameter("@DefaultItemSpacing", SqlDbType.Int, 4)
            paramDefaultItemSpacing.Value = DefaultItemSpacing
            Cmd.Parameters.Add(paramDefaultItemSpacing)
            
            Dim paramDefaultTarget As New SqlParameter("@DefaultTarget", SqlDbType.NVarChar, 50)
            paramDefaultTarget.Value = DefaultTarget
            Cmd.Parameters.Add(paramDefaultTarget)
            
            Dim paramFloatingAlignment As New SqlParameter("@FloatingAlignment", SqlDbType.Int, 4)
            paramFloatingAlignment.Value = FloatingAlignment
            Cmd.Parameters.Add(paramFloatingAlignment)
            
            Dim paramFloatingOffsetX As New SqlParameter("@FloatingOffsetX", SqlDbType.Int, 4)
            paramFloatingOffsetX.Value = FloatingOffsetX
            Cmd.Parameters.Add(paramFloatingOffsetX)
            
            Dim paramFloatingOffsetY As New SqlParameter("@FloatingOffsetY", SqlDbType.Int, 4)
            paramFloatingOffsetY.Value = FloatingOffsetY
            Cmd.Parameters.Add(paramFloatingOffsetY)
            
            Dim parammHeight As New SqlParameter("@mHeight", SqlDbType.NVarChar, 4)
            parammHeight.Value = mHeight
            Cmd.Parameters.Add(parammHeight)
            
            Dim paramHideSelectElements As New SqlParameter("@HideSelectElements", SqlDbType.Bit, 1)
            paramHideSelectElements.Value = Math.Abs(CInt(HideSelectElements))
            Cmd.Parameters.Add(paramHideSelectElements)
            
            Dim paramHighlightExpandPath As New SqlParameter("@HighlightExpandPath", SqlDbType.Bit, 1)
            paramHighlightExpandPath.Value = Math.Abs(CInt(HighlightExpandPath))
            Cmd.Parameters.Add(paramHighlightExpandPath)
            
            Dim paramHighlightSelectedPath As New SqlParameter("@HighlightSelectedPath", SqlDbType.Bit, 1)
            paramHighlightSelectedPath.Value = Math.Abs(CInt(HighlightSelectedPath))
            Cmd.Parameters.Add(paramHighlightSelectedPath)
            
            Dim paramIsContextMenu As New SqlParameter("@IsContextMenu", SqlDbType.Bit, 1)
            paramIsContextMenu.Value = Math.Abs(CInt(IsContextMenu))
            Cmd.Parameters.Add(paramIsContextMenu)
            
            Dim paramIsMovable As New SqlParameter("@IsMovable", SqlDbType.Bit, 1)
            paramIsMovable.Value = Math.Abs(CInt(IsMovable))
            Cmd.Parameters.Add(paramIsMovable)
            
            Dim paramMenuData As New SqlParameter("@MenuData", SqlDbType.NVarChar, 400)
            paramMenuData.Value = MenuData
            Cmd.Parameters.Add(paramMenuData)
            
            Dim paramMenuStyle As New SqlParameter("@MenuStyle", SqlDbType.Int, 4)
            paramMenuStyle.Value = MenuStyle
            Cmd.Parameters.Add(paramMenuStyle)
            
            Dim paramOffsetX As New SqlParameter("@OffsetX", SqlDbType.Int, 4)
            paramOffsetX.Value = OffsetX
            Cmd.Parameters.Add(paramOffsetX)
            
            Dim paramOffsetY As New SqlParameter("@OffsetY", SqlDbType.Int, 4)
            paramOffsetY.Value = OffsetY
            Cmd.Parameters.Add(paramOffsetY)
            
            Dim paramShadowColor As New SqlParameter("@ShadowColor", SqlDbType.NVarChar, 6)
            paramShadowColor.Value = ShadowColor
            Cmd.Parameters.Add(paramShadowColor)
            
            Dim paramShadowEnabled As New SqlParameter("@ShadowEnabled", SqlDbType.Bit, 1)
            paramShadowEnabled.Value = Math.Abs(CInt(ShadowEnabled))
            Cmd.Parameters.Add(paramShadowEnabled)
            
            Dim paramShadowOffset As New SqlParameter("@ShadowOffset", SqlDbType.Int, 4)
            paramShadowOffset.Value = ShadowOffset
            Cmd.Parameters.Add(paramShadowOffset)
            
            Dim parammWidth As New SqlParameter("@mWidth", SqlDbType.NVarChar, 4)
            parammWidth.Value = mWidth
            Cmd.Parameters.Add(parammWidth)
            
            Dim paramCssClass As New SqlParameter("@CssClass", SqlDbType.NVarChar, 50)
            paramCssClass.Value = CssClass
            Cmd.Parameters.Add(paramCssClass)
            
            ' The connection is opened only after every parameter is attached. A failure while
            ' opening goes to the same catch path as a failure during execution.
            Con.Open()
            ExecuteNonQueryAndClose(Cmd)
                
        Catch ex As Exception
            If ThrowErrors Then
                RaiseError(Me, ex)
            Else                
                ExceptionManager.Publish(ex)
            End If            
            ' Marks the update as failed. This line is reached only when RaiseError does not
            ' rethrow, or when ThrowErrors is off.
            Success = False
        End Try
            
        Return Success
    
    End Function

    Public Function FlipToolBarRelease(ByVal IDToolBar As Integer) As Integer

        Try
            Dim Con As New SqlConnection(mConnection)
            Dim Cmd As New SqlCommand("lgk_FlipToolBarRelease", Con)
            Cmd.CommandType = CommandType.StoredProcedure
    
            Dim paramIDToolBar As New SqlParameter("@IDToolBar", SqlDbType.Int, 4)
            paramIDToolBar.Value = IDToolBar
            Cmd.Parameters.Add(paramIDToolBar)
            
            ' @Release is output-only here. The caller supplies no current value, so the procedure
            ' must read and change the stored value itself.
            Dim paramRelease As New SqlParameter("@Release", SqlDbType.Int, 4)
            paramRelease.Direction = ParameterDirection.Output
            Cmd.Parameters.Add(paramRelease)
            
            Con.Open()
            ExecuteNonQueryAndClose(Cmd)
            
            ' A DBNull output, for example when no toolbar matches, makes CInt throw, which leads
            ' to the catch path below.
            Return CInt(paramRelease.Value)
                
        Catch ex As Exception
            If ThrowErrors Then
                RaiseError(Me, ex)
            Else                
                ExceptionManager.Publish(ex)
            End If            
            ' A failure yields 0. Callers cannot tell this apart from a genuine Release value of
            ' 0.
            Return Nothing
        End Try

    End Function

    Public Function CopyToolBar(ByVal IDToolBar As Integer) As Integer

        Try
            Dim Con As New SqlConnection(mConnection)
            Dim Cmd As New SqlCommand("lgk_CopyToolBar", Con)
            Cmd.CommandType = CommandType.StoredProcedure
    
            Dim paramIDToolBar As New SqlParameter("@IDToolBar", SqlDbType.Int, 4)
            paramIDToolBar.Value = IDToolBar
            Cmd.Parameters.Add(paramIDToolBar)
            
            ' This output parameter receives the new key. The source key stays in the separate
            ' input @IDToolBar, so the two never share a parameter.
            Dim paramNew_IDToolBar As New SqlParameter("@New_IDToolBar", SqlDbType.Int, 4)
            paramNew_IDToolBar.Direction = ParameterDirection.Output
            Cmd.Parameters.Add(paramNew_IDToolBar)
            
            Con.Open()
            ExecuteNonQueryAndClose(Cmd)
            
            ' The copy's key is read only after execution has finished, when the output value has
            ' been filled in.
            Return CInt(paramNew_IDToolBar.Value)
        Catch ex As Exception
            If ThrowErrors Then
                RaiseError(Me, ex)
            Else                
                ExceptionManager.Publish(ex)
            End If            
            Return Nothing
        End Try
    
    End Function

    ''' <summary>
    ''' Returns an open reader over lgk_GetToolBar for one portal. When no portal is given, -1 is
    ''' passed and interpreted by the procedure. Callers must check for Nothing, and must close the
    ''' returned reader, because the connection created here is reachable only through it.
    ''' </summary>
    Public Function GetToolBarSR(Optional ByVal PortalID As Integer = -1) As SqlDataReader    
        
        Try
            Dim Con As New SqlConnection(mConnection)
            Dim Cmd As New SqlCommand("lgk_GetToolBar", Con)
            Cmd.CommandType = CommandType.StoredProcedure
    
            ' The optional default of -1 is sent as an ordinary integer, not as DBNull, so the
            ' procedure decides what -1 selects.
            Dim paramPortalID As New SqlParameter("@PortalID", SqlDbType.Int, 4)
            paramPortalID.Value = PortalID
            Cmd.Parameters.Add(paramPortalID)
                
            Con.Open()
            ' Unlike the write methods, the connection is not closed here before returning,
            ' because the reader still needs it to stream rows.
            Return ExecuteReaderOrClose(Cmd)
        Catch ex As Exception
            If ThrowErrors Then
                RaiseError(Me, ex)
            Else                
                ExceptionManager.Publish(ex)
            End If                       
            ' On failure the caller gets Nothing instead of a reader, so code that loops with Read
            ' must test for Nothing first.
            Return Nothing
        End Try
    
    End Function

    ''' <summary>
    ''' Same query as GetToolBarSR, but the rows are loaded into a DataSet and the connection is
    ''' released before returning, so the result can be kept and reused. On failure it returns a
    ''' DataSet holding one empty table named "blank" instead of Nothing.
    ''' </summary>
    Public Function GetToolBarDS(Optional ByVal PortalID As Integer = -1) As DataSet    
        
        Try
            Dim Con As New SqlConnection(mConnection)
            ' Despite the name Cmd, this is a SqlDataAdapter. The command type and parameters are
            ' therefore set on its SelectCommand.
            Dim Cmd As New SqlDataAdapter("lgk_GetToolBar", Con)
            Cmd.SelectCommand.CommandType = CommandType.StoredProcedure
    
            Dim paramPortalID As New SqlParameter("@PortalID", SqlDbType.Int, 4)
            paramPortalID.Value = PortalID
            Cmd.SelectCommand.Parameters.Add(paramPortalID)
                
            Dim ds As New DataSet
            ' Fill opens the connection itself when it is closed and closes it again afterwards,
            ' which is why there is no Con.Open call in this method.
            Cmd.Fill(ds)
            ' The connection is already closed after Fill, so this call has no further effect on a
            ' successful path.
            Con.Close()
            Return ds
        Catch ex As Exception                                
            If ThrowErrors Then
                RaiseError(Me, ex)
            Else                
                ExceptionManager.Publish(ex)
            End If            
            ' The fallback DataSet always contains exactly one table, so callers that read
            ' Tables(0) get an empty table instead of an index error.
            Dim ds As New DataSet
            ' The table has no columns, so code that reads named columns from its rows will not
            ' find them; only the row count of 0 is reliable.
            ds.Tables.Add(New DataTable("blank"))
            Return ds
        End Try
    
    End Function

    ''' <summary>
    ''' Reader-based lookup of one toolbar by key through lgk_GetSingleToolBar. It follows the same
    ''' ownership rule as GetToolBarSR: the caller closes the reader, and a failure returns Nothing.
    ''' </summary>
    Public Function GetSingleToolBar(ByVal IDToolBar As Integer) As SqlDataReader    
        
        Try
            Dim Con As New SqlConnection(mConnection)
            Dim Cmd As New SqlCommand("lgk_GetSingleToolBar", Con)
            Cmd.CommandType = CommandType.StoredProcedure
    
            Dim paramIDToolBar As New SqlParameter("@IDToolBar", SqlDbType.Int, 4)
            paramIDToolBar.Value = IDToolBar
            Cmd.Parameters.Add(paramIDToolBar)
                
            Con.Open()
            ' A key that matches nothing gives a reader with no rows rather than Nothing. Nothing
            ' signals only a failure.
            Return ExecuteReaderOrClose(Cmd)
        Catch ex As Exception
            If ThrowErrors Then
                RaiseError(Me, ex)
            Else                
                ExceptionManager.Publish(ex)
            End If                       
            Return Nothing
        End Try
    
    End Function

    ''' <summary>
    ''' DataSet form of GetSingleToolBar, filled through the adapter, which manages the connection
    ''' during Fill. On failure it returns the same one-table "blank" DataSet as GetToolBarDS.
    ''' </summary>
    Public Function GetSingleToolBarDS(ByVal IDToolBar As Integer) As DataSet        

        Try
            Dim Con As New SqlConnection(mConnection)
            ' This uses the same procedure as GetSingleToolBar, so both forms of the single lookup
            ' stay consistent as long as that procedure is shared.
            Dim Cmd As New SqlDataAdapter("lgk_GetSingleToolBar", Con)
            Cmd.SelectCommand.CommandType = CommandType.StoredProcedure
    
            Dim paramIDToolBar As New SqlParameter("@IDToolBar", SqlDbType.Int, 4)
            paramIDToolBar.Value = IDToolBar
            Cmd.SelectCommand.Parameters.Add(paramIDToolBar)          
            
            Dim ds As New DataSet
            Cmd.Fill(ds)
            Con.Close()
            Return ds
        Catch ex As Exception            
            If ThrowErrors Then
                RaiseError(Me, ex)
            Else                
                ExceptionManager.Publish(ex)
            End If            
            ' Same fallback as GetToolBarDS, so callers of either DataSet method can handle
            ' failure and empty results the same way.
            Dim ds As New DataSet
            ds.Tables.Add(New DataTable("blank"))
            Return ds
        End Try
    
    End Function

    ''' <summary>
    ''' Runs lgk_CloneToolItemStyles for one tool item, keyed by IDToolItem rather than by a toolbar
    ''' key, and reports success as a Boolean. Its result comes from an explicit return on success
    ''' and from the function's default value on failure.
    ''' </summary>
    Public Function CloneToolItemStyles(ByVal IDToolItem As Integer) As Boolean

        Try
            Dim Con As New SqlConnection(mConnection)
            Dim Cmd As New SqlCommand("lgk_CloneToolItemStyles", Con)
            Cmd.CommandType = CommandType.StoredProcedure
    
            Dim paramIDToolItem As New SqlParameter("@IDToolItem", SqlDbType.Int, 4)
            paramIDToolItem.Value = IDToolItem
            ' The tool item key is the only parameter; no output is read back, so the method
            ' cannot report what the procedure changed.
            Cmd.Parameters.Add(paramIDToolItem)
            
            Con.Open()
            ExecuteNonQueryAndClose(Cmd)
            
            ' True is returned only after the procedure has run without an exception.
            Return True                
        Catch ex As Exception            
            ' The catch block has no Return statement. If RaiseError returns, or the exception is
            ' published, execution falls off the end of the function and Visual Basic returns the
            ' default Boolean, False.
            If ThrowErrors Then
                RaiseError(Me, ex)
            Else                
                ExceptionManager.Publish(ex)
            End If            
        End Try
    
    End Function

#End Region    

End Class
End Namespace
