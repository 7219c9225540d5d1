Imports System.Web.UI
Imports System.Web.UI.WebControls

Namespace beldaVan.Control

    ''' <summary>
    ''' The page's status bar: one cell per status item of DataSource (lgk_GetStatusComplete: Title, Tooltip, AppendVars,
    ''' IconImage, CssClass, IsDivider), each a link to linkPath &amp; AppendVars; the item whose AppendVars the current
    ''' query string holds is drawn selected.
    ''' </summary>
    Public Class StatusBarControl
        Inherits WebControl

        Public DataSource As DataSet
        Public imagePath As String = ""
        Public linkPath As String = ""
        Public CurrentMatch As String = ""
        Public Utilities As beldaVan.Support.Utilities

        Public Sub New()
            MyBase.New(HtmlTextWriterTag.Table)
        End Sub

        ''' <summary>No status bar is set for the element: an editor gets one item that leads to the status bar editor.</summary>
        Public Sub buildDefault(ByVal theUtilities As beldaVan.Support.Utilities, ByVal StatusBarID As Integer, ByVal ElementID As Integer)
            Utilities = theUtilities
            Dim items As New DataTable("StatusItem")
            items.Columns.Add("Title") : items.Columns.Add("Tooltip") : items.Columns.Add("AppendVars")
            items.Rows.Add("Status bar", "Add a status bar to this page", "EditOps=EditStatusBar&ElementID=" & ElementID)
            DataSource = New DataSet
            DataSource.Tables.Add(items)
            linkPath = CStr(Context.Items("System.Address")) & "EditDefault.aspx?"
            Visible = True
        End Sub

        Private Function Field(ByVal row As DataRow, ByVal name As String) As String
            If Not row.Table.Columns.Contains(name) OrElse row.IsNull(name) Then Return ""
            Return CStr(row(name))
        End Function

        Protected Overrides Sub RenderContents(ByVal writer As HtmlTextWriter)
            writer.RenderBeginTag(HtmlTextWriterTag.Tr)
            If Not DataSource Is Nothing AndAlso DataSource.Tables.Count > 0 Then
                Dim items As DataTable = DataSource.Tables(DataSource.Tables.Count - 1)
                For Each row As DataRow In items.Rows
                    If Field(row, "IsDivider") = "True" Then
                        writer.RenderBeginTag(HtmlTextWriterTag.Td) : writer.Write("|") : writer.RenderEndTag()
                        Continue For
                    End If
                    Dim vars As String = Field(row, "AppendVars")
                    Dim css As String = Field(row, "CssClass")
                    If vars.Length > 0 AndAlso CurrentMatch IsNot Nothing AndAlso CurrentMatch.IndexOf(vars, StringComparison.OrdinalIgnoreCase) >= 0 Then css = (css & " selected").Trim()
                    If css.Length > 0 Then writer.AddAttribute(HtmlTextWriterAttribute.Class, css)
                    writer.RenderBeginTag(HtmlTextWriterTag.Td)
                    writer.AddAttribute(HtmlTextWriterAttribute.Href, linkPath & vars)
                    writer.AddAttribute(HtmlTextWriterAttribute.Title, Field(row, "Tooltip"))
                    writer.RenderBeginTag(HtmlTextWriterTag.A)
                    If Field(row, "IconImage").Length > 0 Then
                        writer.AddAttribute(HtmlTextWriterAttribute.Src, imagePath & Field(row, "IconImage"))
                        writer.AddAttribute(HtmlTextWriterAttribute.Alt, Field(row, "Title"))
                        writer.RenderBeginTag(HtmlTextWriterTag.Img) : writer.RenderEndTag()
                    End If
                    writer.WriteEncodedText(Field(row, "Title"))
                    writer.RenderEndTag()
                    writer.RenderEndTag()
                Next
            End If
            writer.RenderEndTag()
        End Sub
    End Class

    ''' <summary>Shows the tables of a custom table DataSet (GetCompleteTablesDS) as HTML tables, one per DataTable.</summary>
    Public Class TableControl
        Inherits WebControl

        Public DataSource As DataSet
        ''' <summary>Only rows whose Release column is set are shown (when the table has one).</summary>
        Public IsRelease As Boolean
        ''' <summary>A failure while drawing is written into the page instead of being thrown.</summary>
        Public ShowErrors As Boolean

        Protected Overrides Sub RenderContents(ByVal writer As HtmlTextWriter)
            If DataSource Is Nothing Then Exit Sub
            Try
                For Each aTable As DataTable In DataSource.Tables
                    Dim grid As New Table
                    grid.CssClass = CssClass
                    Dim head As New TableHeaderRow
                    For Each col As DataColumn In aTable.Columns
                        Dim cell As New TableHeaderCell
                        cell.Text = HttpUtility.HtmlEncode(col.ColumnName)
                        head.Cells.Add(cell)
                    Next
                    grid.Rows.Add(head)
                    For Each row As DataRow In aTable.Rows
                        If IsRelease AndAlso aTable.Columns.Contains("Release") AndAlso Not row.IsNull("Release") AndAlso CInt(row("Release")) = 0 Then Continue For
                        Dim tr As New TableRow
                        For Each col As DataColumn In aTable.Columns
                            Dim cell As New TableCell
                            cell.Text = HttpUtility.HtmlEncode(Convert.ToString(row(col)))
                            tr.Cells.Add(cell)
                        Next
                        grid.Rows.Add(tr)
                    Next
                    grid.RenderControl(writer)
                Next
            Catch ex As Exception
                If Not ShowErrors Then Throw
                writer.WriteEncodedText(ex.Message)
            End Try
        End Sub
    End Class

End Namespace
