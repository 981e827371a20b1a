Imports System.IO
Imports System.Net

Public Class WebFileDownloader
    Public Event FileDownloadSizeObtained(ByVal iFileSize As Long)
    Public Event AmountDownloadedChanged(ByVal iNewProgress As Long)
    Public Event FileDownloadComplete()
    Public Event FileDownloadFailed(ByVal ex As Exception)

    ' Downloads URL to the file Location in chunks, reporting through the events; on failure raises FileDownloadFailed and throws the error on to the caller.
    Public Sub DownloadFileWithProgress(ByVal URL As String, ByVal Location As String)
        Try
            Using response As WebResponse = WebRequest.Create(URL).GetResponse()
                ' The size is reported before any byte is read, using the response's
                ' ContentLength, which is -1 when the response carries no length.
                RaiseEvent FileDownloadSizeObtained(response.ContentLength)
                ' FileMode.Create truncates an existing file at Location, but only once
                ' GetResponse has succeeded, so a request that fails earlier leaves that file
                ' untouched.
                Using source As Stream = response.GetResponseStream(), target As New FileStream(Location, FileMode.Create)
                    Dim buffer(8191) As Byte
                    Dim iTotal As Long = 0
                    ' A read can return fewer than 8192 bytes, which is why only iRead bytes are
                    ' written, and 0 marks the end of the stream.
                    Dim iRead As Integer = source.Read(buffer, 0, buffer.Length)
                    Do While iRead > 0
                        target.Write(buffer, 0, iRead)
                        iTotal += iRead
                        ' This is a running total: after reads of 8192 and 1000 bytes, handlers
                        ' see 8192 and then 9192.
                        RaiseEvent AmountDownloadedChanged(iTotal)
                        iRead = source.Read(buffer, 0, buffer.Length)
                    Loop
                End Using
            End Using
            ' This is raised only after both Using blocks have disposed the streams, so the file
            ' is closed when handlers run.
            RaiseEvent FileDownloadComplete()
        Catch ex As Exception
            RaiseEvent FileDownloadFailed(ex)
            Throw
        End Try
    End Sub

    ''' <summary>
    ''' The limits are 1024, 1024² and 1024³, and the division yields a Double; for example, 1572864
    ''' / 1048576 = 1.5 gives "1.50 MB".
    ''' </summary>
    Public Shared Function FormatFileSize(ByVal Size As Long) As String
        If Size < 1024 Then
            Return Size & " bytes"
        ElseIf Size < 1048576 Then
            Return (Size / 1024).ToString("0.00") & " KB"
        ElseIf Size < 1073741824 Then
            Return (Size / 1048576).ToString("0.00") & " MB"
        Else
            Return (Size / 1073741824).ToString("0.00") & " GB"
        End If
    End Function
End Class
