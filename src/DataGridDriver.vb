Imports System.Data.SQLite


''' <summary>
''' This event section used to handle Event database
''' </summary>
Public Class DataGridDriver

End Class
