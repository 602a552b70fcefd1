''' <summary>
''' Carries an operation's outcome as a flag, exception, message, count and table; Result(Of T) adds
''' a typed Data value.
''' </summary>
Public Class Result
    Public Property Success As Boolean
    Public Property exception As Exception
    Public Property CustomMessage As String
    Public Property Count As Integer
    Public Property dt As DataTable
End Class
Public Class Result(Of T)
    Inherits Result
    Public Data As T
End Class
