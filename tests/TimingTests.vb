''' <summary>
''' Timing: decoder records over a serial line (a pty pair from socat, the serial stand-in on the
''' program's end) into CDecoderMylaps, laps in race2.db, the race stopped and summarised.
''' </summary>
Public Class TimingTests

    ''' <summary>
    ''' Sequence number shared by every record this class sends, raised once per record.
    ''' </summary>
    Private Shared mSeq As Integer

    Private Shared Sub Send(ByVal pDecoder As IO.FileStream, ByVal pRecord As String)
        mSeq += 1
        Dim lFields() As String = pRecord.Split(" "c)
        ' Builds one decoder line: SOH, the record type, a tab, "1001", the sequence number, then
        ' the remaining fields tab-separated, ending in CRLF. With mSeq = 1, "# 7" becomes ChrW(1)
        ' & "#" & vbTab & "1001" & vbTab & "1" & vbTab & "7" & vbCrLf.
        Dim lLine As String = ChrW(1) & lFields(0) & vbTab & "1001" & vbTab & mSeq.ToString & vbTab & String.Join(vbTab, lFields.Skip(1)) & vbCrLf
        Dim lBytes() As Byte = Text.Encoding.ASCII.GetBytes(lLine)
        pDecoder.Write(lBytes, 0, lBytes.Length)
        ' Flush pushes the bytes into the pty at once, so the program's reader sees whole records
        ' without waiting.
        pDecoder.Flush()
    End Sub

    ''' <summary>A pty pair from socat: the program's end is pDir/prog, the decoder's pDir/dec.</summary>
    Private Shared Function StartPtyPair(ByRef pDir As String) As Process
        ' A fresh folder for each pair keeps the links of one run from clashing with those of
        ' another.
        Dim lDir As String = IO.Path.Combine(IO.Path.GetTempPath(), "race-pty-" & Guid.NewGuid.ToString("N"))
        IO.Directory.CreateDirectory(lDir)
        pDir = lDir
        ' socat makes two raw pseudo-terminals with echo off and links them at prog and dec. What
        ' is written to one end is read at the other.
        Dim lSocat As Process = Process.Start("socat", "pty,raw,echo=0,link=" & lDir & "/prog pty,raw,echo=0,link=" & lDir & "/dec")
        ' The links appear only once socat is up, so connecting before this point would fail.
        Assert.True(WaitFor(Function() IO.File.Exists(lDir & "/prog") And IO.File.Exists(lDir & "/dec")))
        Return lSocat
    End Function

    <Fact>
    Public Sub RaceTimedFromSerialPassings()
        OnUi(Sub()
            Dim lEvent As CEvent = NewRaceEvent("Timing Cup", 10, "2000001", "2000002")
            Dim lDir As String = Nothing
            Dim lSocat As Process = StartPtyPair(lDir)
            Try
                Dim lDecoder As CDecoderMylaps = FormMain.mDecoder
                Assert.True(lDecoder.SerialConnect(lDir & "/prog"))
                ' A buffer size of 1 turns off FileStream buffering, so each Write reaches the pty
                ' directly.
                Using lEnd As New IO.FileStream(lDir & "/dec", IO.FileMode.Open, IO.FileAccess.ReadWrite, IO.FileShare.ReadWrite, 1)
                    Send(lEnd, "# 7")
                    ' The "# 7" record is what the decoder object waits for before it reports
                    ' being connected.
                    Assert.True(WaitFor(Function() lDecoder.DecoderConnected))

                    lDecoder.RaceStart(lEvent)
                    ' Lap min is the setting's value in seconds; 0.5 s is below any lapMin.
                    For Each lPass As String In {"2000001 36000.000", "2000002 36001.000", "2000001 36030.500", "2000002 36032.000",
                                                 "2000001 36031.000", "2000001 36061.250"}
                        Send(lEnd, "@ " & lPass & " 40 120")
                    Next
                    Dim lLaps As DataTable = Nothing
                    ' Laps are written asynchronously by the receive side, so the query is polled
                    ' until all four rows of 2000001 exist.
                    Assert.True(WaitFor(Function()
                                            lLaps = Query("select d.lap, d.lap_time, d.error_flg from session_d d, session_h h where d.session_id = h.session_id and h.event_id = @p0 and h.tp_no = '2000001' order by d.lap", lEvent.EventID)
                                            Return lLaps.Rows.Count = 4
                                        End Function))
                    Assert.Equal({0L, 30500L, 500L, 30250L}, lLaps.Rows.Cast(Of DataRow).Select(Function(r) CLng(r("lap_time"))).ToArray())
                    Assert.Equal({0L, 0L, 1L, 0L}, lLaps.Rows.Cast(Of DataRow).Select(Function(r) CLng(r("error_flg"))).ToArray())

                    lDecoder.RaceStop()
                    ' After a stop, no session of the event is left marked as running.
                    Assert.Equal(0, Query("select * from session_h where event_id = @p0 and run_flg = 1", lEvent.EventID).Rows.Count)
                    lDecoder.mDB.SummarizeResultBest(lEvent.EventID, 1, CInt(CDecoder_Base.RoundCdType.rcQF))
                    Dim lBest As DataTable = Query("select tp_no, best_lap from result_best where event_id = @p0 order by best_lap", lEvent.EventID)
                    Assert.Equal({"2000001", "2000002"}, lBest.Rows.Cast(Of DataRow).Select(Function(r) r("tp_no").ToString).ToArray())
                    ' 2000001's best, 30250 ms, beats 2000002's only lap of 36032.000 - 36001.000
                    ' = 31000 ms.
                    Assert.Equal(30250L, CLng(lBest.Rows(0)("best_lap")))
                End Using
            Finally
                FormMain.mDecoder.SerialClose()
                lSocat.Kill()
            End Try
        End Sub)
    End Sub

    <Fact>
    Public Sub StartCheckListsLastRoundOrderAndMarksPassings()
        OnUi(Sub()
            Dim lEvent As CEvent = NewRaceEvent("Start Cup", 10, "8000001", "8000002", "8000003")
            RunHeat(lEvent, "8000001 100000", "8000002 100000", "8000003 100000",
                    "8000001 112000", "8000002 111000", "8000003 113000")
            lEvent.RaceIdentifySetFromCombo(1, 0, 0)
            FormMain.mDecoder.mDB.WriteCarNo(lEvent.RaceIdentify)
            FormMain.mDecoder.RaceTPChk()
            Forms.DialogStart.SetRaceIdent(lEvent.RaceIdentify)
            Dim lOrder As DataTable = Forms.DialogStart.dataTableStartOrder
            ' The start list follows the previous heat's times. B's 11000, A's 12000 and C's 13000
            ' give B, A, C.
            Assert.Equal({"8000002", "8000001", "8000003"}, lOrder.Rows.Cast(Of DataRow).Select(Function(r) r("tp_no").ToString))
            ' A passing queued for the transponder check marks only C's row "OK" once
            ' ProcessPassData runs, and the other rows stay empty.
            FormMain.mDecoder.TPCheckQ.Enqueue(New PassingDataMylaps With {.TransponderNumber = 8000003, .NumberOfHit = 40, .SignalStrength = 120})
            CallPrivate(Forms.DialogStart, "ProcessPassData")
            Assert.Equal({"", "", "OK"}, lOrder.Rows.Cast(Of DataRow).Select(Function(r) r("Check").ToString))
            ' The race is stopped here so no session is left running for later tests.
            FormMain.mDecoder.RaceStop()
        End Sub)
    End Sub

    <Fact>
    Public Sub Rc2HandshakeWithoutAnswerRefusesTheConnectionAndClosesThePort()
        OnUi(Sub()
            Dim lMain As FormMain = Home.Main
            Dim lSettings As Global.Race.My.MySettings = Global.Race.My.MySettings.Default
            Dim lRc2 As Boolean = lSettings.rc2Mode
            Dim lDir As String = Nothing
            Dim lSocat As Process = StartPtyPair(lDir)
            Try
                lSettings.rc2Mode = True
                Using lEnd As New IO.FileStream(lDir & "/dec", IO.FileMode.Open, IO.FileAccess.ReadWrite, IO.FileShare.ReadWrite, 1)
                    ' The decoder answers "?00", then sends an empty line where the next reply belongs.
                    Dim lReply As Threading.Tasks.Task = Threading.Tasks.Task.Run(Sub()
                                                                                     Threading.Thread.Sleep(300)
                                                                                     Dim lBytes() As Byte = Text.Encoding.ASCII.GetBytes(ChrW(1) & "$" & vbTab & "1001" & vbTab & "1" & vbCrLf & vbCrLf)
                                                                                     lEnd.Write(lBytes, 0, lBytes.Length)
                                                                                     lEnd.Flush()
                                                                                 End Sub)
                    Assert.False(FormMain.mDecoder.SerialConnect(lDir & "/prog"))
                    lReply.Wait()
                    lSettings.rc2Mode = lRc2
                    ' With rc2 mode back to its saved value, the same port connects again. This
                    ' shows the refused attempt closed the port instead of keeping it open.
                    Assert.True(FormMain.mDecoder.SerialConnect(lDir & "/prog"))
                End Using
            Finally
                lSettings.rc2Mode = lRc2
                FormMain.mDecoder.SerialClose()
                lSocat.Kill()
            End Try
        End Sub)
    End Sub

    <Fact>
    Public Sub LanDecoderSkipsEmptyRecordsAndConnectsAgainAfterItsReceiveEnded()
        OnUi(Sub()
            Dim lMain As FormMain = Home.Main
            ' Port 0 lets the system pick a free loopback port, which is read back from
            ' LocalEndpoint.
            Dim lListener As New Net.Sockets.TcpListener(Net.IPAddress.Loopback, 0)
            lListener.Start()
            Dim lDecoder As New CDecoderMylapsLAN(CDecoder_Base.AppModeType.amRace) With {.Port = CType(lListener.LocalEndpoint, Net.IPEndPoint).Port}
            ' receiveThread is private, so it is read through reflection to watch the thread end.
            Dim lReceive As Reflection.FieldInfo = GetType(CDecoderMylapsLAN).GetField("receiveThread", Reflection.BindingFlags.Instance Or Reflection.BindingFlags.NonPublic)
            Try
                Assert.True(lDecoder.SerialConnect())
                Using lClient As Net.Sockets.TcpClient = lListener.AcceptTcpClient()
                    ' Two empty lines come before the record. The decoder must skip them and still
                    ' connect on the record that follows.
                    Dim lBytes() As Byte = Text.Encoding.UTF8.GetBytes(vbLf & vbLf & ChrW(1) & "#" & vbTab & "1001" & vbTab & "1" & vbTab & "7" & vbLf)
                    lClient.GetStream().Write(lBytes, 0, lBytes.Length)
                    Assert.True(WaitFor(Function() lDecoder.DecoderConnected))
                    ' A passing record cut short ends the receive thread.
                    lBytes = Text.Encoding.UTF8.GetBytes(ChrW(1) & "@" & vbTab & "1001" & vbLf)
                    lClient.GetStream().Write(lBytes, 0, lBytes.Length)
                    Assert.True(WaitFor(Function() Not CType(lReceive.GetValue(lDecoder), Threading.Thread).IsAlive))
                End Using
                Assert.True(lDecoder.SerialConnect())
                ' After the receive thread ended, connecting again must open a new TCP connection,
                ' which shows up as a pending client on the listener.
                Assert.True(WaitFor(Function() lListener.Pending()))
            Finally
                lDecoder.SerialClose()
                ' The listener is stopped last, after the decoder's side is closed.
                lListener.Stop()
            End Try
        End Sub)
    End Sub

End Class
