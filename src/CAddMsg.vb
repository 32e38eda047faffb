''' <summary>
''' Fetches short text messages from the application's server for the current culture and app
''' variant. Each method first checks connectivity, picks a PHP endpoint under CNetwork.ServerName
''' by appCode, and POSTs a form-encoded body carrying key and cult_name. It returns the response
''' body. When offline or when the upload throws, GetADMessage returns an empty string, while
''' GetStartupMessage falls back to a bundled resource text. Upload failures append a timestamped
''' line to Exception.log.
''' </summary>
Public Class CAddMsg
    Private cultName As String
    Private appCode As AppCodeType

    Enum AppCodeType
        Practice
        Race
    End Enum

    Public Sub New(ByVal pCultName As String, ByVal pAppCode As AppCodeType)
        cultName = pCultName
        appCode = pAppCode
    End Sub

    Public Function GetADMessage() As String
        ' Offline, no request is made, and callers get the same empty string as after a failed
        ' upload.
        If CNetwork.IsInternetConnected = False Then
            Return ""
        End If

        Dim url As String = ""

        Select Case appCode
            Case AppCodeType.Practice
                url = CNetwork.ServerName & "/practice/message-ad.php"
            Case AppCodeType.Race
                url = CNetwork.ServerName & "/race/message-ad.php"
        End Select

        Dim enc As System.Text.Encoding = System.Text.Encoding.GetEncoding("utf-8")

        Dim key As String = "YOUR_API_KEY"
        Dim data As String = "key=" & key & "&cult_name=" & cultName

        Dim w As System.Net.WebClient = New System.Net.WebClient()
        w.Encoding = enc
        w.Headers.Add("Content-Type", "application/x-www-form-urlencoded")

        Dim resString As String = ""
        Try
            resString = w.UploadString(url, data)
        Catch ex As Exception
            ' Only the time and the method name are appended to Exception.log in the working
            ' directory; the exception's own message is not written.
            My.Computer.FileSystem.WriteAllText("Exception.log", DateAndTime.Now.ToString & " GetADMessage " & vbNewLine, True, System.Text.Encoding.ASCII)
            ' The client is disposed on this failure path and again on the success path below,
            ' because no Using block wraps it.
            w.Dispose()
            Return ""
        End Try
        w.Dispose()

        Return resString
    End Function

    Public Function GetStartupMessage() As String
        If CNetwork.IsInternetConnected = False Then
            ' Offline, the bundled resource text replaces the server's message, the same fallback
            ' used when the upload fails.
            Return My.Resources.AboutLicenseResM1
        End If

        Dim url As String = ""

        Select Case appCode
            Case AppCodeType.Practice
                url = CNetwork.ServerName & "/practice/message-startup.php"
            Case AppCodeType.Race
                url = CNetwork.ServerName & "/race/message-startup.php"
        End Select

        Dim enc As System.Text.Encoding = System.Text.Encoding.GetEncoding("utf-8")

        Dim key As String = "YOUR_API_KEY"
        ' Unlike the ad request, this request also sends the application's assembly version as
        ' pg_ver.
        Dim data As String = "key=" & key & "&cult_name=" & cultName & "&pg_ver=" & My.Application.Info.Version.ToString

        Dim w As System.Net.WebClient = New System.Net.WebClient()
        w.Encoding = enc
        w.Headers.Add("Content-Type", "application/x-www-form-urlencoded")

        Dim resString As String = ""
        Try
            resString = w.UploadString(url, data)
        Catch ex As Exception
            My.Computer.FileSystem.WriteAllText("Exception.log", DateAndTime.Now.ToString & " GetStartupMessage " & vbNewLine, True, System.Text.Encoding.ASCII)
            w.Dispose()
            Return My.Resources.AboutLicenseResM1
        End Try
        w.Dispose()

        Return resString
    End Function

End Class
