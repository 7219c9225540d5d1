' Keeps per-day entries and renders them for client-side script or as a delimited string.
' CustomDaysCollection holds at most one CustomDay per year, month and day when filled through
' AddDay. A repeated AddDay for a day replaces its back and url, or removes the entry when both
' are empty. Its ToString writes a script block that declares a customDays array.
' CustomDaysLinkCollection keys urls by short date string, and a date added twice is moved to an
' ignore table so that it drops out for good.
Namespace BrivaVan.Control


    '''<Summary>
    ''' Class for placing custom dates.
    ''' </Summary>
    Public Class CustomDayLink

        Public aDate As Date
        Public url As String = ""

        ''' <summary>
        ''' A null url is stored as an empty string, so ToString-style concatenation never meets
        ''' Nothing.
        ''' </summary>
        Public Sub New(ByVal aDate As Date, ByVal url As String)
            Me.aDate = aDate
            If url Is Nothing Then
                Me.url = ""
            Else
                Me.url = url
            End If
        End Sub

    End Class
    Public Class CustomDay

        Public year As Integer = 0
        Public month As Integer = 0
        Public day As Integer = 0
        Public url As String = ""
        Public back As String = ""

        ''' <summary>
        ''' The parts are stored as given, with no check that they form a real calendar date; a null
        ''' back or url becomes an empty string.
        ''' </summary>
        Public Sub New(ByVal year As Integer, ByVal month As Integer, ByVal day As Integer, ByVal back As String, ByVal url As String)
            Me.year = year
            Me.month = month
            Me.day = day
            If url Is Nothing Then
                Me.url = ""
            Else
                Me.url = url
            End If
            If back Is Nothing Then
                Me.back = ""
            Else
                Me.back = back
            End If
        End Sub

    End Class
    Public Class CustomDaysCollection
        Inherits ArrayList

        Public Sub New()
            MyBase.New()
        End Sub

        ''' <summary>
        ''' Only the date part is kept, so two Date values on the same day with different times
        ''' address the same entry.
        ''' </summary>
        Public Overloads Sub AddDay(ByVal [date] As Date, ByVal back As String, ByVal url As String)
            Me.AddDay([date].Year, [date].Month, [date].Day, back, url)
        End Sub

        ''' <summary>
        ''' Searches from the last item back for an entry with the same year, month and day; when
        ''' none matches the loop ends with i at -1 and cd is not used.
        ''' </summary>
        Public Overloads Sub AddDay(ByVal year As Integer, ByVal month As Integer, ByVal day As Integer, ByVal back As String, ByVal url As String)
            Dim i As Integer = Me.Count
            Dim cd As CustomDay = Nothing
            i -= 1
            While (i >= 0)
                cd = CType(Me(i), CustomDay)
                If year = cd.year AndAlso month = cd.month AndAlso day = cd.day Then Exit While
                i -= 1
            End While
            If i >= 0 Then
                ' Empty back and url on an existing day means removal, e.g. AddDay(2021, 3, 4, "",
                ' "") deletes the 2021-3-4 entry.
                If (back Is Nothing OrElse back.Length = 0) AndAlso (url Is Nothing OrElse url.Length = 0) Then
                    Me.Remove(cd)
                Else
                    cd.back = CType(IIf(back Is Nothing, String.Empty, back), String)
                    cd.url = CType(IIf(url Is Nothing, String.Empty, url), String)
                End If
            Else
                ' A new day with neither back nor url is not added, so the collection holds no
                ' empty entries from AddDay.
                If back Is Nothing OrElse back.Length = 0 Then
                    If url Is Nothing OrElse url.Length = 0 Then
                        Exit Sub
                    End If
                End If
                Me.Add(New CustomDay(year, month, day, back, url))
            End If
        End Sub

        ''' <summary>
        ''' Each entry becomes [year,month,day,"back","url"] with entries split by a comma and line
        ''' feed, e.g. one entry (2021, 3, 4, "red", "a.aspx") yields var customDays =
        ''' [[2021,3,4,"red","a.aspx"]]; and an empty collection yields an empty array.
        ''' </summary>
        Public Overrides Function ToString() As String
            Dim sb As New System.Text.StringBuilder("<script language=""javascript"">" & ControlChars.Lf)
            sb.Append("var customDays = [")
            Dim cd As CustomDay
            Dim first As Boolean = True
            Dim en As IEnumerator = Me.GetEnumerator
            While en.MoveNext
                cd = CType(en.Current, CustomDay)
                If first Then
                    first = False
                Else
                    sb.Append(",").Append(ControlChars.Lf)
                End If
                sb.Append("[").Append(cd.year).Append(",").Append(cd.month).Append(",").Append(cd.day).Append(",""")
                sb.Append(cd.back).Append(""",""").Append(cd.url).Append("""]")
            End While
            sb.Append("];" & ControlChars.Lf)
            sb.Append("</script>")
            Return sb.ToString
        End Function

    End Class
    Public Class CustomDaysLinkCollection
        ''' <summary>
        ''' aHash maps a short date string to its url; aIgnore holds the short date strings of dates
        ''' that were added more than once.
        ''' </summary>
        Private aHash As Hashtable
        Private aIgnore As Hashtable

        Public Sub New()
            Me.aHash = New Hashtable
            Me.aIgnore = New Hashtable
        End Sub

        ''' <summary>
        ''' Keys come from ToShortDateString, so the time of day is dropped and the key format
        ''' follows the current culture. Example: adding D stores it, adding D again moves it from
        ''' aHash to aIgnore, and a third add does nothing.
        ''' </summary>
        Public Overloads Sub AddDay(ByVal [date] As Date, ByVal url As String)
            If aIgnore.ContainsKey([date].ToShortDateString) Then
                'nothing to do, the record is already rejected
            ElseIf aHash.ContainsKey([date].ToShortDateString) Then
                aIgnore.Add([date].ToShortDateString, 1)
                aHash.Remove([date].ToShortDateString)
            Else
                aHash.Add([date].ToShortDateString, url)
            End If
        End Sub

        ''' <summary>
        ''' Produces key;url pairs joined by "|" in Hashtable enumeration order, not insertion
        ''' order; an empty table gives an empty string.
        ''' </summary>
        Public Overrides Function ToString() As String
            Dim sb As New System.Text.StringBuilder("")
            Dim first As Boolean = True
            Dim en As IDictionaryEnumerator = aHash.GetEnumerator
            Dim de As DictionaryEntry
            While en.MoveNext
                de = CType(en.Current, DictionaryEntry)
                If first Then
                    first = False
                Else
                    sb.Append("|")
                End If
                sb.Append(de.Key).Append(";").Append(de.Value)
            End While
            Return sb.ToString
        End Function

    End Class
End Namespace
