''' <summary>
''' Describes a database back end that holds a description, a site, a picture path, a connection
''' string and an in-use flag. It also stores a password hash and hint, lists users, and reports
''' failures through ErrorEvent instead of throwing.
''' </summary>
Public Interface IDbEngine
    Event ErrorEvent(ByVal subject As String, ByVal description As String)

    Sub SetDescription(ByVal description As String)
    Function GetDescription() As String
    Sub SetSite(ByVal site As String)
    Function GetSite() As String
    Function SetConnection(ByVal connection As String) As Boolean
    Function GetConnection() As String
    Function SetPassword(ByVal hash As String, ByVal hint As String) As Boolean
    Function GetPassword() As String
    Function GetPasswordHint() As String
    Sub SetDbPicture(ByVal picture As String)
    Function GetDbPicture() As String
    Function EnumUsers(ByRef users As ArrayList) As Integer
    Function GetDbFile() As String
    Function isAdminPasswordSet() As Boolean
    Sub SetUsed(ByVal bUse As Boolean)
    Function GetUsed() As Boolean
End Interface
