' Stand-in for Microsoft.Practices.EnterpriseLibrary.Caching.Expirations (AbsoluteTime, SlidingTime, FileDependency,
' ExtendedFormatTime), written from their callers: each tells the cache when its item has expired.
Imports System.IO

Namespace Global.Microsoft.Practices.EnterpriseLibrary.Caching.Expirations

    ''' <summary>Expires at a fixed moment.</summary>
    <Serializable()> Public Class AbsoluteTime
        Implements ICacheItemExpiration

        Private ReadOnly _expires As DateTime

        Public Sub New(ByVal absoluteTime As DateTime)
            _expires = absoluteTime.ToUniversalTime()
        End Sub

        Public Sub New(ByVal timeFromNow As TimeSpan)
            _expires = DateTime.UtcNow.Add(timeFromNow)
        End Sub

        Public Function HasExpired() As Boolean Implements ICacheItemExpiration.HasExpired
            Return DateTime.UtcNow >= _expires
        End Function

        Public Sub Notify() Implements ICacheItemExpiration.Notify
        End Sub
    End Class

    ''' <summary>Expires when the item has not been read for the given time.</summary>
    <Serializable()> Public Class SlidingTime
        Implements ICacheItemExpiration

        Private ReadOnly _span As TimeSpan
        Private _lastUsed As DateTime = DateTime.UtcNow

        Public Sub New(ByVal slidingExpiration As TimeSpan)
            _span = slidingExpiration
        End Sub

        Public Function HasExpired() As Boolean Implements ICacheItemExpiration.HasExpired
            Return DateTime.UtcNow - _lastUsed >= _span
        End Function

        Public Sub Notify() Implements ICacheItemExpiration.Notify
            _lastUsed = DateTime.UtcNow
        End Sub
    End Class

    ''' <summary>Expires when the file changes or disappears.</summary>
    <Serializable()> Public Class FileDependency
        Implements ICacheItemExpiration

        Private ReadOnly _fileName As String
        Private ReadOnly _lastWrite As DateTime

        Public Sub New(ByVal fullFileName As String)
            If Not File.Exists(fullFileName) Then Throw New FileNotFoundException("The file of a cache dependency must exist.", fullFileName)
            _fileName = Path.GetFullPath(fullFileName)
            _lastWrite = File.GetLastWriteTimeUtc(_fileName)
        End Sub

        Public Function HasExpired() As Boolean Implements ICacheItemExpiration.HasExpired
            Return Not File.Exists(_fileName) OrElse File.GetLastWriteTimeUtc(_fileName) <> _lastWrite
        End Function

        Public Sub Notify() Implements ICacheItemExpiration.Notify
        End Sub
    End Class

    ''' <summary>
    ''' Expires at the next moment that a schedule "minute hour day-of-month month day-of-week" names; each field is *
    ''' or a comma list of numbers (day of week 0 = Sunday). For example "0 * * * *" expires at the next full hour.
    ''' </summary>
    <Serializable()> Public Class ExtendedFormatTime
        Implements ICacheItemExpiration

        Private ReadOnly _fields()() As Integer
        Private ReadOnly _expires As DateTime

        Public Sub New(ByVal timeFormat As String)
            Dim parts() As String = timeFormat.Trim().Split(New Char() {" "c, ControlChars.Tab}, StringSplitOptions.RemoveEmptyEntries)
            If parts.Length <> 5 Then Throw New ArgumentException("An extended format has five fields: minute hour day month weekday.", "timeFormat")
            ReDim _fields(4)
            For i As Integer = 0 To 4
                If parts(i) = "*" Then
                    _fields(i) = Nothing
                Else
                    _fields(i) = Array.ConvertAll(parts(i).Split(","c), Function(s) Integer.Parse(s))
                End If
            Next
            _expires = NextMatch(DateTime.Now)
        End Sub

        Private Function Matches(ByVal t As DateTime) As Boolean
            Dim values() As Integer = {t.Minute, t.Hour, t.Day, t.Month, CInt(t.DayOfWeek)}
            For i As Integer = 0 To 4
                If Not _fields(i) Is Nothing AndAlso Array.IndexOf(_fields(i), values(i)) < 0 Then Return False
            Next
            Return True
        End Function

        ''' <summary>The first whole minute after start that the schedule names (searched up to four years ahead).</summary>
        Private Function NextMatch(ByVal start As DateTime) As DateTime
            Dim t As New DateTime(start.Year, start.Month, start.Day, start.Hour, start.Minute, 0, start.Kind)
            t = t.AddMinutes(1)
            Dim limit As DateTime = t.AddYears(4)
            While t < limit
                If Matches(t) Then Return t
                t = t.AddMinutes(1)
            End While
            Return DateTime.MaxValue
        End Function

        Public Function HasExpired() As Boolean Implements ICacheItemExpiration.HasExpired
            Return DateTime.Now >= _expires
        End Function

        Public Sub Notify() Implements ICacheItemExpiration.Notify
        End Sub
    End Class

End Namespace
