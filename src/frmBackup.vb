''' <summary>
''' Backs up the files in the folder held in gstrMfd into a folder the user picks, copying one way
''' only. On load the source path is shown in lblMain. F5 or its button opens a folder browser that
''' fills txtInput, and any non-blank text in txtInput makes the F3 run button visible. A run lists
''' the plain files in both folders with their last-modified times. It overwrites each destination
''' file whose same-named source file has a different time, and copies source files missing from the
''' destination unless a name rule excludes them. Any error during a run jumps to one handler that
''' restores the controls.
''' </summary>
Public Class frmBackup
    Private Sub frmBackup_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load
        lblMain.Text = gstrMfd
    End Sub

    '↓処理概要　******************************************************************
    '　処理名：Ｆ３のBEEP音消し
    '*****************************************************************************
    Private Sub frmBackup_KeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles MyBase.KeyPress
        ' Only the Enter character is marked handled. Every other key press reaches the focused
        ' control as usual.
        If e.KeyChar = Chr(Keys.Enter) Then
            e.Handled = True
        End If
    End Sub

    '↓処理概要　******************************************************************
    '　処理名：フォームクローズ
    '*****************************************************************************
    Private Sub frmBackup_FormClosed(ByVal sender As Object, ByVal e As System.Windows.Forms.FormClosedEventArgs) Handles MyBase.FormClosed
        ' Disposing on close means the form cannot be shown again, so each opening needs a new
        ' instance.
        Me.Dispose()
    End Sub

    '↓処理概要　******************************************************************
    '　処理名：ｷｰ押下によるボタンｸﾘｯｸ処理
    '*****************************************************************************
    Private Sub frmBackUp_KeyDown(ByVal sender As System.Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles Me.KeyDown
        ' F1 is always routed to its button. F3 and F5 are routed only while their buttons are
        ' visible, so a run in progress or a blank path blocks them from the keyboard too.
        If e.KeyCode = Keys.F1 Then
            btnF1.Focus()
            Call btnF1_Click(sender, e)
        End If
        If btnF3.Visible = True Then
            If e.KeyCode = Keys.F3 Then
                btnF3.Focus()
                Call btnF3_Click(sender, e)
            End If
        End If
        If btnF5.Visible = True Then
            If e.KeyCode = Keys.F5 Then
                btnF5.Focus()
                Call btnF5_Click(sender, e)
            End If
        End If
    End Sub

    '↓処理概要　******************************************************************
    '　処理名：終了ｸﾘｯｸ
    '*****************************************************************************
    Private Sub btnF1_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnF1.Click
        Me.Close()
    End Sub

    '↓処理概要　******************************************************************
    '　処理名：参照ｸﾘｯｸ
    '*****************************************************************************
    Private Sub btnF5_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnF5.Click
        Dim strSelect As String
        Dim FB As New System.Windows.Forms.FolderBrowserDialog()

        ' The browser always starts at the C:\ root, not at the folder already typed in txtInput.
        FB.SelectedPath = "c:\"
        FB.ShowNewFolderButton = False
        FB.Description = "バックアップ先のフォルダを選択して下さい。"
        ' On cancel txtInput keeps its old text. Either way focusing it runs txtInput_GotFocus,
        ' which refreshes the help text and the visibility of F3.
        If FB.ShowDialog() = Windows.Forms.DialogResult.OK Then
            strSelect = FB.SelectedPath
            txtInput.Text = strSelect
        End If
        txtInput.Focus()
    End Sub

    '↓処理概要　******************************************************************
    '　処理名：実行ｸﾘｯｸ
    '*****************************************************************************
    Private Sub btnF3_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnF3.Click

        ' Failures in Dir, GetAttr, the FileSystemObject calls or FileCopy all jump to
        ' ErrorHandler. strErrMSG is reset before each phase so the message names the phase that
        ' failed.
        On Error GoTo ErrorHandler

        If MsgBox("指定したフォルダにデータをバックアップします。", MsgBoxStyle.OkCancel, "データバックアップ") = MsgBoxResult.Cancel Then
            Exit Sub
        End If

        Dim strPath, strServerName, strClientName As String
        Dim objFile, fs As Object
        Dim strf2, strf1 As String
        Dim filename1(), filename2() As String
        Dim i, ii, jj, K, KK, FLG As Integer
        Dim OverWriteFileName() As Boolean
        Dim LastUpdate1() As String
        Dim LastUpdate2() As String
        Dim blnFound, blnCheck As Boolean
        Dim strErrMSG As String
        ' F3 is only visible when this trimmed text is non-blank, so the run is not started with
        ' an empty path through the button or the key.
        Dim strInput As String = Trim(txtInput.Text)

        lblHelpMsg.Text = "処理中"
        ' Hiding the buttons keeps clicks and keys from starting a second run while DoEvents lets
        ' the form repaint.
        btnF1.Visible = False
        btnF3.Visible = False
        btnF5.Visible = False
        txtInput.Enabled = False
        txtInput.BackColor = txtInput.BackColor
        pbrProg.Visible = True
        ' Lets the label and progress bar paint before the loops below block the UI thread.
        My.Application.DoEvents()

        ' The arrays are used from index 1, and slot 0 stays empty. That way the counts i and KK
        ' are also the last valid indexes.
        ReDim filename2(0)
        ReDim LastUpdate2(0)
        ReDim OverWriteFileName(0)
        ReDim filename1(0)
        ReDim LastUpdate1(0)
        strErrMSG = "サーバー側ファイル名の取得ができません。"
        'サーバーパスからファイル名を取得する。　（filename1,LastUpdate1に取得）
        i = 0
        K = 0
        strPath = gstrMfd & "\*.*"
        ' Passing the Directory attribute makes Dir return folders as well as files, so "." and
        ' ".." and every other folder are filtered out below.
        strServerName = Dir(strPath, FileAttribute.Directory)

        Do While strServerName <> ""
            If strServerName <> "." And strServerName <> ".." Then
                If (GetAttr(gstrMfd & "\" & strServerName) And FileAttribute.Directory) <> FileAttribute.Directory Then
                    i = i + 1
                    ReDim Preserve filename1(i)
                    ReDim Preserve LastUpdate1(i)
                    filename1(i) = strServerName
                    fs = CreateObject("Scripting.FileSystemObject")
                    objFile = fs.GetFile(gstrMfd & "\" & strServerName)
                    ' The time is stored in a String array, so the later comparison is between the
                    ' text forms of the two times.
                    LastUpdate1(i) = objFile.DateLastModified
                End If
            End If
            strServerName = Dir()
        Loop

        'クライアントパスからファイル名を取得する。　（filename2,LastUpdate2,OverWriteFileNameに取得）
        strErrMSG = "クライアント側ファイル名の取得ができません。"
        KK = 0
        FLG = 0
        strPath = strInput & "\*.*"
        strClientName = Dir(strPath, FileAttribute.Directory)

        Do While strClientName <> ""
            If strClientName <> "." And strClientName <> ".." Then
                If (GetAttr(strInput & "\" & strClientName) And FileAttribute.Directory) <> FileAttribute.Directory Then
                    KK = KK + 1
                    ReDim Preserve filename2(KK)
                    ReDim Preserve LastUpdate2(KK)
                    ReDim Preserve OverWriteFileName(KK)
                    filename2(KK) = strClientName
                    OverWriteFileName(KK) = False
                    fs = CreateObject("Scripting.FileSystemObject")
                    objFile = fs.GetFile(strInput & "\" & strClientName)
                    LastUpdate2(KK) = objFile.DateLastModified
                End If
            End If
            strClientName = Dir()
        Loop

        '以降のエラーメッセージを変える。
        strErrMSG = "同期処理中にエラーが発生しました。"

        ' With no source files nothing is copied, but the success message is still shown.
        If i > 0 Then
            Me.pbrProg.Maximum = i
            For ii = 1 To i
                Me.pbrProg.Value = ii
                blnFound = False
                For jj = 1 To KK
                    If filename1(ii) = filename2(jj) Then
                        ' Any difference overwrites the destination copy, whether it is older or
                        ' newer. For example, a source at 10:00 and a destination at 11:00 still
                        ' means the source is copied over it.
                        If LastUpdate1(ii) <> LastUpdate2(jj) Then
                            '最新日付更新
                            strf1 = gstrMfd & "\" & filename1(ii)
                            strf2 = strInput & "\" & filename2(jj)
                            FileCopy(strf1, strf2)
                        End If
                        OverWriteFileName(jj) = True
                        blnFound = True
                        ' The search stops at the first matching name.
                        Exit For
                    End If
                Next jj

                ' The exclusion rules below apply only to files the destination lacks. For
                ' example, an absent "x.ini" is skipped, but an existing "x.ini" with a different
                ' time was already overwritten above.
                If blnFound = False Then
                    strf1 = gstrMfd & "\" & filename1(ii)
                    strf2 = strInput & "\" & filename1(ii)
                    blnCheck = False
                    'コピー対象外のファイル判定
                    If UCase(Microsoft.VisualBasic.Left(filename1(ii), 4)) = "仕入業務" Then
                        blnCheck = True
                    End If
                    ' Right takes the last three characters, not a dotted extension, so a name
                    ' such as "SETUPEXE" matches as well.
                    If UCase(Microsoft.VisualBasic.Right(filename1(ii), 3)) = "EXE" Then
                        blnCheck = True
                    End If
                    If UCase(Microsoft.VisualBasic.Right(filename1(ii), 3)) = "TMP" Then
                        blnCheck = True
                    End If
                    If UCase(Microsoft.VisualBasic.Right(filename1(ii), 3)) = "BAK" Then
                        blnCheck = True
                    End If
                    If UCase(Microsoft.VisualBasic.Right(filename1(ii), 3)) = "CHK" Then
                        blnCheck = True
                    End If
                    If UCase(Microsoft.VisualBasic.Right(filename1(ii), 3)) = "INI" Then
                        blnCheck = True
                    End If
                    If blnCheck = False Then
                        FileCopy(strf1, strf2)
                    End If
                End If
            Next ii
        End If

        MsgBox("正常に処理されました。", MsgBoxStyle.OkOnly, "確認")

        ' Close raises FormClosed, which already disposes the form.
        Me.Close()
        Me.Dispose()
        Exit Sub

ErrorHandler:
        ' Files copied before the error stay in the destination, because nothing is rolled back.
        MsgBox(strErrMSG & vbCrLf & vbCrLf & "同期処理を中止します。", MsgBoxStyle.OkOnly, "エラーメッセージ")
        'クローズ処理
        FileClose()
        ' btnF3 is not restored directly. Focusing txtInput runs txtInput_GotFocus, which shows it
        ' again when the path is non-blank. The progress bar stays visible.
        Me.btnF1.Visible = True
        Me.btnF5.Visible = True
        Me.txtInput.Enabled = True
        Me.txtInput.Focus()
    End Sub

    '↓処理概要　******************************************************************
    '　処理名：ファイルパスフォーカス取得
    '　説　明：バックアップ先にフォーカスがあたった時
    '*****************************************************************************
    Private Sub txtInput_GotFocus(ByVal sender As Object, ByVal e As System.EventArgs) Handles txtInput.GotFocus, txtInput.TextChanged
        'ヘルプメッセージ
        lblHelpMsg.Text = "バックアップ先フォルダを指定して下さい。"
        ' This handler also runs on TextChanged, so every edit resets the help text and shows or
        ' hides F3.
        If Trim(txtInput.Text) = "" Then
            btnF3.Visible = False
        Else
            btnF3.Visible = True
        End If
    End Sub
End Class
