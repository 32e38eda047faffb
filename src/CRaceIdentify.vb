' Plain holder naming one race by event, class, round and heat; the constructor sets nothing.
Imports Decoder
Public Class CRaceIdentify
    Public EventID As Integer
    Public ClassID As Integer
    Public ClassName As String

    Public RoundCD As CDecoder_Base.RoundCdType

    Public RoundNum As Integer
    Public RoundName As String
    Public HeatName As String

    Public Sub New()

    End Sub

End Class
