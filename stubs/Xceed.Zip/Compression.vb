' Stand-in for Xceed Compression (Xceed.Compression, Xceed.Compression.Formats): compression methods and levels, and the ZLib stream that compresses text, over DotNetZip's ZlibStream.
' Deflate64 can't be written with DotNetZip: CompressionMethod.Deflated64 is compressed as Deflate.

Namespace Compression

    Public Enum CompressionMethod
        Stored
        Deflated
        Deflated64
    End Enum

    Public Enum CompressionLevel
        None
        Lowest
        Normal
        Highest
        BestCompression = Highest
    End Enum

    Friend Module Levels
        Friend Function ZLibLevel(ByVal level As CompressionLevel) As Ionic.Zlib.CompressionLevel
            Select Case level
                Case CompressionLevel.None : Return Ionic.Zlib.CompressionLevel.None
                Case CompressionLevel.Lowest : Return Ionic.Zlib.CompressionLevel.BestSpeed
                Case CompressionLevel.Highest : Return Ionic.Zlib.CompressionLevel.BestCompression
                Case Else : Return Ionic.Zlib.CompressionLevel.Default
            End Select
        End Function
    End Module

End Namespace

Namespace Compression.Formats

    Public NotInheritable Class Licenser
        Private Sub New()
        End Sub

        Public Shared Property LicenseKey As String
    End Class

    ''' <summary>ZLib-format (RFC 1950) stream over another stream: reads uncompressed data from it, or writes compressed data to it.</summary>
    Public Class ZLibCompressedStream
        Inherits Ionic.Zlib.ZlibStream

        ''' <summary>Decompresses what is read from inner.</summary>
        Public Sub New(ByVal inner As Stream)
            MyBase.New(inner, Ionic.Zlib.CompressionMode.Decompress)
        End Sub

        ''' <summary>Compresses what is written to inner; Stored writes uncompressed blocks.</summary>
        Public Sub New(ByVal inner As Stream, ByVal method As CompressionMethod, ByVal level As CompressionLevel)
            MyBase.New(inner, Ionic.Zlib.CompressionMode.Compress, If(method = CompressionMethod.Stored, Ionic.Zlib.CompressionLevel.None, ZLibLevel(level)))
        End Sub
    End Class

End Namespace
