' Checks that a network interface is up, then tells whether the server at ServerName, the base URL
' CMailSender posts to, answers an HTTP HEAD request.
Option Strict On
Imports System.Net
Imports System.Net.NetworkInformation

Public Class CNetwork
    Public Shared ServerName As String = "http://lap.timing.example"

    Public Shared Function IsInternetConnected() As Boolean

        If Not NetworkInterface.GetIsNetworkAvailable() Then
            Return False
        End If

        Dim response As HttpWebResponse = Nothing
        Try
            Dim request As HttpWebRequest = CType(WebRequest.Create(ServerName), HttpWebRequest)
            request.Method = "HEAD"
            ' GetResponse throws on connection failures and on error status codes, so only a
            ' successful reply reaches Return True; Finally closes the response in every case.
            response = CType(request.GetResponse(), HttpWebResponse)
            Return True
        Catch
            Return False
        Finally
            If response IsNot Nothing Then
                response.Close()
            End If
        End Try
    End Function
End Class
