' Stand-in for two members of Mono's Visual Basic runtime, Strings.Chr and Strings.Asc, compiled
' into DRAVAFEN so that its calls bind here first. Mono's take the culture's ANSI code page (1250
' for pl-PL), while Encoding.Default, which the program sends and receives the recorder frames
' with, follows the locale's charset (1252 under pl_PL.ISO-8859-1); 56 byte values then don't
' come back as they went (seen here). On Windows both are the same code page, so these convert
' through Encoding.Default, as Windows does.
Module Znaki
    Public Function Chr(CharCode As Integer) As Char
        Return Text.Encoding.Default.GetChars(New Byte() {CByte(CharCode)})(0)
    End Function

    Public Function Asc(Znak As String) As Integer
        Return Text.Encoding.Default.GetBytes(Znak.Substring(0, 1))(0)
    End Function
End Module
