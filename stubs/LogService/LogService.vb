' Stand-in for the maker's log service, a support-agreement server that can't be had here. It
' listens on a loopback prefix, writes each posted log as one JSON line to its output and answers
' {"ResponseCode":n}: 1 (NoRecordOfSiteCode) for a log without a DatagroupID, else 3 (Expired).
' It never confirms an agreement; only a test's own call may set another answer.
Imports System.IO
Imports System.Net
Imports System.Threading
Imports Newtonsoft.Json.Linq

Public Class LogService
    Implements IDisposable

    Private ReadOnly listener As New HttpListener
    Private ReadOnly output As TextWriter

    ''' <summary>Set only by a test: the ResponseCode to answer instead.</summary>
    Public Property ResponseCode As Integer?
    ''' <summary>Set only by a test: an HTTP error status to answer instead.</summary>
    Public Property ErrorStatus As Integer?

    Public Sub New(ByVal prefix As String, ByVal output As TextWriter)
        Me.output = output
        listener.Prefixes.Add(prefix)
        listener.Start()
        Dim worker As New Thread(AddressOf Serve) With {.IsBackground = True}
        worker.Start()
    End Sub

    Private Sub Serve()
        Do While listener.IsListening
            Dim context As HttpListenerContext
            Try
                context = listener.GetContext()
            Catch ex As HttpListenerException
                Exit Do
            End Try
            Dim body As String = New StreamReader(context.Request.InputStream).ReadToEnd()
            Dim log As JObject = JObject.Parse(body)
            SyncLock output
                output.WriteLine(log.ToString(Newtonsoft.Json.Formatting.None))
            End SyncLock
            If ErrorStatus.HasValue Then
                context.Response.StatusCode = ErrorStatus.Value
            Else
                Dim code As Integer = If(String.IsNullOrEmpty(CStr(log("DatagroupID"))), 1, 3)
                Dim answer As Byte() = Text.Encoding.UTF8.GetBytes("{""ResponseCode"":" & If(ResponseCode, code) & "}")
                context.Response.ContentType = "application/json"
                context.Response.OutputStream.Write(answer, 0, answer.Length)
            End If
            context.Response.Close()
        Loop
    End Sub

    Public Sub Dispose() Implements IDisposable.Dispose
        listener.Close()
    End Sub

    ''' <summary>Serves on the prefix given (default http://127.0.0.1:8765/) until it is killed.</summary>
    Public Shared Sub Main(ByVal args As String())
        Dim prefix As String = If(args.Length > 0, args(0), "http://127.0.0.1:8765/")
        Dim service As New LogService(prefix, Console.Out)
        Console.WriteLine("Log service listening on " & prefix)
        Thread.Sleep(Timeout.Infinite)
    End Sub
End Class
