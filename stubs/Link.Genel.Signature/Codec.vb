' Stand-in for the signature library's codec: an object as XML, gzip-compressed, in Base64 (the sign servers' replies).
Imports System.IO
Imports System.IO.Compression
Imports System.Xml.Serialization

Namespace Link.Genel.Signature

    Public Class Codec
        Public Shared Function Serialize_CompressedBase64Data(Of T)(ByVal value As T) As String
            Using ms As New MemoryStream()
                Using gz As New GZipStream(ms, CompressionMode.Compress, True)
                    Call New XmlSerializer(GetType(T)).Serialize(gz, value)
                End Using
                Return Convert.ToBase64String(ms.ToArray())
            End Using
        End Function

        Public Shared Function DeSerialize_CompressedBase64Data(Of T)(ByVal data As String) As T
            Using gz As New GZipStream(New MemoryStream(Convert.FromBase64String(data)), CompressionMode.Decompress)
                Return CType(New XmlSerializer(GetType(T)).Deserialize(gz), T)
            End Using
        End Function
    End Class

End Namespace
