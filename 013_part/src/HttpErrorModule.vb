' Runs on every ASP.NET request just before response headers go out, copying the status code, URL,
' referrer and an embedded query into an HttpEventArgs. It raises HttpError for statuses of 400
' and above, or HttpOp otherwise. Error responses are also written to the Windows event log, with
' the source created on first use. Entries for gif, jpg, png or swf queries are logged as
' warnings, and all others as errors. HttpEventArgs derives that file extension from the query.
imports System
imports System.Web
imports System.Diagnostics
Imports Microsoft.ApplicationBlocks.ExceptionManagement

  public class HttpErrorModule : implements System.Web.IHttpModule

    Public Event HttpError As HttpEventHandler
    Public Event HttpOp As HttpEventHandler

    ''' <summary>
    ''' Subscribing here is the only link to the request pipeline, so neither event fires for an
    ''' application that never calls Init.
    ''' </summary>
    Public Sub Init(ByVal Application As HttpApplication) _
      Implements IHttpModule.Init

      AddHandler _
Application.PreSendRequestHeaders, _
AddressOf Me.OnPreSendRequestHeaders

    End Sub

    Public Sub OnPreSendRequestHeaders( ByVal sender As Object, _
        ByVal e As EventArgs)
      Dim app As HttpApplication
      app = CType(sender, HttpApplication)
      Dim Query As String = app.Request.Url.Query

      'Create an event EventArgs
      Dim Args As New HttpEventArgs

      'Set some Properties of the EventArgs
      Args.StatusCode = app.Response.StatusCode
      ' The query is kept only when it has the form "?<status>;…". For example, with status 404
      ' and "?404;/img/a.gif", 3 digits plus 2 for "?" and ";" leaves the 10 characters
      ' "/img/a.gif".
      If Query.StartsWith("?" & app.Response.StatusCode & ";") Then
        Args.Query = Right(Query, Query.Length - (app.Response.StatusCode.ToString.Length + 2))
      End If
      Args.URLReferrer = app.Request.UrlReferrer
      Args.URL = app.Request.Url

      Dim Entry As String
      Dim LogName As String
      Dim logix As Boolean

      ' Statuses below 400 take the Else branch, which raises HttpOp and writes nothing to the
      ' log.
      If app.Response.StatusCode >= 400 Then
        logix = True
        LogName = "beldaVan"
        RaiseEvent HttpError(sender, Args)
        ' write the error to the log:
        If logix = True And LogName.Length > 0 Then
          Try
            Entry = "URL: " & Args.URL.AbsoluteUri & vbCrLf
            Entry &= "Status Code: " & Args.StatusCode & vbCrLf
            If Not Args.URLReferrer Is Nothing Then
              Entry &= "Referrer: " & Args.URLReferrer.AbsoluteUri
            End If
            ' Creating the source registers a log of the same name. Any failure here, such as
            ' missing permissions, lands in the Catch below.
            If Not EventLog.SourceExists(LogName) Then
              EventLog.CreateEventSource(LogName, LogName)
            End If
            Using Log As New EventLog
            Log.Source = LogName

            'The following code writes the log entry as a warning
            'for the file types .gif, .jpg, .png and .swf.

            Select Case Args.Extention
              Case "gif", "jpg", "png", "swf"
                Log.WriteEntry(Entry, EventLogEntryType.Warning)
              Case Else
                Log.WriteEntry(Entry, EventLogEntryType.Error)

            End Select
            End Using
          Catch ex As System.Exception
            ' Logging failures are discarded, so the response continues whether or not the entry
            ' was written.
            Err.Clear()
          End Try
        End If
      Else
        RaiseEvent HttpOp(sender, Args)
      End If
    End Sub

    Public Sub Dispose() Implements IHttpModule.Dispose

    End Sub

  End Class

  Public Class HttpEventArgs : Inherits EventArgs

    Private _StatusCode As Integer

    Private _Query As String
    Private _URLReferrer As Uri
    Private _URL As Uri

    Public Sub New()
      MyBase.New()
    End Sub

    Public Sub New(ByVal bStatusCode As Integer)
      MyBase.New()
      _StatusCode = bStatusCode
    End Sub

    Public Sub New(ByVal bStatusCode As Integer, _
       ByVal bQuery As String)
      MyBase.New()
      _StatusCode = bStatusCode
      _Query = bQuery
    End Sub

    Public Property StatusCode() As Integer
      Get
        Return _StatusCode
      End Get
      Set(ByVal Value As Integer)
        _StatusCode = Value
      End Set
    End Property
    Public ReadOnly Property Extention() As String
      Get
        If Not IsNothing(_Query) Then
          ' The "." string is converted to a character array holding the dot. For "/img/a.gif" the
          ' last dot is at index 6, so the last 10 - 7 = 3 characters, "gif", are returned. A dot
          ' at index 0, or no dot, gives "".
          If _Query.LastIndexOfAny(".") > 0 Then
            Return Right(_Query, _Query.Length - (_Query.LastIndexOfAny(".") + 1))
          Else
            Return ""
          End If
        End If
        Return ""
      End Get
    End Property
    Public Property Query() As String
      Get
        Return _Query
      End Get
      Set(ByVal Value As String)
        _Query = Value
      End Set
    End Property
    Public Property URLReferrer() As Uri
      Get
        Return _URLReferrer
      End Get
      Set(ByVal Value As Uri)
        _URLReferrer = Value
      End Set
    End Property
    Public Property URL() As Uri
      Get
        Return _URL
      End Get
      Set(ByVal Value As Uri)
        _URL = Value
      End Set
    End Property
  End Class

  ''' <summary>
  ''' Shared signature for both HttpError and HttpOp, so handlers receive the typed arguments
  ''' without casting.
  ''' </summary>
  Public Delegate Sub HttpEventHandler(ByVal sender As Object, _
       ByVal e As HttpEventArgs)
