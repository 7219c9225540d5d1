' Exposes page counts, page history, section counts, section ignores, user history and count
' totals as SOAP web methods. Each method passes its arguments unchanged to objHub.Stat and
' returns that result. Every method runs the same steps: the inherited Authenticater check, lazy
' creation of the Hub by SetConnection, the delegated call, and wrapping any exception as a server
' SoapException. The Hub held in objHub is the only state the methods share, and it is built from
' the connection string in Context.Items. Option Strict Off allows implicit narrowing, so a Hub
' result of a wider type is converted to the declared return type without a compile error.
Option Strict Off
Imports System
Imports System.Diagnostics
Imports System.Web
Imports System.Web.Services
Imports System.Web.Services.Protocols
Imports beldaVan.Transport
Imports beldaVan.Data
Imports BrivaVan.Data
Imports System.Data
Imports System.Data.SqlClient


Namespace beldaVan.Services


    ''' <summary>
    ''' The namespace set here qualifies every SOAP message and WSDL element this service produces,
    ''' so changing it breaks clients generated against the current contract.
    ''' </summary>
    <System.Web.Services.WebService(Namespace:="http://tempuri.org/services/stats")> _
    Public Class Stats
        Inherits BaseClass

        ''' <summary>
        ''' Created on first use by SetConnection and reused by every later call on the same Stats
        ''' instance; every web method reaches the data layer only through its Stat member.
        ''' </summary>
        Private objHub As BrivaVan.Data.Hub


        ''' <summary>
        ''' Must run before any objHub.Stat access, which is why each web method calls it first
        ''' inside its Try block.
        ''' </summary>
        Private Sub SetConnection()

            ' The Nothing check makes repeated calls cheap and keeps one Hub per instance instead
            ' of one per call.
            If objHub Is Nothing Then
                ' Reads the connection string from the current request's Context.Items, so that
                ' item has to be placed there before the first web method on this instance runs;
                ' CStr turns the stored Object into the String the Hub constructor takes.
                objHub = New BrivaVan.Data.Hub(CStr(Context.Items.Item("connectionString")))
            End If

        End Sub 'SetConnection

#Region " Component Designer Generated Code "

        'Required by the Web Services Designer
        Private components As System.ComponentModel.IContainer

        ''' <summary>
        ''' Only prepares the designer container; the Hub is not created here because the request
        ''' Context is first read in SetConnection.
        ''' </summary>
        Public Sub New()
            MyBase.New()

            'This call is required by the Web Services Designer.
            InitializeComponent()

        End Sub

        'Required by the Web Services Designer
        <System.Diagnostics.DebuggerStepThrough()> _
        Private Sub InitializeComponent()
            components = New System.ComponentModel.Container
        End Sub

        'Required by the Web Services Designer
        Protected Overrides Sub Dispose(ByVal disposing As Boolean)
            ' CODEGEN: This procedure is required by the Web Services Designer
            'Do not modify it using the code editor.
            If disposing Then
                ' Only the designer container is released here; objHub is left as it is.
                If Not (components Is Nothing) Then
                    components.Dispose()
                End If
            End If
            ' The base Dispose still has to run after the local cleanup so BaseClass and its
            ' ancestors release their own resources.
            MyBase.Dispose(disposing)
        End Sub

#End Region

