' Fills the pView form from one business object by testing its exact runtime type and passing it
' to the matching loader, which also sets the form's WindowType. Before the type checks, the
' object is kept in lastObject and the support flag in SupportPage. After them, a new FileBase is
' built from the form's folder dialog and the current file list. Non-support views then get a
' toolbar set up for the object, while support views hide smtMain. Any exception is published
' through ExceptionManager and turned into a False result instead of escaping.
Option Strict On
Option Explicit On 

Imports beldaVan.Businesslayer.Common
Imports beldaVan.Factory
Imports Microsoft.ApplicationBlocks.Updater
Imports beldaVan.Factory.Common
Imports Microsoft.ApplicationBlocks.ExceptionManagement
Imports System.ServiceProcess
Imports Janus.Windows.GridEX
Imports Infragistics.Win.UltraWinToolbars
Imports System.Configuration
Imports System.CodeDom.Compiler
Imports System.Web
Imports beldaVan.Factory.Integration
Imports beldaVan.Connector.Data
Imports beldaVan.Connector
Imports beldaVan.Support
Imports PriteLix.helpBELDANIA
Imports beldaVan.Factory.Configuration
Imports Infragistics.Win.UltraWinStatusBar


Partial Public Class pView
    Inherits System.Windows.Forms.Form

#Region " Variables "

    ''' <summary>
    ''' Object most recently passed to LoadData, stored before any loader runs, so it is set even
    ''' when loading then fails.
    ''' </summary>
    Private lastObject As Object

    ''' <summary>
    ''' File list handed to each new FileBase at the end of LoadData; LoadData itself never assigns
    ''' it.
    ''' </summary>
    Private curFLList As beldaVan.Factory.Configuration.FileList

#Region " Windows Form Designer generated code "

#End Region

#End Region

#Region " My Functions "

#End Region

