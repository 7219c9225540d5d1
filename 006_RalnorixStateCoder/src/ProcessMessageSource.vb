Option Explicit On
Option Strict On
''' <summary>
''' Represents event messages received when a process is 
''' running to completion. This class can also be used
''' with a process launched from within the state machine
''' </summary>
''' <remarks>Once the message is returned, this 
''' class must be disposed, for example by setting
''' the SourceFlags argument to AutoDispose flags when
''' passed to AddMessageSource.</remarks>
Public NotInheritable Class ProcessMessageSource
    Inherits GenericMessageSourceBase

    Private myproc As System.Diagnostics.Process
    Private mytoString As String
    Private myhasexited As Boolean
    Private myRetrieved As Boolean
    Private sinkexited As Boolean

    ''' <summary>
    ''' Constructor for the ProcessMessageSource class
    ''' </summary>
    ''' <param name="processid">Processid of the process to be monitored</param>
    ''' <remarks>You may call the Dispose method of this class after adding
    ''' it otherwise the Dispose method is automatically called when the state
    ''' message source containing this object is disposed.</remarks>
    Public Sub New(ByVal processid As Integer)
        MyBase.New()
        ' Both process constructors set the same flags, so either form is added to a machine
        ' in the same way.
        Me.SourceFlags = MessageSourceFlags.OneShot Or MessageSourceFlags.AutoDispose

        Try
            ' GetProcessById throws ArgumentException when no process has that id; that case
            ' is reported as StateException "InvalidProcessId".
            myproc = Process.GetProcessById(processid)
        Catch ex As ArgumentException
            Throw New StateException("InvalidProcessId")
        Catch ex As Exception
            Throw ex
        End Try

        ' A process that has already ended signals the wait handle at once and gets no Exited
        ' handler, so sinkexited stays False and Dispose leaves myproc alone.
        If myproc.HasExited Then
            myhasexited = True
            SetExistingWaitHandle(True)
            Exit Sub
        End If

        sinkexited = False
        myhasexited = False
        myRetrieved = False
        myproc.EnableRaisingEvents = True

        ' sinkexited is set before the Exited handler is attached and cleared when it runs; Dispose relies on it
        ' to decide whether to detach and dispose myproc.
        sinkexited = True
        AddHandler myproc.Exited, AddressOf ProcessExited

        Try
            ' If ToString fails with InvalidOperationException after the Exited handler has
            ' already run, an empty name is kept; otherwise the error propagates.
            mytoString = myproc.ToString
        Catch ex As InvalidOperationException
            If myhasexited Then
                mytoString = ""
            Else
                Throw ex
            End If
        Catch ex As Exception
            Throw ex
        End Try

    End Sub

    ''' <summary>
    ''' Constructor for the ProcessMessageSource class
    ''' </summary>
    ''' <param name="processfilename">The process filename to start</param>
    ''' <param name="processcmdline">Commandline used to start the process</param>
    ''' <remarks>The process is immediately started when the constructor evaluates.
    ''' If you call Dispose on this class before adding it to the state machine,
    ''' the process is immediately terminated.</remarks>
    Public Sub New(ByVal processfilename As String, ByVal processcmdline As String)
        MyBase.New()
        Me.SourceFlags = MessageSourceFlags.OneShot Or MessageSourceFlags.AutoDispose
        sinkexited = False
        myhasexited = False
        myRetrieved = False

        Try
            myproc = Process.Start(processfilename, processcmdline)
        Catch ex As System.ComponentModel.Win32Exception
            Throw ex
        Catch ex As ArgumentException
            Throw ex
        Catch ex As Exception
            Throw ex
        End Try

        If myproc.HasExited Then
            myhasexited = True
            SetExistingWaitHandle(True)
            Exit Sub
        Else
            myproc.EnableRaisingEvents = True
            sinkexited = True
            AddHandler myproc.Exited, AddressOf ProcessExited
        End If

        Try
            mytoString = myproc.ToString
        Catch ex As InvalidOperationException
            If myhasexited Then
                mytoString = ""
            Else
                Throw ex
            End If
        Catch ex As Exception
            Throw ex
        End Try

    End Sub

    ''' <summary>
    ''' Constructor for the ProcessMessageSource class
    ''' </summary>
    ''' <param name="processfilename">The process filename to start</param>
    ''' <remarks>The process is immediately started when the constructor evaluates.
    ''' If you call Dispose on this class before adding it to the state machine,
    ''' the process is immediately terminated.</remarks>
    Public Sub New(ByVal processfilename As String)
        Me.New(processfilename, "")
    End Sub

    ''' <summary>
    ''' Detaches itself so it runs at most once. It clears sinkexited, so a later Dispose does
    ''' not dispose the Process object handed out by RetrieveMessage.
    ''' </summary>
    Private Sub ProcessExited(ByVal sender As Object, ByVal e As System.EventArgs)
        myhasexited = True
        RemoveHandler DirectCast(sender, System.Diagnostics.Process).Exited, AddressOf ProcessExited
        sinkexited = False
        SetExistingWaitHandle(True)
    End Sub

    ''' <summary>
    ''' myproc is disposed only while the Exited handler is still attached, that is, before the
    ''' process has been seen to end.
    ''' </summary>
    Public Overrides Sub Dispose()
        MyBase.Dispose()
        If sinkexited Then
            RemoveHandler myproc.Exited, AddressOf ProcessExited
            myproc.Dispose()
            myproc = Nothing
            sinkexited = False
        End If
    End Sub

    ''' <summary>
    ''' True at most once: after RetrieveMessage has been called this always returns False.
    ''' </summary>
    Public Overrides ReadOnly Property MessageReady() As Boolean
        Get
            If myRetrieved Then Return False
            Return myhasexited
        End Get
    End Property

    Public Overrides Function RetrieveMessage() As Object
        myRetrieved = True

        ' The message is the Process object itself, so the consumer can read properties such
        ' as ExitCode.
        Return myproc
    End Function

    Public Overrides Function ToString() As String
        Return mytoString
    End Function
End Class
