' Holds a stored procedure's name, text, ID and two version numbers, and builds from its text a
' table of the table names it references. Scan rebuilds that table each time: it clears it,
' returns False on empty text, then runs six case-insensitive patterns over the text and passes
' every non-empty captured name to AddTable. On any exception, including text that was never
' assigned, the error is published through the exception manager and Scan falls through to return
' False.
Imports System.Text.RegularExpressions
Imports Microsoft.ApplicationBlocks
Public Class StoredProcedure
    Private _ID As Integer
    Private _Major As Integer
    Private _Minor As Integer
    Private _Name As String
    Private _Text As String
    ''' <summary>
    ''' Keys are names as captured from the text, and the default Hashtable comparison is
    ''' case-sensitive, so Orders and ORDERS become two entries.
    ''' </summary>
    Private _Table As New Hashtable
    Public Sub New(ByVal spName As String)
        _Name = spName
    End Sub
    Public Property ID() As Integer
        Get
            Return _ID
        End Get
        Set(ByVal Value As Integer)
            _ID = Value
        End Set
    End Property
    Public Property Major() As Integer
        Get
            Return _Major
        End Get
        Set(ByVal Value As Integer)
            _Major = Value
        End Set
    End Property
    Public Property Minor() As Integer
        Get
            Return _Minor
        End Get
        Set(ByVal Value As Integer)
            _Minor = Value
        End Set
    End Property
    Public Property Name() As String
        Get
            Return _Name
        End Get
        Set(ByVal Value As String)
            _Name = Value
        End Set
    End Property
    Public Property Text() As String
        Get
            Return _Text
        End Get
        Set(ByVal Value As String)
            _Text = Value
        End Set
    End Property
    Public ReadOnly Property Table() As Hashtable
        Get
            Return _Table
        End Get
    End Property
    Public Sub ClearTables()
        _Table.Clear()
    End Sub
    ''' <summary>
    ''' The stored value counts repeats, not sightings: the first sighting stores 0 and each later
    ''' one adds 1, so a name seen three times holds 2.
    ''' </summary>
    Public Sub AddTable(ByVal tbName As String)
        If (_Table.ContainsKey(tbName) = False) Then
            _Table.Add(tbName, 0)
        Else
            _Table(tbName) += 1
        End If
    End Sub
    Public Function Scan() As Boolean
        Try
            ' Each pattern captures one word of letters, digits or underscores plus the whitespace
            ' after it, and the word must be followed by whitespace or the end of the text. For
            ' "FROM Orders WHERE" the capture is "Orders " and Trim yields Orders, while a name
            ' followed straight by a dot, comma or bracket gives no match.
            Dim InsertPattern As String = "INSERT INTO\s+(\w+(?:\s+|$))"
            Dim UpdatePattern As String = "UPDATE\s+(\w+(?:\s+|$))"

            Dim FromPattern As String = "FROM\s+(\w+(?:\s+|$))"
            ' Only INNER, LEFT OUTER and RIGHT OUTER joins are looked for; a bare JOIN or a LEFT
            ' JOIN phrase matches none of these patterns.
            Dim JoinPattern1 As String = "INNER JOIN\s+(\w+(?:\s+|$))"
            Dim JoinPattern2 As String = "LEFT OUTER JOIN\s+(\w+(?:\s+|$))"
            Dim JoinPattern3 As String = "RIGHT OUTER JOIN\s+(\w+(?:\s+|$))"

            ' Clearing comes before the empty check, so an empty text leaves no names behind from
            ' an earlier scan.
            ClearTables()
            If _Text.Length = 0 Then
                Return (False)
            End If

            Dim r As Regex = New Regex(InsertPattern, RegexOptions.IgnoreCase)
            Dim m As MatchCollection = r.Matches(_Text)
            For Each tMatch As Match In m
                ' Group 0 repeats the whole match and is skipped by the comparison. The Length
                ' test skips empty captures, and Trim drops the whitespace kept with
                ' the name.
                For Each g As Group In tMatch.Groups
                    For Each c As Capture In g.Captures
                        If (c.Value.Length <> 0 And c.Value <> tMatch.Value) Then _
                            AddTable(c.Value.Trim)
                    Next
                Next
            Next
            r = New Regex(UpdatePattern, RegexOptions.IgnoreCase)
            m = r.Matches(_Text)
            For Each tMatch As Match In m
                For Each g As Group In tMatch.Groups
                    For Each c As Capture In g.Captures
                        If (c.Value.Length <> 0 And c.Value <> tMatch.Value) Then _
                            AddTable(c.Value.Trim)
                    Next
                Next
            Next

            r = New Regex(FromPattern, RegexOptions.IgnoreCase)
            m = r.Matches(_Text)
            For Each tMatch As Match In m
                For Each g As Group In tMatch.Groups
                    For Each c As Capture In g.Captures
                        If (c.Value.Length <> 0 And c.Value <> tMatch.Value) Then _
                            AddTable(c.Value.Trim)
                    Next
                Next
            Next
            r = New Regex(JoinPattern1, RegexOptions.IgnoreCase)
            m = r.Matches(_Text)
            For Each tMatch As Match In m
                For Each g As Group In tMatch.Groups
                    For Each c As Capture In g.Captures
                        If (c.Value.Length <> 0 And c.Value <> tMatch.Value) Then _
                            AddTable(c.Value.Trim)
                    Next
                Next
            Next
            ' The order of the six passes does not change the result, since every pass only adds
            ' to the same counts.
            r = New Regex(JoinPattern3, RegexOptions.IgnoreCase)
            m = r.Matches(_Text)
            For Each tMatch As Match In m
                For Each g As Group In tMatch.Groups
                    For Each c As Capture In g.Captures
                        If (c.Value.Length <> 0 And c.Value <> tMatch.Value) Then _
                            AddTable(c.Value.Trim)
                    Next
                Next
            Next
            r = New Regex(JoinPattern2, RegexOptions.IgnoreCase)
            m = r.Matches(_Text)
            For Each tMatch As Match In m
                For Each g As Group In tMatch.Groups
                    For Each c As Capture In g.Captures
                        If (c.Value.Length <> 0 And c.Value <> tMatch.Value) Then _
                            AddTable(c.Value.Trim)
                    Next
                Next
            Next
            Return (True)
        Catch e As Exception
            ' No value is returned on this path, so the caller receives False, the same as for
            ' empty text.
            ExceptionManagement.ExceptionManager.Publish(e)
        End Try
    End Function

End Class
