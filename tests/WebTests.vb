''' <summary>
''' The web posts, against the web stand-in (stubs/WebStandIn) started here and set as the proxy,
''' as the start script does.
''' </summary>
Public Class WebTests
    Implements IDisposable

    Private ReadOnly mServer As Process
    Private ReadOnly mFolder As String = IO.Path.Combine(IO.Path.GetTempPath(), "race-web-" & Guid.NewGuid.ToString("N"))

    Public Sub New()
        ' The main window is created before the proxy is set.
        OnUi(Sub() Assert.NotNull(Home.Main))
        Dim lExe As String = IO.Path.GetFullPath(IO.Path.Combine(AppDomain.CurrentDomain.BaseDirectory, "../../../../stubs/WebStandIn/bin/Release/net48/WebStandIn.exe"))
        ' Random.Next excludes its upper bound, so the port falls between 20000 and 29999.
        Dim lPort As Integer = New Random().Next(20000, 30000)
        mServer = Process.Start(New ProcessStartInfo("mono", """" & lExe & """ " & lPort.ToString & " " & mFolder) With {.UseShellExecute = False, .RedirectStandardError = True})
        Net.WebRequest.DefaultWebProxy = New Net.WebProxy("http://127.0.0.1:" & lPort.ToString)
        Assert.True(WaitFor(Function() CNetwork.IsInternetConnected()))
    End Sub

    Public Sub Dispose() Implements IDisposable.Dispose
        mServer.Kill()
        Net.WebRequest.DefaultWebProxy = New Net.WebProxy()
    End Sub

    Private Function Received(ByVal pLog As String, ByVal pText As String) As Boolean
        Dim lFile As String = IO.Path.Combine(mFolder, pLog)
        Return WaitFor(Function() IO.File.Exists(lFile) AndAlso IO.File.ReadAllText(lFile).Contains(pText))
    End Function

    <Fact>
    Public Sub LicenceRegistrationIsRefusedAndChangesNothing()
        OnUi(Sub()
            Dim lBefore As DataTable = Query("select key, value from m_param order by key")
            Forms.DialogAbout.TextBoxPassCode.Text = "PASS-1234"
            CallPrivate(Forms.DialogAbout, "ButtonRegist_Click")
            Assert.Equal(Global.Race.My.Resources.AboutLicenseRes1, Forms.DialogAbout.LabelResult.Text)
            Assert.True(Received("licence.timing-service.example_race2.php.log", "pass_code=PASS-1234"))
            Dim lAfter As DataTable = Query("select key, value from m_param order by key")
            ' m_param is compared as key=value pairs sorted by key, so a refused registration must
            ' leave every row as it was.
            Assert.Equal(lBefore.Rows.Cast(Of DataRow).Select(Function(r) r(0).ToString & "=" & r(1).ToString),
                         lAfter.Rows.Cast(Of DataRow).Select(Function(r) r(0).ToString & "=" & r(1).ToString))
        End Sub)
    End Sub

    <Fact>
    Public Sub StatusAndLapPostsReachTheirServers()
        OnUi(Sub()
            Dim lLogger As New CLogger(FormMain.mLicense, FormMain.con, CLogger.AppCodeType.Race)
            Assert.True(lLogger.PostPGStatus("PG", "END"))
            Assert.True(Received("log.timing-service.example_pg_status.php.log", "pg_status=PG"))
            Assert.True(Received("log.timing-service.example_pg_status.php.log", "memo=END"))
            Dim lDaemon As New CLapDaemon()
            lDaemon.PutLapDataD(77, "3000001", 36000000, 30500, 1, 30500, 0)
            lDaemon.PutLapDataH(77, "3000001", 35969500, 30500, 1, 30500, 1)
            ' The first two arguments of each lap post reach the server as sessionId and tpNum.
            Assert.True(Received("lapd.timing-service.example_reciveD.php.log", "sessionId=77&tpNum=3000001"))
            Assert.True(Received("lapd.timing-service.example_reciveH.php.log", "sessionId=77&tpNum=3000001"))
        End Sub)
    End Sub

    <Fact>
    Public Sub LiveResultsAreUploadedAndDeleted()
        OnUi(Sub()
            Dim lCsv As String = IO.Path.Combine(IO.Path.GetDirectoryName(GetType(CLiveRace).Assembly.Location), "csv", "0098")
            IO.Directory.CreateDirectory(IO.Path.Combine(lCsv, "1"))
            ' The folder name 0098 is the code passed to SendRaceResult. The heat file's "&" and
            ' "+" must survive the upload byte for byte.
            IO.File.WriteAllText(IO.Path.Combine(lCsv, "classInfo.txt"), "#Class Info File" & vbTab & "v" & vbCrLf & "Junior" & vbTab & "1" & vbCrLf)
            IO.File.WriteAllText(IO.Path.Combine(lCsv, "eventInfo.txt"), "#Event Info File" & vbCrLf)
            IO.File.WriteAllText(IO.Path.Combine(lCsv, "1", "QF1_Heat1.csv"), "P1,1,Driver 1 & Co+1,5" & vbCrLf)
            Dim lRace As New CLiveRace()
            Assert.True(lRace.SendRaceResult("0098"))
            Assert.Equal("P1,1,Driver 1 & Co+1,5" & vbCrLf, IO.File.ReadAllText(IO.Path.Combine(mFolder, "live", "0098", "1", "QF1_Heat1.csv")))
            Assert.True(lRace.DeleteResult("0098"))
            Assert.False(IO.Directory.Exists(IO.Path.Combine(mFolder, "live", "0098")))
        End Sub)
    End Sub

    <Fact>
    Public Sub WebEntryOpenSendsTheEventInfo()
        OnUi(Sub()
            CallPrivate(Forms.FormEvent, "ButtonEntryOpen_Click")
            ' The event's data reaches the server form-encoded, with the spaces in its name sent
            ' as "+".
            Assert.Contains("&eventId=1&eventName=test+event+name&", IO.File.ReadAllText(IO.Path.Combine(mFolder, "entry", "1.txt")))
        End Sub)
    End Sub

End Class
