Imports System.Net

''' <summary>
''' Text and page helpers of the download code and the site scripts (through IHost).
''' </summary>
Public Module htmlTools

    ''' <summary>
    ''' The text between the StringLoop-th StringBefore (0 and 1 are the first) and the next
    ''' StringAfter; empty when either is missing.
    ''' </summary>
    Public Function getStringBetween(ByVal MainString As String, ByVal StringBefore As String, ByVal StringAfter As String, Optional ByVal StringLoop As Short = 0, Optional ByVal CapsSensetive As Boolean = False) As String
        If MainString Is Nothing OrElse StringBefore Is Nothing OrElse StringAfter Is Nothing Then Return String.Empty
        Dim compare As StringComparison = If(CapsSensetive, StringComparison.Ordinal, StringComparison.OrdinalIgnoreCase)
        Dim start As Integer = -1
        For n As Integer = 1 To Math.Max(CInt(StringLoop), 1)
            start = MainString.IndexOf(StringBefore, start + 1, compare)
            If start < 0 Then Return String.Empty
        Next
        start += StringBefore.Length
        Dim finish As Integer = MainString.IndexOf(StringAfter, start, compare)
        If finish < 0 Then Return String.Empty
        Return MainString.Substring(start, finish - start)
    End Function

    ''' <summary>The page at URL as text, through the proxy of the preferences; empty on error.</summary>
    Public Function downloadURLSource(ByVal URL As String) As String
        Try
            Using client As New WebClient()
                If gUseProxy Then client.Proxy = New WebProxy(gProxyName)
                Return client.DownloadString(URL)
            End Using
        Catch ex As Exception
            Return String.Empty
        End Try
    End Function

    ''' <summary>The text before the first separator (all of it when there is none).</summary>
    Public Function downloadURLSource(ByVal text As String, ByVal separator As String) As String
        If text Is Nothing Then Return String.Empty
        Dim pos As Integer = text.IndexOf(separator)
        If pos < 0 Then Return text
        Return text.Substring(0, pos)
    End Function

    ''' <summary>Removes the characters a file name can't hold.</summary>
    Public Function removeInvalidChars(ByVal filename As String) As String
        If filename Is Nothing Then Return String.Empty
        For Each c As Char In IO.Path.GetInvalidFileNameChars()
            filename = filename.Replace(c.ToString(), String.Empty)
        Next
        Return filename
    End Function

End Module
