' Helpers for Infragistics grids and value lists, web drop-down lists, embedded images and comma
' splitting. A grid search runs SearchRows, which calls SearchRow for each row, which calls Match
' for each cell. All three read shared settings (MatchCase, SearchContent, SetActive, EditColumn),
' so those must be set before a search, and a change applies to every later search in the process.
' ComboSupport converts item data between ValueList, DropDownList, DataSet, Hashtable and
' SerialHashTable. Most methods catch their own exceptions and return an empty, partial or Nothing
' result instead of throwing.
Option Explicit On 

Imports Microsoft.ApplicationBlocks.ExceptionManagement
Imports System.Web ' keep so web supported.
Imports Infragistics.Win.UltraWinGrid

Namespace Support.Helper

#Region " Grid Support Class "

    Public Class GridSupport

        'Properties
        Private Shared _SetActive As Boolean = True
        ''' <summary>
        ''' Shared, not per grid: when true, a successful SearchRows that was given a column key
        ''' moves the active cell to that column and enters edit mode.
        ''' </summary>
        Private Shared _EditColumn As Boolean

#Region " Ultrawin Grid Methods"
        Public Enum SearchDirectionEnum
            Down
            Up
            All
        End Enum

        Public Enum SearchContentEnum
            AnyPartOfField
            WholeField
            StartOfField
            EndOfField
        End Enum

        Private Shared _MatchCase As Boolean
        ''' <summary>
        ''' WholeField is the default, so unless a caller changes SearchContent a cell matches only
        ''' when its whole text equals the search text.
        ''' </summary>
        Private Shared _SearchContent As SearchContentEnum = GridSupport.SearchContentEnum.WholeField
        Private Shared _SearchDirection As SearchDirectionEnum = SearchDirectionEnum.All

#End Region

        Public Shared Property SetActive() As Boolean
            Get
                Return _SetActive
            End Get
            Set(ByVal Value As Boolean)
                _SetActive = Value
            End Set
        End Property
        Public Shared Property EditColumn() As Boolean
            Get
                Return _EditColumn
            End Get
            Set(ByVal Value As Boolean)
                _EditColumn = Value
            End Set
        End Property

