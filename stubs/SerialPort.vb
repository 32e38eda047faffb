Imports System.IO.Ports

' Stand-in for Mono's System.IO.Ports.SerialPort, which never raises DataReceived and cannot
' open a pty. Compiled into Race, it is the SerialPort that CDecoderMylaps binds to. It works on
' the port's device file (a tty or pty path such as /dev/ttyUSB0): a reader thread fills a buffer
' and raises DataReceived with System.IO.Ports' own event arguments. Only the members the program
' calls are here; the line settings are kept as given (a pty has none).
Public Class SerialPort

    Public Event DataReceived As SerialDataReceivedEventHandler

    Public Property PortName As String = "COM1"
    Public Property BaudRate As Integer = 9600
    Public Property Parity As Parity
    Public Property StopBits As StopBits = StopBits.One
    Public Property DataBits As Integer = 8
    Public Property Handshake As Handshake
    Public Property NewLine As String = vbLf
    Public Property ReadTimeout As Integer = -1
    Public Property RtsEnable As Boolean

    Private mIn As IO.FileStream
    Private mOut As IO.FileStream
    Private mThread As Threading.Thread
    Private ReadOnly mBuffer As New Text.StringBuilder
    Private ReadOnly mLock As New Object

    Public ReadOnly Property IsOpen As Boolean
        Get
            Return mIn IsNot Nothing
        End Get
    End Property

    Public ReadOnly Property BytesToRead As Integer
        Get
            SyncLock mLock
                Return mBuffer.Length
            End SyncLock
        End Get
    End Property

    Public Sub Open()
        If IsOpen Then Throw New InvalidOperationException("The port is already open.")
        If Not IO.File.Exists(PortName) Then Throw New IO.IOException("The port '" & PortName & "' does not exist.")
        mIn = New IO.FileStream(PortName, IO.FileMode.Open, IO.FileAccess.Read, IO.FileShare.ReadWrite, 1)
        mOut = New IO.FileStream(PortName, IO.FileMode.Open, IO.FileAccess.Write, IO.FileShare.ReadWrite, 1)
        mThread = New Threading.Thread(AddressOf ReadLoop) With {.IsBackground = True}
        mThread.Start(mIn)
    End Sub

    ''' <summary>
    ''' The reading stream is left to the reader thread, which closes it once its read returns:
    ''' closed under a blocked read, its file number could be reused by another file and read.
    ''' </summary>
    Public Sub Close()
        Dim lIn As IO.FileStream = mIn
        mIn = Nothing
        If lIn Is Nothing Then Return
        mOut.Dispose()
        SyncLock mLock
            mBuffer.Clear()
        End SyncLock
    End Sub

    Private Sub ReadLoop(ByVal pStream As Object)
        Dim lStream As IO.FileStream = CType(pStream, IO.FileStream)
        Dim lBytes(1023) As Byte
        Try
            Do
                Dim n As Integer = lStream.Read(lBytes, 0, lBytes.Length)
                If n <= 0 Then
                    Threading.Thread.Sleep(50)
                    Continue Do
                End If
                SyncLock mLock
                    ' What a reader of a closed port still reads is not this port's.
                    If mIn IsNot lStream Then Exit Do
                    mBuffer.Append(Text.Encoding.GetEncoding(28591).GetString(lBytes, 0, n))
                    Threading.Monitor.PulseAll(mLock)
                End SyncLock
                Dim lArgs As SerialDataReceivedEventArgs = CType(Activator.CreateInstance(GetType(SerialDataReceivedEventArgs), Reflection.BindingFlags.Instance Or Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Public, Nothing, New Object() {SerialData.Chars}, Nothing), SerialDataReceivedEventArgs)
                RaiseEvent DataReceived(Me, lArgs)
            Loop While mIn Is lStream
        Catch ex As Exception
            ' The device went away under the read: the port is closed.
        Finally
            lStream.Dispose()
        End Try
    End Sub

    ''' <summary>
    ''' Waits up to ReadTimeout for a whole line and returns it without NewLine.
    ''' </summary>
    Public Function ReadLine() As String
        Dim lLimit As Date = If(ReadTimeout < 0, Date.MaxValue, Now.AddMilliseconds(ReadTimeout))
        SyncLock mLock
            Do
                Dim lText As String = mBuffer.ToString
                Dim lEnd As Integer = lText.IndexOf(NewLine, StringComparison.Ordinal)
                If lEnd >= 0 Then
                    mBuffer.Remove(0, lEnd + NewLine.Length)
                    Return lText.Substring(0, lEnd)
                End If
                If Not IsOpen Then Throw New InvalidOperationException("The port is closed.")
                If Now >= lLimit Then Throw New TimeoutException()
                Threading.Monitor.Wait(mLock, 100)
            Loop
        End SyncLock
    End Function

    Public Sub Write(ByVal pText As String)
        If Not IsOpen Then Throw New InvalidOperationException("The port is closed.")
        Dim lBytes() As Byte = Text.Encoding.GetEncoding(28591).GetBytes(pText)
        mOut.Write(lBytes, 0, lBytes.Length)
        mOut.Flush()
    End Sub

    Public Sub WriteLine(ByVal pText As String)
        Write(pText & NewLine)
    End Sub

End Class
