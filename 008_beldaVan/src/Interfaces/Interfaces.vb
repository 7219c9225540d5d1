Imports System.Data
Imports beldaVan.Cache
Imports beldaVan.Core.Support

Namespace Interfaces

    ''' <summary>
    ''' Application settings kept in a config file of the given scope.
    ''' </summary>
    Public Interface ISettable
        Property Directories() As Directories
        Property Filename() As String
        Property IDLanguage() As Integer
        Sub setConfigFile(ByVal aScope As ConfigFileTypes, Optional ByVal UseAppName As Boolean = False, Optional ByVal Filename As String = "")
        Function GetSetting(ByVal key As String, Optional ByVal tDefault As String = "", Optional ByVal ConfigFileType As ConfigFileTypes = ConfigFileTypes.App, Optional ByVal subKey As String = "") As String
        Function GetSettings(ByVal subKey As String, Optional ByVal ConfigFileType As ConfigFileTypes = ConfigFileTypes.App) As KeyedList
        Function SaveSettings(ByVal subKey As String, ByRef valueHash As KeyedList, Optional ByVal ConfigFileType As ConfigFileTypes = ConfigFileTypes.App) As Boolean
        Function LoadContext(ByVal aDS As DataSet) As Boolean
    End Interface

    ''' <summary>
    ''' A cache of data sets that raises ReadDS or ReadSingleDS for the host to load what is missing.
    ''' </summary>
    Public Interface CacheInterface
        Event ReadDS(ByVal FunctionName As String, ByVal Table As String, ByVal expInfo As expParamters, ByRef ex As Exception, ByVal Parameters As funcParameters)
        Event ReadSingleDS(ByVal ID As Integer, ByVal Table As String, ByVal expInfo As expParamters, ByRef ex As Exception)
        Function GetGlobalTypeDS(ByVal Section As String, ByVal NATitle As String) As DataSet
        Function GetGlobalTypeDS(ByVal GroupType As Integer, ByVal NATitle As String) As DataSet
        Function GetGlobalTypeDS(ByVal Section As String, Optional ByVal Value As Integer = -2, Optional ByVal Refresh As Boolean = False, Optional ByVal ShowAll As Boolean = True, Optional ByVal NATitle As String = Nothing) As DataSet
        Function GetSingleDS(ByVal ID As Integer, ByVal Table As String, ByVal expInfo As expParamters, Optional ByVal Refresh As Boolean = False) As DataSet
        Function GetDS(ByVal FunctionName As String, ByVal Table As String, ByVal expInfo As expParamters, ByVal Refresh As Boolean, ByVal ParamArray Params() As Object) As DataSet
    End Interface

End Namespace
