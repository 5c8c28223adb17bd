' Starts the upload server stand-in: UploadServer.exe PREFIX FOLDER, until it is ended.
Module Program
    Sub Main(ByVal args As String())
        Dim server As New Server()
        server.Start(args(0), args(1))
        Console.WriteLine("listening on " + args(0) + ", saving into " + args(1))
        System.Threading.Thread.Sleep(System.Threading.Timeout.Infinite)
    End Sub
End Module
