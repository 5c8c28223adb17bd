' Does what a COM caller of ClassKST does: Example.exe URL FILE...
Module Program
    Sub Main(ByVal args As String())
        Dim kst As New ClassKST.ComKST()
        kst.Main()
        For Each path As String In args.Skip(1)
            Console.WriteLine(kst.FileUpLoad(args(0), path))
        Next
    End Sub
End Module
