' Mails lap times for sessions by posting form data to a script on CNetwork.ServerName, either at
' once through LapMailNow or in batches through a queue. SetMailQ enqueues session IDs. After
' MailTimerStart, each 100 ms tick stops the timer and runs a BackgroundWorker that sends every ID
' queued at that moment, and its completion handler restarts the timer, so batches do not overlap.
' A send that fails is not retried, since its ID has already been dequeued.
Option Strict On
Imports System.ComponentModel
Imports System.Net
Imports System.Net.NetworkInformation
Imports System.Text

Public Class CMailSender

    Private MailQ As New Queue(Of Integer)
    Private SendTimer As New Timer
    Private BWSendMail As New BackgroundWorker
    Private mDB As CDatabase

    Public Sub New(pDataBase As CDatabase)

        AddHandler SendTimer.Tick, AddressOf Timer_Tick
        SendTimer.Interval = 100
        AddHandler BWSendMail.DoWork, AddressOf BWSendMail_DoWork
        AddHandler BWSendMail.RunWorkerCompleted, AddressOf BWSendMail_RunWorkerCompleted
        mDB = pDataBase
    End Sub

    Private Sub Timer_Tick(sender As Object, e As EventArgs)
        Try
            SendTimer.Stop()
            ' RunWorkerAsync throws if a batch is still running, for instance after an extra
            ' MailTimerStart; the exception is logged, and the running batch restarts the timer
            ' when it completes.
            BWSendMail.RunWorkerAsync(0)
        Catch ex As Exception
            My.Computer.FileSystem.WriteAllText("Exception.log", Now.ToString & " CLapData_SendTimer_Timer_Tick " & vbCrLf, True, System.Text.Encoding.ASCII)

        End Try
    End Sub

    Private Sub BWSendMail_DoWork(sender As Object, e As DoWorkEventArgs)
        Dim worker As BackgroundWorker = CType(sender, BackgroundWorker)
        'Typecast passed parameter.
        Dim sleepPeriod As Integer = CInt(Fix(e.Argument))
        e.Result = TimeConsumingOperation(worker, sleepPeriod)
        If worker.CancellationPending Then e.Cancel = True
    End Sub
    ''' <summary>
    ''' Every outcome, including an exception thrown inside DoWork, reaches this handler, so polling
    ''' resumes even after a failed batch.
    ''' </summary>
    Private Sub BWSendMail_RunWorkerCompleted(sender As Object, e As RunWorkerCompletedEventArgs)
        If e.Cancelled Then
        ElseIf e.Error IsNot Nothing Then
        Else
        End If
        SendTimer.Start()
    End Sub

    Private Function TimeConsumingOperation(bw As BackgroundWorker, sleepPeriod As Integer) As Integer
        Dim result As Integer = 0
        While (Not bw.CancellationPending)

            Dim All_Lap As Boolean = False
            ' Count is read once, so IDs enqueued during the batch wait for the next tick, and
            ' Dequeue cannot hit an empty queue because only this loop removes items.
            Dim All_Count As Integer = MailQ.Count
            For ii As Integer = 0 To All_Count - 1
                Dim lSessionID As Integer
                SyncLock MailQ
                    lSessionID = MailQ.Dequeue
                End SyncLock
                SendMail(lSessionID)

            Next
            result = All_Count
            ' The While body runs once; the number of IDs handled becomes e.Result.
            Exit While
        End While

        Return result
    End Function

    Public Sub MailTimerStart()
        SendTimer.Start()
    End Sub
    Public Sub MailTimerStop()
        SendTimer.Stop()
    End Sub

    Public Sub SetMailQ(pSessionID As Integer)
        ' The worker dequeues on its own thread, so both change the queue under its lock.
        SyncLock MailQ
            MailQ.Enqueue(pSessionID)
        End SyncLock
    End Sub

    Public Function LapMailNow(pSessionId As Integer) As Boolean
        ' With the lapMail setting off this returns True without sending, so callers cannot tell a
        ' sent mail from a disabled feature.
        If My.Settings.lapMail Then
            Return SendMail(pSessionId)
        Else
            Return True
        End If
    End Function

    Private Function SendMail(pSesionID As Integer) As Boolean
        If Not NetworkInterface.GetIsNetworkAvailable() Then
            Return False
        End If
        Dim endpoint As String = CNetwork.ServerName & "/practice/lap_mail.php"
        Dim enc As Encoding = Encoding.GetEncoding("utf-8")
        Dim from As String = My.Settings.mailAddress
        Dim key As String = "YOUR_SERVICE_KEY"

        Dim mail_to As String = mDB.GetMailTo(pSesionID)
        Dim mail_subject As String = "Lap Time Mail Service - " & My.Settings.trackName & " -"

        Dim mail_header As String
        Dim mail_body As String

        Dim mCultureName As String = Globalization.CultureInfo.CurrentCulture.Name
        ' An empty recipient from the database means the session has nobody to mail, and it is
        ' reported as False.
        If mail_to <> "" Then
            mail_header = mDB.GetLapHeader(pSesionID)
            mail_body = mDB.GetLapBody(pSesionID)
            ' mail_text is the header followed directly by the body.
            Dim data As String = "to=" & WebUtility.UrlEncode(mail_to) & _
                                "&from=" & WebUtility.UrlEncode(from) & _
                                "&key=" & key & _
                                "&mail_subject=" & WebUtility.UrlEncode(mail_subject) & _
                                "&cult=" & mCultureName & _
                                "&mail_text=" & WebUtility.UrlEncode(mail_header & mail_body)

            Dim client As New WebClient
            client.Encoding = enc
            client.Headers.Add("Content-Type", "application/x-www-form-urlencoded")

            Dim response As String = ""
            Try
                ' UploadString sends a POST whose body is encoded with client.Encoding; a timeout,
                ' network failure or HTTP error status throws, and is logged with the session ID
                ' and returned as False.
                response = client.UploadString(endpoint, data)
            Catch ex As Exception
                My.Computer.FileSystem.WriteAllText("Exception.log", Now.ToString & " SendMail " & pSesionID & vbCrLf, True, System.Text.Encoding.ASCII)
                client.Dispose()
                Return False
            End Try
            client.Dispose()
            ' Only a reply exactly equal to OK counts as success, so any extra text from the
            ' server, even a trailing newline, yields False.
            If response = "OK" Then
                Return True
            Else
                Return False
            End If
        Else
            Return False
        End If

    End Function

End Class
