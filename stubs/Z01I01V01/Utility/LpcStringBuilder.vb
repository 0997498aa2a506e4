' Stands in for jp.pelrora.LabelPrintClient.Z01I01V01.Utility.LpcStringBuilder (outside framework):
' a string builder that measures and cuts its text by byte counts in the given Encoding.
Namespace Global.jp.pelrora.LabelPrintClient.Z01I01V01.Utility

    Public Class LpcStringBuilder
        Private ReadOnly _encoding As System.Text.Encoding
        Private ReadOnly _text As New System.Text.StringBuilder

        Public Sub New(encoding As System.Text.Encoding)
            _encoding = encoding
        End Sub

        Public Function Append(value As String) As LpcStringBuilder
            _text.Append(value)
            Return Me
        End Function

        ''' <summary>The length of the text in bytes of the encoding.</summary>
        Public ReadOnly Property LpcLength As Integer
            Get
                Return _encoding.GetByteCount(_text.ToString)
            End Get
        End Property

        Public Function substringB(startIndex As Integer) As String
            Return substringB(startIndex, Integer.MaxValue - startIndex)
        End Function

        ''' <summary>The characters lying wholly within bytes startIndex to startIndex + length - 1.</summary>
        Public Function substringB(startIndex As Integer, length As Integer) As String
            Dim result As New System.Text.StringBuilder
            Dim position As Integer = 0
            Dim text As String = _text.ToString
            Dim i As Integer = 0
            While i < text.Length
                ' A surrogate pair is one character of the text.
                Dim charLength As Integer = If(Char.IsSurrogatePair(text, i), 2, 1)
                Dim part As String = text.Substring(i, charLength)
                Dim size As Integer = _encoding.GetByteCount(part)
                If position >= startIndex AndAlso position + size <= startIndex + length Then result.Append(part)
                position += size
                i += charLength
            End While
            Return result.ToString
        End Function

        Public Overrides Function ToString() As String
            Return _text.ToString
        End Function
    End Class

End Namespace
