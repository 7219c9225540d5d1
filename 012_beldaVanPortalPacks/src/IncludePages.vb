''' <summary>
''' Which pages a portal pack carries (BaseClass.IncludePages, the "includepages" attribute of
''' config.xml): 0 none, 1 all the configurations' pages (RequirePack 0), 2 only the pages the pack
''' requires (RequirePack 1).
''' </summary>
Public Enum PackageIncludePages
    IncludeNone = 0
    IncludeWithRequiredModules = 2
End Enum

Namespace Pack
    ''' <summary>The same values, under the names the pack dialog uses.</summary>
    Public Enum eIncludePages
        NoPages = PackageIncludePages.IncludeNone
        AllPages = 1
        RequiredPages = PackageIncludePages.IncludeWithRequiredModules
    End Enum
End Namespace
