''' <summary>
''' How a meta tag value is written: ForceWrite writes over an existing value, Permanent locks it
''' against later calls.
''' </summary>
Public Enum appendOps
    AllowWrite
    Permanent
    Replace
    ForceWrite
End Enum
