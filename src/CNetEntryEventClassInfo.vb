''' <summary>
''' Holds one class of an event as an integer id and a class name, with plain read-write properties
''' that do no checks.
''' </summary>
Public Class CNetEntryEventClassInfo

    Private _id As Integer
    Private _className As String

    Public Property id As Integer
        Get
            Return _id
        End Get
        Set(ByVal value As Integer)
            _id = value
        End Set
    End Property

    Public Property className As String
        Get
            Return _className
        End Get
        Set(ByVal value As String)
            _className = value
        End Set
    End Property

End Class
