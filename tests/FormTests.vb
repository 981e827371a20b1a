' Each test drives the updater window as the program shows it, under Mono and Xvfb.
Public Class FormTests
    ''' <summary>
    ''' xUnit creates a new instance for each test, so each test gets its own random folder under
    ''' the temp path.
    ''' </summary>
    Private ReadOnly DownloadFolder As String = Path.Combine(Path.GetTempPath(), Path.GetRandomFileName())

    ' The program's own start, which hands over the main form.
    Private Class ProgramStart
        Inherits Global.UPDATETO.My.MyApplication
        ''' <summary>
        ''' OnCreateMainForm fills MainForm the way the application framework does at start-up,
        ''' without running its message loop.
        ''' </summary>
        Public Function CreateMainForm() As frmElririoSystemsUpdate
            OnCreateMainForm()
            Return MainForm
        End Function
    End Class

    ''' <summary>
    ''' The form is shown first and vDownloadPath is set afterwards, so any path the form chose
    ''' while loading is replaced before a test clicks.
    ''' </summary>
    Private Function ShowForm() As frmElririoSystemsUpdate
        Dim form = New ProgramStart().CreateMainForm()
        form.Show()
        Directory.CreateDirectory(DownloadFolder)
        form.vDownloadPath = DownloadFolder
        Return form
    End Function

    ' Clicks the button while a timer closes every message box, and returns the boxes' texts.
    Private Function ClickClosingBoxes(form As Form, button As Button) As List(Of String)
        Dim texts As New List(Of String)
        ' The WinForms timer ticks only while messages are pumped, which the modal loop of each
        ' open message box does, so it can close boxes the click opens.
        Dim closer As New Timer With {.Interval = 200}
        AddHandler closer.Tick, Sub()
                                    ' The list is copied with ToList because closing a box changes
                                    ' Application.OpenForms during the loop.
                                    For Each box As Form In Application.OpenForms.Cast(Of Form).ToList()
                                        If box IsNot form Then
                                            ' Reflection reads the box's non-public msgbox_text
                                            ' field; any other form that is open besides the
                                            ' tested one is treated as a box.
                                            texts.Add(CStr(box.GetType().GetField("msgbox_text", Reflection.BindingFlags.Instance Or Reflection.BindingFlags.NonPublic).GetValue(box)))
                                            box.Close()
                                        End If
                                    Next
                                End Sub
        closer.Start()
        ' PerformClick runs the click handler synchronously, so it returns only after every box it
        ' opened has been closed.
        button.PerformClick()
        ' Disposing the timer stops it, so it cannot close forms after this call.
        closer.Dispose()
        Return texts
    End Function

    ''' <summary>
    ''' DoEvents lets the form's own timers tick, while the 20 ms sleep keeps the loop from
    ''' spinning.
    ''' </summary>
    Private Shared Sub Pump(milliseconds As Integer)
        Dim until As Date = Now.AddMilliseconds(milliseconds)
        Do While Now < until
            Application.DoEvents()
            Threading.Thread.Sleep(20)
        Loop
    End Sub

    <Fact>
    Public Sub StartOpensAtBottomRightWithClipboardPathAndBlinkingBanner()
        ' The clipboard is set before the form is created, because the form's path box takes its
        ' starting text from the clipboard.
        Clipboard.SetText("/srv/share")
        Using form = ShowForm()
            Assert.Equal("ELRIRIO SYSTEMS - UPDATE", form.Text)
            Assert.Equal(Screen.PrimaryScreen.WorkingArea.Width - form.Width, form.Left)
            Assert.Equal(Screen.PrimaryScreen.WorkingArea.Height - form.Height, form.Top)
            Assert.Equal("/srv/share", form.txtLocalServerPath.Text)
            Assert.Empty(form.lstStatus.Items)
            Assert.Equal(Color.Red, form.lblCloseSoftware.BackColor)
            ' Pumping for 700 ms lets the banner's timer run, so its colour must have changed from
            ' red to blue.
            Pump(700)
            Assert.Equal(Color.Blue, form.lblCloseSoftware.BackColor)
        End Using
    End Sub

    <Fact>
    Public Sub LocalUpdateCopiesProgramAndReportsTree()
        Dim server As String = Path.Combine(DownloadFolder, "server")
        ' The nested sub folder checks that the REPORTS tree is copied recursively.
        Directory.CreateDirectory(Path.Combine(server, "REPORTS", "sub"))
        File.WriteAllBytes(Path.Combine(server, "TIMEOFFICE.exe"), {1, 2, 3})
        File.WriteAllText(Path.Combine(server, "REPORTS", "a.rpt"), "a")
        File.WriteAllText(Path.Combine(server, "REPORTS", "sub", "b.rpt"), "b")
        Using form = ShowForm()
            form.txtLocalServerPath.Text = server
            Assert.Empty(ClickClosingBoxes(form, form.cmdLocalUpdate))
            ' The server's product executable arrives in the download folder under a different
            ' file name with the same bytes.
            Assert.Equal({1, 2, 3}, File.ReadAllBytes(Path.Combine(DownloadFolder, "Elririo Systems.exe")))
            Assert.Equal("a", File.ReadAllText(Path.Combine(DownloadFolder, "REPORTS", "a.rpt")))
            Assert.Equal("b", File.ReadAllText(Path.Combine(DownloadFolder, "REPORTS", "sub", "b.rpt")))
            ' Skip(6) passes over the six status lines written before the copy finishes.
            Assert.Equal({"Files Update", "------Success-----"}, form.lstStatus.Items.Cast(Of String).Skip(6))
        End Using
    End Sub

    <Fact>
    Public Sub LocalUpdateWithEmptyPathShowsTheErrorAndNoSuccess()
        Using form = ShowForm()
            form.txtLocalServerPath.Text = ""
            ' An empty path must produce exactly one message box.
            Assert.Single(ClickClosingBoxes(form, form.cmdLocalUpdate))
            Assert.DoesNotContain("------Success-----", form.lstStatus.Items.Cast(Of String))
        End Using
    End Sub

    <Fact>
    Public Sub BothButtonsRefuseWhileTheProductRuns()
        Dim product As String = Path.Combine(DownloadFolder, "TIMEOFFICE")
        Directory.CreateDirectory(DownloadFolder)
        ' Copying sleep under the product's name gives a process with that name that runs for 60
        ' seconds.
        File.Copy("/bin/sleep", product)
        Using running = Process.Start(product, "60"), form = ShowForm()
            Try
                form.txtLocalServerPath.Text = DownloadFolder
                ' Both buttons must write these same four lines and open no message box.
                Dim refusal As String() = {"Checking Server Status", "Making Connection", "Can't update software is running", "Close Software for update"}
                Assert.Empty(ClickClosingBoxes(form, form.cmdLocalUpdate))
                Assert.Equal(refusal, form.lstStatus.Items.Cast(Of String))
                ' The list is cleared so that the web button's lines are compared on their own.
                form.lstStatus.Items.Clear()
                Assert.Empty(ClickClosingBoxes(form, form.cmdDownloadFromWeb))
                Assert.Equal(refusal, form.lstStatus.Items.Cast(Of String))
                Assert.False(File.Exists(Path.Combine(DownloadFolder, "Elririo Systems.exe")))
            Finally
                ' The kill sits in Finally so the sleep process does not outlive a failing
                ' assertion.
                running.Kill()
            End Try
        End Using
    End Sub

    ' Needs the stand-in update server (stubs/start.sh) serving UPDATES_FOLDER, and http_proxy pointing at it.
    <Fact>
    Public Sub DownloadFromWebFetchesAndStartsBothPackages()
        Dim served As String = Path.Combine(Environment.GetEnvironmentVariable("UPDATES_FOLDER"), "admin", "ftpfiles", "updates")
        Using form = ShowForm()
            ' Each of the two packages ends its download with its own message box.
            Assert.Equal({"Download Complete", "Download Complete"}, ClickClosingBoxes(form, form.cmdDownloadFromWeb))
            Assert.Equal(File.ReadAllBytes(Path.Combine(served, "TIMEOFFICE.sfx.exe")), File.ReadAllBytes(Path.Combine(DownloadFolder, "TIMEOFFICE.sfx.exe")))
            Dim patch As Byte() = File.ReadAllBytes(Path.Combine(served, "Elririo Patch.sfx.exe"))
            Assert.Equal(patch, File.ReadAllBytes(Path.Combine(DownloadFolder, "Elririo%20Patch.sfx.exe")))
            Dim size As String = WebFileDownloader.FormatFileSize(patch.Length)
            ' The label keeps the last package's final progress, with its size shown as both done
            ' and total.
            Assert.Equal(size & " of " & size & " downloaded", form.lblProgressWebFiles.Text)
            Assert.Equal(2, form.lstStatus.Items.Cast(Of String).Count(Function(item) item = "------Success-----"))
            Dim log As String = Path.Combine(DownloadFolder, "started.log")
            ' The packages run as separate processes, so their log lines are polled for up to 100
            ' × 100 ms = 10 s.
            For wait = 1 To 100
                If File.Exists(log) AndAlso File.ReadAllLines(log).Length = 2 Then Exit For
                Threading.Thread.Sleep(100)
            Next
            ' The lines are sorted because the order in which the packages start is not checked.
            Assert.Equal({"Elririo%20Patch.sfx.exe", "TIMEOFFICE.sfx.exe"}, File.ReadAllLines(log).OrderBy(Function(line) line))
        End Using
    End Sub

    <Fact>
    Public Sub DownloadOfAPackageTheServerLacksShowsTheErrorAndNoSuccessForIt()
        Using form = ShowForm()
            ' No file at this path exists on the server, which answers 404, so that download
            ' fails.
            form.vURL_Patch = "http://www.updates.example/admin/ftpfiles/updates/Missing.sfx.exe"
            ' A package of that name left from an earlier update is not started in its place.
            File.Copy(Path.Combine(Environment.GetEnvironmentVariable("UPDATES_FOLDER"), "admin", "ftpfiles", "updates", "TIMEOFFICE.sfx.exe"), Path.Combine(DownloadFolder, "Missing.sfx.exe"))
            Dim boxes As List(Of String) = ClickClosingBoxes(form, form.cmdDownloadFromWeb)
            Assert.Contains(boxes, Function(text) text.StartsWith("An error has occured during download: "))
            ' Only the other package reports success.
            Assert.Equal(1, form.lstStatus.Items.Cast(Of String).Count(Function(item) item = "------Success-----"))
        End Using
    End Sub

    <Fact>
    Public Sub FormatFileSizeRules()
        Assert.Equal("1023 bytes", WebFileDownloader.FormatFileSize(1023))
        Assert.Equal("1.00 KB", WebFileDownloader.FormatFileSize(1024))
        Assert.Equal("1.50 MB", WebFileDownloader.FormatFileSize(1572864))
        ' The L suffix is needed because 2147483648 does not fit in an Integer; 2147483648 /
        ' 1073741824 = 2 gives "2.00 GB".
        Assert.Equal("2.00 GB", WebFileDownloader.FormatFileSize(2147483648L))
    End Sub
End Class