#Region " Utrawin Grid New Support "

        ' Search Properties for Useability.
        Public Shared Property MatchCase() As Boolean
            Get
                Return _MatchCase
            End Get
            Set(ByVal Value As Boolean)
                _MatchCase = Value
            End Set
        End Property

        Public Shared Property SearchContent() As SearchContentEnum
            Get
                Return _SearchContent
            End Get
            Set(ByVal Value As SearchContentEnum)
                _SearchContent = Value
            End Set
        End Property

        Public Shared Property SearchDirection() As SearchDirectionEnum
            Get
                Return _SearchDirection
            End Get
            Set(ByVal Value As SearchDirectionEnum)
                _SearchDirection = Value
            End Set
        End Property

        ''' <summary>
        ''' Replaces any existing sort on the top band with a single sort on the column named by
        ''' Key, ascending unless Descending is set.
        ''' </summary>
        Public Shared Sub SortMe(ByRef tGrid As UltraGrid, Optional ByVal Descending As Boolean = False, Optional ByVal Key As String = "Sort")
            tGrid.DisplayLayout.Bands(0).SortedColumns.Clear()
            tGrid.DisplayLayout.Bands(0).SortedColumns.Add(Key, Descending)
        End Sub


        ''' <summary>
        ''' Returns the first matching row, or Nothing when no row matches or an exception is
        ''' published.
        ''' </summary>
        Public Shared Function SearchRows(ByRef tGrid As UltraGrid, ByVal searchValue As Object, Optional ByVal columnKey As String = "", Optional ByVal Band As Integer = 0) As UltraGridRow
            Try
                ' Starts at the grid's first row and moves through its next siblings, so rows are
                ' checked in their current order.
                Dim oRow As UltraGridRow = tGrid.GetRow(ChildRow.First)
                While Not oRow Is Nothing
                    If SearchRow(tGrid, oRow, searchValue, columnKey, Band) = True Then

                        ' The row is made active only while the shared SetActive flag is true (its
                        ' default), which lets a caller find a row without moving the grid's
                        ' selection.
                        If _SetActive Then
                            tGrid.ActiveRow = oRow
                        End If

                        If _EditColumn = True AndAlso columnKey.Length > 0 Then
                            tGrid.ActiveCell = oRow.Cells(columnKey)
                            tGrid.PerformAction(UltraGridAction.EnterEditMode, False, False)
                        End If

                        Return oRow
                    End If

                    oRow = oRow.GetSibling(SiblingRow.Next)
                End While

            Catch ex As System.Exception
                ExceptionManager.Publish(ex)
            End Try
            Return Nothing
        End Function

        ''' <summary>
        ''' Returns True when a cell in the row matches searchValue according to Match. Through the
        ''' ByRef retColumn it also reports which column matched.
        ''' </summary>
        Public Shared Function SearchRow(ByRef tGrid As UltraGrid, ByRef oRow As UltraGridRow, ByVal searchValue As Object, Optional ByVal strColumnKey As String = "", Optional ByVal Band As Integer = 0, Optional ByRef retColumn As UltraGridColumn = Nothing) As Boolean
            Try
                If oRow Is Nothing Then Return False

                Dim columnCheck As Object = True
                ' A key that is not in the band, including the default empty key, makes the search
                ' cover every column of the band; a known key limits it to that one column.
                If tGrid.DisplayLayout.Bands(Band).Columns.Exists(strColumnKey) Then columnCheck = False

                If columnCheck Then
                    For Each oColumn As UltraGridColumn In tGrid.DisplayLayout.Bands(Band).Columns
                        retColumn = oColumn
                        ' Cells with no value are skipped, so they never match and never reach
                        ' Match.
                        If oRow.Cells(retColumn.Key).Value Is Nothing Then Continue For

                        If Match(searchValue, oRow.Cells(retColumn.Key).Value) Then
                            Return True
                        End If
                    Next
                Else
                    retColumn = tGrid.DisplayLayout.Bands(Band).Columns(strColumnKey)
                    If oRow.Cells(retColumn.Key).Value Is Nothing Then Return False

                    If Match(searchValue, oRow.Cells(retColumn.Key).Value) Then
                        Return True
                    End If
                End If
            Catch ex As System.Exception
                ExceptionManager.Publish(ex)
            End Try
            ' Reached on no match or after a published exception, so a False result always leaves
            ' retColumn as Nothing rather than the last column tried.
            retColumn = Nothing
            Return False
        End Function


        ' Alternative to the matching system in the ulinwin grid.
        Public Shared Function Match(ByVal userString As String, ByVal cellValue As String) As Boolean
            ' Compares the search text with a cell's text using the shared MatchCase and
            ' SearchContent settings. Both arguments arrive as strings, so the object values from
            ' SearchRow are converted to text at the call.
            Try
                ' Case is ignored by upper-casing both sides. For example, "abc" and "ABC" both
                ' become "ABC" and match under WholeField.
                If Not _MatchCase Then
                    userString = userString.ToUpper
                    cellValue = cellValue.ToUpper
                End If

                Select Case _SearchContent
                    Case SearchContentEnum.AnyPartOfField
                        ' Search text longer than the cell cannot be inside it; equal lengths
                        ' reduce to equality; otherwise IndexOf finds it anywhere. For example,
                        ' "AB" in "XABY" gives index 1, which is a match.
                        If userString.Length > cellValue.Length Then
                            Return False
                        ElseIf userString.Length = cellValue.Length Then
                            If userString = cellValue Then Return True
                            Return False
                        Else
                            If (cellValue.IndexOf(userString) > -1) Then Return True
                            Return False
                        End If
                    Case SearchContentEnum.EndOfField
                        Return cellValue.EndsWith(userString)
                    Case SearchContentEnum.StartOfField
                        Return cellValue.StartsWith(userString)
                    Case SearchContentEnum.WholeField
                        If userString = cellValue Then Return True
                        Return False
                End Select

            Catch ex As System.Exception
                ' Errors, such as an absent search string, are published and end as no match.
                ExceptionManager.Publish(ex)
            End Try

            Return False
        End Function

