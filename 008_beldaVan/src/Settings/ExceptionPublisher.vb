' Two exception publishers for the exception management application block. ExceptionXMLPublisher
' receives the exception as XML and removes the connection string from its
' AdditionalInformationProperty element. Then, as that element's LogDB, LogEvent and LogFile
' attributes allow, it writes a row through PortalDB, an event log entry and an entry appended to
' an XML log file. Its private fields are filled by ParseError and ParseVersion just before the
' database call, and they stay on the instance between calls. ExceptionPublisher takes the
' exception object and appends plain text to a file named in the config settings.
Imports System.IO
Imports System.Text
Imports System.Xml
Imports Microsoft.ApplicationBlocks.ExceptionManagement
Imports System.Collections.Specialized

Namespace Settings
    Public Class ExceptionXMLPublisher : Implements IExceptionXmlPublisher
        ''' <summary>
        ''' Version fields are filled only by ParseVersion. An absent attribute leaves the value
        ''' from an earlier call on this instance, or the initial 0 or empty string on the first
        ''' call.
        ''' </summary>
        Private dllName As String = ""
        Private dllMajor As Integer
        Private dllMinor As Integer
        Private dllRev As Integer
        Private dllBuild As Integer

        ''' <summary>
        ''' Error fields written by ParseError, each cut to a fixed maximum length. Like the version
        ''' fields, they keep the previous call's value when an attribute is missing.
        ''' </summary>
        Private errType As String = ""
        Private errTitle As String = ""
        Private errFilename As String = ""
        Private errTarget As String = ""
        Private errSource As String = ""
        Private errStack As String = ""

        ''' <summary>
        ''' Copies the Exception element's attributes into the err fields. Nothing returns with all
        ''' fields unchanged. Left keeps at most the given number of characters, so a 600-character
        ''' Message is stored as its first 500.
        ''' </summary>
        Private Sub ParseError(ByRef aNode As XmlElement)
            If aNode Is Nothing Then
                Return
            End If

            ' Exception Type
            If aNode.HasAttribute("ExceptionType") Then errType = Left(aNode.GetAttribute("ExceptionType"), 100)

            ' Title of the error
            If aNode.HasAttribute("Message") Then errTitle = Left(aNode.GetAttribute("Message"), 500)

            ' Filename associated with the error
            If aNode.HasAttribute("FileName") Then errFilename = Left(aNode.GetAttribute("FileName"), 500)

            ' Function where the error originated
            If aNode.HasAttribute("TargetSite") Then errTarget = Left(aNode.GetAttribute("TargetSite"), 100)

            ' Get the Source 
            If aNode.HasAttribute("Source") Then errSource = Left(aNode.GetAttribute("Source"), 50)

            ' Get the Stack Trace.
            Dim apNode As XmlElement = aNode.SelectSingleNode("StackTrace")
            ' StackTrace is a child element rather than an attribute, so its text comes from
            ' InnerText.
            If Not apNode Is Nothing Then
                errStack = Left(apNode.InnerText, 1073741823)
            End If
        End Sub

        ''' <summary>
        ''' Reads the ExceptionManager attributes of the AdditionalInformationProperty element
        ''' itself. The four version parts go through CType to Integer, so a value such as "1a"
        ''' throws; Publish catches that and skips the database row.
        ''' </summary>
        Private Sub ParseVersion(ByRef aNode As XmlElement)
            If aNode Is Nothing Then
                Return
            End If

            ' Name of the .DLL
            If aNode.HasAttribute("ExceptionManager.Name") Then dllName = Left(aNode.GetAttribute("ExceptionManager.Name"), 255)

            If aNode.HasAttribute("ExceptionManager.Major") Then dllMajor = CType(aNode.GetAttribute("ExceptionManager.Major"), Integer)
            If aNode.HasAttribute("ExceptionManager.Minor") Then dllMinor = CType(aNode.GetAttribute("ExceptionManager.Minor"), Integer)
            If aNode.HasAttribute("ExceptionManager.Rev") Then dllRev = CType(aNode.GetAttribute("ExceptionManager.Rev"), Integer)
            If aNode.HasAttribute("ExceptionManager.Build") Then dllBuild = CType(aNode.GetAttribute("ExceptionManager.Build"), Integer)

        End Sub

        ''' <summary>
        ''' Failures never reach the caller. Each logging target has its own Try, and the outer Try
        ''' ends the call silently.
        ''' </summary>
        Public Sub Publish(ByVal exceptionInfo As XmlDocument, ByVal configSettings As NameValueCollection) Implements IExceptionXmlPublisher.Publish
            Dim dXMLList As XmlElement
            Dim XMLF As XmlDocument
            Dim dLog, dbConnLog As String
            dLog = ""
            dbConnLog = ""
            XMLF = New XmlDocument

            ' Directory of the application base. The date-named log file goes under its logs
            ' folder, and this variable is replaced by the config file name when one is given.
            Dim dPath As String = System.IO.Path.GetDirectoryName(System.AppDomain.CurrentDomain.BaseDirectory)

            Try
                ' Without an AdditionalInformationProperty element, nothing is logged anywhere.
                dXMLList = exceptionInfo.SelectSingleNode("//ExceptionInformation/AdditionalInformationProperty")
                If dXMLList Is Nothing Then
                    Exit Sub
                End If

                ' dXMLList is part of exceptionInfo, so removing the attribute here keeps the
                ' connection string out of the XML later written to the event log and the log
                ' file. The value is kept only for the database call.
                If dXMLList.HasAttribute("ConnectionString") Then
                    dbConnLog = dXMLList.GetAttribute("ConnectionString")
                    dXMLList.RemoveAttribute("ConnectionString")
                End If

                Dim offLog As Integer = -1
                ' CBool accepts values such as "True", "false" or "1". A value it cannot convert
                ' throws to the outer Catch before any target is tried, so that call logs nothing.
                If dXMLList.HasAttribute("LogDB") AndAlso CBool(dXMLList.GetAttribute("LogDB")) Then
                    offLog = 1
                Else
                    offLog = 0
                End If

                ' ############# -- Database Logging
                If offLog = 1 And dbConnLog.Length > 0 Then
                    ' Database logging needs LogDB true and a non-empty connection string. Parsing
                    ' happens here, right before use, so the fields hold this exception's values
                    ' unless an attribute is absent.
                    Try
                        Call ParseError(dXMLList.SelectSingleNode("Exception"))
                        Call ParseVersion(dXMLList)
                        Dim oDatabase As New beldaVan.Data.PortalDB(dbConnLog)
                        ' The ID attributes and the timestamp are converted with CType. A missing
                        ' attribute reads as an empty string and throws, so the row is not
                        ' written, but the event and file targets still run.
                        oDatabase.AddFailures(CType(dXMLList.GetAttribute("UsersID"), Integer), Now, CType(dXMLList.GetAttribute("PortalID"), Integer), -1, CType(dXMLList.GetAttribute("CustomersID"), Integer), CType(dXMLList.GetAttribute("UsersID"), Integer), CType(dXMLList.GetAttribute("ElementsID"), Integer), -1, -1, CType(dXMLList.GetAttribute("ExceptionManager.TimeStamp"), Date), errType, errTitle, errFilename, errTarget, errSource, errStack, dllName, dllMajor, dllMinor, dllRev, dllBuild, "", 0, 1)
                        oDatabase = Nothing
                    Catch ex As Exception
                    End Try
                End If

                ' ############# -- Event Logging
                If dXMLList.HasAttribute("LogEvent") AndAlso CBool(dXMLList.GetAttribute("LogEvent")) Then
                    Try
                        ' Creating a missing event source needs administrative rights. Any failure
                        ' is caught so that file logging still runs.
                        If Not EventLog.SourceExists("beldaVan") Then
                            EventLog.CreateEventSource("beldaVan", "beldaVan")
                        End If
                        ' The whole exception document is written, with the connection string
                        ' already removed.
                        EventLog.WriteEntry("beldaVan", exceptionInfo.OuterXml, EventLogEntryType.Error)
                    Catch ex As Exception
                        ' Eventlog is cause of round-trip error.
                    End Try
                End If

                ' File logging is on by default. It runs when LogFile is true or absent, and is
                ' off only when LogFile converts to False.
                Dim offLogFile As Integer = -1
                If dXMLList.HasAttribute("LogFile") AndAlso CBool(dXMLList.GetAttribute("LogFile")) Then
                    offLogFile = 1
                Else
                    offLogFile = 0
                End If

                ' ############# -- File Logging
                If offLogFile = 1 Or Not dXMLList.HasAttribute("LogFile") Then
                    Try
                        Dim dirXList As XmlElement
                        ' The logs folder is created under the base directory even when the
                        ' fileName setting points the log elsewhere.
                        If Not Directory.Exists(dPath & "\logs") Then
                            Directory.CreateDirectory(dPath & "\logs")
                        End If

                        ' Two-digit day, two-digit month and the four-digit year are joined with
                        ' no separators, e.g. day 5 of month 3 gives "0503" followed by the year,
                        ' then ".xml". The clock is read once, so the parts are of the same day.
                        Dim logDay As Date = Now
                        Dim logName As String = "\logs\" & logDay.Day.ToString("00") & logDay.Month.ToString("00") & logDay.Year & ".xml"
                        If Not configSettings Is Nothing Then
                            Try
                                ' A non-empty fileName setting is used as the full path in place
                                ' of the base directory and date-based name, so every entry goes
                                ' to that one file.
                                If configSettings("fileName") <> "" Then
                                    dPath = configSettings("fileName")
                                Else
                                    dPath &= logName
                                End If
                            Catch ex As Exception
                                dPath &= logName
                            End Try
                        Else
                            dPath &= logName
                        End If

                        Try
                            ' A missing file leaves XMLF empty. A new root is then started, and
                            ' Save writes a document holding only this entry. An existing file
                            ' that cannot be loaded skips this entry and is left as it is.
                            XMLF.Load(dPath)
                        Catch ex As Exception
                            If File.Exists(dPath) Then Throw
                        End Try

                        ' Insert to the XmlFile
                        dirXList = XMLF.SelectSingleNode("//root")
                        ' //root matches a root element at any depth, and a new root is added when
                        ' none is found. If the loaded file already has a different top-level
                        ' element, adding a second one throws and this entry is skipped.
                        If dirXList Is Nothing Then
                            dirXList = XMLF.CreateElement("root")
                            XMLF.AppendChild(dirXList)
                        End If

                        Dim dirXAdd As XmlElement

                        ' Each logged exception becomes one webclient element under root, in call
                        ' order.
                        dirXAdd = XMLF.CreateElement("webclient")

                        Try
                            ' The version comes from the assembly holding this code, not the one
                            ' that raised the exception. If reading it fails, the element is still
                            ' written without these attributes.
                            Dim oMyAssembly As System.Reflection.Assembly = System.Reflection.Assembly.GetExecutingAssembly
                            Dim oMyAssemblyName As System.Reflection.AssemblyName = oMyAssembly.GetName()

                            dirXAdd.SetAttribute("Name", oMyAssemblyName.Name)
                            dirXAdd.SetAttribute("Major", oMyAssemblyName.Version.Major)
                            dirXAdd.SetAttribute("Minor", oMyAssemblyName.Version.Minor)
                            dirXAdd.SetAttribute("Rev", oMyAssemblyName.Version.Revision)
                            dirXAdd.SetAttribute("Build", oMyAssemblyName.Version.Build)
                        Catch ex As Exception
                        End Try

                        ' The parts are unpadded, and Now is read once per part. Day 5, month 3,
                        ' 9:07:02 and 45 ms give "5/3/", then the year, then "-9:7:2:45".
                        dirXAdd.SetAttribute("Date", Now.Day & "/" & Now.Month & "/" & Now.Year & "-" & Now.Hour & ":" & Now.Minute & ":" & Now.Second & ":" & Now.Millisecond)
                        ' The exception XML is nested as the element's content.
                        dirXAdd.InnerXml = exceptionInfo.OuterXml
                        dirXList.AppendChild(dirXAdd)

                        ' Save rewrites the whole file, so each call's cost grows with the number
                        ' of entries already in it.
                        XMLF.Save(dPath)
                    Catch ex As Exception
                        ' File is being held open by another thread?
                    End Try
                End If

            Catch ex As Exception
            End Try
        End Sub
    End Class

    ''' <summary>
    ''' Plain-text publisher. Unlike the XML publisher, it catches no errors, so a failure such as a
    ''' log file that cannot be opened reaches the caller.
    ''' </summary>
    Public Class ExceptionPublisher : Implements IExceptionPublisher

        ' filename of our log
        Private m_LogName As String = "C:\beldaVan.Server.txt"
        ''' <summary>
        ''' Set from the SMTPServer and operatorMail settings and kept on the instance; Publish
        ''' itself does not read them.
        ''' </summary>
        Private m_OpMail As String = ""
        Private m_SMTPServer As String = ""

#Region " Implementation "

        ''' <summary>
        ''' Publish operation
        ''' </summary>
        Public Sub Publish(ByVal exception As System.Exception, ByVal additionalInfo As System.Collections.Specialized.NameValueCollection, ByVal configSettings As System.Collections.Specialized.NameValueCollection) Implements Microsoft.ApplicationBlocks.ExceptionManagement.IExceptionPublisher.Publish

            ' Check the current settings, and read in a new filename if specified
            If Not (configSettings Is Nothing) Then
                ' Each setting replaces its field only when present and non-empty, and the new
                ' value stays for later calls. An empty setting therefore keeps the previous or
                ' default value.
                If (Not (configSettings("fileName") Is Nothing) AndAlso (configSettings("fileName").Length > 0)) Then
                    m_LogName = configSettings("fileName")
                End If
                If (Not (configSettings("SMTPServer") Is Nothing) AndAlso (configSettings("SMTPServer").Length > 0)) Then
                    m_SMTPServer = configSettings("SMTPServer")
                End If
                If (Not (configSettings("operatorMail") Is Nothing) AndAlso (configSettings("operatorMail").Length > 0)) Then
                    m_OpMail = configSettings("operatorMail")
                End If

                ' Build an output string to send to a log file
                Dim sb As New System.Text.StringBuilder

                ' Nothing is written unless both configSettings and additionalInfo are supplied.
                If Not (additionalInfo Is Nothing) Then
                    sb.AppendFormat("{0}Common Information{0}", Environment.NewLine)
                    sb.AppendFormat("{0}Additonal Info:", Environment.NewLine)
                    Dim key As String
                    ' For a key with several values, Get returns them joined by commas.
                    For Each key In additionalInfo
                        sb.AppendFormat("{0}{1}: {2}", Environment.NewLine, key, additionalInfo.Get(key))
                    Next

                    ' exception must not be Nothing here. Its ToString, which includes the stack
                    ' trace, follows a blank line.
                    sb.AppendFormat("{0}{0}Exception Information{0}{1}", Environment.NewLine, exception.ToString)

                    ' Open and write to our log file
                    Dim m_File As FileStream = File.Open(m_LogName, FileMode.Append, FileAccess.Write)
                    Dim m_Stream As New StreamWriter(m_File)
                    m_Stream.Write(sb.ToString)
                    m_Stream.Close()
                    m_File.Close()
                End If

            End If

        End Sub

#End Region

    End Class
End Namespace
