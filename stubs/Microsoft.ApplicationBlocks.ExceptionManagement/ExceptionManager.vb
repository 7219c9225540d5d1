' Stand-in for Microsoft.ApplicationBlocks.ExceptionManagement (Exception Management Application Block),
' written from its callers: Publish hands an exception to the publishers that the <exceptionManagement>
' config section names, or to the trace log when there is no section.
Imports System.Collections.Specialized
Imports System.Configuration
Imports System.Diagnostics
Imports System.Reflection
Imports System.Xml

Namespace Global.Microsoft.ApplicationBlocks.ExceptionManagement

    Public Interface IExceptionPublisher
        Sub Publish(ByVal exception As Exception, ByVal additionalInfo As NameValueCollection, ByVal configSettings As NameValueCollection)
    End Interface

    Public Interface IExceptionXmlPublisher
        Sub Publish(ByVal exceptionInfo As XmlDocument, ByVal configSettings As NameValueCollection)
    End Interface

    ''' <summary>Reads the &lt;exceptionManagement&gt; section as its XML node.</summary>
    Public Class ExceptionManagerSectionHandler
        Implements IConfigurationSectionHandler
        Public Function Create(ByVal parent As Object, ByVal configContext As Object, ByVal section As XmlNode) As Object Implements IConfigurationSectionHandler.Create
            Return section
        End Function
    End Class

    Public NotInheritable Class ExceptionManager
        Private Const SectionName As String = "exceptionManagement"
        Private Shared ReadOnly Reserved As String() = {"mode", "assembly", "type", "exclude", "include", "exceptionFormat"}

        Private Sub New()
        End Sub

        Public Shared Sub Publish(ByVal exception As Exception)
            Publish(exception, Nothing)
        End Sub

        Public Shared Sub Publish(ByVal exception As Exception, ByVal additionalInfo As NameValueCollection)
            If exception Is Nothing Then Throw New ArgumentNullException("exception")
            Dim info As New NameValueCollection
            If additionalInfo IsNot Nothing Then info.Add(additionalInfo)
            AddDefaultInfo(info)

            Dim section As XmlNode = Nothing
            Try
                section = TryCast(ConfigurationManager.GetSection(SectionName), XmlNode)
            Catch ex As ConfigurationException
                Trace.WriteLine("exceptionManagement section unreadable: " & ex.Message)
            End Try
            If section Is Nothing Then
                PublishToTrace(exception, info)
                Return
            End If
            If String.Equals(Attr(section, "mode"), "off", StringComparison.OrdinalIgnoreCase) Then Return

            Dim publishers As XmlNodeList = section.SelectNodes("publisher")
            If publishers.Count = 0 Then
                PublishToTrace(exception, info)
                Return
            End If
            For Each node As XmlNode In publishers
                If String.Equals(Attr(node, "mode"), "off", StringComparison.OrdinalIgnoreCase) Then Continue For
                If Not Wanted(exception, Attr(node, "include"), Attr(node, "exclude")) Then Continue For
                Try
                    Dim settings As New NameValueCollection
                    For Each a As XmlAttribute In node.Attributes
                        If Array.IndexOf(Reserved, a.Name) < 0 Then settings.Add(a.Name, a.Value)
                    Next
                    Dim publisher As Object = CreatePublisher(Attr(node, "assembly"), Attr(node, "type"))
                    If String.Equals(Attr(node, "exceptionFormat"), "xml", StringComparison.OrdinalIgnoreCase) Then
                        CType(publisher, IExceptionXmlPublisher).Publish(SerializeToXml(exception, info), settings)
                    Else
                        CType(publisher, IExceptionPublisher).Publish(exception, info, settings)
                    End If
                Catch ex As Exception
                    ' A failing publisher must not hide the exception: it goes to the trace log with the reason.
                    info.Set(ClassName & ".PublisherFailure", ex.ToString())
                    PublishToTrace(exception, info)
                End Try
            Next
        End Sub

        Private Shared ReadOnly Property ClassName() As String
            Get
                Return GetType(ExceptionManager).Name
            End Get
        End Property

        Private Shared Function Attr(ByVal node As XmlNode, ByVal name As String) As String
            Dim a As XmlAttribute = node.Attributes(name)
            If a Is Nothing Then Return ""
            Return a.Value
        End Function

        ''' <summary>include/exclude are lists of type names separated by ';'; "*" matches all, "+Type" also its subclasses.</summary>
        Private Shared Function Wanted(ByVal exception As Exception, ByVal include As String, ByVal exclude As String) As Boolean
            If Matches(exception, include) Then Return True
            Return Not Matches(exception, exclude)
        End Function

        Private Shared Function Matches(ByVal exception As Exception, ByVal list As String) As Boolean
            For Each entry As String In list.Split(";"c)
                Dim name As String = entry.Trim()
                If name.Length = 0 Then Continue For
                If name = "*" Then Return True
                Dim withSubclasses As Boolean = name.StartsWith("+")
                If withSubclasses Then name = name.Substring(1)
                Dim t As Type = exception.GetType()
                Do While t IsNot Nothing
                    If t.FullName = name OrElse t.Name = name Then Return True
                    If Not withSubclasses Then Exit Do
                    t = t.BaseType
                Loop
            Next
            Return False
        End Function

        Private Shared Function CreatePublisher(ByVal assemblyName As String, ByVal typeName As String) As Object
            Dim t As Type
            If assemblyName.Length > 0 Then
                t = Assembly.Load(assemblyName).GetType(typeName, True)
            Else
                t = Type.GetType(typeName, True)
            End If
            Return Activator.CreateInstance(t)
        End Function

        Private Shared Sub AddDefaultInfo(ByVal info As NameValueCollection)
            Dim prefix As String = ClassName & "."
            SetIfMissing(info, prefix & "MachineName", Function() Environment.MachineName)
            SetIfMissing(info, prefix & "TimeStamp", Function() DateTime.Now.ToString())
            SetIfMissing(info, prefix & "FullName", Function() GetType(ExceptionManager).Assembly.FullName)
            SetIfMissing(info, prefix & "AppDomainName", Function() AppDomain.CurrentDomain.FriendlyName)
            SetIfMissing(info, prefix & "ThreadIdentity", Function() Threading.Thread.CurrentPrincipal.Identity.Name)
            SetIfMissing(info, prefix & "WindowsIdentity", Function() Environment.UserName)
        End Sub

        Private Shared Sub SetIfMissing(ByVal info As NameValueCollection, ByVal key As String, ByVal value As Func(Of String))
            If info(key) IsNot Nothing Then Return
            Try
                info.Add(key, value())
            Catch ex As Security.SecurityException
                info.Add(key, "Permission Denied")
            End Try
        End Sub

        ''' <summary>&lt;ExceptionInformation&gt;&lt;AdditionalInformationProperty (info)&gt;&lt;Exception ...&gt;, one Exception per inner exception.</summary>
        Public Shared Function SerializeToXml(ByVal exception As Exception, ByVal additionalInfo As NameValueCollection) As XmlDocument
            Dim doc As New XmlDocument
            Dim root As XmlElement = doc.CreateElement("ExceptionInformation")
            doc.AppendChild(root)
            Dim props As XmlElement = doc.CreateElement("AdditionalInformationProperty")
            root.AppendChild(props)
            If additionalInfo IsNot Nothing Then
                For Each key As String In additionalInfo
                    props.SetAttribute(XmlConvert.EncodeName(key), additionalInfo.Get(key))
                Next
            End If
            Dim parent As XmlElement = props
            Dim current As Exception = exception
            Do While current IsNot Nothing
                Dim node As XmlElement = doc.CreateElement("Exception")
                node.SetAttribute("ExceptionType", current.GetType().FullName)
                node.SetAttribute("Message", current.Message)
                node.SetAttribute("Source", If(current.Source, ""))
                node.SetAttribute("TargetSite", If(current.TargetSite Is Nothing, "", current.TargetSite.ToString()))
                node.SetAttribute("HelpLink", If(current.HelpLink, ""))
                If current.StackTrace IsNot Nothing Then
                    Dim stack As XmlElement = doc.CreateElement("StackTrace")
                    stack.InnerText = current.StackTrace
                    node.AppendChild(stack)
                End If
                parent.AppendChild(node)
                parent = node
                current = current.InnerException
            Loop
            Return doc
        End Function

        Private Shared Sub PublishToTrace(ByVal exception As Exception, ByVal info As NameValueCollection)
            Dim sb As New Text.StringBuilder
            For Each key As String In info
                sb.AppendFormat("{0}: {1}{2}", key, info.Get(key), Environment.NewLine)
            Next
            sb.Append(exception.ToString())
            Trace.TraceError(sb.ToString())
        End Sub
    End Class

End Namespace
