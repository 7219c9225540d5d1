Imports System
Imports System.Data
Imports System.Data.SqlClient
Imports Microsoft.ApplicationBlocks.ExceptionManagement

Imports System.Resources
Imports System.Web.HttpContext

Namespace Data

	#Region " Public Class Elements "

	Partial Public Class ElementsDB
        Inherits Base

#Region "Elements"

        ''' <summary>
        ''' Saves every setting of one element in a single call to lgk_UpdateElements. Returns True
        ''' when the procedure ran without an exception and False otherwise. Failures here are
        ''' always published and never passed to RaiseError, whatever ThrowErrors holds. True does
        ''' not mean a row changed, because the row count from ExecuteNonQuery is discarded.
        ''' </summary>
        Public Function UpdateElements(ByVal IDElements As Integer, ByVal ElOrder As Integer, ByVal TabID As Integer, ByVal ElName As String, ByVal MobileElName As String, ByVal AuthorizedRoles As String, _
        ByVal ShowMobile As Boolean, _
        ByVal ElImgOff As String, ByVal ElImgOn As String, _
        ByVal PortalID As Integer, ByVal Release As Integer, ByVal ElColLeft As String, ByVal ElColRight As String, ByVal ElColCenter As String, ByVal ElCSSLeft As String, ByVal ElCSSRight As String, ByVal ElCSSCenter As String, ByVal ElCSSHeader As String, ByVal ElCSSFooter As String, ByVal ElURL As String, _
        ByVal TitleBarID As Integer, ByVal ElType As Integer, ByVal ElItemID As Integer, ByVal RequireLogin As Integer, ByVal ReturnTo As Integer, ByVal ElStatus As Integer, ByVal Title As String, ByVal Description As String, ByVal TabListID As Integer, ByVal StatusBarID As Integer, ByVal MenuBarID As Integer, ByVal IsSecure As Boolean, ByVal LinkInternal As Boolean, ByVal LinkTabID As Integer, ByVal LinkelID As Integer, ByVal LinkPortalID As Integer, ByVal SearchText As String, _
        ByVal MetaDesc As String, ByVal MetaKeyword As String, ByVal MetaAbstract As String, ByVal MetaAuthor As String, ByVal MetaRevisit As Integer, ByVal MetaRobots As Integer, ByVal MetaCopyright As String, ByVal MetaExpire As Integer, ByVal IsStart As Boolean, ByVal MetaRefresh As Integer, ByVal MetaLocation As String, _
        ByVal PageTop As Integer, ByVal PageOnLoad As String, ByVal PageOnRefresh As String, _
        ByVal SkinsID As Integer, ByVal FacesID As Integer, ByVal PageTypeID As Integer, _
        ByVal ElColHeader As String, ByVal ElColFooter As String, _
        ByVal ElColALeft As Integer, ByVal ElColARight As Integer, ByVal ElColACenter As Integer, ByVal ElColAHeader As Integer, ByVal ElColAFooter As Integer, _
        ByVal ElColVLeft As Integer, ByVal ElColVCenter As Integer, ByVal ElColVRight As Integer, ByVal ElColVHeader As Integer, ByVal ElColVFooter As Integer, _
        ByVal lockFormat As Integer, ByVal AutoKeyword As Integer, _
        ByVal PopupBarID As Integer) As Boolean

            ' Starts as True; only the catch block sets it to False.
            Dim ReturnVal As Boolean = True

            Try
                Dim myConnection As New SqlConnection(ConnectionString)
                ' The procedure name must match the database exactly. A wrong name only shows up
                ' at execute time as a SqlException, which is published and turned into False.
                Dim myCommand As New SqlCommand("lgk_UpdateElements", myConnection)
                ' StoredProcedure makes SqlClient send the command text as a procedure name with
                ' named parameters, not as an ad hoc batch of SQL.
                myCommand.CommandType = CommandType.StoredProcedure

                ' With CommandType.StoredProcedure, SqlClient matches parameters by name, so the
                ' order of the Add calls does not matter. Each name must still match a parameter
                ' of the procedure exactly.
                Dim paramIDElements As New SqlParameter("@IDElements", SqlDbType.Int, 4)
                ' IDElements picks the element row the procedure works on. It is not checked here,
                ' so 0 or a negative ID is sent unchanged.
                paramIDElements.Value = IDElements
                myCommand.Parameters.Add(paramIDElements)
                Dim paramElOrder As New SqlParameter("@ElOrder", SqlDbType.Int, 4)
                paramElOrder.Value = ElOrder
                myCommand.Parameters.Add(paramElOrder)
                Dim paramTabID As New SqlParameter("@TabID", SqlDbType.Int, 4)
                paramTabID.Value = TabID
                myCommand.Parameters.Add(paramTabID)
                ' The size caps what is sent: a longer string is cut to 50 characters instead of
                ' being rejected.
                Dim paramElName As New SqlParameter("@ElName", SqlDbType.NVarChar, 50)
                ' If ElName is Nothing, the value is null, not DBNull.Value. SqlClient then treats
                ' the parameter as not supplied, so the procedure either uses its own default or
                ' fails with an error that ends in the catch block. Every string parameter in this
                ' file behaves this way.
                paramElName.Value = ElName
                myCommand.Parameters.Add(paramElName)
                ' The mobile name may be 255 characters, while ElName is cut at 50. A
                ' 100-character name therefore survives here but not as ElName.
                Dim paramMobileElName As New SqlParameter("@MobileElName", SqlDbType.NVarChar, 255)
                paramMobileElName.Value = MobileElName
                myCommand.Parameters.Add(paramMobileElName)
                ' AuthorizedRoles travels as one string of up to 500 characters. Anything past the
                ' 500th character is dropped without an error.
                Dim paramAuthorizedRoles As New SqlParameter("@AuthorizedRoles", SqlDbType.NVarChar, 500)
                paramAuthorizedRoles.Value = AuthorizedRoles
                myCommand.Parameters.Add(paramAuthorizedRoles)
                Dim paramShowMobile As New SqlParameter("@ShowMobile", SqlDbType.Bit, 1)
                ' In VB CInt(True) is -1, so Math.Abs turns True into 1 and False into 0 for the
                ' bit parameter. IsSecure, LinkInternal and IsStart below follow the same pattern.
                paramShowMobile.Value = Math.Abs(CInt(ShowMobile))
                myCommand.Parameters.Add(paramShowMobile)
                Dim paramElImgOff As New SqlParameter("@ElImgOff", SqlDbType.NVarChar, 250)
                paramElImgOff.Value = ElImgOff
                myCommand.Parameters.Add(paramElImgOff)
                Dim paramElImgOn As New SqlParameter("@ElImgOn", SqlDbType.NVarChar, 250)
                paramElImgOn.Value = ElImgOn
                myCommand.Parameters.Add(paramElImgOn)
                Dim paramPortalID As New SqlParameter("@PortalID", SqlDbType.Int, 4)
                paramPortalID.Value = PortalID
                myCommand.Parameters.Add(paramPortalID)
                Dim paramRelease As New SqlParameter("@Release", SqlDbType.Int, 4)
                paramRelease.Value = Release
                myCommand.Parameters.Add(paramRelease)
                ' The column values are capped at four characters, so "12345" arrives as "1234".
                ' ElColHeader and ElColFooter further down have the same cap.
                Dim paramElColLeft As New SqlParameter("@ElColLeft", SqlDbType.NVarChar, 4)
                paramElColLeft.Value = ElColLeft
                myCommand.Parameters.Add(paramElColLeft)
                Dim paramElColRight As New SqlParameter("@ElColRight", SqlDbType.NVarChar, 4)
                paramElColRight.Value = ElColRight
                myCommand.Parameters.Add(paramElColRight)
                Dim paramElColCenter As New SqlParameter("@ElColCenter", SqlDbType.NVarChar, 4)
                paramElColCenter.Value = ElColCenter
                myCommand.Parameters.Add(paramElColCenter)
                ' The five CSS values share a 50-character cap, so a longer class list is cut at
                ' the 50th character.
                Dim paramElCSSLeft As New SqlParameter("@ElCSSLeft", SqlDbType.NVarChar, 50)
                paramElCSSLeft.Value = ElCSSLeft
                myCommand.Parameters.Add(paramElCSSLeft)
                Dim paramElCSSRight As New SqlParameter("@ElCSSRight", SqlDbType.NVarChar, 50)
                paramElCSSRight.Value = ElCSSRight
                myCommand.Parameters.Add(paramElCSSRight)
                Dim paramElCSSCenter As New SqlParameter("@ElCSSCenter", SqlDbType.NVarChar, 50)
                paramElCSSCenter.Value = ElCSSCenter
                myCommand.Parameters.Add(paramElCSSCenter)
                Dim paramElCSSHeader As New SqlParameter("@ElCSSHeader", SqlDbType.NVarChar, 50)
                paramElCSSHeader.Value = ElCSSHeader
                myCommand.Parameters.Add(paramElCSSHeader)
                Dim paramElCSSFooter As New SqlParameter("@ElCSSFooter", SqlDbType.NVarChar, 50)
                paramElCSSFooter.Value = ElCSSFooter
                myCommand.Parameters.Add(paramElCSSFooter)
                ' A URL longer than 400 characters is truncated, not rejected. MetaLocation below
                ' has the same 400 cap.
                Dim paramElURL As New SqlParameter("@ElURL", SqlDbType.NVarChar, 400)
                paramElURL.Value = ElURL
                myCommand.Parameters.Add(paramElURL)
                ' TitleBarID, TabListID, StatusBarID and MenuBarID are sent without any check
                ' here. An ID of 0, or one that names no bar, is left for the procedure to handle.
                Dim paramTitleBarID As New SqlParameter("@TitleBarID", SqlDbType.Int, 4)
                paramTitleBarID.Value = TitleBarID
                myCommand.Parameters.Add(paramTitleBarID)
                Dim paramElType As New SqlParameter("@ElType", SqlDbType.Int, 4)
                paramElType.Value = ElType
                myCommand.Parameters.Add(paramElType)
                Dim paramElItemID As New SqlParameter("@ElItemID", SqlDbType.Int, 4)
                paramElItemID.Value = ElItemID
                myCommand.Parameters.Add(paramElItemID)
                Dim paramRequireLogin As New SqlParameter("@RequireLogin", SqlDbType.Int, 4)
                paramRequireLogin.Value = RequireLogin
                myCommand.Parameters.Add(paramRequireLogin)
                Dim paramReturnTo As New SqlParameter("@ReturnTo", SqlDbType.Int, 4)
                paramReturnTo.Value = ReturnTo
                myCommand.Parameters.Add(paramReturnTo)
                Dim paramElStatus As New SqlParameter("@ElStatus", SqlDbType.Int, 4)
                paramElStatus.Value = ElStatus
                myCommand.Parameters.Add(paramElStatus)
                ' Title is capped at 150 characters, three times the cap on ElName.
                Dim paramTitle As New SqlParameter("@Title", SqlDbType.NVarChar, 150)
                paramTitle.Value = Title
                myCommand.Parameters.Add(paramTitle)
                ' Description allows 2000 characters, so a 2500-character text reaches the
                ' procedure as its first 2000.
                Dim paramDescription As New SqlParameter("@Description", SqlDbType.NVarChar, 2000)
                paramDescription.Value = Description
                myCommand.Parameters.Add(paramDescription)
                Dim paramTabListID As New SqlParameter("@TabListID", SqlDbType.Int, 4)
                paramTabListID.Value = TabListID
                myCommand.Parameters.Add(paramTabListID)
                Dim paramStatusBarID As New SqlParameter("@StatusBarID", SqlDbType.Int, 4)
                paramStatusBarID.Value = StatusBarID
                myCommand.Parameters.Add(paramStatusBarID)
                Dim paramMenuBarID As New SqlParameter("@MenuBarID", SqlDbType.Int, 4)
                paramMenuBarID.Value = MenuBarID
                myCommand.Parameters.Add(paramMenuBarID)
                Dim paramIsSecure As New SqlParameter("@IsSecure", SqlDbType.Bit, 1)
                paramIsSecure.Value = Math.Abs(CInt(IsSecure))
                myCommand.Parameters.Add(paramIsSecure)
                Dim paramLinkInternal As New SqlParameter("@LinkInternal", SqlDbType.Bit, 1)
                paramLinkInternal.Value = Math.Abs(CInt(LinkInternal))
                myCommand.Parameters.Add(paramLinkInternal)
                ' LinkTabID, LinkelID and LinkPortalID are sent on every call, even when
                ' LinkInternal is False. Nothing here clears or ignores them.
                Dim paramLinkTabID As New SqlParameter("@LinkTabID", SqlDbType.Int, 4)
                paramLinkTabID.Value = LinkTabID
                myCommand.Parameters.Add(paramLinkTabID)
                Dim paramLinkelID As New SqlParameter("@LinkelID", SqlDbType.Int, 4)
                paramLinkelID.Value = LinkelID
                myCommand.Parameters.Add(paramLinkelID)
                Dim paramLinkPortalID As New SqlParameter("@LinkPortalID", SqlDbType.Int, 4)
                paramLinkPortalID.Value = LinkPortalID
                myCommand.Parameters.Add(paramLinkPortalID)
                ' 4000 is the largest size a sized NVarChar parameter can have, so this is the
                ' longest SearchText the procedure can receive.
                Dim paramSearchText As New SqlParameter("@SearchText", SqlDbType.NVarChar, 4000)
                paramSearchText.Value = SearchText
                myCommand.Parameters.Add(paramSearchText)
                Dim paramMetaDesc As New SqlParameter("@MetaDesc", SqlDbType.NVarChar, 500)
                paramMetaDesc.Value = MetaDesc
                myCommand.Parameters.Add(paramMetaDesc)
                ' MetaKeyword is capped at 1024 characters, so a keyword list of 1100 characters
                ' loses its last 76.
                Dim paramMetaKeyword As New SqlParameter("@MetaKeyword", SqlDbType.NVarChar, 1024)
                paramMetaKeyword.Value = MetaKeyword
                myCommand.Parameters.Add(paramMetaKeyword)
                Dim paramMetaAbstract As New SqlParameter("@MetaAbstract", SqlDbType.NVarChar, 100)
                paramMetaAbstract.Value = MetaAbstract
                myCommand.Parameters.Add(paramMetaAbstract)
                ' MetaAuthor is cut at 75 characters.
                Dim paramMetaAuthor As New SqlParameter("@MetaAuthor", SqlDbType.NVarChar, 75)
                paramMetaAuthor.Value = MetaAuthor
                myCommand.Parameters.Add(paramMetaAuthor)
                Dim paramMetaRevisit As New SqlParameter("@MetaRevisit", SqlDbType.Int, 4)
                paramMetaRevisit.Value = MetaRevisit
                myCommand.Parameters.Add(paramMetaRevisit)
                Dim paramMetaRobots As New SqlParameter("@MetaRobots", SqlDbType.Int, 4)
                paramMetaRobots.Value = MetaRobots
                myCommand.Parameters.Add(paramMetaRobots)
                Dim paramMetaCopyright As New SqlParameter("@MetaCopyright", SqlDbType.NVarChar, 255)
                paramMetaCopyright.Value = MetaCopyright
                myCommand.Parameters.Add(paramMetaCopyright)
                Dim paramMetaExpire As New SqlParameter("@MetaExpire", SqlDbType.Int, 4)
                paramMetaExpire.Value = MetaExpire
                myCommand.Parameters.Add(paramMetaExpire)
                Dim paramIsStart As New SqlParameter("@IsStart", SqlDbType.Bit, 1)
                paramIsStart.Value = Math.Abs(CInt(IsStart))
                myCommand.Parameters.Add(paramIsStart)
                Dim paramMetaRefresh As New SqlParameter("@MetaRefresh", SqlDbType.Int, 4)
                paramMetaRefresh.Value = MetaRefresh
                myCommand.Parameters.Add(paramMetaRefresh)
                Dim paramMetaLocation As New SqlParameter("@MetaLocation", SqlDbType.NVarChar, 400)
                paramMetaLocation.Value = MetaLocation
                myCommand.Parameters.Add(paramMetaLocation)
                ' PageTop, SkinsID, FacesID and PageTypeID are integers passed straight through
                ' with no range check.
                Dim paramPageTop As New SqlParameter("@PageTop", SqlDbType.Int, 4)
                paramPageTop.Value = PageTop
                myCommand.Parameters.Add(paramPageTop)
                ' PageOnLoad and PageOnRefresh are capped at 50 characters each, so longer text is
                ' cut without warning.
                Dim paramPageOnLoad As New SqlParameter("@PageOnLoad", SqlDbType.NVarChar, 50)
                paramPageOnLoad.Value = PageOnLoad
                myCommand.Parameters.Add(paramPageOnLoad)
                Dim paramPageOnRefresh As New SqlParameter("@PageOnRefresh", SqlDbType.NVarChar, 50)
                paramPageOnRefresh.Value = PageOnRefresh
                myCommand.Parameters.Add(paramPageOnRefresh)
                Dim paramSkinsID As New SqlParameter("@SkinsID", SqlDbType.Int, 4)
                paramSkinsID.Value = SkinsID
                myCommand.Parameters.Add(paramSkinsID)
                Dim paramFacesID As New SqlParameter("@FacesID", SqlDbType.Int, 4)
                paramFacesID.Value = FacesID
                myCommand.Parameters.Add(paramFacesID)
                Dim paramPageTypeID As New SqlParameter("@PageTypeID", SqlDbType.Int, 4)
                paramPageTypeID.Value = PageTypeID
                myCommand.Parameters.Add(paramPageTypeID)
                ' The timestamp comes from the web server's local clock at the moment of the call,
                ' not from the caller or the database server.
                Dim paramLastUpdated As New SqlParameter("@LastUpdated", SqlDbType.DateTime, 8)
                paramLastUpdated.Value = Now
                myCommand.Parameters.Add(paramLastUpdated)
                Dim paramElColHeader As New SqlParameter("@ElColHeader", SqlDbType.NVarChar, 4)
                paramElColHeader.Value = ElColHeader
                myCommand.Parameters.Add(paramElColHeader)
                Dim paramElColFooter As New SqlParameter("@ElColFooter", SqlDbType.NVarChar, 4)
                paramElColFooter.Value = ElColFooter
                myCommand.Parameters.Add(paramElColFooter)
                ' The A and V column settings are plain integers with no range check here.
                ' Whatever the caller passes, negative values included, reaches the procedure.
                Dim paramElColALeft As New SqlParameter("@ElColALeft", SqlDbType.Int, 4)
                paramElColALeft.Value = ElColALeft
                myCommand.Parameters.Add(paramElColALeft)
                Dim paramElColARight As New SqlParameter("@ElColARight", SqlDbType.Int, 4)
                paramElColARight.Value = ElColARight
                myCommand.Parameters.Add(paramElColARight)
                Dim paramElColACenter As New SqlParameter("@ElColACenter", SqlDbType.Int, 4)
                paramElColACenter.Value = ElColACenter
                myCommand.Parameters.Add(paramElColACenter)
                Dim paramElColAHeader As New SqlParameter("@ElColAHeader", SqlDbType.Int, 4)
                paramElColAHeader.Value = ElColAHeader
                myCommand.Parameters.Add(paramElColAHeader)
                Dim paramElColAFooter As New SqlParameter("@ElColAFooter", SqlDbType.Int, 4)
                paramElColAFooter.Value = ElColAFooter
                myCommand.Parameters.Add(paramElColAFooter)
                Dim paramElColVLeft As New SqlParameter("@ElColVLeft", SqlDbType.Int, 4)
                paramElColVLeft.Value = ElColVLeft
                myCommand.Parameters.Add(paramElColVLeft)
                Dim paramElColVCenter As New SqlParameter("@ElColVCenter", SqlDbType.Int, 4)
                paramElColVCenter.Value = ElColVCenter
                myCommand.Parameters.Add(paramElColVCenter)
                Dim paramElColVRight As New SqlParameter("@ElColVRight", SqlDbType.Int, 4)
                paramElColVRight.Value = ElColVRight
                myCommand.Parameters.Add(paramElColVRight)
                Dim paramElColVHeader As New SqlParameter("@ElColVHeader", SqlDbType.Int, 4)
                paramElColVHeader.Value = ElColVHeader
                myCommand.Parameters.Add(paramElColVHeader)
                Dim paramElColVFooter As New SqlParameter("@ElColVFooter", SqlDbType.Int, 4)
                paramElColVFooter.Value = ElColVFooter
                myCommand.Parameters.Add(paramElColVFooter)
                ' lockFormat and AutoKeyword go out as Int, not Bit, so values other than 0 and 1
                ' reach the procedure unchanged.
                Dim paramlockFormat As New SqlParameter("@lockFormat", SqlDbType.Int, 4)
                paramlockFormat.Value = lockFormat
                myCommand.Parameters.Add(paramlockFormat)
                Dim paramAutoKeyword As New SqlParameter("@AutoKeyword", SqlDbType.Int, 4)
                paramAutoKeyword.Value = AutoKeyword
                myCommand.Parameters.Add(paramAutoKeyword)
                Dim paramPopupBarID As New SqlParameter("@PopupBarID", SqlDbType.Int, 4)
                paramPopupBarID.Value = PopupBarID
                myCommand.Parameters.Add(paramPopupBarID)

                ' The connection is opened only after every parameter is built, so it is held just
                ' for the execute.
                myConnection.Open()
                ' The helper's outcome is not kept. An exception thrown from it lands in the catch
                ' below and turns the result into False.
                ExecuteNonQueryAndClose(myCommand)

            Catch ex As Exception
                ' Publish passes the exception to the publishers configured for the Exception
                ' Management Application Block. The caller sees only the False result.
                ExceptionManager.Publish(ex)
                ReturnVal = False
            End Try
            ' True unless an exception reached the catch block. The procedure's row count and any
            ' return value are not read.
            Return ReturnVal

        End Function

        ''' <summary>
        ''' Saves the reduced set of settings through lgk_UpdateElementsShort and stamps LastUpdated
        ''' the same way as the full update. Like the full update, it always publishes failures,
        ''' never calls RaiseError, and returns False when an exception occurs.
        ''' </summary>
        Public Function UpdateElementsShort(ByVal IDElements As Integer, ByVal TabID As Integer, ByVal ElName As String, ByVal Release As Integer, _
        ByVal TitleBarID As Integer, ByVal TabListID As Integer, ByVal StatusBarID As Integer, ByVal MenuBarID As Integer, _
        ByVal SkinsID As Integer, ByVal FacesID As Integer, _
        ByVal PopupBarID As Integer, ByVal ElStatus As Integer) As Boolean

            ' Starts as True; only the catch block sets it to False.
            Dim ReturnVal As Boolean = True

            ' As in UpdateElements, the connection, the command and every parameter are built
            ' inside the Try. Any failure, even in construction, becomes a published exception and
            ' False.
            Try
                Dim myConnection As New SqlConnection(ConnectionString)
                Dim myCommand As New SqlCommand("lgk_UpdateElementsShort", myConnection)
                myCommand.CommandType = CommandType.StoredProcedure

                ' Twelve caller values plus the LastUpdated stamp go to the short procedure. What
                ' happens to the element's other columns is decided by the procedure, not here.
                Dim paramIDElements As New SqlParameter("@IDElements", SqlDbType.Int, 4)
                paramIDElements.Value = IDElements
                myCommand.Parameters.Add(paramIDElements)
                Dim paramTabID As New SqlParameter("@TabID", SqlDbType.Int, 4)
                paramTabID.Value = TabID
                myCommand.Parameters.Add(paramTabID)
                ' Same 50-character cap on ElName as the full update, so both paths cut a long
                ' name at the same point.
                Dim paramElName As New SqlParameter("@ElName", SqlDbType.NVarChar, 50)
                paramElName.Value = ElName
                myCommand.Parameters.Add(paramElName)
                Dim paramRelease As New SqlParameter("@Release", SqlDbType.Int, 4)
                paramRelease.Value = Release
                myCommand.Parameters.Add(paramRelease)
                Dim paramTitleBarID As New SqlParameter("@TitleBarID", SqlDbType.Int, 4)
                paramTitleBarID.Value = TitleBarID
                myCommand.Parameters.Add(paramTitleBarID)
                Dim paramTabListID As New SqlParameter("@TabListID", SqlDbType.Int, 4)
                paramTabListID.Value = TabListID
                myCommand.Parameters.Add(paramTabListID)
                Dim paramStatusBarID As New SqlParameter("@StatusBarID", SqlDbType.Int, 4)
                paramStatusBarID.Value = StatusBarID
                myCommand.Parameters.Add(paramStatusBarID)
                Dim paramMenuBarID As New SqlParameter("@MenuBarID", SqlDbType.Int, 4)
                paramMenuBarID.Value = MenuBarID
                myCommand.Parameters.Add(paramMenuBarID)
                Dim paramSkinsID As New SqlParameter("@SkinsID", SqlDbType.Int, 4)
                paramSkinsID.Value = SkinsID
                myCommand.Parameters.Add(paramSkinsID)
                Dim paramFacesID As New SqlParameter("@FacesID", SqlDbType.Int, 4)
                paramFacesID.Value = FacesID
                myCommand.Parameters.Add(paramFacesID)
                Dim paramLastUpdated As New SqlParameter("@LastUpdated", SqlDbType.DateTime, 8)
                paramLastUpdated.Value = Now
                myCommand.Parameters.Add(paramLastUpdated)
                Dim paramPopupBarID As New SqlParameter("@PopupBarID", SqlDbType.Int, 4)
                paramPopupBarID.Value = PopupBarID
                myCommand.Parameters.Add(paramPopupBarID)
                Dim paramElStatus As New SqlParameter("@ElStatus", SqlDbType.Int, 4)
                paramElStatus.Value = ElStatus
                myCommand.Parameters.Add(paramElStatus)

                ' The connection is opened only after all thirteen parameters are in place.
                myConnection.Open()
                ExecuteNonQueryAndClose(myCommand)

            Catch ex As Exception
                ExceptionManager.Publish(ex)
                ReturnVal = False
            End Try
            ' As with the full update, True means only that no exception reached the catch. An ID
            ' that matches no row still gives True unless the procedure raises an error.
            Return ReturnVal

        End Function

        ''' <summary>
        ''' Moves one element to another portal by calling lgk_UpdateElementsPortalID. It uses its
        ''' own connection and no transaction, so it is not atomic with any other update the caller
        ''' makes.
        ''' </summary>
        Public Function UpdateElementsPortalID(ByVal IDElements As Integer, ByVal PortalID As Integer) As Boolean

            ' Becomes False only in the catch block, so an ID that matches no row still reports
            ' True.
            Dim ReturnVal As Boolean = True

            Try
                Dim myConnection As New SqlConnection(ConnectionString)
                Dim myCommand As New SqlCommand("lgk_UpdateElementsPortalID", myConnection)
                myCommand.CommandType = CommandType.StoredProcedure

                ' Both values are sent as they are. Whether PortalID must name an existing portal
                ' is left to the procedure and the table's constraints.
                Dim paramIDElements As New SqlParameter("@IDElements", SqlDbType.Int, 4)
                paramIDElements.Value = IDElements
                myCommand.Parameters.Add(paramIDElements)
                Dim paramPortalID As New SqlParameter("@PortalID", SqlDbType.Int, 4)
                paramPortalID.Value = PortalID
                myCommand.Parameters.Add(paramPortalID)

                myConnection.Open()
                ' Any exception from the open or the execute goes to the catch below, where
                ' ThrowErrors decides between RaiseError and Publish.
                ExecuteNonQueryAndClose(myCommand)

            Catch ex As Exception
                ' When ThrowErrors is set, the exception goes to RaiseError instead of being
                ' published. If RaiseError returns, False is still returned.
                If ThrowErrors Then
                    RaiseError(Me, ex)
                Else
                    ExceptionManager.Publish(ex)
                End If
                ReturnVal = False
            End Try
            Return ReturnVal

        End Function

        Public Function IsElementsExists(ByVal IDElements As Integer) As Boolean

            ' Not initialised here. Every path that reaches Return assigns it, either from the
            ' output parameter or in the catch block.
            Dim ReturnVal As Boolean

            Try
                Dim myConnection As New SqlConnection(ConnectionString)
                Dim myCommand As New SqlCommand("lgk_IsElementsExists", myConnection)
                myCommand.CommandType = CommandType.StoredProcedure

                Dim paramIDElements As New SqlParameter("@IDElements", SqlDbType.Int, 4)
                paramIDElements.Value = IDElements
                myCommand.Parameters.Add(paramIDElements)
                ' Output parameter: the procedure must assign it, and it is read only after
                ' ExecuteNonQuery has finished.
                Dim paramDoesExists As New SqlParameter("@DoesExists", SqlDbType.Bit, 1)
                paramDoesExists.Direction = ParameterDirection.Output
                myCommand.Parameters.Add(paramDoesExists)

                myConnection.Open()
                ' If the helper throws, the CBool line below never runs, and ReturnVal is set by
                ' the catch instead.
                ExecuteNonQueryAndClose(myCommand)

                ' CBool throws on DBNull.Value, so a NULL output lands in the catch block. The
                ' result is then False, or a RaiseError call.
                ReturnVal = CBool(paramDoesExists.Value)

            Catch ex As Exception
                ' Same error routing as UpdateElementsPortalID: RaiseError when ThrowErrors is
                ' set, Publish otherwise.
                If ThrowErrors Then
                    RaiseError(Me, ex)
                Else
                    ExceptionManager.Publish(ex)
                End If
                ' False on failure is the same answer as "does not exist". When errors are only
                ' published, a database outage reads as a missing element.
                ReturnVal = False
            End Try
            Return ReturnVal

        End Function

        Public Function FlipElementsRelease(ByVal IDElements As Integer) As Integer

            ' No initial value. The output parameter or the catch block sets it before Return.
            Dim ReturnVal As Integer

            Try
                Dim myConnection As New SqlConnection(ConnectionString)
                Dim myCommand As New SqlCommand("lgk_FlipElementsRelease", myConnection)
                myCommand.CommandType = CommandType.StoredProcedure

                Dim paramIDElements As New SqlParameter("@IDElements", SqlDbType.Int, 4)
                paramIDElements.Value = IDElements
                myCommand.Parameters.Add(paramIDElements)
                Dim paramRelease As New SqlParameter("@Release", SqlDbType.Int, 4)
                ' Output only, so no current release is sent from here. The procedure both decides
                ' the new value and reports it.
                paramRelease.Direction = ParameterDirection.Output
                myCommand.Parameters.Add(paramRelease)

                myConnection.Open()
                ExecuteNonQueryAndClose(myCommand)

                ' A NULL @Release makes CInt throw, so it is handled as a failure.
                ReturnVal = CInt(paramRelease.Value)

            Catch ex As Exception
                If ThrowErrors Then
                    ' As in the other read methods, ThrowErrors routes the failure to RaiseError
                    ' instead of Publish.
                    RaiseError(Me, ex)
                Else
                    ExceptionManager.Publish(ex)
                End If
                ' Failure value. It is the same as a release value of 0.
                ReturnVal = 0
            End Try
            ' Returns the procedure's @Release on success. A caller that treats 0 as a real
            ' release cannot tell it from a failure.
            Return ReturnVal

        End Function

        ''' <summary>
        ''' Counts elements for one configuration through lgk_CountElementsByConfig. RequirePack is
        ''' passed through unchanged, with 0 when omitted. A failed call returns 0, which looks the
        ''' same as an empty configuration.
        ''' </summary>
        Public Function CountElementsByConfig(ByVal IDConfig As Integer, Optional ByVal RequirePack As Integer = 0) As Integer

            ' The Optional default is compiled into each caller, so changing it has no effect on
            ' callers until they are rebuilt.
            Dim ReturnVal As Integer

            ' The two inputs and the output all travel on one command over a connection opened
            ' inside the Try.
            Try
                Dim myConnection As New SqlConnection(ConnectionString)
                Dim myCommand As New SqlCommand("lgk_CountElementsByConfig", myConnection)
                myCommand.CommandType = CommandType.StoredProcedure

                Dim paramIDConfig As New SqlParameter("@IDConfig", SqlDbType.Int, 4)
                paramIDConfig.Value = IDConfig
                myCommand.Parameters.Add(paramIDConfig)
                ' Sent as Int, not Bit, so values such as 2 or -1 are not folded into 0 or 1 here.
                Dim paramRequirePack As New SqlParameter("@RequirePack", SqlDbType.Int, 4)
                paramRequirePack.Value = RequirePack
                myCommand.Parameters.Add(paramRequirePack)
                ' The count comes back through this output parameter rather than through a result
                ' set, so no reader is opened for it.
                Dim paramtheCount As New SqlParameter("@theCount", SqlDbType.Int, 4)
                paramtheCount.Direction = ParameterDirection.Output
                myCommand.Parameters.Add(paramtheCount)

                myConnection.Open()
                ExecuteNonQueryAndClose(myCommand)

                ' A NULL @theCount makes CInt throw, so it is handled as a failure and not as zero
                ' rows.
                ReturnVal = CInt(paramtheCount.Value)

            Catch ex As Exception
                If ThrowErrors Then
                    RaiseError(Me, ex)
                Else
                    ExceptionManager.Publish(ex)
                End If
                ReturnVal = 0
            End Try
            Return ReturnVal

        End Function

        Public Function CopyElements(ByVal IDElements As Integer, Optional ByVal Title As String = "") As Integer

            ' Stays unassigned until the output parameter is read. On failure the catch block sets
            ' it to 0 explicitly.
            Dim ReturnVal As Integer

            Try
                Dim myConnection As New SqlConnection(ConnectionString)
                Dim myCommand As New SqlCommand("lgk_CopyElements", myConnection)
                myCommand.CommandType = CommandType.StoredProcedure

                Dim paramIDElements As New SqlParameter("@IDElements", SqlDbType.Int, 4)
                paramIDElements.Value = IDElements
                myCommand.Parameters.Add(paramIDElements)
                ' Capped at 50 characters, like ElName in the update methods, so a 70-character
                ' Title is sent as its first 50.
                Dim paramNewTitle As New SqlParameter("@New_Title", SqlDbType.NVarChar, 50)
                ' The default Title is sent as an empty string, not as NULL, so the procedure
                ' receives a value either way.
                paramNewTitle.Value = Title
                myCommand.Parameters.Add(paramNewTitle)
                ' The new row's ID comes back only through this output parameter, which is read
                ' after the execute below.
                Dim paramNewIDElements As New SqlParameter("@New_IDElements", SqlDbType.Int, 4)
                paramNewIDElements.Direction = ParameterDirection.Output
                myCommand.Parameters.Add(paramNewIDElements)

                myConnection.Open()
                ExecuteNonQueryAndClose(myCommand)

                ' A NULL new ID makes CInt throw, so it is handled as a failure and 0 is returned.
                ReturnVal = CInt(paramNewIDElements.Value)

            Catch ex As Exception
                If ThrowErrors Then
                    RaiseError(Me, ex)
                Else
                    ExceptionManager.Publish(ex)
                End If
                ' 0 is the failure marker. Callers can tell a failed copy from a new ID only if
                ' the procedure never reports 0 itself.
                ReturnVal = 0
            End Try
            Return ReturnVal

        End Function

        ''' <summary>
        ''' Lists elements through lgk_GetElements. The -1 defaults for TabID and PortalID are sent
        ''' as they are, so what they select depends on the procedure. The caller owns the returned
        ''' reader and must close it.
        ''' </summary>
        Public Function GetElementsSR(Optional ByVal TabID As Integer = -1, Optional ByVal PortalID As Integer = -1, Optional ByVal ShowAll As Boolean = True, Optional ByVal ShowTabName As Boolean = False) As SqlDataReader

            ' Holds the reader on success, or Nothing after a failure.
            Dim ReturnVal As SqlDataReader

            ' As elsewhere, ThrowErrors chooses between RaiseError and Publish if building,
            ' opening or executing fails.
            Try
                ' No Using block wraps this connection, because the reader handed back to the
                ' caller reads through it after this method returns.
                Dim myConnection As New SqlConnection(ConnectionString)
                Dim myCommand As New SqlCommand("lgk_GetElements", myConnection)
                myCommand.CommandType = CommandType.StoredProcedure

                Dim paramTabID As New SqlParameter("@TabID", SqlDbType.Int, 4)
                paramTabID.Value = TabID
                myCommand.Parameters.Add(paramTabID)
                Dim paramPortalID As New SqlParameter("@PortalID", SqlDbType.Int, 4)
                paramPortalID.Value = PortalID
                myCommand.Parameters.Add(paramPortalID)
                ' ShowAll and ShowTabName are sent as Int, not Bit. After Math.Abs(CInt(...)) they
                ' are always 1 or 0.
                Dim paramShowAll As New SqlParameter("@ShowAll", SqlDbType.Int, 4)
                paramShowAll.Value = Math.Abs(CInt(ShowAll))
                myCommand.Parameters.Add(paramShowAll)
                Dim paramShowTabName As New SqlParameter("@ShowTabName", SqlDbType.Int, 4)
                paramShowTabName.Value = Math.Abs(CInt(ShowTabName))
                myCommand.Parameters.Add(paramShowTabName)

                ' The connection must be open before ExecuteReaderOrClose runs. Unlike the other
                ' methods, this one does not end its work with the execute, because the rows are
                ' read later by the caller.
                myConnection.Open()
                ' With CommandBehavior.CloseConnection, the connection stays open until the caller
                ' closes the reader, and closing the reader also closes the connection. The
                ' connection is therefore closed here only if ExecuteReader fails.
                Dim result As SqlDataReader = ExecuteReaderOrClose(myCommand)
                ' The reader is handed back without any row being read here.
                ReturnVal = result

            Catch ex As Exception
                If ThrowErrors Then
                    RaiseError(Me, ex)
                Else
                    ExceptionManager.Publish(ex)
                End If
                ' Nothing is returned on failure, so callers must test the result before reading
                ' from it.
                ReturnVal = Nothing
            End Try
            ' Either a reader or Nothing. A caller that skips the Nothing test gets a
            ' NullReferenceException on its first Read.
            Return ReturnVal

        End Function

#End Region

    End Class


#End Region

End Namespace
