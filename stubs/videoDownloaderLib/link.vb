' Stand-in for the vendor's COM component videoDownloaderLib (the real one is not to be had
' here): only the members the program calls. getVideoLinkAsync fetches the page over HTTP,
' finds a video link and the page title in it and raises linkReady.
Namespace videoDownloaderLib

    Public Interface link
        ''' <summary>opc 1: link found in the page of url; 0: none found.</summary>
        Event linkReady(ByVal opc As Integer, ByVal url As String, ByVal title As String, ByVal link As String)
        Property isUsingProxy As Integer
        Property proxyName As String
        Property proxyUser As String
        ReadOnly Property isDownloading As Boolean
        ReadOnly Property canEnd As Boolean
        Sub setLicenceKey(ByVal k1 As Integer, ByVal k2 As Integer, ByVal k3 As Integer, ByVal k4 As Integer)
        Sub getVideoLinkAsync(ByVal url As String)
        Sub cancelALL()
    End Interface

    Public Class linkClass
        Implements link

        Public Event linkReady(ByVal opc As Integer, ByVal url As String, ByVal title As String, ByVal link As String) Implements link.linkReady
        Public Property isUsingProxy As Integer Implements link.isUsingProxy
        Public Property proxyName As String = String.Empty Implements link.proxyName
        Public Property proxyUser As String = String.Empty Implements link.proxyUser

        Private licenceKey() As Integer
        Private running As Integer
        Private canceled As Boolean

        Public ReadOnly Property isDownloading As Boolean Implements link.isDownloading
            Get
                Return running > 0
            End Get
        End Property

        Public ReadOnly Property canEnd As Boolean Implements link.canEnd
            Get
                Return running = 0
            End Get
        End Property

        Public Sub setLicenceKey(ByVal k1 As Integer, ByVal k2 As Integer, ByVal k3 As Integer, ByVal k4 As Integer) Implements link.setLicenceKey
            licenceKey = New Integer() {k1, k2, k3, k4}
        End Sub

        Public Sub cancelALL() Implements link.cancelALL
            canceled = True
        End Sub

        Public Sub getVideoLinkAsync(ByVal url As String) Implements link.getVideoLinkAsync
            canceled = False
            Interlocked.Increment(running)
            Dim worker As New Thread(Sub() findLink(url))
            worker.IsBackground = True
            worker.Start()
        End Sub

        Private Sub findLink(ByVal url As String)
            Dim title As String = String.Empty
            Dim found As String = String.Empty
            Dim address As String = If(url.Contains("://"), url, "http://" & url)
            Try
                Dim client As New WebClient()
                If isUsingProxy = 1 AndAlso proxyName <> String.Empty Then
                    Dim proxy As New WebProxy(proxyName)
                    If proxyUser <> String.Empty Then proxy.Credentials = New NetworkCredential(proxyUser, String.Empty)
                    client.Proxy = proxy
                End If
                Dim page As String = client.DownloadString(address)
                Dim m As Match = Regex.Match(page, "<title>\s*(.*?)\s*</title>", RegexOptions.IgnoreCase Or RegexOptions.Singleline)
                If m.Success Then title = WebUtility.HtmlDecode(m.Groups(1).Value)
                m = Regex.Match(page, "(?:href|src|file)\s*=\s*[""']?([^""'\s>]+\.(?:flv|mp4|webm|avi|mov|3gp|mkv|wmv|m4v|mpg)(?:\?[^""'\s>]*)?)", RegexOptions.IgnoreCase)
                If m.Success Then found = New Uri(New Uri(address), WebUtility.HtmlDecode(m.Groups(1).Value)).AbsoluteUri
            Catch ex As Exception
            End Try
            Try
                If Not canceled Then
                    If found <> String.Empty Then
                        RaiseEvent linkReady(1, url, title, found)
                    Else
                        RaiseEvent linkReady(0, url, title, String.Empty)
                    End If
                End If
            Finally
                Interlocked.Decrement(running)
            End Try
        End Sub

    End Class

End Namespace
