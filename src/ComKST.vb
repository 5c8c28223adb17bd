' Uploads one local file to a URL as a multipart/form-data POST and returns the first line of the
' server's reply, or "HTTP:" plus the exception text if the upload fails. The body has three
' parts: a header part built around a time-based boundary, the raw file bytes sent in 4 KB chunks,
' and a closing boundary line. All three lengths are known before sending, so the exact content
' length is set and write buffering is turned off. While the chunks are sent, a progress form
' shows elapsed time, average speed, percentage and size.
Imports System.Net
Imports System.IO
Imports System.Text
''' <summary>
''' COM registration identifies the class by ClassId, InterfaceId and EventsId.
''' </summary>
<ComClass(ComKST.ClassId, ComKST.InterfaceId, ComKST.EventsId)>
Public Class ComKST
    Public Const ClassId As String = "edc0af90-9617-42d2-bd13-4b26aa3e5ece"
    Public Const InterfaceId As String = "a4102f18-d1b2-4c42-b77d-535287d6ed5e"
    Public Const EventsId As String = "b97bd0e3-272c-45f5-9e8e-5486dd5014c9"
    <MTAThread>
    Public Sub Main()
        Application.EnableVisualStyles()
        Application.SetCompatibleTextRenderingDefault(False)
    End Sub
    Public Function FileUpLoad(ByVal m_StrUrl As String, ByVal m_StrPathFile As String) As String
        Dim m_StrResp As String = "HTTP"
        Dim m_Length As Long
        Dim m_fStream As New FileStream(m_StrPathFile, FileMode.Open, FileAccess.Read)
        ' With no backslash in the path, LastIndexOf gives -1, so Substring(0) uses the whole path
        ' as the file name.
        Dim m_index As Integer = m_StrPathFile.LastIndexOf("\")
        Dim m_strFileName = m_StrPathFile.Substring(m_index + 1)
        Dim m_Reader As New BinaryReader(m_fStream)
        ' Current ticks in hex, so separate calls are unlikely to share a boundary.
        Dim m_Boundary As String = "----------" + System.DateTime.Now.Ticks.ToString("x")
        Dim m_Endbd = System.Text.Encoding.ASCII.GetBytes(vbCrLf + "--" + m_Boundary + vbCrLf)
        Dim m_sb As New System.Text.StringBuilder()
        m_sb.Append("--")
        m_sb.Append(m_Boundary)
        m_sb.Append(vbCrLf)
        m_sb.Append("Content-Disposition: form-data; name=""")
        m_sb.Append("file")
        m_sb.Append("""; filename=""")
        m_sb.Append(m_strFileName)
        m_sb.Append("""")
        m_sb.Append(vbCrLf)
        m_sb.Append("Content-Type: ")
        m_sb.Append("application/octet-stream")
        m_sb.Append(vbCrLf)
        m_sb.Append(vbCrLf)
        Dim m_BeginBoundary As String = m_sb.ToString()
        Dim m_PreFileFormData = System.Text.Encoding.UTF8.GetBytes(m_BeginBoundary)
        Console.WriteLine(m_BeginBoundary)
        Dim m_Request As HttpWebRequest
        Try
            ' An unparseable URL closes the file and rethrows the error to the caller instead of
            ' returning an "HTTP:" string.
            m_Request = DirectCast(WebRequest.Create(New Uri(m_StrUrl)), HttpWebRequest)
        Catch
            m_fStream.Close()
            Throw
        End Try
        m_Request.Method = "POST"
        ' With buffering off, ContentLength must be set before GetRequestStream, and the bytes
        ' written must match it exactly.
        m_Request.AllowWriteStreamBuffering = False
        '默认为100秒超时
        m_Request.Timeout = 300 * 1000
        m_Request.ContentType = "multipart/form-data; boundary=" + m_Boundary
        ' Header bytes plus file bytes plus trailer bytes. For a 10,000-byte file with a 150-byte
        ' header and a 32-byte trailer, this is 10,182.
        Dim m_ContentLength As Long = m_fStream.Length + m_PreFileFormData.Length + m_Endbd.Length
        m_Length = m_fStream.Length
        m_Request.ContentLength = m_ContentLength
        '创建窗体对象
        Dim m_Form As New FormKST()
        ' The FormKST constructor already shows the form, so it is visible from here on.
        m_Form.Text = m_StrPathFile
        m_Form.textUrl.Text = m_StrUrl
        Try
            m_Form.progressBar1.Maximum = Integer.MaxValue
            m_Form.progressBar1.Minimum = 0
            m_Form.progressBar1.Value = 0
            Dim m_nReadBytes As Integer = 1024 * 4
            Dim m_Buffers = New Byte(m_nReadBytes - 1) {}
            Dim m_nTotalReadBytes As Long = 0
            Dim m_time As DateTime = DateTime.Now
            Dim m_ReadBytes As Integer = m_Reader.Read(m_Buffers, 0, m_nReadBytes)
            Dim m_RequestStream As Stream = m_Request.GetRequestStream()
            m_RequestStream.Write(m_PreFileFormData, 0, m_PreFileFormData.Length)
            While m_ReadBytes > 0
                m_RequestStream.Write(m_Buffers, 0, m_ReadBytes)
                m_nTotalReadBytes += m_ReadBytes
                ' Integer division gives a bytes-to-bar scale factor. For a 1,000,000-byte body
                ' the factor is 2147, so after the first 4096 bytes the bar value is 8,794,112.
                m_Form.progressBar1.Value = m_nTotalReadBytes * (Integer.MaxValue \ m_ContentLength)
                Dim m_elapsed As TimeSpan = DateTime.Now - m_time
                Dim m_second As Double = m_elapsed.TotalSeconds
                m_Form.lblTime.Text = "已用时：" + m_second.ToString("F2") + "秒"
                ' Speed is skipped until over a millisecond has passed, so it never divides by a
                ' near-zero time.
                If m_second > 0.001 Then
                    m_Form.lblSpeed.Text = "上传平均速度：" + ((m_nTotalReadBytes \ 1024) / m_second).ToString("0.00") + "KB/秒"
                End If
                ' Only file bytes are counted against the full body length, so this stays just
                ' under 100%.
                m_Form.lblState.Text = "已上传：" + (m_nTotalReadBytes * 100.0 / m_ContentLength).ToString("F2") + "%"
                m_Form.lblSize.Text = (m_nTotalReadBytes / 1024 / 1024).ToString("F2") + "M" + "/" + (m_Length / 1024 / 1024).ToString("F2") + "M"
                ' Lets the form repaint and respond during this otherwise blocking loop.
                Application.DoEvents()
                m_ReadBytes = m_Reader.Read(m_Buffers, 0, m_nReadBytes)
            End While
            m_RequestStream.Write(m_Endbd, 0, m_Endbd.Length)
            m_RequestStream.Close()
            Dim m_webResponse As WebResponse = m_Request.GetResponse()
            Dim m_stream As Stream = m_webResponse.GetResponseStream()
            Dim m_streamReader As New StreamReader(m_stream)
            ' Only the first line of the response is returned.
            m_StrResp = m_streamReader.ReadLine()
            m_stream.Close()
            m_streamReader.Close()
            m_webResponse.Close()
        Catch ex As System.Exception
            m_StrResp = "HTTP:" + ex.ToString()
        Finally
            m_fStream.Close()
            m_Reader.Close()
            ' Abort runs whether or not the upload succeeded.
            m_Request.Abort()
            If m_Request IsNot Nothing Then
                m_Request = Nothing
            End If
        End Try
        m_Form.Close()
        Return m_StrResp
    End Function
End Class