#Region " Form Functions "

    ''' <summary>
    ''' Returns True when the chosen loader succeeds or when obj matches none of the listed types.
    ''' Returns False when the loader reports failure or anything throws, including a Nothing obj,
    ''' whose GetType call raises inside the Try. obj is passed ByRef but is not reassigned here.
    ''' </summary>
    Public Function LoadData(ByRef obj As Object, ByVal IsSupport As Boolean) As Boolean
        ' Stays True if no branch matches, so an unrecognised type leaves WindowType as it was and
        ' still reports success.
        Dim success As Boolean = True

        Try
            SupportPage = IsSupport
            ' IsQueue never changes in this method, so SetToolbar always receives False from here.
            Dim IsQueue As Boolean = False
            lastObject = obj

            ' Cleared on each load before any loader runs, so a save attempt on the previous
            ' object is not carried over.
            AttemptedSave = False

            ' GetType Is compares exact types, so a subclass of any listed type falls through
            ' every branch.
            If obj.GetType Is GetType(beldaVan.Factory.HubList) Then

                WindowType = WindowTypes.HubList
                success = LoadHubs(CType(obj, beldaVan.Factory.HubList))

            ElseIf obj.GetType Is GetType(beldaVan.Factory.Hub.HubMaster) Then

                WindowType = WindowTypes.HubMaster
                success = LoadAHub(CType(obj, beldaVan.Factory.Hub.HubMaster))

            ElseIf obj.GetType Is GetType(beldaVan.Factory.Portal.PortalMaster) Then

                WindowType = WindowTypes.PortalMaster
                ' An ID of -1 makes the PortalMaster stand for the whole portal list; any other ID
                ' loads that single portal.
                If CType(obj, beldaVan.Factory.Portal.PortalMaster).ID = -1 Then
                    success = LoadPortals(CType(obj, beldaVan.Factory.Portal.PortalMaster))
                Else
                    success = LoadAPortal(CType(obj, beldaVan.Factory.Portal.PortalMaster))
                End If

            ElseIf obj.GetType Is GetType(beldaVan.Factory.Task.TaskMaster) Then

                WindowType = WindowTypes.TaskMaster
                success = LoadTask(CType(obj, beldaVan.Factory.Task.TaskMaster))

            ElseIf obj.GetType Is GetType(beldaVan.Factory.Portal.PortalTasks) Then

                WindowType = WindowTypes.PortalTasks
                success = LoadPortalTask(CType(obj, beldaVan.Factory.Portal.PortalTasks))

            ElseIf obj.GetType Is GetType(beldaVan.Factory.Configuration.ConfigurationList) Then

                WindowType = WindowTypes.ConfigList
                success = LoadConfigs(CType(obj, beldaVan.Factory.Configuration.ConfigurationList))

            ElseIf obj.GetType Is GetType(beldaVan.Factory.Configuration.Configuration) Then

                WindowType = WindowTypes.Config
                ' The same Configuration object goes to a separate support loader when IsSupport
                ' is True.
                If IsSupport = False Then
                    success = LoadAConfig(CType(obj, beldaVan.Factory.Configuration.Configuration))
                Else
                    success = LoadAConfigSupport(CType(obj, beldaVan.Factory.Configuration.Configuration))
                End If

            ElseIf obj.GetType Is GetType(beldaVan.Factory.Configuration.TableList) Then

                WindowType = WindowTypes.TableList
                success = LoadTable(CType(obj, beldaVan.Factory.Configuration.TableList))

            ElseIf obj.GetType Is GetType(beldaVan.Factory.Configuration.SPList) Then

                WindowType = WindowTypes.SPList
                success = LoadSP(CType(obj, beldaVan.Factory.Configuration.SPList))

            ElseIf obj.GetType Is GetType(beldaVan.Factory.Configuration.ModuleDefList) Then

                WindowType = WindowTypes.ModuleDef
                success = LoadModuleDef(CType(obj, beldaVan.Factory.Configuration.ModuleDefList))

            ElseIf obj.GetType Is GetType(beldaVan.Factory.Task.TaskDefinition) Then

                WindowType = WindowTypes.TaskDef
                success = LoadTaskDef(CType(obj, beldaVan.Factory.Task.TaskDefinition))

            ElseIf obj.GetType Is GetType(beldaVan.Factory.Configuration.PageList) Then

                WindowType = WindowTypes.PageList
                success = LoadPage(CType(obj, beldaVan.Factory.Configuration.PageList))

            ElseIf obj.GetType Is GetType(beldaVan.Factory.Configuration.SectionList) Then

                WindowType = WindowTypes.SectionList
                success = LoadSection(CType(obj, beldaVan.Factory.Configuration.SectionList))

            ElseIf obj.GetType Is GetType(beldaVan.Factory.Configuration.SettingList) Then

                WindowType = WindowTypes.SettingList
                success = LoadSetting(CType(obj, beldaVan.Factory.Configuration.SettingList))

            ElseIf obj.GetType Is GetType(beldaVan.Factory.Configuration.TaskList) Then

                WindowType = WindowTypes.TaskList
                success = LoadTasklist(CType(obj, beldaVan.Factory.Configuration.TaskList))

            ElseIf obj.GetType Is GetType(beldaVan.Factory.Configuration.FileList) Then

                WindowType = WindowTypes.FileList
                success = LoadFilelist(CType(obj, beldaVan.Factory.Configuration.FileList))
                ' Only the file-list branch turns on dropping onto GridEX1; the other branches do
                ' not set AllowDrop here.
                GridEX1.AllowDrop = True

            ElseIf obj.GetType Is GetType(beldaVan.Factory.Configuration.RoleList) Then

                WindowType = WindowTypes.RoleList
                success = LoadRoles(CType(obj, beldaVan.Factory.Configuration.RoleList))

            ElseIf obj.GetType Is GetType(beldaVan.Factory.Configuration.DependList) Then

                WindowType = WindowTypes.DependList
                success = LoadDepend(CType(obj, beldaVan.Factory.Configuration.DependList))

            ElseIf obj.GetType Is GetType(beldaVan.Factory.Configuration.Role) Then

                WindowType = WindowTypes.Role
                success = LoadUsers(CType(obj, beldaVan.Factory.Configuration.Role))

            ElseIf obj.GetType Is GetType(beldaVan.Factory.Configuration.ConfigRolesList) Then

                WindowType = WindowTypes.SysRoleList
                success = LoadSysRoles(CType(obj, beldaVan.Factory.Configuration.ConfigRolesList))

            ElseIf obj.GetType Is GetType(beldaVan.Factory.Configuration.MenuList) Then

                WindowType = WindowTypes.MenuList
                success = LoadMenu(CType(obj, beldaVan.Factory.Configuration.MenuList))

            End If

            ' Created anew on each call that gets this far, so the FileBase from a previous view
            ' is not reused.
            objFileBase = New beldaVan.Service.BaseClasses.FileBase
            objFileBase.FolderBrowserDialog1 = FolderBrowserDialog1
            ' curFLList is passed on as it stands after the loader has run.
            objFileBase.curFLList = curFLList

            If Not IsSupport Then
                SetToolbar(obj, IsQueue)
            Else
                smtMain.Visible = False
            End If
        Catch ex As Exception
            ' Publishing the exception and returning False lets callers check the result instead
            ' of handling errors themselves.
            ExceptionManager.Publish(ex)
            success = False
        End Try

        Return success
    End Function

#End Region

End Class
