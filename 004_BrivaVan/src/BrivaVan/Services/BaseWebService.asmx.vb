' Exposes CalendarBar and CalendarSeries records as SOAP web methods that add, update, save one
' record or an array, delete, copy, flip release, and fetch records as a DataSet or as transport
' objects. Every method follows one pattern: check the inherited Authenticater, call SetConnection
' to build the Hub from the request's connection string, pass the arguments unchanged to
' objHub.CalendarBar, and return its result. Failures inside that block reach clients as SOAP
' server faults carrying only the exception message. A failed Authenticater check raises no fault
' and returns the result type's default value. Option Strict Off allows implicit narrowing
' conversions and late binding anywhere in the file.
Option Strict Off
Imports System
Imports System.ComponentModel
Imports System.Data
Imports System.Data.SqlClient
Imports System.Diagnostics
Imports System.Web
Imports System.Web.Services
Imports System.Web.Services.Protocols
Imports System.EnterpriseServices
Imports BrivaVan.Tools, BrivaVan.Data
Imports beldaVan.Support

Namespace BrivaVan.Services
''' <summary>
''' The namespace URI qualifies the elements of this service's SOAP messages and WSDL. Client
''' proxies generated against it match only while it stays the same, so changing it breaks existing
''' callers even if no method changes.
''' </summary>
<WebService(Namespace:="http://tempuri.org/Services/CalendarBar")> _
Public Class CalendarBar
    Inherits beldaVan.Services.BaseClass

#Region " Web Services Designer Generated Code "

    ''' <summary>
    ''' ASP.NET creates a new instance of a web service class for each request. The constructor and
    ''' InitializeComponent therefore run on every call, and objHub starts as Nothing each time.
    ''' </summary>
    Public Sub New()
        MyBase.New()

        'This call is required by the Web Services Designer.
        InitializeComponent()
    End Sub

    'This call is required by the Web Services Designer.
    <System.Diagnostics.DebuggerStepThrough()> Private Sub InitializeComponent()
        components = New System.ComponentModel.Container()
    End Sub

    'Required by the Web Services Designer
    Private components As System.ComponentModel.IContainer

    'NOTE: The following procedure is required by the Web Services Designer
    'It can be modified using the Web Services Designer.  
    'Do not modify it using the code editor.
    Protected Overloads Overrides Sub Dispose(ByVal disposing As Boolean)
        'CODEGEN: This procedure is required by the Web Services Designer
        'Do not modify it using the code editor.
        If disposing Then
            ' components is assigned in InitializeComponent. The check keeps Dispose from throwing
            ' if that assignment never happened.
            If Not (components Is Nothing) Then
                components.Dispose()
            End If
        End If
        ' Base disposal runs whether or not disposing is True, and only after this class has
        ' released its own container.
        MyBase.Dispose(disposing)
    End Sub

    ''' <summary>
    ''' The data-access entry point for the current request. SetConnection sets it lazily, and every
    ''' web method here reaches it through its CalendarBar member, for the CalendarSeries operations
    ''' as well. Because the service instance lives for one request, no Hub is shared between calls.
    ''' </summary>
    Private objHub As BrivaVan.Data.Hub

    'Controller level that will not survive past the current service call
    Private Sub SetConnection()
        'set objects here if not set
        If objHub Is Nothing Then
            ' The connection string comes from the per-request Context.Items bag, so something
            ' earlier in the request must have stored it under the key "connectionString". The
            ' Nothing check lets repeated SetConnection calls on one instance reuse the first Hub.
            objHub = New BrivaVan.Data.Hub(CStr(Me.Context.Items("connectionString")))
        End If
    End Sub

#End Region

