' Builds the display pieces of a section (title, icon URL, link and an optional description) and
' converts SqlDataReader results into DataSets. The section data behind these comes from fields of
' the partial Section class, exposed here through read-only properties. GetSectionBrief either
' writes into HyperLink and Label controls or returns plain strings through ByRef parameters, and
' any Force value replaces the matching lookup. Both overloads read "System.Address" and
' "Common.ImageURL" from the shared _Context table, so SetContext must run first unless
' ReturnAddress is given and a forced or default icon is used. GlobalTypes is a bare holder of
' public fields.
Imports System.Data.SqlClient
Imports System.Web.UI.WebControls
Imports System.Web
Imports System.Data
Imports beldaVan.Core.Support
Imports Microsoft.ApplicationBlocks.ExceptionManagement


Namespace Data

Partial Public Class Section

#Region " Property Declarations "

#End Region

#Region " Section Functions "

    ''' <summary>
    ''' Fills the given controls and returns True, or returns False after publishing any exception.
    ''' If ReturnAddress is given, it becomes the base for icon URLs. A String length used as a
    ''' condition is True when it is nonzero, so an empty string falls through to the context value.
    ''' </summary>
    Public Function GetSectionBrief(ByVal TheID As Integer, ByRef SectionIcon As HyperLink, ByRef SectionTitle As HyperLink, Optional ByRef SectionDesc As Label = Nothing, Optional ByVal ForceURL As String = "", Optional ByVal ForceImage As String = "", Optional ByVal ForceTitle As String = "", Optional ByVal ForceDesc As String = "", Optional ByVal ShowDesc As Boolean = False, Optional ByVal IconFolder As String = "types", Optional ByVal ReturnAddress As String = "") As Boolean
        Try
            Dim sIconAddress As String
            If ReturnAddress.Length Then
                sIconAddress = ReturnAddress
            Else
                sIconAddress = CType(_Context("System.Address"), String)
            End If
            If ForceTitle.Length Then
                SectionTitle.Text = ForceTitle
            Else
                SectionTitle.Text = Me.GetSectionTitle(TheID, "")
            End If
            If ForceImage.Length Then
                If ForceImage.IndexOf("://") > 0 Then sIconAddress = ""
                ' "NONE" leaves whatever ImageUrl the control already had, so the caller controls
                ' the icon.
                If ForceImage = "NONE" Then
                    'Nothing to do here
                Else
                    SectionIcon.ImageUrl = sIconAddress & ForceImage
                End If
            Else
                If _DefaultIcon.Length Then
                    SectionIcon.ImageUrl = sIconAddress & _DefaultIcon
                Else
                    ' Without a default icon, the URL is built as base address + the context's
                    ' Common.ImageURL + the icon path that Utilities.ReturnImgIcon gives for this
                    ' section's _Name, as a 16-pixel GIF in IconFolder.
                    SectionIcon.ImageUrl = sIconAddress & _Context("Common.ImageURL") & Utilities.ReturnImgIcon(_Name, GraphicTypes.GIF, IconFolder, 16)
                End If
            End If
            If ForceURL = "" Then
                ' The -1, -1, False arguments ask PrintLink for the section's own link. A ForceURL
                ' of "" counts as not given.
                SectionTitle.NavigateUrl = Me.PrintLink(TheID, -1, -1, False)
            Else
                SectionTitle.NavigateUrl = ForceURL
            End If
            ' SectionDesc is only touched here, so it may stay Nothing unless ShowDesc is True. If
            ' it is Nothing with ShowDesc True, the failure lands in the Catch and the call
            ' returns False.
            If ShowDesc Then
                If ForceDesc.Length Then
                    SectionDesc.Text = ForceDesc
                Else
                    SectionDesc.Text = Me.GetSectionDesc(TheID)
                End If
            End If
            Return True
        Catch ex As Exception
            ' After publishing, control reaches End Function with no Return, so the Boolean result
            ' is its default, False.
            ExceptionManager.Publish(ex)
        End Try
    End Function

    ''' <summary>
    ''' Returns the same pieces as strings through ByRef parameters and takes IconSize for the built
    ''' icon. A forced icon or _DefaultIcon is returned without the base address, unlike the control
    ''' overload. Only the icon built from _Name carries it.
    ''' </summary>
    Public Function GetSectionBrief(ByVal TheID As Integer, ByRef SectionIcon As String, ByRef SectionTitle As String, ByRef SectionLink As String, Optional ByVal ForceURL As String = "", Optional ByVal ForceImage As String = "", Optional ByVal ForceTitle As String = "", Optional ByVal IconFolder As String = "types", Optional ByVal ReturnAddress As String = "", Optional ByVal IconSize As Integer = 16) As Boolean
        Try
            Dim sIconAddress As String
            If ReturnAddress.Length Then
                sIconAddress = ReturnAddress
            Else
                sIconAddress = CType(_Context("System.Address"), String)
            End If
            If ForceTitle.Length Then
                SectionTitle = ForceTitle
            Else
                SectionTitle = Me.GetSectionTitle(TheID, "")
            End If
            If ForceImage.Length Then
                If ForceImage.IndexOf("://") > 0 Then sIconAddress = ""
                ' With "NONE", SectionIcon keeps whatever value the caller passed in.
                If ForceImage = "NONE" Then
                    'Nothing to do here
                Else
                    SectionIcon = ForceImage
                End If
            Else
                If _DefaultIcon.Length Then
                    SectionIcon = _DefaultIcon
                Else
                    SectionIcon = sIconAddress & _Context("Common.ImageURL") & Utilities.ReturnImgIcon(_Name, GraphicTypes.GIF, IconFolder, IconSize)
                End If
            End If
            If ForceURL = "" Then
                SectionLink = Me.PrintLink(TheID, -1, -1, False)
            Else
                SectionLink = ForceURL
            End If
            Return True
        Catch ex As Exception
            ExceptionManager.Publish(ex)
        End Try
    End Function

    ''' -----------------------------------------------------------------------------
    ''' <summary>
    ''' 	Convert a data reader to a dataset
    ''' </summary>
    ''' -----------------------------------------------------------------------------
    Private Function convertFullReaderToDataSet(ByRef reader As SqlClient.SqlDataReader) As DataSet

        ' Reads every result set of the reader into its own DataTable, in order, leaving the
        ' reader exhausted. A result with no schema yields a one-row RowsAffected table instead of
        ' data.
        Dim ds As New DataSet
        Dim dt As New DataTable

        Dim columnNames As New KeyedList()

        Try
            Do
                ' A fresh table and name list per result set, so a column name in one set never
                ' counts as a duplicate in the next.
                dt = New DataTable
                columnNames = New KeyedList()
                ' GetSchemaTable gives Nothing when the current result has no columns, as for an
                ' UPDATE, which selects the RowsAffected branch.
                Dim schemaTable As DataTable = reader.GetSchemaTable()

                If Not schemaTable Is Nothing Then

                    Dim row As DataRow
                    Dim column As DataColumn

                    For r As Integer = 0 To schemaTable.Rows.Count - 1
                        row = schemaTable.Rows(r)

                        Dim colname As String = CType(row("ColumnName"), String)
                        ' A repeated column name is prefixed with its base table. For example, two
                        ' "ID" columns from Users and Orders become "ID" and "Orders.ID". When the
                        ' base table is unknown, the second becomes "Unknown.ID". Only later
                        ' occurrences are renamed, and the first keeps its plain name.
                        If columnNames.ContainsKey(colname) Then
                            Dim tablename As String
                            If row("BaseTableName") Is DBNull.Value Then
                                tablename = "Unknown"
                            Else
                                tablename = CType(row("BaseTableName"), String)
                            End If
                            columnNames.Add(tablename & "." & colname, Nothing)
                            colname = tablename & "." & colname
                        Else
                            columnNames.Add(colname, Nothing)
                        End If

                        ' Each column takes its CLR type from the schema's DataType, so copied
                        ' values keep their types.
                        column = New DataColumn(colname, CType(row("DataType"), Type))

                        dt.Columns.Add(column)
                    Next

                    ds.Tables.Add(dt)

                    ' Values are copied by ordinal, which relies on the columns having been added
                    ' in schema order.
                    While reader.Read()
                        Dim dataRow As DataRow = dt.NewRow()
                        For i As Integer = 0 To reader.FieldCount - 1
                            dataRow(i) = reader.GetValue(i)
                        Next
                        dt.Rows.Add(dataRow)
                    End While
                Else
                    ' Created without a type, this column holds strings. SqlDataReader reports -1
                    ' for RecordsAffected on SELECT-only results.
                    Dim column As New DataColumn("RowsAffected")
                    dt.Columns.Add(column)
                    ds.Tables.Add(dt)
                    Dim row As DataRow = dt.NewRow()
                    row(0) = reader.RecordsAffected
                    dt.Rows.Add(row)
                End If
            Loop While reader.NextResult()
        Catch ex As Exception
            ' On failure the error is published and a RowsAffected table is added after any tables
            ' already read, so the caller gets a DataSet rather than the exception.
            ExceptionManager.Publish(ex)
            dt = New DataTable
            Dim column As New DataColumn("RowsAffected")
            dt.Columns.Add(column)
            ds.Tables.Add(dt)
            Dim row As DataRow = dt.NewRow()
            ' RecordsAffected is read from the same reader that has just failed.
            row(0) = reader.RecordsAffected
            dt.Rows.Add(row)
        End Try

        Return ds

    End Function

    ''' -----------------------------------------------------------------------------
    ''' <summary>
    ''' 	Convert a data reader to a dataset
    ''' </summary>
    ''' -----------------------------------------------------------------------------
    Private Function convertCurrentReaderToDataSet(ByRef reader As SqlClient.SqlDataReader) As DataSet

        ' Copies only the reader's current row and never calls Read or NextResult, so the caller
        ' must have positioned the reader on a row already, and it stays there afterwards.
        Dim ds As New DataSet
        Dim dt As New DataTable

        Dim dataRow As DataRow
        Dim columnNames As New KeyedList()

        Try

            Dim schemaTable As DataTable = reader.GetSchemaTable()

            If Not schemaTable Is Nothing Then

                Dim row As DataRow
                Dim column As DataColumn

                For r As Integer = 0 To schemaTable.Rows.Count - 1
                    row = schemaTable.Rows(r)

                    Dim colname As String = CType(row("ColumnName"), String)
                    ' Duplicate names are resolved the same way as in convertFullReaderToDataSet,
                    ' so both produce matching column names for the same query.
                    If columnNames.ContainsKey(colname) Then
                        Dim tablename As String
                        If row("BaseTableName") Is DBNull.Value Then
                            tablename = "Unknown"
                        Else
                            tablename = CType(row("BaseTableName"), String)
                        End If
                        columnNames.Add(tablename & "." & colname, Nothing)
                        colname = tablename & "." & colname
                    Else
                        columnNames.Add(colname, Nothing)
                    End If

                    column = New DataColumn(colname, CType(row("DataType"), Type))

                    dt.Columns.Add(column)
                Next

                ds.Tables.Add(dt)

                ' Exactly one row is added, whatever the result set holds.
                dataRow = dt.NewRow
                For i As Integer = 0 To reader.FieldCount - 1
                    dataRow(i) = reader.GetValue(i)
                Next
                dt.Rows.Add(dataRow)

            Else
                Dim column As New DataColumn("RowsAffected")
                dt.Columns.Add(column)
                ds.Tables.Add(dt)
                dataRow = dt.NewRow()
                dataRow(0) = reader.RecordsAffected
                dt.Rows.Add(dataRow)
            End If
        Catch ex As Exception
            ExceptionManager.Publish(ex)
            ' If the failure happens after the first table was added, the DataSet holds that
            ' partly filled table followed by this RowsAffected table.
            dt = New DataTable
            Dim column As New DataColumn("RowsAffected")
            dt.Columns.Add(column)
            ds.Tables.Add(dt)
            dataRow = dt.NewRow()
            dataRow(0) = reader.RecordsAffected
            dt.Rows.Add(dataRow)
        End Try

        Return ds

    End Function


