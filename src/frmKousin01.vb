' Runs a closing and carry-forward update over the purchase records up to an entered date, for
' suppliers in a code range with a given closing day. The text boxes collect those inputs, and F3
' then runs three passes. The first pass copies DAT to BAK and totals each billing target into
' TMP. The second updates each matching supplier's balance and lists it in TMP2. The third
' rebuilds DAT from BAK, moving settled records to NEN and per-period files. gudtShiDen, gudtTemp
' and gdblTmp are shared work buffers, and gStrucDim follows every read of gudtTemp and gDimStruc
' precedes every write of it.
Option Strict Off
Option Explicit On
Public Class frmKousin01
    ''' <summary>
    ''' The text box whose entry value is held in mstrChangeInput, so mResetGotFocus can restore it
    ''' when focus moves on.
    ''' </summary>
    Dim mctlControl As Control                'インスタンス変数
    Dim mctlInput(3) As TextBox                'インスタンス変数
    ''' <summary>
    ''' Text of the current box when it got focus; it is put back if the user leaves without
    ''' pressing Enter.
    ''' </summary>
    Dim mstrChangeInput As String             'カレントフィールドの初期入力値
    ''' <summary>
    ''' Set only by Enter in mctlInput_KeyDown, which confirms the edit; cleared on each focus
    ''' change.
    ''' </summary>
    Dim mblnChangeInput As Boolean            '入力値を変更した場合True
    ''' <summary>
    ''' Which field a code chosen in the lookup dialog goes to: 1 is the start code, 2 the end code,
    ''' 0 none.
    ''' </summary>
    Dim mintHelpScn As Integer                'ヘルプ出力基準
    Dim mblnStop As Boolean                   '中止ならばTrue()
    ''' <summary>
    ''' Date entered in txtInput2 as returned by gintDate6; stays 0 until a valid date is confirmed
    ''' with Enter, and F3 stays hidden until then.
    ''' </summary>
    Dim mintDate As Integer                   '処理日付
    ''' <summary>
    ''' Buffer for one TMP2 record, written in the second pass and read in the third and final
    ''' steps.
    ''' </summary>
    Dim udtKurikosi As utpKurikosi            '繰越テンポラリファイル

    ''' <summary>
    ''' One carry-forward entry: the supplier master record number and that supplier's tax total as
    ''' a whole number.
    ''' </summary>
    Private Structure utpKurikosi
        Dim intRec As Integer                 '得意先レコード番号
        Dim lngZei As Long                    '消費税
    End Structure

    ''' <summary>
    ''' Maps txtInput0 to txtInput3 into mctlInput so that index s in GotFocus matches the digit at
    ''' the end of each control's name.
    ''' </summary>
    Private Sub frmKousin01_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        'フォームオープン時の動作

        'コントロール配列にコントロールをセットする
        Dim i As Integer
        For i = 0 To 3
            mctlInput(i) = New System.Windows.Forms.TextBox
        Next i
        mctlInput(0) = txtInput0
        mctlInput(1) = txtInput1
        mctlInput(2) = txtInput2
        mctlInput(3) = txtInput3

        '各TextBoxにイベントプロシージャを作成する
        For i = 0 To 3
            ' All four boxes share the same focus and key handlers; the handlers tell them apart
            ' by control name.
            AddHandler mctlInput(i).GotFocus, AddressOf mctlInput_GotFocus
            AddHandler mctlInput(i).KeyDown, AddressOf mctlInput_KeyDown
        Next i
        '前回更新日を設定する
        lblKosinHi.Text = gudtSettei.strSKhi1
    End Sub

    Private Sub frmKousin01_FormClosed(ByVal sender As System.Object, ByVal e As System.Windows.Forms.FormClosedEventArgs) Handles MyBase.FormClosed
        'フォームクロース時の動作
        Dispose()
    End Sub

    ''' <summary>
    ''' Handles two cases. The first is a return from the lookup dialog with a code waiting in
    ''' gstrCode. The second is normal entry into a field, which saves its starting value and sets
    ''' the help text and buttons.
    ''' </summary>
    Private Sub mctlInput_GotFocus(ByVal sender As System.Object, ByVal e As System.EventArgs)
        'GotFocus.MSG

        'フォーカス受理イベント
        'フォーカスを受け取る毎に発生する
        If gstrCode <> "" And mintHelpScn > 0 Then
            ' A code picked in frmSTokui_h is copied into whichever range field asked for it, then
            ' the handshake state is cleared so it is used once.
            If mintHelpScn = 1 Then
                txtInput0.Text = gstrCode
            End If
            If mintHelpScn = 2 Then
                txtInput1.Text = gstrCode
            End If
            gstrCode = ""
            mintHelpScn = 0
            gintRecode = 0

            '次ノフィールドヘセット(イベント発生)
            '入力誤りの場合はHELPで返した時にしかるべきフィールドへ
            '(各コンロトールをシェアしている手法)
            Application.DoEvents()
            ' The sent Enter reaches mctlInput_KeyDown, which confirms the pasted code by setting
            ' mblnChangeInput and tabs to the next field.
            SendKeys.Send("{ENTER}")
        Else

            'カレントフィールドの初期入力値の設定とセレクト
            mResetGotFocus(sender, e)
            Dim s As Integer
            ' The index is taken from the last character of the control name, e.g. txtInput2 gives
            ' 2; F5 lookup is offered only for index 0 and 1.
            s = Val(Microsoft.VisualBasic.Right(ActiveControl.Name, 1))
            If CType(sender, TextBox).Name = "txtInput0" Then
                lblHelpMsg.Text = "仕入先開始範囲を仕入先コードで指定して下さい。"
                '仕入先名がセットされる
                mintHelpScn = 1
            End If
            If CType(sender, TextBox).Name = "txtInput1" Then
                lblHelpMsg.Text = "仕入先終了範囲を仕入先コードで指定して下さい。"
                mintHelpScn = 2
            End If
            If CType(sender, TextBox).Name = "txtInput2" Then lblHelpMsg.Text = "請求日付を入力して下さい。"
            If CType(sender, TextBox).Name = "txtInput3" Then lblHelpMsg.Text = "締日を指定して下さい。"

            'OK \ BS(参照ボタン、登録ボタン、ＢＳが選択可能であることを保証する)
            If s = 0 Or s = 1 Then
                btnF5.Visible = True   '参照
            Else
                btnF5.Visible = False
            End If
            ' Running the update needs a confirmed date, so F3 appears only once mintDate is
            ' nonzero.
            If mintDate > 0 Then
                btnF3.Visible = True   '更新実行
            Else
                btnF3.Visible = False
            End If
            mctlInput(s).SelectAll()
        End If
    End Sub

    ''' <summary>
    ''' Enter confirms and tabs, Up and Down move between fields and wrap at the ends, and Escape
    ''' blanks the field.
    ''' </summary>
    Private Sub mctlInput_KeyDown(ByVal sender As System.Object, ByVal e As System.Windows.Forms.KeyEventArgs)

        'Key Down の場合,オートタブを発生する
        If e.KeyCode = Keys.Enter Then
            Dim strName As String = Me.ActiveControl.Name
            Select Case strName
                '日付の場合、日付の書式変換と有効チェック
                Case "txtInput2"
                    ' An invalid date gives 0 and leaves the sub before mblnChangeInput is set, so
                    ' leaving the field afterwards restores its earlier text.
                    If gintDate6(txtInput2.Text) = 0 Then Exit Sub
                    txtInput2.Text = gstrDate6(gintDate6(txtInput2.Text))
                    mintDate = gintDate6(txtInput2.Text)
                Case Else
            End Select
            ' Marks the field as confirmed so mResetGotFocus keeps the new text when focus moves.
            mblnChangeInput = True
            SendKeys.Send("{tab}")
        End If

        'CURSOR UP \ 下記の制約
        'txtInput0.Textで発生した場合　上から　txtInput3へ
        'txtInput3.Textで発生した場合　下からは欠番なしなので　上から　txtInput0へ
        '＊項目の条件が替わった場合は、対応して修正の要あり
        If UCase(TypeName(Me.ActiveControl)) = "TEXTBOX" Then
            If e.KeyCode = Keys.Up Then
                If CType(sender, TextBox).Name = "txtInput0" Then
                    ' Up in the first field wraps to the last and Down in the last wraps to the
                    ' first; any other field moves by a sent Tab or Shift+Tab.
                    mctlInput(3).Focus()
                Else
                    SendKeys.Send("+{tab}")
                End If
            End If
            If e.KeyCode = Keys.Down Then
                If Me.ActiveControl.Name = "txtInput3" Then
                    mctlInput(0).Focus()
                Else
                    SendKeys.Send("{tab}")
                End If
            End If

            '入力キャンセル "ESCAPE" (テキストボックスの値を空白にする)
            If e.KeyCode = Keys.Escape Then
                ' The blank sticks only if Enter follows; otherwise mResetGotFocus restores the
                ' entry value when focus leaves.
                Me.ActiveControl.Text = ""
            End If
        End If

    End Sub

    ''' <summary>
    ''' Function keys call the button handlers directly, and F3 and F5 act only while their buttons
    ''' are visible, so GotFocus's visibility rules also govern the keys.
    ''' </summary>
    Private Sub frmKousin01_KeyDown(ByVal sender As System.Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles MyBase.KeyDown

        'F1(終了)が押された場合に発生する
        If e.KeyCode = Keys.F1 Then
            btnF1.Focus()                      'フォーカス発生
            btnF1_Click(sender, e)
        End If

        'F3(更新実行)が押された場合に発生する
        If btnF3.Visible = True Then
            If e.KeyCode = Keys.F3 Then
                btnF3.Focus()                     'フォーカス発生
                btnF3_Click(sender, e)
            End If
        End If
        'F5(参照)が押された場合に発生する
        If btnF5.Visible = True Then
            If e.KeyCode = Keys.F5 Then
                btnF5.Focus()                     'フォーカス発生
                btnF5_Click(sender, e)
            End If
        End If

    End Sub

    ''' <summary>
    ''' Stops Enter from producing a character; the KeyDown handlers act on the key instead.
    ''' </summary>
    Private Sub frmKousin01_KeyPress(ByVal sender As System.Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles MyBase.KeyPress
        '改行文字(Enter)を無効にする
        If e.KeyChar = Chr(Keys.Enter) Then e.Handled = True
    End Sub

    ''' <summary>
    ''' With the caption shown, the button only sets the stop flag rather than closing the form.
    ''' </summary>
    Private Sub btnF1_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnF1.Click
        '中止処理の場合
        If btnF1.Text = "中止(F1)" Then
            mblnStop = True
        Else
            Me.Close()
        End If
    End Sub

    Private Sub btnF5_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnF5.Click
        ' After the modal lookup, focus goes back to the requesting range field so that GotFocus
        ' picks up gstrCode.
        frmSTokui_h.ShowDialog()

        If mintHelpScn = 1 Then
            txtInput0.Focus()
        Else
            txtInput1.Focus()
        End If
    End Sub

    ''' <summary>
    ''' If the previous control was a TextBox left without Enter, its entry text is restored. The
    ''' active control then becomes the new one whose value is remembered. On the first call
    ''' mctlControl is Nothing, so nothing is restored.
    ''' </summary>
    Private Sub mResetGotFocus(ByVal sender As System.Object, ByVal e As System.EventArgs)
        If TypeOf (mctlControl) Is TextBox Then
            If mblnChangeInput = False Then
                mctlControl.Text = mstrChangeInput
            End If
        End If

        mctlControl = Me.ActiveControl
        mstrChangeInput = Me.ActiveControl.Text
        mblnChangeInput = False
    End Sub

    ''' <summary>
    ''' Locks the inputs, then runs the three file passes with a progress bar each. It then writes
    ''' tax lines to NEN, stores the closing date in the settings file and closes the form.
    ''' </summary>
    Private Sub btnF3_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnF3.Click

        Dim i As Integer, lngTmp As Integer, j As Integer
        Dim intCnt As Integer                     '繰越レコード数
        Dim dblZei As Double                      'レコード毎の消費税額
        Dim strCount As String
        Dim blnToiri As Boolean

        ' The second pass compares each supplier's closing day with this field, so the run refuses
        ' to start without it.
        If Trim(txtInput3.Text) = "" Then
            MsgBox("締日が設定されていません。", , "締日確認")
            txtInput3.Focus()
            Exit Sub
        End If

        For i = 0 To 3
            '非活性に変更
            mctlInput(i).Enabled = False
            mctlInput(i).BackColor = mctlInput(i).BackColor       '再描画
        Next i

        lblHelpMsg.Text = "処理中"
        mblnStop = False
        'AnyKey
        Application.DoEvents()
        btnF1.Visible = False
        btnF3.Visible = False
        btnF5.Visible = False
        pbrProg0.Visible = True
        pbrProg1.Visible = True
        pbrProg2.Visible = True
        pbrProg0.Value = 0
        pbrProg1.Value = 0
        pbrProg2.Value = 0

        '得意先数をカウント
        FileOpen(1, gdbSTokui, OpenMode.Random, , , Len(gudtSTokui))
        ' Record count is file length over record length, e.g. a 1200-byte file of 120-byte
        ' records gives 10.
        intCnt = LOF(1) / Len(gudtSTokui)
        FileClose()

        '繰越ワークファイル初期化
        FileOpen(2, gDbTmp001 & "TMP", OpenMode.Output)
        FileClose()

        'テンポラリファイル(TEMP.TMP)オープン
        FileOpen(2, gDbTmp001 & "TMP", OpenMode.Random, , , Len(gudtTemp))

        'テンポラリレコードすべてをクリアする(TEMPファイル)
        For i = 0 To gcintStrucTempIndex
            gdblTmp(i) = 0
        Next i

        'テンポラリ得意先レコードを使って、仕入先数だけのレコードをつくる。
        gDimStruc()
        ' Writes one zeroed TMP record per supplier, so TMP record n holds the totals for supplier
        ' master record n.
        lngTmp = 0
        Do Until lngTmp = intCnt
            lngTmp = lngTmp + 1
            FilePut(2, gudtTemp, lngTmp)
        Loop
        FileClose()

        'バックアップファイルの初期化（都度更新処理）
        FileOpen(3, gDbShiDen & "BAK", OpenMode.Output)
        FileClose()

        FileOpen(1, gDbShiDen & "DAT", OpenMode.Random, , , Len(gudtShiDen))
        FileOpen(2, gDbTmp001 & "TMP", OpenMode.Random, , , Len(gudtTemp))
        FileOpen(3, gDbShiDen & "BAK", OpenMode.Random, , , Len(gudtShiDen))
        FileOpen(5, gDbShiDen & "KEI", OpenMode.Random, , , Len(gudtDenkei))

        ' First pass: every DAT record is copied to the same position in BAK, and only records
        ' dated on or before mintDate with both intTokui and intSeikyu set are totalled.
        If LOF(1) / Len(gudtShiDen) > 0 Then
            pbrProg0.Maximum = LOF(1) / Len(gudtShiDen)   'シークバー最大値
            lngTmp = 0
            Do Until lngTmp = LOF(1) / Len(gudtShiDen)
                lngTmp = lngTmp + 1
                'シークバーセット
                pbrProg0.Value = lngTmp
                FileGet(1, gudtShiDen, lngTmp)
                'バックアップファイルへ書き込む
                FilePut(3, gudtShiDen, lngTmp)
                '締以降、かつ得意先を入力済みならば一時ファイルの「仕入額」へ加算する
                blnToiri = False
                If gudtShiDen.intTokui = 0 Or gudtShiDen.intSeikyu = 0 Then blnToiri = True
                If gudtShiDen.intHi1 > mintDate Then blnToiri = True
                If blnToiri = False Then
                    '請求先へ
                    FileGet(2, gudtTemp, gudtShiDen.intSeikyu)
                    gStrucDim()
                    ' Slot 0 flags that this billing target received at least one record, which
                    ' the second pass uses to decide whether to process it.
                    gdblTmp(0) = 1
                    If gudtShiDen.intSyo < 0 Then
                        ' Records with negative intSyo add their unit price to slot 1 as is,
                        ' without quantity or rounding.
                        gdblTmp(1) = gdblTmp(1) + gudtShiDen.dblUtanka
                    Else
                        '消費税は非課税と課税分を加算
                        If gudtShiDen.sngSuryo * gudtShiDen.dblUtanka < 0 Then
                            ' Rounds the line amount away from zero with srtHasu/10 as the offset.
                            ' For 1000.5 with srtHasu 5 this gives Fix(1001.009) = 1001, and with
                            ' srtHasu 0 it gives 1000. For -1000.5 with srtHasu 5 the result is
                            ' -1001.
                            dblZei = Fix((gudtShiDen.sngSuryo * gudtShiDen.dblUtanka - gudtSettei.srtHasu / 10) - 0.009)
                        Else
                            dblZei = Fix((gudtShiDen.sngSuryo * gudtShiDen.dblUtanka + gudtSettei.srtHasu / 10) + 0.009)
                        End If
                        '課税集計先の決定
                        If Microsoft.VisualBasic.Left(gudtShiDen.strTeki, 2) = "税込" Then
                            ' Description prefixes pick the bucket: 税込 and 消費税 go to slot 3, 立替
                            ' and 非課税 to slot 4, and anything else, blank included, to slot 2.
                            ' blnToiri marks a match here and is reset afterwards.
                            gdblTmp(3) = gdblTmp(3) + dblZei    '税抜き額
                            blnToiri = True
                        End If
                        If Microsoft.VisualBasic.Left(gudtShiDen.strTeki, 2) = "立替" Then
                            gdblTmp(4) = gdblTmp(4) + dblZei    '非課税額
                            blnToiri = True
                        End If
                        If Microsoft.VisualBasic.Left(gudtShiDen.strTeki, 3) = "非課税" Then
                            gdblTmp(4) = gdblTmp(4) + dblZei    '非課税額
                            blnToiri = True
                        End If
                        If Microsoft.VisualBasic.Left(gudtShiDen.strTeki, 3) = "消費税" Then
                            gdblTmp(3) = gdblTmp(3) + dblZei    '税抜き額
                            blnToiri = True
                        End If
                        If blnToiri = False Then
                            gdblTmp(2) = gdblTmp(2) + dblZei    '課税額
                        End If
                        blnToiri = False
                    End If
                    '消費税
                    If gudtShiDen.srtGyoNo = 99 And gudtShiDen.intDenRec > 0 Then
                        FileGet(5, gudtDenkei, gudtShiDen.intDenRec)
                        gdblTmp(5) = gdblTmp(5) + gudtDenkei.dblZei
                    End If
                    '請求先へ書き込み
                    gDimStruc()
                    ' The totals are written back to the TMP record numbered by the billing
                    ' target, so several records for one target accumulate.
                    FilePut(2, gudtTemp, gudtShiDen.intSeikyu)
                End If
            Loop
        End If

        FileClose()
        'シークバーセット
        pbrProg0.Value = pbrProg0.Maximum


        '今回繰越ファイル（TEMP.TMP2）初期化
        FileOpen(2, gDbTmp002 & "TMP", OpenMode.Output)
        FileClose()

        '得意先ファイル(支払マスタよりオープン)
        FileOpen(1, gDbTmp001 & "TMP", OpenMode.Random, , , Len(gudtTemp))
        ' Second pass: TMP and the supplier master are walked together by record number, and TMP2
        ' collects one entry per supplier that is processed.
        FileOpen(2, gDbTmp002 & "TMP", OpenMode.Random, , , Len(udtKurikosi))
        FileOpen(4, gdbSTokui, OpenMode.Random, , , Len(gudtSTokui))

        If LOF(1) / Len(gudtTemp) > 0 Then
            pbrProg1.Maximum = LOF(1) / Len(gudtTemp)   'シークバー最大値
            lngTmp = 0
            Do Until lngTmp = LOF(1) / Len(gudtTemp)
                lngTmp = lngTmp + 1

                'シークバーセット
                pbrProg1.Value = lngTmp

                FileGet(1, gudtTemp, lngTmp)
                gStrucDim()
                FileGet(4, gudtSTokui, lngTmp)
                blnToiri = False
                '仕入額合計がなく、前繰役もなければ以下の処理はなにもしない。
                If gudtSTokui.dblKin1 = 0 And gdblTmp(0) = 0 Then blnToiri = True
                '仕入先範囲以外は処理しない
                If Val(gudtSTokui.strCode) < Val(txtInput0.Text) Then blnToiri = True
                ' Range bounds are inclusive and compared numerically with Val, so a blank field
                ' counts as 0.
                If Val(gudtSTokui.strCode) > Val(txtInput1.Text) Then blnToiri = True
                '指定外の締日は処理対象としない。
                If Trim(txtInput3.Text) <> "" And Trim(txtInput3.Text) <> Trim(gudtSTokui.strSime) Then blnToiri = True
                '処理対象仕入先ならば、新しい前繰り額を繰越ワークファイルへ書き込む
                If blnToiri = False Then
                    '消費税を計上（仕入先毎に計算）
                    If gdblTmp(2) < 0 Then
                        ' Tax on the taxable total in slot 2 uses the same rounding, e.g. 10000 at
                        ' sngTax 10 with srtHasu 0 gives Fix(1000.009) = 1000. It is added to slot
                        ' 5 only when intTax is 0.
                        dblZei = Fix((gdblTmp(2) * gudtSettei.sngTax / 100 - gudtSettei.srtHasu / 10) - 0.009)
                    Else
                        dblZei = Fix((gdblTmp(2) * gudtSettei.sngTax / 100 + gudtSettei.srtHasu / 10) + 0.009)
                    End If
                    '消費税計上レコードに計上する。
                    '税込の場合は消費税を計上しない
                    If gudtSTokui.intTax = 0 Then
                        gdblTmp(5) = gdblTmp(5) + dblZei
                    Else
                        dblZei = 0
                    End If
                    '前回請求計上
                    gudtSTokui.dblKin1 = gudtSTokui.dblKin1 - gdblTmp(1) - gdblTmp(9) + gdblTmp(2) + gdblTmp(3) + gdblTmp(4) + gdblTmp(5)
                    '仕入先ワークファイルへ書き込む。
                    FilePut(4, gudtSTokui, lngTmp)
                    '繰越ファイル作成
                    udtKurikosi.intRec = lngTmp
                    ' The master record above was saved with balance = old balance - slot 1 - slot
                    ' 9 + slots 2 to 5. Here slot 5 is converted to Long for the carry entry,
                    ' which rounds to the nearest whole number.
                    udtKurikosi.lngZei = gdblTmp(5)
                    j = LOF(2) / Len(udtKurikosi) + 1
                    FilePut(2, udtKurikosi, j)
                End If
            Loop
        End If
        FileClose()

        'シークバーセット
        pbrProg1.Value = pbrProg1.Maximum

        '仕入データ処理
        FileOpen(2, gDbShiDen & "DAT", OpenMode.Output)
        FileClose()

        ' Third pass rebuilds DAT from BAK after DAT was truncated just above; each kept record is
        ' appended after the current end.
        FileOpen(1, gDbShiDen & "BAK", OpenMode.Random, , , Len(gudtShiDen))
        FileOpen(2, gDbShiDen & "DAT", OpenMode.Random, , , Len(gudtShiDen))
        FileOpen(3, gDbShiDen & "NEN", OpenMode.Random, , , Len(gudtShiDen))
        FileOpen(5, gDbShiDen & "KEI", OpenMode.Random, , , Len(gudtDenkei))
        FileOpen(6, gDbTmp002 & "TMP", OpenMode.Random, , , Len(udtKurikosi))
        If LOF(1) / Len(gudtShiDen) > 0 Then
            'シークバー最大値
            pbrProg2.Maximum = LOF(1) / Len(gudtShiDen)
            '繰越ファイルへ書き込む
            lngTmp = 0
            strCount = ""
            Do Until lngTmp = LOF(1) / Len(gudtShiDen)
                'シークバーセット ＊＊トラブル報告
                pbrProg2.Value = lngTmp
                lngTmp = lngTmp + 1
                FileGet(1, gudtShiDen, lngTmp)
                blnToiri = False
                ' Empty records skipped here are not rewritten to DAT. They remain only in BAK.
                If Trim(gudtShiDen.strTeki) = "" And gudtShiDen.sngSuryo = 0 And gudtShiDen.dblUtanka = 0 Then blnToiri = True
                If blnToiri = False Then
                    '締日を過ぎており、請求と課税計上のレコードは、繰越処理済とする。
                    ' Records with no supplier or billing target yet were not totalled, so they stay in DAT too.
                    If gudtShiDen.intHi1 > mintDate Or gudtShiDen.intTokui = 0 Or gudtShiDen.intSeikyu = 0 Then
                        '繰越ファイルへ書き込む
                        j = LOF(2) / Len(gudtShiDen) + 1
                        ' Records after the closing date or without a supplier or billing target
                        ' were not totalled, so they stay in DAT for a later run.
                        FilePut(2, gudtShiDen, j)
                    Else
                        blnToiri = False
                        i = 0
                        ' Linear search of TMP2 for the billing target; a match means that
                        ' supplier's balance was carried in the second pass.
                        Do Until i >= LOF(6) / Len(udtKurikosi)
                            i = i + 1
                            FileGet(6, udtKurikosi, i)
                            If gudtShiDen.intSeikyu = udtKurikosi.intRec Then
                                blnToiri = True
                                Exit Do
                            End If
                        Loop
                        '前回請求レコード
                        If blnToiri = False Then
                            '締日を過ぎていない。
                            j = LOF(2) / Len(gudtShiDen) + 1
                            FilePut(2, gudtShiDen, j)
                        Else
                            ' Settled records also go to a file named by characters 2 to 4 of
                            ' their date, e.g. 250315 gives 503. File 4 is reopened only when that
                            ' key changes between records.
                            If strCount <> Mid(Trim(CStr(gudtShiDen.intHi1)), 2, 3) Then
                                strCount = Mid(Trim(CStr(gudtShiDen.intHi1)), 2, 3)
                                FileClose(4)
                                FileOpen(4, gDbShiDen & strCount, OpenMode.Random, , , Len(gudtShiDen))
                            End If
                            '前ファイルへ書き込む
                            j = LOF(4) / Len(gudtShiDen) + 1
                            FilePut(4, gudtShiDen, j)
                            ' Every settled record is also appended to NEN.
                            j = LOF(3) / Len(gudtShiDen) + 1
                            FilePut(3, gudtShiDen, j)
                        End If
                    End If
                End If

            Loop
        End If

        FileClose()

        '前回請求レコード
        '請求に計上された消費税を売上として計上する。
        '仕入計上する
        gudtShiDen.intHi1 = mintDate   '計上日を締日にする
        ' The other fields of gudtShiDen keep whatever the last record read in the third pass
        ' held; the loop below overwrites the ones that identify each tax line.
        gudtShiDen.intHi2 = mintDate   '請求日を締日にする
        ' The slip date is today's date stored as a yyyyMMdd number.
        gudtShiDen.intHi3 = Format(Date.Today, "yyyyMMdd")  '伝票日付を当日にする

        '年別ファイル
        FileOpen(3, gDbShiDen & "NEN", OpenMode.Random, , , Len(gudtShiDen))
        strCount = Mid(Trim(CStr(gudtShiDen.intHi1)), 2, 3)

        '繰越ファイルオープン
        FileOpen(6, gDbTmp002 & "TMP", OpenMode.Random, , , Len(udtKurikosi))
        i = 0
        ' Each TMP2 entry with nonzero tax becomes a 消費税 line in NEN with quantity 1 and the tax
        ' as its unit price.
        Do Until i >= LOF(6) / Len(udtKurikosi)
            i = i + 1
            FileGet(6, udtKurikosi, i)
            If udtKurikosi.lngZei <> 0 Then
                gudtShiDen.intTokui = udtKurikosi.intRec
                gudtShiDen.intSeikyu = udtKurikosi.intRec
                gudtShiDen.intSyo = 0
                gudtShiDen.strTeki = "消費税"
                gudtShiDen.sngSuryo = 1
                gudtShiDen.dblUtanka = udtKurikosi.lngZei
                gudtShiDen.srtGyoNo = 0
                gudtShiDen.intDenRec = 0
                j = LOF(3) / Len(gudtShiDen) + 1
                FilePut(3, gudtShiDen, j)
            End If
        Loop
        FileClose()

        '設定ファイル書き込み（前回処理締め日付）
        gudtSettei.strSKhi1 = gstrDate6(mintDate)
        ' Settings record 1 is rewritten with the new closing date, which the next load shows as
        ' the previous update date.
        FileOpen(14, gDbSettei, OpenMode.Random, , , Len(gudtSettei))
        FilePut(14, gudtSettei, 1)
        FileClose()

        lblHelpMsg.Text = "処理終了"
        'AnyKey
        Application.DoEvents()
        ' The message box waits for the user before the form closes.
        MsgBox("正常に更新されました。", , "確認")
        Me.Close()
        Me.Dispose()

    End Sub
End Class
