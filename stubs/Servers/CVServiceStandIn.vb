' STAND-IN for the controlled-vocabulary (CV) SOAP web service, which can't be had here: an
' HttpListener on localhost that answers SOAP 1.1 calls of both service versions. The operation is
' the last part of the SOAPAction; its list is the element of that name in the data file
' (cvlists.xml beside this program), sent back as <OpResponse><OpResult>…</OpResult></OpResponse>
' in the namespace of the request. An operation the data file lacks gets a SOAP fault.
Imports System.IO
Imports System.Net
Imports System.Net.Sockets
Imports System.Text
Imports System.Threading
Imports System.Xml.Linq

Public Class CVServiceStandIn
    Implements IDisposable
    Private Shared ReadOnly Soap As XNamespace = "http://schemas.xmlsoap.org/soap/envelope/"
    Private ReadOnly _listener As New HttpListener
    Private ReadOnly _lists As XElement

    ''' <summary>Listens on http://localhost:port/ (a free port when port is 0).</summary>
    Public Sub New(ByVal port As Integer, ByVal dataFile As String)
        _lists = XElement.Load(dataFile)
        If port = 0 Then
            Dim probe As New TcpListener(IPAddress.Loopback, 0)
            probe.Start()
            port = CType(probe.LocalEndpoint, IPEndPoint).Port
            probe.Stop()
        End If
        Url = "http://localhost:" & port & "/"
        _listener.Prefixes.Add(Url)
        _listener.Start()
        Dim t As New Thread(AddressOf AcceptLoop) With {.IsBackground = True}
        t.Start()
    End Sub

    Public ReadOnly Property Url() As String

    Public Sub Dispose() Implements IDisposable.Dispose
        _listener.Close()
    End Sub

    Private Sub AcceptLoop()
        Try
            Do
                Dim ctx As HttpListenerContext = _listener.GetContext()
                ThreadPool.QueueUserWorkItem(Sub() Serve(ctx))
            Loop
        Catch ex As Exception
            ' The listener was closed.
        End Try
    End Sub

    Private Sub Serve(ByVal ctx As HttpListenerContext)
        Dim action As String = If(ctx.Request.Headers("SOAPAction"), "").Trim(""""c)
        Dim op As String = action.Substring(action.LastIndexOf("/"c) + 1)
        Dim request As XElement = XElement.Load(ctx.Request.InputStream).Element(Soap + "Body").Elements.First
        Dim list As XElement = _lists.Element(op)
        Dim answer As XElement
        If list Is Nothing Then
            ctx.Response.StatusCode = 500
            answer = New XElement(Soap + "Fault", New XElement("faultcode", "soap:Client"), New XElement("faultstring", "Unknown operation: " & op), New XElement("detail"))
        Else
            Dim ns As XNamespace = request.Name.Namespace
            answer = New XElement(ns + (op & "Response"), New XElement(ns + (op & "Result"), String.Concat(list.Nodes)))
        End If
        Dim body() As Byte = Encoding.UTF8.GetBytes(New XElement(Soap + "Envelope", New XAttribute(XNamespace.Xmlns + "soap", Soap), New XElement(Soap + "Body", answer)).ToString)
        ctx.Response.ContentType = "text/xml; charset=utf-8"
        ctx.Response.ContentLength64 = body.Length
        ctx.Response.OutputStream.Write(body, 0, body.Length)
        ctx.Response.Close()
    End Sub
End Class
