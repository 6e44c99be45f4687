''' <summary>
''' The details of a connection to the observations database (SQL Server).
''' </summary>
Public Class clsConnectionSettings
    Public Property ServerAddress As String
    Public Property DBName As String
    ''' <summary>
    ''' Connect timeout in seconds; TestDBConnection sets it only when it is above 0.
    ''' </summary>
    Public Property Timeout As Integer
    Public Property Trusted As Boolean
    ''' <summary>
    ''' These are read only when Trusted is False; otherwise TestDBConnection leaves UserID and
    ''' Password out of the connection string.
    ''' </summary>
    Public Property UserID As String
    Public Property Password As String

    Public Sub New(ByVal ServerAddress As String, ByVal DBName As String, ByVal Timeout As Integer, ByVal Trusted As Boolean, ByVal UserID As String, ByVal Password As String)
        Me.ServerAddress = ServerAddress
        Me.DBName = DBName
        Me.Timeout = Timeout
        Me.Trusted = Trusted
        Me.UserID = UserID
        Me.Password = Password
    End Sub
End Class
