Imports System.Xml
Imports System.Reflection
Imports Microsoft.ApplicationBlocks.ExceptionManagement

Namespace Task
    ''' <summary>
    ''' One task definition: which class in which assembly runs the task, its title, interval and
    ''' flags. SetInfo checks that the class can be found (Status); CreateTask makes the task.
    ''' </summary>
    Public Class TaskDefinition
        Public Event VerboseEvent(ByVal sender As Object, ByRef e As IEventable)
        Public Event TaskError(ByVal sender As Object, ByVal e As IEventable)

        <System.ComponentModel.Browsable(False)> Public ParentList As Tasklist
        <System.ComponentModel.Browsable(False)> Public Parent As Configuration.TaskList

        Private _ID As Integer
        Private _TaskID As Integer
        Private _Title As String = ""
        Private _Interval As String = "0,1,0,0"
        Private _AssemblyName As String = ""
        Private _Version As String = ""
        Private _Culture As String = ""
        Private _PublicKeyToken As String = ""
        Private _ClassType As Integer = 50
        Private _ClassName As String = ""
        Private _Settings As XmlElement
        Private _Enable As Boolean = True
        Private _IgnoreDB As Boolean
        Private _TaskGUID As String = ""
        Private _ConfigID As Integer
        Private _ConfigFileID As Integer
        Private _Description As String = ""
        Private _Status As TaskDefStatus = TaskDefStatus.defUnknown

#Region " Properties "
        ''' <summary>
        ''' The row ID of the definition (IDConfigTasks).
        ''' </summary>
        Public Property ID() As Integer
            Get
                Return _ID
            End Get
            Set(ByVal Value As Integer)
                _ID = Value
            End Set
        End Property
        Public Property TaskID() As Integer
            Get
                Return _TaskID
            End Get
            Set(ByVal Value As Integer)
                _TaskID = Value
            End Set
        End Property
        Public Property Title() As String
            Get
                Return _Title
            End Get
            Set(ByVal Value As String)
                _Title = Value
            End Set
        End Property
        Public Property Interval() As String
            Get
                Return _Interval
            End Get
            Set(ByVal Value As String)
                _Interval = Value
            End Set
        End Property
        Public Property AssemblyName() As String
            Get
                Return _AssemblyName
            End Get
            Set(ByVal Value As String)
                _AssemblyName = Value
            End Set
        End Property
        Public Property Version() As String
            Get
                Return _Version
            End Get
            Set(ByVal Value As String)
                _Version = Value
            End Set
        End Property
        Public Property Culture() As String
            Get
                Return _Culture
            End Get
            Set(ByVal Value As String)
                _Culture = Value
            End Set
        End Property
        Public Property PublicKeyToken() As String
            Get
                Return _PublicKeyToken
            End Get
            Set(ByVal Value As String)
                _PublicKeyToken = Value
            End Set
        End Property
        ''' <summary>
        ''' The task type: 0 maintenance, 50 standard, 99 critical.
        ''' </summary>
        Public Property ClassType() As Integer
            Get
                Return _ClassType
            End Get
            Set(ByVal Value As Integer)
                _ClassType = Value
            End Set
        End Property
        Public Property ClassName() As String
            Get
                Return _ClassName
            End Get
            Set(ByVal Value As String)
                _ClassName = Value
            End Set
        End Property
        <System.ComponentModel.Browsable(False)> Public Property Settings() As XmlElement
            Get
                Return _Settings
            End Get
            Set(ByVal Value As XmlElement)
                _Settings = Value
            End Set
        End Property
        Public Property Enable() As Boolean
            Get
                Return _Enable
            End Get
            Set(ByVal Value As Boolean)
                _Enable = Value
            End Set
        End Property
        Public Property IgnoreDB() As Boolean
            Get
                Return _IgnoreDB
            End Get
            Set(ByVal Value As Boolean)
                _IgnoreDB = Value
            End Set
        End Property
        Public Property TaskGUID() As String
            Get
                Return _TaskGUID
            End Get
            Set(ByVal Value As String)
                _TaskGUID = Value
            End Set
        End Property
        Public Property ConfigID() As Integer
            Get
                Return _ConfigID
            End Get
            Set(ByVal Value As Integer)
                _ConfigID = Value
            End Set
        End Property
        Public Property ConfigFileID() As Integer
            Get
                Return _ConfigFileID
            End Get
            Set(ByVal Value As Integer)
                _ConfigFileID = Value
            End Set
        End Property
        Public Property Description() As String
            Get
                Return _Description
            End Get
            Set(ByVal Value As String)
                _Description = Value
            End Set
        End Property
        Public ReadOnly Property Status() As TaskDefStatus
            Get
                Return _Status
            End Get
        End Property
        Public ReadOnly Property ValidTask() As Boolean
            Get
                Return _Status = TaskDefStatus.defSuccess
            End Get
        End Property
