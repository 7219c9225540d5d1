' Lets a page pick one section: a section type list, a portal list, a filter list and a DbCombo
' search box whose chosen value is copied into the SectionItemID text box. Host pages set it up
' through properties such as SectionType, SectionID and PortalID, and most setters reload the
' combo through SetSectionData using the current type, portal and filter. Page_Init calls
' SetObjects to get the shared DropDowns helper before Page_Load fills the portal and filter
' lists. Changes to the type, the filter, the combo or the clear button reset or update the
' selection and raise SectionChange, then UpdateControl. Setter failures are swallowed, while
' handler failures are published through ExceptionManager.
Imports System.Web
Imports System.Web.UI.WebControls
Imports BrivaVan
Imports BrivaVan.Data
Imports beldaVan.Data
Imports beldaVan.Settings

Imports Microsoft.ApplicationBlocks.ExceptionManagement

Namespace beldaVan.Support
''' <summary>
''' Selection state lives partly in controls (SectionItemID, SectionItemTypeID, the drop-downs) that
''' carry values across postbacks, and partly in fields that start over with each new control
''' instance.
''' </summary>
Public Class SectionControl
	Inherits System.Web.UI.UserControl

    Protected WithEvents SectionSetZero As System.Web.UI.WebControls.Button
    Protected WithEvents SectionFilter As System.Web.UI.WebControls.DropDownList
    Protected WithEvents SectionPortal As System.Web.UI.WebControls.DropDownList
    Protected WithEvents rowPortal As System.Web.UI.HtmlControls.HtmlTableRow
    Protected WithEvents SectionSelect As beldaVan.Control.DbCombo
    Protected WithEvents SectionItemType As System.Web.UI.WebControls.DropDownList
    Protected WithEvents SectionItemTypeID As System.Web.UI.WebControls.Label
    Protected WithEvents idInfo As System.Web.UI.WebControls.Label
    Protected WithEvents SectionItemID As System.Web.UI.WebControls.TextBox
    Protected WithEvents DetailedTitle As System.Web.UI.WebControls.Label
    Protected WithEvents SectionMessage As beldaVan.Control.MessageControl

	''' <summary>
	''' Last type given to the SectionType setter or picked by the type or filter handlers; the
	''' SectionType getter never reads it, but the SectionID setter uses it to decide whether to
	''' look up a title.
	''' </summary>
	Private m_SectionType As Integer = 0
	''' <summary>
	''' Returned by the SectionID getter only when the SectionItemID text is not numeric.
	''' </summary>
	Private m_SectionID As Integer = 0
	''' <summary>
	''' Defaults to -1 and is passed as the portal to SetSectionData and PortalDropdown until
	''' PortalID is set.
	''' </summary>
	Private m_PortalID As Integer = -1
	Private m_Connection As String = ""
    ''' <summary>
    ''' Passed to FillSectionTypes as a list entry and returned by SelectionType when no type is
    ''' selected.
    ''' </summary>
    Private m_UnKnownTitle As String = "Actual Page"
    Private objControlUtils As DropDowns
    ''' <summary>
    ''' Read from the request items when the control is built, so "PortalSettings" must already be
    ''' stored there; SetObjects and every handler dereference it.
    ''' </summary>
    Private _portalSettings As Settings.PortalSettings = CType(HttpContext.Current.Items("PortalSettings"), Settings.PortalSettings)

    ''' <summary>
    ''' Inside this class this delegate hides System.EventHandler; SectionChange is typed by it.
    ''' </summary>
    Public Delegate Sub EventHandler(ByVal sender As Object, ByVal e As System.EventArgs)

    ''' <summary>
    ''' Raised after SectionChange by each user-driven handler, but only while the control is
    ''' visible.
    ''' </summary>
    Public Event UpdateControl()

	Public Event SectionChange As EventHandler

    Public Sub ResetSelector()
        Me.SectionSelect.Reset()
    End Sub


	Public Property ControlTitle() As String
		Get
			Return DetailedTitle.Text
		End Get
		Set(ByVal Val As String)
			DetailedTitle.Text = Val
		End Set
	End Property

	Public Property AdditionalIDInfo() As Label
		Get
			Return idInfo
		End Get
		Set(ByVal Val As Label)
			idInfo = Val
		End Set
    End Property

	Public Property UnKnownTitle() As String
		Get
			Return m_UnKnownTitle
		End Get
		Set(ByVal Val As String)
			m_UnKnownTitle = Val

		End Set
	End Property


	''' <summary>
	''' The stored string is only handed back by the getter; setting it reloads the combo with the
	''' selected type (or -1 when none parses) and the current m_PortalID.
	''' </summary>
	Public Property Connection() As String
		Get
			Return m_Connection
		End Get
		Set(ByVal Val As String)
			m_Connection = Val
			Try
				SectionSelect.ServerDir = CStr(Context.Items("System.Address"))
				' The fifth argument is the filter slot, which the event handlers fill from
				' SectionFilter; here it is fixed at -1.
				SectionSelect.SetSectionData(PortalSettings.ReturnInt(SectionItemType.SelectedValue, - _
				 1), "", m_PortalID, "", -1, True, False, 3, "SuggestedFlag")

			Catch exc As Exception
				' Any failure, such as a missing context item, is cleared so that assigning the
				' property never throws.
				Err.Clear()
			End Try
		End Set
	End Property

	''' <summary>
	''' Prefers the selected list entry and falls back to the SectionItemTypeID label, which keeps
	''' the type when the list has no selection; for example, an empty list with label "5" gives 5,
	''' and a non-numeric label gives -1.
	''' </summary>
	Public Property SectionType() As Integer
		Get
			If SectionItemType.SelectedItem Is Nothing Then
				If IsNumeric(SectionItemTypeID.Text) Then
					Return PortalSettings.ReturnInt(SectionItemTypeID.Text, - _
					 1)
				Else
					Return -1
				End If
			Else
				Return PortalSettings.ReturnInt(SectionItemType.SelectedValue, -1)

			End If

		End Get
		Set(ByVal Val As Integer)
			' SetObjects runs first so the DropDowns helper exists. The label is then written, the
			' type list is filled with m_SectionType selected and sorted, and the combo is
			' reloaded for that type.
			m_SectionType = Val
			Try
				SetObjects()
				SectionItemTypeID.Text = CStr(m_SectionType)

				CType(Context.Items("System.Sections"), Sections).FillSectionTypes(SectionItemType, m_SectionType, _
				 m_UnKnownTitle, "", False)
				Core.Support.DropDowns.SortDropDown(SectionItemType)

				SectionSelect.ServerDir = CStr(Context.Items("System.Address"))
				SectionSelect.SetSectionData(m_SectionType, "", m_PortalID, "", - _
				 1, True, False, 3, "SuggestedFlag")
                ' The caption and title depend on both fields. If SectionID was set earlier while
                ' the type was still 0, the title is looked up here once the type arrives. For
                ' example, type 3 with no ID gives "All Items", and type 0 gives "Select Section".
                If m_SectionID <> 0 And m_SectionType <> 0 Then
                    SectionSelect.Text = CType(Context.Items("System.Sections"), Sections).Section(m_SectionType).GetSectionTitle(m_SectionID, "")
                    SectionSetZero.Text = "Clear"
                Else
                    If m_SectionType > 0 Then
                        SectionSetZero.Text = "All Items"
                    Else
                        SectionSetZero.Text = "Select Section"
                    End If
                End If
            Catch exc As Exception
                Err.Clear()
            End Try
        End Set
	End Property

	''' <summary>
	''' Returns the text box value when it is numeric (for example, "42" gives 42); otherwise it
	''' returns the value last given to the setter.
	''' </summary>
	Public Property SectionID() As Integer
		Get
			If IsNumeric(SectionItemID.Text) Then
				If IsNumeric(SectionItemID.Text) Then
					Return PortalSettings.ReturnInt(SectionItemID.Text, -1)
				Else
					Return -1
				End If
			Else
				Return m_SectionID
			End If
		End Get
		Set(ByVal Val As Integer)
			' Writing the ID into the text box lets it survive postbacks and lets the getter read
			' it back.
			m_SectionID = Val
			Try
                SectionItemID.Text = CStr(m_SectionID)

                If m_SectionID <> 0 And m_SectionType <> 0 Then
                    SectionSetZero.Text = "Clear"
                    SectionSelect.Text = CType(Context.Items("System.Sections"), Sections).Section(m_SectionType).GetSectionTitle(m_SectionID, "")
                Else
                    ' With no ID or type field, the caption follows the type list's current
                    ' selection rather than m_SectionType.
                    If PortalSettings.ReturnInt(SectionItemType.SelectedValue, -1) > 0 Then
                        SectionSetZero.Text = "All Items"
                    Else
                        SectionSetZero.Text = "Select Section"
                    End If
                End If
			Catch exc As Exception
				Err.Clear()
			End Try
		End Set
    End Property

    ''' <summary>
    ''' The setter rebuilds the SectionPortal list through the shared DropDowns helper and passes
    ''' Value as the last argument; m_PortalID is not changed, so the getter still reports the
    ''' PortalID value.
    ''' </summary>
    Public Property PortalSelect() As Integer
        Get
            Return m_PortalID
        End Get
        Set(ByVal Value As Integer)
            SetObjects()
            If IsNothing(Value) Then Value = -1

            Me.objControlUtils.PortalDropdown(SectionPortal, m_PortalID, "No Portals", True, Value)
        End Set
    End Property


	''' <summary>
	''' Shows or hides the whole table row that holds the portal list.
	''' </summary>
	Public Property ShowPortal() As Boolean
		Get
			Return rowPortal.Visible
		End Get
		Set(ByVal Val As Boolean)
			rowPortal.Visible = Val
		End Set
	End Property

	''' <summary>
	''' Stores the portal and reloads the combo for the selected type, so the combo's choices follow
	''' the new portal.
	''' </summary>
	Public Property PortalID() As Integer
		Get
			Return m_PortalID
		End Get
		Set(ByVal Val As Integer)
			If IsNothing(Val) Then Val = -1
			m_PortalID = Val

			Try
				SectionSelect.ServerDir = CStr(Context.Items("System.Address"))
				SectionSelect.SetSectionData(PortalSettings.ReturnInt(SectionItemType.SelectedValue, - _
				 1), "", m_PortalID, "", -1, True, False, 3, "SuggestedFlag")
			Catch exc As Exception
				Err.Clear()
			End Try
		End Set
	End Property


	Public Property EnableTypeChange() As Boolean
		Get
			Return SectionItemType.Enabled
		End Get
		Set(ByVal Val As Boolean)
			SectionItemType.Enabled = Val
		End Set
	End Property

	''' <summary>
	''' Falls back to the unknown-type title when nothing is selected in the type list.
	''' </summary>
	Public ReadOnly Property SelectionType() As String
		Get
			If Not IsNothing(SectionItemType.SelectedItem) Then
				Return SectionItemType.SelectedItem.Text
			Else
				Return m_UnKnownTitle
			End If
		End Get
	End Property

	Public ReadOnly Property SelectionText() As String
		Get
			If Not IsNothing(SectionSelect.Text) Then
				Return SectionSelect.Text
			Else
				Return ""
			End If
		End Get
	End Property

	'NOTE: The following placeholder declaration is required by the Web Form Designer.
	'Do not delete or move it.
	Private designerPlaceholderDeclaration As System.Object

	<System.Diagnostics.DebuggerStepThrough()> Private Sub InitializeComponent()

	End Sub



	'CODEGEN: This method call is required by the Web Form Designer
	'Do not modify it using the code editor.


	Private Sub Page_Init(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Init
		'Put user code to initialize the page here
		InitializeComponent()
        ' Running SetObjects here makes objControlUtils ready before Page_Load calls
        ' PortalDropdown on it.
        SetObjects()
    End Sub

    ''' <summary>
    ''' Set on the first SetObjects call, so later calls from Init and from the setters skip the
    ''' lookup for this control instance.
    ''' </summary>
    Private _IsLoaded As Boolean = False

    ''' <summary>
    ''' Tries to read a cached DropDowns under "System.Dropdowns"; when ReadObject reports failure,
    ''' builds one from the request's connection string and keeps the instance that SetObject
    ''' returns.
    ''' </summary>
    Private Sub SetObjects()
        If Not _IsLoaded Then
            _IsLoaded = True
            If Not _portalSettings.ReadObject("System.Dropdowns", GetType(DropDowns), Me.objControlUtils, 0) Then
                Me.objControlUtils = CType(_portalSettings.SetObject("System.Dropdowns", New DropDowns(CStr(Context.Items("connectionString")), Context, Context.Request), 0), DropDowns)
            End If
        End If
    End Sub

    ''' <summary>
    ''' The portal list is filled only when it has no selection, so a posted-back choice is kept.
    ''' The type comes from the list, then the label, then -1, and the filter list is rebuilt for
    ''' that type with its current choice reselected.
    ''' </summary>
    Private Sub Page_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        Try
            If SectionPortal.SelectedItem Is Nothing Then
                Me.objControlUtils.PortalDropdown(SectionPortal, m_PortalID, "No Portals", True, m_PortalID)
            End If

            Dim SectionTypeID As Integer

            If SectionItemType.SelectedItem Is Nothing Then

                If Not IsNumeric(SectionItemTypeID.Text) Then
                    SectionTypeID = -1
                Else
                    SectionTypeID = CInt(SectionItemTypeID.Text)

                End If
            Else
                SectionTypeID = CInt(SectionItemType.SelectedValue)
            End If

            ' With no filter chosen, the filter list is built with -1 as its selection; otherwise
            ' the current filter value is kept.
            If SectionFilter.SelectedItem Is Nothing Then
                _portalSettings.SectionTypes.Section(SectionTypeID).GlobalTypeDropdown(-1, SectionFilter, PortalSettings.ReturnInt(SectionPortal.SelectedValue, -1), "No Types", "All Types", False, True, False, False)
            Else
                _portalSettings.SectionTypes.Section(SectionTypeID).GlobalTypeDropdown(PortalSettings.ReturnInt(Me.SectionFilter.SelectedValue, -1), Me.SectionFilter, PortalSettings.ReturnInt(SectionPortal.SelectedValue, -1), "No Types", "All Types", False, True, False, False)
            End If
        Catch ex As Exception
            ' The error is published with request context, and the rest of the page carries on.
            ExceptionManager.Publish(ex, AdditionalInfo.SetInfo(Context))
        End Try
    End Sub

    ''' <summary>
    ''' Copies the combo's value into SectionItemID so SectionID returns the new choice, rebuilds
    ''' the filter list, and reloads the combo with the type, portal and filter.
    ''' </summary>
    Private Sub SectionSelect_SelectedItemChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles SectionSelect.SelectedItemChanged
        Try
            SectionItemID.Text = SectionSelect.Value
            SectionSelect.ServerDir = CStr(Context.Items("System.Address"))
            ' A type whose ListField is empty gets its filter list from section type 0 instead of
            ' its own.
            If _portalSettings.SectionTypes.Section(PortalSettings.ReturnInt(SectionItemType.SelectedValue, -1)).ListField = "" Then
                ' CInt on the portal value throws when the portal list has no numeric selection;
                ' the catch below publishes it.
                _portalSettings.SectionTypes.Section(0).GlobalTypeDropdown(-1, SectionFilter, CInt(SectionPortal.SelectedValue), "No Types", "All Types", False, True, False, False)
            Else
                If Me.SectionFilter.SelectedItem Is Nothing Then
                    _portalSettings.SectionTypes.Section(PortalSettings.ReturnInt(SectionItemType.SelectedValue, -1)).GlobalTypeDropdown(-1, SectionFilter, CInt(SectionPortal.SelectedValue), "No Types", "All Types", False, True, False, False)

                Else
                    _portalSettings.SectionTypes.Section(PortalSettings.ReturnInt(SectionItemType.SelectedValue, -1)).GlobalTypeDropdown(PortalSettings.ReturnInt(Me.SectionFilter.SelectedValue, -1), SectionFilter, CInt(SectionPortal.SelectedValue), "No Types", "All Types", False, True, False, False)
                End If
            End If
            SectionSelect.SetSectionData(PortalSettings.ReturnInt(SectionItemType.SelectedValue, - _
                                   1), "", CInt(SectionPortal.SelectedValue), "", PortalSettings.ReturnInt(Me.SectionFilter.SelectedValue, -1), True, False, 3, "SuggestedFlag")
            SectionSetZero.Text = "Clear"
            ' SectionChange is raised before UpdateControl, so listeners see the new ID first.
            RaiseEvent SectionChange(Me, New EventArgs)
            If Me.Visible Then RaiseEvent UpdateControl()
        Catch ex As Exception
            ExceptionManager.Publish(ex, AdditionalInfo.SetInfo(Context))
        End Try
    End Sub

    ''' <summary>
    ''' Choosing a new type resets the chosen item to 0, records the type in both the label and
    ''' m_SectionType, rebuilds the filter list and clears the combo.
    ''' </summary>
    Private Sub SectionItemType_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles SectionItemType.SelectedIndexChanged
        Try
			SectionItemID.Text = "0"


			SectionItemTypeID.Text = SectionItemType.SelectedValue
			m_SectionType = PortalSettings.ReturnInt(SectionItemType.SelectedValue, -1)
			If _portalSettings.SectionTypes.Section(PortalSettings.ReturnInt(SectionItemType.SelectedValue, -1)).ListField = "" Then
                _portalSettings.SectionTypes.Section(0).GlobalTypeDropdown(-1, SectionFilter, CInt(SectionPortal.SelectedValue), "No Types", "All Types", False, True, False, False)
            Else
                If Me.SectionFilter.SelectedItem Is Nothing Then
                    _portalSettings.SectionTypes.Section(PortalSettings.ReturnInt(SectionItemType.SelectedValue, -1)).GlobalTypeDropdown(-1, SectionFilter, CInt(SectionPortal.SelectedValue), "No Types", "All Types", False, True, False, False)
                Else
                    _portalSettings.SectionTypes.Section(PortalSettings.ReturnInt(SectionItemType.SelectedValue, -1)).GlobalTypeDropdown(PortalSettings.ReturnInt(Me.SectionFilter.SelectedValue, -1), SectionFilter, CInt(SectionPortal.SelectedValue), "No Types", "All Types", False, True, False, False)
                End If
            End If
			' Clearing the combo's text after Reset keeps the old section's title from showing
			' under the new type.
			SectionSelect.Reset()

			SectionSelect.Text = ""
            SectionSelect.ServerDir = CStr(Context.Items("System.Address"))
            SectionSelect.SetSectionData(PortalSettings.ReturnInt(SectionItemType.SelectedValue, - _
                                    1), "", CInt(SectionPortal.SelectedValue), "", PortalSettings.ReturnInt(Me.SectionFilter.SelectedValue, -1), True, False, 3, "SuggestedFlag")

            RaiseEvent SectionChange(Me, New EventArgs)
            If Me.Visible Then RaiseEvent UpdateControl()
        Catch ex As Exception
            ExceptionManager.Publish(ex, AdditionalInfo.SetInfo(Context))
        End Try
    End Sub

    ''' <summary>
    ''' Shared and marked with the DbCombo results attribute so the combo library can call it for
    ''' lookups; all of the work is done by beldaVan.Control.DbCombo.GetSectionData.
    ''' </summary>
    <Cambro.Web.DbCombo.ResultsMethodAttribute(True)> _
 Public Shared Function DbComboMethod(ByVal args As Cambro.Web.DbCombo.ServerMethodArgs) As Object


        Return beldaVan.Control.DbCombo.GetSectionData(args)
    End Function
    ''' <summary>
    ''' Resets the selection to 0 and sets the caption from the type list: a type above 0 gives "All
    ''' Items", otherwise "Select Section". There is no Try block, so errors reach the page.
    ''' </summary>
    Private Sub SectionSetZero_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles SectionSetZero.Click
        If PortalSettings.ReturnInt(SectionItemType.SelectedValue, -1) > 0 Then
            SectionSetZero.Text = "All Items"
        Else
            SectionSetZero.Text = "Select Section"
        End If
        SectionItemID.Text = "0"
        SectionSelect.Reset()

        SectionSelect.Text = ""

        ' Setting the combo's value to "0" keeps it in step with SectionItemID, which was also set
        ' to "0".
        SectionSelect.Value = "0"

        RaiseEvent SectionChange(Me, New EventArgs)

        If Me.Visible Then RaiseEvent UpdateControl()
    End Sub

    ''' <summary>
    ''' A new filter clears the chosen item, refreshes the stored type and reloads the combo with
    ''' the filter value. For example, picking filter 7 passes 7 as SetSectionData's fifth argument.
    ''' </summary>
    Private Sub SectionFilter_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles SectionFilter.SelectedIndexChanged
        Try
            SectionItemID.Text = "0"
            SectionItemTypeID.Text = SectionItemType.SelectedValue
            m_SectionType = PortalSettings.ReturnInt(SectionItemType.SelectedValue, -1)
            If _portalSettings.SectionTypes.Section(PortalSettings.ReturnInt(SectionItemType.SelectedValue, -1)).ListField = "" Then
                _portalSettings.SectionTypes.Section(0).GlobalTypeDropdown(-1, SectionFilter, CInt(SectionPortal.SelectedValue), "No Types", "All Types", False, True, False, False)
            Else
                If Me.SectionFilter.SelectedItem Is Nothing Then
                    _portalSettings.SectionTypes.Section(PortalSettings.ReturnInt(SectionItemType.SelectedValue, -1)).GlobalTypeDropdown(-1, SectionFilter, CInt(SectionPortal.SelectedValue), "No Types", "All Types", False, True, False, False)
                Else
                    _portalSettings.SectionTypes.Section(PortalSettings.ReturnInt(SectionItemType.SelectedValue, -1)).GlobalTypeDropdown(PortalSettings.ReturnInt(Me.SectionFilter.SelectedValue, -1), SectionFilter, CInt(SectionPortal.SelectedValue), "No Types", "All Types", False, True, False, False)
                End If
            End If

			SectionSelect.Reset()
			SectionSelect.Text = ""
            SectionSelect.ServerDir = CStr(Context.Items("System.Address"))
            SectionSelect.SetSectionData(PortalSettings.ReturnInt(SectionItemType.SelectedValue, - _
             1), "", CInt(SectionPortal.SelectedValue), "", PortalSettings.ReturnInt(Me.SectionFilter.SelectedValue, -1), True, False, 3, "SuggestedFlag")
            RaiseEvent SectionChange(Me, New EventArgs)
            If Me.Visible Then RaiseEvent UpdateControl()
        Catch ex As Exception
            ExceptionManager.Publish(ex, AdditionalInfo.SetInfo(Context))
        End Try
    End Sub
End Class
End Namespace
