Module CommonClass
    ' Values that the wizard's steps hand on to each other.
    Public ServerName As String
    Public DatabaseName As String
    Public ConnectionString As String
    Public LinkedServerName As String
    Public UserName As String
    Public UserPassword As String
    Public ODBCName As String
    Public DailyPull As Boolean
End Module
