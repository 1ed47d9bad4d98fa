''' <summary>
''' xUnit tests for the backup and restore screens, run through the main menu on the UI thread with
''' the Ui helper. MakeData prepares data files, including some the copy must leave out. Each test
''' then passes Ui.Screen the menu button's click and lambdas that fill in the screen, press F3 and
''' check it, and afterwards compares files and Ui.Messages. Backup writes into a new temporary
''' folder. Restore ends the program, so the parent reruns RestoreBringsBackupBackAndEnds in a child
''' process with RESTORE_FOLDER set and compares the message log the child leaves.
''' </summary>
Public Class BackupTests

    Private Shared Function NewFolder() As String
        ' A new GUID per call keeps every test folder apart.
        Dim folder = IO.Path.Combine(IO.Path.GetTempPath(), "bk" & Guid.NewGuid().ToString("N"))
        IO.Directory.CreateDirectory(folder)
        Return folder
    End Function

    ' Data files beside the program, and files the copy rule leaves out.
    Private Shared Sub MakeData()
        Ui.Fresh()
        Ui.Supplier(1, "001", "山田商店", "20", 1000)
        Ui.Slip("DAT", 1, 1, 20261201, "品物Ａ", 2, 500)
        ' These files are written after the real data and must never reach the backup.
        For Each name In {"仕入業務メモ.txt", "a.INI", "b.CHK", "ShiDen.BAK", "temp009.TMP"}
            IO.File.WriteAllText(Ui.Folder() & name, "skip")
        Next
    End Sub

    Private Shared Sub Backup(folder As String)
        Ui.OnUi(
            Sub(menu)
                Dim f As frmBackup = Nothing
                Ui.Screen(AddressOf menu.btnBackup.PerformClick,
                    Sub()
                        f = Forms.frmBackup
                        ' Spaces alone must not bring up F3; the real folder then must.
                        f.txtInput.Text = "   "
                        Assert.False(f.btnF3.Visible)
                        f.txtInput.Text = folder
                    End Sub,
                    Sub()
                        Assert.True(f.btnF3.Visible)
                        Ui.Answer(DialogResult.OK)
                        Ui.Press(f, Keys.F3)
                        ' The form may close itself after the run. If it is still open, F1 and the
                        ' input box must be usable again.
                        If Not f.IsDisposed Then
                            Assert.True(f.btnF1.Visible)
                            Assert.True(f.txtInput.Enabled)
                        End If
                    End Sub)
            End Sub)
    End Sub

    <Fact>
    Public Sub BackupCopiesNewAndChangedFiles()
        MakeData()
        Dim folder = NewFolder()
        ' Older than the source, so the backup must overwrite it.
        IO.File.WriteAllText(folder & "/STokui.dat", "old")
        IO.File.SetLastWriteTime(folder & "/STokui.dat", New Date(2020, 1, 1))
        ' Same timestamp as the source, so the backup must leave this text in place.
        IO.File.WriteAllText(folder & "/Settei.dat", "same date")
        IO.File.SetLastWriteTime(folder & "/Settei.dat", IO.File.GetLastWriteTime(Ui.Folder() & "Settei.dat"))
        Backup(folder)
        ' The first message, starting with 指定, is mapped to a fixed text, so only its presence and
        ' order are checked.
        Assert.Equal({"データのバックアップ", "正常に処理されました。"}, Ui.Messages.Select(Function(m) If(m.StartsWith("指定"), "データのバックアップ", m)))
        Assert.Equal(IO.File.ReadAllBytes(Ui.Folder() & "ShiDen.DAT"), IO.File.ReadAllBytes(folder & "/ShiDen.DAT"))
        Assert.Equal(IO.File.ReadAllBytes(Ui.Folder() & "STokui.dat"), IO.File.ReadAllBytes(folder & "/STokui.dat"))
        Assert.Equal("same date", IO.File.ReadAllText(folder & "/Settei.dat"))
        Assert.True(IO.File.Exists(folder & "/Stubs.dll"))
        For Each name In {"仕入業務メモ.txt", "a.INI", "b.CHK", "ShiDen.BAK", "temp009.TMP", "WindowsApplication1.exe"}
            Assert.False(IO.File.Exists(folder & "/" & name), name)
        Next
    End Sub

    <Fact>
    Public Sub BackupToMissingFolderGivesErrorMessage()
        MakeData()
        Backup(IO.Path.Combine(IO.Path.GetTempPath(), "missing" & Guid.NewGuid().ToString("N")))
        Assert.Equal(2, Ui.Messages.Count)
        Assert.EndsWith("同期処理を中止します。", Ui.Messages(1))
    End Sub

    ' The restore ends the program, so it runs in a child process: this test again, told the
    ' backup folder through RESTORE_FOLDER. It gives the messages the child saw.
    Private Shared Function Restore(folder As String) As String
        Dim log = Ui.Folder() & "restore.log"
        IO.File.Delete(log)
        Dim args = Environment.GetCommandLineArgs()
        ' Reruns the test host on Tests.dll for this one test. Output is read to the end so a full
        ' pipe can't stall the child, and the wait is capped at 60 seconds.
        Dim start As New ProcessStartInfo(Process.GetCurrentProcess().MainModule.FileName, """" & args(0) & """ Tests.dll -noshadow -method Tests.BackupTests.RestoreBringsBackupBackAndEnds") With {.UseShellExecute = False, .WorkingDirectory = Ui.Folder(), .RedirectStandardOutput = True}
        start.EnvironmentVariables("RESTORE_FOLDER") = folder
        Using p = Process.Start(start)
            p.StandardOutput.ReadToEnd()
            Assert.True(p.WaitForExit(60000))
        End Using
        Return IO.File.ReadAllText(log)
    End Function

    <Fact>
    Public Sub RestoreBringsBackupBackAndEnds()
        Dim child = Environment.GetEnvironmentVariable("RESTORE_FOLDER")
        ' Child branch: drives the restore, with Ui.Answer given the log path, and leaves the file
        ' checks to the parent.
        If child IsNot Nothing Then
            Ui.OnUi(
                Sub(menu)
                    Dim f As frmRestore = Nothing
                    Ui.Screen(AddressOf menu.btnRestore.PerformClick,
                        Sub()
                            f = Forms.frmRestore
                            Assert.False(f.btnF3.Visible)
                            f.txtInput.Text = child
                        End Sub,
                        Sub()
                            Ui.Answer(DialogResult.OK, Ui.Folder() & "restore.log")
                            Ui.Press(f, Keys.F3)
                        End Sub)
                End Sub)
            Return
        End If
        MakeData()
        ' A folder that isn't there restores nothing and says so; the program goes on.
        Assert.Equal("指定したフォルダにバックアップデータを復元します。" & vbLf & "サーバー側ファイル名の取得ができません。" & vbCrLf & vbCrLf & "同期処理を中止します。" & vbLf, Restore(IO.Path.Combine(IO.Path.GetTempPath(), "missing" & Guid.NewGuid().ToString("N"))))
        Dim folder = NewFolder()
        ' Both files are older than the live ones. STokui.dat must still be restored, while a.INI
        ' must stay as skip.
        IO.File.WriteAllText(folder & "/STokui.dat", "restored")
        IO.File.SetLastWriteTime(folder & "/STokui.dat", New Date(2020, 1, 1))
        IO.File.WriteAllText(folder & "/a.INI", "restored")
        IO.File.SetLastWriteTime(folder & "/a.INI", New Date(2020, 1, 1))
        ' NKubun.dat is new and must arrive; the other files must not.
        For Each name In {"NKubun.dat", "x.pdb", "y.exe.config", "z.manifest", "w.application", "仕入業務a.txt", "c.INI"}
            IO.File.WriteAllText(folder & "/" & name, name)
        Next
        Assert.Equal("指定したフォルダにバックアップデータを復元します。" & vbLf & "正常に処理されました。一旦システムを終了します。" & vbLf, Restore(folder))
        Assert.Equal("restored", IO.File.ReadAllText(Ui.Folder() & "STokui.dat"))
        Assert.Equal("NKubun.dat", IO.File.ReadAllText(Ui.Folder() & "NKubun.dat"))
        Assert.Equal("skip", IO.File.ReadAllText(Ui.Folder() & "a.INI"))
        For Each name In {"x.pdb", "y.exe.config", "z.manifest", "w.application", "仕入業務a.txt", "c.INI"}
            Assert.False(IO.File.Exists(Ui.Folder() & name), name)
        Next
    End Sub

End Class
