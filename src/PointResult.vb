' Holds race scoring data for one entrant and a round-by-round record type. PointResult keeps
' per-round arrays and treats two instances as equal when their TpN matches. PersonalResult orders
' naturally by round number. Its nested comparers rank records best first by points or valid
' points, then laps, then race time.
Imports System.Collections.Generic

Class PointResult
    Implements IEquatable(Of PointResult)

    Public EventID, ClassID As Integer
    Public RoundCd As Integer
    Public TpN As String

    'Race Point result
    Dim maxRound As Integer = 10
    ''' <summary>
    ''' maxRound is initialised before these fields, so each array has upper bound 11, giving 12
    ''' elements indexed 0 to 11.
    ''' </summary>
    Public Point(maxRound + 1) As Integer
    Public Laps(maxRound + 1) As Integer
    Public RaceTime(maxRound + 1) As Integer

    'Personal Point result
    Public ValidPoint(maxRound + 1) As Integer
    Public TotalPoint(maxRound + 1) As Integer
    Public BestRound(maxRound + 1) As Integer
    Public BestLaps(maxRound + 1) As Integer
    Public BestRaceTime(maxRound + 1) As Integer

    Public Function Equals(ByVal other As PointResult) As Boolean _
        Implements IEquatable(Of PointResult).Equals

        If IsNothing(other) Then Return False 'other is null pointer

        ' Equality rests only on TpN, using a case-sensitive ordinal string match. TpN must be set
        ' on this instance or the call throws.
        Return Me.TpN.Equals(other.TpN)

    End Function

End Class


Class PersonalResult
    Implements IComparable

    ' personal resulut class for course details
    Public RoundNumber As Integer
    Public Point As Integer
    Public Laps As Integer
    Public RaceTime As Integer
    Public ValidPoint As Integer

    Public Function CompareTo(ByVal obj As Object) As Integer _
                Implements IComparable.CompareTo

        ' obj must be a PersonalResult, or DirectCast throws InvalidCastException.
        Dim other As PersonalResult = DirectCast(obj, PersonalResult)

        If RoundNumber < other.RoundNumber Then
            Return -1
        ElseIf RoundNumber > other.RoundNumber Then
            Return 1
        Else
            Return 0
        End If

    End Function

    Public Class PointOrderComparer
        Inherits Object
        Implements IComparer(Of PersonalResult)

        ''' <summary>
        ''' Sorts best first: higher Point, then more Laps, then lower RaceTime, then lower
        ''' RoundNumber. For Point 10 against 8 it returns -1, so the 10-point record comes first.
        ''' </summary>
        Public Function Compare(ByVal obj1 As PersonalResult, ByVal obj2 As PersonalResult) As Integer Implements IComparer(Of PersonalResult).Compare

            If obj1 Is Nothing Then
                Throw New ArgumentException()
            ElseIf obj2 Is Nothing Then
                Throw New ArgumentException()
            ElseIf obj1.Point < obj2.Point Then
                Return 1
            ElseIf obj1.Point > obj2.Point Then
                Return -1
            ElseIf obj1.Laps < obj2.Laps Then
                Return 1
            ElseIf obj1.Laps > obj2.Laps Then
                Return -1
            ElseIf obj1.RaceTime > obj2.RaceTime Then
                Return 1
            ElseIf obj1.RaceTime < obj2.RaceTime Then
                Return -1
            ElseIf obj1.RoundNumber > obj2.RoundNumber Then
                Return 1
            ElseIf obj1.RoundNumber < obj2.RoundNumber Then
                Return -1
            Else
                Return 0
            End If

        End Function
    End Class

    Public Class BestTimeOrderComparer
        Inherits Object
        Implements IComparer(Of PersonalResult)
        ''' <summary>
        ''' Same ordering as PointOrderComparer but on ValidPoint, with no round tie-break. Records
        ''' equal on all three fields return 0, so their relative order after List.Sort is not
        ''' fixed.
        ''' </summary>
        Public Function Compare(ByVal obj1 As PersonalResult, ByVal obj2 As PersonalResult) As Integer Implements IComparer(Of PersonalResult).Compare

            If obj1 Is Nothing Then
                Throw New ArgumentException()
            ElseIf obj2 Is Nothing Then
                Throw New ArgumentException()
            ElseIf obj1.ValidPoint < obj2.ValidPoint Then
                Return 1
            ElseIf obj1.ValidPoint > obj2.ValidPoint Then
                Return -1
            ElseIf obj1.Laps < obj2.Laps Then
                Return 1
            ElseIf obj1.Laps > obj2.Laps Then
                Return -1
            ElseIf obj1.RaceTime > obj2.RaceTime Then
                Return 1
            ElseIf obj1.RaceTime < obj2.RaceTime Then
                Return -1
            Else
                Return 0
            End If

        End Function
    End Class
End Class
