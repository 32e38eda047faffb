Imports System.Text
Imports System.Net
Imports System.Security.Principal
Imports System.DirectoryServices

''' <summary>
''' Posts event details to the entry server. The sId sent is fixed when the object is created.
''' </summary>
Public Class CNetEntry

    ''' <summary>
    ''' Shared, so changing it redirects every instance.
    ''' </summary>
    Public Shared ServerName As String = "http://entry.example"
    ''' <summary>
    ''' Set once by the constructor from GetSID and sent unchanged as sId in every upload.
    ''' </summary>
    Private mSID As String

    ''' <summary>
    ''' Returns True only when the server's reply body is exactly "OK"; no network, a failed request
    ''' or any other reply all give False.
    ''' </summary>
    Public Function UploadEventInfo(pEventInfo As CNetEntryEventInfo) As Boolean
        If IsInternetConnected() = False Then Return False

        Dim urlString As String = ServerName & "/sytenix/reciveEvent.php"
        Dim uri As New Uri(urlString)

        Dim enc = Encoding.GetEncoding("utf-8") '文字のエンコード
        Dim pwd As String = "YOUR_API_KEY"
        Dim postString As String

        ' eventName and firstDate are URL-encoded, while eventId and eventDates go in as their
        ' plain ToString text.
        postString = "key=" & pwd _
                        & "&sId=" & mSID _
                        & "&eventId=" & pEventInfo.eventId.ToString() _
                        & "&eventName=" & WebUtility.UrlEncode(pEventInfo.eventName) _
                        & "&firstDate=" & WebUtility.UrlEncode(pEventInfo.firstDate.ToString) _
                        & "&eventDates=" & pEventInfo.eventDates.ToString

        Dim wc As New WebClient

        wc.Encoding = enc
        wc.Headers.Add("Content-Type", "application/x-www-form-urlencoded")

        Dim resultString As String = ""
        Try
            ' If this throws, resultString stays empty, so the method ends by returning False.
            resultString = wc.UploadString(uri, postString)
        Catch exp As Exception
            wc.Dispose()
            ' Appends one line with the timestamp, event id and event name to Exception.log in the
            ' working directory.
            My.Computer.FileSystem.WriteAllText("Exception.log", DateAndTime.Now.ToString & " UploadEventInfo " & pEventInfo.eventId & " " & pEventInfo.eventName & vbCrLf, True, System.Text.Encoding.ASCII)
        End Try

        wc.Dispose()

        If resultString = "OK" Then
            Return True
        Else
            Return False
        End If

    End Function

    Public Function UploadEventClassInfo(pClassInfo As CNetEntryEventClassInfo) As Boolean
        ' Returns True without sending anything.
        Return True
    End Function

    ''' <summary>
    ''' Only checks that some network interface is up, not that the server is reachable.
    ''' </summary>
    Private Function IsInternetConnected() As Boolean
        If System.Net.NetworkInformation.NetworkInterface.GetIsNetworkAvailable = False Then
            Return False
        End If

        Return True
    End Function

    Private Function GetSID() As String
        Dim domain As String = Environment.UserDomainName
        Dim user As String = Environment.UserName
        Dim path As String = "WinNT://" & domain & "/" & user
        Dim sid As String = String.Empty

        Using ent As New DirectoryEntry(path)
            ' objectSid holds the binary SID; offset 0 parses it from the first byte, and Value
            ' gives its S-1-... string form.
            sid = New SecurityIdentifier(CType(ent.Properties("objectSid")(0), Byte()), 0).Value
        End Using
        ' Drops the last five characters, so S-1-5-21-1-2-3-1001 becomes S-1-5-21-1-2-3.
        Return sid.Substring(0, sid.Length - 5)
    End Function

    Sub New()
        ' Any exception from the directory lookup escapes the constructor, so no instance is
        ' created.
        mSID = GetSID()
    End Sub

End Class
