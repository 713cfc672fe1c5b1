Imports System.Text.RegularExpressions

''' <summary>
''' Helpers for HTML text.
''' </summary>
Public Class HTML

    ''' <summary>
    ''' Drops tags, script and style blocks, turns line-breaking tags into line breaks and decodes
    ''' entities.
    ''' </summary>
    Public Shared Function StripHTML(ByVal Source As String) As String
        If String.IsNullOrEmpty(Source) Then Return ""
        Dim Result As String = Regex.Replace(Source, "<(script|style)[^>]*>.*?</\1\s*>", "", RegexOptions.IgnoreCase Or RegexOptions.Singleline)
        Result = Regex.Replace(Result, "<\s*(br|/p|/div|/tr|/li)\s*/?>", vbCrLf, RegexOptions.IgnoreCase)
        Result = Regex.Replace(Result, "<[^>]*>", "")
        Return System.Net.WebUtility.HtmlDecode(Result).Trim()
    End Function

End Class
