' Stand-in for Saxon.Api (the Saxon XSLT processor): the members the program's XSLT fallback calls,
' running the stylesheet through System.Xml.Xsl.
Imports System.IO
Imports System.Xml
Imports System.Xml.Xsl

Namespace Saxon.Api

    Public Class Processor
        Public Function NewXsltCompiler() As XsltCompiler
            Return New XsltCompiler()
        End Function
    End Class

    Public Class XsltCompiler
        Public Function Compile(ByVal stylesheet As TextReader) As XsltExecutable
            Dim xslt As New XslCompiledTransform()
            Using r = XmlReader.Create(stylesheet)
                xslt.Load(r, XsltSettings.TrustedXslt, New XmlUrlResolver())
            End Using
            Return New XsltExecutable(xslt)
        End Function
    End Class

    Public Class XsltExecutable
        Private ReadOnly _xslt As XslCompiledTransform
        Friend Sub New(ByVal xslt As XslCompiledTransform)
            _xslt = xslt
        End Sub
        Public Function Load() As XsltTransformer
            Return New XsltTransformer(_xslt)
        End Function
    End Class

    Public Class XsltTransformer
        Private ReadOnly _xslt As XslCompiledTransform
        Private _input As XmlDocument
        Friend Sub New(ByVal xslt As XslCompiledTransform)
            _xslt = xslt
        End Sub
        ''' <summary>
        ''' This stub ignores baseUri, which Saxon uses as the input document's base URI.
        ''' </summary>
        Public Sub SetInputStream(ByVal input As Stream, ByVal baseUri As Uri)
            _input = New XmlDocument() With {.XmlResolver = Nothing}
            _input.Load(input)
        End Sub
        Public Sub Run(ByVal destination As Serializer)
            _xslt.Transform(_input, Nothing, destination.Writer)
            destination.Writer.Flush()
        End Sub
    End Class

    Public Class Serializer
        Public Const ENCODING As String = "encoding"
        Public Const METHOD As String = "method"
        Private ReadOnly _properties As New Dictionary(Of String, String)
        Friend Writer As TextWriter

        ''' <summary>
        ''' Properties are only stored here and nothing reads them, so unlike Saxon they don't shape
        ''' the output.
        ''' </summary>
        Public Sub SetOutputProperty(ByVal name As String, ByVal value As String)
            _properties(name) = value
        End Sub
        Public Sub SetOutputWriter(ByVal writer As TextWriter)
            Me.Writer = writer
        End Sub
        Public Sub Close()
            If Writer IsNot Nothing Then Writer.Close()
        End Sub
    End Class

End Namespace
