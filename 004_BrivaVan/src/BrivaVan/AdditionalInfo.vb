Imports System.Collections.Specialized
Imports System.Reflection
Imports System.Resources
Imports System.Web
Imports System.Security

Imports Microsoft.ApplicationBlocks.ExceptionManagement
Imports Microsoft.ApplicationBlocks.ExceptionManagement.Interfaces

Namespace BrivaVan

''' <summary>
''' Builds the extra name/value fields passed to ExceptionManager.Publish. Keys are prefixed with
''' the ExceptionManager type name, for example "ExceptionManager.Major".
''' </summary>
Public Class AdditionalInfo

  ' ***************************************************************************
  '   Private constants
  ' ***************************************************************************

        Private Shared EXCEPTIONMANAGER_NAME As String = GetType(ExceptionManager).Name
        ''' <summary>
        ''' Fallback messages are read from the ExceptionManager assembly's own
        ''' "ExceptionManagerText" resources.
        ''' </summary>
        Private Shared m_resourceManager As ResourceManager = New ResourceManager(GetType(ExceptionManager).Namespace + ".ExceptionManagerText", Assembly.GetAssembly(GetType(ExceptionManager)))

  ' ***************************************************************************
  '   SetInfo
  ' ***************************************************************************
  '
  '   Create a collection of additional fields to be added to
  '       the log.  This could be things that help researchers
  '       with debugging like system version information, name
  '       of this layer, etc.
  '
  ' ***************************************************************************

  Public Shared Function SetInfo() As NameValueCollection

    ' Any failure returns Nothing instead of throwing, so callers must accept a Nothing
    ' collection.
    Try
      Dim AdditionalInfo As NameValueCollection

      ' Create the collection if not already created...
      If AdditionalInfo Is Nothing Then
        AdditionalInfo = New NameValueCollection
      End If

      ' Try to get the version info from the assembly and add them
      '   to the collection
      Try
        Dim _executingAssembly As Assembly
        Dim _executingAssemblyName As AssemblyName

        ' GetExecutingAssembly is the assembly holding this class, not the caller's or
        ' ExceptionManager's. The version fields describe this assembly.
        _executingAssembly = System.Reflection.Assembly.GetExecutingAssembly
        _executingAssemblyName = _executingAssembly.GetName()

        AdditionalInfo.Add(EXCEPTIONMANAGER_NAME + ".FullName", _executingAssembly.GetName().FullName)
        AdditionalInfo.Add(EXCEPTIONMANAGER_NAME + ".Name", _executingAssembly.GetName().Name)
        AdditionalInfo.Add(EXCEPTIONMANAGER_NAME + ".Major", _executingAssemblyName.Version.Major)
        AdditionalInfo.Add(EXCEPTIONMANAGER_NAME + ".Minor", _executingAssemblyName.Version.Minor)
        AdditionalInfo.Add(EXCEPTIONMANAGER_NAME + ".Rev", _executingAssemblyName.Version.Revision)
        AdditionalInfo.Add(EXCEPTIONMANAGER_NAME + ".Build", _executingAssemblyName.Version.Build)
      Catch secex As System.Security.SecurityException
        ' Entries added before the failure stay in the collection. NameValueCollection.Add appends
        ' to an existing key, so FullName can end up holding the assembly name and this message
        ' separated by a comma.
        AdditionalInfo.Add(EXCEPTIONMANAGER_NAME + ".FullName", m_resourceManager.GetString("RES_EXCEPTIONMANAGEMENT_PERMISSION_DENIED"))

      Catch infoEx As Exception
        AdditionalInfo.Add(EXCEPTIONMANAGER_NAME + ".FullName", m_resourceManager.GetString("RES_EXCEPTIONMANAGEMENT_INFOACCESS_EXCEPTION"))

      End Try

      Return AdditionalInfo

    Catch ex As Exception
      ' This try/catch ensures that 
      '   the operation is completely non-interruptive

      Return Nothing
    End Try

  End Function ' SetInfo

  ' ***************************************************************************
  '   SetInfo
  ' ***************************************************************************
  '
  '   Create a collection of additional fields to be added to
  '       the log.  This could be things that help researchers
  '       with debugging like system version information, name
  '       of this layer, etc.
  '
  ' ***************************************************************************
  Public Shared Function SetInfo(ByRef Context As System.Web.HttpContext) As NameValueCollection
    'called to add additional information to your exception handler.
    'For debugging, additional, internal state information is very helpful.
    'When passed the current HttpContext, the request's portal, user and logging settings are added.
    Try

      Dim AdditionalInfo As NameValueCollection


      ' Create the collection if not already created...
      If AdditionalInfo Is Nothing Then
        AdditionalInfo = New NameValueCollection
      End If

      ' Try to get the version info from the assembly and add them
      '   to the collection
      Try

        Dim _executingAssembly As Assembly
        Dim _executingAssemblyName As AssemblyName
        _executingAssembly = System.Reflection.Assembly.GetExecutingAssembly
        _executingAssemblyName = _executingAssembly.GetName()

        AdditionalInfo.Add(EXCEPTIONMANAGER_NAME + ".FullName", _executingAssembly.GetName().FullName)
        AdditionalInfo.Add(EXCEPTIONMANAGER_NAME + ".Name", _executingAssembly.GetName().Name)
        AdditionalInfo.Add(EXCEPTIONMANAGER_NAME + ".Major", _executingAssemblyName.Version.Major.ToString())
        AdditionalInfo.Add(EXCEPTIONMANAGER_NAME + ".Minor", _executingAssemblyName.Version.Minor.ToString())
        AdditionalInfo.Add(EXCEPTIONMANAGER_NAME + ".Rev", _executingAssemblyName.Version.Revision.ToString())
        AdditionalInfo.Add(EXCEPTIONMANAGER_NAME + ".Build", _executingAssemblyName.Version.Build.ToString())
        ' Missing Items entries become Nothing values, which the collection accepts. A Nothing
        ' Context throws here and falls to the general catch, with the version entries already
        ' added.
        AdditionalInfo.Add("LogDB", Context.Items("System.LogDB"))
        AdditionalInfo.Add("LogFile", Context.Items("System.LogFile"))
        AdditionalInfo.Add("LogEvent", Context.Items("System.LogEvent"))
        AdditionalInfo.Add("ElementsID", Context.Items("System.elID"))
        AdditionalInfo.Add("PortalID", Context.Items("System.PortalID"))
        AdditionalInfo.Add("CustomersID", Context.Items("User.CustID"))
        AdditionalInfo.Add("UsersID", Context.Items("User.UserID"))

      Catch secex As System.Security.SecurityException
        AdditionalInfo.Add(EXCEPTIONMANAGER_NAME + ".FullName", m_resourceManager.GetString("RES_EXCEPTIONMANAGEMENT_PERMISSION_DENIED"))

      Catch infoEx As Exception
        AdditionalInfo.Add(EXCEPTIONMANAGER_NAME + ".FullName", m_resourceManager.GetString("RES_EXCEPTIONMANAGEMENT_INFOACCESS_EXCEPTION"))

      End Try

      Return AdditionalInfo

    Catch ex As Exception
      ' This try/catch ensures that 
      '   the operation is completely non-interruptive
      Return Nothing
    End Try

  End Function ' SetInfo

End Class

End Namespace
