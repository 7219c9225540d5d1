Option Strict On

''' <summary>
''' Implements a message source that reads from a stream and breaks up the stream into
''' messages.
''' </summary>
''' <remarks>The stream contents is broken into messages using an attached IMessageParser
''' object, which defines a custom mechanism for parsing out messages - for example using
''' regexes. The message consumer is notified with the whole string of each message
''' once the parser determines that the message has been received.
'''</remarks>
Public NotInheritable Class ParsingStreamReader
    Inherits GenericMessageSourceBase

    Private myqueue As New System.Collections.Queue
    Private myStream As System.IO.Stream
    Private myenc As System.Text.Encoding
    Private myParser As IMessageParser

    Private Const bufsize As Integer = 1024
    Private myLowQueueBound As Integer = 128

    ''' <summary>
    ''' VB array bounds are inclusive, so this holds bufsize + 1 bytes; reads fill at most
    ''' bufsize of them.
    ''' </summary>
    Private buf(bufsize) As Byte
    Private charbuf() As Char
    Private readflags As ParsingStreamReaderFlags
    Private queuesoverflowing As Boolean
    Private bytesinbuffer As Integer
    Private buftimer As Threading.Timer
    Private myDec As System.Text.Decoder
    ''' <summary>
    ''' One-byte read target used only in ReadSingleChars mode.
    ''' </summary>
    Private sbuf(0) As Byte

    Public Sub New(ByVal BaseStream As System.IO.Stream, ByVal Parser As IMessageParser)
        Me.New(BaseStream, New System.Text.UTF8Encoding, Parser, ParsingStreamReaderFlags.None)
    End Sub

    Public Sub New(ByVal BaseStream As System.IO.Stream, ByVal Parser As IMessageParser, _
                   ByVal flags As ParsingStreamReaderFlags)
        Me.New(BaseStream, New System.Text.UTF8Encoding, Parser, flags)
    End Sub

    Public Sub New(ByVal BaseStream As System.IO.Stream, ByVal UseEncoder As System.Text.Encoding, ByVal Parser As IMessageParser)
        Me.New(BaseStream, UseEncoder, Parser, ParsingStreamReaderFlags.None)
    End Sub

    Public Sub New(ByVal BaseStream As System.IO.Stream, ByVal UseEncoder As System.Text.Encoding, ByVal Parser As IMessageParser, _
                    ByVal flags As ParsingStreamReaderFlags)

        If (BaseStream Is Nothing) Or (Parser Is Nothing) Then Throw New StateException("IllegalParameterValue")
        myStream = BaseStream
        If UseEncoder Is Nothing Then UseEncoder = New System.Text.UTF8Encoding
        myenc = UseEncoder
        myDec = myenc.GetDecoder
        myParser = Parser
        readflags = flags

        If (readflags And ParsingStreamReaderFlags.ReadSingleChars) <> 0 Then
            ' The timer is created disarmed. Each single-byte read re-arms it for 200 ms, so
            ' bytes gathered so far are parsed once the stream has been idle that long.
            buftimer = New Threading.Timer(AddressOf BufferTimer, Nothing, -1, -1)
        End If


        If (readflags And ParsingStreamReaderFlags.RequireExplicitStart) = 0 Then
            ' Without RequireExplicitStart, reading begins during construction, so messages
            ' can be queued before the source is added anywhere.
            BeginStreamRead()
        End If
    End Sub

    Private Sub BufferTimer(ByVal info As Object)
        ' Takes the same lock as ReadComplete, so a flush cannot interleave with a byte being
        ' appended to buf.
        SyncLock myqueue
            If bytesinbuffer > 0 Then
                ProcessBufRead(bytesinbuffer)
                bytesinbuffer = 0
            End If
        End SyncLock
    End Sub

    Private Sub ProcessBufRead(ByVal Amount As Integer)
        Dim CharLen As Integer
        Dim TmpBuf() As Char
        Dim SaveOffset As Integer

        ' An Amount of 0 means end of stream. Leftover characters are queued only with
        ' QueueFinalChars, then Nothing is queued as the end marker.
        If Amount = 0 Then
            If Not charbuf Is Nothing And Not ((readflags And ParsingStreamReaderFlags.QueueFinalChars) = 0) Then
                myqueue.Enqueue(New String(charbuf))
            End If
            ' Add end of stream info to Queue
            ' reader queue waiters will wake up and see the null message
            myqueue.Enqueue(Nothing)
        Else
            CharLen = myDec.GetCharCount(buf, 0, Amount)

            If Not charbuf Is Nothing Then
                SaveOffset = charbuf.Length
                ' New characters follow the leftover ones. For example, 3 leftover and 10
                ' decoded gives a 13-character buffer, with decoding starting at offset 3.
                ReDim TmpBuf(CharLen + SaveOffset - 1)
                charbuf.CopyTo(TmpBuf, 0)
                charbuf = Nothing
            Else
                ReDim TmpBuf(CharLen - 1)
            End If


            myDec.GetChars(buf, 0, Amount, TmpBuf, SaveOffset)
            ' The parser may replace TmpBuf with its unconsumed tail or with Nothing.
            myParser.Parse(myqueue, TmpBuf)
            If Not TmpBuf Is Nothing AndAlso TmpBuf.Length > 0 Then
                'retain remaining data
                charbuf = TmpBuf
            End If
        End If


        If myqueue.Count > 0 Then
            SetExistingWaitHandle(True)
        End If
    End Sub

    Private Sub ReadComplete(ByVal ar As System.IAsyncResult)
        Dim Amount As Integer

        SyncLock myqueue

            Try
                Amount = myStream.EndRead(ar)

                ' In single-byte mode, bytes collect in buf and are parsed only when bufsize
                ' is reached or the timer fires. A zero-length read falls through to
                ' end-of-stream handling.
                If Amount = 1 And Not (readflags And ParsingStreamReaderFlags.ReadSingleChars) = 0 Then
                    ' the timer handler processes a partially filled buffer
                    ' calls to the timer handler are serialized by the lock on the queue
                    buf(bytesinbuffer) = sbuf(0)
                    bytesinbuffer += 1
                    If bytesinbuffer = bufsize Then
                        Amount = bytesinbuffer
                        bytesinbuffer = 0
                    Else
                        BeginStreamRead()
                        Exit Sub
                    End If
                End If

                If (Amount > 0) Then
                    ProcessBufRead(Amount)
                    'If queue is filling up, wait
                    If myqueue.Count < myLowQueueBound Then
                        BeginStreamRead()
                    Else
                        queuesoverflowing = True
                    End If
                Else
                    ' With RequireExplicitStart, end of data does not call StopRead, so no end
                    ' marker is queued here.
                    If (readflags And ParsingStreamReaderFlags.RequireExplicitStart) = 0 Then StopRead()
                End If
            Catch ex As Exception
                ' Any read error ends the source the same way as end of data: the end marker
                ' is queued and the stream is dropped.
                StopRead()
            End Try

        End SyncLock
    End Sub

    Public Sub StopRead()
        SyncLock myqueue
            If Not buftimer Is Nothing Then buftimer.Dispose()
            BufferTimer(Nothing)
            ProcessBufRead(0)
            myStream = Nothing
        End SyncLock
    End Sub

    Private Sub BeginStreamRead()
        Try
            Dim iasres As IAsyncResult

            If Not (readflags And ParsingStreamReaderFlags.ReadSingleChars) = 0 Then
                iasres = myStream.BeginRead(sbuf, 0, 1, AddressOf ReadComplete, Nothing)
                ' Restarts the 200 ms one-shot flush for every byte requested.
                buftimer.Change(200, -1)
            Else
                iasres = myStream.BeginRead(buf, 0, bufsize, AddressOf ReadComplete, Nothing)
            End If
        Catch ex As Exception
            StopRead()
        End Try
    End Sub

    Public Sub StartRead()
        If (readflags And ParsingStreamReaderFlags.RequireExplicitStart) = 0 Then
            ' Only valid with RequireExplicitStart, because otherwise the constructor has
            ' already started reading.
            Throw New StateException("CantCallStartRead")
        End If
        BeginStreamRead()
    End Sub

    ''' <summary>
    ''' Specifies the maximum size of the message queue after which
    ''' the ParsingStreamReader will stop reading until it
    ''' falls below this size.
    ''' </summary>
    ''' <value>The maximum size of the queue in messages. This value
    ''' is coarse because of the variable number of characters in each message.
    ''' Minimum value is 32.</value>
    ''' <remarks>Default is 128.</remarks>
    Public Property MaxInternalQueueSize() As Integer
        Get
            Return myLowQueueBound
        End Get
        Set(ByVal Value As Integer)
            If Value < 32 Then Throw New StateException("IllegalParameterValue")
            myLowQueueBound = Value
        End Set
    End Property

    Public Overrides ReadOnly Property MessageReady() As Boolean
        Get
            ' Read without taking the lock.
            Return myqueue.Count > 0
        End Get
    End Property

    ''' <summary>
    ''' Returns Nothing when the queue is empty, the same value used as the end marker.
    ''' </summary>
    Public Overrides Function RetrieveMessage() As Object
        SyncLock myqueue
            If myqueue.Count > 0 Then
                ' Resumes a paused reader only if the stream is still open.
                If myqueue.Count < myLowQueueBound AndAlso Not myStream Is Nothing AndAlso queuesoverflowing Then
                    queuesoverflowing = False
                    BeginStreamRead()
                End If

                ' When the last message is being taken, an ended stream gets an end marker
                ' queued behind it so the consumer still sees the end. Otherwise the wait
                ' handle is cleared.
                If myqueue.Count = 1 Then
                    If myStream Is Nothing AndAlso Not myqueue.Peek Is Nothing Then
                        myqueue.Enqueue(Nothing)
                    Else
                        SetExistingWaitHandle(False)
                    End If
                End If
                Return myqueue.Dequeue
            End If
        End SyncLock
    End Function


End Class
