Imports System.Security.Principal
Imports System.DirectoryServices
Imports System.Windows.Forms

''' <summary>
''' Sends lap detail (D) and session header (H) records as form-encoded POST bodies. Both use the
''' sender id computed once by the constructor.
''' </summary>
Public Class CLapDaemon
    Private ServerName As String = "http://lapd.timing-service.example"
    ''' <summary>
    ''' The current user's SID with its last five characters removed. It is sent as sId with every
    ''' record.
    ''' </summary>
    Private mSID As String

    ''' <summary>
    ''' Sends one lap record. It quietly does nothing when no network interface is up. Values are
    ''' joined without URL encoding, so a pTPNum containing &amp; or = would change how the server
    ''' splits the fields.
    ''' </summary>
    Public Sub PutLapDataD(pSessionID As Integer, pTPNum As String, pPassTime As Long, pSessionTime As Long, pLap As Integer, pLapTime As Integer, pErrFlg As Integer)
        If IsInternetConnected() = False Then
            Return
        End If
        Dim url As String = ServerName + "/lapD/reciveD.php"
        Dim uri As New System.Uri(url)
        Dim encode As System.Text.Encoding = System.Text.Encoding.GetEncoding("utf-8")
        Dim key As String = "YOUR_SERVICE_KEY"
        Dim inputData As String
        inputData = "key=" + key + "&sId=" + mSID + "&sessionId=" + pSessionID.ToString + "&tpNum=" + pTPNum + "&passTime=" + pPassTime.ToString + "&sessionTime=" + pSessionTime.ToString + "&lap=" + pLap.ToString + "&lapTime=" + pLapTime.ToString + "&errorFlg=" + pErrFlg.ToString
        Dim wc As System.Net.WebClient = New System.Net.WebClient
        wc.Encoding = encode
        wc.Headers.Add("Content-Type", "application/x-www-form-urlencoded")
        Try
            ' UploadStringAsync returns once the request has started. The Catch only sees errors
            ' raised while starting it, and later send failures are never reported here.
            wc.UploadStringAsync(uri, inputData)
        Catch ex As Exception
            wc.Dispose()
            ' Appends the time, the method name and the session id to Exception.log in the working
            ' directory, as ASCII.
            My.Computer.FileSystem.WriteAllText("Exception.log", Now.ToString + " PutLapDataD " + pSessionID.ToString + vbCrLf, True, System.Text.Encoding.ASCII)
            Return
        End Try
        wc.Dispose()
    End Sub

    ''' <summary>
    ''' Same flow as PutLapDataD, but it sends the session summary (start time, lap count, best lap
    ''' and the lap it came on) to the H endpoint.
    ''' </summary>
    Public Sub PutLapDataH(pSessionID As Integer, pTPNum As String, pSessionStartTime As Long, pSessionTime As Long, pLaps As Integer, pBestLap As Integer, pBestLapAt As Integer)
        If IsInternetConnected() = False Then
            Return
        End If
        Dim url As String = ServerName + "/lapD/reciveH.php"
        Dim uri As New System.Uri(url)
        Dim encode As System.Text.Encoding = System.Text.Encoding.GetEncoding("utf-8")
        Dim key As String = "YOUR_SERVICE_KEY"
        Dim inputData As String
        inputData = "key=" + key + "&sId=" + mSID + "&sessionId=" + pSessionID.ToString + "&tpNum=" + pTPNum + "&sessionStartTime=" + pSessionStartTime.ToString + _
            "&sessionTime=" + pSessionTime.ToString + "&laps=" + pLaps.ToString + "&bestLap=" + pBestLap.ToString + "&bestLapAt=" + pBestLapAt.ToString
        Dim wc As System.Net.WebClient = New System.Net.WebClient
        wc.Encoding = encode
        wc.Headers.Add("Content-Type", "application/x-www-form-urlencoded")
        Try
            wc.UploadStringAsync(uri, inputData)
        Catch ex As Exception
            wc.Dispose()
            My.Computer.FileSystem.WriteAllText("Exception.log", Now.ToString + " PutLapDataH " + pSessionID.ToString + vbCrLf, True, System.Text.Encoding.ASCII)
            Return
        End Try
        wc.Dispose()
    End Sub

    ''' <summary>
    ''' Reports only whether some network interface is up. It does not check that the server can be
    ''' reached.
    ''' </summary>
    Private Function IsInternetConnected() As Boolean
        If System.Net.NetworkInformation.NetworkInterface.GetIsNetworkAvailable() = False Then
            Return False
        End If
        Return True
    End Function

    ''' <summary>
    ''' Binds the current user through the WinNT directory provider and reads objectSid as bytes. It
    ''' converts them to the S-1-... text form and drops the last five characters. For example,
    ''' S-1-5-21-111-222-333-1001 becomes S-1-5-21-111-222-333. Any failure here propagates out of
    ''' the constructor.
    ''' </summary>
    Private Function GetSID() As String
        Dim domainName As String = System.Environment.UserDomainName
        Dim userName As String = System.Environment.UserName
        Dim userPath As String = "WinNT://" & domainName & "/" & userName
        Dim SID As String = String.Empty
        Using userDirectory As DirectoryEntry = New DirectoryEntry(userPath)
            Dim identifier As SecurityIdentifier = New SecurityIdentifier(DirectCast(userDirectory.Properties("objectSid")(0), Byte()), 0)
            SID = identifier.Value
        End Using
        Return SID.Substring(0, SID.Length - 5)
    End Function

    Public Sub New()
        mSID = GetSID()
    End Sub
End Class
