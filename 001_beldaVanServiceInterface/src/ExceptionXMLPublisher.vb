' Appends each published exception document to an XML log under a single root element, together
' with the executing assembly's name and version and a timestamp. The log path comes from the
' fileName setting, or else from a per-day name in a logs folder beside the application. The whole
' file is loaded, extended and saved on every call, and every error is swallowed, so publishing
' never throws to the caller.
Option Strict Off
Option Explicit On 
Imports System.Drawing.SystemIcons
Imports System.Security.Cryptography
Imports System.Drawing.Drawing2D
Imports System.Collections.Specialized
Imports Microsoft.ApplicationBlocks.ExceptionManagement
Imports System.IO
Imports System.Xml
Imports System.Reflection

Public Class ExceptionXMLPublisher
    Implements IExceptionXmlPublisher


    Public Sub Publish(ByVal exceptionInfo As XmlDocument, ByVal configSettings As System.Collections.Specialized.NameValueCollection) Implements Microsoft.ApplicationBlocks.ExceptionManagement.IExceptionXmlPublisher.Publish
        Dim Node As XmlElement

        Dim objXML As New Xml.XmlDocument
        objXML.XmlResolver = Nothing
        ' GetDirectoryName drops the trailing separator of the application's base directory, so
        ' "\logs" can be appended directly.
        Dim m_LogName As String = System.IO.Path.GetDirectoryName(AppDomain.CurrentDomain.BaseDirectory)

        Try
            ' The logs folder is created even when fileName points somewhere else.
            If Not Directory.Exists(m_LogName & "\logs") Then
                Directory.CreateDirectory(m_LogName & "\logs")
            End If

            If Not configSettings Is Nothing Then
                Try
                    ' A missing key returns Nothing, which VB compares as equal to "", so it also
                    ' takes the dated default. For day 5 and month 3 the name is admin0503,
                    ' followed by the four-digit year and .xml.
                    If configSettings("fileName") <> "" Then
                        m_LogName = configSettings("fileName")
                    Else
                        ' The default name is "admin" followed by the two-digit day, two-digit
                        ' month and year.
                        m_LogName = m_LogName & "\logs\admin" & Now.Day.ToString("00") & Now.Month.ToString("00") & Now.Year & ".xml"
                    End If
                Catch ex As Exception
                    m_LogName = m_LogName & "\logs\admin" & Now.Day.ToString("00") & Now.Month.ToString("00") & Now.Year & ".xml"
                End Try
            Else
                m_LogName = m_LogName & "\logs\admin" & Now.Day.ToString("00") & Now.Month.ToString("00") & Now.Year & ".xml"
            End If

            Try
                ' A missing file leaves an empty document, and the save below then writes a new
                ' file. An existing file that cannot be loaded skips this entry and is kept.
                objXML.Load(m_LogName)
            Catch ex As Exception
                If File.Exists(m_LogName) Then Throw
            End Try

            Node = objXML.SelectSingleNode("//root")
            If Node Is Nothing Then
                Node = objXML.CreateElement("root")
                objXML.AppendChild(Node)
            End If

            Dim Messagenode As XmlElement

            Messagenode = objXML.CreateElement("admin")
            Try
                Dim objAssembly As [Assembly] = [Assembly].GetExecutingAssembly
                Dim objAssemblyName As AssemblyName = objAssembly.GetName
                Messagenode.SetAttribute("Name", objAssemblyName.Name)
                Messagenode.SetAttribute("Major", objAssemblyName.Version.Major)
                Messagenode.SetAttribute("Minor", objAssemblyName.Version.Minor)
                Messagenode.SetAttribute("Rev", objAssemblyName.Version.Revision)
                Messagenode.SetAttribute("Build", objAssemblyName.Version.Build)
            Catch ex As Exception
                Try

                Catch ex2 As Exception

                End Try

            End Try
            ' Date parts are not zero-padded; they are separated by slashes and colons, with
            ' milliseconds last.
            Messagenode.SetAttribute("Date", Now.Day & "/" & Now.Month & "/" & Now.Year & "-" & Now.Hour & ":" & Now.Minute & ":" & Now.Second & ":" & Now.Millisecond)
            ' The exception document's outer XML becomes the child content of the admin element.
            Messagenode.InnerXml = exceptionInfo.OuterXml

            Node.AppendChild(Messagenode)
            ' Save rewrites the whole file, so each call takes longer as the log grows.
            objXML.Save(m_LogName)

        Catch ex As Exception
            Err.Clear()
        End Try
    End Sub
End Class
