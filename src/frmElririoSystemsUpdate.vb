Imports System.IO

Public Class frmElririoSystemsUpdate
    ''' <summary>
    ''' vURL and vURL_Patch are filled in Load; vDownloadPath is the startup folder, the target for
    ''' both the local copy and the web downloads.
    ''' </summary>
    Public vURL As String
    Public vURL_Patch As String
    Public vDownloadPath As String
    ''' <summary>
    ''' WithEvents lets the handlers below receive this downloader's size, progress, completion and
    ''' failure events; each download assigns a fresh instance.
    ''' </summary>
    Private WithEvents _Downloader As WebFileDownloader

    Private p() As Process

    ''' <summary>
    ''' Load sets the URLs and target folder, pre-fills the server path from clipboard text, and
    ''' places the form in the bottom-right corner of the primary screen's working area.
    ''' </summary>
    Private Sub frmElririoSystemsUpdate_Load(sender As Object, e As EventArgs) Handles MyBase.Load
        vURL = "http://www.updates.example/admin/ftpfiles/updates/TIMEOFFICE.sfx.exe"
        vURL_Patch = "http://www.updates.example/admin/ftpfiles/updates/Elririo%20Patch.sfx.exe"
        vDownloadPath = Application.StartupPath
        lstStatus.Items.Clear()
        txtLocalServerPath.Text = Clipboard.GetText
        Me.Left = Screen.PrimaryScreen.WorkingArea.Width - Me.Width
        Me.Top = Screen.PrimaryScreen.WorkingArea.Height - Me.Height
    End Sub
    ' Call the function that checks if your application is running.


    Private Function CheckIfRunning() As Boolean

        ' Returns True when at least one process with this name exists; both update buttons stop
        ' before touching any file in that case.
        p = Process.GetProcessesByName("TIMEOFFICE")
        If p.Count > 0 Then
            Return True
        Else
            Return False
        End If

    End Function


    ''' <summary>
    ''' Copies the executable under a new name into the startup folder, then the REPORTS directory
    ''' recursively, overwriting in both. Any exception skips the remaining steps and shows its
    ''' message, while status lines already added stay listed.
    ''' </summary>
    Private Sub cmdLocalUpdate_Click(sender As Object, e As EventArgs) Handles cmdLocalUpdate.Click
        Try
            If CheckIfRunning() Then
                Call AddStatus("Checking Server Status")
                Call AddStatus("Making Connection")
                Call AddStatus("Can't update software is running")
                Call AddStatus("Close Software for update")
                Exit Sub
            End If
            Call AddStatus("Checking Server Status")
            Call AddStatus("Making Connection")
            Call AddStatus("Getting Files")
            ' Paths are joined by concatenation, so a server path of "C:\srv" gives
            ' "C:\srv\TIMEOFFICE.exe"; a trailing backslash in the text box would produce a
            ' doubled separator.
            System.IO.File.Copy(txtLocalServerPath.Text & "\TIMEOFFICE.exe", vDownloadPath & "\Elririo Systems.exe", True)
            Call AddStatus("Getting Reports")
            My.Computer.FileSystem.CopyDirectory(txtLocalServerPath.Text & "\REPORTS", vDownloadPath & "\REPORTS", True)
            Call AddStatus("Reports Update")
            Call AddStatus("------Success-----")
            Call AddStatus("Files Update")
            Call AddStatus("------Success-----")
        Catch ex As Exception
            MsgBox(ex.Message, MsgBoxStyle.Critical, "")
        End Try
    End Sub

    ''' <summary>
    ''' Runs two download-and-launch sequences, main package then patch, each in its own Try so a
    ''' failure in the first still lets the patch run.
    ''' </summary>
    Private Sub cmdDownloadFromWeb_Click(sender As Object, e As EventArgs) Handles cmdDownloadFromWeb.Click
        If CheckIfRunning() Then
            Call AddStatus("Checking Server Status")
            Call AddStatus("Making Connection")
            Call AddStatus("Can't update software is running")
            Call AddStatus("Close Software for update")
            Exit Sub
        End If
        ' Tests Application.StartupPath, the same folder that Load put into vDownloadPath.
        If Not Directory.Exists(Application.StartupPath) Then
            MessageBox.Show("Not a valid directory to download to, please pick a valid directory", "Error", MessageBoxButtons.OK, MessageBoxIcon.Error)
        Else


            Try
                Call AddStatus("Checking Server Status")
                _Downloader = New WebFileDownloader
                Call AddStatus("Getting Files")

                Call AddStatus("Downloading files....")


                ' The trailing backslash is trimmed because GetFileNameFromURL adds one: "C:\App\"
                ' with ".../x.sfx.exe" becomes "C:\App\x.sfx.exe". Launching follows as soon as
                ' this call returns.
                _Downloader.DownloadFileWithProgress(vURL, vDownloadPath.TrimEnd("\") & GetFileNameFromURL(vURL))

                Call AddStatus("Download complete")

                Dim myProc As New Process()

                myProc.StartInfo.FileName = vDownloadPath & "\TIMEOFFICE.sfx.exe"
                ' Process.Start returns without waiting for the launched program to exit.
                myProc.Start()
                Call AddStatus("Files Update")
                Call AddStatus("------Success-----")
            Catch ex As Exception
                MessageBox.Show("Error: " & ex.Message)
            End Try
            Try
                Call AddStatus("Checking Server Status")
                _Downloader = New WebFileDownloader
                Call AddStatus("Getting Files")

                Call AddStatus("Downloading files....")


                _Downloader.DownloadFileWithProgress(vURL_Patch, vDownloadPath.TrimEnd("\") & GetFileNameFromURL(vURL_Patch))

                Call AddStatus("Download complete")

                Dim myProc As New Process()

                myProc.StartInfo.FileName = vDownloadPath.TrimEnd("\") & GetFileNameFromURL(vURL_Patch)
                myProc.Start()
                Call AddStatus("Files Update")
                Call AddStatus("------Success-----")
            Catch ex As Exception
                MessageBox.Show("Error: " & ex.Message)
            End Try
        End If
    End Sub


    ''' <summary>
    ''' Returns the text after the last slash, prefixed by a backslash, e.g. ".../a/b.exe" gives
    ''' "\b.exe"; percent escapes are kept as written. With no slash the result is empty, so the
    ''' target path would be the folder alone.
    ''' </summary>
    Private Function GetFileNameFromURL(URL As String) As String
        If URL.IndexOf("/"c) = -1 Then
            Return String.Empty
        Else
            Return ("\" & URL.Substring(URL.LastIndexOf("/"c) + 1))
        End If
    End Function

    ''' <summary>
    ''' Resets the bar and sets Maximum to the reported size, so later progress values map directly
    ''' onto it.
    ''' </summary>
    Private Sub _Downloader_FileDownloadSizeObtained(ByVal iFileSize As Long) Handles _Downloader.FileDownloadSizeObtained
        pBarWebFiles.Value = 0
        pBarWebFiles.Maximum = iFileSize
    End Sub

    Private Sub _Downloader_FileDownloadComplete() Handles _Downloader.FileDownloadComplete
        pBarWebFiles.Value = pBarWebFiles.Maximum
        MessageBox.Show("Download Complete")
    End Sub

    Private Sub _Downloader_FileDownloadFailed(ByVal ex As System.Exception) Handles _Downloader.FileDownloadFailed
        MessageBox.Show("An error has occured during download: " & ex.Message)
    End Sub

    Private Sub _Downloader_AmountDownloadedChanged(ByVal iNewProgress As Long) Handles _Downloader.AmountDownloadedChanged
        pBarWebFiles.Value = iNewProgress
        lblProgressWebFiles.Text = WebFileDownloader.FormatFileSize(iNewProgress) & " of " & WebFileDownloader.FormatFileSize(pBarWebFiles.Maximum) & " downloaded"
        ' DoEvents repaints the bar and label while the download is still running inside the click
        ' handler.
        Application.DoEvents()
    End Sub

    ''' <summary>
    ''' Adds the line and pumps the message loop so each status appears at once during long click
    ''' handlers.
    ''' </summary>
    Private Sub AddStatus(vitem As String)
        lstStatus.Items.Add(vitem)
        Application.DoEvents()
    End Sub

    ''' <summary>
    ''' Alternates the label between red and blue each tick; any other starting color is left
    ''' unchanged.
    ''' </summary>
    Private Sub Timer1_Tick(sender As Object, e As EventArgs) Handles Timer1.Tick
        If lblCloseSoftware.BackColor = Color.Red Then
            lblCloseSoftware.BackColor = Color.Blue
        ElseIf lblCloseSoftware.BackColor = Color.Blue Then
            lblCloseSoftware.BackColor = Color.Red
        End If
    End Sub
End Class
