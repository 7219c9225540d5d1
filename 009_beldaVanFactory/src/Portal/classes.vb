' Supplies the shared pieces the portal and task machines build on. These are event arguments that
' carry a portal ID, and a common master base holding XML, connection and force-exit state. There
' is also an attribute that tags task classes with an ID, title, description and database flag,
' plus two exception publishers that write reports to files. Last is a holder for a task's ID,
' title and settings.
Imports System.Threading
Imports System.Xml
Imports System.Text
Imports System.IO
Imports System.Data.SqlClient
Imports System.ComponentModel
Imports Ralnorix.StateCoder
Imports System.Collections.Specialized
Imports Microsoft.ApplicationBlocks.ExceptionManagement
Imports beldaVan.Core.Support
Imports beldaVan.Factory.Hub
Namespace Portal
''' <summary>
''' Adds a portal ID to the hub event arguments; each constructor passes its remaining values to the
''' matching base constructor.
''' </summary>
Public Class PortalEventArgs
    Inherits Factory.Hub.HubEventArgs
    Private _PortalID As Integer = 0
    Public Sub New()
        MyBase.new()
    End Sub
    ''' <summary>
    ''' tPipeID becomes PortalID and tTaskID goes to the base.
    ''' </summary>
    Public Sub New(ByVal tPipeID As Integer, ByVal tTaskID As Integer, ByVal tTaskType As EventArgType, ByVal tResponse As EventLogEntryType, ByVal tMessage As String, ByVal tStackTrace As String)
        MyBase.new(tTaskID, tTaskType, tResponse, tMessage, tStackTrace)
        _PortalID = tPipeID
    End Sub

    Public Sub New(ByVal tPipeID As Integer, ByVal tTaskType As EventArgType, ByVal tResponse As EventLogEntryType, ByVal tMessage As String, ByVal tStackTrace As String)
        MyBase.new(tTaskType, tResponse, tMessage, tStackTrace)
        _PortalID = tPipeID
    End Sub

    ''' <summary>
    ''' PortalID stays at its initial zero.
    ''' </summary>
    Public Sub New(ByVal tTaskType As EventArgType, ByVal tResponse As EventLogEntryType, ByVal tMessage As String, ByVal tStackTrace As String)
        MyBase.new(tTaskType, tResponse, tMessage, tStackTrace)
    End Sub

    ''' <summary>
    ''' Also takes a hub ID string, which is passed to the base ahead of the event type.
    ''' </summary>
    Public Sub New(ByVal tHubID As String, ByVal tPipeID As Integer, ByVal tTaskType As EventArgType, ByVal tResponse As EventLogEntryType, ByVal tMessage As String, ByVal tStackTrace As String)
        MyBase.New(tHubID, tTaskType, tResponse, tMessage, tStackTrace)
        _PortalID = tPipeID
    End Sub

    Public Property PortalID() As Integer
        Get
            Return _PortalID
        End Get
        Set(ByVal value As Integer)
            _PortalID = value
        End Set
    End Property
End Class

''' <summary>
''' Only carries a back reference to its PortalMaster, hidden from property grids.
''' </summary>
Public Class PortalTasks
    <Browsable(False)> Public Parent As PortalMaster
End Class
End Namespace

