Imports System.ComponentModel
Imports System.Threading
Imports System.Web.Services.Protocols
Imports System.Xml.Linq
Imports MineLio
Imports MineLio.wrCVUpdate
Imports Servers

''' <summary>Part 003 (MineLio): GetSettings, WriteSettings and the two CV clients, against the SQL Server and CV service stand-ins.</summary>
Public Class MineLioTests

    <Fact>
    Public Sub SavedSettingsAreReadBackAndTestedAgainstTheDatabase()
        Using server As New SqlServerStandIn(0, "ODM", "odm", "secret")
            g_CurrConnSettings = New clsConnectionSettings("127.0.0.1," & server.Port, "ODM", 10, False, "odm", "secret")
            Assert.True(WriteSettings())
            g_CurrConnSettings = Nothing
            Assert.True(GetSettings())
            Assert.Equal("127.0.0.1," & server.Port, g_CurrConnSettings.ServerAddress)
            Assert.Equal("odm", g_CurrConnSettings.UserID)
            Assert.Equal(10, g_CurrConnSettings.Timeout)

            ' A wrong password fails the test and leaves an empty settings object.
            g_CurrConnSettings.Password = "wrong"
            Assert.True(WriteSettings())
            Assert.False(GetSettings())
            Assert.Equal("", g_CurrConnSettings.ServerAddress)
            Assert.False(TestDBConnection(New clsConnectionSettings("127.0.0.1," & server.Port, "OTHER", 10, False, "odm", "secret"), "NONE"))
        End Using
        g_CurrConnSettings = Nothing
        Assert.False(WriteSettings())

        ' A Timeout of 0 (nothing saved yet) keeps SqlClient's default, so a port where nothing
        ' listens fails instead of waiting for ever.
        Dim unused As New Net.Sockets.TcpListener(Net.IPAddress.Loopback, 0)
        unused.Start()
        Dim port As Integer = CType(unused.LocalEndpoint, Net.IPEndPoint).Port
        unused.Stop()
        Dim test As Tasks.Task(Of Boolean) = Tasks.Task.Run(Function() TestDBConnection(New clsConnectionSettings("127.0.0.1," & port, "ODM", 0, False, "odm", "secret"), "NONE"))
        Assert.True(test.Wait(60000), "TestDBConnection with a Timeout of 0 did not return")
        Assert.False(test.Result)
    End Sub

    ''' <summary>WriteSettings then GetSettings in two processes of the example program: the saved settings survive.</summary>
    <Fact>
    Public Sub ANewProcessReadsTheSavedSettings()
        Using server As New SqlServerStandIn(0, "ODM", "odm", "secret")
            Assert.Equal("WriteSettings: True", Example("settings-save 127.0.0.1," & server.Port & " ODM odm secret"))
            Assert.Equal("GetSettings: True server=127.0.0.1," & server.Port & " database=ODM", Example("settings-load"))
        End Using
    End Sub

    Private Shared Function Example(ByVal args As String) As String
        Dim info As New ProcessStartInfo("mono", Path.Combine(AppDomain.CurrentDomain.BaseDirectory, "Example.exe") & " " & args) With {.UseShellExecute = False, .RedirectStandardOutput = True}
        Using p As Process = Process.Start(info)
            Dim output As String = p.StandardOutput.ReadToEnd.Trim
            p.WaitForExit()
            Return output
        End Using
    End Function

    ''' <summary>A CV list file in which each operation's list is its own name.</summary>
    Private Shared Function ListFile(ByVal operations As IEnumerable(Of String)) As String
        Dim file As String = Path.Combine(Path.GetTempPath(), Guid.NewGuid.ToString("N") & ".xml")
        Call New XElement("CVLists", operations.Select(Function(op) New XElement(op, "list of " & op))).Save(file)
        Return file
    End Function

    ''' <summary>Calls each operation blocking, then through …Async and its …Completed event.</summary>
    Private Shared Sub CallsEveryOperation(ByVal client As SoapHttpClientProtocol, ByVal operations() As String)
        Using service As New CVServiceStandIn(0, ListFile(operations))
            client.Url = service.Url & "odmcv.asmx"
            For Each op As String In operations
                Assert.Equal("list of " & op, CallByName(client, op, CallType.Method))
                Dim done As New ManualResetEventSlim
                Dim result As Object = Nothing
                Dim handler As New AsyncCompletedEventHandler(Sub(sender, e)
                                                                  result = CObj(e).Result
                                                                  done.Set()
                                                              End Sub)
                Dim completed As Reflection.EventInfo = client.GetType.GetEvent(op & "Completed")
                Dim typed As [Delegate] = [Delegate].CreateDelegate(completed.EventHandlerType, handler.Target, handler.Method)
                completed.AddEventHandler(client, typed)
                CallByName(client, op & "Async", CallType.Method, op)
                Assert.True(done.Wait(20000), op & "Completed was not raised")
                Assert.Equal("list of " & op, result)
                completed.RemoveEventHandler(client, typed)
            Next
        End Using
    End Sub

    Private Shared ReadOnly SharedOperations As String() = {"GetCensorCodeCV", "GetDataTypeCV", "GetGeneralCategoryCV", "GetSampleMediumCV", "GetSampleTypeCV", "GetTopicCategoryCV",
                                                    "GetValueTypeCV", "GetVariableNameCV", "GetVerticalDatumCV", "GetSpatialReferences", "GetUnits"}

    <Fact>
    Public Sub ODMCVServiceServesEachList()
        CallsEveryOperation(New ODMCVService(), SharedOperations.Concat({"GetSpeciationCV"}).ToArray)
    End Sub

    <Fact>
    Public Sub ODMCVServesEachList()
        CallsEveryOperation(New ODMCV(), SharedOperations.Concat({"GetQualityControlLevels"}).ToArray)
    End Sub

    <Fact>
    Public Sub AFaultComesBackAsAnExceptionOrInError()
        Using service As New CVServiceStandIn(0, ListFile({"GetUnits"}))
            Dim client As New ODMCVService With {.Url = service.Url & "odmcv.asmx"}
            Assert.Contains("Unknown operation: GetDataTypeCV", Assert.Throws(Of SoapException)(Function() client.GetDataTypeCV()).Message)
            Dim args As GetDataTypeCVCompletedEventArgs = Nothing
            Dim done As New ManualResetEventSlim
            AddHandler client.GetDataTypeCVCompleted, Sub(sender, e)
                                                          args = e
                                                          done.Set()
                                                      End Sub
            client.GetDataTypeCVAsync()
            Assert.True(done.Wait(20000))
            Assert.IsType(Of SoapException)(args.Error)
            Assert.Throws(Of Reflection.TargetInvocationException)(Function() args.Result)
        End Using
    End Sub

End Class
