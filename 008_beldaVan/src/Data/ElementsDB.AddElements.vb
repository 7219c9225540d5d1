' Inserts one element row through the stored procedure lgk_AddElements and returns the identity
' the procedure reports. The method turns its long argument list into typed, sized SqlParameters
' one at a time. It also adds an output parameter for the new ID and a timestamp it creates
' itself, then opens the connection and runs the command through the inherited
' ExecuteNonQueryAndClose helper. Any exception is published through the Exception Management
' Application Block and turned into a return value of 0, so callers receive either the new ID or 0
' and never see the exception itself.
Imports System
Imports System.Data
Imports System.Data.SqlClient

Imports Microsoft.ApplicationBlocks.ExceptionManagement
Imports Xheo.Licensing

Namespace Data

    Partial Public Class ElementsDB
        Inherits Base

#Region "public mehtods"
        ''' <summary>
        ''' Creates an element record and returns its new ID, or 0 when anything throws. Each
        ''' argument maps to the stored-procedure parameter of the same name, and the four Boolean
        ''' flags are sent as 0 or 1. LastUpdated is not an argument because the method stamps it
        ''' itself. String arguments are sent with fixed maximum sizes, so longer text is cut to
        ''' that length rather than rejected.
        ''' </summary>
        Public Function AddElements(ByVal ElOrder As Integer, ByVal TabID As Integer, ByVal ElName As String, ByVal MobileElName As String, ByVal AuthorizedRoles As String, ByVal ShowMobile As Boolean, ByVal ElImgOff As String, ByVal ElImgOn As String, ByVal PortalID As Integer, ByVal Release As Integer, ByVal ElColLeft As String, ByVal ElColRight As String, ByVal ElColCenter As String, ByVal ElCSSLeft As String, ByVal ElCSSRight As String, ByVal ElCSSCenter As String, ByVal ElCSSHeader As String, ByVal ElCSSFooter As String, ByVal ElURL As String, ByVal TitleBarID As Integer, ByVal ElType As Integer, ByVal ElItemID As Integer, ByVal RequireLogin As Integer, ByVal ReturnTo As Integer, ByVal ElStatus As Integer, ByVal Title As String, ByVal Description As String, ByVal TabListID As Integer, ByVal StatusBarID As Integer, ByVal MenuBarID As Integer, ByVal IsSecure As Boolean, ByVal LinkInternal As Boolean, ByVal LinkTabID As Integer, ByVal LinkelID As Integer, ByVal LinkPortalID As Integer, ByVal SearchText As String, ByVal MetaDesc As String, ByVal MetaKeyword As String, ByVal MetaAbstract As String, ByVal MetaAuthor As String, ByVal MetaRevisit As Integer, ByVal MetaRobots As Integer, ByVal MetaCopyright As String, ByVal MetaExpire As Integer, ByVal IsStart As Boolean, ByVal MetaRefresh As Integer, ByVal MetaLocation As String, ByVal PageTop As Integer, ByVal PageOnLoad As String, ByVal PageOnRefresh As String, ByVal SkinsID As Integer, ByVal FacesID As Integer, ByVal PageTypeID As Integer, ByVal ElColHeader As String, ByVal ElColFooter As String, ByVal ElColALeft As Integer, ByVal ElColARight As Integer, ByVal ElColACenter As Integer, ByVal ElColAHeader As Integer, ByVal ElColAFooter As Integer, ByVal ElColVLeft As Integer, ByVal ElColVCenter As Integer, ByVal ElColVRight As Integer, ByVal ElColVHeader As Integer, ByVal ElColVFooter As Integer, ByVal lockFormat As Integer, ByVal AutoKeyword As Integer, ByVal PopupBarID As Integer) As Integer

            ' Everything from building the connection to reading the output ID sits inside one
            ' Try. A failure while opening the connection, executing the procedure or converting
            ' the output value ends in the same Catch and the same return of 0.
            Try

                ' ConnectionString comes from the Base class. The connection is only created here
                ' and is not opened until every parameter has been added.
                Dim myConnection As New SqlConnection(ConnectionString)
                ' With CommandType.StoredProcedure, SqlClient binds parameters by name, so the
                ' order of the Add calls below need not match the procedure's declaration order.
                ' Every name must still match one the procedure declares.
                Dim myCommand As New SqlCommand("lgk_AddElements", myConnection)
                myCommand.CommandType = CommandType.StoredProcedure

                ' Add Parameters to SPROC
                Dim parameterIDElements As New SqlParameter("@IDElements", SqlDbType.Int, 4)
                ' No Value is set because this parameter only carries the new element's ID back
                ' from the procedure. The method reads it after execution to form its return
                ' value.
                parameterIDElements.Direction = ParameterDirection.Output
                myCommand.Parameters.Add(parameterIDElements)

                ' Integer arguments are passed unchanged, and size 4 matches the 4-byte SQL int,
                ' so the full Integer range is accepted.
                Dim parameterElOrder As New SqlParameter("@ElOrder", SqlDbType.Int, 4)
                parameterElOrder.Value = ElOrder
                myCommand.Parameters.Add(parameterElOrder)

                Dim parameterTabID As New SqlParameter("@TabID", SqlDbType.Int, 4)
                parameterTabID.Value = TabID
                myCommand.Parameters.Add(parameterTabID)

                ' Size 50 is the most characters sent: a 60-character ElName reaches the procedure
                ' as its first 50 characters. A Nothing string is assigned as is, not as
                ' DBNull.Value, and SqlClient treats that as a parameter with no value supplied.
                Dim parameterElName As New SqlParameter("@ElName", SqlDbType.NVarChar, 50)
                parameterElName.Value = ElName
                myCommand.Parameters.Add(parameterElName)

                Dim parameterMobileElName As New SqlParameter("@MobileElName", SqlDbType.NVarChar, 255)
                parameterMobileElName.Value = MobileElName
                myCommand.Parameters.Add(parameterMobileElName)

                Dim parameterAuthorizedRoles As New SqlParameter("@AuthorizedRoles", SqlDbType.NVarChar, 500)
                parameterAuthorizedRoles.Value = AuthorizedRoles
                myCommand.Parameters.Add(parameterAuthorizedRoles)

                Dim parameterShowMobile As New SqlParameter("@ShowMobile", SqlDbType.Bit, 1)
                ' CInt converts True to -1 in VB, so Math.Abs is what makes the bit value 1: True
                ' gives Abs(-1) = 1 and False gives Abs(0) = 0. IsSecure, LinkInternal and IsStart
                ' below use the same conversion.
                parameterShowMobile.Value = Math.Abs(CInt(ShowMobile))
                myCommand.Parameters.Add(parameterShowMobile)

                Dim parameterElImgOff As New SqlParameter("@ElImgOff", SqlDbType.NVarChar, 250)
                parameterElImgOff.Value = ElImgOff
                myCommand.Parameters.Add(parameterElImgOff)

                Dim parameterElImgOn As New SqlParameter("@ElImgOn", SqlDbType.NVarChar, 250)
                parameterElImgOn.Value = ElImgOn
                myCommand.Parameters.Add(parameterElImgOn)

                Dim parameterPortalID As New SqlParameter("@PortalID", SqlDbType.Int, 4)
                parameterPortalID.Value = PortalID
                myCommand.Parameters.Add(parameterPortalID)

                Dim parameterRelease As New SqlParameter("@Release", SqlDbType.Int, 4)
                parameterRelease.Value = Release
                myCommand.Parameters.Add(parameterRelease)

                ' The string column settings for left, right, center, header and footer are each
                ' limited to 4 characters, far shorter than the 50 allowed for the ElCSS values
                ' that follow.
                Dim parameterElColLeft As New SqlParameter("@ElColLeft", SqlDbType.NVarChar, 4)
                parameterElColLeft.Value = ElColLeft
                myCommand.Parameters.Add(parameterElColLeft)

                Dim parameterElColRight As New SqlParameter("@ElColRight", SqlDbType.NVarChar, 4)
                parameterElColRight.Value = ElColRight
                myCommand.Parameters.Add(parameterElColRight)

                Dim parameterElColCenter As New SqlParameter("@ElColCenter", SqlDbType.NVarChar, 4)
                parameterElColCenter.Value = ElColCenter
                myCommand.Parameters.Add(parameterElColCenter)

                Dim parameterElCSSLeft As New SqlParameter("@ElCSSLeft", SqlDbType.NVarChar, 50)
                parameterElCSSLeft.Value = ElCSSLeft
                myCommand.Parameters.Add(parameterElCSSLeft)

                Dim parameterElCSSRight As New SqlParameter("@ElCSSRight", SqlDbType.NVarChar, 50)
                parameterElCSSRight.Value = ElCSSRight
                myCommand.Parameters.Add(parameterElCSSRight)

                Dim parameterElCSSCenter As New SqlParameter("@ElCSSCenter", SqlDbType.NVarChar, 50)
                parameterElCSSCenter.Value = ElCSSCenter
                myCommand.Parameters.Add(parameterElCSSCenter)

                Dim parameterElCSSHeader As New SqlParameter("@ElCSSHeader", SqlDbType.NVarChar, 50)
                parameterElCSSHeader.Value = ElCSSHeader
                myCommand.Parameters.Add(parameterElCSSHeader)

                Dim parameterElCSSFooter As New SqlParameter("@ElCSSFooter", SqlDbType.NVarChar, 50)
                parameterElCSSFooter.Value = ElCSSFooter
                myCommand.Parameters.Add(parameterElCSSFooter)

                ' ElURL and MetaLocation below share the 400-character limit.
                Dim parameterElURL As New SqlParameter("@ElURL", SqlDbType.NVarChar, 400)
                parameterElURL.Value = ElURL
                myCommand.Parameters.Add(parameterElURL)

                Dim parameterTitleBarID As New SqlParameter("@TitleBarID", SqlDbType.Int, 4)
                parameterTitleBarID.Value = TitleBarID
                myCommand.Parameters.Add(parameterTitleBarID)

                Dim parameterElType As New SqlParameter("@ElType", SqlDbType.Int, 4)
                parameterElType.Value = ElType
                myCommand.Parameters.Add(parameterElType)

                Dim parameterElItemID As New SqlParameter("@ElItemID", SqlDbType.Int, 4)
                parameterElItemID.Value = ElItemID
                myCommand.Parameters.Add(parameterElItemID)

                Dim parameterRequireLogin As New SqlParameter("@RequireLogin", SqlDbType.Int, 4)
                parameterRequireLogin.Value = RequireLogin
                myCommand.Parameters.Add(parameterRequireLogin)

                Dim parameterReturnTo As New SqlParameter("@ReturnTo", SqlDbType.Int, 4)
                parameterReturnTo.Value = ReturnTo
                myCommand.Parameters.Add(parameterReturnTo)

                Dim parameterElStatus As New SqlParameter("@ElStatus", SqlDbType.Int, 4)
                parameterElStatus.Value = ElStatus
                myCommand.Parameters.Add(parameterElStatus)

                Dim parameterTitle As New SqlParameter("@Title", SqlDbType.NVarChar, 150)
                parameterTitle.Value = Title
                myCommand.Parameters.Add(parameterTitle)

                ' Description allows up to 2000 characters and SearchText up to 4000, the largest
                ' sizes in this method. 4000 is also the largest fixed size SQL Server accepts for
                ' nvarchar.
                Dim parameterDescription As New SqlParameter("@Description", SqlDbType.NVarChar, 2000)
                parameterDescription.Value = Description
                myCommand.Parameters.Add(parameterDescription)

                Dim parameterTabListID As New SqlParameter("@TabListID", SqlDbType.Int, 4)
                parameterTabListID.Value = TabListID
                myCommand.Parameters.Add(parameterTabListID)

                Dim parameterStatusBarID As New SqlParameter("@StatusBarID", SqlDbType.Int, 4)
                parameterStatusBarID.Value = StatusBarID
                myCommand.Parameters.Add(parameterStatusBarID)

                Dim parameterMenuBarID As New SqlParameter("@MenuBarID", SqlDbType.Int, 4)
                parameterMenuBarID.Value = MenuBarID
                myCommand.Parameters.Add(parameterMenuBarID)

                Dim parameterIsSecure As New SqlParameter("@IsSecure", SqlDbType.Bit, 1)
                parameterIsSecure.Value = Math.Abs(CInt(IsSecure))
                myCommand.Parameters.Add(parameterIsSecure)

                Dim parameterLinkInternal As New SqlParameter("@LinkInternal", SqlDbType.Bit, 1)
                parameterLinkInternal.Value = Math.Abs(CInt(LinkInternal))
                myCommand.Parameters.Add(parameterLinkInternal)

                ' LinkTabID, LinkelID and LinkPortalID are sent whatever LinkInternal holds. The
                ' method does not check them against each other and passes the caller's values
                ' straight through.
                Dim parameterLinkTabID As New SqlParameter("@LinkTabID", SqlDbType.Int, 4)
                parameterLinkTabID.Value = LinkTabID
                myCommand.Parameters.Add(parameterLinkTabID)

                Dim parameterLinkelID As New SqlParameter("@LinkelID", SqlDbType.Int, 4)
                parameterLinkelID.Value = LinkelID
                myCommand.Parameters.Add(parameterLinkelID)

                Dim parameterLinkPortalID As New SqlParameter("@LinkPortalID", SqlDbType.Int, 4)
                parameterLinkPortalID.Value = LinkPortalID
                myCommand.Parameters.Add(parameterLinkPortalID)

                Dim parameterSearchText As New SqlParameter("@SearchText", SqlDbType.NVarChar, 4000)
                parameterSearchText.Value = SearchText
                myCommand.Parameters.Add(parameterSearchText)

                Dim parameterMetaDesc As New SqlParameter("@MetaDesc", SqlDbType.NVarChar, 500)
                parameterMetaDesc.Value = MetaDesc
                myCommand.Parameters.Add(parameterMetaDesc)

                Dim parameterMetaKeyword As New SqlParameter("@MetaKeyword", SqlDbType.NVarChar, 1024)
                parameterMetaKeyword.Value = MetaKeyword
                myCommand.Parameters.Add(parameterMetaKeyword)

                Dim parameterMetaAbstract As New SqlParameter("@MetaAbstract", SqlDbType.NVarChar, 100)
                parameterMetaAbstract.Value = MetaAbstract
                myCommand.Parameters.Add(parameterMetaAbstract)

                Dim parameterMetaAuthor As New SqlParameter("@MetaAuthor", SqlDbType.NVarChar, 75)
                parameterMetaAuthor.Value = MetaAuthor
                myCommand.Parameters.Add(parameterMetaAuthor)

                Dim parameterMetaRevisit As New SqlParameter("@MetaRevisit", SqlDbType.Int, 4)
                parameterMetaRevisit.Value = MetaRevisit
                myCommand.Parameters.Add(parameterMetaRevisit)

                Dim parameterMetaRobots As New SqlParameter("@MetaRobots", SqlDbType.Int, 4)
                parameterMetaRobots.Value = MetaRobots
                myCommand.Parameters.Add(parameterMetaRobots)

                Dim parameterMetaCopyright As New SqlParameter("@MetaCopyright", SqlDbType.NVarChar, 255)
                parameterMetaCopyright.Value = MetaCopyright
                myCommand.Parameters.Add(parameterMetaCopyright)

                Dim parameterMetaExpire As New SqlParameter("@MetaExpire", SqlDbType.Int, 4)
                parameterMetaExpire.Value = MetaExpire
                myCommand.Parameters.Add(parameterMetaExpire)

                Dim parameterIsStart As New SqlParameter("@IsStart", SqlDbType.Bit, 1)
                parameterIsStart.Value = Math.Abs(CInt(IsStart))
                myCommand.Parameters.Add(parameterIsStart)

                Dim parameterMetaRefresh As New SqlParameter("@MetaRefresh", SqlDbType.Int, 4)
                parameterMetaRefresh.Value = MetaRefresh
                myCommand.Parameters.Add(parameterMetaRefresh)

                Dim parameterMetaLocation As New SqlParameter("@MetaLocation", SqlDbType.NVarChar, 400)
                parameterMetaLocation.Value = MetaLocation
                myCommand.Parameters.Add(parameterMetaLocation)

                Dim parameterPageTop As New SqlParameter("@PageTop", SqlDbType.Int, 4)
                parameterPageTop.Value = PageTop
                myCommand.Parameters.Add(parameterPageTop)

                Dim parameterPageOnLoad As New SqlParameter("@PageOnLoad", SqlDbType.NVarChar, 50)
                parameterPageOnLoad.Value = PageOnLoad
                myCommand.Parameters.Add(parameterPageOnLoad)

                Dim parameterPageOnRefresh As New SqlParameter("@PageOnRefresh", SqlDbType.NVarChar, 50)
                parameterPageOnRefresh.Value = PageOnRefresh
                myCommand.Parameters.Add(parameterPageOnRefresh)

                Dim parameterSkinsID As New SqlParameter("@SkinsID", SqlDbType.Int, 4)
                parameterSkinsID.Value = SkinsID
                myCommand.Parameters.Add(parameterSkinsID)

                Dim parameterFacesID As New SqlParameter("@FacesID", SqlDbType.Int, 4)
                parameterFacesID.Value = FacesID
                myCommand.Parameters.Add(parameterFacesID)

                Dim parameterPageTypeID As New SqlParameter("@PageTypeID", SqlDbType.Int, 4)
                parameterPageTypeID.Value = PageTypeID
                myCommand.Parameters.Add(parameterPageTypeID)

                ' The timestamp comes from the local clock of the machine running this code, read
                ' when the parameter is built. It is not taken from the caller or the database
                ' server.
                Dim parameterLastUpdated As New SqlParameter("@LastUpdated", SqlDbType.DateTime, 8)
                parameterLastUpdated.Value = Now
                myCommand.Parameters.Add(parameterLastUpdated)

                Dim parameterElColHeader As New SqlParameter("@ElColHeader", SqlDbType.NVarChar, 4)
                parameterElColHeader.Value = ElColHeader
                myCommand.Parameters.Add(parameterElColHeader)

                Dim parameterElColFooter As New SqlParameter("@ElColFooter", SqlDbType.NVarChar, 4)
                parameterElColFooter.Value = ElColFooter
                myCommand.Parameters.Add(parameterElColFooter)

                ' The A and V column settings are integers, unlike the 4-character string settings
                ' for the same positions. Each is passed through without any range check.
                Dim parameterElColALeft As New SqlParameter("@ElColALeft", SqlDbType.Int, 4)
                parameterElColALeft.Value = ElColALeft
                myCommand.Parameters.Add(parameterElColALeft)

                Dim parameterElColARight As New SqlParameter("@ElColARight", SqlDbType.Int, 4)
                parameterElColARight.Value = ElColARight
                myCommand.Parameters.Add(parameterElColARight)

                Dim parameterElColACenter As New SqlParameter("@ElColACenter", SqlDbType.Int, 4)
                parameterElColACenter.Value = ElColACenter
                myCommand.Parameters.Add(parameterElColACenter)

                Dim parameterElColAHeader As New SqlParameter("@ElColAHeader", SqlDbType.Int, 4)
                parameterElColAHeader.Value = ElColAHeader
                myCommand.Parameters.Add(parameterElColAHeader)

                Dim parameterElColAFooter As New SqlParameter("@ElColAFooter", SqlDbType.Int, 4)
                parameterElColAFooter.Value = ElColAFooter
                myCommand.Parameters.Add(parameterElColAFooter)

                Dim parameterElColVLeft As New SqlParameter("@ElColVLeft", SqlDbType.Int, 4)
                parameterElColVLeft.Value = ElColVLeft
                myCommand.Parameters.Add(parameterElColVLeft)

                Dim parameterElColVCenter As New SqlParameter("@ElColVCenter", SqlDbType.Int, 4)
                parameterElColVCenter.Value = ElColVCenter
                myCommand.Parameters.Add(parameterElColVCenter)

                Dim parameterElColVRight As New SqlParameter("@ElColVRight", SqlDbType.Int, 4)
                parameterElColVRight.Value = ElColVRight
                myCommand.Parameters.Add(parameterElColVRight)

                Dim parameterElColVHeader As New SqlParameter("@ElColVHeader", SqlDbType.Int, 4)
                parameterElColVHeader.Value = ElColVHeader
                myCommand.Parameters.Add(parameterElColVHeader)

                Dim parameterElColVFooter As New SqlParameter("@ElColVFooter", SqlDbType.Int, 4)
                parameterElColVFooter.Value = ElColVFooter
                myCommand.Parameters.Add(parameterElColVFooter)

                Dim parameterlockFormat As New SqlParameter("@lockFormat", SqlDbType.Int, 4)
                parameterlockFormat.Value = lockFormat
                myCommand.Parameters.Add(parameterlockFormat)

                Dim parameterAutoKeyword As New SqlParameter("@AutoKeyword", SqlDbType.Int, 4)
                parameterAutoKeyword.Value = AutoKeyword
                myCommand.Parameters.Add(parameterAutoKeyword)

                ' PopupBarID is the last parameter added. A new procedure parameter needs its own
                ' SqlParameter here, with matching name, type and size, plus a matching argument
                ' on the method.
                Dim parameterPopupBarID As New SqlParameter("@PopupBarID", SqlDbType.Int, 4)
                parameterPopupBarID.Value = PopupBarID
                myCommand.Parameters.Add(parameterPopupBarID)

                ' The connection must be open before the helper runs, because the command executes
                ' on this connection object and the helper receives only the command.
                myConnection.Open()
                ' The output parameter is filled in only after this call completes, so reading
                ' parameterIDElements has to stay after it.
                ExecuteNonQueryAndClose(myCommand)

                ' If the procedure leaves the output parameter unset, its Value is DBNull and CInt
                ' throws InvalidCastException, which the Catch below turns into a return of 0.
                Return CInt(parameterIDElements.Value)

            Catch ex As Exception
                ' The exception is published and then swallowed, and nothing is rethrown to the
                ' caller.
                ExceptionManager.Publish(ex)
                ' Callers see 0 in place of a new ID, so a returned 0 is the only sign that the
                ' insert or the ID read did not succeed.
                Return 0
            End Try

        End Function
#End Region

    End Class

End Namespace
