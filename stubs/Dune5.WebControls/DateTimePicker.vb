' Stand-in for Dune5 DateTimePicker: day, month and year lists for one date.
Imports System.Globalization
Imports System.Web.UI
Imports System.Web.UI.WebControls

Namespace Dune5.WebControls

    ''' <summary>
    ''' Renders a day list, a month list and a year list holding Value. The year list starts
    ''' YearLowerBound years from this year (a negative number reaches back) and runs to ten years
    ''' ahead. The posted choice comes back in Value.
    ''' </summary>
    Public Class DateTimePicker
        Inherits WebControl
        Implements IPostBackDataHandler

        Public Property Value() As DateTime
            Get
                Return CDate(If(ViewState("Value"), DateTime.Today))
            End Get
            Set(ByVal v As DateTime)
                ViewState("Value") = v
            End Set
        End Property

        Public Property YearLowerBound() As Integer
            Get
                Return CInt(If(ViewState("YearLowerBound"), -10))
            End Get
            Set(ByVal v As Integer)
                ViewState("YearLowerBound") = v
            End Set
        End Property

        Protected Overrides Sub OnPreRender(ByVal e As EventArgs)
            MyBase.OnPreRender(e)
            If Page IsNot Nothing Then Page.RegisterRequiresPostBack(Me)
        End Sub

        Public Function LoadPostData(ByVal postDataKey As String, ByVal values As System.Collections.Specialized.NameValueCollection) As Boolean Implements IPostBackDataHandler.LoadPostData
            Dim d As Integer, m As Integer, y As Integer
            If Not (Integer.TryParse(values(UniqueID & "$d"), d) AndAlso Integer.TryParse(values(UniqueID & "$m"), m) AndAlso Integer.TryParse(values(UniqueID & "$y"), y)) Then Return False
            If m < 1 OrElse m > 12 OrElse y < 1 OrElse y > 9999 Then Return False
            Dim posted As New DateTime(y, m, Math.Min(Math.Max(d, 1), DateTime.DaysInMonth(y, m)), Value.Hour, Value.Minute, Value.Second)
            If posted = Value Then Return False
            Value = posted
            Return True
        End Function

        Public Sub RaisePostDataChangedEvent() Implements IPostBackDataHandler.RaisePostDataChangedEvent
        End Sub

        Private Sub RenderList(ByVal writer As HtmlTextWriter, ByVal suffix As String, ByVal first As Integer, ByVal last As Integer, ByVal selected As Integer, ByVal names As String())
            writer.AddAttribute(HtmlTextWriterAttribute.Name, UniqueID & "$" & suffix)
            If Not Enabled Then writer.AddAttribute(HtmlTextWriterAttribute.Disabled, "disabled")
            writer.RenderBeginTag(HtmlTextWriterTag.Select)
            For i As Integer = first To last
                writer.AddAttribute(HtmlTextWriterAttribute.Value, i.ToString(CultureInfo.InvariantCulture))
                If i = selected Then writer.AddAttribute(HtmlTextWriterAttribute.Selected, "selected")
                writer.RenderBeginTag(HtmlTextWriterTag.Option)
                writer.WriteEncodedText(If(names Is Nothing, i.ToString(CultureInfo.InvariantCulture), names(i - 1)))
                writer.RenderEndTag()
            Next
            writer.RenderEndTag()
        End Sub

        Protected Overrides Sub RenderContents(ByVal writer As HtmlTextWriter)
            Dim v As DateTime = Value
            Dim firstYear As Integer = Math.Min(DateTime.Today.Year + YearLowerBound, v.Year)
            Dim lastYear As Integer = Math.Max(DateTime.Today.Year + 10, v.Year)
            RenderList(writer, "d", 1, 31, v.Day, Nothing)
            RenderList(writer, "m", 1, 12, v.Month, CultureInfo.CurrentCulture.DateTimeFormat.AbbreviatedMonthNames)
            RenderList(writer, "y", firstYear, lastYear, v.Year, Nothing)
        End Sub
    End Class

End Namespace