#End Region

        ''' <summary>
        ''' The task type as a number, from a number or its text ("0", "99").
        ''' </summary>
        Public Shared Function ReturnClassType(ByVal aType As Object) As Integer
            If Not IsDBNull(aType) AndAlso IsNumeric(aType) Then Return CInt(aType)
            Return 50
        End Function

        ''' <summary>
        ''' Sets the definition and looks up its class; Status tells whether it was found.
        ''' </summary>
        Public Function SetInfo(ByVal aTaskID As Integer, ByVal aTitle As String, ByVal aInterval As String, _
                ByVal aAssemblyName As String, ByVal aVersion As String, ByVal aCulture As String, _
                ByVal aPublicKeyToken As String, ByVal aClassType As Integer, ByVal aClassName As String, _
                ByVal aSettings As XmlElement, ByVal aEnable As Boolean, ByVal aIgnoreDB As Boolean, _
                ByVal aTaskGUID As String, ByVal aConfigID As Integer, ByVal aID As Integer, _
                Optional ByVal aConfigFileID As Integer = 0) As Boolean
            Try
                _TaskID = aTaskID
                _Title = aTitle
                _Interval = aInterval
                _AssemblyName = aAssemblyName
                _Version = aVersion
                _Culture = aCulture
                _PublicKeyToken = aPublicKeyToken
                _ClassType = aClassType
                _ClassName = aClassName
                _Settings = aSettings
                _Enable = aEnable
                _IgnoreDB = aIgnoreDB
                _TaskGUID = aTaskGUID
                _ConfigID = aConfigID
                _ID = aID
                _ConfigFileID = aConfigFileID
                Try
                    ReturnType("")
                    _Status = TaskDefStatus.defSuccess
                Catch ex As Exception
                    _Status = TaskDefStatus.defFailed
                    RaiseEvent VerboseEvent(Me, New DefineEventArgs(CStr(_TaskID), Core.EventArgType.Warning, EventLogEntryType.Warning, "Task class " & _ClassName & " not found in " & _AssemblyName & ": " & ex.Message, ""))
                End Try
                Return True
            Catch ex As Exception
                ExceptionManager.Publish(ex)
                RaiseEvent TaskError(Me, New DefineEventArgs(CStr(_TaskID), Core.EventArgType.Error, EventLogEntryType.Error, ex.Message, ex.StackTrace))
                Return False
            End Try
        End Function

        ''' <summary>
        ''' Sets the definition from a row of lgk_GetConfigTasks (a DataRow or an open reader).
        ''' </summary>
        Public Function Load(ByVal aRow As Object) As Boolean
            Try
                If SetInfo(aRow("TaskID"), aRow("Title"), aRow("TimeInterval"), aRow("AssemblyName"), aRow("taskVersion"), _
                        aRow("Culture"), aRow("PubKeyToken"), ReturnClassType(aRow("taskType")), aRow("ClassName"), Nothing, _
                        CBool(aRow("Enable")), CBool(aRow("IgnoreDB")), aRow("taskGUID"), aRow("ConfigID"), aRow("IDConfigTasks"), aRow("ConfigFileID")) Then
                    _Description = aRow("Description")
                    Return True
                End If
            Catch ex As Exception
                ExceptionManager.Publish(ex)
                RaiseEvent TaskError(Me, New DefineEventArgs(CStr(_TaskID), Core.EventArgType.Error, EventLogEntryType.Error, "Unable to load task definition: " & ex.Message, ex.StackTrace))
            End Try
            Return False
        End Function

        ''' <summary>
        ''' Makes the task: loads its assembly (from the file aPath when given, otherwise by name)
        ''' and creates its class with the task ID. A task whose class cannot be made is a blank
        ''' task marked NotFound, so its children can still be forced.
        ''' </summary>
        Public Function CreateTask(ByVal aPath As String) As ITaskable
            Dim aTask As ITaskable
            Try
                aTask = CType(Activator.CreateInstance(ReturnType(aPath), New Object() {_TaskID}), ITaskable)
            Catch ex As Exception
                ExceptionManager.Publish(ex)
                RaiseEvent TaskError(Me, New DefineEventArgs(CStr(_TaskID), Core.EventArgType.Error, EventLogEntryType.Error, "Unable to create task " & _ClassName & ": " & ex.Message, ex.StackTrace))
                aTask = New BlankTask(_TaskID)
                aTask.SetStatus(ITaskable.TaskStatus.NotFound)
            End Try
            aTask.Title = _Title
            aTask.Enable = _Enable
            aTask.IgnoreDB = _IgnoreDB
            aTask.SetTimeInterval(_Interval)
            Return aTask
        End Function

        Private Function ReturnType(ByVal aPath As String) As Type
            Dim aAssembly As [Assembly] = Nothing
            If aPath IsNot Nothing AndAlso aPath.Length > 0 Then
                aAssembly = [Assembly].LoadFrom(aPath)
            Else
                For Each aLoaded As [Assembly] In AppDomain.CurrentDomain.GetAssemblies
                    If String.Compare(aLoaded.GetName.Name, _AssemblyName, True) = 0 Then aAssembly = aLoaded
                Next
                If aAssembly Is Nothing Then aAssembly = [Assembly].Load(_AssemblyName)
            End If
            Return aAssembly.GetType(_ClassName, True, True)
        End Function

        Public Overrides Function ToString() As String
            Return _Title
        End Function
    End Class
End Namespace
