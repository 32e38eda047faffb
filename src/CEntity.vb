Option Strict Off

Public Class StatusDataMylaps
    Public Property ReciveDateTime As Date
    Public Property DecoderID As Integer
    Public Property RecordSeqNum As UInteger
    Public Property NoiseValue As Integer
    Public Property Status As Integer
    Public Property Latitide As Double
    Public Property Longitude As Double
End Class

Public Class TimeDataMylaps
    Public Property ReciveDateTime As Date
    Public Property DecoderID As Integer
    Public Property RecordSeqNum As UInteger
    Public Property TimeInSeconds As Long
End Class

''' <summary>
''' Mutable per-transponder lap and session state, exposed as public fields. Each value type starts
''' at 0, and each string starts as Nothing except sessionStartTimeStr.
''' </summary>
Public Class LapData
    Public TPNum As String
    Public lastPassTime As Long ' cross time of the day
    Public sessionStartTime As Long
    ''' <summary>
    ''' Starts as an empty string rather than Nothing, so it can be concatenated or compared before
    ''' any session has started.
    ''' </summary>
    Public sessionStartTimeStr As String = ""
    Public sessionTime As Long
    Public sessionID As Integer
    Public laps As Integer
    Public lapTime As Integer
    Public lastLapTime As Integer
    Public lap0Time As Long
    Public firstLapTime As Integer
    Public bestLap As Integer
    Public bestLapAt As Integer
    Public contBestLap As Integer
    Public contBestLap1 As Integer
    Public contBestLap2 As Integer
    Public contBestLap3 As Integer
    Public contBestLapAt As Integer
    Public cont2BestLap As Integer
    Public cont2BestLap1 As Integer
    Public cont2BestLap2 As Integer
    Public cont2BestLapAt As Integer
    Public AveLap As Integer
    Public errorCnt As Integer
    Public eventID As Integer
    Public classID As Integer
    Public roundCd As Integer
    Public roundNum As Integer
    Public heatName As String
    Public runFlg As Integer
    Public goalFlg As Integer
End Class

Public Class MarqueeData
    Public color As Color
    Public messageStr As String
End Class

Public Class PassingDataForDisplay
    Public tpn As String
    Public driverName As String
    Public className As String
    Public lapTime As Double
    Public carNum As Integer
    Public heatName As String
End Class

''' <summary>
''' Maps a serial number to its last pass time. It keeps one list and searches it linearly. Get and
''' Set pass the serial to FindBySerialNum through the shared SerialNumToFind field, so one instance
''' must not be used by two callers at once.
''' </summary>
Friend Class CICTagLastPassTimeList
    Private lastPassTime As List(Of CICTagLastPassTime) = New List(Of CICTagLastPassTime)
    Private SerialNumToFind As String
    Public Sub Clear()
        lastPassTime.Clear()
    End Sub
    ''' <summary>
    ''' Returns -1 when the serial has no entry. A stored PassTime of -1 therefore cannot be told
    ''' apart from "not found".
    ''' </summary>
    Public Function GetPassTimeBySerialNum(pSerialNum As String) As Integer
        Dim retVal As Integer = -1
        SerialNumToFind = pSerialNum
        Dim obj As CICTagLastPassTime = lastPassTime.Find(AddressOf Me.FindBySerialNum)
        If obj IsNot Nothing Then
            retVal = obj.PassTime
        End If
        Return retVal
    End Function
    ''' <summary>
    ''' Insert or update: an existing entry is changed in place, otherwise a new one is appended.
    ''' This keeps each serial unique as long as entries are only added here.
    ''' </summary>
    Public Sub SetPassTimeBySerialNum(pSerialNum As String, pPassTime As Integer)
        SerialNumToFind = pSerialNum
        Dim obj As CICTagLastPassTime = lastPassTime.Find(AddressOf Me.FindBySerialNum)
        If obj IsNot Nothing Then
            obj.PassTime = pPassTime
        Else
            obj = New CICTagLastPassTime
            obj.SerialNum = pSerialNum
            obj.PassTime = pPassTime
            lastPassTime.Add(obj)
        End If
    End Sub
    ''' <summary>
    ''' Predicate for List.Find. It depends on SerialNumToFind having been set just before the call.
    ''' It has no declared return type, so it returns Object. VB string equality treats Nothing and
    ''' "" as equal, so these match each other.
    ''' </summary>
    Public Function FindBySerialNum(pLastPassTime As CICTagLastPassTime)
        If pLastPassTime.SerialNum = SerialNumToFind Then
            Return True
        End If
        Return False
    End Function
End Class

Friend Class CICTagLastPassTime
    Public SerialNum As String
    Public PassTime As Integer
    ' cross time of the day
End Class