#Region "PageCounts"


        ''' <summary>
        ''' Returns the Boolean from the Hub's delete. A refused call also returns False, so the
        ''' caller cannot tell a failed delete from failed authentication.
        ''' </summary>
        <WebMethod(description:="Delete a PageCounts")> _
        Public Function DeletePageCounts(ByVal IDPageCounts As Integer) As Boolean

            ' Authenticater comes from BaseClass and gates every web method in this class; nothing
            ' touches the database when it returns False.
            If Authenticater() Then
                ' SetConnection sits inside the Try so that a failure building the Hub is reported
                ' to the client as a SOAP fault like any data error.
                Try
                    SetConnection()

                    Return objHub.Stat.DeletePageCounts(IDPageCounts)

                Catch ex As Exception
                    ' Only ex.Message is carried to the client with the Server fault code, so the
                    ' inner exception type and stack trace stay on the server.
                    Throw New SoapException(ex.Message, SoapException.ServerFaultCode)
                End Try
            Else
                ' Nothing converted to Boolean is False, which is what the client receives when
                ' authentication fails.
                Return Nothing
            End If

        End Function 'DeletePageCounts

        ''' <summary>
        ''' Forwards the seven values positionally to AddPageCounts, so their order here must match
        ''' the Hub signature; the Integer it returns is passed straight back.
        ''' </summary>
        <WebMethod(description:="Add a PageCounts")> _
        Public Function AddPageCounts( _
            ByVal ElementsID As Integer, _
            ByVal theCount As Integer, _
            ByVal aDay As Integer, _
            ByVal aMonth As Integer, _
            ByVal aYear As Integer, _
            ByVal aWeek As Integer, _
            ByVal aHour As Integer _
            ) As Integer

            If Authenticater() Then
                Try
                    SetConnection()

                    Return objHub.Stat.AddPageCounts(ElementsID, theCount, aDay, aMonth, aYear, aWeek, aHour)
                Catch ex As Exception
                    Throw New SoapException(ex.Message, SoapException.ServerFaultCode)
                End Try
            Else
                ' For an Integer function Nothing becomes 0, so an unauthenticated AddPageCounts
                ' call returns 0.
                Return Nothing
            End If

        End Function 'AddPageCounts

        ''' <summary>
        ''' The array is ByRef, so ASMX sends its contents after the Hub call back to the client in
        ''' the response as well as accepting it in the request.
        ''' </summary>
        <WebMethod(description:="Save a collection of PageCountss")> _
        Public Function SaveAllPageCounts(ByRef objPageCounts() As PageCounts) As Integer

            If Authenticater() Then
                Try
                    SetConnection()

                    ' The Integer result is whatever SaveAllPageCounts reports for the whole
                    ' array; no per-item result is produced here.
                    Return objHub.Stat.SaveAllPageCounts(objPageCounts)

                Catch ex As Exception
                    Throw New SoapException(ex.Message, SoapException.ServerFaultCode)
                End Try
            Else
                Return Nothing
            End If

        End Function 'SaveAllPageCounts

        ''' <summary>
        ''' ByRef lets any change the Hub makes to the PageCounts object travel back to the caller
        ''' in the SOAP response.
        ''' </summary>
        <WebMethod(description:="Save a PageCounts")> _
        Public Function SavePageCounts(ByRef objPageCounts As PageCounts) As Integer

            If Authenticater() Then
                Try
                    SetConnection()

                    Return objHub.Stat.SavePageCounts(objPageCounts)

                Catch ex As Exception
                    Throw New SoapException(ex.Message, SoapException.ServerFaultCode)
                End Try
            Else
                Return Nothing
            End If

        End Function 'SavePageCounts

        ''' <summary>
        ''' IDPageCounts is passed first and the other seven values follow in the same order as in
        ''' AddPageCounts; all eight are forwarded without checks.
        ''' </summary>
        <WebMethod(description:="Update a PageCounts")> _
        Public Function UpdatePageCounts( _
            ByVal IDPageCounts As Integer, _
            ByVal ElementsID As Integer, _
            ByVal theCount As Integer, _
            ByVal aDay As Integer, _
            ByVal aMonth As Integer, _
            ByVal aYear As Integer, _
            ByVal aWeek As Integer, _
            ByVal aHour As Integer _
            ) As Boolean

            If Authenticater() Then
                Try
                    SetConnection()

                    Return objHub.Stat.UpdatePageCounts(IDPageCounts, ElementsID, theCount, aDay, aMonth, aYear, aWeek, aHour)

                Catch ex As Exception
                    Throw New SoapException(ex.Message, SoapException.ServerFaultCode)
                End Try
            Else
                Return Nothing
            End If

        End Function 'UpdatePageCounts

        ''' <summary>
        ''' Returns the Integer produced by CopyPageCounts for the given IDPageCounts, or 0 when
        ''' authentication fails.
        ''' </summary>
        <WebMethod(description:="Copy a PageCounts")> _
        Public Function CopyPageCounts(ByVal IDPageCounts As Integer) As Integer

            If Authenticater() Then
                Try
                    SetConnection()

                    Return objHub.Stat.CopyPageCounts(IDPageCounts)

                Catch ex As Exception
                    Throw New SoapException(ex.Message, SoapException.ServerFaultCode)
                End Try
            Else
                Return Nothing
            End If

        End Function 'CopyPageCounts

        ''' <summary>
        ''' Returns the PageCounts rows the Hub selects for one ElementsID as a serialized DataSet;
        ''' a refused call yields a null DataSet instead of an empty one.
        ''' </summary>
        <WebMethod(description:="Get a collection of PageCounts as a dataset")> _
        Public Function GetPageCountsDS(ByVal ElementsID As Integer) As DataSet


            If Authenticater() Then
                Try
                    SetConnection()

                    Return objHub.Stat.GetPageCountsDS(ElementsID)

                Catch ex As Exception
                    Throw New SoapException(ex.Message, SoapException.ServerFaultCode)
                End Try
            Else
                Return Nothing
            End If

        End Function 'GetPageCountsDS

        ''' <summary>
        ''' Same ElementsID lookup as GetPageCountsDS, but the Hub builds an array of PageCounts
        ''' transport objects, which SOAP serializes as a typed array.
        ''' </summary>
        <WebMethod(description:="Get a collection of PageCounts as a transport object array")> _
        Public Function GetPageCountsOBJ(ByVal ElementsID As Integer) As PageCounts()


            If Authenticater() Then
                Try
                    SetConnection()

                    Return objHub.Stat.GetPageCountsOBJ(ElementsID)

                Catch ex As Exception
                    Throw New SoapException(ex.Message, SoapException.ServerFaultCode)
                End Try
            Else
                Return Nothing
            End If

        End Function 'GetPageCountsOBJ

        ''' <summary>
        ''' Looks up a single record by IDPageCounts and returns it inside a DataSet, or Nothing
        ''' when authentication fails.
        ''' </summary>
        <WebMethod(description:="Get a PageCounts as a dataset")> _
        Public Function GetSinglePageCountsDS(ByVal IDPageCounts As Integer) As DataSet


            If Authenticater() Then
                Try
                    SetConnection()

                    Return objHub.Stat.GetSinglePageCountsDS(IDPageCounts)

                Catch ex As Exception
                    Throw New SoapException(ex.Message, SoapException.ServerFaultCode)
                End Try
            Else
                Return Nothing
            End If

        End Function 'GetSinglePageCountsDS

        ''' <summary>
        ''' Object form of GetSinglePageCountsDS; the caller receives Nothing both when
        ''' authentication fails and whenever the Hub itself returns Nothing.
        ''' </summary>
        <WebMethod(description:="Get a PageCounts as a transport object")> _
        Public Function GetSinglePageCountsOBJ(ByVal IDPageCounts As Integer) As PageCounts


            If Authenticater() Then
                Try
                    SetConnection()

                    Return objHub.Stat.GetSinglePageCountsOBJ(IDPageCounts)

                Catch ex As Exception
                    Throw New SoapException(ex.Message, SoapException.ServerFaultCode)
                End Try
            Else
                Return Nothing
            End If

        End Function 'GetSinglePageCountsOBJ


