' Stand-in for the transponder decoder (a device). It sits on the far end of a pty pair made by
' socat and speaks the record layout CDecoderMylaps reads: each record is SOH, the record type,
' tab-separated fields and CR LF, with a decimal decoder id. It sends a status record with a noise
' value about every second, answers the get-time request and the rc2 init commands, and sends a
' passing for each transponder it is told about, timed by its own clock in seconds since midnight.
'
' Usage: mono DecoderStandIn.exe <pty path> [passings file or FIFO]
' Each line of the passings input (standard input when no file is given) is
' "<transponder> [delay in seconds]": the passing is sent after that delay.
Module Program

    Private Const DecoderId As String = "1001"
    Private mPort As IO.FileStream
    Private ReadOnly mWriteLock As New Object
    Private mSeq As Integer
    Private ReadOnly mRandom As New Random

    Sub Main(ByVal args() As String)
        mPort = New IO.FileStream(args(0), IO.FileMode.Open, IO.FileAccess.ReadWrite, IO.FileShare.ReadWrite, 1)
        Dim lReader As New IO.FileStream(args(0), IO.FileMode.Open, IO.FileAccess.Read, IO.FileShare.ReadWrite, 1)
        Dim lCommands As New Threading.Thread(Sub() ReadCommands(lReader)) With {.IsBackground = True}
        lCommands.Start()
        Dim lStatus As New Threading.Thread(AddressOf SendStatus) With {.IsBackground = True}
        lStatus.Start()

        Do
            Dim lInput As IO.TextReader = If(args.Length > 1, New IO.StreamReader(args(1)), Console.In)
            Dim lLine As String = lInput.ReadLine()
            Do While lLine IsNot Nothing
                Dim lParts() As String = lLine.Split(New Char() {" "c, ControlChars.Tab}, StringSplitOptions.RemoveEmptyEntries)
                If lParts.Length > 0 Then
                    Dim lDelay As Double = If(lParts.Length > 1, Double.Parse(lParts(1), Globalization.CultureInfo.InvariantCulture), 0)
                    If lDelay > 0 Then Threading.Thread.Sleep(CInt(lDelay * 1000))
                    Send("@", lParts(0), Seconds(), CStr(mRandom.Next(20, 60)), CStr(mRandom.Next(100, 150)))
                End If
                lLine = lInput.ReadLine()
            Loop
            If args.Length < 2 Then Exit Do
            lInput.Dispose()
        Loop
        ' Standard input ended: keep the status and answers going until stopped.
        Threading.Thread.Sleep(Threading.Timeout.Infinite)
    End Sub

    Private Function Seconds() As String
        Return (Now - Today).TotalSeconds.ToString("0.000", Globalization.CultureInfo.InvariantCulture)
    End Function

    ''' <summary>Writes one record: SOH, type, decoder id, sequence number, then the fields.</summary>
    Private Sub Send(ByVal pType As String, ByVal ParamArray pFields() As String)
        SyncLock mWriteLock
            mSeq += 1
            Dim lRecord As String = ChrW(1) & pType & vbTab & DecoderId & vbTab & mSeq.ToString & vbTab & String.Join(vbTab, pFields) & vbCrLf
            Dim lBytes() As Byte = Text.Encoding.ASCII.GetBytes(lRecord)
            mPort.Write(lBytes, 0, lBytes.Length)
            mPort.Flush()
        End SyncLock
        Console.Error.WriteLine("sent " & pType & " " & String.Join(" ", pFields))
    End Sub

    Private Sub SendStatus()
        Do
            Send("#", CStr(mRandom.Next(0, 20)))
            Threading.Thread.Sleep(1000)
        Loop
    End Sub

    ''' <summary>
    ''' Reads the program's commands, each SOH then the command and CR LF, fields split by ";" or
    ''' tab, and answers them.
    ''' </summary>
    Private Sub ReadCommands(ByVal pReader As IO.FileStream)
        Dim lLine As New Text.StringBuilder
        Dim lByte As Integer = pReader.ReadByte()
        Do While lByte >= 0
            If lByte = 10 Then
                Answer(lLine.ToString.Trim(ChrW(1), ControlChars.Cr))
                lLine.Clear()
            Else
                lLine.Append(ChrW(lByte))
            End If
            lByte = pReader.ReadByte()
        Loop
    End Sub

    Private Sub Answer(ByVal pCommand As String)
        Console.Error.WriteLine("command " & pCommand)
        Dim lFields() As String = pCommand.Split(";"c, ControlChars.Tab)
        If pCommand = "?00" Then
            Send("$", "0")
        ElseIf lFields.Length > 3 AndAlso lFields(0) = "?" Then
            Select Case lFields(3)
                Case "10"
                    Send("$", "10", Seconds())
                Case "37", "9"
                    Send("$", lFields(3))
                Case "33"
                    Send("$", "33", "1.0")
            End Select
        End If
    End Sub

End Module
