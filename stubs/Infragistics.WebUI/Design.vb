' Stand-in for Infragistics.WebUI.Design: designer attributes, client event lookup and the string table reader.
Imports System.ComponentModel
Imports System.Reflection
Imports System.Resources
Imports System.Runtime.CompilerServices

Namespace Infragistics.WebUI.Design

    ''' <summary>A property description given by its key in the string table.</summary>
    <AttributeUsage(AttributeTargets.All)>
    Public Class LocalizedDescriptionAttribute
        Inherits DescriptionAttribute
        Public Sub New(ByVal key As String)
            MyBase.New(key)
        End Sub
    End Class

    ''' <summary>A property category given by its key in the string table.</summary>
    <AttributeUsage(AttributeTargets.All)>
    Public Class LocalizedCategoryAttribute
        Inherits CategoryAttribute
        Public Sub New(ByVal key As String)
            MyBase.New(key)
        End Sub
    End Class

    ''' <summary>The argument names a client-side event handler receives.</summary>
    <AttributeUsage(AttributeTargets.Property)>
    Public Class ClientSideEventArgumentsAttribute
        Inherits Attribute
        Private _arguments As String
        Public Sub New(ByVal arguments As String)
            _arguments = arguments
        End Sub
        Public ReadOnly Property Arguments() As String
            Get
                Return _arguments
            End Get
        End Property
    End Class

    ''' <summary>The XML namespace of a control's markup schema.</summary>
    <AttributeUsage(AttributeTargets.Class)>
    Public Class IntellisenseTargetNamespaceAttribute
        Inherits Attribute
        Private _ns As String
        Public Sub New(ByVal ns As String)
            _ns = ns
        End Sub
        Public ReadOnly Property TargetNamespace() As String
            Get
                Return _ns
            End Get
        End Property
    End Class

    Public Interface IGetClientSideEvents
        Function GetClientSideEvents() As Object
        Function GetClientSideControlName() As String
    End Interface

    ''' <summary>Design-time editor of a file path property.</summary>
    Public Class FilePathUIEditor
        Inherits System.Web.UI.Design.UrlEditor
    End Class

    ''' <summary>
    ''' Reads strings from the string table ("*.strings.resources") of the assembly that asks;
    ''' a key it lacks comes back as the key.
    ''' </summary>
    Public NotInheritable Class SR
        Private Sub New()
        End Sub

        <MethodImpl(MethodImplOptions.NoInlining)>
        Public Shared Function GetString(ByVal name As String) As String
            Dim caller As Assembly = Assembly.GetCallingAssembly()
            For Each resource As String In caller.GetManifestResourceNames()
                If resource.EndsWith(".strings.resources") Then
                    Dim value As String = New ResourceManager(resource.Substring(0, resource.Length - ".resources".Length), caller).GetString(name)
                    If value IsNot Nothing Then Return value
                End If
            Next
            Return name
        End Function
    End Class

End Namespace
