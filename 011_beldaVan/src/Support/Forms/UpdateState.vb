Namespace Support.Forms
''' <summary>
''' Is used to identify what state the update is currently in.
''' </summary>
Public Enum UpdateState
    ''' <summary>
    ''' RequestBegin is zero, so an unset UpdateState starts here.
    ''' </summary>
    RequestBegin
    UpdateAvailable
    NoUpdate
End Enum

End Namespace