#Region "CalendarBar"

    ''' <summary>Delete a CalendarBar</summary>
    ''' <param name="IDCalendarBar">IDCalendarBar</param>
    <WebMethod(Description:="Delete a CalendarBar")> _
    Public Function DeleteCalendarBar(ByVal IDCalendarBar As Integer) As Boolean

        ' Stays at its default of False when Authenticater fails. An unauthenticated delete
        ' therefore returns False with no fault, the same value a delete reported as unsuccessful
        ' by the hub would return.
        Dim voReturn As Boolean

        ' Only the Boolean result of the base-class Authenticater is used. When it is False, the
        ' Try block is skipped entirely, so no Hub is built and no database work is attempted.
        If Me.Authenticater() Then
            Try
                ' Must come before the hub call, because objHub is Nothing until SetConnection
                ' runs. Placing it inside the Try means a failure while building the Hub is also
                ' turned into a SOAP fault.
                Me.SetConnection()

               
                ' IDCalendarBar is not checked here. Any value, including zero or a negative
                ' number, goes to the hub, and its Boolean answer is returned as is.
                voReturn = objHub.CalendarBar.DeleteCalendarBar(IDCalendarBar)
            Catch ex As System.Exception
                ' Only ex.Message reaches the client; the stack trace and any inner exceptions
                ' stay on the server. ServerFaultCode marks the fault as arising on the server
                ' side rather than from a malformed request.
                Throw New System.Web.Services.Protocols.SoapException(ex.Message, System.Web.Services.Protocols.SoapException.ServerFaultCode)
            End Try
        Else

        End If

        ' Reached after a successful hub call and after a failed authentication. The exception
        ' path leaves through the Throw and never gets here.
        Return voReturn

    End Function
    
    
    

    ''' <summary>Add a CalendarBar</summary>
    ''' <param name="CreatedByUsersID">CreatedByUsersID</param>
    ''' <param name="CreatedDate">CreatedDate</param>
    ''' <param name="iName">iName</param>
    ''' <param name="Title">Title</param>
    ''' <param name="PortalID">PortalID</param>
    ''' <param name="CalendarTypeID">CalendarTypeID</param>
    ''' <param name="ShowTitle">ShowTitle</param>
    ''' <param name="startDate">startDate</param>
    ''' <param name="endDate">endDate</param>
    ''' <param name="dayOfWeek">dayOfWeek</param>
    ''' <param name="cGridLines">cGridLines</param>
    ''' <param name="cVisibleDay">cVisibleDay</param>
    ''' <param name="cNextPrev">cNextPrev</param>
    ''' <param name="cTitle">cTitle</param>
    ''' <param name="cPreset">cPreset</param>
    ''' <param name="DisplayTitle">DisplayTitle</param>
    ''' <param name="DisplayFooter">DisplayFooter</param>
    ''' <param name="DisplayNextPrev">DisplayNextPrev</param>
    ''' <param name="DisplayMonth">DisplayMonth</param>
    ''' <param name="DisplayYear">DisplayYear</param>
    ''' <param name="WeekendDayStyle">WeekendDayStyle</param>
    ''' <param name="DayStyle">DayStyle</param>
    ''' <param name="OtherMonthDayStyle">OtherMonthDayStyle</param>
    ''' <param name="TitleStyle">TitleStyle</param>
    ''' <param name="FooterStyle">FooterStyle</param>
    ''' <param name="TodayDayStyle">TodayDayStyle</param>
    ''' <param name="SelectedDayStyle">SelectedDayStyle</param>
    ''' <param name="NextPrevStyle">NextPrevStyle</param>
    ''' <param name="DayHeaderStyle">DayHeaderStyle</param>
    ''' <param name="DropDownStyle">DropDownStyle</param>
    ''' <param name="AppendVars">AppendVars</param>
    ''' <param name="LinkURL">LinkURL</param>
    ''' <param name="LinkInternal">LinkInternal</param>
    ''' <param name="LinktabID">LinktabID</param>
    ''' <param name="LinkElementsID">LinkElementsID</param>
    ''' <param name="LinkPortalID">LinkPortalID</param>
    ''' <param name="Release">Release</param>
    <WebMethod(Description:="Add a CalendarBar")> _
    Public Function AddCalendarBar(ByVal CreatedByUsersID As Integer, ByVal CreatedDate As Date, ByVal iName As String, ByVal Title As String, ByVal PortalID As Integer, ByVal CalendarTypeID As Integer, ByVal ShowTitle As Integer, ByVal startDate As Date, ByVal endDate As Date, ByVal dayOfWeek As Integer, ByVal cGridLines As Integer, ByVal cVisibleDay As Integer, ByVal cNextPrev As Integer, ByVal cTitle As Integer, ByVal cPreset As Integer, ByVal DisplayTitle As Boolean, ByVal DisplayFooter As Boolean, ByVal DisplayNextPrev As Boolean, ByVal DisplayMonth As Boolean, ByVal DisplayYear As Boolean, ByVal WeekendDayStyle As String, ByVal DayStyle As String, ByVal OtherMonthDayStyle As String, ByVal TitleStyle As String, ByVal FooterStyle As String, ByVal TodayDayStyle As String, ByVal SelectedDayStyle As String, ByVal NextPrevStyle As String, ByVal DayHeaderStyle As String, ByVal DropDownStyle As String, ByVal AppendVars As String, ByVal LinkURL As String, ByVal LinkInternal As Boolean, ByVal LinktabID As Integer, ByVal LinkElementsID As Integer, ByVal LinkPortalID As Integer, ByVal Release As Integer) As Integer

        ' Integer defaults to 0, which is what an unauthenticated caller receives in place of the
        ' hub's result.
        Dim voReturn As Integer

        If Me.Authenticater() Then
            Try
                Me.SetConnection()

               
                ' Thirty-seven arguments are forwarded by position. Many share the Integer, String
                ' or Boolean type, so reordering them here or in the hub's signature would still
                ' compile and store values in the wrong fields. The Integer result is whatever the
                ' hub returns.
                voReturn = objHub.CalendarBar.AddCalendarBar(CreatedByUsersID, CreatedDate, iName, Title, PortalID, CalendarTypeID, ShowTitle, startDate, endDate, dayOfWeek, cGridLines, cVisibleDay, cNextPrev, cTitle, cPreset, DisplayTitle, DisplayFooter, DisplayNextPrev, DisplayMonth, DisplayYear, WeekendDayStyle, DayStyle, OtherMonthDayStyle, TitleStyle, FooterStyle, TodayDayStyle, SelectedDayStyle, NextPrevStyle, DayHeaderStyle, DropDownStyle, AppendVars, LinkURL, LinkInternal, LinktabID, LinkElementsID, LinkPortalID, Release)
            Catch ex As System.Exception
                ' Same mapping as the other methods: message text only, under the server fault
                ' code.
                Throw New System.Web.Services.Protocols.SoapException(ex.Message, System.Web.Services.Protocols.SoapException.ServerFaultCode)
            End Try
        Else

        End If

        Return voReturn

    End Function
    
    
    

    ''' <summary>Save a collection of CalendarBars</summary>
    ''' <param name="objCalendarBar">Updated CalendarBar</param>
    <WebMethod(Description:="Save a collection of CalendarBars")> _
    Public Function SaveAllCalendarBar(ByRef objCalendarBar As BrivaVan.Transport.CalendarBar()) As Integer

        ' The caller gets back both this Integer and, because the parameter is ByRef, the array
        ' itself.
        Dim voReturn As Integer

        If Me.Authenticater() Then
            Try
                Me.SetConnection()

               
                ' objCalendarBar is ByRef, so ASMX serializes it back into the response after the
                ' call. Changes the hub makes to the elements, or a different array it assigns to
                ' the parameter, reach the client. When authentication fails, the array goes back
                ' as it was received.
                voReturn = objHub.CalendarBar.SaveAllCalendarBar(objCalendarBar)
            Catch ex As System.Exception
                Throw New System.Web.Services.Protocols.SoapException(ex.Message, System.Web.Services.Protocols.SoapException.ServerFaultCode)
            End Try
        Else

        End If

        Return voReturn

    End Function

    ''' <summary>Save a CalendarBar</summary>
    ''' <param name="objCalendarBar">Updated CalendarBar</param>
    <WebMethod(Description:="Save a CalendarBar")> _
    Public Function SaveCalendarBar(ByRef objCalendarBar As BrivaVan.Transport.CalendarBar) As Integer

        Dim voReturn As Integer

        If Me.Authenticater() Then
            Try
                Me.SetConnection()

                
                ' Single-object counterpart of SaveAllCalendarBar. The ByRef object is also
                ' written back to the response, so the client sees whatever state the hub leaves
                ' on it. A null object sent by the client is passed to the hub unchanged.
                voReturn = objHub.CalendarBar.SaveCalendarBar(objCalendarBar)
            Catch ex As System.Exception
                Throw New System.Web.Services.Protocols.SoapException(ex.Message, System.Web.Services.Protocols.SoapException.ServerFaultCode)
            End Try
        Else

        End If

        Return voReturn

    End Function

    ''' <summary>Update a CalendarBar</summary>
    ''' <param name="IDCalendarBar">IDCalendarBar</param>
    ''' <param name="CreatedByUsersID">CreatedByUsersID</param>
    ''' <param name="CreatedDate">CreatedDate</param>
    ''' <param name="iName">iName</param>
    ''' <param name="Title">Title</param>
    ''' <param name="PortalID">PortalID</param>
    ''' <param name="CalendarTypeID">CalendarTypeID</param>
    ''' <param name="ShowTitle">ShowTitle</param>
    ''' <param name="startDate">startDate</param>
    ''' <param name="endDate">endDate</param>
    ''' <param name="dayOfWeek">dayOfWeek</param>
    ''' <param name="cGridLines">cGridLines</param>
    ''' <param name="cVisibleDay">cVisibleDay</param>
    ''' <param name="cNextPrev">cNextPrev</param>
    ''' <param name="cTitle">cTitle</param>
    ''' <param name="cPreset">cPreset</param>
    ''' <param name="DisplayTitle">DisplayTitle</param>
    ''' <param name="DisplayFooter">DisplayFooter</param>
    ''' <param name="DisplayNextPrev">DisplayNextPrev</param>
    ''' <param name="DisplayMonth">DisplayMonth</param>
    ''' <param name="DisplayYear">DisplayYear</param>
    ''' <param name="WeekendDayStyle">WeekendDayStyle</param>
    ''' <param name="DayStyle">DayStyle</param>
    ''' <param name="OtherMonthDayStyle">OtherMonthDayStyle</param>
    ''' <param name="TitleStyle">TitleStyle</param>
    ''' <param name="FooterStyle">FooterStyle</param>
    ''' <param name="TodayDayStyle">TodayDayStyle</param>
    ''' <param name="SelectedDayStyle">SelectedDayStyle</param>
    ''' <param name="NextPrevStyle">NextPrevStyle</param>
    ''' <param name="DayHeaderStyle">DayHeaderStyle</param>
    ''' <param name="DropDownStyle">DropDownStyle</param>
    ''' <param name="AppendVars">AppendVars</param>
    ''' <param name="LinkURL">LinkURL</param>
    ''' <param name="LinkInternal">LinkInternal</param>
    ''' <param name="LinktabID">LinktabID</param>
    ''' <param name="LinkElementsID">LinkElementsID</param>
    ''' <param name="LinkPortalID">LinkPortalID</param>
    ''' <param name="Release">Release</param>
    <WebMethod(Description:="Update a CalendarBar")> _
    Public Function UpdateCalendarBar(ByVal IDCalendarBar As Integer, ByVal CreatedByUsersID As Integer,
        ByVal CreatedDate As Date, ByVal iName As String, ByVal Title As String, ByVal PortalID As Integer,
        ByVal CalendarTypeID As Integer, ByVal ShowTitle As Integer, ByVal startDate As Date, ByVal endDate As Date,
        ByVal dayOfWeek As Integer, ByVal cGridLines As Integer, ByVal cVisibleDay As Integer,
        ByVal cNextPrev As Integer, ByVal cTitle As Integer, ByVal cPreset As Integer, ByVal DisplayTitle As Boolean,
        ByVal DisplayFooter As Boolean, ByVal DisplayNextPrev As Boolean, ByVal DisplayMonth As Boolean,
        ByVal DisplayYear As Boolean, ByVal WeekendDayStyle As String, ByVal DayStyle As String,
        ByVal OtherMonthDayStyle As String, ByVal TitleStyle As String, ByVal FooterStyle As String,
        ByVal TodayDayStyle As String, ByVal SelectedDayStyle As String, ByVal NextPrevStyle As String,
        ByVal DayHeaderStyle As String, ByVal DropDownStyle As String, ByVal AppendVars As String,
        ByVal LinkURL As String, ByVal LinkInternal As Boolean, ByVal LinktabID As Integer,
        ByVal LinkElementsID As Integer, ByVal LinkPortalID As Integer, ByVal Release As Integer) As Boolean

        ' False on failed authentication, the same as an update the hub reports as unsuccessful.
        Dim voReturn As Boolean

        If Me.Authenticater() Then
            Try
                Me.SetConnection()

                ' The arguments follow AddCalendarBar's order with IDCalendarBar added at the
                ' front. The lines without a trailing underscore rely on implicit line
                ' continuation after a comma. When a field is added, keep this list aligned with
                ' the Add call and with the hub's signature, since every value is matched only by
                ' position.
                voReturn = objHub.CalendarBar.UpdateCalendarBar(IDCalendarBar, CreatedByUsersID, CreatedDate, iName, _
                    Title, PortalID, CalendarTypeID, ShowTitle, startDate, endDate, dayOfWeek, cGridLines, cVisibleDay, _
                    cNextPrev, cTitle, cPreset, DisplayTitle, DisplayFooter, DisplayNextPrev, DisplayMonth, DisplayYear,
                    WeekendDayStyle, DayStyle, OtherMonthDayStyle, TitleStyle, FooterStyle, TodayDayStyle,
                    SelectedDayStyle, NextPrevStyle, DayHeaderStyle, DropDownStyle, AppendVars, LinkURL, LinkInternal, _
                    LinktabID, LinkElementsID, LinkPortalID, Release)
            Catch ex As System.Exception
                Throw New System.Web.Services.Protocols.SoapException(ex.Message, System.Web.Services.Protocols.SoapException.ServerFaultCode)
            End Try
        Else

        End If

        Return voReturn

    End Function
    
    

    ''' <summary>Flip status for a CalendarBar</summary>
    ''' <param name="IDCalendarBar">IDCalendarBar</param>
    <WebMethod(Description:="Flip status for a CalendarBar")> _
    Public Function FlipCalendarBarRelease(ByVal IDCalendarBar As Integer) As Integer

        ' Default 0 when authentication fails. A caller cannot tell that case apart from a hub
        ' result of 0 by the value alone.
        Dim voReturn As Integer

        If Me.Authenticater() Then
            Try
                Me.SetConnection()

               
                ' Only the ID is sent. This class keeps no record state, so whatever the hub
                ' changes is driven entirely by IDCalendarBar.
                voReturn = objHub.CalendarBar.FlipCalendarBarRelease(IDCalendarBar)
            Catch ex As System.Exception
                Throw New System.Web.Services.Protocols.SoapException(ex.Message, System.Web.Services.Protocols.SoapException.ServerFaultCode)
            End Try
        Else

        End If

        Return voReturn

    End Function

    ''' <summary>Copy a CalendarBar</summary>
    ''' <param name="IDCalendarBar">IDCalendarBar</param>
    <WebMethod(Description:="Copy a CalendarBar")> _
    Public Function CopyCalendarBar(ByVal IDCalendarBar As Integer) As Integer

        ' Also defaults to 0 on failed authentication.
        Dim voReturn As Integer

        If Me.Authenticater() Then
            Try
                Me.SetConnection()

              
                ' Only the source ID is passed. The hub's Integer result is returned to the client
                ' without any interpretation here.
                voReturn = objHub.CalendarBar.CopyCalendarBar(IDCalendarBar)
            Catch ex As System.Exception
                Throw New System.Web.Services.Protocols.SoapException(ex.Message, System.Web.Services.Protocols.SoapException.ServerFaultCode)
            End Try
        Else

        End If

        Return voReturn

    End Function
    
    
    
    

    ''' <summary>Get a collection of CalendarBar as a dataset</summary>
    <WebMethod(Description:="Get a collection of CalendarBar as a dataset")> _
    Public Function GetCalendarBarDS() As System.Data.DataSet

        ' Nothing when authentication fails. It is serialized as an empty result rather than a
        ' fault.
        Dim voReturn As System.Data.DataSet

        If Me.Authenticater() Then
            Try
                Me.SetConnection()

                
                ' The fixed argument -1 is always passed, so callers of this web method cannot
                ' narrow the query. GetCalendarBarOBJ passes the same value, so both methods give
                ' the hub identical input and differ only in the shape of the result.
                voReturn = objHub.CalendarBar.GetCalendarBarDS(-1)
            Catch ex As System.Exception
                Throw New System.Web.Services.Protocols.SoapException(ex.Message, System.Web.Services.Protocols.SoapException.ServerFaultCode)
            End Try
        Else

        End If

        Return voReturn

    End Function

    ''' <summary>Get a collection of CalendarBar as a transport object array</summary>
    <WebMethod(Description:="Get a collection of CalendarBar as a transport object array")> _
    Public Function GetCalendarBarOBJ() As BrivaVan.Transport.CalendarBar()

        ' Nothing on failed authentication. Otherwise the array is serialized element by element
        ' as Transport.CalendarBar.
        Dim voReturn As BrivaVan.Transport.CalendarBar()

        If Me.Authenticater() Then
            Try
                Me.SetConnection()

              
                ' Uses the same -1 as the DataSet variant. The result here comes back as transport
                ' objects, which client proxies expose as typed classes instead of a generic
                ' DataSet.
                voReturn = objHub.CalendarBar.GetCalendarBarOBJ(-1)
            Catch ex As System.Exception
                Throw New System.Web.Services.Protocols.SoapException(ex.Message, System.Web.Services.Protocols.SoapException.ServerFaultCode)
            End Try
        Else

        End If

        Return voReturn

    End Function

    ''' <summary>Get a CalendarBar as a dataset</summary>
    ''' <param name="IDCalendarBar">IDCalendarBar</param>
    <WebMethod(Description:="Get a CalendarBar as a dataset")> _
    Public Function GetSingleCalendarBarDS(ByVal IDCalendarBar As Integer) As System.Data.DataSet

        Dim voReturn As System.Data.DataSet

        If Me.Authenticater() Then
            Try
                Me.SetConnection()


                ' The ID is passed as received. For an ID that does not exist, the client gets
                ' whatever the hub returns, whether that is an empty DataSet, Nothing or an error
                ' turned into a fault.
                voReturn = objHub.CalendarBar.GetSingleCalendarBarDS(IDCalendarBar)
            Catch ex As System.Exception
                Throw New System.Web.Services.Protocols.SoapException(ex.Message, System.Web.Services.Protocols.SoapException.ServerFaultCode)
            End Try
        Else

        End If

        Return voReturn

    End Function

    ''' <summary>Get a CalendarBar as a transport object</summary>
    ''' <param name="IDCalendarBar">IDCalendarBar</param>
    <WebMethod(Description:="Get a CalendarBar as a transport object")> _
    Public Function GetSingleCalendarBarOBJ(ByVal IDCalendarBar As Integer) As BrivaVan.Transport.CalendarBar

        Dim voReturn As BrivaVan.Transport.CalendarBar

        If Me.Authenticater() Then
            Try
                Me.SetConnection()


                ' Transport-object counterpart of GetSingleCalendarBarDS, taking the same ID and
                ' returning Nothing when authentication fails.
                voReturn = objHub.CalendarBar.GetSingleCalendarBarOBJ(IDCalendarBar)
            Catch ex As System.Exception
                Throw New System.Web.Services.Protocols.SoapException(ex.Message, System.Web.Services.Protocols.SoapException.ServerFaultCode)
            End Try
        Else

        End If

        Return voReturn

    End Function

#End Region

#Region "CalendarSeries"

    ''' <summary>Delete a CalendarSeries</summary>
    ''' <param name="IDCalendarSeries">IDCalendarSeries</param>
    <WebMethod(Description:="Delete a CalendarSeries")> _
    Public Function DeleteCalendarSeries(ByVal IDCalendarSeries As Integer) As Boolean

        ' False on failed authentication, as with DeleteCalendarBar.
        Dim voReturn As Boolean

        If Me.Authenticater() Then
            Try
                Me.SetConnection()


                ' Series operations go through the same objHub.CalendarBar member as the bar
                ' operations above. Changing that accessor affects both regions.
                voReturn = objHub.CalendarBar.DeleteCalendarSeries(IDCalendarSeries)
            Catch ex As System.Exception
                Throw New System.Web.Services.Protocols.SoapException(ex.Message, System.Web.Services.Protocols.SoapException.ServerFaultCode)
            End Try
        Else

        End If

        Return voReturn

    End Function





    ''' <summary>Add a CalendarSeries</summary>
    ''' <param name="CreatedByUsersID">CreatedByUsersID</param>
    ''' <param name="CreatedDate">CreatedDate</param>
    ''' <param name="CalendarBarID">CalendarBarID</param>
    ''' <param name="iName">iName</param>
    ''' <param name="CalendarType">CalendarType</param>
    ''' <param name="UserFilter">UserFilter</param>
    ''' <param name="numElements">numElements</param>
    ''' <param name="Filter">Filter</param>
    ''' <param name="ListType">ListType</param>
    ''' <param name="cssHighlight">cssHighlight</param>
    ''' <param name="AppendVars">AppendVars</param>
    ''' <param name="LinkURL">LinkURL</param>
    ''' <param name="LinkType">LinkType</param>
    ''' <param name="LinkItemID">LinkItemID</param>
    ''' <param name="LinkInternal">LinkInternal</param>
    ''' <param name="LinktabID">LinktabID</param>
    ''' <param name="LinkElementsID">LinkElementsID</param>
    ''' <param name="LinkPortalID">LinkPortalID</param>
    ''' <param name="ShowIcon">ShowIcon</param>
    ''' <param name="DefaultIcon">DefaultIcon</param>
    ''' <param name="Release">Release</param>
    <WebMethod(Description:="Add a CalendarSeries")> _
    Public Function AddCalendarSeries(ByVal CreatedByUsersID As Integer, ByVal CreatedDate As Date, ByVal CalendarBarID As Integer, ByVal iName As String, ByVal CalendarType As Integer, ByVal UserFilter As Integer, ByVal numElements As Integer, ByVal Filter As Integer, ByVal ListType As Integer, ByVal cssHighlight As String, ByVal AppendVars As String, ByVal LinkURL As String, ByVal LinkType As Integer, ByVal LinkItemID As Integer, ByVal LinkInternal As Boolean, ByVal LinktabID As Integer, ByVal LinkElementsID As Integer, ByVal LinkPortalID As Integer, ByVal ShowIcon As Integer, ByVal DefaultIcon As String, ByVal Release As Integer, ByVal CalendarStyle As Integer, ByVal DateField As String, ByVal CalColor As String) As Integer

        ' 0 is returned when authentication fails.
        Dim voReturn As Integer

        If Me.Authenticater() Then
            Try
                Me.SetConnection()


                ' Twenty-four arguments are forwarded by position, with CalendarStyle, DateField
                ' and CalColor placed after Release to match the hub call. Mixed Integer and
                ' String parameters make a silent swap easy, so add new fields at the same
                ' position in the signature and in this call.
                voReturn = objHub.CalendarBar.AddCalendarSeries(CreatedByUsersID, CreatedDate, CalendarBarID, iName, CalendarType, UserFilter, numElements, Filter, ListType, cssHighlight, AppendVars, LinkURL, LinkType, LinkItemID, LinkInternal, LinktabID, LinkElementsID, LinkPortalID, ShowIcon, DefaultIcon, Release, CalendarStyle, DateField, CalColor)
            Catch ex As System.Exception
                Throw New System.Web.Services.Protocols.SoapException(ex.Message, System.Web.Services.Protocols.SoapException.ServerFaultCode)
            End Try
        Else

        End If

        Return voReturn

    End Function





    ''' <summary>Save a collection of CalendarSeriess</summary>
    ''' <param name="objCalendarSeries">Updated CalendarSeries</param>
    <WebMethod(Description:="Save a collection of CalendarSeriess")> _
    Public Function SaveAllCalendarSeries(ByRef objCalendarSeries As BrivaVan.Transport.CalendarSeries()) As Integer

        ' Both this Integer and the ByRef array go back to the caller.
        Dim voReturn As Integer

        If Me.Authenticater() Then
            Try
                Me.SetConnection()


                ' As with SaveAllCalendarBar, the array is ByRef and is serialized back after the
                ' hub has processed it, so edits the hub makes to the series objects reach the
                ' client.
                voReturn = objHub.CalendarBar.SaveAllCalendarSeries(objCalendarSeries)
            Catch ex As System.Exception
                Throw New System.Web.Services.Protocols.SoapException(ex.Message, System.Web.Services.Protocols.SoapException.ServerFaultCode)
            End Try
        Else

        End If

        Return voReturn

    End Function

    ''' <summary>Save a CalendarSeries</summary>
    ''' <param name="objCalendarSeries">Updated CalendarSeries</param>
    <WebMethod(Description:="Save a CalendarSeries")> _
    Public Function SaveCalendarSeries(ByRef objCalendarSeries As BrivaVan.Transport.CalendarSeries) As Integer

        Dim voReturn As Integer

        If Me.Authenticater() Then
            Try
                Me.SetConnection()


                ' The single series object is returned to the client in its post-call state along
                ' with the Integer result.
                voReturn = objHub.CalendarBar.SaveCalendarSeries(objCalendarSeries)
            Catch ex As System.Exception
                Throw New System.Web.Services.Protocols.SoapException(ex.Message, System.Web.Services.Protocols.SoapException.ServerFaultCode)
            End Try
        Else

        End If

        Return voReturn

    End Function

    ''' <summary>Update a CalendarSeries</summary>
    ''' <param name="IDCalendarSeries">IDCalendarSeries</param>
    ''' <param name="CreatedByUsersID">CreatedByUsersID</param>
    ''' <param name="CreatedDate">CreatedDate</param>
    ''' <param name="CalendarBarID">CalendarBarID</param>
    ''' <param name="iName">iName</param>
    ''' <param name="CalendarType">CalendarType</param>
    ''' <param name="UserFilter">UserFilter</param>
    ''' <param name="numElements">numElements</param>
    ''' <param name="Filter">Filter</param>
    ''' <param name="ListType">ListType</param>
    ''' <param name="cssHighlight">cssHighlight</param>
    ''' <param name="AppendVars">AppendVars</param>
    ''' <param name="LinkURL">LinkURL</param>
    ''' <param name="LinkType">LinkType</param>
    ''' <param name="LinkItemID">LinkItemID</param>
    ''' <param name="LinkInternal">LinkInternal</param>
    ''' <param name="LinktabID">LinktabID</param>
    ''' <param name="LinkElementsID">LinkElementsID</param>
    ''' <param name="LinkPortalID">LinkPortalID</param>
    ''' <param name="ShowIcon">ShowIcon</param>
    ''' <param name="DefaultIcon">DefaultIcon</param>
    ''' <param name="Release">Release</param>
    <WebMethod(Description:="Update a CalendarSeries")> _
    Public Function UpdateCalendarSeries(ByVal IDCalendarSeries As Integer, ByVal CreatedByUsersID As Integer, ByVal CreatedDate As Date, ByVal CalendarBarID As Integer, ByVal iName As String, ByVal CalendarType As Integer, ByVal UserFilter As Integer, ByVal numElements As Integer, ByVal Filter As Integer, ByVal ListType As Integer, ByVal cssHighlight As String, ByVal AppendVars As String, ByVal LinkURL As String, ByVal LinkType As Integer, ByVal LinkItemID As Integer, ByVal LinkInternal As Boolean, ByVal LinktabID As Integer, ByVal LinkElementsID As Integer, ByVal LinkPortalID As Integer, ByVal ShowIcon As Integer, ByVal DefaultIcon As String, ByVal Release As Integer, ByVal CalendarStyle As Integer, ByVal DateField As String, ByVal CalColor As String) As Boolean

        ' False on failed authentication.
        Dim voReturn As Boolean

        If Me.Authenticater() Then
            Try
                Me.SetConnection()


                ' Same order as AddCalendarSeries with IDCalendarSeries at the front.
                ' CalendarBarID is sent as well, so an update carries the parent bar ID along with
                ' the series ID.
                voReturn = objHub.CalendarBar.UpdateCalendarSeries(IDCalendarSeries, CreatedByUsersID, CreatedDate, CalendarBarID, iName, CalendarType, UserFilter, numElements, Filter, ListType, cssHighlight, AppendVars, LinkURL, LinkType, LinkItemID, LinkInternal, LinktabID, LinkElementsID, LinkPortalID, ShowIcon, DefaultIcon, Release, CalendarStyle, DateField, CalColor)
            Catch ex As System.Exception
                Throw New System.Web.Services.Protocols.SoapException(ex.Message, System.Web.Services.Protocols.SoapException.ServerFaultCode)
            End Try
        Else

        End If

        Return voReturn

    End Function





    ''' <summary>Flip status for a CalendarSeries</summary>
    ''' <param name="IDCalendarSeries">IDCalendarSeries</param>
    <WebMethod(Description:="Flip status for a CalendarSeries")> _
    Public Function FlipCalendarSeriesRelease(ByVal IDCalendarSeries As Integer) As Integer

        ' 0 when authentication fails.
        Dim voReturn As Integer

        If Me.Authenticater() Then
            Try
                Me.SetConnection()


                ' As with the bar version, whatever change is made depends on IDCalendarSeries
                ' alone, decided inside the hub.
                voReturn = objHub.CalendarBar.FlipCalendarSeriesRelease(IDCalendarSeries)
            Catch ex As System.Exception
                Throw New System.Web.Services.Protocols.SoapException(ex.Message, System.Web.Services.Protocols.SoapException.ServerFaultCode)
            End Try
        Else

        End If

        Return voReturn

    End Function

    ''' <summary>Copy a CalendarSeries</summary>
    ''' <param name="IDCalendarSeries">IDCalendarSeries</param>
    <WebMethod(Description:="Copy a CalendarSeries")> _
    Public Function CopyCalendarSeries(ByVal IDCalendarSeries As Integer) As Integer

        Dim voReturn As Integer

        If Me.Authenticater() Then
            Try
                Me.SetConnection()


                ' The hub receives only the series ID. Its Integer answer is returned unchanged.
                voReturn = objHub.CalendarBar.CopyCalendarSeries(IDCalendarSeries)
            Catch ex As System.Exception
                Throw New System.Web.Services.Protocols.SoapException(ex.Message, System.Web.Services.Protocols.SoapException.ServerFaultCode)
            End Try
        Else

        End If

        Return voReturn

    End Function





    ''' <summary>Get a collection of CalendarSeries as a dataset</summary>
    ''' <param name="CalendarBarID">CalendarBarID</param>
    <WebMethod(Description:="Get a collection of CalendarSeries as a dataset")> _
    Public Function GetCalendarSeriesDS(ByVal CalendarBarID As Integer, ByVal ShowAll As Boolean) As System.Data.DataSet

        ' Nothing on failed authentication.
        Dim voReturn As System.Data.DataSet

        If Me.Authenticater() Then
            Try
                Me.SetConnection()


                ' CalendarBarID and ShowAll go to the hub unchanged. The DataSet and OBJ variants
                ' take identical inputs, so a change to how the series are filtered should be made
                ' to both calls to keep them consistent.
                voReturn = objHub.CalendarBar.GetCalendarSeriesDS(CalendarBarID, ShowAll)
            Catch ex As System.Exception
                Throw New System.Web.Services.Protocols.SoapException(ex.Message, System.Web.Services.Protocols.SoapException.ServerFaultCode)
            End Try
        Else

        End If

        Return voReturn

    End Function

    ''' <summary>Get a collection of CalendarSeries as a transport object array</summary>
    ''' <param name="CalendarBarID">CalendarBarID</param>
    <WebMethod(Description:="Get a collection of CalendarSeries as a transport object array")> _
    Public Function GetCalendarSeriesOBJ(ByVal CalendarBarID As Integer, ByVal ShowAll As Boolean) As BrivaVan.Transport.CalendarSeries()

        Dim voReturn As BrivaVan.Transport.CalendarSeries()

        If Me.Authenticater() Then
            Try
                Me.SetConnection()


                ' Transport-object counterpart of GetCalendarSeriesDS, with the same two
                ' arguments.
                voReturn = objHub.CalendarBar.GetCalendarSeriesOBJ(CalendarBarID, ShowAll)
            Catch ex As System.Exception
                Throw New System.Web.Services.Protocols.SoapException(ex.Message, System.Web.Services.Protocols.SoapException.ServerFaultCode)
            End Try
        Else

        End If

        Return voReturn

    End Function

    ''' <summary>Get a CalendarSeries as a dataset</summary>
    ''' <param name="IDCalendarSeries">IDCalendarSeries</param>
    <WebMethod(Description:="Get a CalendarSeries as a dataset")> _
    Public Function GetSingleCalendarSeriesDS(ByVal IDCalendarSeries As Integer) As System.Data.DataSet

        Dim voReturn As System.Data.DataSet

        If Me.Authenticater() Then
            Try
                Me.SetConnection()


                ' Single-series lookup by ID, returned as a DataSet. There is no check of the ID
                ' here.
                voReturn = objHub.CalendarBar.GetSingleCalendarSeriesDS(IDCalendarSeries)
            Catch ex As System.Exception
                Throw New System.Web.Services.Protocols.SoapException(ex.Message, System.Web.Services.Protocols.SoapException.ServerFaultCode)
            End Try
        Else

        End If

        Return voReturn

    End Function

    ''' <summary>Get a CalendarSeries as a transport object</summary>
    ''' <param name="IDCalendarSeries">IDCalendarSeries</param>
    <WebMethod(Description:="Get a CalendarSeries as a transport object")> _
    Public Function GetSingleCalendarSeriesOBJ(ByVal IDCalendarSeries As Integer) As BrivaVan.Transport.CalendarSeries

        Dim voReturn As BrivaVan.Transport.CalendarSeries

        If Me.Authenticater() Then
            Try
                Me.SetConnection()


                ' Returns one Transport.CalendarSeries from the hub. It is Nothing when
                ' authentication fails.
                voReturn = objHub.CalendarBar.GetSingleCalendarSeriesOBJ(IDCalendarSeries)
            Catch ex As System.Exception
                Throw New System.Web.Services.Protocols.SoapException(ex.Message, System.Web.Services.Protocols.SoapException.ServerFaultCode)
            End Try
        Else

        End If

        ' Returns Nothing when authentication fails, which the client proxy reads as a null object
        ' rather than an error.
        Return voReturn

    End Function

#End Region

End Class

End Namespace
