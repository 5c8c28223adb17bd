' Stand-in for the web server that receives ComKST.FileUpLoad's posts, not the real one: it saves
' the multipart/form-data part named "file" and answers with its name, length and saved path.
Imports System.IO
Imports System.Net
Imports System.Text
Imports System.Text.RegularExpressions
Imports System.Threading

Public Class Server
    Private ReadOnly m_Listener As New HttpListener()
    Private m_Folder As String

    Public Sub Start(ByVal prefix As String, ByVal folder As String)
        m_Folder = folder
        Directory.CreateDirectory(folder)
        m_Listener.Prefixes.Add(prefix)
        m_Listener.Start()
        Dim m_Thread As New Thread(AddressOf Listen)
        m_Thread.IsBackground = True
        m_Thread.Start()
    End Sub

    Public Sub [Stop]()
        m_Listener.Close()
    End Sub

    Private Sub Listen()
        Try
            While True
                Receive(m_Listener.GetContext())
            End While
        Catch ex As Exception When Not m_Listener.IsListening
        End Try
    End Sub

    Private Sub Receive(ByVal context As HttpListenerContext)
        ' Latin-1 maps each byte to one char, so the body can be searched as text and written back unchanged.
        Dim latin1 As Encoding = Encoding.GetEncoding(28591)
        Dim body As New MemoryStream()
        context.Request.InputStream.CopyTo(body)
        Dim contentType As String = context.Request.ContentType
        Dim boundary As String = contentType.Substring(contentType.IndexOf("boundary=") + "boundary=".Length)
        Dim reply As String = ""
        For Each part As String In latin1.GetString(body.ToArray()).Split({"--" + boundary}, StringSplitOptions.None)
            Dim headerEnd As Integer = part.IndexOf(vbCrLf + vbCrLf)
            If headerEnd < 0 Then Continue For
            Dim header As String = Encoding.UTF8.GetString(latin1.GetBytes(part.Substring(0, headerEnd)))
            If Not header.Contains(" name=""file""") Then Continue For
            Dim fileName As String = Regex.Match(header, "filename=""([^""]*)""").Groups(1).Value
            fileName = fileName.Substring(fileName.LastIndexOfAny({"/"c, "\"c}) + 1)
            ' The part's bytes run from the blank line to the CRLF before the next boundary.
            Dim data As Byte() = latin1.GetBytes(part.Substring(headerEnd + 4, part.Length - headerEnd - 6))
            Dim savedPath As String = Path.Combine(m_Folder, fileName)
            File.WriteAllBytes(savedPath, data)
            Console.WriteLine("saved " + savedPath + " (" + data.Length.ToString() + " bytes)")
            reply = "OK " + fileName + " " + data.Length.ToString() + vbCrLf + savedPath + vbCrLf
        Next
        Dim replyBytes As Byte() = Encoding.UTF8.GetBytes(reply)
        context.Response.ContentType = "text/plain; charset=utf-8"
        context.Response.ContentLength64 = replyBytes.Length
        context.Response.OutputStream.Write(replyBytes, 0, replyBytes.Length)
        context.Response.Close()
    End Sub
End Class
