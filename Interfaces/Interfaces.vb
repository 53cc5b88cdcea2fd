Namespace Interfaces

    ''' <summary>
    ''' What a site script may call back on the program that hosts it.
    ''' </summary>
    Public Interface IHost
        Sub changeStateMultiple(ByVal value As Boolean)
        Sub changeUid(ByVal oldUID As String, ByVal newUID As String)
        Sub addYoutubeVideo(ByVal file As String, ByVal title As String, ByVal originalURL As String)
        Sub hostShowMessage(ByVal Message As String)
        Function hostDecodeHTML(ByVal myString As String) As String
        Function hostRemoveInvalidChar(ByVal filename As String) As String
        Function hostReplaceHtmlCode(ByRef VideoSource As String) As String
        Function hostRGetString(ByRef MainString As String, ByRef StringBefore As String, ByRef StringAfter As String, Optional ByRef StringLoop As Short = 0, Optional ByRef CapsSensetive As Boolean = False) As String
        Function hostDownloadURLSource(ByVal URL As String) As String
        Sub retrieveFormat()
    End Interface

    ''' <summary>
    ''' A site script: finds the download link and the file name of a video page.
    ''' </summary>
    Public Interface IScript
        Sub Initialize(ByVal host As IHost)
        Sub getDownloadLink(ByVal url As String, ByRef downloadLink As String, ByRef fileName As String)
    End Interface

End Namespace