#Region " Factory Items "
''' <summary>
''' Base for the collection-based state machines; it holds the XML document, the source XML file
''' path, a connection string, a ForceExit flag and a timer.
''' </summary>
Public MustInherit Class CommonMaster
    Inherits SysCollection
    Public xmlDoc As xmlDocument
    Friend xmlDefine As xmlElement
    Protected _xmlFile As String
    Protected _ConnectionString As String
    Protected _ForceExit As Boolean
    ''' <summary>
    ''' KillMe's signature fits a Threading.Timer callback.
    ''' </summary>
    Protected _ThreadTimer As Threading.Timer

    Public Sub New(ByVal flags As StateMachineFlags)
        MyBase.New(flags)
    End Sub

    <Browsable(False)>  Public Property xmlFile() As String
        Get
            Return _xmlFile
        End Get
        Set(ByVal Value As String)
            _xmlFile = Value
        End Set
    End Property
    <Browsable(False)>  Friend Property ConnectionString() As String
        Get
            Return _ConnectionString
        End Get
        Set(ByVal Value As String)
            _ConnectionString = Value
        End Set
    End Property
    <Category("Status")>  Public Property ForceExit() As Boolean
        Get
            Return _ForceExit
        End Get
        Set(ByVal Value As Boolean)
            _ForceExit = Value
        End Set
    End Property

    ''' <summary>
    ''' Aborts the state machine and swallows any exception, so a timer callback never throws; the
    ''' state argument is ignored.
    ''' </summary>
    Protected Sub KillMe(ByVal state As Object)
        Try
            AbortStateMachine()
        Catch ex As Exception
            Err.Clear()
        End Try
    End Sub
End Class

''' <summary>
''' Usable once per class and not inherited by subclasses, so each task class carries its own.
''' </summary>
<AttributeUsage(AttributeTargets.Class, AllowMultiple:=False, Inherited:=False)> _
Public Class TaskInfoAttribute
    Inherits Attribute

    Public Sub New(ByVal mID As Integer, ByVal mTitle As String, ByVal mDescription As String, ByVal mIgnoreDB As Boolean)
        _Title = mTitle
        _ID = mID
        _Description = mDescription
        _IgnoreDB = mIgnoreDB
    End Sub

    Private _Title As String 'Task Step Define
    Private _ID As Integer
    Private _Description As String
    Private _IgnoreDB As Boolean

    Public ReadOnly Property ID() As Integer
        Get
            Return Me._ID
        End Get
    End Property

    Public ReadOnly Property Title() As String
        Get
            Return Me._Title
        End Get
    End Property
    Public ReadOnly Property Description() As String
        Get
            Return Me._Description
        End Get
    End Property
    Public ReadOnly Property IgnoreDB() As Boolean
        Get
            Return Me._IgnoreDB
        End Get
    End Property

    ''' <summary>
    ''' Returns only the title; for a title of Load, the result is "Title: Load".
    ''' </summary>
    Public Overrides Function ToString() As String
        Return "Title: " & _Title
    End Function
End Class

Public Class ExceptionXMLPublisher
    Implements IExceptionXmlPublisher

    ''' <summary>
    ''' Writes the exception XML to the configured fileName, or to the default path when that
    ''' setting is absent or empty.
    ''' </summary>
    Public Sub Publish(ByVal exceptionInfo As System.Xml.XmlDocument, ByVal configSettings As System.Collections.Specialized.NameValueCollection) Implements IExceptionXmlPublisher.Publish
        Dim strFileName As String
        If Not configSettings Is Nothing AndAlso Not configSettings.Item("fileName") Is Nothing AndAlso configSettings.Item("fileName").Length > 0 Then
            strFileName = configSettings.Item("fileName")
        Else
            strFileName = "C:\ErrorLog.xml"
        End If
        ' FileMode.Create overwrites the file, so each publish keeps only the latest report.
        Dim f As FileStream = System.IO.File.Open(strFileName, FileMode.Create, FileAccess.ReadWrite)
        Dim s As New StreamWriter(f)
        s.Write(exceptionInfo.OuterXml)
        ' Closing the writer flushes its text before the stream is closed.
        s.Close()
        f.Close()
    End Sub
End Class

Public Class ExceptionPublisher
    Implements IExceptionPublisher

#Region " Member Variables "

    Private m_LogName As String = "C:\beldaVan.Server.txt"
    Private m_OpMail As String = ""
    Private m_SMTPServer As String = ""

#End Region

#Region " Publish Method "

    ''' <summary>
    ''' A text report is written only when both configSettings and additionalInfo are non-null.
    ''' Values read from the config stay in the fields, so a later call without them reuses the
    ''' earlier values.
    ''' </summary>
    Public Sub Publish(ByVal exception As System.Exception, ByVal additionalInfo As System.Collections.Specialized.NameValueCollection, ByVal configSettings As System.Collections.Specialized.NameValueCollection) Implements IExceptionPublisher.Publish

        'Set our variables from the configSettings collection.  This collection is built
        'from the configuration file
        If Not configSettings Is Nothing Then
            'Set the variables based upon someone having set them up in the config file.
            If Not configSettings.Item("fileName") Is Nothing AndAlso configSettings.Item("fileName").Length > 0 Then
                m_LogName = configSettings.Item("fileName")
            End If
            If Not configSettings.Item("SMTPServer") Is Nothing AndAlso configSettings.Item("SMTPServer").Length > 0 Then
                m_SMTPServer = configSettings.Item("SMTPServer")
            End If
            If Not configSettings.Item("operatorMail") Is Nothing AndAlso configSettings.Item("operatorMail").Length > 0 Then
                m_OpMail = configSettings.Item("operatorMail")
            End If

            'Build a string that represents the additonal information
            Dim additonalInfoText As New StringBuilder
            If Not additionalInfo Is Nothing Then
                ' The report holds a General Information header, then one "key: value" line per
                ' additional-info entry, then the exception's full ToString text.
                additonalInfoText.AppendFormat("{0}General Information{0}", System.Environment.NewLine)
                additonalInfoText.AppendFormat("{0}Additonal Info:", System.Environment.NewLine)

                Dim key As String
                For Each key In additionalInfo
                    additonalInfoText.AppendFormat("{0}{1}: {2}", System.Environment.NewLine, key, additionalInfo.Get(key))
                Next

                additonalInfoText.AppendFormat("{0}{0}Exception Information{0}{1}", System.Environment.NewLine, exception.ToString())
                ' FileMode.Create truncates the log, so the file holds only the latest exception.
                Dim f As FileStream = System.IO.File.Open(m_LogName, FileMode.Create, FileAccess.ReadWrite)
                Dim s As New StreamWriter(f)
                s.Write(additonalInfoText.ToString())
                s.Close()
                f.Close()
            End If
        End If

    End Sub

#End Region

End Class
#End Region

#Region " Task Items "
Namespace Task
''' <summary>
''' Carries a task's ID, title and XML settings element; Title and Settings are Friend, so only this
''' assembly reads or sets them.
''' </summary>
Public Class TaskPropertyValues
    Private _TaskID As Integer
    Friend Title As String
    Friend Settings As xmlElement
    Friend Property TaskID() As Integer
        Get
            Return _TaskID
        End Get
        Set(ByVal Value As Integer)
            _TaskID = Value
        End Set
    End Property
End Class
End Namespace
#End Region
