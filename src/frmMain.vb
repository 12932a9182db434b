' Shows a live DirectShow video preview and saves still frames from it. On load it checks that
' DirectShowLib-2005.dll sits beside the executable, restores the save options from My.Settings,
' shows frmSelect modally, and then builds and runs the graph inside videoPanel. btnCap_Click
' pauses the graph, copies the current frame through IBasicVideo, wraps it in a Bitmap and saves
' it to the chosen folder and format under a name that does not collide with an existing file.
' FormClosing writes the options back and stops and releases the graph, but only when
' previewRunning shows the graph was started. Session-end and power-mode events from the system
' stop or briefly pause the graph.
Imports System.Runtime.InteropServices
Imports DirectShowLib
Imports System.Drawing
Imports System.Drawing.Imaging
Imports Microsoft

Public Class frmMain

    ''' <summary>
    ''' Set only after the graph is running, so FormClosing skips saving settings and releasing the
    ''' graph when startup was aborted.
    ''' </summary>
    Dim previewRunning As Boolean = False


    Private Sub frmMain_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Me.Load
#Region "dll exist"
        Try
            ' The check first looks for the file and then checks that it starts with the
            ' executable "MZ" signature; either failure ends the application before any settings
            ' or DirectShow code runs.
            If Not System.IO.File.Exists(Application.StartupPath & IO.Path.DirectorySeparatorChar & "DirectShowLib-2005.dll") Then
                MessageBox.Show("DirectShowLib.dllが見つかりませんでした" & vbCrLf & "実行ファイルと同じディレクトリに配置する必要があります",
                                                                                                Me.Text,
                                                                                                MessageBoxButtons.OK,
                                                                                                MessageBoxIcon.Error
                                                                                                )
                ' Exit Sub is needed because Dispose and Application.Exit do not stop the rest of
                ' Load from running.
                Me.Dispose()
                Application.Exit()
                Exit Sub
            ElseIf Not isDLL(Application.StartupPath & IO.Path.DirectorySeparatorChar & "DirectShowLib-2005.dll") Then
                MessageBox.Show("DirectShowLib.dllが不正です",
                                                                                                Me.Text,
                                                                                                MessageBoxButtons.OK,
                                                                                                MessageBoxIcon.Error
                                                                                                )

                Me.Dispose()
                Application.Exit()
                Exit Sub
            End If
