Imports Ralnorix.StateCoder
Imports Xunit

Partial Public Class StateCoderTests

    <Fact>
    Public Sub CharacterSplitAcrossReadsIsKept()
        ' "é" is two bytes in UTF-8; the stream hands out one byte per read.
        Dim source As IMessageSource = New ParsingStreamReader(New OneByteStream(Text.Encoding.UTF8.GetBytes("é" & vbLf)), New ParsingClass(ParsingType.LineBreak))

        Assert.True(source.MessageReadySignal.WaitOne(5000))
        Assert.Equal("é", source.RetrieveMessage())
    End Sub

    <Fact>
    Public Sub AbortBeforeAnyMessageDoesNotThrow()
        Dim m As New Harness

        Assert.Null(Record.Exception(Sub() m.AbortStateMachine()))
    End Sub

End Class

''' <summary>
''' A memory stream whose reads return at most one byte.
''' </summary>
Friend Class OneByteStream
    Inherits IO.MemoryStream

    Public Sub New(ByVal data() As Byte)
        MyBase.New(data)
    End Sub

    Public Overrides Function Read(ByVal buffer() As Byte, ByVal offset As Integer, ByVal count As Integer) As Integer
        Return MyBase.Read(buffer, offset, Math.Min(count, 1))
    End Function
End Class
