Imports System.Web.UI
Imports System.Web.UI.WebControls

Namespace beldaVan.Control

    ''' <summary>
    ''' Repeater template that adds one empty TableRow per item. The row's cells are filled in
    ''' later, when the row is data bound.
    ''' </summary>
    Public Class MyTemplate
        Implements ITemplate
        Private TemplateType As ListItemType

        Public Sub New(ByVal type As ListItemType)
            TemplateType = type
        End Sub

        Sub InstantiateIn(ByVal container As System.Web.UI.Control) Implements ITemplate.InstantiateIn
            Dim ctlRow As New TableRow()

            ' Cells are built in the DataBinding handler because the item's DataItem is only
            ' available during binding.
            AddHandler ctlRow.DataBinding, AddressOf TemplateControl_DataBinding

            container.Controls.Add(ctlRow)
        End Sub 'InstantiateIn 

        Private Sub TemplateControl_DataBinding(ByVal sender As Object, ByVal e As EventArgs)
            Dim ctlRow As TableRow
            Dim ctlItem As RepeaterItem
            ctlRow = CType(sender, TableRow)
            ' Expects the row's naming container to be a RepeaterItem. Any other container makes
            ' CType throw InvalidCastException.
            ctlItem = CType(ctlRow.NamingContainer, RepeaterItem)

            ' Make sure we are on an ItemTemplate or AlternateItemTemplate Binding
            If (ctlItem.ItemType = ListItemType.Item Or ctlItem.ItemType = _
                ListItemType.AlternatingItem) Then
                Dim rowView As DataRowView
                Dim txtValue As TextBox
                Dim optSelect As RadioButton

                ' The bound item must be a DataRowView, or the cast throws.
                rowView = CType(ctlItem.DataItem, DataRowView)
                optSelect = New RadioButton()
                txtValue = New TextBox()


                ' Layout is a spacer cell holding a non-breaking space, followed by a cell with a
                ' new RadioButton and a TextBox.
                Dim tblCell As New TableCell()
                tblCell.Controls.Add(New LiteralControl("&nbsp;"))
                ctlRow.Controls.Add(tblCell)

                tblCell = New TableCell()
                tblCell.Controls.Add(optSelect)
                tblCell.Controls.Add(txtValue)
                ctlRow.Controls.Add(tblCell)
            End If
        End Sub 'TemplateControl_DataBinding 

    End Class 'MyTemplate 
End Namespace
