Imports System.Windows.Forms
Imports Microsoft.Win32
Imports System.Text
Imports System.Security.Cryptography
Imports System.Data.SQLite
Imports System.Data.Common
Imports System.Security.Principal
Imports System.DirectoryServices

''' <summary>
''' Keeps trial and licence state in two stores: the m_param SQLite table (UserName, ExpireDate,
''' LicensePlan, SID) and the current user's registry key (LastUse, ID). The properties are filled
''' only by ChkExpireDate.
''' </summary>
Public Class CLicense
    Enum AppCodeType
        Practice = 0
        Race = 1
    End Enum

    ''' <summary>
    ''' Set in the constructor from the app code. For any value other than Practice or Race it stays
    ''' Nothing.
    ''' </summary>
    Private RegKeyBase As String
    Private _connection As System.Data.SQLite.SQLiteConnection = New SQLiteConnection
    Private _UserName As String
    Private _ExpireDate As String
    Private _FirstDate As String
    Private _LicensePlan As String
    Private _LicenseText As String
    Private _AppCode As AppCodeType

    ReadOnly Property UserName As String
        Get
            Return _UserName
        End Get
    End Property
    ReadOnly Property ExpireDate As String
        Get
            Return _ExpireDate
        End Get
    End Property
    ReadOnly Property FirstDate As String
        Get
            Return _FirstDate
        End Get
    End Property
    ReadOnly Property LicensePlan As String
        Get
            Return _LicensePlan
        End Get
    End Property
    ReadOnly Property LicenseText As String
        Get
            Return _LicenseText
        End Get
    End Property
    ReadOnly Property AppCode As AppCodeType
        Get
            Return _AppCode
        End Get
    End Property

    Private Command As SQLiteCommand

    ''' <summary>
    ''' SetParam runs commands directly on pConnection, so the connection must already be open when
    ''' writes happen.
    ''' </summary>
    Public Sub New(pConnection As SQLiteConnection, pAppCode As AppCodeType)
        _connection = pConnection

        _AppCode = pAppCode
        Select Case _AppCode
            Case AppCodeType.Practice
                RegKeyBase = "SOFTWARE\sytenix-studio\Practice\2.0"
            Case AppCodeType.Race
                RegKeyBase = "SOFTWARE\sytenix-studio\Race\2.0"
        End Select
    End Sub
    ''' <summary>
    ''' With no stored ExpireDate, it writes one 180 days after the recorded first-use date, or
    ''' after today if none is recorded, and returns True. Otherwise the yyyyMMdd values are
    ''' compared as integers. Year, month and day are fixed width and most significant first, so
    ''' integer order matches date order.
    ''' </summary>
    Public Function ChkExpireDate() As Boolean
        Dim retVal As Boolean = True
        _ExpireDate = GetParam("ExpireDate")
        If ExpireDate = "" Then
            Dim val As String = GetRegValueID()
            If val = "" Then
                SetParam("ExpireDate", Date.Today.AddDays(180).ToString("yyyyMMdd"))
            Else
                SetParam("ExpireDate", Date.ParseExact(val, "yyyyMMdd", Nothing).AddDays(180).ToString("yyyyMMdd"))
            End If
        Else
            Dim int As Integer
            ' Implicit string-to-Integer conversion. A stored value that is not numeric throws
            ' InvalidCastException.
            int = ExpireDate
            If int < CInt(Date.Today.ToString("yyyyMMdd")) Then
                retVal = False
            End If
        End If
        ' Re-read after the branch, so an ExpireDate written just above is reflected in the
        ' properties and the text.
        _UserName = GetParam("UserName")
        _FirstDate = GetRegValueID()
        _ExpireDate = GetParam("ExpireDate")
        _LicensePlan = GetParam("LicensePlan")
        ' An empty LicensePlan means the trial wording. Otherwise the user name and plan are
        ' shown.
        If _LicensePlan = "" Then
            _LicenseText = "License: Free 180-Day Trial " + vbCrLf + "ends on " + Date.ParseExact(ExpireDate, "yyyyMMdd", Nothing).ToString("yyyy/MM/dd")
        Else
            _LicenseText = "License: " + GetParam("UserName") + vbCrLf + " " + _LicensePlan + vbCrLf + " ends on " + Date.ParseExact(ExpireDate, "yyyyMMdd", Nothing).ToString("yyyy/MM/dd")
        End If
        ' The warning appears only for a licence that has not expired and ends within 40 days. A
        ' trial created just above has 180 days left, so it gets no warning.
        If retVal And Date.ParseExact(ExpireDate, "yyyyMMdd", Nothing) < Date.Today.AddDays(40) Then
            MessageBox.Show(My.Resources.MainString7 + " " + Date.ParseExact(ExpireDate, "yyyyMMdd", Nothing).ToString("yyyy/MM/dd"), "info", MessageBoxButtons.OK, MessageBoxIcon.Information)
        End If
        Return retVal
    End Function
    ''' <summary>
    ''' The first call stores the current user's trimmed SID. Later calls return False when a
    ''' different SID is found.
    ''' </summary>
    Public Function ChkSID() As Boolean
        Dim retVal As Boolean = True
        Dim SID As String = GetParam("SID")
        If SID = "" Then
            SetParam("SID", GetSID())
        Else
            If SID <> GetSID() Then
                retVal = False
            End If
        End If
        Return retVal
    End Function

    Public Function GetSID() As String
        Dim domainName As String = System.Environment.UserDomainName
        Dim userName As String = System.Environment.UserName
        Dim userPath As String = "WinNT://" & domainName & "/" & userName
        Dim SID As String = String.Empty
        Using userDirectory As DirectoryEntry = New DirectoryEntry(userPath)
            Dim identifier As SecurityIdentifier = New SecurityIdentifier(DirectCast(userDirectory.Properties("objectSid")(0), Byte()), 0)
            SID = identifier.Value
        End Using
        Return SID.Substring(0, SID.Length - 5)
    End Function

    ''' <summary>
    ''' Returns -1 when there is no network or the request fails. Otherwise it returns the first
    ''' character of the response as an integer. On 0 the response is split on ':' and fields 1 to 3
    ''' are stored as user name, plan and expiry; a colon inside any field shifts them. The call is
    ''' synchronous and blocks the caller.
    ''' </summary>
    Public Function LicecseRegistPost(ByVal pPassCode As String) As Integer
        If CNetwork.IsInternetConnected = False Then
            Return -1
        End If

        Dim url As String = "http://licence.timing-service.example"
        Select Case _AppCode
            Case AppCodeType.Practice
                url += "/service/practice1.php"
            Case AppCodeType.Race
                url += "/service/race2.php"
        End Select

        Dim encode As System.Text.Encoding = System.Text.Encoding.GetEncoding("utf-8")

        Dim key As String = "YOUR_SERVICE_KEY"
        Dim inputData As String
        inputData = "s_id=" + GetSID() + "&key=" + key + "&pass_code=" + pPassCode

        Dim wc As System.Net.WebClient = New System.Net.WebClient
        wc.Encoding = encode
        wc.Headers.Add("Content-Type", "application/x-www-form-urlencoded")
        Dim outputData As String = ""
        Try
            outputData = wc.UploadString(url, inputData)
        Catch ex As Exception
            wc.Dispose()
            Return -1
        End Try
        wc.Dispose()

        ' For example, "0:..." gives 0. An empty response or a non-digit first character throws
        ' here.
        Dim retCode As Integer = outputData.Substring(0, 1)
        Dim result() As String
        result = outputData.Split(":")
        If retCode = 0 Then
            Dim userNameByRes As String = result(1)
            Dim licensePlanByRes As String = result(2)
            Dim expireDateByRes As String = result(3)
            SetParam("UserName", userNameByRes)
            SetParam("LicensePlan", licensePlanByRes)
            SetParam("ExpireDate", expireDateByRes)
            ' Reloads the properties and licence text from the values just stored.
            ChkExpireDate()
        End If
        Return retCode
    End Function

    ''' <summary>
    ''' Returns False when the clock seems to have gone back. That is the case when now is before
    ''' the executable's last write time, today is before the recorded first-use date, or today is
    ''' before the recorded LastUse day. On first run it also records the first-use date.
    ''' </summary>
    Public Function ChkPCDate()
        If Now < IO.File.GetLastWriteTime(System.Reflection.Assembly.GetExecutingAssembly().Location) Then
            Return False
        End If
        If ChkPCDateFirstUse() = False Then
            Return False
        End If
        If GetRegValue("LastUse") <> "" Then
            If CInt(GetRegValue("LastUse")) > CInt(Date.Today.ToString("yyyyMMdd")) Then
                Return False
            End If
        End If
        Return True
    End Function

    ''' <summary>
    ''' Only moves LastUse forward, so it holds the latest day the program was used.
    ''' </summary>
    Public Sub SetLastUse()
        If GetRegValue("LastUse") <> "" Then
            If CInt(GetRegValue("LastUse")) < CInt(Date.Today.ToString("yyyyMMdd")) Then
                SetRegValue("LastUse", Date.Today.ToString("yyyyMMdd"))
            End If
        Else
            SetRegValue("LastUse", Date.Today.ToString("yyyyMMdd"))
        End If
    End Sub

    Public Function GetRegValue(ByVal pKey As String) As String
        'レジストリキーが存在しない時、新しく作成する
        Dim regkey As RegistryKey
        regkey = Registry.CurrentUser.CreateSubKey(RegKeyBase)
        Dim val As String = regkey.GetValue(pKey)
        regkey.Close()
        ' A missing value comes back as Nothing. Under VB string comparison, Nothing and "" both
        ' lead to returning "".
        If val <> Nothing Then
            Return val
        End If
        Return ""
    End Function
    Public Sub SetRegValue(ByVal pKey As String, ByVal pValue As String)
        'レジストリキーが存在しない時、新しく作成する
        Registry.CurrentUser.CreateSubKey(RegKeyBase).SetValue(pKey, pValue)
    End Sub
    ''' <summary>
    ''' Records today as the first-use date if none exists. Otherwise it fails when that date is
    ''' after today.
    ''' </summary>
    Public Function ChkPCDateFirstUse() As Boolean

        If GetRegValueID() <> "" Then
            If CInt(GetRegValueID()) > CInt(Date.Today.ToString("yyyyMMdd")) Then
                Return False
            End If
        Else
            SetRegValueID(Date.Today.ToString("yyyyMMdd"))
        End If
        Return True
    End Function

    ''' <summary>
    ''' SetRegValueID writes the eight date digits into a 40-character string at positions 6, 7, 17,
    ''' 14, 34, 26, 37 and 22, in digit order. This reads them back from the same positions in the
    ''' same order, so the two methods must be changed together. A stored value shorter than 38
    ''' characters throws.
    ''' </summary>
    Public Function GetRegValueID() As String
        If GetRegValue("ID") <> "" Then
            Dim val As String = GetRegValue("ID")
            Return val.Substring(6, 1) + val.Substring(7, 1) + val.Substring(17, 1) + val.Substring(14, 1) + val.Substring(34, 1) + val.Substring(26, 1) + val.Substring(37, 1) + val.Substring(22, 1)
        End If
        Return ""
    End Function
    Private Sub SetRegValueID(ByVal pValue As String)
        SetRegValue("ID", "S-1-5-" + pValue.Substring(0, 1) + pValue.Substring(1, 1) + "-10086" + pValue.Substring(3, 1) + "88" + pValue.Substring(2, 1) + _
                    "6-18" + pValue.Substring(7, 1) + "776" + pValue.Substring(5, 1) + "015-330" + pValue.Substring(4, 1) + "47" + pValue.Substring(6, 1) + "07")
    End Sub


    ''' <summary>
    ''' Returns "" when the key has no row or more than one row. A NULL value would fail when it is
    ''' converted to String.
    ''' </summary>
    Public Function GetParam(ByVal pKey As String) As String
        Dim retVal As String = ""
        ' データベースからデータ取得
        Dim dt As DataTable = New DataTable
        Dim selectQuery As String = "select value from m_param where key=@key"

        Dim _adapter As SQLiteDataAdapter = New SQLiteDataAdapter(selectQuery, _connection)
        _adapter.SelectCommand.Parameters.AddWithValue("@key", pKey)
        _adapter.Fill(dt)

        If dt.Rows.Count = 1 Then
            retVal = dt.Rows(0)("value")
        Else
            retVal = ""
        End If
        dt.Dispose()
        Return retVal
    End Function
    ''' <summary>
    ''' Updates the row first and inserts only when no row was changed. The insert assumes m_param
    ''' has exactly two columns, key and then value. Nothing is stored as "".
    ''' </summary>
    Public Sub SetParam(ByVal pKey As String, ByVal pValue As String)
        Command = _connection.CreateCommand()
        Command.CommandText = "update m_param set value = @value where key = @key"
        Command.Parameters.AddWithValue("@value", If(pValue, ""))
        Command.Parameters.AddWithValue("@key", pKey)
        If Command.ExecuteNonQuery() = 0 Then
            ' The same command object is reused, so the parameters bound above also serve the
            ' insert.
            Command.CommandText = "insert into m_param values(@key, @value)"
            Command.ExecuteNonQuery()
        End If
        Command.Dispose()
    End Sub
End Class
