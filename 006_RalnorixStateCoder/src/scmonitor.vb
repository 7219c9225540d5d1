''' <summary>
''' StateCoderTraceEvent captures a machine's name, type and current state as strings when it is
''' built, plus the message, source or exception depending on the event kind, and ToString renders
''' that snapshot as readable text. The engine writes these events to Trace under the "StateCoder"
''' category. SCTraceListener accepts only that category, casts each payload back to an event,
''' applies its name and type filters, and appends one row per event to an in-memory DataTable.
''' DumpCSV writes that table out under the same lock that Write takes, so rows are not added
''' partway through a dump.
''' </summary>
Public Class StateCoderTraceEvent
    Private mEventType As SCTraceSwitch.TraceOptions 'grabs state of switch
    Private mMachineName As String 'machine name
    Private mMachineType As String 'type name
    Private mMessage As String 'string version of Message
    Private mMessageSource As String 'string version of MessageSource
    Private mCurrentState As String 'current state
    Private mException As String

    Public ReadOnly Property EventType() As String
        Get
            Return [Enum].GetName(GetType(SCTraceSwitch.TraceOptions), mEventType)
        End Get
    End Property

    Public ReadOnly Property MachineName() As String
        Get
            Return mMachineName
        End Get
    End Property

    Public ReadOnly Property MachineType() As String
        Get
            Return mMachineType
        End Get
    End Property

    Public ReadOnly Property Message() As String
        Get
            Return mMessage
        End Get
    End Property

    Public ReadOnly Property MessageSource() As String
        Get
            Return mMessageSource
        End Get
    End Property

    Public ReadOnly Property CurrentState() As String
        Get
            Return mCurrentState
        End Get
    End Property

    Public ReadOnly Property ExceptionDescription() As String
        Get
            Return mException
        End Get
    End Property

    Public Sub New(ByVal TraceType As SCTraceSwitch.TraceOptions, ByVal Machine As StateMachineBase, ByVal msg As Object, ByVal source As Object, ByVal ex As Exception)
        mMachineName = Machine.Name
        mMachineType = Machine.GetType().Name 'get machine type
        ' Storing strings rather than references lets an event handed to listeners keep describing
        ' the moment it was raised, even after the machine moves on.
        mCurrentState = Machine.mCurrentState.ToString()
        mEventType = TraceType
        Select Case TraceType
            Case SCTraceSwitch.TraceOptions.EnterState, SCTraceSwitch.TraceOptions.StateTransition, SCTraceSwitch.TraceOptions.FinalState, SCTraceSwitch.TraceOptions.Reset
                'No other arguments are stored
            Case SCTraceSwitch.TraceOptions.ExceptionReceived
                ' Combines the exception's full ToString text, which already includes its type and
                ' message, with the message again after a colon.
                mException = ex.ToString & ":" & ex.Message
            Case SCTraceSwitch.TraceOptions.MessageReceived
                If Not msg Is Nothing Then
                    ' A message object whose ToString throws leaves mMessage as Nothing instead of
                    ' failing the trace call made inside the engine.
                    Try
                        mMessage = msg.ToString
                    Catch Ex1 As Exception
                        'Object in message conversion may have failed 
                    End Try

                End If
                mMessageSource = source.ToString()
            Case Else
                ' Any other trace kind is recorded as Off, which ToString has no case for, so such
                ' an event renders as Nothing.
                Me.mEventType = SCTraceSwitch.TraceOptions.Off
        End Select
    End Sub

    ''' <summary>
    ''' Builds the label used in every rendered line: type Door with name Front yields "Door
    ''' (Front)", and a missing or empty name yields just "Door".
    ''' </summary>
    Private Function MachineID() As String
        If Not mMachineName Is Nothing AndAlso mMachineName.Length > 0 Then
            Return mMachineType & " (" & mMachineName & ")"
        End If
        Return mMachineType
    End Function

    Public Overrides Function ToString() As String
        Select Case Me.mEventType
            Case SCTraceSwitch.TraceOptions.Reset
                Return MachineID() & ": State machine reset"
            Case SCTraceSwitch.TraceOptions.FinalState
                Return MachineID() & ": In final state"
            Case SCTraceSwitch.TraceOptions.EnterState
                Return MachineID() & ": Entering State: " & Me.mCurrentState
            Case SCTraceSwitch.TraceOptions.StateTransition
                Return MachineID() & ": Transition to State: " & Me.mCurrentState
            Case SCTraceSwitch.TraceOptions.MessageReceived
                Dim sb As New System.Text.StringBuilder
                sb.Append(MachineID())
                sb.Append(": Message Received")
                sb.Append(vbCrLf)
                sb.Append("  for state: ")
                sb.Append(Me.mCurrentState)
                sb.Append(vbCrLf)
                sb.Append("  Source is: ")
                sb.Append(mMessageSource)
                sb.Append(vbCrLf)
                sb.Append("  Message is: ")
                If Not mMessage Is Nothing Then sb.Append(mMessage) 'no end CRLF, don't want trize event to "hang" listview item
                Return sb.ToString()
            Case SCTraceSwitch.TraceOptions.ExceptionReceived
                Dim sb As New System.Text.StringBuilder
                sb.Append(Me.MachineID)
                sb.Append(": Exception Received")
                sb.Append(vbCrLf)
                sb.Append("  for state: ")
                sb.Append(Me.mCurrentState)
                sb.Append(vbCrLf)
                sb.Append("  Exception is: ")
                sb.Append(mException)
                Return sb.ToString()
        End Select

    End Function
End Class

Public Class SCTraceListener
    Inherits TraceListener

    'Dataset used to hold data
    Private mData As New DataSet
    'TraceEvent table within the datasset
    Private mTable As DataTable
    ''' <summary>
    ''' A filter excludes rather than selects: an event whose machine name equals MachineNameFilter
    ''' is dropped, while an empty filter or an event with no name lets it through.
    ''' </summary>
    Public MachineNameFilter As String
    Public MachineTypeFilter As String

    ''' <summary>
    ''' Builds one table of seven string columns, one per event property, which Write fills and
    ''' DumpCSV reads in this column order.
    ''' </summary>
    Public Sub New()
        mData.Tables.Add("TraceEvents")
        mTable = mData.Tables(0)

        mTable.Columns.Add("EventType", GetType(String))
        mTable.Columns.Add("MachineName", GetType(String))
        mTable.Columns.Add("MachineType", GetType(String))
        mTable.Columns.Add("CurrentState", GetType(String))
        mTable.Columns.Add("MessageSource", GetType(String))
        mTable.Columns.Add("Message", GetType(String))
        mTable.Columns.Add("Exception", GetType(String))
    End Sub


    Public ReadOnly Property GetData() As DataSet
        Get
            Return mData
        End Get
    End Property

    Public Overrides Sub Write(ByVal message As String)
        'no place to write to so we'll ignore as Traces can add detailed info
    End Sub

    Public Overrides Sub Write(ByVal message As Object, ByVal category As String)
        If category <> "StateCoder" Then Exit Sub

        ' Locking on the listener itself makes concurrent trace calls add rows one at a time.
        SyncLock Me
            Dim event1 As StateCoderTraceEvent
            Try
                ' A payload that is not a StateCoderTraceEvent fails the cast and is dropped
                ' silently.
                event1 = CType(message, StateCoderTraceEvent)
            Catch
                Exit Sub
            End Try
            If MachineNameFilter <> "" Then
                If event1.MachineName <> "" Then
                    If MachineNameFilter = event1.MachineName Then
                        Exit Sub
                    End If
                End If
            End If
            If MachineTypeFilter <> "" Then
                If event1.MachineType <> "" Then
                    If MachineTypeFilter = event1.MachineType Then
                        Exit Sub
                    End If
                End If
            End If


            ' Null properties are left unset so the cell stays DBNull, which DumpCSV writes as an
            ' empty quoted field.
            Dim d1 As DataRow = mTable.NewRow
            d1.BeginEdit()
            d1("EventType") = event1.EventType
            If Not event1.MachineName Is Nothing Then d1("MachineName") = event1.MachineName
            d1("MachineType") = event1.MachineType

            If Not event1.CurrentState Is Nothing Then d1("CurrentState") = event1.CurrentState
            If Not event1.MessageSource Is Nothing Then d1("MessageSource") = event1.MessageSource
            If Not event1.Message Is Nothing Then d1("Message") = event1.Message
            If Not event1.ExceptionDescription Is Nothing Then d1("Exception") = event1.ExceptionDescription

            d1.EndEdit()
            mTable.Rows.Add(d1)
            ' Accepting changes after each add keeps every row in the Unchanged state, so the
            ' DataSet carries no pending-change history.
            mTable.AcceptChanges()

        End SyncLock

    End Sub

    Public Overrides Sub WriteLine(ByVal message As String)
        ' see Write
    End Sub

    Public Overrides Sub WriteLine(ByVal message As Object, ByVal category As String)
        If category <> "StateCoder" Then Exit Sub
        ' WriteLine adds nothing over Write and produces one row per event.
        Write(message, category)
    End Sub

    Protected Overrides Sub Dispose(ByVal IsDisposing As Boolean)
        ' The DataSet is released only on an explicit dispose, after which GetData returns
        ' Nothing.
        If IsDisposing AndAlso mData IsNot Nothing Then
            mData.Dispose()
            mData = Nothing
            mTable = Nothing
        End If

        GC.SuppressFinalize(Me)
        MyBase.Dispose(IsDisposing)
    End Sub

    ''' <summary>
    ''' Writes a header row of quoted column names, then one line per row. The writer is flushed but
    ''' not closed, so the stream stays open for the caller.
    ''' </summary>
    Public Sub DumpCSV(ByVal outputstream As System.IO.Stream)
        Dim output As New System.IO.StreamWriter(outputstream)
        Dim bFirst As Boolean = True

        SyncLock Me

            'output column names
            For Each col As DataColumn In mTable.Columns
                If bFirst = False Then
                    output.Write(",")
                Else
                    bFirst = False
                End If
                output.Write("""" & col.ColumnName & """")
            Next
            output.WriteLine()


            'write rows
            For Each row As DataRow In mTable.Rows
                ' bFirst is reset for each row so the comma separator goes only between fields and
                ' never before the first.
                bFirst = True
                For Each col As Object In row.ItemArray
                    If bFirst = False Then
                        output.Write(",")
                    Else
                        bFirst = False
                    End If

                    ' Commas become spaces and quotes are doubled, so the value a,"b" is written
                    ' as "a ""b""". Any non-string cell, such as DBNull, becomes an empty pair of
                    ' quotes.
                    If TypeOf col Is String Then
                        Dim s As String = CType(col, String)
                        s = s.Replace(","c, " "c)
                        s = s.Replace("""", """""")
                        output.Write("""" & s & """")
                    Else
                        output.Write("""""")
                    End If

                Next
                output.WriteLine()
            Next
            'flush
            output.Flush()
        End SyncLock


    End Sub

End Class
