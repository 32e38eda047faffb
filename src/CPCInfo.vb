' Collects a one-time snapshot of machine and user details in the constructor: host name, a
' shortened user SID, CPU and OS names, culture, memory in megabytes and primary-screen size.
' PGVersion, DecoderID and FirstDate are not filled here and stay Nothing until a caller sets
' them. An exception from any getter, such as the directory lookup in GetSID, propagates out of
' New.
Imports System.DirectoryServices
Imports System.Globalization
Imports System.Net
Imports System.Security.Principal
Imports Microsoft.Win32

Public Class CPCInfo

    Public Property HostName As String

    Public Property SID As String

    Public Property CPUName As String

    Public Property OSName As String

    Public Property CurrentCultureName As String

    Public Property TotalPhysicalMemory As Integer
    Public Property AvailablePhysicalMemory As Integer

    Public Property WindowSize As String

    Public Property PGVersion As String
    Public Property DecoderID As String
    Public Property FirstDate As String

    Public Sub New()
        HostName = GetHostName()

        SID = GetSID()

        CPUName = GetCPUName()

        OSName = GetOSName()

        CurrentCultureName = CultureInfo.CurrentCulture.Name

        TotalPhysicalMemory = GetTotalPhysicalMemory()

        AvailablePhysicalMemory = GetAvailablePhysicalMemory()

        WindowSize = GetWindowSize()

    End Sub

    Public Function GetSID() As String
        Dim domainName As String = Environment.UserDomainName
        Dim userName As String = Environment.UserName
        ' ActiveDirectory 名前空間を使う場合
        Dim rootDSE As String = "WinNT://" + domainName + "/" + userName
        Dim sidString As String = String.Empty
        Using de As New DirectoryEntry(rootDSE)
            ' SID取得
            Dim sidReader As SecurityIdentifier = New SecurityIdentifier(DirectCast(de.Properties("objectSid")(0), Byte()), 0)
            ' ユーザーのSIDの文字列表現
            sidString = sidReader.Value
        End Using
        ' Drops the last five characters, e.g. S-1-5-21-1-2-3-1001 becomes S-1-5-21-1-2-3,
        ' removing a dash and a four-digit final part; a string shorter than five characters
        ' throws.
        Return sidString.Substring(0, sidString.Length - 5)
    End Function

    Public Function GetCPUName() As String
        Dim regKey As RegistryKey = Registry.LocalMachine.CreateSubKey("HARDWARE\DESCRIPTION\System\CentralProcessor\0", RegistryKeyPermissionCheck.ReadSubTree)

        Dim aValue As String = "ProcessorNameString"
        regKey.GetValue(aValue)
        ' GetValue gives Nothing when the value is absent, and the method then returns Nothing.
        Dim regValue As String = CStr(regKey.GetValue(aValue))
        regKey.Close()
        Return regValue
    End Function

    Public Function GetOSName() As String
        Return My.Computer.Info.OSFullName
    End Function

    Public Function GetTotalPhysicalMemory() As Integer
        ' Divides bytes by 1,000,000, not 1,048,576, and CInt rounds: 8,589,934,592 bytes gives
        ' 8,589.93 and so 8590.
        GetTotalPhysicalMemory = CInt(My.Computer.Info.TotalPhysicalMemory / 1000000)
    End Function

    Public Function GetAvailablePhysicalMemory() As Integer
        GetAvailablePhysicalMemory = CInt(My.Computer.Info.AvailablePhysicalMemory / 1000000)
    End Function

    Public Function GetHostName() As String
        GetHostName = System.Net.Dns.GetHostName
    End Function

    Public Function GetWindowSize() As String
        ' Uses the full bounds of the primary screen only, formatted like 1920 x 1080.
        GetWindowSize = Screen.PrimaryScreen.Bounds.Width.ToString & " x " & Screen.PrimaryScreen.Bounds.Height.ToString
    End Function
End Class
