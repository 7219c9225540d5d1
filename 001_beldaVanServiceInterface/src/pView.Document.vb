' Handles the form's document state: loading, saving and edit mode. On load, the form colours its
' error and selection styles, hides the progress bar and disables the save, delete, remove, sync
' and clone menu items. SaveData copies the form's grid, dataset, current objects and lists into a
' new SaveStateMachine and starts it, with InStateMachine marking that a save is under way.
' SetSaveNotice turns the save item back on, and the Edit toggle switches grid editing on or off.
#Region "Imports"

Imports System.ServiceProcess

Imports System.Security.Principal
Imports System.Security.Permissions
Imports System.Data.SqlClient
Imports System.Drawing.Imaging
Imports System.Web

Imports System.Xml
Imports System.Runtime.Serialization.Formatters
Imports System.Runtime.Serialization.Formatters.Soap
Imports System.Runtime.Serialization.Formatters.Binary

Imports Microsoft.ApplicationBlocks.Updater
Imports Microsoft.Win32
Imports Microsoft.VisualBasic.Compatibility.VB6

Imports Microsoft.ApplicationBlocks.ExceptionManagement

Imports beldaVan.Pipeline
Imports beldaVan.Core
Imports beldaVan.Support
Imports beldaVan.Factory
Imports beldaVan.Service.Interface.StatesMachines.Views
Imports beldaVan.NordeFen
Imports beldaVan.PortalPacks
Imports beldaVan.PortalPacks.UnPack
Imports beldaVan.Service.BaseClasses
Imports System.Xml.XPath

Imports Xceed.SmartUI
Imports Xceed.SmartUI.Controls
Imports Xceed.SmartUI.Controls.MenuBar
Imports Xceed.SmartUI.Controls.ToolBar
Imports Janus.Windows.GridEX
Imports Janus.Windows.UI.Tab
Imports Janus.Windows.CalendarCombo
Imports Janus.Windows.UI
Imports Janus.Windows.EditControls
Imports Infragistics.Win
Imports Infragistics.Win.Misc
Imports Infragistics.Win.UltraWinEditors
Imports Infragistics.Win.UltraWinStatusBar
Imports Infragistics.Win.UltraWinToolbars
Imports Infragistics.Win.UltraWinTree

Imports ActiveUp.Mail

Imports System.Web.Mail

Imports ActiveUp
Imports beldaVan.Factory.Configuration
Imports Infragistics.Win.UltraWinTabControl

#End Region

#Region "pView"
Partial Public Class pView
    Inherits System.Windows.Forms.Form

#Region "Global Variables"
    ' Global Windows Object/Variables


    ' In State Machine

    ' Support Window

    ' Warning Object for DELETE

    ' Styles

    ' Messagebox setup

    ' Initialize once

    ' Application Settings
    Dim AppSettings As XmlElement

    ''' <summary>
    ''' Declared WithEvents so that methods of this class can bind to these objects' events with
    ''' Handles clauses.
    ''' </summary>
    Private WithEvents objFileBase As FileBase
    Private WithEvents objPackPortal As PackPortal
    Private WithEvents objUnPackPortal As UnPackPortal
    Private WithEvents objSPSelect As ItemSelect
    Private WithEvents objFileSelect As FileSelect
    Private WithEvents tempConfig As beldaVan.Factory.Configuration.Configuration
    Private WithEvents curCFList As ConfigurationList
    Private WithEvents curCF As beldaVan.Factory.Configuration.Configuration

#End Region

