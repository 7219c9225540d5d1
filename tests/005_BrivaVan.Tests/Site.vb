Imports System.Collections
Imports System.Data
Imports System.IO
Imports System.Reflection
Imports System.Runtime.Serialization
Imports System.Security.Principal
Imports System.Text
Imports System.Web
Imports System.Web.UI.WebControls
Imports ALSARO.WebControls.Navigation

' What the site's pages hand the widget builders: page helpers for a request to this machine,
' the 002 menu control, and the widget rows as the cache holds them.
Friend Module Site

    Private Const Flags As BindingFlags = BindingFlags.Instance Or BindingFlags.NonPublic Or BindingFlags.Public

    ' The data classes, the page helpers and the menu control validate their licence in every
    ' constructor; the tests start behind those checks: the object is made without its
    ' constructor, and the constructor's own lines after the check are set here.
    Function BehindLicenceCheck(Of T)(ByVal ParamArray fieldValues() As Object) As T
        Dim obj As Object = FormatterServices.GetUninitializedObject(GetType(T))
        For i As Integer = 0 To fieldValues.Length - 1 Step 2
            GetType(T).GetField(CStr(fieldValues(i)), Flags).SetValue(obj, fieldValues(i + 1))
        Next
        Return CType(obj, T)
    End Function

    Function NewPageUtilities() As beldaVan.Support.Utilities
        Dim request As New HttpRequest("default.aspx", "http://127.0.0.1/default.aspx", "")
        Dim context As New HttpContext(request, New HttpResponse(New StringWriter))
        context.User = New GenericPrincipal(New GenericIdentity(""), New String() {})
        HttpContext.Current = context
        context.Items("Common.ImageURL") = "images/"
        context.Items("System.CurrentRoot") = "/"
        Dim utils As beldaVan.Support.Utilities = BehindLicenceCheck(Of beldaVan.Support.Utilities)()
        utils.Context = context
        utils.Request = request
        utils.Application = CType(Activator.CreateInstance(GetType(HttpApplicationState), True), HttpApplicationState)
        Return utils
    End Function

    Function NewMenu(ByVal id As String) As ASPnetMenu
        Dim menu As ASPnetMenu = BehindLicenceCheck(Of ASPnetMenu)("ImageList", New ArrayList, "KeyboardShortcuts", New StringBuilder, _
                                                                     "Properties", New Hashtable, "bestMatchQueryParamsMatched", -1)
        GetType(WebControl).GetConstructor(Flags, Nothing, New Type() {GetType(String)}, Nothing).Invoke(menu, New Object() {"div"})
        menu.Groups = New MenuGroups(menu)
        menu.ID = id
        Return menu
    End Function

    ' Rows written from fresh transport objects hold DBNull where a text field was never set;
    ' the database gives empty text there.
    Function AsStored(ByVal ds As DataSet) As DataSet
        For Each table As DataTable In ds.Tables
            For Each row As DataRow In table.Rows
                For Each column As DataColumn In table.Columns
                    If column.DataType Is GetType(String) AndAlso row.IsNull(column) Then row(column) = ""
                Next
            Next
        Next
        Return ds
    End Function

    Function Labels(ByVal group As MenuGroup) As String()
        Dim result As New ArrayList
        For i As Integer = 0 To group.Items.Count - 1
            result.Add(group.Items(i).Label)
        Next
        Return CType(result.ToArray(GetType(String)), String())
    End Function

End Module
