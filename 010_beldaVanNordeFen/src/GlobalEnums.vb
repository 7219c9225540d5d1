Public Enum PackOperations
    Unknown = -1
    Pack
    UnPack
    ' The names the service interface uses: packing one configuration, and unpacking one.
    PackAConfig = Pack
    Config = UnPack
End Enum
''' <summary>
''' Members number 0 to 11 in order, so inserting one renumbers those after it.
''' </summary>
Public Enum WindowTypes
    [Status]
    [SP]
    [Table]
    [Depend]
    [File]
    [Section]
    [Setting]
    [Page]
    [Modules]
    [Tasks]
    [Links]
    [Logs]
End Enum
