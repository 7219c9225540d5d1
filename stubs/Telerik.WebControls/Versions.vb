' Stand-in for the version types of the Telerik r.a.d. controls (script folder names).
Namespace Telerik.WebControls
    Public Class ControlVersion
        Public ReadOnly Property MajorMinorBuildAsUrl() As String
            Get
                Dim v As Version = GetType(ControlVersion).Assembly.GetName().Version
                Return String.Format("{0}_{1}_{2}", v.Major, v.Minor, v.Build)
            End Get
        End Property
    End Class
End Namespace

Namespace Telerik.WebControls.Configuration
    Public Class ResourceVersion
        Private _version As String
        Public Sub New(ByVal version As String)
            _version = version
        End Sub
        Public Overrides Function ToString() As String
            Return _version
        End Function
    End Class
End Namespace