#Region "Document Change"
    ''' <summary>
    ''' The settings element is passed ByRef, but only its reference is kept in AppSettings; this
    ''' constructor does nothing else with it.
    ''' </summary>
    Public Sub New(ByRef xmlSettings As XmlElement)
        MyBase.New()

        AppSettings = xmlSettings
    End Sub

    ''' <summary>
    ''' Any exception is published and swallowed, so a failure partway through leaves the items
    ''' after it in their designer state.
    ''' </summary>
    Private Sub pView_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        Try

            ' Setup Style Error
            errorStyle.ForeColor = Color.Red
            ' Blue marks selected items and red marks errors.
            selectStyle.ForeColor = Color.Blue

            ' Hide Progress Bar
            sbMain.Visible = False

            ' Object Enable False
            mnuSave.Enabled = False
            ' These items start disabled on every load; SetSaveNotice is the only code here that
            ' re-enables one of them (mnuSave).
            mnuHubDelete.Enabled = False
            mnuConfigRemove.Enabled = False
            mnuConfigDelete.Enabled = False
            mnuTableRemove.Enabled = False
            mnuTableSync.Enabled = False
            mnuTaskDelete.Enabled = False
            mnuTaskProperty.Enabled = False
            mnuTaskRemove.Enabled = False
            mnuSPDelete.Enabled = False
            mnuDependDelete.Enabled = False
            mnuSPSync.Enabled = False
            mnuPortalDelete.Enabled = False
            mnuPageDelete.Enabled = False
            mnuSectionDelete.Enabled = False
            mnuSettingDelete.Enabled = False
            mnuFileDelete.Enabled = False
            mnuModuleDelete.Enabled = False
            mnuRoleDelete.Enabled = False
            mnuSysRoleDelete.Enabled = False
            mnuMenuDelete.Enabled = False
            mnuPortalClone.Enabled = False

        Catch ex As Exception
            ' The exception is published instead of rethrown, so the form still opens.
            ExceptionManager.Publish(ex)
        End Try
    End Sub

    Private Sub mnuSave_Click(ByVal sender As Object, ByVal e As Xceed.SmartUI.SmartItemClickEventArgs) Handles mnuSave.Click
        SaveData()
    End Sub
    ''' <summary>
    ''' IsChild defaults to False and is passed straight to the state machine. On success this
    ''' method leaves InStateMachine set to True and the progress bar visible; only the Catch branch
    ''' clears the flag.
    ''' </summary>
    Sub SaveData(Optional ByVal IsChild As Boolean = False)
        Try
            sbMain.Visible = True
            SetCaptionBar("Preparing records...", EventLogEntryType.Information, False, "Application Manager", MessageBoxButtons.OK, MessageBoxIcon.None, False)
            InStateMachine = True

            ' A new machine is built for each save and replaces any earlier instance held in
            ' _SaveSM.
            _SaveSM = New SaveStateMachine
            ' Every property is assigned before Start, so the machine works on the form's objects
            ' as they stand at this call.
            _SaveSM.GridEX1 = GridEX1
            _SaveSM.StatusPanel = sbMain
            _SaveSM.aDS = aDS
            _SaveSM.AttemptedSave = AttemptedSave
            _SaveSM.curCF = curCF
            _SaveSM.smtMain = smtMain
            _SaveSM.curCFList = curCFList
            _SaveSM.curCRList = curCRList
            _SaveSM.curDPList = curDPList
            _SaveSM.curFLList = curFLList
            _SaveSM.curHBList = curHBList
            _SaveSM.curHM = curHM
            _SaveSM.curMFList = curMFList
            _SaveSM.curMNList = curMNList
            _SaveSM.curPGList = curPGList
            _SaveSM.curPM = curPM
            _SaveSM.curRO = curRO
            _SaveSM.curROList = curROList
            _SaveSM.curSCList = curSCList
            _SaveSM.curSPList = curSPList
            _SaveSM.curSTList = curSTList
            _SaveSM.curTBList = curTBList
            _SaveSM.curTD = curTD
            _SaveSM.curTKList = curTKList
            _SaveSM.curTM = curTM
            _SaveSM.IsChild = IsChild
            _SaveSM.lastObject = lastObject
            ' The save menu item is handed over as well, so the machine can change its state
            ' itself.
            _SaveSM.mnuSave = mnuSave

            _SaveSM.Start()

        Catch ex As Exception
            ExceptionManager.Publish(ex)
            ' Clears the flag so that a failed setup is not treated as a save in progress.
            InStateMachine = False
        End Try

    End Sub

    ''' <summary>
    ''' Checking Edit sets AllowEdit to True and unchecking sets it to False.
    ''' </summary>
    Private Sub mnuEdit_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuEdit.CheckedChanged
        If mnuEdit.Checked = True Then
            Me.GridEX1.AllowEdit = InheritableBoolean.True
        Else
            Me.GridEX1.AllowEdit = InheritableBoolean.False
        End If

        ' The root table has its own AllowEdit setting, so it is copied from the grid to keep both
        ' in step.
        Me.GridEX1.Tables(0).AllowEdit = Me.GridEX1.AllowEdit
    End Sub
    ''' <summary>
    ''' Re-enables the save item that pView_Load disabled. The function never assigns a return
    ''' value.
    ''' </summary>
    Public Function SetSaveNotice() As Boolean

        ' Enable Save Menu
        mnuSave.Enabled = True

    End Function
#End Region

End Class
#End Region
