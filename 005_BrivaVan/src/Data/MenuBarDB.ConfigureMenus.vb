' Copies a stored menu bar configuration onto a menu control and supplies two small helpers that
' turn stored color and alignment values into display strings. ConfigureMenus gets the menu bar's
' DataSet from the page cache under the key "MenuBar:" plus the ID, or loads it with
' GetSingleMenuBarDS and caches it on a miss. It then maps the columns of the first row onto the
' control, turning integer codes into enum values. It also passes StartItemID back through a ByRef
' parameter and records AppendVars in the instance field _AppendPath. Errors are either raised
' through RaiseError or published through ExceptionManager, depending on ThrowErrors, and the
' method then returns a fallback value.
Imports Microsoft.ApplicationBlocks.ExceptionManagement
Imports System.Web.UI.WebControls

Namespace Data

    Partial Public Class MenuBarDB
        Inherits beldaVan.Data.Base

#Region "  Public Member Variables  "

#End Region

#Region "  Methods (Root)  "

        ''' <summary>
        ''' Normalizes a color for output. With UseHTML, "ff0000" becomes "#ff0000" and "#ff0000" is
        ''' returned unchanged. With UseHTML off, the stored text is returned as is. A missing value
        ''' falls back to DefaultColor.
        ''' </summary>
        Public Function formatColor(ByVal inColor As Object, Optional ByVal DefaultColor As String = "000000", Optional ByVal UseHTML As Boolean = True) As String

            ' The optional default applies only when the argument is omitted, so a caller passing
            ' Nothing explicitly still gets "000000".
            If DefaultColor Is Nothing Then DefaultColor = "000000"

            Try
                ' default color 
                If inColor Is Nothing OrElse inColor Is System.DBNull.Value OrElse CStr(inColor).Length <= 0 Then
                    ' OrElse short-circuits, so CStr is never applied to Nothing or DBNull. Only a
                    ' non-empty stored value reaches the code below.
                    If Not UseHTML Then
                        Return DefaultColor
                    End If
                    ' Only a bare six-character value gets a "#" prefix: "000000" becomes
                    ' "#000000". A value such as "#000000" or "red" is returned untouched.
                    If DefaultColor.Length = 6 Then
                        Return "#" & DefaultColor
                    End If
                    Return DefaultColor
                End If
                ' real color from DB
                If UseHTML Then
                    ' Checking for a leading "#" avoids producing "##ff0000" when the stored value
                    ' already has the prefix.
                    If CStr(inColor).StartsWith("#") Then
                        Return CStr(inColor)
                    Else
                        Return "#" & CStr(inColor)
                    End If
                Else
                    Return CStr(inColor)
                End If
            Catch ex As Exception
                If ThrowErrors Then
                    RaiseError(Me, ex)
                Else
                    ExceptionManager.Publish(ex)
                End If
                ' A value CStr cannot convert lands here. The fallback is DefaultColor without any
                ' "#" prefix, even when UseHTML is True.
                Return DefaultColor
            End Try

        End Function

        ''' <summary>
        ''' Maps a stored alignment code to a word: 1 gives "Right" and 2 gives "Center". Every
        ''' other value, including 0 and negatives, gives "Left".
        ''' </summary>
        Public Function formatAlign(ByVal Index As Integer) As String
            Select Case Index
                Case 1
                    Return "Right"
                Case 2
                    Return "Center"
                Case Else
                    Return "Left"
            End Select
        End Function

        ''' <summary>
        ''' Returns True when configuration finished or there was no control, and False when any
        ''' step threw. StartItemID is written back to the caller from the first row.
        ''' </summary>
        Public Function ConfigureMenus(ByRef TheMenu As ALSARO.WebControls.Navigation.ASPnetMenu, ByVal TheID As Integer, ByRef StartItemID As Integer, ByRef objPageUtils As beldaVan.Support.Utilities) As Boolean
            Dim ReturnValue As Boolean = True
            ' With no control there is nothing to configure, so the method reports success without
            ' touching the cache or StartItemID.
            If TheMenu Is Nothing Then
                Return ReturnValue
            End If

            Dim CSS As DataView
            Dim ItemDS As DataSet           ' Main Menu
            Dim dRowView As DataRowView
            Dim uWidth As Web.UI.WebControls.Unit
            Dim uHeight As Web.UI.WebControls.Unit
            Try
                With TheMenu
                    ' get the DS from cache
                    If Not objPageUtils.ReadCache("MenuBar:" & CStr(TheID), ItemDS, -1) Then
                        ItemDS = GetSingleMenuBarDS(TheID)
                        objPageUtils.StoreCache("MenuBar:" & CStr(TheID), ItemDS, -1, 0, False, Nothing)
                    End If
                    'get a dataview from the only table in the DS
                    CSS = New DataView(ItemDS.Tables(0))
                    'if the data view isn't nothing (if you have data..)
                    If Not CSS Is Nothing Then
                        'find row 0 in the dataview - 0=first record
                        dRowView = CSS(0)
                        ' Only the first row is used. If the table has no rows, reading it throws,
                        ' and the outer Catch returns False before any property is set.
                        StartItemID = CInt(dRowView.Item("StartItemID"))
                        ' Codes 1 to 6 select a specific alignment. Any other code falls to
                        ' AbsLeft.
                        Select Case dRowView.Item("Alignment")
                            Case 1
                                .Alignment = ALSARO.WebControls.Navigation.ASPnetMenuAlignment.AbsRight
                            Case 2
                                .Alignment = ALSARO.WebControls.Navigation.ASPnetMenuAlignment.AbsTop
                            Case 3
                                .Alignment = ALSARO.WebControls.Navigation.ASPnetMenuAlignment.AbsBottom
                            Case 4
                                .Alignment = ALSARO.WebControls.Navigation.ASPnetMenuAlignment.AbsCenterX
                            Case 5
                                .Alignment = ALSARO.WebControls.Navigation.ASPnetMenuAlignment.AbsCenterY
                            Case 6
                                .Alignment = ALSARO.WebControls.Navigation.ASPnetMenuAlignment.OffsetXY
                            Case Else
                                .Alignment = ALSARO.WebControls.Navigation.ASPnetMenuAlignment.AbsLeft
                        End Select
                        ' The script location is taken from the current request's context items,
                        ' and only when that entry is present and non-empty. Otherwise the control
                        ' keeps its own setting.
                        If objPageUtils.Context.Items("Common.MenuScripts") IsNot Nothing AndAlso objPageUtils.Context.Items("Common.MenuScripts") <> "" Then
                            .ClientScriptLocation = CStr(objPageUtils.Context.Items("Common.MenuScripts"))
                        End If
                        .CssClass = dRowView.Item("CssClass")
                        ' Each blank-checked style column leaves the control's existing class in
                        ' place when the column is empty, so only configured classes override the
                        ' defaults.
                        If dRowView.Item("DefaultGroupSelectedCss") <> "" Then .DefaultGroupChildSelectedCssClass = dRowView.Item("DefaultGroupSelectedCss")
                        If dRowView.Item("DefaultGroupCss") <> "" Then .DefaultGroupCssClass = dRowView.Item("DefaultGroupCss")
                        If dRowView.Item("DefaultGroupSelectedCss") <> "" Then .DefaultGroupSelectedCssClass = dRowView.Item("DefaultGroupSelectedCss")
                        If dRowView.Item("DefaultIChildExpandedCss") <> "" Then .DefaultItemChildExpandedCssClass = dRowView.Item("DefaultIChildExpandedCss")
                        If dRowView.Item("DefaultIChildSelectedCss") <> "" Then .DefaultItemChildSelectedCssClass = dRowView.Item("DefaultIChildSelectedCss")
                        If dRowView.Item("DefaultISelectedCssDown") <> "" Then .DefaultItemChildSelectedCssClassDown = dRowView.Item("DefaultISelectedCssDown")
                        If dRowView.Item("DefaultISelectedCssOver") <> "" Then .DefaultItemChildSelectedCssClassOver = dRowView.Item("DefaultISelectedCssOver")
                        If dRowView.Item("DefaultItemCss") <> "" Then .DefaultItemCssClass = dRowView.Item("DefaultItemCss")
                        If dRowView.Item("DefaultItemCssDown") <> "" Then .DefaultItemCssClassDown = dRowView.Item("DefaultItemCssDown")
                        If dRowView.Item("DefaultItemCssOver") <> "" Then .DefaultItemCssClassOver = dRowView.Item("DefaultItemCssOver")
                        If dRowView.Item("DefaultISelectCss") <> "" Then .DefaultItemSelectedCssClass = dRowView.Item("DefaultISelectCss")
                        If dRowView.Item("DefaultISelectCssDown") <> "" Then .DefaultItemSelectedCssClassDown = dRowView.Item("DefaultISelectCssDown")
                        If dRowView.Item("DefaultISelectCssOver") <> "" Then .DefaultItemSelectedCssClassOver = dRowView.Item("DefaultISelectCssOver")
                        ' Numeric and Boolean columns like this one are assigned without a blank
                        ' check and rely on implicit conversion. A value that will not convert
                        ' throws, and the outer Catch returns False with the earlier assignments
                        ' already applied.
                        .DefaultItemSpacing = dRowView.Item("DefaultItemSpacing")
                        If dRowView.Item("DefaultTarget") <> "" Then .DefaultTarget = dRowView.Item("DefaultTarget")
                        .EffectDuration = dRowView.Item("EffectDuration")
                        .ExpandDelay = dRowView.Item("ExpandDelay")
                        ' Codes 1 to 7 pick a transition effect, and anything else means no
                        ' effect.
                        Select Case dRowView.Item("ExpandEffect")
                            Case 1
                                .ExpandEffect = ALSARO.WebControls.Navigation.ASPnetMenuEffect.Fade
                            Case 2
                                .ExpandEffect = ALSARO.WebControls.Navigation.ASPnetMenuEffect.Pixelate
                            Case 3
                                .ExpandEffect = ALSARO.WebControls.Navigation.ASPnetMenuEffect.Dissolve
                            Case 4
                                .ExpandEffect = ALSARO.WebControls.Navigation.ASPnetMenuEffect.GradientWipe
                            Case 5
                                .ExpandEffect = ALSARO.WebControls.Navigation.ASPnetMenuEffect.Iris
                            Case 6
                                .ExpandEffect = ALSARO.WebControls.Navigation.ASPnetMenuEffect.Slide
                            Case 7
                                .ExpandEffect = ALSARO.WebControls.Navigation.ASPnetMenuEffect.Wipe
                            Case Else
                                .ExpandEffect = ALSARO.WebControls.Navigation.ASPnetMenuEffect.None
                        End Select
                        ' Floating alignment uses the same code table as Alignment, with AbsLeft
                        ' as the fallback.
                        Select Case dRowView.Item("FloatingAlignment")
                            Case 1
                                .FloatingAlignment = ALSARO.WebControls.Navigation.ASPnetMenuAlignment.AbsRight
                            Case 2
                                .FloatingAlignment = ALSARO.WebControls.Navigation.ASPnetMenuAlignment.AbsTop
                            Case 3
                                .FloatingAlignment = ALSARO.WebControls.Navigation.ASPnetMenuAlignment.AbsBottom
                            Case 4
                                .FloatingAlignment = ALSARO.WebControls.Navigation.ASPnetMenuAlignment.AbsCenterX
                            Case 5
                                .FloatingAlignment = ALSARO.WebControls.Navigation.ASPnetMenuAlignment.AbsCenterY
                            Case 6
                                .FloatingAlignment = ALSARO.WebControls.Navigation.ASPnetMenuAlignment.OffsetXY
                            Case Else
                                .FloatingAlignment = ALSARO.WebControls.Navigation.ASPnetMenuAlignment.AbsLeft
                        End Select
                        If dRowView.Item("CssClass") <> "" Then .CssClass = dRowView.Item("CssClass")
                        .FloatingOffsetX = dRowView.Item("FloatingOffsetX")
                        .FloatingOffsetY = dRowView.Item("FloatingOffsetY")
                        ' Height is applied only for a numeric value other than "0". For example,
                        ' "250" becomes a 250-pixel Unit. A blank value, "0" or "100%" leaves the
                        ' control's Height unchanged.
                        If IsNumeric(dRowView.Item("mHeight")) AndAlso dRowView.Item("mHeight") <> "0" Then
                            If IsNumeric(dRowView.Item("mHeight")) Then
                                uHeight = New Web.UI.WebControls.Unit(CInt(dRowView.Item("mHeight")))
                                .Height = uHeight
                            Else
                                uHeight = New Web.UI.WebControls.Unit(CStr(dRowView.Item("mHeight")))
                                .Height = uHeight
                            End If
                        End If
                        .HideSelectElements = dRowView.Item("HideSelectElements")
                        .HighlightExpandedPath = dRowView.Item("HighlightExpandPath")
                        .HighlightSelectedPath = dRowView.Item("HighlightSelectedPath")
                        .IsContextMenu = dRowView.Item("IsContextMenu")
                        .IsMovable = dRowView.Item("IsMovable")
                        ' A failure while assigning MenuData is swallowed here, so the remaining
                        ' properties are still configured and the method can still return True.
                        Try
                            If dRowView.Item("MenuData") <> "" Then .MenuData = dRowView.Item("MenuData")
                        Catch ex As Exception
                        End Try
                        ' Code 0 gives a drop-down menu and 1 gives DynamicTop. Codes 2 and 3 both
                        ' give Dynamic, with a horizontal or vertical top group respectively.
                        ' There is no Case Else, so any other code leaves MenuStyle as it was.
                        Select Case dRowView.Item("MenuStyle")
                            Case 0
                                .MenuStyle = ALSARO.WebControls.Navigation.ASPnetMenuStyle.dropdown
                            Case 1
                                .MenuStyle = ALSARO.WebControls.Navigation.ASPnetMenuStyle.DynamicTop
                            Case 2, 3
                                .MenuStyle = ALSARO.WebControls.Navigation.ASPnetMenuStyle.Dynamic
                                If dRowView.Item("MenuStyle") = 2 Then
                                    .TopGroup.Orientation = "Horizontal"
                                Else
                                    .TopGroup.Orientation = "Vertical"
                                End If
                        End Select
                        ' AppendVars is kept on the instance in _AppendPath, so it outlives this
                        ' call rather than being set on the control.
                        _AppendPath = dRowView.Item("AppendVars")
                        .OffsetX = dRowView.Item("OffsetX")
                        .OffsetY = dRowView.Item("OffsetY")
                        ' This setting is always switched on, whatever the stored row says.
                        .RenderSearchEngineStructure = True
                        ' The stored shadow color is passed as text, together with the control's
                        ' ShadowColor, to the shared SetWebColor helper. No formatColor
                        ' normalization is applied.
                        beldaVan.Core.Support.Utilities.SetWebColor(CStr(dRowView.Item("ShadowColor")), .ShadowColor)
                        .ShadowEnabled = dRowView.Item("ShadowEnabled")
                        .ShadowOffset = dRowView.Item("ShadowOffset")
                        ' Width follows the same rule as Height: only a numeric value other than
                        ' "0", such as "600", becomes a pixel Unit.
                        If IsNumeric(dRowView.Item("mWidth")) AndAlso dRowView.Item("mWidth") <> "0" Then
                            If IsNumeric(dRowView.Item("mWidth")) Then
                                uWidth = New Web.UI.WebControls.Unit(CInt(dRowView.Item("mWidth")))
                                .Width = uWidth
                            Else
                                uWidth = New Web.UI.WebControls.Unit(CStr(dRowView.Item("mWidth")))
                                .Width = uWidth
                            End If
                        End If
                    Else
                        ReturnValue = False
                    End If
                End With
            Catch ex As Exception
                ' Uses the same error policy as formatColor. Properties assigned before the
                ' failure remain on the control, and the method reports False.
                If ThrowErrors Then
                    RaiseError(Me, ex)
                Else
                    ExceptionManager.Publish(ex)
                End If
                ReturnValue = False
            End Try
            Return ReturnValue
        End Function

#End Region

    End Class

End Namespace
