' Stand-in for SautinSoft.HtmlToRtf: placeholder being written.
Namespace SautinSoft
    Public Class HtmlToRtf
        Public Enum eFontFace
            Arial
            f_Arial = Arial
        End Enum
        Public Enum eOutputFormat
            Rtf
            Text
            Unicode
        End Enum
        Public Enum eImageCompatible
            WordPad
        End Enum
        Public Property Serial As String
        Public Property PreserveHyperlinks As Boolean
        Public Property FontFace As eFontFace
        Public Property FontSize As Integer = 10
        Public Property OutputFormat As eOutputFormat
        Public Property ImageCompatible As eImageCompatible
        Public Function ConvertFile(input As String, output As String) As Integer
            Return 0
        End Function
    End Class
End Namespace
