' Stand-in for Microsoft.VisualBasic's Chr and Asc. Both convert codes from 128 up through the
' current culture's ANSI code page, and Mono's own table for code page 874 (th-TH) lacks
' Windows' entries there: codes 128 to 159 become "?" and 219 to 222 become plain tone marks.
' These take .NET's code page tables from System.Text.Encoding.CodePages instead. Visual Basic
' binds an unqualified Chr or Asc to this module, in the global namespace, ahead of the
' imported Microsoft.VisualBasic.
Imports System.Globalization
Imports System.Text

''' <summary>
''' Chr and Asc through the current culture's ANSI code page; a code below 128 is its own
''' character.
''' </summary>
Public Module AnsiCodePage

    Public Function Chr(ByVal charCode As Integer) As Char
        If charCode < 128 Then Return ChrW(charCode)
        Return AnsiEncoding().GetChars(New Byte() {CByte(charCode)})(0)
    End Function

    Public Function Asc(ByVal [string] As Char) As Integer
        If AscW([string]) < 128 Then Return AscW([string])
        Return AnsiEncoding().GetBytes(New Char() {[string]})(0)
    End Function

    Public Function Asc(ByVal [string] As String) As Integer
        Return Asc([string].Chars(0))
    End Function

    Private Function AnsiEncoding() As Encoding
        Return CodePagesEncodingProvider.Instance.GetEncoding(CultureInfo.CurrentCulture.TextInfo.ANSICodePage)
    End Function

End Module