#End Region

            With My.Settings
                ' Any failure here, such as a stored index out of range for cmbExt, lands in the
                ' Catch, which only resets the format to index 0.
                cmbExt.SelectedIndex = .extend

                Select Case .filename_sel
                    Case 1
                        rbtnName1.Checked = True
                    Case 2
                        rbtnName2.Checked = True
                    Case Else
                        rbtnName1.Checked = True
                End Select

                Select Case .path_sel
                    Case 1
                        rbtnPath1.Checked = True
                    Case 2
                        rbtnPath2.Checked = True
                    Case Else
                        rbtnPath1.Checked = True
                End Select

                ' An empty or missing folder falls back to the Desktop and is written back into
                ' the setting as well as the text box.
                If .path.Length = 0 OrElse Not System.IO.Directory.Exists(.path) Then
                    .path = System.Environment.GetFolderPath(Environment.SpecialFolder.DesktopDirectory)
                End If
                txtPath.Text = .path
            End With
        Catch ex As Exception
            cmbExt.SelectedIndex = 0
            MessageBox.Show("なんかおかしかったので既定の設定で始めます", "作者より",
                                                                                            MessageBoxButtons.OK,
                                                                                            MessageBoxIcon.Error
                                                                                            )


        End Try

        AddHandler Microsoft.Win32.SystemEvents.SessionEnding, New Microsoft.Win32.SessionEndingEventHandler(AddressOf SystemEvents_SessionEnding)
        AddHandler Microsoft.Win32.SystemEvents.PowerModeChanged, New Microsoft.Win32.PowerModeChangedEventHandler(AddressOf SystemEvents_PowerModeChanged)

        frmSelect.ShowDialog()
        ' A negative ds.camera_num after the dialog ends startup without building a graph, so
        ' previewRunning stays False.
        If ds.camera_num < 0 Then Me.Dispose() : Exit Sub

        ' The order matters: the graph is built, its video window is attached to videoPanel's
        ' handle, and only then does Run start the preview.
        ds.SetupGraph()
        ds.SetupVideoWindow(Me.videoPanel.Handle)
        CType(ds.comGraph, IMediaControl).Run()

        previewRunning = True

    End Sub

    Private Sub frmMain_FormClosing(ByVal sender As System.Object, ByVal e As System.Windows.Forms.FormClosingEventArgs) Handles Me.FormClosing

        If previewRunning Then
            Try
                With My.Settings
                    .extend = cmbExt.SelectedIndex
                    Select Case True
                        Case rbtnName1.Checked
                            .filename_sel = 1
                        Case rbtnName2.Checked
                            .filename_sel = 2
                        Case Else
                            .filename_sel = 1
                    End Select

                    Select Case True
                        Case rbtnPath1.Checked
                            .path_sel = 1
                        Case rbtnPath2.Checked
                            .path_sel = 2
                        Case Else
                            .path_sel = 1
                    End Select

                    ' Mirrors the load logic, so an invalid folder is stored as the Desktop rather
                    ' than as the typed text.
                    If txtPath.Text.Length = 0 OrElse Not System.IO.Directory.Exists(txtPath.Text) Then
                        .path = System.Environment.GetFolderPath(Environment.SpecialFolder.DesktopDirectory)
                    Else
                        .path = txtPath.Text
                    End If
                End With
            Catch ex As Exception
                MessageBox.Show("なんかおかしかったですが問題はないです", "作者より",
                                                                                                MessageBoxButtons.OK,
                                                                                                MessageBoxIcon.Error
                                                                                                )
            End Try

            ' The graph is stopped before its COM reference is released.
            CType(ds.comGraph, IMediaControl).Stop()

            If Not ds.comGraph Is Nothing Then
                Marshal.ReleaseComObject(ds.comGraph)
                ds.comGraph = Nothing
            End If
        End If
    End Sub


    Private Sub frmMain_FormClosed(ByVal sender As Object, ByVal e As System.Windows.Forms.FormClosedEventArgs) Handles Me.FormClosed
        ' SystemEvents are static, so the handlers are removed here to stop the closed form from
        ' being kept alive and called.
        RemoveHandler Microsoft.Win32.SystemEvents.SessionEnding, New Microsoft.Win32.SessionEndingEventHandler(AddressOf SystemEvents_SessionEnding)
        RemoveHandler Microsoft.Win32.SystemEvents.PowerModeChanged, New Microsoft.Win32.PowerModeChangedEventHandler(AddressOf SystemEvents_PowerModeChanged)

    End Sub

    Private Sub btnCap_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnCap.Click
        Dim bmp As Bitmap = Nothing
        Dim buffer As IntPtr = IntPtr.Zero
        Try
            Dim bufferSize As Integer
            ' Pausing holds a single frame while it is read, and Finally resumes with Run whether
            ' the save works or fails.
            CType(ds.comGraph, IMediaControl).Pause()
            Dim basicVideo As IBasicVideo = CType(ds.comGraph, IBasicVideo)
            ' The first call with a null pointer only reports the size needed in bufferSize, and
            ' the second call fills the buffer of that size.
            basicVideo.GetCurrentImage(bufferSize, IntPtr.Zero)

            buffer = Marshal.AllocHGlobal(bufferSize)
            basicVideo.GetCurrentImage(bufferSize, buffer)
            Dim vWidth, vHeight As Integer
            basicVideo.get_VideoWidth(vWidth)
            basicVideo.get_VideoHeight(vHeight)

            ' GetCurrentImage returns a packed DIB: a 40-byte BITMAPINFOHEADER followed by the
            ' pixels, so scan0 is buffer + 40. The stride vWidth * 4 assumes 32 bits per pixel; for
            ' 640x480 a row is 2560 bytes. The Bitmap draws from this buffer, so the buffer must
            ' outlive the Save below; Finally frees it after the Bitmap is disposed.
            bmp = New Bitmap(vWidth, vHeight, vWidth * 4, PixelFormat.Format32bppRgb, buffer + 40)
            Select Case True
                Case IsNothing(bmp)
                    Throw New Exception("bmp Is Nothing")
            End Select

            ' DIB rows are stored bottom-up, and Rotate180FlipX amounts to a vertical flip that
            ' puts the image upright.
            bmp.RotateFlip(RotateFlipType.Rotate180FlipX)
            Dim filename As String

            Select Case True
                Case rbtnPath1.Checked
                    ' Each folder choice ends with a separator so the base name can be appended
                    ' directly; the txtPath text is not checked for existence here.
                    filename = System.Environment.GetFolderPath(Environment.SpecialFolder.DesktopDirectory) & IO.Path.DirectorySeparatorChar
                Case rbtnPath2.Checked
                    filename = Me.txtPath.Text & IO.Path.DirectorySeparatorChar
                Case Else
                    filename = System.Environment.GetFolderPath(Environment.SpecialFolder.DesktopDirectory) & IO.Path.DirectorySeparatorChar

            End Select


            Select Case True

                Case rbtnName1.Checked
                    ' Only the time of day is used, so a second shot within the same second (or at
                    ' the same time on another day) gets the same name; freeName then adds "_1",
                    ' "_2", ... A shot at 14:05:09 becomes "140509".
                    filename += Format(Now, "HHmmss")
                Case rbtnName2.Checked
                    ' A user-typed name is stripped of characters Windows forbids in file names
                    ' before use.
                    filename += replaceSpec(Me.txtName.Text)
                Case rbtnName1.Checked
                    filename += Format(Now, "HHmmss")
            End Select

            ' The combo box index selects the format, and the items must stay in the order bmp,
            ' jpg, png, gif; any other index writes no file.
            Select Case cmbExt.SelectedIndex
                Case 0
                    bmp.Save(freeName(filename, ".bmp"), System.Drawing.Imaging.ImageFormat.Bmp)
                Case 1
                    bmp.Save(freeName(filename, ".jpg"), System.Drawing.Imaging.ImageFormat.Jpeg)
                Case 2
                    bmp.Save(freeName(filename, ".png"), System.Drawing.Imaging.ImageFormat.Png)
                Case 3
                    bmp.Save(freeName(filename, ".gif"), System.Drawing.Imaging.ImageFormat.Gif)
            End Select

            lblLog.Text = "saved " & Format(Now, "HH:mm:ss")
        Catch ex As Exception
            MessageBox.Show("画像の保存に失敗しましたので残念ですがあきらめてください", "作者より",
                                                                                            MessageBoxButtons.OK,
                                                                                            MessageBoxIcon.Error
                                                                                            )
        Finally
            ' The Bitmap is disposed before the unmanaged buffer it draws from is freed.
            CType(ds.comGraph, IMediaControl).Run()

            If Not IsNothing(bmp) Then bmp.Dispose()
            If buffer <> IntPtr.Zero Then Marshal.FreeHGlobal(buffer)
        End Try

    End Sub

    Private Sub lblLog_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles lblLog.Click
        Try
            ' Opens the Desktop folder in the shell, whichever save folder is selected.
            System.Diagnostics.Process.Start(System.Environment.GetFolderPath(Environment.SpecialFolder.DesktopDirectory))
        Catch ex As Exception
            MessageBox.Show("調子が悪いせいかこの機能は使えないようです", "作者より",
                                                                                            MessageBoxButtons.OK,
                                                                                            MessageBoxIcon.Error
                                                                                            )
        End Try
    End Sub

    Private Sub btnPath2_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnPath2.Click
        Dim fbd As New FolderBrowserDialog()

        If fbd.ShowDialog() = Windows.Forms.DialogResult.OK Then
            Me.txtPath.Text = fbd.SelectedPath
        End If
    End Sub

    Private Sub SystemEvents_SessionEnding(ByVal sender As Object, ByVal e As Microsoft.Win32.SessionEndingEventArgs)
        CType(ds.comGraph, IMediaControl).Stop()
    End Sub

    Private Sub SystemEvents_PowerModeChanged(ByVal sender As Object, ByVal e As Microsoft.Win32.PowerModeChangedEventArgs)
        ' Runs on every power-mode change: it pauses, waits one second, pumps pending messages
        ' once, and then resumes the preview.
        CType(ds.comGraph, IMediaControl).Pause()

        System.Threading.Thread.Sleep(1000)
        Application.DoEvents()

        CType(ds.comGraph, IMediaControl).Run()
    End Sub

    Private Function replaceSpec(ByVal str As String) As String
        ' These nine characters are removed one by one, so "a:b?c" becomes "abc", while "??"
        ' becomes empty and falls back to a time name such as "140509".
        Dim fn() As String = {"\", "/", ":", "*", "?", """", "<", ">", "|"}
        For i As Integer = 0 To fn.Length - 1
            str = Strings.Replace(str, fn(i), "")
        Next
        ' Strings.Replace returns Nothing for an empty input, so an empty text box also reaches
        ' the time-based fallback.
        If IsNothing(str) Then
            Return Format(Now, "HHmmss")
        ElseIf str.Length > 0 Then
            Return str
        Else
            Return Format(Now, "HHmmss")
        End If

    End Function

    ''' <summary>
    ''' Gives the name with its extension, or, where that file already exists, the name with "_1",
    ''' "_2", ... before the extension, so a shot never replaces an earlier one.
    ''' </summary>
    Private Function freeName(ByVal name As String, ByVal ext As String) As String
        ' For example, with name "D:\shots\140509" and ext ".png", if that file exists the loop
        ' tries "140509_1.png", then "140509_2.png", and so on until it finds a free name.
        Dim path As String = name & ext
        Dim n As Integer = 0
        Do While System.IO.File.Exists(path)
            n += 1
            path = name & "_" & n & ext
        Loop
        Return path
    End Function

    Private Function isDLL(ByVal path As String) As Boolean
        Try
            Using sr As IO.StreamReader = New IO.StreamReader(path)
                ' Only the first two characters are compared; any read or open error is caught, so
                ' a missing or locked file also counts as not a DLL.
                If sr.Read() = Asc("M"c) AndAlso sr.Read() = Asc("Z"c) Then
                    Return True
                Else
                    Return False
                End If
            End Using
        Catch ex As Exception
            Return False
        End Try
    End Function

End Class
