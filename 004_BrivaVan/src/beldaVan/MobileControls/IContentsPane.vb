' Declares panes that expose a title; contents panes can also enter summary mode.
Imports System
Imports System.Web.UI.WebControls
Namespace beldaVan.MobileControls
  Public Interface IPanelPane

    ReadOnly Property Title() As String
  End Interface
  Public Interface IContentsPane
    Inherits IPanelPane

    Sub OnSetSummaryMode()

  End Interface

End Namespace