#End Region

#Region " Section Public Readonly Properties "

    ''' <summary>
    ''' The Hashtable passed in must actually be an InsensitiveHash, or the cast throws. The same
    ''' instance is kept, so later changes to it are seen by GetSectionBrief.
    ''' </summary>
    Public Sub SetContext(ByRef aContext As Hashtable)
        _Context = CType(aContext, InsensitiveHash)
    End Sub

    ''' <summary>
    ''' Returns the instance that SetContext stored, the one GetSectionBrief reads its address and
    ''' image keys from.
    ''' </summary>
    Public ReadOnly Property Context() As Hashtable
        Get
            Return _Context
        End Get
    End Property

    Public ReadOnly Property Value() As Short
        Get
            Return _Value
        End Get
    End Property

    Public ReadOnly Property UseStartDir() As Short
        Get
            Return _UseStartDir
        End Get
    End Property

    Public ReadOnly Property RecordStats() As Boolean
        Get
            Return _RecordStats
        End Get
    End Property

    Public ReadOnly Property UseTab() As Boolean
        Get
            Return _UseTab
        End Get
    End Property

    ''' <summary>
    ''' The value comes from _UseTabIndex.
    ''' </summary>
    Public ReadOnly Property PublicSection() As Boolean
        Get
            Return _UseTabIndex
        End Get
    End Property

    Public ReadOnly Property Title() As String
        Get
            Return _Title
        End Get
    End Property

    Public ReadOnly Property Name() As String
        Get
            Return _Name
        End Get
    End Property

    Public ReadOnly Property GlobalType() As Integer
        Get
            Return _GlobalType
        End Get
    End Property

    Public ReadOnly Property Code() As String
        Get
            Return _Code
        End Get
    End Property

    Public ReadOnly Property Link() As String
        Get
            Return _Link
        End Get
    End Property

    Public ReadOnly Property OrderBy() As String
        Get
            Return _OrderBy
        End Get
    End Property

    Public ReadOnly Property OrderByPlain() As String
        Get
            Return _OrderByPlain
        End Get
    End Property

    Public ReadOnly Property IDField() As String
        Get
            Return _IDField
        End Get
    End Property

    Public ReadOnly Property SearchField() As String
        Get
             Return _SearchField
        End Get
    End Property

    Public ReadOnly Property DescField() As String
        Get
            Return _DescField
        End Get
    End Property

    Public ReadOnly Property TitleField() As String
        Get
            Return _TitleField
        End Get
    End Property

    Public ReadOnly Property FromField() As String
        Get
            Return _FromField
        End Get
    End Property

    Public ReadOnly Property EditLink() As String
        Get
            Return _EditLink
        End Get
    End Property

    Public ReadOnly Property PortalField() As String
        Get
            Return _PortalField
        End Get
    End Property

    Public ReadOnly Property PrintSrc() As String
        Get
            Return _PrintSrc
        End Get
    End Property

    Public ReadOnly Property XMLSrc() As String
        Get
            Return _XMLSrc
        End Get
    End Property

    Public ReadOnly Property ReleaseVal() As Integer
        Get
            Return _ReleaseVal
        End Get
    End Property

    Public ReadOnly Property PanelSrc() As String
        Get
            Return _PanelSrc
        End Get
    End Property

    Public ReadOnly Property ConfigTablesID() As Integer
        Get
            Return _ConfigTablesID
        End Get
    End Property

    Public ReadOnly Property ListField() As String
        Get
            Return _ListField
        End Get
    End Property

    Public ReadOnly Property TreeField() As String
        Get
            Return _TreeField
        End Get
    End Property

    Public ReadOnly Property DateField() As String
        Get
            Return _DateField
        End Get
    End Property

    ''' <summary>
    ''' GetSectionBrief prefers this icon over the one built from _Name whenever it is non-empty and
    ''' no ForceImage is given.
    ''' </summary>
    Public ReadOnly Property DefaultIcon() As String
        Get
            Return _DefaultIcon
        End Get
    End Property

    Public ReadOnly Property ImageField() As String
        Get
            Return _ImageField
        End Get
    End Property

    Public ReadOnly Property AuthField() As String
        Get
            Return _AuthField
        End Get
    End Property

#End Region

End Class

''' <summary>
''' Plain data with public fields and no behavior. Any values are assigned by the code that creates
''' it.
''' </summary>
Public Class GlobalTypes

    Public Title As String
    Public Roles As String
    Public Value As String
    Public Number As Integer
    Public Description As String
    Public DisplayStats As Integer
    Public GroupType As Integer
    Public Icon As String
    Public Extended As Integer
End Class

End Namespace
