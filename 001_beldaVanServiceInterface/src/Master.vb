Imports PriteLix.helpBELDANIA
Imports Microsoft.ApplicationBlocks.Updater
Imports Microsoft.ApplicationBlocks.Updater.Downloaders
Imports Microsoft.ApplicationBlocks.Updater.ActivationProcessors
Imports Microsoft.ApplicationBlocks.ExceptionManagement

Partial Public Class Master
  Inherits System.Windows.Forms.Form

#Region " Updater "
  ''' <summary>
  ''' Dim at class level gives a Private field. Because it is not WithEvents, no Handles clause can
  ''' bind to the updater manager's events, so any handler would need AddHandler. The field holds
  ''' Nothing until code elsewhere in the partial class assigns it.
  ''' </summary>
  Dim updater As ApplicationUpdaterManager
#End Region

  ''' <summary>
  ''' Components added to this container are disposed when the container itself is disposed.
  ''' </summary>
  Private components As System.ComponentModel.IContainer

  ''' <summary>
  ''' Each WithEvents field from here on lets any method in the partial class handle its events with
  ''' a Handles clause. Assigning a new object to the field moves those handlers to that object, and
  ''' assigning Nothing detaches them.
  ''' </summary>
  Friend WithEvents ImageList2 As System.Windows.Forms.ImageList
  ''' <summary>
  ''' Friend makes these controls reachable from any code in the same assembly, not only from this
  ''' form.
  ''' </summary>
  Friend WithEvents mnuSiteListing As Xceed.SmartUI.Controls.MenuBar.CheckMenuItem
  Friend WithEvents MainMenuItem1 As Xceed.SmartUI.Controls.MenuBar.MainMenuItem
  Friend WithEvents SeparatorMenuItem8 As Xceed.SmartUI.Controls.MenuBar.SeparatorMenuItem
  Friend WithEvents mnuSave As Xceed.SmartUI.Controls.MenuBar.MenuItem
  Friend WithEvents mnuDynaHelp As Xceed.SmartUI.Controls.MenuBar.CheckMenuItem
  Friend WithEvents SaveFileDialog1 As System.Windows.Forms.SaveFileDialog
  Friend WithEvents mnuATasks As Xceed.SmartUI.Controls.MenuBar.CheckMenuItem
  Friend WithEvents SeparatorMenuItem2 As Xceed.SmartUI.Controls.MenuBar.SeparatorMenuItem
  Friend WithEvents mnuNew As Xceed.SmartUI.Controls.MenuBar.MenuItem
  Friend WithEvents mnuClose As Xceed.SmartUI.Controls.MenuBar.MenuItem
  Friend WithEvents mnuPrint As Xceed.SmartUI.Controls.MenuBar.MenuItem
  ''' <summary>
  ''' Unlike the items around it, this type comes from the ToolBar namespace rather than MenuBar, so
  ''' members that exist only on MenuBar.MenuItem are not available on it.
  ''' </summary>
  Friend WithEvents mnuServiceState As Xceed.SmartUI.Controls.ToolBar.MixedTool
  Friend WithEvents mnuServiceEnabled As Xceed.SmartUI.Controls.MenuBar.MenuItem
  Friend WithEvents mnuServiceDisabled As Xceed.SmartUI.Controls.MenuBar.MenuItem
  Friend WithEvents mnuServiceSep As Xceed.SmartUI.Controls.MenuBar.SeparatorMenuItem
  Friend WithEvents mnuExit As Xceed.SmartUI.Controls.MenuBar.MenuItem
  Friend WithEvents mnuHelp As Xceed.SmartUI.Controls.MenuBar.MainMenuItem
  Friend WithEvents mnuEdit As Xceed.SmartUI.Controls.MenuBar.MainMenuItem
  Friend WithEvents mnuServiceStatus As Xceed.SmartUI.Controls.MenuBar.MenuItem
  Friend WithEvents mnuRunInteractive As Xceed.SmartUI.Controls.MenuBar.CheckMenuItem
  Friend WithEvents mnuServiceSep2 As Xceed.SmartUI.Controls.MenuBar.SeparatorMenuItem
  Friend WithEvents smbMain As Xceed.SmartUI.Controls.MenuBar.SmartMenuBar
  ''' <summary>
  ''' The type is written with its full namespace, so it resolves without relying on the Imports at
  ''' the top of the file.
  ''' </summary>
  Friend WithEvents clsHelper As beldaVan.Service.Interface.Forms.Dockers
  ''' <summary>
  ''' Declared without WithEvents, unlike objAboutUs of the same type, so no Handles clause can
  ''' bind to this instance's events. Handlers would have to be attached with AddHandler.
  ''' </summary>
  Friend objSplash As beldaVan.Service.Interface.Splash
  Friend WithEvents mnuEditUndo As Xceed.SmartUI.Controls.MenuBar.MenuItem
  Friend WithEvents SeparatorMenuItem1 As Xceed.SmartUI.Controls.MenuBar.SeparatorMenuItem
  Friend WithEvents mnuEditCut As Xceed.SmartUI.Controls.MenuBar.MenuItem
  Friend WithEvents mnuEditCopy As Xceed.SmartUI.Controls.MenuBar.MenuItem
  Friend WithEvents mnuEditPaste As Xceed.SmartUI.Controls.MenuBar.MenuItem
  Friend WithEvents SeparatorMenuItem9 As Xceed.SmartUI.Controls.MenuBar.SeparatorMenuItem
  Friend WithEvents mnuEditSelectAll As Xceed.SmartUI.Controls.MenuBar.MenuItem
  Friend WithEvents mnuEditFind As Xceed.SmartUI.Controls.MenuBar.MenuItem
  Friend WithEvents MenuItem2 As Xceed.SmartUI.Controls.MenuBar.MenuItem
  Friend WithEvents SeparatorMenuItem10 As Xceed.SmartUI.Controls.MenuBar.SeparatorMenuItem
  Friend WithEvents mnuEditRefresh As Xceed.SmartUI.Controls.MenuBar.MenuItem
  ''' <summary>
  ''' This control's events reach Handles methods only while this field references the instance that
  ''' raises them.
  ''' </summary>
  Friend WithEvents dsMain As AxBrileRix.AxDockStudio
  Friend WithEvents OpenFileDialog1 As System.Windows.Forms.OpenFileDialog

  ''' <summary>
  ''' The status bar sbMain and the menu bar smbMain differ by a single letter. Check which one a
  ''' change is meant to target.
  ''' </summary>
  Friend WithEvents sbMain As Infragistics.Win.UltraWinStatusBar.UltraStatusBar
  Friend WithEvents mnuCheckUpdate As Xceed.SmartUI.Controls.MenuBar.MenuItem
  Friend WithEvents ImageList1 As System.Windows.Forms.ImageList
  ''' <summary>
  ''' This field and the updater field are separate objects of different types. Assigning one never
  ''' sets the other.
  ''' </summary>
  Friend WithEvents UpdatePreview As beldaVan.Support.Forms.Updater

  Friend WithEvents mnuDesigner As Xceed.SmartUI.Controls.MenuBar.MenuItem
  Friend WithEvents mnuDeveloper As Xceed.SmartUI.Controls.MenuBar.MenuItem
  Friend WithEvents mnuBrowser As Xceed.SmartUI.Controls.MenuBar.CheckMenuItem
  Friend WithEvents mnuSaveAs As Xceed.SmartUI.Controls.MenuBar.MenuItem
  Friend WithEvents SeparatorMenuItem12 As Xceed.SmartUI.Controls.MenuBar.SeparatorMenuItem
  Friend WithEvents mnuCloseAll As Xceed.SmartUI.Controls.MenuBar.MenuItem
  ''' <summary>
  ''' Any event raised by the factory reaches Handles methods on this form only while this field
  ''' points at that same factory instance.
  ''' </summary>
  Friend WithEvents theFactory As beldaVan.Factory.PortalFactory
  Friend WithEvents mnuContext As Xceed.SmartUI.Controls.MenuBar.MenuItem
  Friend WithEvents mnuSearch As Xceed.SmartUI.Controls.MenuBar.MenuItem
  Friend WithEvents SeparatorMenuItem4 As Xceed.SmartUI.Controls.MenuBar.SeparatorMenuItem
  Friend WithEvents mnuAbout As Xceed.SmartUI.Controls.MenuBar.MenuItem
  Friend WithEvents mnuInteractive2 As Xceed.SmartUI.Controls.MenuBar.MenuItem
  Friend WithEvents mnuWindow As Xceed.SmartUI.Controls.MenuBar.MainMenuItem
  Friend WithEvents SeparatorMenuItem5 As Xceed.SmartUI.Controls.MenuBar.SeparatorMenuItem
  Friend WithEvents mnuWorkspace As Xceed.SmartUI.Controls.MenuBar.PopupMenuItem
  Friend WithEvents SeparatorMenuItem3 As Xceed.SmartUI.Controls.MenuBar.SeparatorMenuItem
  Friend WithEvents SeparatorMenuItem6 As Xceed.SmartUI.Controls.MenuBar.SeparatorMenuItem
  Friend WithEvents mnuHub As Xceed.SmartUI.Controls.MenuBar.CheckMenuItem
  Friend WithEvents mnuProperty As Xceed.SmartUI.Controls.MenuBar.CheckMenuItem
  Friend WithEvents SeparatorMenuItem7 As Xceed.SmartUI.Controls.MenuBar.SeparatorMenuItem
  Friend WithEvents mnuServiceView As Xceed.SmartUI.Controls.MenuBar.CheckMenuItem
  Friend WithEvents mnuSEvents As Xceed.SmartUI.Controls.MenuBar.CheckMenuItem
  Friend WithEvents mnuAEvents As Xceed.SmartUI.Controls.MenuBar.CheckMenuItem
  Friend WithEvents mnuOpen As Xceed.SmartUI.Controls.MenuBar.PopupMenuItem
  Friend WithEvents mnuSTasks As Xceed.SmartUI.Controls.MenuBar.CheckMenuItem
#Region " Properties "

  ''' <summary>
  ''' This field is Private and not WithEvents, so events of the state machine cannot be bound with
  ''' Handles. It stays Nothing until some member creates or assigns it.
  ''' </summary>
  Private _ServiceCheckSM As StatesMachines.CheckServiceStateMachine

  ''' <summary>
  ''' Reference fields such as this one start as Nothing. Members that read the document before it
  ''' is loaded must check for Nothing first.
  ''' </summary>
  Private _xmlDoc As Xml.XmlDocument
  ''' <summary>
  ''' An XmlElement belongs to the XmlDocument that created it. A node taken from another document
  ''' must be imported before it is appended here.
  ''' </summary>
  Private _xmlSettings As Xml.XmlElement
  ''' <summary>
  ''' Hashtable.Add throws on a duplicate key while the indexer replaces the entry. Concurrent
  ''' writers, such as the timer handlers, must not write to it without a lock.
  ''' </summary>
  Private _hashObjects As Hashtable

  ''' <summary>
  ''' This field holds Nothing, not text, until a member assigns it. String instance methods called
  ''' on it before then throw a NullReferenceException.
  ''' </summary>
  Private tMessage As String

#End Region

#Region " Declarations "
#End Region

#Region " Selection Changed "

  ''' <summary>
  ''' The field is typed Object so it can hold whatever item was last selected. To test whether a
  ''' new selection is the same instance, use Is rather than comparing values.
  ''' </summary>
  Private lastObject As Object

#End Region

End Class
