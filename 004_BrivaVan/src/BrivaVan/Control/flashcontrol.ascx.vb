' Shows a single Flash movie inside a user control. Page_Init and each LoadFlash call go through
' SetObjects, which takes the shared Utilities and Hub objects from the portal settings store, or
' creates and stores them, and makes sure aFlash exists. LoadFlash by ID uses a cached section row
' when there is one and otherwise reads the row from the database and caches it. The row overload
' then copies the row's columns onto aFlash. Page_Load hides the whole control unless LoadFlash
' with a positive ID ran earlier in the same request.
Imports PriteLix.Support
Imports System.Web
Imports System.Web.UI.WebControls
Imports beldaVan
Imports beldaVan.Settings
Imports PriteLix

Imports Microsoft.ApplicationBlocks.ExceptionManagement

Namespace BrivaVan.Control
    Public Class FlashControl
        Inherits System.Web.UI.UserControl
        ''' <summary>
        ''' Only LoadFlash with a positive ID sets this. It is not kept in view state, so it starts
        ''' False on every request, postbacks included.
        ''' </summary>
        Private HasLoaded As Boolean
        Private objUtils As DBConvertNulls
        Private objHub As BrivaVan.Data.Hub
        Private objPageUtils As beldaVan.Support.Utilities
        ''' <summary>
        ''' This is read once, when the control is constructed, so the portal settings must already
        ''' be in the request's Items by then.
        ''' </summary>
        Private _portalSettings As PortalSettings = CType(HttpContext.Current.Items("PortalSettings"), PortalSettings)

        Private designerPlaceholderDeclaration As Object
        Private _IsLoaded As Boolean = False
        Private Sub Page_Init(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Init
            'CODEGEN: This method call is required by the Web Form Designer
            'Do not modify it using the code editor.
            InitializeComponent()
            SetObjects()

        End Sub

        Private Sub SetObjects()
            ' The guard makes SetObjects run its body once, so Page_Init and LoadFlash can both
            ' call it in either order without rebuilding anything.
            If Not _IsLoaded Then
                _IsLoaded = True
                ' ReadObject fills objPageUtils when the key already exists. Otherwise a new
                ' Utilities is built from the request's connection string and stored under the
                ' same key, so other controls can reuse it.
                If Not _portalSettings.ReadObject("System.Utilities", GetType(beldaVan.Support.Utilities), objPageUtils) Then
                    objPageUtils = _portalSettings.SetObject("System.Utilities", New beldaVan.Support.Utilities(CType(Me.Context.Items("connectionString"), String), Me.Context, Me.Context.Request, Me.Context.Application, Me.Context.Server))
                End If

                If Not _portalSettings.ReadObject("System.Hub", GetType(BrivaVan.Data.Hub), objHub) Then
                    objHub = _portalSettings.SetObject("System.Hub", New BrivaVan.Data.Hub(CType(Me.Context.Items("connectionString"), String)))
                End If

                ' Creating the player when the field is Nothing keeps the property setters in
                ' LoadFlash from failing on Nothing.
                If aFlash Is Nothing Then
                    aFlash = New PriteLix.WebControls.FlashControl
                End If
            End If
        End Sub

        Private Sub Page_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
            If Not Page.IsPostBack Then
                objPageUtils.ScanExistingImages(Me.Controls)
            End If

            ' This check only sees LoadFlash calls made before this Load event. A later call sets
            ' aFlash.Visible but leaves Me.Visible False.
            If Not HasLoaded Then
                aFlash.Visible = False
                Me.Visible = False
            End If

        End Sub
        Public Property IDFlash() As Integer
            Get
                ' The key is built from UniqueID. When nothing has been stored yet, CInt of
                ' Nothing gives 0, which LoadFlash treats as no movie.
                Return CInt(ViewState(Me.UniqueID & "_IDFlash"))
            End Get
            Set(ByVal Value As Integer)
                ViewState(Me.UniqueID & "_IDFlash") = Value
            End Set
        End Property

        ''' <summary>
        ''' Returns an empty string instead of Nothing, both before the player exists and when no
        ''' title has been set.
        ''' </summary>
        Public ReadOnly Property Title() As String
            Get
                If aFlash Is Nothing Then
                    Return ""
                ElseIf aFlash.Title Is Nothing Then
                    Return ""
                Else
                    Return aFlash.Title
                End If
            End Get
        End Property


        ''' <summary>
        ''' Returns an empty string instead of Nothing, both before the player exists and when no
        ''' background has been set.
        ''' </summary>
        Public ReadOnly Property BGColor() As String
            Get
                If aFlash Is Nothing Then
                    Return ""
                ElseIf aFlash.Background Is Nothing Then
                    Return ""
                Else
                    Return aFlash.Background
                End If
            End Get
        End Property
#Region " Web Form Designer Generated Code "

        'This call is required by the Web Form Designer.
        <System.Diagnostics.DebuggerStepThrough()> Private Sub InitializeComponent()

        End Sub

#End Region
        Public Function LoadFlash(ByVal FlashID As Integer) As Boolean
            Dim bReturn As Boolean = False
            SetObjects()
            Me.IDFlash = FlashID
            ' An ID of zero or less returns False at once and leaves HasLoaded False, so Page_Load
            ' hides the control.
            If Me.IDFlash > 0 Then
                HasLoaded = True
                Dim cSections As DataRowView
                ' When no cached row is found, the row is read from the database and
                ' StoreSingleSection adds it to the cache before it is applied.
                If _portalSettings.SectionTypes.Section("Flash").ReadSection(FlashID, cSections) Then
                    bReturn = LoadFlash(cSections)
                Else
                    Dim dr As SqlClient.SqlDataReader = objHub.Flash.GetSingleFlash(FlashID)
                    If Not dr Is Nothing Then
                        ' The Finally closes the reader even when Return leaves from inside the
                        ' Try.
                        Try
                            If dr.Read Then
                                cSections = _portalSettings.SectionTypes.Section("Flash").StoreSingleSection(dr)
                                Return LoadFlash(cSections)
                            End If
                        Finally
                            dr.Close()
                        End Try
                    End If
                    ' Reached when the reader is Nothing or has no row. HasLoaded is already True
                    ' at this point.
                    Return False
                End If
            Else
                Return False
            End If
            Return bReturn
        End Function

        Public Function LoadFlash(ByRef srFlash As DataRowView) As Boolean
            Try
                SetObjects()
                ' A row is applied only when its expiry date passes checkDate. A row that fails
                ' still makes the method return True but leaves aFlash unchanged.
                If objPageUtils.checkDate(CDate(srFlash("expireDate"))) Then

                    ' The player's current visibility is passed to BuildImagePath together with
                    ' the file name.
                    aFlash.FileUrl = objPageUtils.BuildImagePath(CStr(srFlash("flashFile")), aFlash.Visible)

                    ' ClassID and CodeBase are overwritten only by non-empty column values, so
                    ' otherwise the player keeps its own.
                    If CStr(srFlash("classID")).Length > 0 Then
                        aFlash.ClassID = CStr(srFlash("classID"))
                    End If
                    If CStr(srFlash("codebase")).Length > 0 Then
                        aFlash.CodeBase = CStr(srFlash("codebase"))
                    End If
                    aFlash.AutoPlayIsEnabled = True
                    aFlash.Background = CType(srFlash("BGColor"), String)
                    aFlash.Title = CStr(srFlash("Title"))
                    ' The stored integer is cast straight to the FlashQuality enumeration.
                    aFlash.Quality = CType(CInt(srFlash("Quality")), PriteLix.WebControls.FlashQuality)

                    aFlash.LoopingIsEnabled = CBool(srFlash("IsLoop"))
                    aFlash.Width = CInt(srFlash("Width"))
                    aFlash.Height = CInt(srFlash("Height"))

                    aFlash.Visible = True

                End If
                Return True
            Catch ex As Exception
                ' After publishing, the function ends without a Return, so it yields False.
                ExceptionManager.Publish(ex, AdditionalInfo.SetInfo(Me.Context))
            End Try
        End Function

    End Class
End Namespace
