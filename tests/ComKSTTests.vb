Imports System.IO
Imports System.Net
Imports System.Net.Sockets
Imports Xunit

Public Class ComKSTTests
    ''' <summary>
    ''' Binding port 0 lets the system pick an unused loopback port; the listener is then released
    ''' so the upload server can take that port, and the URL ends with "/" because HttpListener
    ''' prefixes must.
    ''' </summary>
    Private Shared Function FreeUrl() As String
        Dim probe As New TcpListener(IPAddress.Loopback, 0)
        probe.Start()
        Dim port As Integer = CType(probe.LocalEndpoint, IPEndPoint).Port
        probe.Stop()
        Return "http://127.0.0.1:" + port.ToString() + "/"
    End Function

    <Fact>
    Public Sub FileUpLoadSendsTheFileAndReturnsTheFirstReplyLine()
        Dim folder As String = Path.Combine(Path.GetTempPath(), Path.GetRandomFileName())
        Dim source As String = Path.GetTempFileName()
        Dim data(10000 - 1) As Byte
        ' The fixed seed gives the same 10000 bytes on every run.
        Call New Random(1).NextBytes(data)
        File.WriteAllBytes(source, data)
        Dim url As String = FreeUrl()
        Dim server As New UploadServer.Server()
        server.Start(url, folder)
        Try
            Dim kst As New ComKST()
            kst.Main()
            ' The server replies "OK name 10000", a CRLF and then the saved path, so only that
            ' first line is expected back.
            Assert.Equal("OK " + Path.GetFileName(source) + " 10000", kst.FileUpLoad(url, source))
            Assert.Equal(data, File.ReadAllBytes(Path.Combine(folder, Path.GetFileName(source))))
        Finally
            server.Stop()
        End Try
    End Sub

    <Fact>
    Public Sub FileUpLoadReportsSendFailuresAndThrowsForAMissingFile()
        Dim kst As New ComKST()
        kst.Main()
        Dim source As String = Path.GetTempFileName()
        ' No listener owns the fresh port, so the send fails and comes back as text instead of an
        ' exception.
        Assert.StartsWith("HTTP:System.Net.WebException", kst.FileUpLoad(FreeUrl(), source))
        Assert.Throws(Of FileNotFoundException)(Function() kst.FileUpLoad(FreeUrl(), source + ".missing"))
    End Sub
End Class