#End Region

    End Class

#End Region

#Region " Custom Item "
    ''' <summary>
    ''' Adds constructors that fill the data value and the display text, so the helpers below can
    ''' build an item in a single expression.
    ''' </summary>
    Public Class ValueListItem : Inherits Infragistics.Win.ValueListItem

        Public Sub New()
            MyBase.New()
        End Sub

        Public Sub New(ByRef DataValue As Object)
            Me.New()
            MyBase.DataValue = DataValue
        End Sub

        ''' <summary>
        ''' Chains through the one-argument constructor, so DataValue is set before DisplayText.
        ''' </summary>
        Public Sub New(ByVal DataText As String, ByRef DataValue As Object)
            Me.New(DataValue)
            MyBase.DisplayText = DataText
        End Sub

        Protected Overrides Sub OnDispose()
            MyBase.Dispose()
        End Sub

    End Class
#End Region

#Region " ComboSupport Class "

    Public Class ComboSupport

#Region " Combo Box Methods "

        ''' <summary>
        ''' Builds a data-value to display-text table from the list. Any exception ends the loop
        ''' quietly and returns the entries added so far.
        ''' </summary>
        Public Shared Function ReturnHashTable(ByRef aDrop As Infragistics.Win.ValueList) As Hashtable
            Dim ht As New Hashtable
            Dim Item As ValueListItem
            Dim idx As Object
            Try

                For Each Item In aDrop.ValueListItems

                    If IsNumeric(Item.DataValue) Then
                        idx = CInt(Item.DataValue)
                    Else
                        idx = Item.DataValue
                    End If

                    ' When data values repeat, the first item's text is kept and later ones are
                    ' skipped. Compare ToHashtable, which discards everything on a duplicate.
                    If Not ht.ContainsKey(Item.DataValue) Then
                        ht.Add(Item.DataValue, Item.DisplayText)
                    End If
                Next

            Catch ex As Exception
            End Try

            Return ht
        End Function

        ''' <summary>
        ''' Selects the combo item whose data value equals Value. There is no early exit, so when
        ''' several items match, the last one is selected.
        ''' </summary>
        Public Shared Sub FindItem(ByVal aCombo As Infragistics.Win.UltraWinEditors.UltraComboEditor, ByVal Value As Object)
            Dim Item As ValueListItem
            Dim current As ValueListItem
            If Value Is Nothing Or aCombo Is Nothing Then Exit Sub

            For Each current In aCombo.Items
                If current.DataValue.Equals(Value) Then
                    Item = current
                End If
            Next
            ' When nothing matched, Item is still Nothing, so the combo's current selection is
            ' cleared.
            aCombo.SelectedItem = Item
        End Sub

        ''' <summary>
        ''' Copies a web drop-down list into a new ValueList, using each item's Text for display and
        ''' its Value string for data. A Nothing list gives an empty ValueList.
        ''' </summary>
        Public Shared Function ToValueList(ByRef aDrop As System.Web.UI.WebControls.DropDownList) As Infragistics.Win.ValueList
            Dim valueList As New Infragistics.Win.ValueList
            Try
                Dim Item As ValueListItem
                If aDrop Is Nothing Then Return valueList

                Dim Curent As System.Web.UI.WebControls.ListItem
                For Each Curent In aDrop.Items
                    Item = New ValueListItem(Curent.Text, Curent.Value)
                    valueList.ValueListItems.Add(Item)
                    ' When several web items are marked selected, the last one becomes the
                    ' selected item.
                    If (Curent.Selected) Then valueList.SelectedItem = Item
                Next
            Catch
            End Try

            Return valueList
        End Function

        'This should be called whenever we just want a value list and do not need the text.
#Region " Redundant Code "
        ''' <summary>
        ''' Builds items from one table of the DataSet, with data from the key column and display
        ''' from the value column. For example, with key "Id" and value omitted, both come from
        ''' "Id".
        ''' </summary>
        Public Shared Function ToValueList(ByVal ds As DataSet, ByVal key As String, Optional ByVal value As String = Nothing, Optional ByVal tableIndex As Integer = 0) As Infragistics.Win.ValueList
            Dim retVal As New Infragistics.Win.ValueList
            Try
                If value Is Nothing OrElse value.Length = 0 Then value = key

                If ds Is Nothing Then Return retVal
                If key Is Nothing OrElse key.Length = 0 Then Return retVal

                Dim dv As New DataView(ds.Tables(tableIndex))
                Dim c As DataRowView
                For Each c In dv
                    retVal.ValueListItems.Add(New ValueListItem(c(value), c(key)))
                Next
            Catch
                ' Any failure, such as a missing column or table index, discards the partly filled
                ' list and returns an empty one.
                retVal = New Infragistics.Win.ValueList
            End Try
            Return retVal
        End Function

        ''' <summary>
        ''' Same column rules as the DataSet overload of ToValueList, but the result is a web
        ''' DropDownList, where the value column becomes the item text and the key column the item
        ''' value.
        ''' </summary>
        Public Shared Function ToDropDownList(ByVal ds As DataSet, ByVal key As String, Optional ByVal value As String = Nothing, Optional ByVal tableIndex As Integer = 0) As System.Web.UI.WebControls.DropDownList
            Dim retVal As New System.Web.UI.WebControls.DropDownList
            Try
                If value Is Nothing OrElse value.Length = 0 Then value = key

                If ds Is Nothing Then Return retVal
                If key Is Nothing OrElse key.Length = 0 Then Return retVal

                Dim dv As New DataView(ds.Tables(tableIndex))
                Dim c As DataRowView
                For Each c In dv
                    retVal.Items.Add(New System.Web.UI.WebControls.ListItem(c(value), c(key)))
                Next
            Catch
                retVal = New System.Web.UI.WebControls.DropDownList
            End Try
            Return retVal
        End Function
#End Region

        ' Just a simple combo using the display text for display and some other column for the underlying value.
        Public Shared Sub ToValueListItems(ByVal aCombo As Infragistics.Win.UltraWinEditors.UltraComboEditor, ByVal aList As Infragistics.Win.ValueList)
            ' Adds each item of the ValueList to the combo, in list order.
            If aList Is Nothing Or aCombo Is Nothing Then Exit Sub
            Dim Item As ValueListItem

            For Each Item In aList.ValueListItems
                aCombo.Items.Add(Item)
            Next
        End Sub

        ''' <summary>
        ''' Each web item's Value becomes the combo item's data value and its Text becomes the
        ''' display text.
        ''' </summary>
        Public Shared Sub ToValueListItems(ByVal aCombo As Infragistics.Win.UltraWinEditors.UltraComboEditor, ByVal aList As System.Web.UI.WebControls.DropDownList)
            If aList Is Nothing Or aCombo Is Nothing Then Exit Sub
            Dim Item As System.Web.UI.WebControls.ListItem

            For Each Item In aList.Items
                aCombo.Items.Add(Item.Value, Item.Text)
            Next
        End Sub

#End Region

        ''' <summary>
        ''' Appends Value unless an item with an equal data value already exists. Returns True
        ''' whether or not anything was added, and False only when an exception occurs.
        ''' </summary>
        Public Shared Function AddOption(ByRef aList As Infragistics.Win.ValueList, ByVal Value As Object, Optional ByVal Title As String = "") As Boolean
            Try
                Dim Exists As Boolean = False
                Dim Item As Infragistics.Win.ValueListItem

                ' aList is ByRef, so a Nothing list is replaced here and the caller receives the
                ' new list.
                If aList Is Nothing Then aList = New Infragistics.Win.ValueList

                ' An empty title falls back to the value's text. For example, Value 5 with no
                ' title adds an item that displays "5".
                If Title Is Nothing OrElse Title.Length = 0 Then Title = Value.ToString

                For Each Item In aList.ValueListItems
                    If Item.DataValue = Value Then
                        Exists = True
                        Exit For
                    End If
                Next
                If Not Exists Then
                    aList.ValueListItems.Add(New ValueListItem(Title, Value))
                End If
                Return True

            Catch ex As Exception
                Return False
            End Try
        End Function

        'Conversion method for use in the userAreas
        Public Shared Function ToValueList(ByVal st As Core.Support.SerialHashTable) As Infragistics.Win.ValueList
            ' Each entry's value becomes the display text and its key becomes the data value. Any
            ' failure returns an empty list.
            Dim t As New Infragistics.Win.ValueList
            Try
                If st Is Nothing Then Return t
                Dim e As Core.Support.SerialEntry
                For Each e In st
                    t.ValueListItems.Add(New ValueListItem(e.value, e.key))
                Next

            Catch
                t = New Infragistics.Win.ValueList
            End Try
            Return t
        End Function

        ''' <summary>
        ''' Each item must be of the ValueListItem class above for the loop's conversion to succeed.
        ''' </summary>
        Public Shared Function ToHashtable(ByVal vl As Infragistics.Win.ValueList) As Hashtable
            Dim retVal As New Hashtable
            Try
                If vl Is Nothing Then Return retVal
                Dim item As ValueListItem
                For Each item In vl.ValueListItems
                    ' Hashtable.Add throws on a repeated data value. The Catch then replaces the
                    ' table, so a single duplicate yields an empty result.
                    retVal.Add(item.DataValue, item.DisplayText)
                Next
            Catch
                retVal = New Hashtable
            End Try
            Return retVal
        End Function


    End Class

    Public Class GeneralSupport

        ''' <summary>
        ''' Loads an image from a manifest resource of the given assembly, or of the entry assembly
        ''' when none is passed. Returns Nothing when the resource is absent or loading fails.
        ''' </summary>
        Public Shared Function GetEmbeddedImage(ByVal resourceName As String, Optional ByVal tAssembly As Reflection.Assembly = Nothing) As Image
            Dim Img As Image = Nothing
            Try
                If tAssembly Is Nothing Then tAssembly = Reflection.Assembly.GetEntryAssembly
                Dim stream As IO.Stream = tAssembly.GetManifestResourceStream(resourceName)
                If stream Is Nothing Then Return Nothing

                Return Image.FromStream(stream)

            Catch ex As Exception
                ExceptionManager.Publish(ex)
            End Try
            Return Img
        End Function

    End Class

#End Region

    Public Class clsCSV

        ''' <summary>
        ''' Removes and returns the text before the first comma, and leaves the remainder in
        ''' v_strLine for the next call. For example, "a,b,c" returns "a" and leaves "b,c". Quotes
        ''' get no special handling, so a comma inside quotes still splits the field.
        ''' </summary>
        Public Function GetNextField(ByRef v_strLine As String) As String

            Dim strTmp As String
            Dim lngPos As Long

            lngPos = InStr(v_strLine, ",")
            ' With no comma left, the whole remainder is the last field and the line is emptied. A
            ' caller can therefore loop until v_strLine is empty.
            If lngPos <= 0 Then
                GetNextField = v_strLine
                v_strLine = ""
                Exit Function
            End If

            strTmp = Left(v_strLine, lngPos - 1)
            v_strLine = Mid(v_strLine, lngPos + 1)

            GetNextField = strTmp

        End Function

    End Class

End Namespace 'beldaVan.Support.Helper
