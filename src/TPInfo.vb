' Reads and writes one m_tp record, keyed by tp_no, on a connection supplied by the caller.
' getTPinfo loads the record into the properties and sets noRecord when none exists. saveTPInfo
' then inserts or updates according to that flag, so getTPinfo must run first for the same number.
' Import drives this pair once per line of a tab-separated UTF-8 file. TrStart and TrCommit let a
' caller wrap many saves in one transaction.
Imports System.Data.SQLite

Public Class TPInfo

    Private _connection As New SQLiteConnection 'DB接続

    Private Command As SQLiteCommand
    Private DataReader As SQLiteDataReader
    'レースデータからDB保存されたつれつの取得情報

    Private _noRecord As Boolean ' TP情報はM_TPに存在しない場合、TRUE
    Public Property noRecord() As Boolean
        Get
            Return _noRecord
        End Get
        Set(ByVal value As Boolean)
            _noRecord = value
        End Set
    End Property

    Private _TPNum As String
    Public Property TPNum() As String
        Get
            Return _TPNum
        End Get
        Set(ByVal value As String)
            _TPNum = value
        End Set
    End Property

    Private _ClassName As String 'クラス名
    Public Property ClassName() As String
        Get
            Return _ClassName
        End Get
        Set(ByVal value As String)
            _ClassName = value
        End Set
    End Property

    Private _DriverName As String 'ドライバー名
    Public Property DriverName() As String
        Get
            Return _DriverName
        End Get
        Set(ByVal value As String)
            _DriverName = value
        End Set
    End Property

    Private _DriverNameSub As String 'ドライバー名 第二ドライバー
    Public Property DriverNameSub() As String
        Get
            Return _DriverNameSub
        End Get
        Set(ByVal value As String)
            _DriverNameSub = value
        End Set
    End Property

    Private _TeamName As String 'チーム名
    Public Property TeamName() As String
        Get
            Return _TeamName
        End Get
        Set(ByVal value As String)
            _TeamName = value
        End Set
    End Property

    Private _MailAddress As String
    Public Property MailAddress() As String
        Get
            Return _MailAddress
        End Get
        Set(ByVal value As String)
            _MailAddress = value
        End Set
    End Property

    Private _HideData As Integer
    Public Property HideData() As Integer
        Get
            Return _HideData
        End Get
        Set(ByVal value As Integer)
            _HideData = value
        End Set
    End Property

    Public Sub New(ByVal pConnection As SQLiteConnection)
        _connection = pConnection

    End Sub

    ''' <summary>
    ''' BEGIN and COMMIT are sent as plain statements, so every command on this connection between
    ''' the two calls belongs to one transaction.
    ''' </summary>
    Public Sub TrStart()
        Command = _connection.CreateCommand

        Command.CommandText = "BEGIN"
        Command.ExecuteNonQuery()
        Command.Dispose()
    End Sub

    Public Sub TrCommit()
        Command = _connection.CreateCommand

        Command.CommandText = "COMMIT"
        Command.ExecuteNonQuery()
        Command.Dispose()
    End Sub

    ''' <summary>
    ''' Only the first matching row is read. When no record exists, every text field is cleared to
    ''' "" and HideData to 0, so a later insert starts blank rather than from the previous number's
    ''' data.
    ''' </summary>
    Public Sub getTPinfo(ByVal pTPNum As String)
        _TPNum = pTPNum

        Command = _connection.CreateCommand

        Command.CommandText = "select * from m_tp where tp_no = @tp_no"
        Command.Parameters.AddWithValue("@tp_no", If(_TPNum, ""))

        DataReader = Command.ExecuteReader
        DataReader.Read()

        If DataReader.HasRows Then
            _ClassName = DataReader("class").ToString
            _DriverName = DataReader("driver_name").ToString
            _DriverNameSub = DataReader("driver_name_sub").ToString
            _TeamName = DataReader("team").ToString
            _MailAddress = DataReader("mail_add").ToString
            _HideData = CType(DataReader("data_hide"), Integer)
            noRecord = False

        Else
            _ClassName = ""
            _DriverName = ""
            _DriverNameSub = ""
            _TeamName = ""
            _MailAddress = ""
            _HideData = 0
            noRecord = True

        End If
        DataReader.Close()
        Command.Dispose()

    End Sub

    Public Sub saveTPInfo()

        ' The choice depends only on the noRecord left by the last getTPinfo call.
        If noRecord Then

            Command = _connection.CreateCommand

            ' Values go in by position: number, driver, second driver, team, class and mail, then
            ' '' and 0 for two further columns, then data_hide. The table's column order must
            ' match this.
            Command.CommandText = "insert into m_tp values(@tp_no, @driver_name, @driver_name_sub, @team, @class, @mail_add, '', 0, " & _HideData.ToString & " )"
            AddTPParameters()
            Command.ExecuteNonQuery()
            Command.Dispose()

        Else
            Command = _connection.CreateCommand

            Command.CommandText = "update m_tp set driver_name = @driver_name, driver_name_sub = @driver_name_sub, team = @team, class = @class, mail_add = @mail_add, data_hide = " & _HideData.ToString & " where tp_no = @tp_no"
            AddTPParameters()
            Command.ExecuteNonQuery()
            Command.Dispose()

        End If

    End Sub

    ''' <summary>
    ''' Every string falls back to "" when it is Nothing, so no null is bound. Both statements use
    ''' the same names, so one helper serves the insert and the update.
    ''' </summary>
    Private Sub AddTPParameters()
        Command.Parameters.AddWithValue("@tp_no", If(_TPNum, ""))
        Command.Parameters.AddWithValue("@driver_name", If(_DriverName, ""))
        Command.Parameters.AddWithValue("@driver_name_sub", If(_DriverNameSub, ""))
        Command.Parameters.AddWithValue("@team", If(_TeamName, ""))
        Command.Parameters.AddWithValue("@class", If(_ClassName, ""))
        Command.Parameters.AddWithValue("@mail_add", If(_MailAddress, ""))
    End Sub

    ''' <summary>
    ''' Each line holds the number, class and driver, then an optional second driver, team and mail.
    ''' getTPinfo runs first, so an empty or missing optional field keeps the stored value for an
    ''' existing number. HideData is never read from the file.
    ''' </summary>
    Public Function Import(ByVal pFileName As String)
        Dim ret = True
        Using MyReader = New Microsoft.VisualBasic.FileIO.TextFieldParser( _
          pFileName, System.Text.Encoding.GetEncoding("UTF-8"))
            Try
                MyReader.TextFieldType = FileIO.FieldType.Delimited
                MyReader.SetDelimiters(vbTab)
                Dim currentRow As String()

                'Loop through all lines in the file. 
                'If a line cannot be stored, skip it and continue parsing. 

                Do While Not MyReader.EndOfData
                    ' ReadFields sits outside the inner Try, so a line it cannot parse ends the
                    ' whole import through the outer Catch.
                    currentRow = MyReader.ReadFields()
                    Try
                        getTPinfo(currentRow(0))
                        TPNum = currentRow(0)
                        ClassName = currentRow(1)
                        DriverName = currentRow(2)
                        If currentRow.Count > 3 AndAlso currentRow(3) <> "" Then
                            DriverNameSub = currentRow(3)
                        End If
                        If currentRow.Count > 4 AndAlso currentRow(4) <> "" Then
                            TeamName = currentRow(4)
                        End If
                        If currentRow.Count > 5 AndAlso currentRow(5) <> "" Then
                            MailAddress = currentRow(5)
                        End If

                        saveTPInfo()

                    Catch Ex As Exception

                    End Try
                Loop

            Catch Ex As Exception
                ' The entry is appended to Exception.log with the time and file name, and the
                ' function then returns False.
                My.Computer.FileSystem.WriteAllText("Exception.log", Now.ToString & " " & "Import " & pFileName & vbCrLf, True, System.Text.Encoding.ASCII)
                ret = False
            End Try
        End Using

        Return ret
    End Function

End Class