#End Region

#Region "PageHistory"


        ''' <summary>
        ''' Deletes by IDPageHistory and returns the Hub's Boolean; False also covers a refused
        ''' call.
        ''' </summary>
        <WebMethod(description:="Delete a PageHistory")> _
        Public Function DeletePageHistory(ByVal IDPageHistory As Integer) As Boolean

            If Authenticater() Then
                Try
                    SetConnection()

                    Return objHub.Stat.DeletePageHistory(IDPageHistory)

                Catch ex As Exception
                    Throw New SoapException(ex.Message, SoapException.ServerFaultCode)
                End Try
            Else
                Return Nothing
            End If

        End Function 'DeletePageHistory

        ''' <summary>
        ''' Forwards all ten values positionally to AddPageHistory, including the caller-supplied
        ''' DateStamp and IncludeCount; no value is defaulted or checked here.
        ''' </summary>
        <WebMethod(description:="Add a PageHistory")> _
        Public Function AddPageHistory( _
            ByVal CustomersID As Integer, _
            ByVal UsersID As Integer, _
            ByVal PortalID As Integer, _
            ByVal ElementsID As Integer, _
            ByVal PreLocation As String, _
            ByVal Location As String, _
            ByVal IPAddress As String, _
            ByVal DateStamp As Date, _
            ByVal ReturnTo As Integer, _
            ByVal IncludeCount As Boolean _
            ) As Integer

            If Authenticater() Then
                Try
                    SetConnection()

                    Return objHub.Stat.AddPageHistory(CustomersID, UsersID, PortalID, ElementsID, PreLocation, Location, IPAddress, DateStamp, ReturnTo, IncludeCount)
                Catch ex As Exception
                    Throw New SoapException(ex.Message, SoapException.ServerFaultCode)
                End Try
            Else
                Return Nothing
            End If

        End Function 'AddPageHistory

        ''' <summary>
        ''' ByRef array of PageHistory, so the array as left by SaveAllPageHistory is returned to
        ''' the client along with the Integer result.
        ''' </summary>
        <WebMethod(description:="Save a collection of PageHistorys")> _
        Public Function SaveAllPageHistory(ByRef objPageHistory() As PageHistory) As Integer

            If Authenticater() Then
                Try
                    SetConnection()

                    Return objHub.Stat.SaveAllPageHistory(objPageHistory)

                Catch ex As Exception
                    Throw New SoapException(ex.Message, SoapException.ServerFaultCode)
                End Try
            Else
                Return Nothing
            End If

        End Function 'SaveAllPageHistory

        ''' <summary>
        ''' The single PageHistory object is ByRef in the same way as in SaveAllPageHistory, so Hub
        ''' changes to it reach the caller.
        ''' </summary>
        <WebMethod(description:="Save a PageHistory")> _
        Public Function SavePageHistory(ByRef objPageHistory As PageHistory) As Integer

            If Authenticater() Then
                Try
                    SetConnection()

                    Return objHub.Stat.SavePageHistory(objPageHistory)

                Catch ex As Exception
                    Throw New SoapException(ex.Message, SoapException.ServerFaultCode)
                End Try
            Else
                Return Nothing
            End If

        End Function 'SavePageHistory

        ''' <summary>
        ''' Takes Release where AddPageHistory takes IncludeCount; the eleven arguments must stay in
        ''' the exact positional order UpdatePageHistory expects.
        ''' </summary>
        <WebMethod(description:="Update a PageHistory")> _
        Public Function UpdatePageHistory( _
            ByVal IDPageHistory As Integer, _
            ByVal CustomersID As Integer, _
            ByVal UsersID As Integer, _
            ByVal PortalID As Integer, _
            ByVal ElementsID As Integer, _
            ByVal PreLocation As String, _
            ByVal Location As String, _
            ByVal IPAddress As String, _
            ByVal DateStamp As Date, _
            ByVal ReturnTo As Integer, _
            ByVal Release As Integer _
            ) As Boolean

            If Authenticater() Then
                Try
                    SetConnection()

                    Return objHub.Stat.UpdatePageHistory(IDPageHistory, CustomersID, UsersID, PortalID, ElementsID, PreLocation, Location, IPAddress, DateStamp, ReturnTo, Release)

                Catch ex As Exception
                    Throw New SoapException(ex.Message, SoapException.ServerFaultCode)
                End Try
            Else
                Return Nothing
            End If

        End Function 'UpdatePageHistory

        ''' <summary>
        ''' Passes IDPageHistory to CopyPageHistory and returns its Integer, or 0 when not
        ''' authenticated.
        ''' </summary>
        <WebMethod(description:="Copy a PageHistory")> _
        Public Function CopyPageHistory(ByVal IDPageHistory As Integer) As Integer

            If Authenticater() Then
                Try
                    SetConnection()

                    Return objHub.Stat.CopyPageHistory(IDPageHistory)

                Catch ex As Exception
                    Throw New SoapException(ex.Message, SoapException.ServerFaultCode)
                End Try
            Else
                Return Nothing
            End If

        End Function 'CopyPageHistory

        ''' <summary>
        ''' Filters by both UsersID and PortalID; the Hub's third argument is fixed at False, so
        ''' SOAP callers of this method cannot set it.
        ''' </summary>
        <WebMethod(description:="Get a collection of PageHistory as a dataset")> _
        Public Function GetPageHistoryDS(ByVal UsersID As Integer, ByVal PortalID As Integer) As DataSet


            If Authenticater() Then
                Try
                    SetConnection()

                    Return objHub.Stat.GetPageHistoryDS(UsersID, PortalID, False)

                Catch ex As Exception
                    Throw New SoapException(ex.Message, SoapException.ServerFaultCode)
                End Try
            Else
                Return Nothing
            End If

        End Function 'GetPageHistoryDS

        ''' <summary>
        ''' Uses the same UsersID, PortalID and fixed False as GetPageHistoryDS, but returns
        ''' PageHistory transport objects instead of a DataSet.
        ''' </summary>
        <WebMethod(description:="Get a collection of PageHistory as a transport object array")> _
        Public Function GetPageHistoryOBJ(ByVal UsersID As Integer, ByVal PortalID As Integer) As PageHistory()


            If Authenticater() Then
                Try
                    SetConnection()

                    Return objHub.Stat.GetPageHistoryOBJ(UsersID, PortalID, False)

                Catch ex As Exception
                    Throw New SoapException(ex.Message, SoapException.ServerFaultCode)
                End Try
            Else
                Return Nothing
            End If

        End Function 'GetPageHistoryOBJ

        ''' <summary>
        ''' DataSet for one IDPageHistory, or a null DataSet when authentication fails.
        ''' </summary>
        <WebMethod(description:="Get a PageHistory as a dataset")> _
        Public Function GetSinglePageHistoryDS(ByVal IDPageHistory As Integer) As DataSet


            If Authenticater() Then
                Try
                    SetConnection()

                    Return objHub.Stat.GetSinglePageHistoryDS(IDPageHistory)

                Catch ex As Exception
                    Throw New SoapException(ex.Message, SoapException.ServerFaultCode)
                End Try
            Else
                Return Nothing
            End If

        End Function 'GetSinglePageHistoryDS

        ''' <summary>
        ''' Returns one PageHistory transport object for IDPageHistory, or Nothing when
        ''' authentication fails.
        ''' </summary>
        <WebMethod(description:="Get a PageHistory as a transport object")> _
        Public Function GetSinglePageHistoryOBJ(ByVal IDPageHistory As Integer) As PageHistory


            If Authenticater() Then
                Try
                    SetConnection()

                    Return objHub.Stat.GetSinglePageHistoryOBJ(IDPageHistory)

                Catch ex As Exception
                    Throw New SoapException(ex.Message, SoapException.ServerFaultCode)
                End Try
            Else
                Return Nothing
            End If

        End Function 'GetSinglePageHistoryOBJ


#End Region

#Region "SectionCounts"


        ''' <summary>
        ''' Returns the Hub's Boolean for deleting IDSectionCounts; False also comes back for a
        ''' refused call.
        ''' </summary>
        <WebMethod(description:="Delete a SectionCounts")> _
        Public Function DeleteSectionCounts(ByVal IDSectionCounts As Integer) As Boolean

            If Authenticater() Then
                Try
                    SetConnection()

                    Return objHub.Stat.DeleteSectionCounts(IDSectionCounts)

                Catch ex As Exception
                    Throw New SoapException(ex.Message, SoapException.ServerFaultCode)
                End Try
            Else
                Return Nothing
            End If

        End Function 'DeleteSectionCounts

        ''' <summary>
        ''' Unlike AddPageCounts, a count row here is keyed by a SectionID and itemID pair; all
        ''' eight values are forwarded in order and the Hub's Integer is returned.
        ''' </summary>
        <WebMethod(description:="Add a SectionCounts")> _
        Public Function AddSectionCounts( _
            ByVal SectionID As Integer, _
            ByVal itemID As Integer, _
            ByVal theCount As Integer, _
            ByVal aDay As Integer, _
            ByVal aMonth As Integer, _
            ByVal aYear As Integer, _
            ByVal aWeek As Integer, _
            ByVal aHour As Integer _
            ) As Integer

            If Authenticater() Then
                Try
                    SetConnection()

                    Return objHub.Stat.AddSectionCounts(SectionID, itemID, theCount, aDay, aMonth, aYear, aWeek, aHour)
                Catch ex As Exception
                    Throw New SoapException(ex.Message, SoapException.ServerFaultCode)
                End Try
            Else
                Return Nothing
            End If

        End Function 'AddSectionCounts

        ''' <summary>
        ''' The ByRef SectionCounts array is sent back in the response after SaveAllSectionCounts,
        ''' alongside the Integer it returns.
        ''' </summary>
        <WebMethod(description:="Save a collection of SectionCountss")> _
        Public Function SaveAllSectionCounts(ByRef objSectionCounts() As SectionCounts) As Integer

            If Authenticater() Then
                Try
                    SetConnection()

                    Return objHub.Stat.SaveAllSectionCounts(objSectionCounts)

                Catch ex As Exception
                    Throw New SoapException(ex.Message, SoapException.ServerFaultCode)
                End Try
            Else
                Return Nothing
            End If

        End Function 'SaveAllSectionCounts

        ''' <summary>
        ''' Saves one SectionCounts; ByRef returns the object as the Hub leaves it.
        ''' </summary>
        <WebMethod(description:="Save a SectionCounts")> _
        Public Function SaveSectionCounts(ByRef objSectionCounts As SectionCounts) As Integer

            If Authenticater() Then
                Try
                    SetConnection()

                    Return objHub.Stat.SaveSectionCounts(objSectionCounts)

                Catch ex As Exception
                    Throw New SoapException(ex.Message, SoapException.ServerFaultCode)
                End Try
            Else
                Return Nothing
            End If

        End Function 'SaveSectionCounts

        ''' <summary>
        ''' IDSectionCounts picks the record and the remaining eight values follow AddSectionCounts'
        ''' order; swapping any two Integer arguments would still compile and would store wrong
        ''' data.
        ''' </summary>
        <WebMethod(description:="Update a SectionCounts")> _
        Public Function UpdateSectionCounts( _
            ByVal IDSectionCounts As Integer, _
            ByVal SectionID As Integer, _
            ByVal itemID As Integer, _
            ByVal theCount As Integer, _
            ByVal aDay As Integer, _
            ByVal aMonth As Integer, _
            ByVal aYear As Integer, _
            ByVal aWeek As Integer, _
            ByVal aHour As Integer _
            ) As Boolean

            If Authenticater() Then
                Try
                    SetConnection()

                    Return objHub.Stat.UpdateSectionCounts(IDSectionCounts, SectionID, itemID, theCount, aDay, aMonth, aYear, aWeek, aHour)

                Catch ex As Exception
                    Throw New SoapException(ex.Message, SoapException.ServerFaultCode)
                End Try
            Else
                Return Nothing
            End If

        End Function 'UpdateSectionCounts

        ''' <summary>
        ''' Returns the Integer from CopySectionCounts for IDSectionCounts, or 0 when authentication
        ''' fails.
        ''' </summary>
        <WebMethod(description:="Copy a SectionCounts")> _
        Public Function CopySectionCounts(ByVal IDSectionCounts As Integer) As Integer

            If Authenticater() Then
                Try
                    SetConnection()

                    Return objHub.Stat.CopySectionCounts(IDSectionCounts)

                Catch ex As Exception
                    Throw New SoapException(ex.Message, SoapException.ServerFaultCode)
                End Try
            Else
                Return Nothing
            End If

        End Function 'CopySectionCounts

        ''' <summary>
        ''' Selects rows by the SectionID and ItemID pair and returns them as a DataSet, or Nothing
        ''' when authentication fails.
        ''' </summary>
        <WebMethod(description:="Get a collection of SectionCounts as a dataset")> _
        Public Function GetSectionCountsDS(ByVal SectionID As Integer, ByVal ItemID As Integer) As DataSet


            If Authenticater() Then
                Try
                    SetConnection()

                    Return objHub.Stat.GetSectionCountsDS(SectionID, ItemID)

                Catch ex As Exception
                    Throw New SoapException(ex.Message, SoapException.ServerFaultCode)
                End Try
            Else
                Return Nothing
            End If

        End Function 'GetSectionCountsDS

        ''' <summary>
        ''' Object-array form of GetSectionCountsDS with the same two filters.
        ''' </summary>
        <WebMethod(description:="Get a collection of SectionCounts as a transport object array")> _
        Public Function GetSectionCountsOBJ(ByVal SectionID As Integer, ByVal ItemID As Integer) As SectionCounts()


            If Authenticater() Then
                Try
                    SetConnection()

                    Return objHub.Stat.GetSectionCountsOBJ(SectionID, ItemID)

                Catch ex As Exception
                    Throw New SoapException(ex.Message, SoapException.ServerFaultCode)
                End Try
            Else
                Return Nothing
            End If

        End Function 'GetSectionCountsOBJ

        ''' <summary>
        ''' One SectionCounts record in a DataSet, selected by IDSectionCounts.
        ''' </summary>
        <WebMethod(description:="Get a SectionCounts as a dataset")> _
        Public Function GetSingleSectionCountsDS(ByVal IDSectionCounts As Integer) As DataSet


            If Authenticater() Then
                Try
                    SetConnection()

                    Return objHub.Stat.GetSingleSectionCountsDS(IDSectionCounts)

                Catch ex As Exception
                    Throw New SoapException(ex.Message, SoapException.ServerFaultCode)
                End Try
            Else
                Return Nothing
            End If

        End Function 'GetSingleSectionCountsDS

        ''' <summary>
        ''' One SectionCounts transport object selected by IDSectionCounts, or Nothing.
        ''' </summary>
        <WebMethod(description:="Get a SectionCounts as a transport object")> _
        Public Function GetSingleSectionCountsOBJ(ByVal IDSectionCounts As Integer) As SectionCounts


            If Authenticater() Then
                Try
                    SetConnection()

                    Return objHub.Stat.GetSingleSectionCountsOBJ(IDSectionCounts)

                Catch ex As Exception
                    Throw New SoapException(ex.Message, SoapException.ServerFaultCode)
                End Try
            Else
                Return Nothing
            End If

        End Function 'GetSingleSectionCountsOBJ


