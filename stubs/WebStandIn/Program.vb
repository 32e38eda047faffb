' Stand-in for every web host the program posts to (lap, log, licence, lap daemon, live results
' and web entry servers). The program reaches it as its HTTP proxy (http_proxy), so requests
' arrive in proxy form and one server answers them all. What it receives it keeps in files under
' its folder; the startup notice it serves is the text of startup.txt there. The licence server
' part always refuses ("1", bad pass code).
'
' Usage: mono WebStandIn.exe <port> <folder>
Module Program

    Private mFolder As String

    Sub Main(ByVal args() As String)
        mFolder = args(1)
        IO.Directory.CreateDirectory(mFolder)
        Dim lListener As New Net.HttpListener
        lListener.Prefixes.Add("http://*:" & args(0) & "/")
        lListener.Start()
        Do
            Dim lContext As Net.HttpListenerContext = lListener.GetContext()
            Try
                Answer(lContext)
            Catch ex As Exception
                Console.Error.WriteLine(ex.ToString)
                lContext.Response.StatusCode = 500
            End Try
            lContext.Response.Close()
        Loop
    End Sub

    ''' <summary>
    ''' The bodies are URL-encoded form fields joined with "&amp;".
    ''' </summary>
    Public Function ParseFields(ByVal pBody As String) As Dictionary(Of String, String)
        Dim lFields As New Dictionary(Of String, String)
        For Each lPart As String In pBody.Split("&"c)
            Dim lEq As Integer = lPart.IndexOf("="c)
            If lEq > 0 Then lFields(lPart.Substring(0, lEq)) = Net.WebUtility.UrlDecode(lPart.Substring(lEq + 1))
        Next
        Return lFields
    End Function

    Private Sub Answer(ByVal pContext As Net.HttpListenerContext)
        Dim lRequest As Net.HttpListenerRequest = pContext.Request
        Dim lBody As String = New IO.StreamReader(lRequest.InputStream, Text.Encoding.UTF8).ReadToEnd()
        Dim lPage As String = lRequest.Url.AbsolutePath.Substring(lRequest.Url.AbsolutePath.LastIndexOf("/"c) + 1)
        Console.Error.WriteLine(lRequest.HttpMethod & " " & lRequest.Url.ToString)
        If lRequest.HttpMethod = "HEAD" Then Return

        Dim lFields As Dictionary(Of String, String) = ParseFields(lBody)
        Dim lAnswer As String = "OK"
        Select Case lPage
            Case "message-startup.php"
                Dim lNotice As String = IO.Path.Combine(mFolder, "startup.txt")
                lAnswer = If(IO.File.Exists(lNotice), IO.File.ReadAllText(lNotice).Trim, "")
            Case "race2.php", "practice1.php"
                lAnswer = "1"
            Case "reciveResult.php"
                Dim lDir As String = IO.Path.Combine(mFolder, "live", lFields("eventCD"), lFields("classCD"))
                IO.Directory.CreateDirectory(lDir)
                IO.File.WriteAllText(IO.Path.Combine(lDir, IO.Path.GetFileName(lFields("heatName"))), lFields("resultBody"))
            Case "deleteResult.php", "clearResult.php"
                Dim lDir As String = IO.Path.Combine(mFolder, "live", lFields("eventCD"))
                If IO.Directory.Exists(lDir) Then IO.Directory.Delete(lDir, True)
            Case "reciveEvent.php"
                Dim lDir As String = IO.Path.Combine(mFolder, "entry")
                IO.Directory.CreateDirectory(lDir)
                IO.File.WriteAllText(IO.Path.Combine(lDir, lFields("eventId") & ".txt"), lBody)
        End Select
        ' Every post is also kept, one line each, in a log named after its host and page.
        IO.File.AppendAllText(IO.Path.Combine(mFolder, lRequest.Url.Host & "_" & lPage & ".log"), Now.ToString("yyyy-MM-dd HH:mm:ss") & " " & lBody.Replace(vbCr, "\r").Replace(vbLf, "\n") & vbLf)

        Dim lBytes() As Byte = Text.Encoding.UTF8.GetBytes(lAnswer)
        pContext.Response.ContentType = "text/plain; charset=utf-8"
        pContext.Response.OutputStream.Write(lBytes, 0, lBytes.Length)
    End Sub

End Module
