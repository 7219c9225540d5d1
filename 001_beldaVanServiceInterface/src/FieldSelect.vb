' A dialog for choosing one configuration field by drilling down from Configuration to Table to
' Field through three linked combo boxes. The chosen field's ID is exposed through ConfigFieldsID,
' and the OK and Cancel buttons close the dialog with the matching DialogResult. LoadConfig must
' be called before the dialog is used, because it stores the list that the Guess and Locate
' handlers rely on. LoadConfig and the Guess button first run a search (LocateMatch or
' LocateGuess) that writes cfgID, tblID and fldID. They then rebuild the combos from those shared
' IDs so the found item is preselected.
Imports Infragistics.Win.UltraWinEditors
Imports beldaVan.Factory

Public Class FieldSelect
    Inherits System.Windows.Forms.Form

#Region " Private Variables "

    ''' <summary>
    ''' Stored by LoadConfig and read again by the Guess and Locate handlers, so those handlers
    ''' depend on LoadConfig having run first.
    ''' </summary>
    Private _ConfigList As Factory.Configuration.ConfigurationList
    ''' <summary>
    ''' Holds the normalized name hint from LoadConfig, which LocateGuess compares against field
    ''' names.
    ''' </summary>
    Private _FieldName As String = ""

#End Region

#Region " Constructor/Destructor "


    Public Sub New()
        MyBase.New()

        'This call is required by the Windows Form Designer.
        InitializeComponent()
    End Sub

#End Region

#Region " Public Properties "

    Private _ConfigTablesID As Integer
    Public Property ConfigTablesID() As Integer
        Get
            Return _ConfigTablesID
        End Get
        Set(ByVal Value As Integer)
            _ConfigTablesID = Value
        End Set
    End Property
    Private _ConfigFieldsID As Integer
    ''' <summary>
    ''' Set when the user picks a field, and reset to 0 by the ID box's editor buttons. The caller
    ''' reads it after the dialog closes with OK.
    ''' </summary>
    Public Property ConfigFieldsID() As Integer
        Get
            Return _ConfigFieldsID
        End Get
        Set(ByVal Value As Integer)
            _ConfigFieldsID = Value
        End Set
    End Property

#End Region

