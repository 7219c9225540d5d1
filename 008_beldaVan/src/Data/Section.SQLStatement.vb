Imports System.Configuration.ConfigurationSettings
Imports System.Web
Imports Microsoft.ApplicationBlocks.ExceptionManagement

Namespace Data
Partial Public Class Section


    Public Function GetSQLStatement(ByVal OnlyID As Boolean, ByVal GroupTypeValue As Integer, ByVal LinkTable As String, Optional ByVal NumberofRecs As Integer = 0, Optional ByVal [Partial] As String = "", Optional ByVal PortalID As Integer = -1, Optional ByVal TreeItemID As Integer = 0, Optional ByVal ListTypeID As Integer = -1, Optional ByVal ListType As Integer = 3, Optional ByVal GroupTypes As Boolean = False, Optional ByVal ShowStatus As Boolean = False, Optional ByVal TreeListID As Integer = 0, Optional ByVal ShowAll As Boolean = False, Optional ByVal AltTableField As String = "AltTable", Optional ByVal SuggestedFlag As String = "SuggestedFlag", Optional ByVal ListFieldID As String = "", Optional ByVal ForceAll As Boolean = False, Optional ByVal DateFilter As Integer = -2, Optional ByRef FilterDate As Date = #1/1/1970#, Optional ByRef FieldDate As String = "", Optional ByVal AutoDate As Integer = -1, Optional ByVal ObeyIgnore As Boolean = True) As String
        Dim Str As String = ""
        Dim UseLink As Boolean
        Try
            'if automatic date field decision

            Select Case AutoDate
                Case 0
                    'last updated
                    FieldDate = "LastUpdated"
                Case 1
                    'created date
                    FieldDate = "CreatedDate"
                Case -1
                    'obey settings
                    FieldDate = _DateField
                Case Else
                    'use specific datefield
                    If FieldDate.Length = 0 Then
                        FieldDate = _DateField
                    End If
            End Select

            'if treeview hide eastatus
            If TreeListID > 0 Or TreeItemID > 0 Then
                UseLink = True
            End If

            Select Case ListType

                Case 2
                    'if number of records required
                    If NumberofRecs = 0 Or ForceAll Then
                        If OnlyID Then
                            If NumberofRecs = 0 Then
                                Str = "SELECT " & _FromField & "." & _IDField & " "
                            Else
                                Str = "SELECT TOP " & NumberofRecs & " " & _FromField & "." & _IDField & " "
                            End If
                        Else
                            If NumberofRecs = 0 Then
                                Str = "SELECT " & _FromField & ".* "
                            Else
                                Str = "SELECT TOP " & NumberofRecs & " " & _FromField & ".* "
                            End If
                        End If

                        Str &= "FROM " & _FromField & " WHERE "
                    ElseIf Not ShowStatus Or _ListField.Length = 0 Then
                        If Not UseLink Or LinkTable.Length = 0 Or _ListField.Length = 0 Then
                            If OnlyID Then
                                Str = "SELECT TOP " & NumberofRecs & " " & _FromField & "." & _IDField & " "
                            Else
                                Str = "SELECT TOP " & NumberofRecs & " " & _FromField & "." & _TitleField & " AS DbComboText, " & _
                                    _FromField & "." & _IDField & " AS DbComboValue "
                            End If

                            Str &= "FROM " & _FromField & " WHERE "

                        Else
                            If OnlyID Then
                                Str = "SELECT TOP " & NumberofRecs & " " & _FromField & "." & _IDField & " "
                            Else
                                Str = "SELECT TOP " & NumberofRecs & " " & LinkTable & "." & AltTableField & " AS DbComboText, " & _
                                    _FromField & "." & _IDField & " AS DbComboValue "
                            End If

                            Str &= "FROM " & _FromField & " INNER JOIN " & LinkTable & _
                            " ON " & _FromField & "." & _IDField & " = " & LinkTable & "." & _FromField & "ID WHERE "

                        End If
                    Else
                        If Not UseLink Or LinkTable.Length = 0 Then
                            If OnlyID Then
                                Str = "SELECT TOP " & NumberofRecs & " " & _FromField & "." & _IDField & " "
                            ElseIf _ReleaseVal > 0 Then
                                Str = "SELECT TOP " & NumberofRecs & " CASE " & _FromField & ".Release WHEN 0 THEN '(Off) ' WHEN 1 THEN '(Int) ' ELSE '(Ext) ' END + GlobalTypes.aValue + SPACE(1) + " & _FromField & "." & _TitleField & " AS DbComboText, " & _
                                "" & _FromField & "." & _IDField & " AS DbComboValue "
                            Else
                                Str = "SELECT TOP " & NumberofRecs & " GlobalTypes.aValue + SPACE(1) + " & _FromField & "." & _TitleField & " AS DbComboText, " & _
                                "" & _FromField & "." & _IDField & " AS DbComboValue "
                            End If

                            Str &= "FROM " & _FromField & _
                            " LEFT OUTER JOIN GlobalTypes ON " & _FromField & "." & _ListField & " = GlobalTypes.aNumber WHERE " & _
                            "(GlobalTypes.GroupType = " & GroupTypeValue & ") AND "
                        Else

                            If OnlyID Then
                                Str = "SELECT TOP " & NumberofRecs & " " & _FromField & "." & _IDField & " "
                            ElseIf _ReleaseVal > 0 Then
                                Str = "SELECT TOP " & NumberofRecs & " CASE " & _FromField & ".Release WHEN 0 THEN '(Off) ' WHEN 1 THEN '(Int) ' ELSE '(Ext) ' END + GlobalTypes.aValue + SPACE(1) + " & LinkTable & "." & AltTableField & " AS DbComboText, " & _
                                "" & _FromField & "." & _IDField & " AS DbComboValue "
                            Else
                                Str = "SELECT TOP " & NumberofRecs & " GlobalTypes.aValue + SPACE(1) + " & LinkTable & "." & AltTableField & " AS DbComboText, " & _
                                "" & _FromField & "." & _IDField & " AS DbComboValue "
                            End If


                            Str &= "FROM " & _FromField & _
                            " INNER JOIN " & LinkTable & " ON " & _FromField & "." & _IDField & " = " & LinkTable & "." & _FromField & "ID" & _
                            " LEFT OUTER JOIN GlobalTypes ON " & _FromField & "." & _ListField & " = GlobalTypes.aNumber WHERE " & _
                            "(GlobalTypes.GroupType = " & GroupTypeValue & ") AND "

                        End If
                    End If

                    Str &= "" & _IDField & " IN (SELECT " & _FromField & "." & _IDField & " "

                Case Else

                    If NumberofRecs = 0 Or ForceAll Then
                        If NumberofRecs = 0 Then
                            If OnlyID Then
                                Str = "SELECT " & _FromField & "." & _IDField & " "
                            Else
                                Str = "SELECT " & _FromField & ".* "
                            End If
                        Else
                            If OnlyID Then
                                Str = "SELECT TOP " & NumberofRecs & " " & _FromField & "." & _IDField & " "
                            Else
                                Str = "SELECT TOP " & NumberofRecs & " " & _FromField & ".* "
                            End If
                        End If
                    ElseIf Not ShowStatus Or _ListField.Length = 0 Then
                        If Not UseLink Or LinkTable.Length = 0 Or _ListField.Length = 0 Then
                            If OnlyID Then
                                Str = "SELECT TOP " & NumberofRecs & " " & _FromField & "." & _IDField & " "
                            Else
                                Str = "SELECT TOP " & NumberofRecs & " " & _FromField & "." & _TitleField & " AS DbComboText, " & _
                                    _FromField & "." & _IDField & " AS DbComboValue "
                            End If
                        Else
                            If OnlyID Then
                                Str = "SELECT TOP " & NumberofRecs & " " & _FromField & "." & _IDField & " "
                            Else
                                Str = "SELECT TOP " & NumberofRecs & " " & LinkTable & "." & AltTableField & " AS DbComboText, " & _
                                    _FromField & "." & _IDField & " AS DbComboValue "
                            End If
                        End If

                    Else
                        If Not UseLink Or LinkTable.Length = 0 Then
                            If OnlyID Then
                                Str = "SELECT TOP " & NumberofRecs & " " & _FromField & "." & _IDField & " "
                            ElseIf _ReleaseVal > 0 Then
                                Str = "SELECT TOP " & NumberofRecs & " CASE " & _FromField & ".Release WHEN 0 THEN '(Off) ' WHEN 1 THEN '(Int) ' ELSE '(Ext) ' END + GlobalTypes.aValue + SPACE(1) + " & _FromField & "." & _TitleField & " AS DbComboText, " & _
                                "" & _FromField & "." & _IDField & " AS DbComboValue "
                            Else
                                Str = "SELECT TOP " & NumberofRecs & " GlobalTypes.aValue + SPACE(1) + " & _FromField & "." & _TitleField & " AS DbComboText, " & _
                                "" & _FromField & "." & _IDField & " AS DbComboValue "
                            End If
                        Else
                            If OnlyID Then
                                Str = "SELECT TOP " & NumberofRecs & " " & _FromField & "." & _IDField & " "
                            ElseIf _ReleaseVal > 0 Then
                                Str = "SELECT TOP " & NumberofRecs & " CASE " & _FromField & ".Release WHEN 0 THEN '(Off) ' WHEN 1 THEN '(Int) ' ELSE '(Ext) ' END + GlobalTypes.aValue + SPACE(1) + " & LinkTable & "." & AltTableField & " AS DbComboText, " & _
                                "" & _FromField & "." & _IDField & " AS DbComboValue "
                            Else
                                Str = "SELECT TOP " & NumberofRecs & " GlobalTypes.aValue + SPACE(1) + " & LinkTable & "." & AltTableField & " AS DbComboText, " & _
                                "" & _FromField & "." & _IDField & " AS DbComboValue "
                            End If
                        End If
                    End If

            End Select

            If _ListField.Length <> 0 Then
                If Not UseLink Or LinkTable.Length = 0 Then
                    Str &= "FROM " & _FromField & _
                         " LEFT OUTER JOIN GlobalTypes ON " & _FromField & "." & _ListField & " = GlobalTypes.aNumber "
                Else
                    Str &= "FROM " & _FromField & _
                          " INNER JOIN " & LinkTable & " ON " & _FromField & "." & _IDField & " = " & LinkTable & "." & _FromField & "ID" & _
                          " LEFT OUTER JOIN GlobalTypes ON " & _FromField & "." & _ListField & " = GlobalTypes.aNumber "

                End If
                Str &= "WHERE (GlobalTypes.GroupType = " & GroupTypeValue & ") AND "
            Else
                Str &= "FROM " & _FromField & " WHERE "

            End If
            If ObeyIgnore Then
                Str &= "(" & _FromField & "." & _IDField & " NOT IN (SELECT SectionIgnore.ItemID FROM SectionIgnore WHERE SectionIgnore.SectionID = " & _Value & " AND Release <> 0)) AND "
            End If
            'add list filters
            If LinkTable.Length <> 0 Then
                If TreeListID > 0 And ListFieldID.Length <> 0 And ListFieldID.Length <> 0 Then
                    Str &= "(" & LinkTable & "." & ListFieldID & " = " & TreeListID & ") AND "

                End If

                If TreeItemID > 0 Then

                    Str &= "(" & LinkTable & ".TreeItemID = " & TreeItemID & ") AND "
                End If
            End If
            'add the link table criteria
            If UseLink And LinkTable.Length <> 0 Then
                If ListTypeID > -1 And _ListField.Length <> 0 Then
                    Str &= "((" & LinkTable & "." & _ListField & " = " & ListTypeID & ") OR (" & LinkTable & "." & _ListField & " = -1)) AND "
                End If
            Else
                If ListTypeID > -1 And _ListField.Length <> 0 Then
                    Str &= "((" & _FromField & "." & _ListField & " = " & ListTypeID & ") OR (" & _FromField & "." & _ListField & " = -1)) AND "
                End If
            End If

            'now add physical list type filters
            If _ListField.Length = 0 Then
                'Portal filters
                If PortalID > -1 Then

                    If _PortalField.Length <> 0 Then
                        Str &= "(" & _FromField & "." & _PortalField & " = " & PortalID & ") AND "

                    End If
                End If
            Else
                Str &= "(GlobalTypes.Release <> 0) AND "

                'add filter on portal/list
                If PortalID > -1 Then
                    'datafields may not support portalID for filtering - but have Listtype
                    If _PortalField.Length <> 0 Then
                        Str &= "(GlobalTypes.PortalID  = " & PortalID & ") AND (" & _FromField & "." & _PortalField & " = " & PortalID & ") AND "
                    Else
                        Str &= "(GlobalTypes.PortalID  = " & PortalID & ") AND "
                    End If

                End If

            End If

            If FieldDate.Length = 0 Then
                FieldDate = _DateField
            End If

            If DateFilter > -2 Then
                If FieldDate.Length = 0 Then
                    FieldDate = "LastUpdated"
                End If

                If FilterDate = #1/1/1970# Then
                    FilterDate = Now
                End If
                Select Case DateFilter
                    Case -2
                        Str &= "(DATEDIFF(hh," & _FromField & "." & FieldDate & ",'" & FilterDate.ToString("yyyy-MM-ddTHH:mm:ss", System.Globalization.CultureInfo.InvariantCulture) & "') = 0) AND "
                    Case -1
                        'for calendar use
                        Str &= "(DATEDIFF(d," & _FromField & "." & FieldDate & ",'" & FilterDate.ToString("yyyy-MM-ddTHH:mm:ss", System.Globalization.CultureInfo.InvariantCulture) & "') = 0) AND "
                    Case 1
                        'for calendar use
                        Str &= "(DATEDIFF(wk," & _FromField & "." & FieldDate & ",'" & FilterDate.ToString("yyyy-MM-ddTHH:mm:ss", System.Globalization.CultureInfo.InvariantCulture) & "') = 0) AND "
                    Case 2
                        'for calendar use
                        Str &= "(DATEDIFF(yyyy," & _FromField & "." & FieldDate & ",'" & FilterDate.ToString("yyyy-MM-ddTHH:mm:ss", System.Globalization.CultureInfo.InvariantCulture) & "') = 0) AND "
                    Case 3
                    Case Else
                        '0
                        'for calendar use
                        Str &= "(DATEDIFF(m," & _FromField & "." & FieldDate & ",'" & FilterDate.ToString("yyyy-MM-ddTHH:mm:ss", System.Globalization.CultureInfo.InvariantCulture) & "') = 0) AND "
                End Select


            End If

            'end date range
            If Not ShowAll And _ReleaseVal > 0 Then
                If Not UseLink Or LinkTable.Length = 0 Then
                    Str &= "(" & _FromField & ".Release > 0) AND "
                Else
                    Str &= "(" & LinkTable & ".Release <> 0) AND " & "(" & _FromField & ".Release > 0) AND "
                End If

            End If

            If [Partial].Length <> 0 Then
                If Not UseLink Or LinkTable.Length = 0 Then
                    Str &= "(" & _FromField & "." & _TitleField & " LIKE N'" & Replace([Partial], "'", "''") & "%') "
                Else
                    Str &= "(" & LinkTable & "." & AltTableField & " LIKE N'" & Replace([Partial], "'", "''") & "%') "
                End If

            Else
                Str = Left(Str, Str.Length - 4)
            End If

            'add  ordering
            Select Case ListType

                Case 3
                    If Not OnlyID Then
                        If GroupTypes Then
                            Str &= "ORDER BY GlobalTypes.aValue, " & _FromField & "." & _TitleField
                        Else

                            Str &= "ORDER BY " & _FromField & "." & _TitleField
                        End If
                    End If
                Case 2
                    If Not OnlyID Then
                        If GroupTypes Then
                            Str &= "GROUP BY " & _IDField & ") ORDER BY GlobalTypes.aValue, " & _FromField & "." & _DateField & " DESC, " & _FromField & "." & _TitleField
                        Else
                            Str &= "GROUP BY " & _IDField & ") ORDER BY " & _FromField & "." & _DateField & " DESC, " & _FromField & "." & _TitleField
                        End If
                    Else
                        If GroupTypes Then
                            Str &= "GROUP BY " & _IDField & ")"
                        Else
                            Str &= "GROUP BY " & _IDField & ")"
                        End If
                    End If

                Case 1
                    If Not OnlyID Then
                        If GroupTypes Then
                            Str &= "ORDER BY GlobalTypes.aValue, " & _FromField & "." & SuggestedFlag & " DESC, " & _FromField & "." & _TitleField
                        Else
                            Str &= "ORDER BY " & _FromField & "." & SuggestedFlag & " DESC, " & _FromField & "." & _TitleField
                        End If

                    End If

                Case Else
                    If Not OnlyID Then
                        Str &= " AND (" & _FromField & "." & _IDField & " IN (SELECT TOP 100 itemID AS " & _IDField & " FROM SectionCounts WHERE (SectionID = " & _Value & ") GROUP BY itemID ORDER BY itemID DESC))"
                    Else
                        Str &= " AND (" & _FromField & "." & _IDField & " IN (SELECT TOP 100 itemID AS " & _IDField & " FROM SectionCounts WHERE (SectionID = " & _Value & ") GROUP BY itemID))"


                    End If
            End Select
        Catch ex As Exception
            ExceptionManager.Publish(ex)
        End Try
        Return Str
    End Function

End Class
End Namespace
