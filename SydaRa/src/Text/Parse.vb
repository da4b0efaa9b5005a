Imports System.IO
Imports System.Text.RegularExpressions

Namespace Text
Public Module Parse

    Public Function GetCSSAttribute(ByVal AttributeName As String, ByVal CssStyle As String) As String
        CssStyle = CssStyle.Replace(" ", "").Replace(vbCrLf, "").Replace(vbLf, "")

        If CssStyle.IndexOf("{"c) <> -1 Or CssStyle.IndexOf("}"c) <> -1 Then
            Throw New Exception("The style tag parameter appears to be a complete CSS style.  Please pass only the style details stored between the {...} tags of the style you wish to parse")
        End If

        Dim Value As String = System.Text.RegularExpressions.Regex.Replace(CssStyle, "(?<pre>.*(;|\s|^))" & AttributeName & "[^:]*:(?<value>[^;]+)(;|$)(?<post>.*)", "${value}", RegexOptions.IgnoreCase)

        If Value = CssStyle Then Return ""
        Return Value
    End Function

    Public Function GetHTMLAttribute(ByVal AttributeName As String, ByVal HTML As String) As String
        AttributeName = AttributeName.ToLower()
        Dim LowerHTML As String = HTML.ToLower() 'the name is found in any case; the value keeps its case, as a path on a server can be case-sensitive

        If LowerHTML.IndexOf(AttributeName + "=") = -1 Then Return "" 'the attribute probably isn't included in this tag.

        Dim s As String = HTML.Substring(LowerHTML.IndexOf(AttributeName + "=") + AttributeName.Length + 1) 'grab everything after the "attribute="
        If s = "" Then Return "" 'something went wrong

        Dim FirstCharacter As Char = s.Chars(0)
        If FirstCharacter = """"c Or FirstCharacter = "'"c Then 'The html was formated like <a href="index.html">
            s = s.Substring(1) 'Remove the " or ' at the beginning
            If s.IndexOf(FirstCharacter) = -1 Then Return "" 'no closing quote: the markup is cut short
            s = s.Substring(0, s.IndexOf(FirstCharacter)) 'Everything now up to the next ' or " is the value
        Else 'The html was probably formated like <a href=index.html>
            'Cut off everything at the first whitespace or '>'
            Dim ValueEnd As Integer = s.Length
            For Each terminator As String In New String() {" ", "/>", ">"}
                Dim position As Integer = s.IndexOf(terminator)
                If position <> -1 AndAlso position < ValueEnd Then ValueEnd = position
            Next
            s = s.Substring(0, ValueEnd)
        End If
        Return s
    End Function

    Public Function GetFullUrl(ByVal URLWhereHrefFound As String, ByVal PossibilyRelativeHref As String) As String
        'Only the scheme is compared in any case: a path on a server can be case-sensitive.
        If PossibilyRelativeHref.IndexOf("http://", StringComparison.OrdinalIgnoreCase) <> -1 Or PossibilyRelativeHref.IndexOf("https://", StringComparison.OrdinalIgnoreCase) <> -1 Then Return PossibilyRelativeHref 'already an absolute href

        Dim RootRelative As Boolean = PossibilyRelativeHref.StartsWith("/")
        If RootRelative Then PossibilyRelativeHref = PossibilyRelativeHref.Substring(1) 'remove / from the beginning...if there is one

        Dim Scheme As String = IIf(URLWhereHrefFound.StartsWith("https://", StringComparison.OrdinalIgnoreCase), "https://", "http://")
        Dim HostAndPath As String = System.Text.RegularExpressions.Regex.Replace(URLWhereHrefFound, Scheme, "", RegexOptions.IgnoreCase)
        If RootRelative AndAlso HostAndPath.IndexOf("/") <> -1 Then HostAndPath = HostAndPath.Substring(0, HostAndPath.IndexOf("/") + 1) 'a root-relative href keeps only the host
        If HostAndPath.IndexOf("/") <> -1 Then
            URLWhereHrefFound = Scheme + HostAndPath.Substring(0, HostAndPath.LastIndexOf("/")) 'get rid of the filename itself
        End If
        Do While PossibilyRelativeHref.StartsWith("../")
            PossibilyRelativeHref = PossibilyRelativeHref.Substring(3)
            URLWhereHrefFound = URLWhereHrefFound.Substring(0, URLWhereHrefFound.LastIndexOf("/"))
        Loop
        Return Path.Combine(URLWhereHrefFound, PossibilyRelativeHref).Replace("\", "/")

    End Function


End Module
End Namespace
