Option Strict Off
Option Explicit On
Imports System.Runtime.InteropServices.Marshal

Public Class frmRestore

    ''' <summary>
    ''' Shows the folder held in gstrMfd, which is the folder the restore in btnF3_Click copies
    ''' files into.
    ''' </summary>
    Private Sub frmRestore_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Load

        lblMain.Text = gstrMfd

    End Sub

    Private Sub frmRestore_KeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles Me.KeyPress
        '[Enter]キーを押されたときに音を出なくする
        If e.KeyChar = Chr(Keys.Return) Then
            e.Handled = True
        End If

    End Sub

    ''' <summary>
    ''' F1 runs whatever the button state. F3 and F5 are acted on only while their buttons are
    ''' visible, so these keys do nothing while a restore is running (all buttons hidden) or while
    ''' F3 is hidden because no source folder is entered.
    ''' </summary>
    Private Sub frmRestore_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles Me.KeyDown

        If e.KeyCode = Keys.F1 Then
            'F1
            btnF1.Focus()
            btnF1_Click(sender, e)
        End If
        If btnF3.Visible Then
            If e.KeyCode = Keys.F3 Then
                btnF3.Focus()
                btnF3_Click(sender, e)
            End If
        End If
        If btnF5.Visible Then
            If e.KeyCode = Keys.F5 Then
                Call btnF5.Focus()
                btnF5_Click(sender, e)
            End If
        End If
    End Sub

    Private Sub frmRestore_FormClosed(ByVal sender As Object, ByVal e As System.Windows.Forms.FormClosedEventArgs) Handles Me.FormClosed
        ' The form is disposed as soon as it closes, so it cannot be shown again after closing.
        Me.Dispose()
    End Sub

    Private Sub btnF1_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles btnF1.Click
        Me.Close()
    End Sub

    Private Sub btnF5_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles btnF5.Click
        'フォルダーの参照
        Dim fBrowser As New FolderBrowserDialog
        ' Browsing starts at the drive root, and the new-folder button is hidden because the
        ' source folder must already exist.
        fBrowser.SelectedPath = "c:\"
        fBrowser.ShowNewFolderButton = False
        fBrowser.Description = "復元するデータフォルダを選択して下さい。"

        If fBrowser.ShowDialog() = DialogResult.OK Then
            ' Assigning Text raises TextChanged, which shows F3 when the chosen path is not blank.
            txtInput.Text = fBrowser.SelectedPath
        End If
        txtInput.Focus()
    End Sub

    ''' <summary>
    ''' Copies files from the folder typed in txtInput (source) into gstrMfd (destination). It lists
    ''' both folders into 1-based parallel name and date arrays, with index 0 unused, then copies
    ''' each source file that is missing from the destination or whose modified date differs.
    ''' Destination files with no source counterpart are left untouched.
    ''' </summary>
    Private Sub btnF3_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles btnF3.Click

        On Error GoTo ErrorHandler

        '復元の確認
        If MsgBox("指定したフォルダにバックアップデータを復元します。", MsgBoxStyle.OkCancel, "データ復元") = MsgBoxResult.Cancel Then
            Exit Sub
        End If

        Dim strWildPath As String
        Dim objFS As Object
        Dim objFile As Object

        Dim intHDNo As Integer
        Dim intFDNo As Integer

        Dim strPath As String       '書込先開始パス
        Dim strDir As String        '書込先ワーク
        ' Surrounding spaces are trimmed so the path matches what txtInput_GotFocus tests for
        ' blank.
        strPath = Trim(txtInput.Text)

        '作業中Msg・後片付
        lblHelpMsg.Text = "処理中"
        ' Hiding the buttons also disables F3 and F5 in frmRestore_KeyDown for the duration of the
        ' restore.
        btnF1.Visible = False
        btnF3.Visible = False
        btnF5.Visible = False
        txtInput.Enabled = False
        txtInput.BackColor = txtInput.BackColor
        pbrProg.Visible = True
        ' Lets the form repaint the status text and progress bar before the long synchronous copy
        ' begins.
        My.Application.DoEvents()

        Dim strFSDT As String   '書込先
        Dim strFSFL As String
        Dim blnKD As Boolean
        '外部FDのファイル名と更新日付を格納する配列を確保
        Dim strFDName() As String
        Dim dtFDDate() As String
        Dim blnFlag() As Boolean        '書込時にTrue
        ReDim Preserve strFDName(0)
        ReDim Preserve dtFDDate(0)
        ReDim Preserve blnFlag(0)
        'HDのファイル名と更新日付を格納する配列を確保
        Dim strHDName() As String
        Dim dtHDDate() As String
        ReDim Preserve strHDName(0)
        ReDim Preserve dtHDDate(0)


        Dim strErrMsg As String


        Dim intHD As Integer
        Dim inti As Integer
        Dim blnFind As Boolean


        ' strErrMsg is replaced before each stage, so the handler reports the stage that failed.
        strErrMsg = "サーバー側ファイル名の取得ができません。"

        intHDNo = 0                         'ファイル総数
        inti = 0                            '繰り返しカウント

        strWildPath = strPath & "\*.*"
        ' With the Directory attribute, Dir also returns subfolders. The GetAttr test below drops
        ' them, so only plain files are counted.
        strDir = Dir(strWildPath, FileAttribute.Directory)
        Do Until strDir = ""
            If strDir <> "." And strDir <> ".." Then
                If (GetAttr(strPath & "\" & strDir) And FileAttribute.Directory) <> FileAttribute.Directory Then
                    intHDNo = intHDNo + 1
                    ReDim Preserve strHDName(intHDNo)               '配列の拡張
                    ReDim Preserve dtHDDate(intHDNo)                '配列の拡張

                    strHDName(intHDNo) = strDir
                    objFS = CreateObject("Scripting.FileSystemObject")
                    objFile = objFS.GetFile(strPath & "\" & strDir)
                    ' The modified date is stored as text. Any difference between source and
                    ' destination text, whether the source is older or newer, causes a copy.
                    dtHDDate(intHDNo) = objFile.DateLastModified
                End If
            End If
            strDir = Dir()
        Loop
        '読込フォルダにファイルが無ければ（フォルダが無い時も）復元しない
        If intHDNo = 0 Then GoTo ErrorHandler

        strErrMsg = "クライアント側ファイル名の取得ができません。"

        intFDNo = 0                         'ファイル総数
        inti = 0                            '繰り返しカウント
        Dim intFil As Integer

        ' The destination is scanned the same way. An empty destination leaves intFDNo at 0, so
        ' every allowed source file is copied as new.
        strWildPath = gstrMfd & "\*.*"
        strDir = Dir(strWildPath, FileAttribute.Directory)
        Do Until strDir = ""
            If strDir <> "." And strDir <> ".." Then
                If (GetAttr(gstrMfd & "\" & strDir) And FileAttribute.Directory) <> FileAttribute.Directory Then
                    intFDNo = intFDNo + 1
                    ReDim Preserve strFDName(intFDNo)               '配列の拡張
                    ReDim Preserve dtFDDate(intFDNo)                '配列の拡張
                    ReDim Preserve blnFlag(intFDNo)

                    strFDName(intFDNo) = strDir
                    blnFlag(intFDNo) = False                'フラグクリア
                    objFS = CreateObject("Scripting.FileSystemObject")
                    objFile = objFS.GetFile(gstrMfd & "\" & strDir)
                    dtFDDate(intFDNo) = objFile.DateLastModified
                End If
            End If
            strDir = Dir()
        Loop

        strErrMsg = "同期処理中にエラーが発生しました。"

        If intHDNo > 0 Then
            ' The bar runs from 1 to the number of source files. For example, 40 files give a
            ' Maximum of 40 and one step per file.
            pbrProg.Maximum = intHDNo
            '開始時が存在しなければ、データを取り込む
            For intHD = 1 To intHDNo               '書込先で処理
                pbrProg.Value = intHD
                blnFind = False
                '不要ファイルのコピー抑止チェック（上書きするファイルも同じ）
                blnKD = False
                If UCase(Strings.Left(strHDName(intHD), 4)) = "仕入業務" Then
                    blnKD = True
                End If
                If UCase(Strings.Right(strHDName(intHD), 3)) = "EXE" Then
                    blnKD = True
                End If
                If UCase(Strings.Right(strHDName(intHD), 3)) = "TMP" Then
                    blnKD = True
                End If
                If UCase(Strings.Right(strHDName(intHD), 3)) = "BAK" Then
                    blnKD = True
                End If
                If UCase(Strings.Right(strHDName(intHD), 3)) = "CHK" Then
                    blnKD = True
                End If
                If UCase(Strings.Right(strHDName(intHD), 3)) = "INI" Then
                    blnKD = True
                End If
                If UCase(Strings.Right(strHDName(intHD), 11)) = "APPLICATION" Then
                    blnKD = True
                End If
                If UCase(Strings.Right(strHDName(intHD), 6)) = "CONFIG" Then
                    blnKD = True
                End If
                If UCase(Strings.Right(strHDName(intHD), 8)) = "MANIFEST" Then
                    blnKD = True
                End If
                If UCase(Strings.Right(strHDName(intHD), 3)) = "PDB" Then
                    blnKD = True
                End If

                For intFil = 1 To intFDNo
                    ' Names are compared with =, and the first matching destination entry ends the
                    ' search.
                    If strHDName(intHD) = strFDName(intFil) Then
                        If dtHDDate(intHD) <> dtFDDate(intFil) And blnKD = False Then
                            strFSDT = strPath & "\" & strHDName(intHD)
                            strFSFL = gstrMfd & "\" & strFDName(intFil)
                            FileCopy(strFSDT, strFSFL)
                        End If
                        ' The file counts as found even when it is skipped or unchanged, so it is
                        ' not copied again below as a new file.
                        blnFlag(intFil) = True                          '書込済マーク
                        blnFind = True                                  'ファイルが見つかった
                        Exit For
                    End If
                Next
                'ファイルが見つからなければ、新規に書込
                If blnFind = False Then
                    strFSDT = strPath & "\" & strHDName(intHD)
                    strFSFL = gstrMfd & "\" & strHDName(intHD)

                    If blnKD = False Then
                        FileCopy(strFSDT, strFSFL)
                    End If
                End If
            Next
        End If

        '正常終了処理
        MsgBox("正常に処理されました。一旦システムを終了します。", MsgBoxStyle.OkOnly, "処理終了")
        Me.Close()
        Me.Dispose()
        End
        Exit Sub
ErrorHandler:
        MsgBox(strErrMsg & vbCrLf & vbCrLf & "同期処理を中止します。", MsgBoxStyle.OkOnly, "エラーメッセージ")
        FileClose()

        '作業中止後のMsg・起動復元
        btnF1.Visible = True
        btnF5.Visible = True
        txtInput.Enabled = True
        txtInput.Focus()


    End Sub

    ''' <summary>
    ''' Handles both focus and every text change, so F3 is offered only while a non-blank source
    ''' path is entered.
    ''' </summary>
    Private Sub txtInput_GotFocus(ByVal sender As Object, ByVal e As System.EventArgs) Handles txtInput.GotFocus, txtInput.TextChanged
        lblHelpMsg.Text = "バックアップ先フォルダを指定して下さい。"
        If Trim(txtInput.Text) = "" Then
            btnF3.Visible = False
        Else
            btnF3.Visible = True
        End If
    End Sub

End Class