#Region " Private Procedures "

    Private Sub cmdOk_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdOk.Click
        Me.DialogResult = Windows.Forms.DialogResult.OK
    End Sub

    Private Sub cmdCancel_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdCancel.Click
        Me.DialogResult = Windows.Forms.DialogResult.Cancel
    End Sub

    ''' <summary>
    ''' Shared search results, written by LocateMatch and LocateGuess and read by the rebuild loops
    ''' in LoadConfig and cmdGuess_Click. They keep their values between calls.
    ''' </summary>
    Private tblID As Integer = 0
    Private fldID As Integer = 0
    Private cfgID As Integer = 0

    Private Sub cboConfig_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cboConfig.SelectedIndexChanged
        ' The cast works because LoadConfig fills this combo with Configuration objects.
        Dim varConfig As Factory.Configuration.Configuration = cboConfig.SelectedItem

        cboTable.Items.Clear()

        For Each Table As Factory.Configuration.Table In varConfig.Tables
            cboTable.Items.Add(Table)
        Next
    End Sub

    Private Sub cboTable_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cboTable.SelectedIndexChanged
        Dim varTable As Factory.Configuration.Table = cboTable.SelectedItem

        cboField.Items.Clear()

        ' A Table is enumerated directly, and doing so yields its Field objects.
        For Each Field As Factory.Configuration.Field In varTable
            cboField.Items.Add(Field)
        Next
    End Sub

    Private Sub cboField_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cboField.SelectedIndexChanged
        Dim varField As Factory.Configuration.Field = cboField.SelectedItem

        ' Picking a field is what sets the result ID, shows it in the text box and enables OK.
        _ConfigFieldsID = varField.ID
        txtIDValue.Text = _ConfigFieldsID
        cmdOk.Enabled = True
    End Sub

    ''' <summary>
    ''' Walks configurations, then tables, then fields in order and stops at the first field whose
    ''' ID matches. A zero or negative ID returns False without searching and leaves the shared IDs
    ''' unchanged.
    ''' </summary>
    Private Function LocateMatch(ByRef aConfigList As Factory.Configuration.ConfigurationList, ByVal aConfigFieldsID As Integer) As Boolean
        Dim fndConfig As Boolean = False

        If aConfigFieldsID > 0 Then
            For Each Config As Factory.Configuration.Configuration In aConfigList
                For Each Table As Factory.Configuration.Table In Config.Tables
                    Dim Field As Factory.Configuration.Field
                    For Each Field In Table
                        If aConfigFieldsID = Field.ID Then
                            fldID = Field.ID
                            tblID = Table.ID
                            cfgID = Config.ID
                            fndConfig = True
                            Return fndConfig
                        End If
                    Next
                Next
            Next
        End If

        LocateMatch = fndConfig
    End Function

    Public Function LoadConfig(ByRef aConfigList As Factory.Configuration.ConfigurationList, Optional ByVal aConfigFieldsID As Integer = 0, Optional ByVal FieldName As String = "") As Boolean
        cmdOk.Enabled = False ' disable to prevent accidental OK

        ' The hint is turned around for LocateGuess. For example, "CustomerID" becomes
        ' "IDCustomer". The Guess button is enabled just when a hint is supplied.
        If FieldName.Length <> 0 Then
            _FieldName = FieldName
            If _FieldName.EndsWith("ID") Then
                _FieldName = "ID" & _FieldName.Substring(0, _FieldName.Length - 2)
            End If
            cmdGuess.Enabled = True
        Else
            cmdGuess.Enabled = False
        End If


        _ConfigList = aConfigList

        ' The Integer is converted implicitly to text for display.
        txtIDValue.Text = aConfigFieldsID

        cboConfig.Text = "Select a Configuration"
        cboTable.Text = "Select a Table"
        cboField.Text = "Select a Field"

        Dim Config As Factory.Configuration.Configuration
        Dim Field As Factory.Configuration.Field
        Dim Table As Factory.Configuration.Table

        Dim fndConfig As Boolean
        If aConfigFieldsID > 0 Then
            fndConfig = LocateMatch(_ConfigList, aConfigFieldsID)
            If Not fndConfig Then
                txtIDValue.Text = aConfigFieldsID
            End If
        End If

        cboConfig.Items.Clear()
        cboTable.Items.Clear()
        ' Every configuration is added to the combo. Tables are loaded for the configuration whose
        ' ID equals cfgID, and its table matching tblID is preselected. A field is preselected,
        ' and OK enabled, when its ID equals the requested one.
        For Each Config In _ConfigList
            cboConfig.Items.Add(Config)
            If Config.ID = cfgID Then
                cboConfig.Text = Config.Name

                For Each Table In Config.Tables
                    cboTable.Items.Add(Table)
                    If Table.ID = tblID Then
                        cboTable.Text = Table.Name

                        For Each Field In Table
                            If Field.ID = aConfigFieldsID Then
                                cboField.Text = Field.Name
                                cmdOk.Enabled = True
                            End If
                        Next
                    End If
                Next
            End If
        Next

        ' Returns False when a positive ID was requested but not found. It returns True when the
        ' ID was found or no ID was given.
        If Not fndConfig And aConfigFieldsID > 0 Then
            Return False
        End If
        Return True
    End Function

    Private Sub cmdGuess_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdGuess.Click
        Dim Config As Factory.Configuration.Configuration
        Dim Field As Factory.Configuration.Field
        Dim Table As Factory.Configuration.Table


        ' The rebuild below uses whatever cfgID, tblID and fldID hold after the search. When
        ' LocateGuess finds nothing, they keep their earlier values.
        LocateGuess(_ConfigList)

        cboConfig.Items.Clear()
        cboTable.Items.Clear()
        For Each Config In _ConfigList
            cboConfig.Items.Add(Config)
            If Config.ID = cfgID Then
                cboConfig.Text = Config.Name

                For Each Table In Config.Tables
                    cboTable.Items.Add(Table)
                    If Table.ID = tblID Then
                        cboTable.Text = Table.Name

                        For Each Field In Table
                            ' Here the match is on fldID from the guess, not on a requested ID,
                            ' and a match enables OK.
                            If Field.ID = fldID Then
                                cboField.Text = Field.Name
                                cmdOk.Enabled = True
                            End If
                        Next
                    End If
                Next
            End If
        Next
    End Sub

    Private Function LocateGuess(ByRef aConfigList As Factory.Configuration.ConfigurationList) As Boolean
        Dim fndConfig As Boolean = False
        Dim Config As Factory.Configuration.Configuration
        Dim Field As Factory.Configuration.Field
        Dim Table As Factory.Configuration.Table

        ' An exact name match stops the search at once. Otherwise an "ID"-prefixed field whose
        ' non-empty remainder ends _FieldName is kept, and the search goes on. For example,
        ' "IDCustomer" matches "OldCustomer", and the last such match wins.
        For Each Config In _ConfigList
            For Each Table In Config.Tables
                For Each Field In Table
                    If Field.Name = _FieldName Then
                        fldID = Field.ID
                        tblID = Table.ID
                        cfgID = Config.ID

                        Return True
                    ElseIf Field.Name.StartsWith("ID") AndAlso Field.Name.Length > 2 Then
                        If _FieldName.EndsWith(Field.Name.Substring(2)) Then
                            fldID = Field.ID
                            tblID = Table.ID
                            cfgID = Config.ID
                            fndConfig = True
                        End If
                    End If
                Next
            Next
        Next
        ' True if at least one suffix match was recorded. An exact name match has already returned
        ' above.
        Return fndConfig
    End Function

    Private Sub txtIDValue_EditorButtonClick(ByVal sender As System.Object, ByVal e As Infragistics.Win.UltraWinEditors.EditorButtonEventArgs) Handles txtIDValue.EditorButtonClick
        Dim key As String

        key = e.Button.Key
        ' The "Locate" button re-runs LoadConfig with the typed ID. Any other button clears the
        ' value to zero.
        If key = "Locate" Then
            If IsNumeric(txtIDValue.Text) Then
                ' No field name is passed here, so LoadConfig disables the Guess button, although
                ' _FieldName keeps its earlier value.
                LoadConfig(_ConfigList, CInt(txtIDValue.Text))
            Else
                ' Input that is not numeric is replaced by zero rather than searched for.
                txtIDValue.Text = "0"
                _ConfigFieldsID = 0
            End If

        Else
            txtIDValue.Text = "0"
            _ConfigFieldsID = 0
        End If


    End Sub

#End Region

End Class