#End Region

#Region "SectionIgnore"


        ''' <summary>
        ''' Returns the Hub's Boolean for deleting IDSectionIgnore; an unauthenticated call also
        ''' gets False.
        ''' </summary>
        <WebMethod(description:="Delete a SectionIgnore")> _
        Public Function DeleteSectionIgnore(ByVal IDSectionIgnore As Integer) As Boolean

            If Authenticater() Then
                Try
                    SetConnection()

                    Return objHub.Stat.DeleteSectionIgnore(IDSectionIgnore)

                Catch ex As Exception
                    Throw New SoapException(ex.Message, SoapException.ServerFaultCode)
                End Try
            Else
                Return Nothing
            End If

        End Function 'DeleteSectionIgnore

        ''' <summary>
        ''' CreatedByUsersID and CreatedDate are taken from the caller rather than filled in here,
        ''' and all five values go to AddSectionIgnore in order.
        ''' </summary>
        <WebMethod(description:="Add a SectionIgnore")> _
        Public Function AddSectionIgnore( _
            ByVal CreatedByUsersID As Integer, _
            ByVal CreatedDate As Date, _
            ByVal SectionID As Integer, _
            ByVal itemID As Integer, _
            ByVal Release As Integer _
            ) As Integer

            If Authenticater() Then
                Try
                    SetConnection()

                    Return objHub.Stat.AddSectionIgnore(CreatedByUsersID, CreatedDate, SectionID, itemID, Release)
                Catch ex As Exception
                    Throw New SoapException(ex.Message, SoapException.ServerFaultCode)
                End Try
            Else
                Return Nothing
            End If

        End Function 'AddSectionIgnore

        ''' <summary>
        ''' The ByRef SectionIgnore array returns to the client in its post-save state along with
        ''' the Integer result.
        ''' </summary>
        <WebMethod(description:="Save a collection of SectionIgnores")> _
        Public Function SaveAllSectionIgnore(ByRef objSectionIgnore() As SectionIgnore) As Integer

            If Authenticater() Then
                Try
                    SetConnection()

                    Return objHub.Stat.SaveAllSectionIgnore(objSectionIgnore)

                Catch ex As Exception
                    Throw New SoapException(ex.Message, SoapException.ServerFaultCode)
                End Try
            Else
                Return Nothing
            End If

        End Function 'SaveAllSectionIgnore

        ''' <summary>
        ''' Saves one SectionIgnore; ByRef sends the possibly updated object back in the response.
        ''' </summary>
        <WebMethod(description:="Save a SectionIgnore")> _
        Public Function SaveSectionIgnore(ByRef objSectionIgnore As SectionIgnore) As Integer

            If Authenticater() Then
                Try
                    SetConnection()

                    Return objHub.Stat.SaveSectionIgnore(objSectionIgnore)

                Catch ex As Exception
                    Throw New SoapException(ex.Message, SoapException.ServerFaultCode)
                End Try
            Else
                Return Nothing
            End If

        End Function 'SaveSectionIgnore

        ''' <summary>
        ''' IDSectionIgnore selects the record, followed by the same five values AddSectionIgnore
        ''' takes; the Hub's Boolean is returned.
        ''' </summary>
        <WebMethod(description:="Update a SectionIgnore")> _
        Public Function UpdateSectionIgnore( _
            ByVal IDSectionIgnore As Integer, _
            ByVal CreatedByUsersID As Integer, _
            ByVal CreatedDate As Date, _
            ByVal SectionID As Integer, _
            ByVal itemID As Integer, _
            ByVal Release As Integer _
            ) As Boolean

            If Authenticater() Then
                Try
                    SetConnection()

                    Return objHub.Stat.UpdateSectionIgnore(IDSectionIgnore, CreatedByUsersID, CreatedDate, SectionID, itemID, Release)

                Catch ex As Exception
                    Throw New SoapException(ex.Message, SoapException.ServerFaultCode)
                End Try
            Else
                Return Nothing
            End If
        End Function 'UpdateSectionIgnore

        ''' <summary>
        ''' Takes only the ID and leaves the change to FlipSectionIgnoreRelease; its Integer is
        ''' returned, and a refused call returns 0.
        ''' </summary>
        <WebMethod(description:="Flip status for a SectionIgnore")> _
        Public Function FlipSectionIgnoreRelease(ByVal IDSectionIgnore As Integer) As Integer

            If Authenticater() Then
                Try
                    SetConnection()

                    Return objHub.Stat.FlipSectionIgnoreRelease(IDSectionIgnore)

                Catch ex As Exception
                    Throw New SoapException(ex.Message, SoapException.ServerFaultCode)
                End Try
            Else
                Return Nothing
            End If

        End Function 'FlipSectionIgnoreRelease

        ''' <summary>
        ''' Returns the Integer from CopySectionIgnore, or 0 when authentication fails.
        ''' </summary>
        <WebMethod(description:="Copy a SectionIgnore")> _
        Public Function CopySectionIgnore(ByVal IDSectionIgnore As Integer) As Integer

            If Authenticater() Then
                Try
                    SetConnection()

                    Return objHub.Stat.CopySectionIgnore(IDSectionIgnore)

                Catch ex As Exception
                    Throw New SoapException(ex.Message, SoapException.ServerFaultCode)
                End Try
            Else
                Return Nothing
            End If

        End Function 'CopySectionIgnore

        ''' <summary>
        ''' SectionID and the ShowAll flag both pass unchanged to GetSectionIgnoreDS; this method
        ''' does no filtering of its own.
        ''' </summary>
        <WebMethod(description:="Get a collection of SectionIgnore as a dataset")> _
        Public Function GetSectionIgnoreDS(ByVal SectionID As Integer, ByVal ShowAll As Boolean) As DataSet


            If Authenticater() Then
                Try
                    SetConnection()

                    Return objHub.Stat.GetSectionIgnoreDS(SectionID, ShowAll)

                Catch ex As Exception
                    Throw New SoapException(ex.Message, SoapException.ServerFaultCode)
                End Try
            Else
                Return Nothing
            End If

        End Function 'GetSectionIgnoreDS

        ''' <summary>
        ''' Same SectionID and ShowAll pass-through as GetSectionIgnoreDS, returning SectionIgnore
        ''' transport objects instead.
        ''' </summary>
        <WebMethod(description:="Get a collection of SectionIgnore as a transport object array")> _
        Public Function GetSectionIgnoreOBJ(ByVal SectionID As Integer, ByVal ShowAll As Boolean) As SectionIgnore()


            If Authenticater() Then
                Try
                    SetConnection()

                    Return objHub.Stat.GetSectionIgnoreOBJ(SectionID, ShowAll)

                Catch ex As Exception
                    Throw New SoapException(ex.Message, SoapException.ServerFaultCode)
                End Try
            Else
                Return Nothing
            End If

        End Function 'GetSectionIgnoreOBJ

        ''' <summary>
        ''' One SectionIgnore record in a DataSet for IDSectionIgnore, or Nothing.
        ''' </summary>
        <WebMethod(description:="Get a SectionIgnore as a dataset")> _
        Public Function GetSingleSectionIgnoreDS(ByVal IDSectionIgnore As Integer) As DataSet


            If Authenticater() Then
                Try
                    SetConnection()

                    Return objHub.Stat.GetSingleSectionIgnoreDS(IDSectionIgnore)

                Catch ex As Exception
                    Throw New SoapException(ex.Message, SoapException.ServerFaultCode)
                End Try
            Else
                Return Nothing
            End If

        End Function 'GetSingleSectionIgnoreDS

        ''' <summary>
        ''' One SectionIgnore transport object for IDSectionIgnore, or Nothing when authentication
        ''' fails.
        ''' </summary>
        <WebMethod(description:="Get a SectionIgnore as a transport object")> _
        Public Function GetSingleSectionIgnoreOBJ(ByVal IDSectionIgnore As Integer) As SectionIgnore


            If Authenticater() Then
                Try
                    SetConnection()

                    Return objHub.Stat.GetSingleSectionIgnoreOBJ(IDSectionIgnore)

                Catch ex As Exception
                    Throw New SoapException(ex.Message, SoapException.ServerFaultCode)
                End Try
            Else
                Return Nothing
            End If

        End Function 'GetSingleSectionIgnoreOBJ


#End Region

#Region "User History"

        ''' <summary>
        ''' UsersCount is ByRef, so whatever value the Hub leaves in it is returned to the SOAP
        ''' client next to the DataSet; on a refused call it comes back as the caller sent it.
        ''' </summary>
        <WebMethod(description:="Get User History By Sections as a DataSet")> _
        Public Function GetUserHistoryBySectionDS(ByVal Section As String, ByVal Hours As Integer, ByRef UsersCount As Integer, ByVal PortalID As Integer) As DataSet

            If Authenticater() Then
                Try
                    SetConnection()

                    ' Section is a String here, unlike the Integer SectionID used elsewhere, and
                    ' Hours and PortalID are forwarded without range checks.
                    Return objHub.Stat.GetUserHistoryBySectionDS(Section, Hours, UsersCount, PortalID)

                Catch ex As Exception
                    Throw New SoapException(ex.Message, SoapException.ServerFaultCode)
                End Try
            Else
                Return Nothing
            End If

        End Function 'GetUserHistoryBySectionDS

#End Region

#Region "Counts"


        ''' <summary>
        ''' Returns the Hub's totals DataSet for one SectionID, or a null DataSet when
        ''' authentication fails.
        ''' </summary>
        <WebMethod(description:="Get Total Counts as a DataSet")> _
        Public Function GetCountsTotal(ByVal SectionID As Integer) As DataSet


            If Authenticater() Then
                Try
                    SetConnection()

                    Return objHub.Stat.GetCountsTotal(SectionID)

                Catch ex As Exception
                    Throw New SoapException(ex.Message, SoapException.ServerFaultCode)
                End Try
            Else
                Return Nothing
            End If

        End Function 'GetCountsTotal


        ''' <summary>
        ''' Returns a plain Integer total for a SectionID and itemId pair.
        ''' </summary>
        <WebMethod(description:="Get Single Count Total")> _
        Public Function GetSingleCountTotal(ByVal SectionID As Integer, ByVal itemId As Integer) As Integer


            If Authenticater() Then
                Try
                    SetConnection()

                    Return objHub.Stat.GetSingleCountTotal(SectionID, itemId)

                Catch ex As Exception
                    Throw New SoapException(ex.Message, SoapException.ServerFaultCode)
                End Try
            Else
                ' Nothing becomes 0 here, so an unauthenticated caller sees the same value as an
                ' item whose total is zero.
                Return Nothing
            End If

        End Function 'GetSingleCountTotal

#End Region


    End Class

End Namespace
