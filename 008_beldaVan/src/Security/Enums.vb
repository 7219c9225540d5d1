Namespace Security

    ''' <summary>
    ''' Results of UserProfile.AllowAccess, from the widest access to the narrowest, so that a
    ''' result greater than a threshold means less access.
    ''' </summary>
    Public Enum AccessResults
        ARSLT_HIDEBAD_KEEPMINIMUM = -2
        Access_Moderator = 0
        Access_Granted
        Access_Anonymous
        Access_Expired
        Access_Exceeded
        Access_Blocked
        Access_NotAuthorized
        Access_NoEntry
    End Enum

    ''' <summary>
    ''' Whether AllowAccess checks every row against the permissions (True), follows the profile
    ''' (Default), or only checks the role field.
    ''' </summary>
    Public Enum AccessScan
        ASCAN_MAKEVALID = -1
        [Default] = 0
        [True]
        NotForUse
        Allow
    End Enum

    ''' <summary>
    ''' A contact method as stored in the user record.
    ''' </summary>
    Public Enum ContactMethod
        NotSet
    End Enum

End Namespace
