Imports System.Net.Mail
Imports System.Net
Imports System.Net.NetworkInformation
Imports System.Data.SQLite
Imports System.Data.Common

''' <summary>
''' Reports program status to a logging server and writes errors to a local file. Its AppCodeType
''' has the same values as CLicense.AppCodeType, but it is a separate type, so callers must convert
''' between them.
''' </summary>
Public Class CLogger
    Enum AppCodeType
        Practice = 0
        Race = 1
    End Enum

    ''' <summary>
    ''' Created together with the logger. Its values are read each time a status is posted.
    ''' </summary>
    Private mPCInfo As CPCInfo = New CPCInfo()
    Private mLicense As CLicense
    Private _connection As System.Data.SQLite.SQLiteConnection = New SQLiteConnection
    Private _AppCode As AppCodeType

    ReadOnly Property AppCode As AppCodeType
        Get
            Return _AppCode
        End Get
    End Property

    Public Sub New(pLicense As CLicense, pConnection As SQLiteConnection, pAppCode As AppCodeType)
        mLicense = pLicense
        _connection = pConnection
        _AppCode = pAppCode
    End Sub

    ''' <summary>
    ''' Posts first and then appends to Exception.log in UTF-8. The posting result is ignored, so
    ''' the local line is written even when offline.
    ''' </summary>
    Public Sub PostExceptionLog(ByVal pFunctionName As String, ByVal pErrorMsg As String)
        PostPGStatus("Error", pFunctionName + " " + pErrorMsg)
        My.Computer.FileSystem.WriteAllText("Exception.log", Now.ToString + " " + pFunctionName + " " + pErrorMsg + vbCrLf, True, System.Text.Encoding.UTF8)
    End Sub

    ''' <summary>
    ''' Returns False when offline or when the request cannot be started, and True once it has
    ''' started; True does not mean the server received it. Only the memo and user name are
    ''' URL-encoded, and in the track name &amp; is replaced by "and". License fields that
    ''' ChkExpireDate has not filled yet are concatenated as empty text.
    ''' </summary>
    Public Function PostPGStatus(ByVal pPGStat As String, ByVal pMemo As String)
        If System.Net.NetworkInformation.NetworkInterface.GetIsNetworkAvailable = False Then
            Return False
        End If

        Dim url As String = "http://log.timing-service.example"
        Select Case _AppCode
            Case AppCodeType.Practice
                url += "/practice/pg_status.php"
            Case AppCodeType.Race
                url += "/race/pg_status.php"
        End Select


        Dim uri As New System.Uri(url)
        Dim encode As System.Text.Encoding = System.Text.Encoding.GetEncoding("utf-8")

        Dim key As String = "YOUR_SERVICE_KEY"

        ' The mode is fixed at "M", and decoder_id is always sent as 0.
        Dim pgMode As String = "M"

        Dim inputData As String
        inputData = "host_name=" + mPCInfo.HostName + "&pg_status=" + pPGStat + "&key=" + key + "&sid=" + mPCInfo.SID + _
            "&cpu_name=" + mPCInfo.CPUName + "&os_name=" + mPCInfo.OSName + "&cult_name=" + mPCInfo.CurrentCultureName + "&total_mem=" + mPCInfo.TotalPhysicalMemory.ToString + _
            "&available_mem=" + mPCInfo.AvailablePhysicalMemory.ToString + "&window_size=" + mPCInfo.WindowSize + "&memo=" + WebUtility.UrlEncode(pMemo) + _
            "&pg_ver=" + My.Application.Info.Version.ToString + "&type=" + pgMode + "&decoder_id=0&first_date=" + mLicense.FirstDate + _
            "&cnt_driver=" + GetCntDriver().ToString + "&cnt_run=" + GetCntRun().ToString + "&cnt_lap=" + GetCntLap().ToString + _
            "&user_name=" + WebUtility.UrlEncode(mLicense.UserName) + "&license_plan=" + mLicense.LicensePlan + "&expire_date=" + mLicense.ExpireDate + _
            "&track_name=" + My.Settings.trackName.Replace("&", "and")
        Dim wc As System.Net.WebClient = New System.Net.WebClient
        wc.Encoding = encode
        wc.Headers.Add("Content-Type", "application/x-www-form-urlencoded")
        Try
            wc.UploadStringAsync(uri, inputData)
        Catch ex As Exception
            wc.Dispose()
            Return False
        End Try
        wc.Dispose()
        Return True
    End Function
    ''' <summary>
    ''' Counts distinct transponders with a session that started after SQLite's local date string
    ''' for today. The inner query groups by tp_no, and the outer query counts those groups.
    ''' </summary>
    Public Function GetCntDriver() As Integer
        Dim retVal As Integer = 0
        ' データベースからデータ取得
        Dim dt As DataTable = New DataTable
        Dim selectQuery As String = "select count(*) cnt from (select count(*) from session_h where session_start_time > date('now','localtime') group by tp_no)"

        Dim _adapter As SQLiteDataAdapter = New SQLiteDataAdapter(selectQuery, _connection)
        ' When the connection is not open no query runs, the table stays empty and 0 is returned.
        ' The same applies to the two counters below.
        If _connection.State = ConnectionState.Open Then
            _adapter.Fill(dt)
        End If
        If dt.Rows.Count = 1 Then
            ' count(*) comes back as a 64-bit integer and is narrowed implicitly to Integer.
            retVal = dt.Rows(0)("cnt")
        Else
            retVal = 0
        End If
        dt.Dispose()
        _adapter.Dispose()
        Return retVal
    End Function

    ''' <summary>
    ''' Counts today's session header rows, using the same date filter as GetCntDriver.
    ''' </summary>
    Public Function GetCntRun() As Integer
        Dim retVal As Integer = 0
        ' データベースからデータ取得
        Dim dt As DataTable = New DataTable
        Dim selectQuery As String = "select count(*) cnt from session_h where session_start_time > date('now','localtime');"

        Dim _adapter As SQLiteDataAdapter = New SQLiteDataAdapter(selectQuery, _connection)
        If _connection.State = ConnectionState.Open Then
            _adapter.Fill(dt)
        End If
        If dt.Rows.Count = 1 Then
            retVal = dt.Rows(0)("cnt")
        Else
            retVal = 0
        End If
        dt.Dispose()
        _adapter.Dispose()
        Return retVal
    End Function

    ''' <summary>
    ''' Counts session_d rows whose rec_time sorts after today's local date.
    ''' </summary>
    Public Function GetCntLap() As Integer
        Dim retVal As Integer = 0
        ' データベースからデータ取得
        Dim dt As DataTable = New DataTable
        Dim selectQuery As String = "select count(*) cnt from session_d where rec_time > date('now','localtime')"

        Dim _adapter As SQLiteDataAdapter = New SQLiteDataAdapter(selectQuery, _connection)
        If _connection.State = ConnectionState.Open Then
            _adapter.Fill(dt)
        End If
        If dt.Rows.Count = 1 Then
            retVal = dt.Rows(0)("cnt")
        Else
            retVal = 0
        End If
        dt.Dispose()
        _adapter.Dispose()
        Return retVal
    End Function

    Public Function GetPCName() As String
        Return mPCInfo.GetHostName
    End Function
End Class
