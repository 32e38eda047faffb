''' <summary>
''' Modeless notice shown while the start sounds load (Show, Refresh, Close by the caller).
''' </summary>
Public Class DialogPleaseWait

End Class
