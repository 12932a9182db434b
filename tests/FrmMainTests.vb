<Assembly: CollectionBehavior(DisableTestParallelization:=True)>

''' <summary>
''' Each test opens frmMain through Start, drives its controls and then checks the files, labels,
''' settings and message captions it leaves behind; Messages and closer are shared by all tests,
''' which is why the assembly turns off parallel runs.
''' </summary>
Public Class FrmMainTests
    ''' <summary>
    ''' The save folder when rbtnPath1 is checked, and the folder txtPath falls back to once the
    ''' saved one is gone.
    ''' </summary>
    Shared ReadOnly Desktop As String = Environment.GetFolderPath(Environment.SpecialFolder.DesktopDirectory)
    ''' <summary>The captions of the message boxes, and the exceptions, that came up since the last Start.</summary>
    Shared ReadOnly Messages As New List(Of String)
    ''' <summary>
    ''' Kept across tests so Start can dispose the previous one; a Windows Forms timer ticks on the
    ''' UI thread whenever messages are pumped, including inside a modal message box.
    ''' </summary>
    Shared closer As Timer

    ''' <summary>
    ''' Builds the folder the DsDevice stub reads: camera0 and camera1 are the small test pictures
    ''' and camera2 is a large blank frame, and the names sort ordinally so indexes 0, 1 and 2 pick
    ''' them in that order.
    ''' </summary>
    Shared Sub New()
        Dim cameras As String = NewFolder()
        For camera As Integer = 0 To 1
            Picture(camera).Save(Path.Combine(cameras, "camera" & camera & ".png"))
        Next
        ' At 32 bits a pixel this frame is 2000 × 2000 × 4 = 16,000,000 bytes, the bound
        ' ShotsFreeTheirFrame measures against.
        Dim big As New Bitmap(2000, 2000)
        big.Save(Path.Combine(cameras, "camera2.png"))
        ' Must be set before any frmSelect lists devices, because GetDevicesOfCat gives none while
        ' CAMERA_DIR is unset.
        Environment.SetEnvironmentVariable("CAMERA_DIR", cameras)
        Directory.CreateDirectory(Desktop)
        ' Exceptions that reach the Windows Forms message loop land in Messages too, so
        ' Assert.Empty(Messages) also catches crashes inside event handlers.
        AddHandler Application.ThreadException, Sub(sender, e) Messages.Add(e.Exception.ToString())
    End Sub

    Shared Function NewFolder() As String
        ' The folder gets a random name, so each call gives a new empty folder under the temp
        ' path.
        Return Directory.CreateDirectory(Path.Combine(Path.GetTempPath(), Path.GetRandomFileName())).FullName
    End Function

    ''' <summary>The picture of a stand-in camera: every pixel differs, and so do the two cameras.</summary>
    Shared Function Picture(ByVal camera As Integer) As Bitmap
        Dim bmp As New Bitmap(4, 3)
        For x As Integer = 0 To 3
            For y As Integer = 0 To 2
                ' Red is x*60, green y*100 and blue camera*200; for example pixel (3, 2) of camera
                ' 1 is (180, 200, 200), and every channel stays below 256.
                bmp.SetPixel(x, y, Color.FromArgb(x * 60, y * 100, camera * 200))
            Next
        Next
        Return bmp
    End Function

    Private Shared ReadOnly Property Settings As Global.亀亀さん太郎V2.My.MySettings
        Get
            Return Global.亀亀さん太郎V2.My.MySettings.Default
        End Get
    End Property

    ''' <summary>Saves the settings as the program does when it ends, and reads them as its next start does.</summary>
    Shared Sub Restart()
        ' Save writes user.config and Reload drops the values held in memory, so the next Start
        ' reads what is on disk.
        Settings.Save()
        Settings.Reload()
    End Sub

    ''' <summary>
    ''' Opens frmMain as the program does: its Load shows frmSelect, where this camera is chosen
    ''' (below 0: the dialog is closed). Message boxes are closed and their captions kept.
    ''' </summary>
    Private Shared Function Start(ByVal camera As Integer) As frmMain
        ' Reset so that a cancelled dialog leaves camera_num below 0 rather than the previous
        ' test's camera.
        ds.camera_num = -1
        ' Setting the My.Forms instance to Nothing disposes the old dialog, so the next read
        ' creates a fresh frmSelect that gets the Shown handler below.
        Global.亀亀さん太郎V2.My.MyProject.Forms.frmSelect = Nothing
        Dim dialog As frmSelect = Global.亀亀さん太郎V2.My.MyProject.Forms.frmSelect
        AddHandler dialog.Shown, Sub()
                                     ' Selecting the row and clicking OK runs btnOK_Click just as
                                     ' a user would.
                                     If camera >= 0 Then dialog.lstCamera.SelectedIndex = camera : dialog.btnOK.PerformClick() Else dialog.Close()
                                 End Sub
        Messages.Clear()
        If closer IsNot Nothing Then closer.Dispose()
        ' Every 100 ms the forms whose type name is MessageBoxForm are closed and their captions
        ' recorded, so a modal message box cannot hang a test.
        closer = New Timer With {.Interval = 100}
        AddHandler closer.Tick, Sub()
                                    ' ToList copies the matches first, because closing a form
                                    ' changes OpenForms while it is being enumerated.
                                    For Each box As Form In Application.OpenForms.Cast(Of Form).Where(Function(f) f.GetType().Name = "MessageBoxForm").ToList()
                                        Messages.Add(box.Text)
                                        box.Close()
                                    Next
                                End Sub
        closer.Start()
        Dim form As New frmMain()
        ' Returns only after Load has run, so after a cancelled choice the form is already
        ' disposed.
        form.Show()
        Return form
    End Function

    ''' <summary>Presses 撮 and gives the one file it saved, whose name must match the pattern (by default, the time).</summary>
    Private Shared Function Shoot(ByVal form As frmMain, ByVal folder As String, ByVal ext As String, Optional ByVal name As String = "\d{6}(_\d+)?") As String
        ' The folder is listed first so the new file can be found by difference; Assert.Single
        ' fails on no new file or on more than one.
        Dim before() As String = Directory.GetFiles(folder)
        form.btnCap.PerformClick()
        Dim shot As String = Assert.Single(Directory.GetFiles(folder).Except(before))
        ' The pattern is anchored and the extension escaped; the default accepts names such as
        ' 142530.png or 142530_1.png.
        Assert.Matches("^" & name & Text.RegularExpressions.Regex.Escape(ext) & "$", Path.GetFileName(shot))
        Return shot
    End Function

    <Fact>
    Public Sub CaptureSavesTheChosenCameraUprightInEachFormat()
        Dim form As frmMain = Start(1)
        ' Index 2 saves PNG, and the loop below checks 0 as BMP, 1 as JPEG and 3 as GIF.
        form.cmbExt.SelectedIndex = 2
        form.rbtnName1.Checked = True
        form.rbtnPath1.Checked = True
        ' Only a lossless format allows a pixel-by-pixel comparison, and equal pixels also show
        ' the frame was not saved upside down from the bottom-up rows.
        Using shot As New Bitmap(Shoot(form, Desktop, ".png")), expected As Bitmap = Picture(1)
            For x As Integer = 0 To 3
                For y As Integer = 0 To 2
                    Assert.Equal(expected.GetPixel(x, y).ToArgb(), shot.GetPixel(x, y).ToArgb())
                Next
            Next
        End Using
        Assert.Matches("^saved \d\d:\d\d:\d\d$", form.lblLog.Text)

        ' JPEG and GIF may change pixels, so for these only the saved file's real format is
        ' compared.
        For Each saved In {(0, ".bmp", Imaging.ImageFormat.Bmp), (1, ".jpg", Imaging.ImageFormat.Jpeg), (3, ".gif", Imaging.ImageFormat.Gif)}
            form.cmbExt.SelectedIndex = saved.Item1
            Using shot As Image = Image.FromFile(Shoot(form, Desktop, saved.Item2))
                Assert.Equal(saved.Item3.Guid, shot.RawFormat.Guid)
            End Using
        Next
        form.Close()
        Assert.Empty(Messages)
    End Sub

    <Fact>
    Public Sub ShotsReplaceNoEarlierFile()
        Dim folder As String = NewFolder()
        Dim form As frmMain = Start(0)
        form.cmbExt.SelectedIndex = 2
        form.rbtnName1.Checked = True
        form.rbtnPath2.Checked = True
        form.txtPath.Text = folder
        ' Takes the time names for this second and the next five, so a time-named shot taken
        ' within that span finds its name already used.
        For second As Integer = 0 To 5
            File.WriteAllText(Path.Combine(folder, Format(Now.AddSeconds(second), "HHmmss") & ".png"), "earlier")
        Next
        form.btnCap.PerformClick()
        form.Close()
        Dim files() As String = Directory.GetFiles(folder)
        ' Six earlier files plus exactly one new shot means that no earlier file was overwritten.
        Assert.Equal(7, files.Length)
        Assert.Equal(6, files.Count(Function(f) File.ReadAllText(f) = "earlier"))
    End Sub

    <Fact>
    Public Sub ShotsFreeTheirFrame()
        ' Camera 2 is the large frame.
        Dim form As frmMain = Start(2)
        form.cmbExt.SelectedIndex = 2
        form.rbtnName1.Checked = True
        form.rbtnPath1.Checked = True
        ' The first shot runs before the measurement so that one-time allocations are not counted.
        form.btnCap.PerformClick()
        Dim before As Long = Memory()
        For shot As Integer = 1 To 5
            form.btnCap.PerformClick()
        Next
        Dim grown As Long = Memory() - before
        form.Close()
        ' Five shots at 16,000,000 bytes each; growth below a single frame shows the frames are
        ' not piling up.
        Assert.True(grown < 16000000, grown & " bytes more after 5 shots of 16 MB frames")
    End Sub

    Shared Function Memory() As Long
        ' Waiting for finalizers lets unreachable bitmaps be finalized before the working set is
        ' read.
        GC.Collect()
        GC.WaitForPendingFinalizers()
        Return Process.GetCurrentProcess().WorkingSet64
    End Function

    <Fact>
    Public Sub TypedNameLosesForbiddenCharactersOrFallsBackToTheTime()
        Dim form As frmMain = Start(0)
        form.cmbExt.SelectedIndex = 2
        form.rbtnName2.Checked = True
        form.rbtnPath1.Checked = True
        ' The expected name is abc, with the colon and question marks dropped.
        form.txtName.Text = "a:b?c"
        Shoot(form, Desktop, ".png", "abc")
        ' A name made only of forbidden characters falls back to the time pattern.
        form.txtName.Text = "???"
        Shoot(form, Desktop, ".png")
        form.Close()
    End Sub

    <Fact>
    Public Sub OtherFolderTakesTheShot()
        Dim folder As String = NewFolder()
        Dim form As frmMain = Start(0)
        form.cmbExt.SelectedIndex = 0
        form.rbtnPath2.Checked = True
        form.txtPath.Text = folder
        Shoot(form, folder, ".bmp")
        form.Close()
    End Sub

    <Fact>
    Public Sub ClosingReleasesTheGraph()
        Dim form As frmMain = Start(0)
        ' Load built the graph, and closing must set ds.comGraph back to Nothing and dispose the
        ' form.
        Assert.NotNull(ds.comGraph)
        form.Close()
        Assert.Null(ds.comGraph)
        Assert.True(form.IsDisposed)
    End Sub

    <Fact>
    Public Sub CancelledCameraChoiceDisposesTheFormQuietly()
        Dim form As frmMain = Start(-1)
        Assert.True(form.IsDisposed)
        Assert.Null(ds.comGraph)
        Assert.Empty(Messages)
    End Sub

    <Fact>
    Public Sub ChoicesComeBackInTheNextStart()
        Dim folder As String = NewFolder()
        Dim form As frmMain = Start(0)
        form.cmbExt.SelectedIndex = 3
        form.rbtnName2.Checked = True
        form.rbtnPath2.Checked = True
        form.txtPath.Text = folder
        form.Close()
        ' Makes the second Start read the choices from user.config rather than from memory.
        Restart()

        form = Start(0)
        Assert.Equal(3, form.cmbExt.SelectedIndex)
        Assert.True(form.rbtnName2.Checked)
        Assert.True(form.rbtnPath2.Checked)
        Assert.Equal(folder, form.txtPath.Text)
        form.Close()
        ' With the saved folder gone, the next start must fall back to the desktop.
        Directory.Delete(folder)
        Restart()

        form = Start(0)
        Assert.Equal(Desktop, form.txtPath.Text)
        form.Close()
        Assert.Empty(Messages)
    End Sub

    <Fact>
    Public Sub UnreadableSettingsStartWithBmpAndAMessage()
        Dim form As frmMain = Start(0)
        form.cmbExt.SelectedIndex = 2
        form.Close()
        Restart()
        ' The newest user.config under local app data is taken to be the one Save just wrote.
        Dim config As String = New DirectoryInfo(Environment.GetFolderPath(Environment.SpecialFolder.LocalApplicationData)) _
            .GetFiles("user.config", SearchOption.AllDirectories).OrderBy(Function(f) f.LastWriteTime).Last().FullName
        Try
            ' With this broken XML, the next start must show one message box and fall back to
            ' index 0.
            File.WriteAllText(config, "<configuration><broken")
            Settings.Reload()
            form = Start(0)
            Assert.Equal({"作者より"}, Messages)
            Assert.Equal(0, form.cmbExt.SelectedIndex)
            form.Dispose()
        Finally
            ' Deleting the broken file and reloading leaves later tests with the default settings.
            File.Delete(config)
            Settings.Reload()
        End Try
    End Sub

    ''' <summary>
    ''' Mono's shell-execute here finds xdg-open but never runs it, so the label can only say that it
    ''' failed; where it runs, the xdg-open put first on PATH gets the desktop folder.
    ''' </summary>
    <Fact>
    Public Sub SavedLabelOpensTheDesktopOrSaysItCannot()
        Dim bin As String = NewFolder(), opened As String = Path.Combine(bin, "opened")
        ' This fake xdg-open writes its first argument, the path it was asked to open, into the
        ' file named opened.
        File.WriteAllText(Path.Combine(bin, "xdg-open"), "#!/bin/sh" & vbLf & "echo ""$1"" > " & opened & vbLf)
        Process.Start(New ProcessStartInfo("chmod", "+x " & Path.Combine(bin, "xdg-open")) With {.UseShellExecute = False}).WaitForExit()
        ' Prepending the folder puts this xdg-open ahead of the system one.
        Environment.SetEnvironmentVariable("PATH", bin & ":" & Environment.GetEnvironmentVariable("PATH"))
        Dim form As frmMain = Start(0)
        ' OnClick is protected, so it is called by reflection.
        GetType(Control).GetMethod("OnClick", Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Instance).Invoke(form.lblLog, {EventArgs.Empty})
        ' Waits up to about 3 s in 100 ms steps, pumping messages so the closer timer and the
        ' label's handler can run.
        For wait As Integer = 1 To 30
            Application.DoEvents()
            If Messages.Count > 0 OrElse File.Exists(opened) Then Exit For
            Threading.Thread.Sleep(100)
        Next
        form.Close()
        If Messages.Count > 0 Then
            Assert.Equal({"作者より"}, Messages)
        Else
            ' Gives the script time to finish writing before the file is read.
            Threading.Thread.Sleep(200)
            Assert.Equal(Desktop, File.ReadAllText(opened).Trim())
        End If
    End Sub
End Class
