''' <summary>
''' One row of UserTable, as VistaDbEngine.EnumUsers reads it. A null column stays empty.
''' </summary>
Public Class DbUser
    Public UserId As Int64
    Public Email As String = String.Empty
    Public FirstName As String = String.Empty
    Public LastName As String = String.Empty
End Class
