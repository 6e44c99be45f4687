''' <summary>
''' Loads database connection values from saved application settings, checks them with a test
''' connection, and keeps the result in a shared module variable, which WriteSettings copies back to
''' settings and saves. GetSettings should run before WriteSettings, which reads that variable.
''' </summary>
Module ODMTSettings

    ''' <summary>
    ''' Stays Nothing until GetSettings reaches its connection test.
    ''' </summary>
    Public g_CurrConnSettings As clsConnectionSettings

    Public Function GetSettings() As Boolean
        Dim MyTestConn As clsConnectionSettings

        Dim DBName As String
        Dim Password As String
        Dim ServerLocation As String
        Dim TimeOut As Integer
        Dim Trusted As Boolean
        Dim UserID As String

        Try

            ServerLocation = My.Settings.Database_Path
            DBName = My.Settings.Database_Name
            Trusted = My.Settings.Trusted_Connection
            UserID = My.Settings.User_Name
            Password = My.Settings.Password
            TimeOut = My.Settings.Timeout

            MyTestConn = New clsConnectionSettings(ServerLocation, DBName, TimeOut, Trusted, UserID, Password)

            If TestDBConnection(MyTestConn, "NONE") Then
                g_CurrConnSettings = MyTestConn
                Return True
            Else
                ' A failed test still stores a placeholder, so later reads of the global don't
                ' find Nothing.
                g_CurrConnSettings = New clsConnectionSettings("", "", 1, False, "", "")
                Return False
            End If

        Catch ex As Exception
            ShowError("An Error occurred while retrieving your settings." & vbNewLine & "Error = " & ex.Message, MsgBoxStyle.Critical)
            ' Exit Function returns the default False and leaves the global unchanged.
            Exit Function
        End Try

    End Function

    Public Function WriteSettings() As Boolean

        Try
            My.Settings.Database_Name = g_CurrConnSettings.DBName
            My.Settings.Database_Path = g_CurrConnSettings.ServerAddress
            My.Settings.Trusted_Connection = g_CurrConnSettings.Trusted
            My.Settings.User_Name = g_CurrConnSettings.UserID
            My.Settings.Password = g_CurrConnSettings.Password
            My.Settings.Timeout = g_CurrConnSettings.Timeout

            My.Settings.Save()
            Return True
        Catch ex As Exception
            ' This also covers a Nothing global when GetSettings never ran, and nothing is
            ' reported.
            Return False
        End Try

    End Function

End Module
