''' <summary>
''' Holds one event's data as plain read-write properties: its string and integer identifiers, name,
''' first date, the integer eventDates and its list of classes. No property validates its value.
''' </summary>
Public Class CNetEntryEventInfo

    Private _sId As String
    Private _eventId As Integer
    Private _eventName As String
    Private _firstDate As Date
    Private _eventDates As Integer
    ''' <summary>
    ''' Starts as Nothing, and the setter stores the caller's list itself, so a list must be
    ''' assigned before classes can be added, and later changes to that list show here.
    ''' </summary>
    Private _classInfoList As List(Of CNetEntryEventClassInfo)

    Public Property sId As String
        Get
            Return _sId
        End Get
        Set(ByVal value As String)
            _sId = value
        End Set
    End Property

    Public Property eventId As Integer
        Get
            Return _eventId
        End Get
        Set(ByVal value As Integer)
            _eventId = value
        End Set
    End Property

    Public Property eventName As String
        Get
            Return _eventName
        End Get
        Set(ByVal value As String)
            _eventName = value
        End Set
    End Property

    Public Property firstDate As Date
        Get
            Return _firstDate
        End Get
        Set(ByVal value As Date)
            _firstDate = value
        End Set
    End Property

    Public Property eventDates As Integer
        Get
            Return _eventDates
        End Get
        Set(ByVal value As Integer)
            _eventDates = value
        End Set
    End Property

    Public Property classInfoList As List(Of CNetEntryEventClassInfo)
        Get
            Return _classInfoList
        End Get
        Set(ByVal value As List(Of CNetEntryEventClassInfo))
            _classInfoList = value
        End Set
    End Property

End Class
