Imports System.Data.SqlClient

Module ODMTFunctions

    ''' <summary>
    ''' Opens, then closes, a connection to the database the settings name, and says whether it
    ''' opened. A failure is shown to the user, unless ErrorDisplay is "NONE". A Timeout of 0 means
    ''' none was set, and SqlClient's own default connect timeout is kept.
    ''' </summary>
    Public Function TestDBConnection(ByVal Settings As clsConnectionSettings, ByVal ErrorDisplay As String) As Boolean
        Dim builder As New SqlConnectionStringBuilder
        builder.DataSource = Settings.ServerAddress
        builder.InitialCatalog = Settings.DBName
        builder.IntegratedSecurity = Settings.Trusted
        If Not Settings.Trusted Then
            builder.UserID = Settings.UserID
            builder.Password = Settings.Password
        End If
        If Settings.Timeout > 0 Then builder.ConnectTimeout = Settings.Timeout
        Try
            Using conn As New SqlConnection(builder.ConnectionString)
                conn.Open()
                conn.Close()
            End Using
            Return True
        Catch ex As Exception
            If ErrorDisplay <> "NONE" Then ShowError("Unable to connect to the database." & vbNewLine & "Error = " & ex.Message, MsgBoxStyle.Critical)
            Return False
        End Try
    End Function

    ''' <summary>Shows the message in a message box.</summary>
    Public Sub ShowError(ByVal Message As String, ByVal Style As MsgBoxStyle)
        MsgBox(Message, Style)
    End Sub

End Module
