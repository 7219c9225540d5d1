''' <summary>
''' Marks a class, structure, method or field to be processed by an obfuscator.
''' </summary>
<AttributeUsage(AttributeTargets.Class Or AttributeTargets.Struct Or AttributeTargets.Method Or AttributeTargets.Field)> _
Friend Class ObfuscateAttribute
    Inherits Attribute

End Class

''' <summary>
''' Marks a class, structure, method, field or parameter as not to be processed by an obfuscator.
''' </summary>
<AttributeUsage(AttributeTargets.Class Or AttributeTargets.Struct Or AttributeTargets.Method Or AttributeTargets.Field Or _
                AttributeTargets.Parameter)> _
Friend Class DoNotObfuscateAttribute
    Inherits Attribute

End Class

''' <summary>
''' Names a block of the assembly to be processed by an obfuscator.
''' </summary>
<AttributeUsage(AttributeTargets.Assembly, AllowMultiple:=True)> _
Friend Class ObfuscateBlockAttribute
    Inherits Attribute

    ''' <summary>
    ''' Set once by the constructor; nothing in the class changes it afterwards.
    ''' </summary>
    Private myname As String

    ''' <summary>
    ''' AllowMultiple lets an assembly carry several of these attributes, each with its own
    ''' name.
    ''' </summary>
    Public Sub New(ByVal Name As String)
        myname = Name
    End Sub
End Class
