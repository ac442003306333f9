Imports System.Net.Sockets
''' <summary>
''' Runs the web service's server stand-in on a free port of this machine, with a data folder of its
''' own, for the tests of one class.
''' </summary>
Public Class ServerFixture
    Implements IDisposable
    Public ReadOnly URL As String
    Public ReadOnly DataFolder As String = NewFolder("server")
    Private ReadOnly Server As Process

    Public Sub New()
        Dim Probe As New TcpListener(Net.IPAddress.Loopback, 0)
        Probe.Start()
        Dim Port As Integer = CType(Probe.LocalEndpoint, Net.IPEndPoint).Port
        Probe.Stop()
        URL = "http://127.0.0.1:" & Port & "/"
        Dim Start As New ProcessStartInfo("mono", """" & Path.Combine(AppDomain.CurrentDomain.BaseDirectory, "Email2DBWSServer.exe") & """ " & Port & " """ & DataFolder & """") With {.UseShellExecute = False, .RedirectStandardOutput = True}
        Server = Process.Start(Start)
        ' It prints one line once it listens.
        Server.StandardOutput.ReadLine()
    End Sub

    Public Sub Dispose() Implements IDisposable.Dispose
        Server.Kill()
    End Sub
End Class
