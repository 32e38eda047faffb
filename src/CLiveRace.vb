' Uploads an event's result text files from a csv folder beside the executable to a web service,
' and asks that service to delete or clear an event's results. Each request is an HTTP form POST
' that carries a fixed key, the SID-derived string held in sid, and the event code. A request
' succeeds only when the response body is exactly "OK". A request that throws appends a line to
' Exception.log and returns False instead of raising the error.
Imports System.IO.Path
Imports System.Reflection.Assembly
Imports System.Text
Imports System.IO
Imports System.Net

Imports System.Net.NetworkInformation
Imports System.Security.Principal
Imports System.DirectoryServices

Public Class CLiveRace

    ''' <summary>
    ''' SendRaceResult expects one subfolder per event code under this folder.
    ''' </summary>
    Private csvBaseDir As String = GetDirectoryName(GetExecutingAssembly.Location) & "/csv/"

    ''' <summary>
    ''' Computed once per instance as a field initializer, so an exception from the directory lookup
    ''' in GetSID is raised from the constructor.
    ''' </summary>
    Private sid As String = GetSID()
#Region "RaceResult"


    ''' <summary>
    ''' Sends classInfo.txt and eventInfo.txt with class code "0" first. It then sends each file
    ''' under each subdirectory, using the last "/"-separated segment of that directory's path as
    ''' the class code. The first missing, empty or rejected file stops the run with a message box
    ''' and a False result, and earlier uploads are not undone. It returns True only after every
    ''' upload has succeeded.
    ''' </summary>
    Public Function SendRaceResult(pEventID As String) As Boolean
        Dim strResult As String = ""

        Dim csvEventDir As String = csvBaseDir & pEventID

        If GetCsvFileToStr(csvEventDir & "/classInfo.txt", strResult) Then
            If SendResult(sid, pEventID, "0", "classInfo.txt", strResult) = False Then
                MsgBox("Upload False", MsgBoxStyle.OkOnly)
                Return False
            End If
        Else
            MsgBox("no Printed Result", MsgBoxStyle.OkOnly)
            Return False
        End If
        If GetCsvFileToStr(csvEventDir & "/eventInfo.txt", strResult) Then
            If SendResult(sid, pEventID, "0", "eventInfo.txt", strResult) = False Then
                MsgBox("Upload False", MsgBoxStyle.OkOnly)
                Return False
            End If
        Else
            MsgBox("Upload False", MsgBoxStyle.OkOnly)
            Return False
        End If

        ' AllDirectories makes this list nested directories as well as direct children.
        Dim csvClassDirArray As String() = System.IO.Directory.GetDirectories(csvEventDir, "*", System.IO.SearchOption.AllDirectories)

        For i = 0 To csvClassDirArray.Count - 1
            Dim csvCls As String() = csvClassDirArray(i).Split("/"c)
            Dim csvClass As String = csvCls(csvCls.Count - 1)
            Dim csvHeatFile As String() = System.IO.Directory.GetFiles(csvClassDirArray(i), "*", System.IO.SearchOption.AllDirectories)
            For j = 0 To csvHeatFile.Count - 1
                If GetCsvFileToStr(csvHeatFile(j), strResult) Then
                    If SendResult(sid, pEventID, csvClass, Path.GetFileName(csvHeatFile(j)), strResult) Then
                    Else
                        MsgBox("Upload False", MsgBoxStyle.OkOnly)
                        Return False
                    End If
                Else
                    MsgBox("Upload False", MsgBoxStyle.OkOnly)
                    Return False
                End If
            Next
        Next

        MsgBox("Upload Finish", MsgBoxStyle.OkOnly)
        Return True

    End Function


    ''' <summary>
    ''' Returns True only when the file exists and its UTF-8 text is not empty. When the file is
    ''' missing, pString keeps whatever value it held before.
    ''' </summary>
    Private Function GetCsvFileToStr(ByVal pFileName As String, ByRef pString As String) As Boolean
        GetCsvFileToStr = False

        If File.Exists(pFileName) Then

            Dim sr As New StreamReader(pFileName, Encoding.GetEncoding("utf-8"))
            Dim fLoad As Boolean
            pString = sr.ReadToEnd()
            sr.Close()

            If pString.Length > 0 Then
                fLoad = True
            Else
                fLoad = False
            End If

            GetCsvFileToStr = fLoad
        Else
            GetCsvFileToStr = False
        End If
    End Function

    Private Function SendResult(ByVal pSid As String, ByVal pEventCD As String, ByVal pClassCD As String, ByVal pHeatName As String, ByVal pResultBody As String) As Boolean
        SendResult = False
        ' When no network interface is available, returns False without logging anything or
        ' contacting the server.
        If NetworkInterface.GetIsNetworkAvailable() = False Then Exit Function

        Dim urlString As String = "http://live.example/live/reciveResult.php"
        Dim enc = Encoding.GetEncoding("utf-8") '文字のエンコード

        Dim pwd As String = "YOUR_API_KEY"
        Dim postString As String


        ' Only heatName and resultBody are URL-encoded; the key, sid, event code and class code go
        ' into the form unchanged.
        postString = "&key=" & pwd & "&sid=" & pSid & "&eventCD=" & pEventCD & "&classCD=" & pClassCD & "&heatName=" & WebUtility.UrlEncode(pHeatName) & "&resultBody=" & WebUtility.UrlEncode(pResultBody) 'POSTするQuery

        Dim wc As New WebClient

        wc.Encoding = enc
        wc.Headers.Add("Content-Type", "application/x-www-form-urlencoded")
        Dim resultString As String = ""
        Try
            resultString = wc.UploadString(urlString, postString)
        Catch exp As Exception
            ' The log line records the time, the method and the event code but not the exception
            ' itself. It is appended in ASCII to Exception.log, resolved against the current
            ' working directory.
            My.Computer.FileSystem.WriteAllText("Exception.log", DateAndTime.Now.ToString & " SendResult " & pEventCD & vbCrLf, True, System.Text.Encoding.ASCII)
            wc.Dispose()
            Return False
        End Try
        wc.Dispose()

        If resultString = "OK" Then
            SendResult = True
        Else
            SendResult = False
        End If
    End Function

    ''' <summary>
    ''' Shows "Delete Finish" on an "OK" reply, and "Delete False" only when the request throws. No
    ''' network or any other reply returns False with no message.
    ''' </summary>
    Public Function DeleteResult(ByVal pEventCD As String) As Boolean
        DeleteResult = False
        If NetworkInterface.GetIsNetworkAvailable() = False Then Exit Function

        Dim urlString As String = "http://live.example/live/deleteResult.php"
        Dim enc = Encoding.GetEncoding("utf-8") '文字のエンコード

        Dim pwd As String = "YOUR_API_KEY"
        Dim postString As String


        postString = "&key=" & pwd & "&sid=" & sid & "&eventCD=" & pEventCD 'POSTするQuery

        Dim wc As New WebClient

        wc.Encoding = enc
        wc.Headers.Add("Content-Type", "application/x-www-form-urlencoded")

        Dim resultString As String = ""
        Try
            resultString = wc.UploadString(urlString, postString)
        Catch exp As Exception
            My.Computer.FileSystem.WriteAllText("Exception.log", DateAndTime.Now.ToString & " DeleteResult " & pEventCD & vbCrLf, True, System.Text.Encoding.ASCII)
            wc.Dispose()

            MsgBox("Delete False", MsgBoxStyle.OkOnly)

            Return False
        End Try
        wc.Dispose()
        If resultString = "OK" Then
            MsgBox("Delete Finish", MsgBoxStyle.OkOnly)
            DeleteResult = True
        Else
            DeleteResult = False
        End If
    End Function

    ''' <summary>
    ''' Uses the same request shape as DeleteResult, but shows a message box only when the request
    ''' throws.
    ''' </summary>
    Public Function ClearResult(ByVal pEventCD As String) As Boolean
        ClearResult = False
        If NetworkInterface.GetIsNetworkAvailable() = False Then Exit Function

        Dim urlString As String = "http://live.example/live/clearResult.php"
        Dim enc = Encoding.GetEncoding("utf-8") '文字のエンコード

        Dim pwd As String = "YOUR_API_KEY"
        Dim postString As String


        postString = "&key=" & pwd & "&sid=" & sid & "&eventCD=" & pEventCD 'POSTするQuery

        Dim wc As New WebClient

        wc.Encoding = enc
        wc.Headers.Add("Content-Type", "application/x-www-form-urlencoded")

        Dim resultString As String = ""
        Try
            resultString = wc.UploadString(urlString, postString)
        Catch exp As Exception
            My.Computer.FileSystem.WriteAllText("Exception.log", DateAndTime.Now.ToString & " ClearResult " & pEventCD & vbCrLf, True, System.Text.Encoding.ASCII)
            wc.Dispose()

            MsgBox("Clear False", MsgBoxStyle.OkOnly)

            Return False
        End Try
        wc.Dispose()
        If resultString = "OK" Then
            ClearResult = True
        Else
            ClearResult = False
        End If
    End Function


#End Region

#Region "Common"
    ''' <summary>
    ''' Reads the current user's objectSid through the WinNT directory provider and converts it to
    ''' its string form. It returns that string with its last five characters removed.
    ''' </summary>
    Private Function GetSID() As String
        Dim domain As String = Environment.UserDomainName
        Dim user As String = Environment.UserName
        Dim path As String = "WinNT://" & domain & "/" & user
        Dim sid As String = String.Empty

        Using ent As New DirectoryEntry(path)
            sid = New SecurityIdentifier(CType(ent.Properties("objectSid")(0), Byte()), 0).Value
        End Using
        Return sid.Substring(0, sid.Length - 5)
    End Function
#End Region

End Class
