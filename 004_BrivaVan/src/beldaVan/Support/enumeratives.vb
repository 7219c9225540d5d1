' Enumerates editor variants and filter levels, each starting at None = 0.
Namespace beldaVan.Support

  Public Enum EditorTypes
    None = 0
    Full = 1
    Full_noform = 2
    Minimal = 3
    Simple = 4
    Gecko = 5
  End Enum

  Public Enum FilterType
    None = 0
    Basic = 1
    Extended = 2
  End Enum

End Namespace
