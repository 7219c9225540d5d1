#Region " AdditionalInfo Class "
''' <summary>
''' Class to help collect additional exception information from given assembly.
''' </summary>
Public Class AdditionalInfo
    ''' <summary>
    ''' Prefix for every key SetInfo writes, taken from the ExceptionManager type's name, so the
    ''' keys read like "ExceptionManager.FullName".
    ''' </summary>
    Private Shared EXCEPTIONMANAGER_NAME As String = GetType(Microsoft.ApplicationBlocks.ExceptionManagement.ExceptionManager).Name
    ''' <summary>
    ''' Looks up fallback messages in the resource set named after the ExceptionManager namespace
    ''' plus ".ExceptionManagerText", inside that type's own assembly; GetString returns Nothing
    ''' when a key is absent.
    ''' </summary>
    Private Shared m_resourceManager As _
        New System.Resources.ResourceManager(GetType(Microsoft.ApplicationBlocks.ExceptionManagement.ExceptionManager).Namespace _
            + ".ExceptionManagerText", _
            System.Reflection.Assembly.GetAssembly(GetType(Microsoft.ApplicationBlocks.ExceptionManagement.ExceptionManager)))

    ''' <summary>
    '''   Add information about Executing assembly
    ''' </summary>
    Public Shared Function SetInfo() As System.Collections.Specialized.NameValueCollection

        Dim workingcollection As System.Collections.Specialized.NameValueCollection

        Try


            If workingcollection Is Nothing Then
                workingcollection = New System.Collections.Specialized.NameValueCollection
            End If

            Try

                Dim executingAssembly As System.Reflection.Assembly
                ' GetExecutingAssembly gives the assembly holding this code, not the caller's, so
                ' the values describe this library.
                executingAssembly = System.Reflection.Assembly.GetExecutingAssembly()

                Dim executingAssemblyName As System.Reflection.AssemblyName
                executingAssemblyName = executingAssembly.GetName


                workingcollection.Add(EXCEPTIONMANAGER_NAME + ".FullName", _
                    executingAssembly.GetName.FullName)

                workingcollection.Add(EXCEPTIONMANAGER_NAME + ".Name", _
                    executingAssembly.GetName.Name)

                workingcollection.Add(EXCEPTIONMANAGER_NAME + ".Major", _
                    executingAssemblyName.Version.Major.ToString)

                workingcollection.Add(EXCEPTIONMANAGER_NAME + ".Minor", _
                    executingAssemblyName.Version.Minor.ToString)

                workingcollection.Add(EXCEPTIONMANAGER_NAME + ".Rev", _
                    executingAssemblyName.Version.Revision.ToString)

                workingcollection.Add(EXCEPTIONMANAGER_NAME + ".Build", _
                    executingAssemblyName.Version.Build.ToString)


            Catch e As System.Security.SecurityException
                ' If FullName was already added before the failure, NameValueCollection.Add
                ' appends this message to that key as a comma-separated second value rather than
                ' replacing it.
                workingcollection.Add(EXCEPTIONMANAGER_NAME + ".FullName", _
                    m_resourceManager.GetString("RES_EXCEPTIONMANAGEMENT_PERMISSION_DENIED"))

            Catch ex As Exception
                workingcollection.Add(EXCEPTIONMANAGER_NAME + ".FullName", _
                    m_resourceManager.GetString("RES_EXCEPTIONMANAGEMENT_INFOACCESS_EXCEPTION"))

            End Try

            Return workingcollection
        Catch ex As Exception
            ' Callers get Nothing instead of an exception when building the collection fails, so
            ' they must check for it.
            Return Nothing
        End Try

    End Function

End Class
#End Region
