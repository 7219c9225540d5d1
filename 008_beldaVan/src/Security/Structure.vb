' Holds two plain data records, one for skin settings and one for face groups, each exposing its
' fields through read-write properties. The setters store whatever they are given, with no checks
' or conversions. String fields start as empty strings, and numeric and Boolean fields start at
' zero and False.
Namespace Security

    ' Skins structure
    Public Class structSkin
        ''' <summary>
        ''' Identifier and owning portal are plain integers; zero means unset only by default, with
        ''' no check here.
        ''' </summary>
        Private _IDSkins As Integer
        Private _Enable As Boolean
        ''' <summary>
        ''' Starting at an empty string lets callers read Length or concatenate without a Nothing
        ''' check, until a setter stores Nothing.
        ''' </summary>
        Private _CSSPath As String = ""
        Private _PortalID As Integer
        Private _BackgroundColor As String = ""
        Private _SkinImage As String = ""

        Public Property IDSkins() As Integer
            Get
                Return _IDSkins
            End Get
            Set(ByVal Value As Integer)
                ' Any integer is accepted, including zero and negative values.
                _IDSkins = Value
            End Set
        End Property

        Public Property Enable() As Boolean
            Get
                Return _Enable
            End Get
            Set(ByVal Value As Boolean)
                _Enable = Value
            End Set
        End Property

        Public Property CSSPath() As String
            Get
                Return _CSSPath
            End Get
            Set(ByVal Value As String)
                _CSSPath = Value
            End Set
        End Property

        Public Property PortalID() As Integer
            Get
                Return _PortalID
            End Get
            Set(ByVal Value As Integer)
                _PortalID = Value
            End Set
        End Property

        Public Property BackgroundColor() As String
            Get
                Return _BackgroundColor
            End Get
            Set(ByVal Value As String)
                _BackgroundColor = Value
            End Set
        End Property

        Public Property SkinImage() As String
            Get
                Return _SkinImage
            End Get
            Set(ByVal Value As String)
                _SkinImage = Value
            End Set
        End Property

    End Class

    ' Facegroups structure
    Public Class structFace
        ''' <summary>
        ''' The identifier defaults to zero and the Enable flag to False until set.
        ''' </summary>
        Private _IDFaceGroups As Integer
        Private _Enable As Boolean
        ''' <summary>
        ''' Paths default to an empty string, like the string fields of structSkin.
        ''' </summary>
        Private _FilePath As String = ""
        Private _FaceImage As String = ""

        Public Property IDFaceGroups() As Integer
            Get
                Return _IDFaceGroups
            End Get
            Set(ByVal Value As Integer)
                _IDFaceGroups = Value
            End Set
        End Property

        Public Property Enable() As Boolean
            Get
                Return _Enable
            End Get
            Set(ByVal Value As Boolean)
                _Enable = Value
            End Set
        End Property

        Public Property FilePath() As String
            Get
                Return _FilePath
            End Get
            Set(ByVal Value As String)
                _FilePath = Value
            End Set
        End Property

        Public Property FaceImage() As String
            Get
                Return _FaceImage
            End Get
            Set(ByVal Value As String)
                _FaceImage = Value
            End Set
        End Property

    End Class


End Namespace
