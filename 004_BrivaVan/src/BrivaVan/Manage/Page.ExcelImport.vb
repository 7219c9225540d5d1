' Loads the "Elements" sheet of an uploaded Excel workbook and writes each row back as an element
' record through the Hub's Element object. Control arrives when mMultiEdit raises RecieveExcelDoc
' with a file path. The workbook is opened, the sheet is read into a DataSet, and the rows of its
' first table are walked one at a time. A row whose IDElements converts to 0 goes to AddElements,
' and any other row goes to UpdateElements with that ID in front. Created and failed rows are
' tallied, a summary goes out through setMessage, and PageListings runs after the loop.
Imports PriteLix
Imports PriteLix.Support
Imports System.Drawing
Imports Infragistics.WebUI.UltraWebGrid
Imports Microsoft.ApplicationBlocks.ExceptionManagement

Namespace BrivaVan.Manage
Partial Public Class Page
    Inherits beldaVan.PortalModuleControl

#Region "Excel Integration"

    ''' <summary>
    ''' Handles the multi-edit control's upload event, and fileName is passed unchanged to the Excel
    ''' opener. Every branch that ends normally reports its outcome through setMessage. The outer
    ''' Catch handles any exception raised in the body instead of letting it propagate to the page.
    ''' </summary>
    Private Sub mMultiEdit_RecieveExcelDoc(ByVal fileName As String) Handles mMultiEdit.RecieveExcelDoc
        ' The outer guard covers opening the file, reading the sheet, the summary and
        ' PageListings. Exceptions inside a single row are already absorbed by the inner Try, so
        ' reaching the outer Catch means the import stopped part way or never started. Rows
        ' written before that point are not undone by this method.
        Try
            Dim vUpdated As Integer = 0
            ' Counts rows for which AddElements returned a value above 0. Both summary messages
            ' report it.
            Dim vCreated As Integer = 0
            ' Counts rows that failed for any reason: AddElements returning 0 or less,
            ' UpdateElements returning False, or an exception while reading or writing that row.
            ' Any non-zero value switches the summary from success to warning.
            Dim vError As Integer = 0

            ' A new ExcelObject is created for each upload, so no workbook state carries over from
            ' a previous import.
            Dim vExcel As New MiveVo.ExcelObject
            ' With errors switched off on the Excel object, this method detects failures through
            ' return values. It checks Open's Boolean result and whether ReadSheetDS returns
            ' Nothing.
            vExcel.RaiseErrors = False

            'open document
            If vExcel.Open(fileName, True) = False Then
                ' Open returned False, so the method reports and leaves before any sheet lookup.
                ' No rows are touched and PageListings is not called.
                Me.setMessage("Excel document failed to open")
                Exit Sub
            End If

            ' The sheet is looked up by the key "Elements" in the workbook's worksheet collection.
            ' If the user renames the sheet, the lookup fails and the handler falls through to the
            ' message at the end telling them not to alter the name.
            If vExcel.Worksheets.ContainsKey("Elements") Then

                ' Reads the whole sheet into a DataSet. Only the first table of that DataSet is
                ' used below, so the row data has to be in it.
                Dim dtSet As DataSet = vExcel.ReadSheetDS("Elements")
                ' ReadSheetDS can give back Nothing, and that case goes to the "Unable to load
                ' data." branch instead of letting Tables(0) throw.
                If Not dtSet Is Nothing Then
                    ' The DataView has no filter or sort set, so rows are visited in the table's
                    ' own order and written to the database one after another in that order.
                    Dim vView As New DataView(dtSet.Tables(0))
                    ' A sheet that yields zero rows produces "No Pages found." and skips both the
                    ' loop and PageListings.
                    If vView.Count > 0 Then
                        ' Each row's cells are read by column name. The sheet's header names must
                        ' therefore match the strings used below, such as IDElements, ElOrder and
                        ' TabID, or the lookup fails for that column.
                        For Each dr As DataRowView In vView
                            ' The per-row guard turns a failed read or write of this row into one
                            ' error. That covers a missing column, a failed cast of objHub to
                            ' beldaVan.Data.Hub, or an exception from the data methods, and the
                            ' loop then moves on. Because the DataRowView indexer throws for a
                            ' column name the table lacks, one absent header makes every row count
                            ' as an error.
                            Try
                                'each
                                If PriteLix.Support.DBConvertNulls.CDBNull(dr("IDElements"), DBConvertNulls.DBDataTypes.DBInteger) = 0 Then
                                    'add page
                                    If CType(objHub, beldaVan.Data.Hub).Element.AddElements(PriteLix.Support.DBConvertNulls.CDBNull(dr("ElOrder"), DBConvertNulls.DBDataTypes.DBInteger), _
                                           PriteLix.Support.DBConvertNulls.CDBNull(dr("TabID"), DBConvertNulls.DBDataTypes.DBInteger), _
                                           PriteLix.Support.DBConvertNulls.CDBNull(dr("ElName"), DBConvertNulls.DBDataTypes.DBString), _
                                           PriteLix.Support.DBConvertNulls.CDBNull(dr("MobileElName"), DBConvertNulls.DBDataTypes.DBString), _
                                           PriteLix.Support.DBConvertNulls.CDBNull(dr("AuthorizedRoles"), DBConvertNulls.DBDataTypes.DBString), _
                                           PriteLix.Support.DBConvertNulls.CDBNull(dr("ShowMobile"), DBConvertNulls.DBDataTypes.DBBoolean), _
                                           PriteLix.Support.DBConvertNulls.CDBNull(dr("ElImgOff"), DBConvertNulls.DBDataTypes.DBString), _
                                           PriteLix.Support.DBConvertNulls.CDBNull(dr("ElImgOn"), DBConvertNulls.DBDataTypes.DBString), _
                                           PriteLix.Support.DBConvertNulls.CDBNull(dr("PortalID"), DBConvertNulls.DBDataTypes.DBInteger), _
                                           PriteLix.Support.DBConvertNulls.CDBNull(dr("Release"), DBConvertNulls.DBDataTypes.DBInteger), _
                                           PriteLix.Support.DBConvertNulls.CDBNull(dr("ElColLeft"), DBConvertNulls.DBDataTypes.DBString), _
                                           PriteLix.Support.DBConvertNulls.CDBNull(dr("ElColRight"), DBConvertNulls.DBDataTypes.DBString), _
                                           PriteLix.Support.DBConvertNulls.CDBNull(dr("ElColCenter"), DBConvertNulls.DBDataTypes.DBString), _
                                           PriteLix.Support.DBConvertNulls.CDBNull(dr("ElCSSLeft"), DBConvertNulls.DBDataTypes.DBString), _
                                           PriteLix.Support.DBConvertNulls.CDBNull(dr("ElCSSRight"), DBConvertNulls.DBDataTypes.DBString), _
                                           PriteLix.Support.DBConvertNulls.CDBNull(dr("ElCSSCenter"), DBConvertNulls.DBDataTypes.DBString), _
                                           PriteLix.Support.DBConvertNulls.CDBNull(dr("ElCSSHeader"), DBConvertNulls.DBDataTypes.DBString), _
                                           PriteLix.Support.DBConvertNulls.CDBNull(dr("ElCSSFooter"), DBConvertNulls.DBDataTypes.DBString), _
                                           PriteLix.Support.DBConvertNulls.CDBNull(dr("ElURL"), DBConvertNulls.DBDataTypes.DBString), _
                                           PriteLix.Support.DBConvertNulls.CDBNull(dr("TitleBarID"), DBConvertNulls.DBDataTypes.DBInteger), _
                                           PriteLix.Support.DBConvertNulls.CDBNull(dr("ElType"), DBConvertNulls.DBDataTypes.DBInteger), _
                                           PriteLix.Support.DBConvertNulls.CDBNull(dr("ElItemID"), DBConvertNulls.DBDataTypes.DBInteger), _
                                           PriteLix.Support.DBConvertNulls.CDBNull(dr("RequireLogin"), DBConvertNulls.DBDataTypes.DBInteger), _
                                           PriteLix.Support.DBConvertNulls.CDBNull(dr("ReturnTo"), DBConvertNulls.DBDataTypes.DBInteger), _
                                           PriteLix.Support.DBConvertNulls.CDBNull(dr("ElStatus"), DBConvertNulls.DBDataTypes.DBInteger), _
                                           PriteLix.Support.DBConvertNulls.CDBNull(dr("Title"), DBConvertNulls.DBDataTypes.DBString), _
                                           PriteLix.Support.DBConvertNulls.CDBNull(dr("Description"), DBConvertNulls.DBDataTypes.DBString), _
                                           PriteLix.Support.DBConvertNulls.CDBNull(dr("TabListID"), DBConvertNulls.DBDataTypes.DBInteger), _
                                           PriteLix.Support.DBConvertNulls.CDBNull(dr("StatusBarID"), DBConvertNulls.DBDataTypes.DBInteger), _
                                           PriteLix.Support.DBConvertNulls.CDBNull(dr("MenuBarID"), DBConvertNulls.DBDataTypes.DBInteger), _
                                           PriteLix.Support.DBConvertNulls.CDBNull(dr("IsSecure"), DBConvertNulls.DBDataTypes.DBBoolean), _
                                           PriteLix.Support.DBConvertNulls.CDBNull(dr("LinkInternal"), DBConvertNulls.DBDataTypes.DBBoolean), _
                                           PriteLix.Support.DBConvertNulls.CDBNull(dr("LinkTabID"), DBConvertNulls.DBDataTypes.DBInteger), _
                                           PriteLix.Support.DBConvertNulls.CDBNull(dr("LinkelID"), DBConvertNulls.DBDataTypes.DBInteger), _
                                           PriteLix.Support.DBConvertNulls.CDBNull(dr("LinkPortalID"), DBConvertNulls.DBDataTypes.DBInteger), _
                                           PriteLix.Support.DBConvertNulls.CDBNull(dr("SearchText"), DBConvertNulls.DBDataTypes.DBString), _
                                           PriteLix.Support.DBConvertNulls.CDBNull(dr("MetaDesc"), DBConvertNulls.DBDataTypes.DBString), _
                                           PriteLix.Support.DBConvertNulls.CDBNull(dr("MetaKeyword"), DBConvertNulls.DBDataTypes.DBString), _
                                           PriteLix.Support.DBConvertNulls.CDBNull(dr("MetaAbstract"), DBConvertNulls.DBDataTypes.DBString), _
                                           PriteLix.Support.DBConvertNulls.CDBNull(dr("MetaAuthor"), DBConvertNulls.DBDataTypes.DBString), _
                                           PriteLix.Support.DBConvertNulls.CDBNull(dr("MetaRevisit"), DBConvertNulls.DBDataTypes.DBInteger), _
                                           PriteLix.Support.DBConvertNulls.CDBNull(dr("MetaRobots"), DBConvertNulls.DBDataTypes.DBInteger), _
                                           PriteLix.Support.DBConvertNulls.CDBNull(dr("MetaCopyright"), DBConvertNulls.DBDataTypes.DBString), _
                                           PriteLix.Support.DBConvertNulls.CDBNull(dr("MetaExpire"), DBConvertNulls.DBDataTypes.DBInteger), _
                                           PriteLix.Support.DBConvertNulls.CDBNull(dr("IsStart"), DBConvertNulls.DBDataTypes.DBBoolean), _
                                           PriteLix.Support.DBConvertNulls.CDBNull(dr("MetaRefresh"), DBConvertNulls.DBDataTypes.DBInteger), _
                                           PriteLix.Support.DBConvertNulls.CDBNull(dr("MetaLocation"), DBConvertNulls.DBDataTypes.DBString), _
                                           PriteLix.Support.DBConvertNulls.CDBNull(dr("PageTop"), DBConvertNulls.DBDataTypes.DBInteger), _
                                           PriteLix.Support.DBConvertNulls.CDBNull(dr("PageOnLoad"), DBConvertNulls.DBDataTypes.DBString), _
                                           PriteLix.Support.DBConvertNulls.CDBNull(dr("PageOnRefresh"), DBConvertNulls.DBDataTypes.DBString), _
                                           PriteLix.Support.DBConvertNulls.CDBNull(dr("SkinsID"), DBConvertNulls.DBDataTypes.DBInteger), _
                                           PriteLix.Support.DBConvertNulls.CDBNull(dr("FacesID"), DBConvertNulls.DBDataTypes.DBInteger), _
                                           PriteLix.Support.DBConvertNulls.CDBNull(dr("PageTypeID"), DBConvertNulls.DBDataTypes.DBInteger), _
                                           PriteLix.Support.DBConvertNulls.CDBNull(dr("ElColHeader"), DBConvertNulls.DBDataTypes.DBString), _
                                           PriteLix.Support.DBConvertNulls.CDBNull(dr("ElColFooter"), DBConvertNulls.DBDataTypes.DBString), _
                                           PriteLix.Support.DBConvertNulls.CDBNull(dr("ElColALeft"), DBConvertNulls.DBDataTypes.DBInteger), _
                                           PriteLix.Support.DBConvertNulls.CDBNull(dr("ElColARight"), DBConvertNulls.DBDataTypes.DBInteger), _
                                           PriteLix.Support.DBConvertNulls.CDBNull(dr("ElColACenter"), DBConvertNulls.DBDataTypes.DBInteger), _
                                           PriteLix.Support.DBConvertNulls.CDBNull(dr("ElColAHeader"), DBConvertNulls.DBDataTypes.DBInteger), _
                                           PriteLix.Support.DBConvertNulls.CDBNull(dr("ElColAFooter"), DBConvertNulls.DBDataTypes.DBInteger), _
                                           PriteLix.Support.DBConvertNulls.CDBNull(dr("ElColVLeft"), DBConvertNulls.DBDataTypes.DBInteger), _
                                           PriteLix.Support.DBConvertNulls.CDBNull(dr("ElColVCenter"), DBConvertNulls.DBDataTypes.DBInteger), _
                                           PriteLix.Support.DBConvertNulls.CDBNull(dr("ElColVRight"), DBConvertNulls.DBDataTypes.DBInteger), _
                                           PriteLix.Support.DBConvertNulls.CDBNull(dr("ElColVHeader"), DBConvertNulls.DBDataTypes.DBInteger), _
                                           PriteLix.Support.DBConvertNulls.CDBNull(dr("ElColVFooter"), DBConvertNulls.DBDataTypes.DBInteger), _
                                           PriteLix.Support.DBConvertNulls.CDBNull(dr("lockFormat"), DBConvertNulls.DBDataTypes.DBInteger), _
                                           PriteLix.Support.DBConvertNulls.CDBNull(dr("AutoKeyword"), DBConvertNulls.DBDataTypes.DBInteger), _
                                           PriteLix.Support.DBConvertNulls.CDBNull(dr("PopupBarID"), DBConvertNulls.DBDataTypes.DBInteger)) > 0 Then
                                        ' A row took this add branch because its IDElements
                                        ' converted to 0, and an AddElements result above 0 counts
                                        ' as a creation. The argument list is positional, so its
                                        ' order must match the parameters of AddElements.
                                        ' UpdateElements takes the same list with IDElements
                                        ' placed first, so a new column has to be added at the
                                        ' matching position in both calls.
                                        vCreated += 1
                                    Else
                                        ' A result of 0 or less from AddElements counts as a
                                        ' failure. No exception was raised, so only the counter
                                        ' records it and the row is not identified to the user.
                                        vError += 1
                                    End If
                                Else
                                    'update page
                                    If Not CType(objHub, beldaVan.Data.Hub).Element.UpdateElements(PriteLix.Support.DBConvertNulls.CDBNull(dr("IDElements"), DBConvertNulls.DBDataTypes.DBInteger), _
                                           PriteLix.Support.DBConvertNulls.CDBNull(dr("ElOrder"), DBConvertNulls.DBDataTypes.DBInteger), _
                                           PriteLix.Support.DBConvertNulls.CDBNull(dr("TabID"), DBConvertNulls.DBDataTypes.DBInteger), _
                                           PriteLix.Support.DBConvertNulls.CDBNull(dr("ElName"), DBConvertNulls.DBDataTypes.DBString), _
                                           PriteLix.Support.DBConvertNulls.CDBNull(dr("MobileElName"), DBConvertNulls.DBDataTypes.DBString), _
                                           PriteLix.Support.DBConvertNulls.CDBNull(dr("AuthorizedRoles"), DBConvertNulls.DBDataTypes.DBString), _
                                           PriteLix.Support.DBConvertNulls.CDBNull(dr("ShowMobile"), DBConvertNulls.DBDataTypes.DBBoolean), _
                                           PriteLix.Support.DBConvertNulls.CDBNull(dr("ElImgOff"), DBConvertNulls.DBDataTypes.DBString), _
                                           PriteLix.Support.DBConvertNulls.CDBNull(dr("ElImgOn"), DBConvertNulls.DBDataTypes.DBString), _
                                           PriteLix.Support.DBConvertNulls.CDBNull(dr("PortalID"), DBConvertNulls.DBDataTypes.DBInteger), _
                                           PriteLix.Support.DBConvertNulls.CDBNull(dr("Release"), DBConvertNulls.DBDataTypes.DBInteger), _
                                           PriteLix.Support.DBConvertNulls.CDBNull(dr("ElColLeft"), DBConvertNulls.DBDataTypes.DBString), _
                                           PriteLix.Support.DBConvertNulls.CDBNull(dr("ElColRight"), DBConvertNulls.DBDataTypes.DBString), _
                                           PriteLix.Support.DBConvertNulls.CDBNull(dr("ElColCenter"), DBConvertNulls.DBDataTypes.DBString), _
                                           PriteLix.Support.DBConvertNulls.CDBNull(dr("ElCSSLeft"), DBConvertNulls.DBDataTypes.DBString), _
                                           PriteLix.Support.DBConvertNulls.CDBNull(dr("ElCSSRight"), DBConvertNulls.DBDataTypes.DBString), _
                                           PriteLix.Support.DBConvertNulls.CDBNull(dr("ElCSSCenter"), DBConvertNulls.DBDataTypes.DBString), _
                                           PriteLix.Support.DBConvertNulls.CDBNull(dr("ElCSSHeader"), DBConvertNulls.DBDataTypes.DBString), _
                                           PriteLix.Support.DBConvertNulls.CDBNull(dr("ElCSSFooter"), DBConvertNulls.DBDataTypes.DBString), _
                                           PriteLix.Support.DBConvertNulls.CDBNull(dr("ElURL"), DBConvertNulls.DBDataTypes.DBString), _
                                           PriteLix.Support.DBConvertNulls.CDBNull(dr("TitleBarID"), DBConvertNulls.DBDataTypes.DBInteger), _
                                           PriteLix.Support.DBConvertNulls.CDBNull(dr("ElType"), DBConvertNulls.DBDataTypes.DBInteger), _
                                           PriteLix.Support.DBConvertNulls.CDBNull(dr("ElItemID"), DBConvertNulls.DBDataTypes.DBInteger), _
                                           PriteLix.Support.DBConvertNulls.CDBNull(dr("RequireLogin"), DBConvertNulls.DBDataTypes.DBInteger), _
                                           PriteLix.Support.DBConvertNulls.CDBNull(dr("ReturnTo"), DBConvertNulls.DBDataTypes.DBInteger), _
                                           PriteLix.Support.DBConvertNulls.CDBNull(dr("ElStatus"), DBConvertNulls.DBDataTypes.DBInteger), _
                                           PriteLix.Support.DBConvertNulls.CDBNull(dr("Title"), DBConvertNulls.DBDataTypes.DBString), _
                                           PriteLix.Support.DBConvertNulls.CDBNull(dr("Description"), DBConvertNulls.DBDataTypes.DBString), _
                                           PriteLix.Support.DBConvertNulls.CDBNull(dr("TabListID"), DBConvertNulls.DBDataTypes.DBInteger), _
                                           PriteLix.Support.DBConvertNulls.CDBNull(dr("StatusBarID"), DBConvertNulls.DBDataTypes.DBInteger), _
                                           PriteLix.Support.DBConvertNulls.CDBNull(dr("MenuBarID"), DBConvertNulls.DBDataTypes.DBInteger), _
                                           PriteLix.Support.DBConvertNulls.CDBNull(dr("IsSecure"), DBConvertNulls.DBDataTypes.DBBoolean), _
                                           PriteLix.Support.DBConvertNulls.CDBNull(dr("LinkInternal"), DBConvertNulls.DBDataTypes.DBBoolean), _
                                           PriteLix.Support.DBConvertNulls.CDBNull(dr("LinkTabID"), DBConvertNulls.DBDataTypes.DBInteger), _
                                           PriteLix.Support.DBConvertNulls.CDBNull(dr("LinkelID"), DBConvertNulls.DBDataTypes.DBInteger), _
                                           PriteLix.Support.DBConvertNulls.CDBNull(dr("LinkPortalID"), DBConvertNulls.DBDataTypes.DBInteger), _
                                           PriteLix.Support.DBConvertNulls.CDBNull(dr("SearchText"), DBConvertNulls.DBDataTypes.DBString), _
                                           PriteLix.Support.DBConvertNulls.CDBNull(dr("MetaDesc"), DBConvertNulls.DBDataTypes.DBString), _
                                           PriteLix.Support.DBConvertNulls.CDBNull(dr("MetaKeyword"), DBConvertNulls.DBDataTypes.DBString), _
                                           PriteLix.Support.DBConvertNulls.CDBNull(dr("MetaAbstract"), DBConvertNulls.DBDataTypes.DBString), _
                                           PriteLix.Support.DBConvertNulls.CDBNull(dr("MetaAuthor"), DBConvertNulls.DBDataTypes.DBString), _
                                           PriteLix.Support.DBConvertNulls.CDBNull(dr("MetaRevisit"), DBConvertNulls.DBDataTypes.DBInteger), _
                                           PriteLix.Support.DBConvertNulls.CDBNull(dr("MetaRobots"), DBConvertNulls.DBDataTypes.DBInteger), _
                                           PriteLix.Support.DBConvertNulls.CDBNull(dr("MetaCopyright"), DBConvertNulls.DBDataTypes.DBString), _
                                           PriteLix.Support.DBConvertNulls.CDBNull(dr("MetaExpire"), DBConvertNulls.DBDataTypes.DBInteger), _
                                           PriteLix.Support.DBConvertNulls.CDBNull(dr("IsStart"), DBConvertNulls.DBDataTypes.DBBoolean), _
                                           PriteLix.Support.DBConvertNulls.CDBNull(dr("MetaRefresh"), DBConvertNulls.DBDataTypes.DBInteger), _
                                           PriteLix.Support.DBConvertNulls.CDBNull(dr("MetaLocation"), DBConvertNulls.DBDataTypes.DBString), _
                                           PriteLix.Support.DBConvertNulls.CDBNull(dr("PageTop"), DBConvertNulls.DBDataTypes.DBInteger), _
                                           PriteLix.Support.DBConvertNulls.CDBNull(dr("PageOnLoad"), DBConvertNulls.DBDataTypes.DBString), _
                                           PriteLix.Support.DBConvertNulls.CDBNull(dr("PageOnRefresh"), DBConvertNulls.DBDataTypes.DBString), _
                                           PriteLix.Support.DBConvertNulls.CDBNull(dr("SkinsID"), DBConvertNulls.DBDataTypes.DBInteger), _
                                           PriteLix.Support.DBConvertNulls.CDBNull(dr("FacesID"), DBConvertNulls.DBDataTypes.DBInteger), _
                                           PriteLix.Support.DBConvertNulls.CDBNull(dr("PageTypeID"), DBConvertNulls.DBDataTypes.DBInteger), _
                                           PriteLix.Support.DBConvertNulls.CDBNull(dr("ElColHeader"), DBConvertNulls.DBDataTypes.DBString), _
                                           PriteLix.Support.DBConvertNulls.CDBNull(dr("ElColFooter"), DBConvertNulls.DBDataTypes.DBString), _
                                           PriteLix.Support.DBConvertNulls.CDBNull(dr("ElColALeft"), DBConvertNulls.DBDataTypes.DBInteger), _
                                           PriteLix.Support.DBConvertNulls.CDBNull(dr("ElColARight"), DBConvertNulls.DBDataTypes.DBInteger), _
                                           PriteLix.Support.DBConvertNulls.CDBNull(dr("ElColACenter"), DBConvertNulls.DBDataTypes.DBInteger), _
                                           PriteLix.Support.DBConvertNulls.CDBNull(dr("ElColAHeader"), DBConvertNulls.DBDataTypes.DBInteger), _
                                           PriteLix.Support.DBConvertNulls.CDBNull(dr("ElColAFooter"), DBConvertNulls.DBDataTypes.DBInteger), _
                                           PriteLix.Support.DBConvertNulls.CDBNull(dr("ElColVLeft"), DBConvertNulls.DBDataTypes.DBInteger), _
                                           PriteLix.Support.DBConvertNulls.CDBNull(dr("ElColVCenter"), DBConvertNulls.DBDataTypes.DBInteger), _
                                           PriteLix.Support.DBConvertNulls.CDBNull(dr("ElColVRight"), DBConvertNulls.DBDataTypes.DBInteger), _
                                           PriteLix.Support.DBConvertNulls.CDBNull(dr("ElColVHeader"), DBConvertNulls.DBDataTypes.DBInteger), _
                                           PriteLix.Support.DBConvertNulls.CDBNull(dr("ElColVFooter"), DBConvertNulls.DBDataTypes.DBInteger), _
                                           PriteLix.Support.DBConvertNulls.CDBNull(dr("lockFormat"), DBConvertNulls.DBDataTypes.DBInteger), _
                                           PriteLix.Support.DBConvertNulls.CDBNull(dr("AutoKeyword"), DBConvertNulls.DBDataTypes.DBInteger), _
                                           PriteLix.Support.DBConvertNulls.CDBNull(dr("PopupBarID"), DBConvertNulls.DBDataTypes.DBInteger)) Then
                                        ' This update branch handles rows whose IDElements was
                                        ' non-zero, and that ID goes in as the first argument to
                                        ' pick the record. Only a False result is counted. A
                                        ' successful update increments nothing, so updated rows
                                        ' never show up in the summary totals.
                                        vError += 1
                                    End If
                                End If
                            Catch ex As Exception
                                ' Catches an exception in either branch of this row. The exception
                                ' is discarded rather than published like the outer one, so the
                                ' error count in the summary is its only trace. For example, a
                                ' sheet missing the PopupBarID column throws here for every row
                                ' and vError ends equal to the row count.
                                vError += 1
                            End Try
                        Next

                        ' Worked example: a sheet has five rows, three of them with IDElements 0.
                        ' Two of those adds return positive values and one returns 0. Of the other
                        ' two rows, one update returns True and one returns False. That gives
                        ' vCreated = 2 and vError = 2, so the warning reads "Total Errors: 2 Total
                        ' Add: 2".
                        If vError > 0 Then
                            ' The warning is chosen whenever at least one row failed, even if the
                            ' others succeeded. Successful rows stay written, so re-importing the
                            ' same sheet re-runs the updates and re-adds any row still carrying
                            ' IDElements 0.
                            setMessage("Some Pages failed to update/add - Total Errors: " & CStr(vError) & " Total Add: " & CStr(vCreated), beldaVan.TypMessages.Warning)
                        Else
                            ' The success text is reached only when vError is 0. It reports just
                            ' the created count, so a sheet of pure updates reads "Total Add: 0".
                            setMessage("All Pages updated/added. Total Add: " & CStr(vCreated), beldaVan.TypMessages.Success)
                        End If
                        ' Runs once after the loop on both the warning and the success paths. It
                        ' is skipped on every branch that exits earlier with only a message:
                        ' failed open, missing sheet, no data, or no rows.
                        PageListings()
                    Else
                        ' The sheet existed and was read, but its first table had no rows.
                        setMessage("No Pages found.")
                    End If
                Else
                    ' ReadSheetDS returned Nothing for a sheet that the worksheet collection
                    ' reported as present.
                    setMessage("Unable to load data.")
                End If
            Else
                ' No worksheet keyed "Elements" was found. The message asks the user to keep the
                ' sheet name unchanged because the lookup above depends on it.
                setMessage("No Page sheet found - do not alter the excel sheet name.")
            End If
        Catch ex As Exception
            ' Publishes the exception through ExceptionManager, with extra information built by
            ' AdditionalInfo.SetInfo from the page's Context. Per-row exceptions are handled by
            ' the inner Catch and never reach this point.
            ExceptionManager.Publish(ex, AdditionalInfo.SetInfo(Me.Context))
            ' The exception's own message is passed to setMessage after an "Unknown error: "
            ' prefix. Rows processed before the exception keep whatever was already written to the
            ' database.
            setMessage("Unknown error: " & ex.Message)
        End Try

    End Sub

#End Region

End Class
End Namespace
