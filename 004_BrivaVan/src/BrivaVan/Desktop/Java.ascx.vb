' Renders a Java applet element from stored settings, choosing the applet from the module
' configuration or from the request. On the first load, Page_Load gets the shared DropDowns and
' Hub helpers from the portal object store, creating and storing them when they are absent, then
' picks an ID and calls BindData. BindData reads the applet row and its parameter rows through the
' Hub, copies the row's columns onto aJava and adds the released parameters. It hides the control
' when no row is found. Exceptions from either step reach the Catch in Page_Load and are published
' there.
Option Strict Off
Option Explicit On

Imports Microsoft.ApplicationBlocks.ExceptionManagement

Namespace BrivaVan.Desktop

Public Class Java
    Inherits beldaVan.PortalModuleControl

#Region " Web Form Designer Generated Code "

    'This call is required by the Web Form Designer.
    <System.Diagnostics.DebuggerStepThrough()> Private Sub InitializeComponent()

    End Sub
    ''' <summary>
    ''' Applet control filled by BindData; it is made visible only when an applet row is read.
    ''' </summary>
    Protected WithEvents aJava As PriteLix.WebControls.Java

    'NOTE: The following placeholder declaration is required by the Web Form Designer.
    'Do not delete or move it.
    Private designerPlaceholderDeclaration As System.Object

    Private Sub Page_Init(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Init
        'CODEGEN: This method call is required by the Web Form Designer
        'Do not modify it using the code editor.
        InitializeComponent()

    End Sub

#End Region

    ''' <summary>
    ''' Cached in the portal object store under "System.Hub", the same key the navigation controls
    ''' use; it is set in Page_Load before BindData needs it.
    ''' </summary>
    Dim objHub As BrivaVan.Data.Hub
    Dim objUtils As PriteLix.Support.DBConvertNulls
    Dim objControlUtils As beldaVan.Support.DropDowns

    Private portalModule As beldaVan.PortalModuleControl = Me

    Private Sub Page_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        Try
            '-- Get control utils
            If Not portalModule.ReadObject("System.Dropdowns", GetType(beldaVan.Support.DropDowns), objControlUtils, 0) Then
                ' ReadObject fills the variable and returns True when an instance is already
                ' stored; otherwise a new one is built from the request's connection string and
                ' stored with SetObject, and its return value is kept.
                objControlUtils = portalModule.SetObject("System.Dropdowns", New beldaVan.Support.DropDowns(CStr(Me.Context.Items("connectionString")), Me.Context, Me.Request), 0)
            End If

            '-- Get Hub
            If Not portalModule.ReadObject("System.Hub", GetType(BrivaVan.Data.Hub), objHub, 0) Then
                objHub = portalModule.SetObject("System.Hub", New BrivaVan.Data.Hub(CStr(Me.Context.Items("connectionString"))), 0)
            End If

            ' Binding runs only on the first request. A section found by ScanTypes supplies the ID
            ' from the request entry named by its Code, and passes its Value as ReadSection; a
            ' non-numeric entry makes CInt throw into the Catch.
            If Not Page.IsPostBack Then
                '-- are we showing an item?
                If portalModule.ModuleConfiguration.SingleItem Then
                    'show specific item
                    BindData(portalModule.ModuleConfiguration.ItemID)
                Else
                    'show a section?
                    If portalModule.SectionTypes.ScanTypes(Request) Then
                        'show the section that we got
                        BindData(CInt(Request(portalModule.SectionTypes.LastSection.Code)), portalModule.SectionTypes.LastSection.Value)
                    Else
                        ' Neither a configured item nor a recognised section applies, so ID 0 is
                        ' passed.
                        BindData(0)
                    End If
                End If
            End If

        Catch ex As Exception
            ' Pass exception to global exception handler
            ExceptionManager.Publish(ex, AdditionalInfo.SetInfo(Context))
        End Try

    End Sub

    'Pre: Filled Request object
    'Post: Populated User Interface
    Public Sub BindData(ByVal theID As Integer, Optional ByVal ReadSection As Integer = 0)
        'Variable Declaration
        Dim dtrAppletInfo As SqlClient.SqlDataReader
        Dim dtrParam As SqlClient.SqlDataReader

        ' Only ReadSection 0 loads anything: BindData(12) reads applet 12, while BindData(12, 3)
        ' leaves dtrAppletInfo as Nothing, so the control is hidden.
        Select Case ReadSection
            Case 0
                'Get applet values
                dtrAppletInfo = objHub.Java.GetSingleApplet(theID)
        End Select

        ' Finally closes both readers even when a missing column or a failed conversion throws;
        ' the exception then goes on to Page_Load.
        Try
        If Not IsNothing(dtrAppletInfo) AndAlso dtrAppletInfo.HasRows Then
            'Populate Controls
            If dtrAppletInfo.Read Then
                aJava.Visible = True
                ' Assigned without conversion, relying on Option Strict Off to convert the column
                ' value at run time.
                aJava.Align = dtrAppletInfo.Item("Align")
                aJava.Alt = CStr(dtrAppletInfo.Item("AltText"))
                aJava.Archive = CStr(dtrAppletInfo.Item("Archive"))
                aJava.Code = CStr(dtrAppletInfo.Item("Code"))
                aJava.Codebase = CStr(dtrAppletInfo.Item("Codebase"))
                aJava.HSpace = CInt(dtrAppletInfo.Item("HSpace"))
                aJava.MayScript = CBool(dtrAppletInfo.Item("MayScript"))
                aJava.Name = CStr(dtrAppletInfo.Item("aName"))
                aJava.VSpace = CInt(dtrAppletInfo.Item("VSpace"))
                aJava.Width = CStr(dtrAppletInfo.Item("aWidth"))
                aJava.Height = CStr(dtrAppletInfo.Item("aHeight"))

                'Get parameters
                dtrParam = objHub.Java.GetAppParamSR(theID)
                ' Parameters are read only after the applet row succeeds, and each row is added
                ' only when its Release column converts to True.
                If Not dtrParam Is Nothing AndAlso dtrParam.HasRows Then
                    Do While dtrParam.Read
                        If CBool(dtrParam.Item("Release")) = True Then
                            aJava.AddParameter(CStr(dtrParam.Item("pName")), CStr(dtrParam.Item("pValue")))
                        End If
                    Loop
                End If
            Else
                ' HasRows was True but Read returned no row; this is handled as if there were no
                ' applet.
                aJava.Visible = False
            End If

            If Not dtrAppletInfo Is Nothing Then
                dtrAppletInfo.Close()
            End If
        Else
            aJava.Visible = False
        End If
        Finally
            If Not dtrParam Is Nothing Then
                dtrParam.Close()
            End If
            If Not dtrAppletInfo Is Nothing Then
                dtrAppletInfo.Close()
            End If
        End Try
    End Sub

End Class

End Namespace
