' Collects integer readings into a running count, sum, minimum, maximum and average. Each time 120
' readings have been collected, it writes one summary row to the noise_data table in the SQLite
' file noise.db and starts a new batch. OpenDB must have opened the connection before SetData
' reaches the 120th reading, because the insert runs on it. The class can also create the database
' and its table on first use, copy the file to a timestamped backup, and empty the table.
Imports System.Data.SQLite

Public Class CNoiseData

    Private _DataCont As Integer 'DB保存されていないデータ数
    Public Property DataCont() As Integer
        Get
            Return _DataCont
        End Get
        Set(ByVal value As Integer)
            _DataCont = value
        End Set
    End Property

    Private _DataMax As Integer 'DB保存時間に取得されたデータ最大値 (1Hz)
    Public Property DataMax() As Integer
        Get
            Return _DataMax
        End Get
        Set(ByVal value As Integer)
            _DataMax = value
        End Set
    End Property

    Private _DataMin As Integer 'DB保存時間に取得されたデータ最少値 (1Hz)
    Public Property DataMin() As Integer
        Get
            Return _DataMin
        End Get
        Set(ByVal value As Integer)
            _DataMin = value
        End Set
    End Property

    Private _DataSum As Integer 'DB保存時間に取得されたデータ値合計(1Hz)
    Public Property DataSum() As Integer
        Get
            Return _DataSum
        End Get
        Set(ByVal value As Integer)
            _DataSum = value
        End Set
    End Property

    Private _DataLast As Integer 'DB保存時間に取得された最後データ(1Hz)
    Public Property DataLast() As Integer
        Get
            Return _DataLast
        End Get
        Set(ByVal value As Integer)
            _DataLast = value
        End Set
    End Property

    Private _DataAve As Integer 'DB保存時間に取得されたデータ平均値(1Hz)
    Public Property DataAve() As Integer
        Get
            Return _DataAve
        End Get
        Set(ByVal value As Integer)
            _DataAve = value
        End Set
    End Property

    ''' <summary>
    ''' The instance owns this connection, and Dispose releases it.
    ''' </summary>
    Private _connection As New SQLiteConnection
    Public ReadOnly Property Connection As SQLiteConnection
        Get
            Return _connection
        End Get
    End Property

    Private Command As SQLiteCommand
    Public Sub New()
        Clear()
    End Sub

    Public Sub Dispose()
        _connection.Dispose()
    End Sub

    Public Sub Save()
        WriteData()
    End Sub

    ''' <summary>
    ''' Both branches set the password before Open, so the file is opened with it. Only the New=True
    ''' branch runs when noise.db is absent, and it also creates noise_data, so a new file always
    ''' gets the table.
    ''' </summary>
    Public Sub OpenDB()
        If System.IO.File.Exists("noise.db") Then
            _connection.ConnectionString = "Version=3;Data Source=noise.db;New=False;Compress=True;Pooling=True"
            _connection.SetPassword("<db-password>")
            _connection.Open()

        Else
            _connection.ConnectionString = "Version=3;Data Source=noise.db;New=True;Compress=True;Pooling=True"
            _connection.SetPassword("<db-password>")
            _connection.Open()
            CreateTables()
        End If
    End Sub

    Public Sub CloseDB()
        _connection.Close()
    End Sub

    ''' <summary>
    ''' Opening and closing at once is enough to create noise.db and its table on first run.
    ''' </summary>
    Public Sub CheckDB()
        OpenDB()
        CloseDB()
    End Sub

    Private Sub CreateTables()
        Command = _connection.CreateCommand

        Command.CommandText = "create table noise_data(log_time text, ave integer, min integer, max integer, cnt integer)"
        Command.ExecuteNonQuery()
        Command.Dispose()

    End Sub

    ''' <summary>
    ''' Values are inserted by position, in the column order from CreateTables (log_time, ave, min,
    ''' max, cnt). DataSum and DataLast are not stored. The time comes from the local clock when the
    ''' row is written.
    ''' </summary>
    Private Sub WriteData()

        Dim logDate As String
        logDate = Now.ToString("yyyy-MM-dd HH:mm:ss")

        Command = _connection.CreateCommand

        Command.CommandText = "insert into noise_data values('" & logDate & "', " _
                                & DataAve.ToString & "," _
                                & DataMin.ToString & "," _
                                & DataMax.ToString & "," _
                                & DataCont.ToString & ")"
        Command.ExecuteNonQuery()
        Command.Dispose()

    End Sub

    ''' <summary>
    ''' DataLast is left as it was, so it keeps the last reading across batches.
    ''' </summary>
    Public Sub Clear()
        DataCont = 0
        DataMax = 0
        DataMin = 0
        DataSum = 0
        DataAve = 0
    End Sub

    ''' <summary>
    ''' The first reading of a batch sets DataMax and DataMin, so the zeros left by Clear never
    ''' count as extremes. Example: readings 50, 60 and 41 give count 3, sum 151, max 60 and min 41.
    ''' Then 151 / 3 = 50.33 is stored in the Integer DataAve as 50; the implicit conversion rounds
    ''' to nearest, with halves to even.
    ''' </summary>
    Public Sub SetData(ByRef pValue As Integer)
        If DataCont = 0 Then
            DataMax = pValue
            DataMin = pValue
        End If

        DataCont += 1
        DataSum = DataSum + pValue
        DataLast = pValue
        If pValue > DataMax Then
            DataMax = pValue
        End If
        If pValue < DataMin Then
            DataMin = pValue
        End If
        DataAve = DataSum / DataCont

        ' At 120 readings the batch is written and then reset, so each row written here sums up
        ' exactly 120 readings.
        If DataCont >= 120 Then
            Save()
            Clear()
        End If

    End Sub

    ''' <summary>
    ''' The name carries the time to the second, so two calls in the same second target the same
    ''' file, and File.Copy, which does not overwrite, throws.
    ''' </summary>
    Public Sub BackupNoiseData()

        If System.IO.File.Exists("noise.db") Then
            System.IO.File.Copy("noise.db", "noise" & DateTime.Now.ToString("yyyy-MM-dd-HH-mm-ss") & ".db")
        End If

    End Sub

    ''' <summary>
    ''' Opens and closes the connection itself. The VACUUM after the delete rebuilds the file so the
    ''' freed space is given back.
    ''' </summary>
    Public Sub DeleteAllNoiseData()

        OpenDB()

        Command = _connection.CreateCommand

        Command.CommandText = "delete from noise_data"
        Command.ExecuteNonQuery()
        Command.Dispose()

        Command = _connection.CreateCommand

        Command.CommandText = "VACUUM"
        Command.ExecuteNonQuery()
        Command.Dispose()

        CloseDB()

    End Sub

End Class
