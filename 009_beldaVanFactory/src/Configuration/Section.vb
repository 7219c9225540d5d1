Imports System.ComponentModel
Imports Microsoft.ApplicationBlocks.ExceptionManagement

Namespace Configuration
    ''' <summary>
    ''' A section of a configuration (a row of the config sections), held by SectionList under
    ''' its Name.
    ''' </summary>
    Public Class Section
        Public Event VerboseEvent(ByVal sender As Object, ByRef e As IEventable)
        Public Event SectionError(ByVal sender As Object, ByVal e As IEventable)

        <Browsable(False)> Public Parent As SectionList
        Private _ConnectionString As String

        Public Sub New(ByVal aConnection As String)
            _ConnectionString = aConnection
        End Sub

        <Browsable(False)> Public Property ID As Integer
        <Browsable(False)> Friend Property CanEdit As Boolean
        <Category("Configuration")> Public Property Title As String = ""
        <Category("Configuration")> Public Property Name As String = ""
        <Category("Configuration")> Public Property Code As String = ""
        <Category("Configuration")> Public Property EnumValue As Integer
        <Category("Configuration")> Public Property ConfigLink As String = ""
        <Category("Configuration")> Public Property TitleField As String = ""
        <Category("Configuration")> Public Property SearchField As String = ""
        <Category("Configuration")> Public Property DescField As String = ""
        <Category("Configuration")> Public Property FromField As String = ""
        <Category("Configuration")> Public Property OrderBy As String = ""
        <Category("Configuration")> Public Property PortalField As String = ""
        <Category("Configuration")> Public Property IDField As String = ""
        <Category("Configuration")> Public Property Release As Integer
        <Category("Configuration")> Public Property UseCTabIndex As Boolean
        <Category("Configuration")> Public Property UseCTabID As Boolean
        <Category("Configuration")> Public Property UseStartDir As Integer
        <Category("Configuration")> Public Property DefaultIcon As String = ""
        <Category("Configuration")> Public Property Description As String = ""
        <Category("Configuration")> Public Property GlobalType As Integer
        <Category("Configuration")> Public Property RecordStats As Boolean
        <Category("Configuration")> Public Property TreeField As String = ""
        <Category("Configuration")> Public Property ListField As String = ""
        <Category("Configuration")> Public Property DateField As String = ""
        <Category("Configuration")> Public Property ImageField As String = ""
        <Category("Configuration")> Public Property CacheData As Integer
        <Category("Configuration")> Public Property AuthField As String = ""
        <Category("Configuration")> Public Property PrintSrc As String = ""
        <Category("Configuration")> Public Property ConfigTablesID As Integer
        <Category("Configuration")> Public Property PanelSrc As String = ""
        <Category("Configuration")> Public Property XMLSrc As String = ""
        <Category("Configuration")> Public Property ReleaseVal As Integer
        <Category("Configuration")> Public Property EditLink As String = ""

        Public Function Load(ByVal IDConfigSections As Integer) As Boolean
            Dim oReader As SqlClient.SqlDataReader = Nothing
            Try
                oReader = New Data.ConfigDB(_ConnectionString).GetSingleConfigSections(IDConfigSections)
                If oReader.Read Then Return Load(oReader)
            Catch ex As Exception
                ExceptionManager.Publish(ex)
                RaiseEvent SectionError(Me, New DbaseEventArgs("Load", EventArgType.Message, EventLogEntryType.Error, "Unable to load section", ex.Message & ex.StackTrace))
            Finally
                If oReader IsNot Nothing Then oReader.Close()
            End Try
            Return False
        End Function

        ''' <summary>
        ''' Sets the section from a DataRow or an open reader.
        ''' </summary>
        Public Function Load(ByVal aRow As Object) As Boolean
            Try
                ID = CInt(aRow("IDConfigSections"))
                Title = aRow("Title") & ""
                Name = aRow("Name") & ""
                Code = aRow("Code") & ""
                EnumValue = CInt(aRow("EnumValue"))
                ConfigLink = aRow("ConfigLink") & ""
                TitleField = aRow("TitleField") & ""
                SearchField = aRow("SearchField") & ""
                DescField = aRow("DescField") & ""
                FromField = aRow("FromField") & ""
                OrderBy = aRow("OrderBy") & ""
                PortalField = aRow("PortalField") & ""
                IDField = aRow("IDField") & ""
                Release = CInt(aRow("Release"))
                UseCTabIndex = CBool(aRow("UseCTabIndex"))
                UseCTabID = CBool(aRow("UseCTabID"))
                UseStartDir = CInt(aRow("UseStartDir"))
                DefaultIcon = aRow("DefaultIcon") & ""
                Description = aRow("Description") & ""
                GlobalType = CInt(aRow("GlobalType"))
                RecordStats = CBool(aRow("RecordStats"))
                TreeField = aRow("TreeField") & ""
                ListField = aRow("ListField") & ""
                DateField = aRow("DateField") & ""
                ImageField = aRow("ImageField") & ""
                CacheData = CInt(aRow("CacheData"))
                AuthField = aRow("AuthField") & ""
                PrintSrc = aRow("PrintSrc") & ""
                ConfigTablesID = CInt(aRow("ConfigTablesID"))
                PanelSrc = aRow("PanelSrc") & ""
                XMLSrc = aRow("XMLSrc") & ""
                ReleaseVal = CInt(aRow("ReleaseVal"))
                EditLink = aRow("EditLink") & ""
                Return True
            Catch ex As Exception
                ExceptionManager.Publish(ex)
                RaiseEvent SectionError(Me, New DbaseEventArgs("Load", EventArgType.Message, EventLogEntryType.Error, "Unable to load section", ex.Message & ex.StackTrace))
                Return False
            End Try
        End Function

        Public Overrides Function ToString() As String
            Return Name
        End Function
    End Class
End Namespace
