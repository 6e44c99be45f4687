Imports System.IO

Namespace Global.ValnoRio

    ''' <summary>
    ''' The shared base of the configuration classes: the log, elapsed-time text, and typed reads and
    ''' writes of parameter hashtables.
    ''' </summary>
    Public Class ApConfigG

        ''' <summary>The log file: ValnoRio.log in the running program's base folder.</summary>
        Private Shared ReadOnly LogFile As String = Path.Combine(AppDomain.CurrentDomain.BaseDirectory, "ValnoRio.log")
        Private Shared ReadOnly LogLock As New Object

        ''' <summary>
        ''' Appends a time-stamped line to the log; bError marks it as an error, as the edit-session
        ''' routines do when their exception leaves the session in doubt. Logging never throws.
        ''' </summary>
        Public Shared Sub write2Log(ByVal sMsg As String, Optional ByVal bError As Boolean = False)
            Try
                SyncLock LogLock
                    File.AppendAllText(LogFile, Now.ToString("yyyy-MM-dd HH:mm:ss.fff") & IIf(bError, " ERROR ", " ") & sMsg & vbCrLf)
                End SyncLock
            Catch ex As Exception

            End Try
        End Sub

        ''' <summary>
        ''' The time passed since ds, a start time in ticks as the routines keep it (lTicks), in seconds.
        ''' </summary>
        Public Shared Function getDSMsg(ByVal ds As Long) As String
            Return Format((Now.Ticks - ds) / TimeSpan.TicksPerSecond, "0.000") & "s"
        End Function

        ''' <summary>
        ''' The value under sKey (matched ignoring case when bIgnoreCase), or oDefault when it is missing.
        ''' </summary>
        Public Shared Function HashtableGetValue(ByVal ht As Hashtable, ByVal sKey As String, ByVal oDefault As Object, Optional ByVal bIgnoreCase As Boolean = False) As Object
            For Each oKey As Object In ht.Keys
                If String.Compare(CStr(oKey), sKey, bIgnoreCase) = 0 AndAlso ht(oKey) IsNot Nothing Then Return ht(oKey)
            Next
            Return oDefault
        End Function

        Public Shared Function HashtableGetString(ByVal ht As Hashtable, ByVal sKey As String, ByVal sDefault As String) As String
            Return CStr(HashtableGetValue(ht, sKey, sDefault))
        End Function

        ''' <summary>The value under sKey as an Integer, or iDefault when it is missing or not a number.</summary>
        Public Shared Function HashtableGetInteger(ByVal ht As Hashtable, ByVal sKey As String, ByVal iDefault As Integer) As Integer
            Dim oValue As Object = HashtableGetValue(ht, sKey, iDefault)
            If IsNumeric(oValue) Then Return CInt(oValue)
            Return iDefault
        End Function

        ''' <summary>
        ''' Puts oValue under sKey, in place of what was there (under any case of sKey when bIgnoreCase).
        ''' </summary>
        Public Shared Sub HashtableAddValue(ByVal ht As Hashtable, ByVal sKey As String, ByVal oValue As Object, Optional ByVal bIgnoreCase As Boolean = False)
            For Each oKey As Object In New ArrayList(ht.Keys)
                If String.Compare(CStr(oKey), sKey, bIgnoreCase) = 0 Then ht.Remove(oKey)
            Next
            ht(sKey) = oValue
        End Sub

    End Class

End Namespace
