' Turns tab list settings into a DataSet whose "TabList" table holds one row per tab list.
' ToDataSet first asks CreateDataset for the DataSet that carries that table. It then either
' copies this object's own backing fields into a single row or, when an array is passed, copies
' each element's public properties into one row apiece. Both branches write the same columns in
' the same order, so a column added or renamed in one must be matched in the other. Failures are
' routed by the ThrowErrors flag to RaiseError or to ExceptionManager.Publish, and the method then
' returns Nothing.
Imports System.Xml.XPath
Imports Microsoft.ApplicationBlocks.ExceptionManagement
Imports beldaVan.Transport
Imports System.Data.SqlClient

Namespace Transport

    ''' <summary>
    ''' This class represents a single property TabList transport object.
    ''' </summary>
    Partial Public Class TabList
        Inherits beldaVan.Transport.Base
        Implements System.IConvertible

#Region " Declarations "

        'Property Tab Variables

#End Region

#Region " Public Methods "

        ''' <summary>
        ''' Returns the current object as a DataSet.
        ''' </summary>
        ''' <returns>The current tab list object as a dataset.</returns>
        Public Function ToDataSet(Optional ByRef objTabList() As TabList = Nothing) As DataSet
            ' objTab is the loop variable for the array branch only. objNewRow serves the
            ' single-object branch and objNewRowItem serves the array branch, so each path fills
            ' its own row reference.
            Dim objTab As TabList
            ' Starts as Nothing and is handed to CreateDataset. The code after a True result reads
            ' objResult.Tables directly, so it depends on CreateDataset having filled this
            ' variable in.
            Dim objResult As DataSet = Nothing
            Dim objNewRow As DataRow
            Dim objNewRowItem As DataRow
            ' Everything from creating the DataSet to the last row add sits inside one Try. An
            ' error in any row, such as a column name the table lacks (the DataRow indexer throws
            ' ArgumentException) or a Nothing element in the array, abandons the whole DataSet
            ' rather than returning the rows built so far.
            Try
                ' When CreateDataset returns False, neither branch runs and control falls through
                ' to the final Return Nothing. Callers therefore cannot tell this case apart from
                ' a handled exception.
                If CreateDataset(objResult) Then
                    ' A missing array means "serialize myself". Any array, even an empty one,
                    ' means "serialize the array", so Me is not included in that output unless it
                    ' is one of the elements.
                    If (objTabList Is Nothing) Then
                        ' NewRow gives a row shaped to the TabList table's columns but not yet
                        ' part of the table. Every assignment below must use a column name that
                        ' CreateDataset's table defines, or the indexer throws.
                        objNewRow = objResult.Tables("TabList").NewRow()
                        ' This branch reads the private backing fields, so it sees exactly what
                        ' this instance holds. It bypasses any logic in the matching property
                        ' getters, which the array branch does call.
                        objNewRow("IDTabList") = _IDTabList
                        objNewRow("CreatedByUsersID") = _CreatedByUsersID
                        objNewRow("CreatedDate") = _CreatedDate
                        objNewRow("Title") = _Title
                        objNewRow("PortalID") = _PortalID
                        objNewRow("BackgroundColor") = _BackgroundColor
                        objNewRow("BackgroundImage") = _BackgroundImage
                        objNewRow("ButtonColor") = _ButtonColor
                        objNewRow("ButtonInnerHighlightColor") = _ButtonInnerHighlightColor
                        objNewRow("ButtonInnerShadowColor") = _ButtonInnerShadowColor
                        objNewRow("ButtonOuterHighlightColor") = _ButtonOuterHighlightColor
                        objNewRow("ButtonOuterShadowColor") = _ButtonOuterShadowColor
                        objNewRow("ClearPixelImage") = _ClearPixelImage
                        objNewRow("IconHeight") = _IconHeight
                        objNewRow("IconWidth") = _IconWidth
                        objNewRow("ItemSpacing") = _ItemSpacing
                        objNewRow("LoadingText") = _LoadingText
                        objNewRow("InnerHighlightColor") = _InnerHighlightColor
                        objNewRow("InnerShadowColor") = _InnerShadowColor
                        objNewRow("OuterHighlightColor") = _OuterHighlightColor
                        objNewRow("OuterShadowColor") = _OuterShadowColor
                        objNewRow("ScrollDownActiveImage") = _ScrollDownActiveImage
                        objNewRow("ScrollDownDisabledImage") = _ScrollDownDisabledImage
                        objNewRow("ScrollDownEnabledImage") = _ScrollDownEnabledImage
                        objNewRow("ScrollUpActiveImage") = _ScrollUpActiveImage
                        objNewRow("ScrollUpDisabledImage") = _ScrollUpDisabledImage
                        objNewRow("ScrollUpEnabledImage") = _ScrollUpEnabledImage
                        objNewRow("AutoSizeToFrame") = _AutoSizeToFrame
                        objNewRow("BorderSize") = _BorderSize
                        objNewRow("ButtonBorderSize") = _ButtonBorderSize
                        objNewRow("ButtonHeight") = _ButtonHeight
                        objNewRow("PanelHeight") = _PanelHeight
                        objNewRow("PanelTop") = _PanelTop
                        objNewRow("PanelWidth") = _PanelWidth
                        objNewRow("ButtonFontAlign") = _ButtonFontAlign
                        objNewRow("ButtonFontColor") = _ButtonFontColor
                        objNewRow("ButtonFontFamily") = _ButtonFontFamily
                        objNewRow("ButtonFontSize") = _ButtonFontSize
                        objNewRow("ButtonFontWeight") = _ButtonFontWeight
                        objNewRow("ButtonFontPadLeft") = _ButtonFontPadLeft
                        objNewRow("ButtonFontStyle") = _ButtonFontStyle
                        objNewRow("ButtonFontPadRight") = _ButtonFontPadRight
                        objNewRow("ItemFontAlign") = _ItemFontAlign
                        objNewRow("ItemFontColor") = _ItemFontColor
                        objNewRow("ItemFontFamily") = _ItemFontFamily
                        objNewRow("ItemFontSize") = _ItemFontSize
                        objNewRow("ItemFontWeight") = _ItemFontWeight
                        objNewRow("ItemFontPadLeft") = _ItemFontPadLeft
                        objNewRow("ItemFontStyle") = _ItemFontStyle
                        objNewRow("ItemFontPadRight") = _ItemFontPadRight
                        objNewRow("HoverFontAlign") = _HoverFontAlign
                        objNewRow("HoverFontColor") = _HoverFontColor
                        objNewRow("HoverFontFamily") = _HoverFontFamily
                        objNewRow("HoverFontSize") = _HoverFontSize
                        objNewRow("HoverFontWeight") = _HoverFontWeight
                        objNewRow("HoverFontPadLeft") = _HoverFontPadLeft
                        objNewRow("HoverFontStyle") = _HoverFontStyle
                        objNewRow("HoverFontPadRight") = _HoverFontPadRight
                        objNewRow("ZIndex") = _ZIndex
                        objNewRow("DividerHeight") = _DividerHeight
                        objNewRow("DividerColor") = _DividerColor
                        objNewRow("Effect") = _Effect
                        objNewRow("ExpandMode") = _ExpandMode
                        objNewRow("ButtonBackgroundImage") = _ButtonBackgroundImage
                        objNewRow("SelectButtonBackgroundImage") = _SelectButtonBackgroundImage
                        objNewRow("FollowYScroll") = _FollowYScroll
                        objNewRow("GenPrefix") = _GenPrefix
                        objNewRow("SectionHeight") = _SectionHeight
                        objNewRow("BHoverFontAlign") = _BHoverFontAlign
                        objNewRow("BHoverFontColor") = _BHoverFontColor
                        objNewRow("BHoverFontFamily") = _BHoverFontFamily
                        objNewRow("BHoverFontSize") = _BHoverFontSize
                        objNewRow("BHoverFontWeight") = _BHoverFontWeight
                        objNewRow("BHoverFontPadLeft") = _BHoverFontPadLeft
                        objNewRow("BHoverFontStyle") = _BHoverFontStyle
                        objNewRow("BHoverFontPadRight") = _BHoverFontPadRight
                        objNewRow("IsEdit") = _IsEdit
                        objNewRow("BorderColor") = _BorderColor
                        objNewRow("CssClass") = _CssClass
                        objNewRow("DefaultTabCssOff") = _DefaultTabCssOff
                        objNewRow("DefaultTabCssOn") = _DefaultTabCssOn
                        objNewRow("DefaultItemCssOff") = _DefaultItemCssOff
                        objNewRow("DefaultItemCssOn") = _DefaultItemCssOn
                        objNewRow("IconPosition") = _IconPosition
                        objNewRow("ScrollMode") = _ScrollMode
                        ' The row joins the table only after all columns are set. A failure part
                        ' way through therefore leaves the table without a half-filled row,
                        ' although the DataSet itself is still discarded by the Catch path.
                        objResult.Tables("TabList").Rows.Add(objNewRow)
                    Else
                        ' Rows are added in array order, one per element. An empty array yields a
                        ' DataSet whose TabList table has no rows, not Nothing. For example, an
                        ' array of three tab lists yields three rows, the first from element 0.
                        For Each objTab In objTabList
                            ' A fresh row is created for each element, and the same variable is
                            ' reused across iterations. Reuse is harmless here because each row is
                            ' added to the table before the next NewRow call.
                            objNewRowItem = objResult.Tables("TabList").NewRow()
                            ' The IDTabList column is fed from the ID property, not a property
                            ' named IDTabList. The single-object branch reads _IDTabList instead,
                            ' so both must be kept meaning the same value.
                            objNewRowItem("IDTabList") = objTab.ID
                            objNewRowItem("CreatedByUsersID") = objTab.CreatedByUsersID
                            objNewRowItem("CreatedDate") = objTab.CreatedDate
                            objNewRowItem("Title") = objTab.Title
                            objNewRowItem("PortalID") = objTab.PortalID
                            objNewRowItem("BackgroundColor") = objTab.BackgroundColor
                            objNewRowItem("BackgroundImage") = objTab.BackgroundImage
                            objNewRowItem("ButtonColor") = objTab.ButtonColor
                            objNewRowItem("ButtonInnerHighlightColor") = objTab.ButtonInnerHighlightColor
                            objNewRowItem("ButtonInnerShadowColor") = objTab.ButtonInnerShadowColor
                            objNewRowItem("ButtonOuterHighlightColor") = objTab.ButtonOuterHighlightColor
                            objNewRowItem("ButtonOuterShadowColor") = objTab.ButtonOuterShadowColor
                            objNewRowItem("ClearPixelImage") = objTab.ClearPixelImage
                            objNewRowItem("IconHeight") = objTab.IconHeight
                            objNewRowItem("IconWidth") = objTab.IconWidth
                            objNewRowItem("ItemSpacing") = objTab.ItemSpacing
                            objNewRowItem("LoadingText") = objTab.LoadingText
                            objNewRowItem("InnerHighlightColor") = objTab.InnerHighlightColor
                            objNewRowItem("InnerShadowColor") = objTab.InnerShadowColor
                            objNewRowItem("OuterHighlightColor") = objTab.OuterHighlightColor
                            objNewRowItem("OuterShadowColor") = objTab.OuterShadowColor
                            objNewRowItem("ScrollDownActiveImage") = objTab.ScrollDownActiveImage
                            objNewRowItem("ScrollDownDisabledImage") = objTab.ScrollDownDisabledImage
                            objNewRowItem("ScrollDownEnabledImage") = objTab.ScrollDownEnabledImage
                            objNewRowItem("ScrollUpActiveImage") = objTab.ScrollUpActiveImage
                            objNewRowItem("ScrollUpDisabledImage") = objTab.ScrollUpDisabledImage
                            objNewRowItem("ScrollUpEnabledImage") = objTab.ScrollUpEnabledImage
                            objNewRowItem("AutoSizeToFrame") = objTab.AutoSizeToFrame
                            objNewRowItem("BorderSize") = objTab.BorderSize
                            objNewRowItem("ButtonBorderSize") = objTab.ButtonBorderSize
                            objNewRowItem("ButtonHeight") = objTab.ButtonHeight
                            objNewRowItem("PanelHeight") = objTab.PanelHeight
                            objNewRowItem("PanelTop") = objTab.PanelTop
                            objNewRowItem("PanelWidth") = objTab.PanelWidth
                            objNewRowItem("ButtonFontAlign") = objTab.ButtonFontAlign
                            objNewRowItem("ButtonFontColor") = objTab.ButtonFontColor
                            objNewRowItem("ButtonFontFamily") = objTab.ButtonFontFamily
                            objNewRowItem("ButtonFontSize") = objTab.ButtonFontSize
                            objNewRowItem("ButtonFontWeight") = objTab.ButtonFontWeight
                            objNewRowItem("ButtonFontPadLeft") = objTab.ButtonFontPadLeft
                            objNewRowItem("ButtonFontStyle") = objTab.ButtonFontStyle
                            objNewRowItem("ButtonFontPadRight") = objTab.ButtonFontPadRight
                            objNewRowItem("ItemFontAlign") = objTab.ItemFontAlign
                            objNewRowItem("ItemFontColor") = objTab.ItemFontColor
                            objNewRowItem("ItemFontFamily") = objTab.ItemFontFamily
                            objNewRowItem("ItemFontSize") = objTab.ItemFontSize
                            objNewRowItem("ItemFontWeight") = objTab.ItemFontWeight
                            objNewRowItem("ItemFontPadLeft") = objTab.ItemFontPadLeft
                            objNewRowItem("ItemFontStyle") = objTab.ItemFontStyle
                            objNewRowItem("ItemFontPadRight") = objTab.ItemFontPadRight
                            objNewRowItem("HoverFontAlign") = objTab.HoverFontAlign
                            objNewRowItem("HoverFontColor") = objTab.HoverFontColor
                            objNewRowItem("HoverFontFamily") = objTab.HoverFontFamily
                            objNewRowItem("HoverFontSize") = objTab.HoverFontSize
                            objNewRowItem("HoverFontWeight") = objTab.HoverFontWeight
                            objNewRowItem("HoverFontPadLeft") = objTab.HoverFontPadLeft
                            objNewRowItem("HoverFontStyle") = objTab.HoverFontStyle
                            objNewRowItem("HoverFontPadRight") = objTab.HoverFontPadRight
                            objNewRowItem("ZIndex") = objTab.ZIndex
                            objNewRowItem("DividerHeight") = objTab.DividerHeight
                            objNewRowItem("DividerColor") = objTab.DividerColor
                            objNewRowItem("Effect") = objTab.Effect
                            objNewRowItem("ExpandMode") = objTab.ExpandMode
                            objNewRowItem("ButtonBackgroundImage") = objTab.ButtonBackgroundImage
                            objNewRowItem("SelectButtonBackgroundImage") = objTab.SelectButtonBackgroundImage
                            objNewRowItem("FollowYScroll") = objTab.FollowYScroll
                            objNewRowItem("GenPrefix") = objTab.GenPrefix
                            objNewRowItem("SectionHeight") = objTab.SectionHeight
                            objNewRowItem("BHoverFontAlign") = objTab.BHoverFontAlign
                            objNewRowItem("BHoverFontColor") = objTab.BHoverFontColor
                            objNewRowItem("BHoverFontFamily") = objTab.BHoverFontFamily
                            objNewRowItem("BHoverFontSize") = objTab.BHoverFontSize
                            objNewRowItem("BHoverFontWeight") = objTab.BHoverFontWeight
                            objNewRowItem("BHoverFontPadLeft") = objTab.BHoverFontPadLeft
                            objNewRowItem("BHoverFontStyle") = objTab.BHoverFontStyle
                            objNewRowItem("BHoverFontPadRight") = objTab.BHoverFontPadRight
                            objNewRowItem("IsEdit") = objTab.IsEdit
                            objNewRowItem("BorderColor") = objTab.BorderColor
                            objNewRowItem("CssClass") = objTab.CssClass
                            objNewRowItem("DefaultTabCssOff") = objTab.DefaultTabCssOff
                            objNewRowItem("DefaultTabCssOn") = objTab.DefaultTabCssOn
                            objNewRowItem("DefaultItemCssOff") = objTab.DefaultItemCssOff
                            objNewRowItem("DefaultItemCssOn") = objTab.DefaultItemCssOn
                            objNewRowItem("IconPosition") = objTab.IconPosition
                            objNewRowItem("ScrollMode") = objTab.ScrollMode
                            ' Each element's row is added before moving on. If a later element
                            ' fails, earlier rows are already in the table, but the whole DataSet
                            ' is still dropped by the Catch path.
                            objResult.Tables("TabList").Rows.Add(objNewRowItem)
                        Next
                    End If
                    ' Reached only after CreateDataset succeeded and every row was added without
                    ' error. This is the sole path that returns a non-Nothing DataSet.
                    Return objResult
                End If
            Catch ex As Exception
                ' ThrowErrors decides whether the failure is surfaced through RaiseError with Me
                ' as the source, or only logged.
                If ThrowErrors Then
                    RaiseError(Me, ex)
                Else
                    ' When errors are not thrown, the exception is handed to the exception
                    ' management block's publisher and swallowed here. The caller sees only the
                    ' Nothing returned below.
                    ExceptionManager.Publish(ex)
                End If
            End Try
            ' Shared exit for a False result from CreateDataset and for a handled exception.
            ' Callers must check for Nothing before using the result.
            Return Nothing
        End Function

#End Region

    End Class

End Namespace
