Namespace Core.Support

    ''' <summary>
    ''' What BuildImagePath hands back when there is no image.
    ''' </summary>
    Public Enum NothingTypes
        None
        AutoImage
        EmptyString
        [Nothing]
        NoImage
        NoValue
        NonSpecific
        NoSet
        Large
        Empty
    End Enum

    ''' <summary>
    ''' The kind of operation written to the reviewer log.
    ''' </summary>
    Public Enum OperationFunction
        System
        Add
        Edit
        Update
        DeleteExisting
        Flip
    End Enum

    Public Enum DateTypes
        Hour
        Day
        Week
        Month
        Year
    End Enum

    Public Enum GraphicTypes
        GIF
        JPG
        PNG
    End Enum

    Public Enum CompatibleResults
        NotEvaluated
        Compatible
        Warning
        Incompatible
    End Enum

    Public Enum VersionResults
        NotSet
        Same
        LocalNew
        ServerNew
    End Enum

    Public Enum VersionStatus
        NotDeterminable
        AllCompatible
        SomeCompatible
        Incompatible
    End Enum

    ''' <summary>
    ''' The scope of a settings file.
    ''' </summary>
    Public Enum ConfigFileTypes
        App
        User
        Temp
        UserPreferences
        XMLApp
        SystemFile
    End Enum

    ''' <summary>
    ''' The keyed list of PriteLix.Support under the name the portal code uses.
    ''' </summary>
    Public Class KeyedList : Inherits PriteLix.Support.KeyedList
    End Class

End Namespace
