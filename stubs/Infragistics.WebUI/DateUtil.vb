' Stand-in for Infragistics.Shared.DateUtil: a date as the parts the suite's client scripts read.
Imports System.Globalization

Namespace Infragistics.Shared
    Public NotInheritable Class DateUtil
        Private Sub New()
        End Sub

        ''' <summary>Year, month (1-12), day, hour, minute, second and millisecond, as invariant text.</summary>
        Public Shared Function ConvertDateToStringArray(ByVal value As DateTime) As String()
            Dim parts As Integer() = {value.Year, value.Month, value.Day, value.Hour, value.Minute, value.Second, value.Millisecond}
            Dim result(parts.Length - 1) As String
            For i As Integer = 0 To parts.Length - 1
                result(i) = parts(i).ToString(CultureInfo.InvariantCulture)
            Next
            Return result
        End Function
    End Class
End Namespace
