''' <summary>
''' Plain holder for an event's identifier, name and first date.
''' </summary>
Public Class EventInfoBasic
    Public EventID As Integer
    Public EventName As String
    Public EventFirstDate As Date

    Public Sub New()

    End Sub
End Class
