''' <summary>
''' Shows a running ledger for one supplier up to a chosen date in an eight-column grid. The
''' operator confirms a supplier code and a date in two text boxes with Enter. F3 then scans the
''' slip data file, copies the matching records into a temporary random-access file, and lists them
''' under a carried-forward balance, ending with a tax row. Shared focus state (mctlControl,
''' mstrChangeInput, mblnChangeInput, mintIndex) lets each text-box or button GotFocus revert text
''' that was typed but never confirmed. F1 closes the form, returns from the grid to entry, or sets
''' mblnStop to abort a listing; F5 opens a search dialog whose result is picked up when the code
''' box next gets focus.
''' </summary>
Public Class frmMonita01

    Private mctlControl As Control      'コントロールの種類を退避
    Private mctlInput(1) As TextBox     '入力エリアの種類を退避
    ''' <summary>
    ''' Index 0 or 1 of the focused text box, taken from the last character of its name; the Left
    ''' and Right arrow handling reads mctlInput at this index.
    ''' </summary>
    Private mintIndex As Integer        '入力エリアの向きを退避
    Private mstrChangeInput As String   '入力エリアの内容を退避
    ''' <summary>
    ''' Set True by any Enter in a text box; while it is False, leaving the box puts mstrChangeInput
    ''' back.
    ''' </summary>
    Private mblnChangeInput As Boolean  '入力エリアの内容が変わった時にTRUE

    '配列(input)
    '0   txtInput0   txtInput(0) '得意先コード
    '1   txtInput1   txtInput(1) '処理日付

    Private mintHelpScn As Integer          'カーソルのある項目を退避

    'End変数
    Private mblnStop As Boolean             '中止ボタンが押された時TURE
    ''' <summary>
    ''' Record number of the confirmed supplier, as returned by gintSTokui; F3 stays hidden while it
    ''' is zero.
    ''' </summary>
    Private mintTokui As Integer
    ''' <summary>
    ''' Date parsed by gintDate6; records whose intHi1 is later than this are left out of the
    ''' listing.
    ''' </summary>
    Private mintDate As Integer

    ''' <summary>
    ''' Wires the shared GotFocus and KeyDown handlers to both designer text boxes through
    ''' mctlInput, prepares the grid and fills the date box with today's date.
    ''' </summary>
    Private Sub frmMonita01_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        Dim ii As Integer
        Dim strNow As String

        '//txtInputのインスタンスを作成して初期設定
        For ii = 0 To 1
            mctlInput(ii) = New TextBox

        Next ii

        'txtInput_GotFocusのとき、対応するのtxtInputにコントロールが設定する
        mctlInput(0) = txtInput0
        mctlInput(1) = txtInput1

        'txtInputにイベントを設定
        For ii = 0 To 1
            AddHandler mctlInput(ii).GotFocus, AddressOf mctlInput_GotFocus
            AddHandler mctlInput(ii).KeyDown, AddressOf mctlInput_KeyDown
        Next ii

        'txtInputの内容が変わった時TRUEに
        mblnChangeInput = True

        ' Row 0 can be written here because the grid still has its new-row placeholder;
        ' AllowUserToAddRows is switched off only afterwards.
        grdGrid.ColumnCount = 8
        For ii = 0 To 7
            grdGrid.Item(ii, 0).Value = ""
        Next ii
        grdGrid.Item(0, 0).Selected = False

        '行の追加  ×
        grdGrid.AllowUserToAddRows = False

        mblnStop = False
        ' Today becomes an eight-digit yyyyMMdd number, gstrDate6 turns it into the box text and
        ' gintDate6 parses that text back, so mintDate already holds a date before the user
        ' touches the box.
        strNow = Format(DateTime.Today, "yyyyMMdd")
        txtInput1.Text = gstrDate6(CInt(strNow))
        mintDate = gintDate6(txtInput1.Text)

    End Sub

    Private Sub frmMonita01_KeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles MyBase.KeyPress
        'VERなしEnterで音が鳴るのを無効にする
        If e.KeyChar = Chr(Keys.Enter) Then
            e.Handled = True
        End If
    End Sub

    Private Sub frmMonita01_FormClosed(ByVal sender As Object, ByVal e As System.Windows.Forms.FormClosedEventArgs) Handles MyBase.FormClosed
        Me.Dispose()
    End Sub

    ''' <summary>
    ''' Runs mResetGotFocus first, so the box that lost focus is reverted if its text was not
    ''' confirmed, then handles either the return from the supplier search or ordinary entry.
    ''' </summary>
    Private Sub mctlInput_GotFocus(ByVal sender As System.Object, ByVal e As System.EventArgs)
        'フォーカスが移った時の処理

        Call mResetGotFocus(sender, e)

        ' mintHelpScn is set to 1 when the code box gets focus the ordinary way, so a non-empty
        ' gstrCode found at a later focus is copied into the code box.
        If gstrCode <> "" And mintHelpScn > 0 Then  '検索画面から戻った時
            If mintHelpScn = 1 Then
                txtInput0.Text = gstrCode
            End If

            ' The globals are cleared before Enter is sent, so the next GotFocus takes the
            ' ordinary branch; the sent Enter reaches mctlInput_KeyDown, which validates the
            ' copied code.
            gstrCode = ""
            mintHelpScn = 0
            gintRecode = 0
            My.Application.DoEvents()
            Call SendKeys.Send("{ENTER}")

        Else                                        '普通の時
            'ヘルプ用のメッセージを表示
            If CType(sender, TextBox).Name = "txtInput0" Then
                lblHelpMsg.Text = "表示する仕入先を仕入先コードで入力して下さい。"
                btnF5.Visible = True
                mintHelpScn = 1

            End If
            If CType(sender, TextBox).Name = "txtInput1" Then
                lblHelpMsg.Text = "日付を入力して下さい。(指定した日付までのデータを表示します｡)"
                btnF5.Visible = False
            End If

            ' Entering a box discards the previous listing and disables the grid until F3 is run
            ' again.
            grdGrid.RowCount = 0
            grdGrid.Enabled = False

            btnF1.Text = "終了(F1)"
            ' F3 is offered only when both a supplier and a date have been accepted, each value
            ' being above zero.
            If mintTokui > 0 And mintDate > 0 Then
                btnF3.Visible = True
            Else
                btnF3.Visible = False
            End If

            '2005/03/09
            Dim s As String
            s = Me.ActiveControl.Text
            Me.ActiveControl.Text = ""
            Me.ActiveControl.Text = s

        End If

    End Sub

    ''' <summary>
    ''' Enter confirms the focused box and moves to the other one only if its value is valid; the
    ''' arrow keys move between boxes; Esc clears the text.
    ''' </summary>
    Private Sub mctlInput_KeyDown(ByVal sender As System.Object, ByVal e As System.Windows.Forms.KeyEventArgs)
        'キーが押された時の処理

        If e.KeyCode = Keys.Enter Then              'Enterキーの場合
            '入力領域を変えた時のみ中身をコピー
            mblnChangeInput = True
            ' mblnChangeInput was set True before validation, so a value rejected on Enter is
            ' still kept rather than reverted when focus later moves away.
            Select Case Me.ActiveControl.Name
                Case "txtInput0"      '仕入先
                    ' gintSTokui returns 0 for an unknown code, and focus stays put. Otherwise its
                    ' result is the record number, and gudtSTokui is read right after the call to
                    ' show the stored code and name.
                    If gintSTokui(Trim(txtInput0.Text)) = 0 Then
                        Exit Sub
                    Else
                        mintTokui = gintSTokui(Trim(txtInput0.Text))
                        txtInput0.Text = Trim(gudtSTokui.strCode)
                        lblTokui.Text = Trim(gudtSTokui.strNa)
                        mblnChangeInput = True
                        mctlInput(1).Focus()
                    End If
                Case "txtInput1"       '日付
                    ' A date that gintDate6 cannot parse gives 0 and focus stays. A valid one is
                    ' rewritten in the form gstrDate6 produces, then parsed again into mintDate.
                    If gintDate6(txtInput1.Text) = 0 Then
                        Exit Sub
                    Else
                        txtInput1.Text = gstrDate6(gintDate6(txtInput1.Text))
                        mintDate = gintDate6(txtInput1.Text)
                        mblnChangeInput = True
                        mctlInput(0).Focus()
                    End If
            End Select
        End If

        'mIndexが同じで、カーソルの位置入力文字数だったら、
        If e.KeyCode = Keys.Left Then
            ' Left with the caret at position 0 and nothing selected sends Shift+Tab to step to
            ' the previous control.
            If mctlInput(mintIndex).SelectionStart = 0 And mctlInput(mintIndex).SelectionLength = 0 Then
                Call SendKeys.Send("+{tab}")
            End If
        End If

        If e.KeyCode = Keys.Right Then
            ' Right with the caret after the last character sends Tab; for example, caret 6 in a
            ' six-character text.
            If mctlInput(mintIndex).SelectionStart = Len(mctlInput(mintIndex).Text) Then
                Call SendKeys.Send("{tab}")
            End If
        End If

        ' With only two boxes, Up and Down both just switch to the other box.
        If e.KeyCode = Keys.Up Then     '↑
            If Me.ActiveControl.Name = "txtInput0" Then
                txtInput1.Focus()
                Exit Sub

            ElseIf Me.ActiveControl.Name = "txtInput1" Then
                txtInput0.Focus()
                Exit Sub

            End If
        End If

        If e.KeyCode = Keys.Down Then   '↓
            If Me.ActiveControl.Name = "txtInput0" Then
                txtInput1.Focus()
                Exit Sub

            ElseIf Me.ActiveControl.Name = "txtInput1" Then
                txtInput0.Focus()
                Exit Sub

            End If

        End If

        ' Esc only clears the text and leaves mblnChangeInput alone, so leaving the box afterwards
        ' without Enter restores the earlier text.
        If e.KeyCode = Keys.Escape Then     'Escキー
            Me.ActiveControl.Text = ""
        End If

    End Sub

    ''' <summary>
    ''' F3 and F5 act only while their buttons are visible. Focusing the button first fires its
    ''' GotFocus, so mResetGotFocus reverts any unconfirmed text-box edit before the action runs.
    ''' </summary>
    Private Sub frmMonita01_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles MyBase.KeyDown
        If e.KeyCode = Keys.F1 Then             'F1キー
            Call btnF1_Click(sender, e)
        End If

        If e.KeyCode = Keys.F3 And btnF3.Visible = True Then             'F3キー
            btnF3.Focus()
            Call btnF3_Click(sender, e)
        End If

        If e.KeyCode = Keys.F5 And btnF5.Visible = True Then             'F5キー
            btnF5.Focus()
            Call btnF5_Click(sender, e)
        End If

    End Sub

    ''' <summary>
    ''' While the progress bars show, F1 only sets mblnStop for the listing loop to notice. With the
    ''' grid disabled it closes the form. Otherwise it re-enables the boxes and returns to the code
    ''' box, whose GotFocus clears the grid.
    ''' </summary>
    Private Sub btnF1_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnF1.Click

        If pbrProg0.Visible = True Then    '１、２行目ファイルを作成する進捗バーが作成中ならば
            mblnStop = True
        Else
            If grdGrid.Enabled = False Then
                Me.Close()
            Else
                Dim ii As Integer
                For ii = 0 To 1
                    mctlInput(ii).Enabled = True
                Next ii
                txtInput0.Focus()
            End If
        End If

    End Sub

    ''' <summary>
    ''' Builds the listing in two passes. The first scans the slip data file, copies matching
    ''' records into a temporary file and totals tax. The second reads the temporary file back into
    ''' grid rows with a running balance, then a tax row is appended.
    ''' </summary>
    Private Sub btnF3_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnF3.Click
        Dim curZei As Double     '消費税
        Dim curKin As Double     '処理金額
        Dim curZan As Double     '差引金額

        Dim dblKeido As Double
        Dim dblKHaraiTmp As Double
        Dim dblSHaraiTmp As Double

        ' Cleared here so a stop requested during an earlier run does not abort this one.
        mblnStop = False

        Dim ii As Integer
        For ii = 0 To 1
            mctlInput(ii).Enabled = False
            mctlInput(ii).BackColor = mctlInput(ii).BackColor
        Next ii

        grdGrid.Enabled = True

        btnF1.Focus()
        btnF1.Text = "中止(F1)"
        btnF3.Visible = False
        btnF5.Visible = False
        lblHelpMsg.Text = "処理中・・・"
        pbrProg0.Visible = True
        pbrProg1.Visible = True

        pbrProg0.Value = 0
        pbrProg1.Value = 0
        grdGrid.Enabled = False


        ' Lets the form repaint the disabled boxes, label and progress bars before the long file
        ' work begins.
        My.Application.DoEvents()

        '売上明細データ一時ファイルのクリア
        FileOpen(1, gDbTmp001 & "Tmp", OpenMode.Output)
        ' Opening for Output and closing at once empties the temporary file; it is then reopened
        ' as random access with one gudtShiDen per record.
        FileClose()
        FileOpen(1, gDbTmp001 & "Tmp", OpenMode.Random, , , Len(gudtShiDen))

        'すべて得意先が対象

        FileOpen(2, gdbSTokui, OpenMode.Random, , , Len(gudtSTokui))
        FileOpen(4, gDbShiDen & "DAT", OpenMode.Random, , , Len(gudtShiDen))
        FileOpen(5, gDbShiDen & "KEI", OpenMode.Random, , , Len(gudtDenkei))

        ' Loads the chosen supplier's master record; its dblKin1 becomes the balance of the
        ' opening row.
        FileGet(2, gudtSTokui, mintTokui)

        'データの抽出
        Dim i As Integer
        Dim j As Integer
        Dim intTmpRec As Integer

        Dim blnAdd As Boolean

        j = 1
        grdGrid.RowCount = 1     '行の追加

        grdGrid.Item(0, j - 1).Value = "" '日付
        grdGrid.Item(1, j - 1).Value = "前回繰越金額" '品名
        grdGrid.Item(2, j - 1).Value = "" '数量
        grdGrid.Item(3, j - 1).Value = "" '単価
        grdGrid.Item(4, j - 1).Value = "" '金額
        curZan = gudtSTokui.dblKin1

        grdGrid.Item(5, j - 1).Value = Format(curZan, "###,##0") '差引金額
        grdGrid.Item(6, j - 1).Value = "" '伝票番号
        grdGrid.Item(7, j - 1).Value = "" '納入先


        ' Record count is file length divided by record size. An empty slip file skips the first
        ' pass, leaving only the opening row.
        If LOF(4) / (Len(gudtShiDen)) > 0 Then
            dblKeido = 0
            curZei = 0
            dblKHaraiTmp = 0
            dblSHaraiTmp = 0

            pbrProg0.Maximum = CInt(LOF(4) / (Len(gudtShiDen)))
            i = 0

            'データの抽出
            Do Until i = LOF(4) / (Len(gudtShiDen))
                i = i + 1
                pbrProg0.Value = i

                FileGet(4, gudtShiDen, i)
                blnAdd = False
                ' blnAdd True means the record is left out: it has no customer or billing code, a
                ' billing code other than the chosen supplier, or a date later than mintDate.
                If gudtShiDen.intTokui = 0 Or gudtShiDen.intSeikyu = 0 Then
                    blnAdd = True
                End If
                If mintTokui <> gudtShiDen.intSeikyu Then
                    blnAdd = True
                End If


                If gudtShiDen.intHi1 > mintDate Then
                    blnAdd = True
                End If

                If blnAdd = False Then

                    ' Amounts are pushed away from zero by srtHasu tenths plus 0.009 and then
                    ' truncated. For example, with srtHasu 5, 1234.5 gives Fix(1235.009) = 1235
                    ' and -1234.5 gives Fix(-1235.009) = -1235.
                    If gudtShiDen.sngSuryo * gudtShiDen.dblUtanka < 0 Then
                        curKin = Fix(gudtShiDen.sngSuryo * gudtShiDen.dblUtanka - gudtSettei.srtHasu / 10 - 0.009)
                    Else
                        curKin = Fix(gudtShiDen.sngSuryo * gudtShiDen.dblUtanka + gudtSettei.srtHasu / 10 + 0.009)
                    End If

                    '2005/04/07
                    If gudtShiDen.intSyo >= 0 Then

                        Dim blnZei As Boolean
                        blnZei = False
                        ' Lines whose description starts with one of these four prefixes stay out
                        ' of the taxable total dblSHaraiTmp; lines with negative intSyo reach
                        ' neither total.
                        If Microsoft.VisualBasic.Left(gudtShiDen.strTeki, 2) = "税込" Then
                            blnZei = True
                        End If
                        If Microsoft.VisualBasic.Left(gudtShiDen.strTeki, 2) = "立替" Then
                            blnZei = True
                        End If
                        If Microsoft.VisualBasic.Left(gudtShiDen.strTeki, 3) = "非課税" Then
                            blnZei = True
                        End If
                        If Microsoft.VisualBasic.Left(gudtShiDen.strTeki, 3) = "消費税" Then
                            blnZei = True
                        End If

                        If blnZei = False Then
                            dblSHaraiTmp = dblSHaraiTmp + curKin
                        End If

                        ' Only lines whose srtGyoNo is 99 add the tax stored in the KEI record
                        ' that intDenRec points to.
                        If gudtShiDen.srtGyoNo = 99 Then                 '随時ファイルに書き込みが行われた時
                            FileGet(5, gudtDenkei, gudtShiDen.intDenRec)
                            curZei = curZei + gudtDenkei.dblZei
                        End If

                    End If

                    ' Appends after the current last record: an empty file gives record 1, then 2,
                    ' and so on, keeping the source order.
                    intTmpRec = CInt(LOF(1) / (Len(gudtShiDen)) + 1)
                    FilePut(1, gudtShiDen, intTmpRec)

                End If

            Loop

        End If


        ' FileClose with no arguments closes every open file; the temporary file and the master
        ' are reopened for the second pass.
        FileClose()
        pbrProg0.Value = pbrProg0.Maximum
        FileOpen(1, gDbTmp001 & "Tmp", OpenMode.Random, , , Len(gudtShiDen))
        FileOpen(2, gdbSTokui, OpenMode.Random, , , Len(gudtSTokui))
        FileOpen(3, gDbShiDen & "KEI", OpenMode.Random, , , Len(gudtDenkei))

        If LOF(1) / (Len(gudtShiDen)) > 0 Then

            pbrProg1.Maximum = CInt(LOF(1) / (Len(gudtShiDen)))
            i = 0
            Do Until i = LOF(1) / (Len(gudtShiDen))
                i = i + 1

                pbrProg1.Value = i
                gudtShiDen.strTeki = ""
                FileGet(1, gudtShiDen, i)

                ' j counts grid rows including the opening row, so row j - 1 is the one just
                ' added.
                j = j + 1

                grdGrid.RowCount = grdGrid.RowCount + 1     '行の追加

                grdGrid.Item(0, j - 1).Value = gstrDate8(gudtShiDen.intHi1)
                grdGrid.Item(1, j - 1).Value = Trim(gudtShiDen.strTeki)
                ' Negative intSyo rows are labelled as payments: dblUtanka is shown as the amount
                ' and subtracted from the balance.
                If gudtShiDen.intSyo < 0 Then
                    grdGrid.Item(2, j - 1).Value = ""
                    grdGrid.Item(3, j - 1).Value = "支払"
                    ' The ###,### format prints nothing for zero, while the balance column uses
                    ' ###,##0 so it always shows a digit.
                    grdGrid.Item(4, j - 1).Value = Format(gudtShiDen.dblUtanka, "###,###")
                    curZan = curZan - gudtShiDen.dblUtanka
                    grdGrid.Item(5, j - 1).Value = Format(curZan, "###,##0")

                Else
                    ' Whole quantities print without decimals and others keep one; for example,
                    ' 2.5 shows as 2.5 and 1234.56 as 1,234.6.
                    If gudtShiDen.sngSuryo = Fix(gudtShiDen.sngSuryo) Then
                        grdGrid.Item(2, j - 1).Value = Format(gudtShiDen.sngSuryo, "###,###")
                    Else
                        grdGrid.Item(2, j - 1).Value = Format(gudtShiDen.sngSuryo, "###,##0.0")
                    End If

                    If gudtShiDen.dblUtanka = Fix(gudtShiDen.dblUtanka) Then
                        grdGrid.Item(3, j - 1).Value = Format(gudtShiDen.dblUtanka, "###,###")
                    Else
                        grdGrid.Item(3, j - 1).Value = Format(gudtShiDen.dblUtanka, "###,##0.0")
                    End If

                    ' Same rounding as in the first pass, so each line's amount matches what went
                    ' into the taxable total.
                    If gudtShiDen.sngSuryo * gudtShiDen.dblUtanka < 0 Then
                        curKin = Fix(gudtShiDen.sngSuryo * gudtShiDen.dblUtanka - gudtSettei.srtHasu / 10 - 0.009)
                    Else
                        curKin = Fix(gudtShiDen.sngSuryo * gudtShiDen.dblUtanka + gudtSettei.srtHasu / 10 + 0.009)
                    End If

                    grdGrid.Item(4, j - 1).Value = Format(curKin, "###,###")
                    curZan = curZan + curKin
                    grdGrid.Item(5, j - 1).Value = Format(curZan, "###,##0")
                    grdGrid.Item(6, j - 1).Value = gudtShiDen.intDenRec
                    ' The delivery column stays empty when the customer equals the billing
                    ' supplier; otherwise the name comes from that customer's master record.
                    If gudtShiDen.intTokui = gudtShiDen.intSeikyu Then
                        gudtSTokuiTmp.strNa = ""
                    Else
                        gudtSTokuiTmp.strNa = ""
                        FileGet(2, gudtSTokuiTmp, gudtShiDen.intTokui)

                    End If
                    grdGrid.Item(7, j - 1).Value = Trim(gudtSTokuiTmp.strNa)

                End If

                My.Application.DoEvents()  '2005/04/20
                ' Only this second loop checks the stop flag. On stop, the rows built so far stay
                ' visible and no tax row is added.
                If mblnStop = True Then
                    FileClose()
                    pbrProg0.Visible = False
                    pbrProg1.Visible = False

                    If j > 0 Then
                        grdGrid.Enabled = True
                        lblHelpMsg.Text = "確定更新前仕入台帳を表示しました。"
                        grdGrid.Focus()
                    Else
                        grdGrid.Enabled = False
                        For i = 0 To 1
                            mctlInput(i).Enabled = True
                        Next i
                        txtInput0.Focus()
                    End If

                    'タイトル用の配列を開放
                    ReDim gdblHikaku(0)
                    ReDim gdblTemp(0)
                    ReDim gintJuni(0)
                    ReDim gintJunban(0)

                    Return
                End If

            Loop

            ' Tax on the taxable total uses the same rounding; for example, 10000 at sngTax 10
            ' with srtHasu 0 gives Fix(1000.009) = 1000.
            If dblSHaraiTmp < 0 Then
                dblSHaraiTmp = Fix(dblSHaraiTmp * gudtSettei.sngTax / 100 - gudtSettei.srtHasu / 10 - 0.009)
            Else
                dblSHaraiTmp = Fix(dblSHaraiTmp * gudtSettei.sngTax / 100 + gudtSettei.srtHasu / 10 + 0.009)
            End If

            ' When the supplier's intTax is 0, this computed tax replaces the sum of KEI tax
            ' amounts gathered in the first pass.
            If gudtSTokui.intTax = 0 Then
                curZei = dblSHaraiTmp
            End If

            ' A zero tax adds no row; otherwise the tax is added to the running balance.
            If curZei <> 0 Then
                j = j + 1
                grdGrid.RowCount = grdGrid.RowCount + 1     '行の追加
                grdGrid.Item(0, j - 1).Value = ""
                grdGrid.Item(1, j - 1).Value = "消費税"
                grdGrid.Item(2, j - 1).Value = ""
                grdGrid.Item(3, j - 1).Value = ""
                grdGrid.Item(4, j - 1).Value = Format(curZei, "###,###")
                curZan = curZan + curZei
                grdGrid.Item(5, j - 1).Value = Format(curZan, "###,##0")

                grdGrid.Item(5, j - 1).Value = Format(curZan, "###,##0")
                grdGrid.Item(6, j - 1).Value = ""
                grdGrid.Item(7, j - 1).Value = ""
            End If

            grdGrid.AllowUserToAddRows = False
        End If
        FileClose()

        grdGrid.ReadOnly = True

        'データの個数を見て該当データがあるか無いか
        pbrProg0.Visible = False
        pbrProg1.Visible = False

        If j > 0 Then
            grdGrid.Enabled = True
            lblHelpMsg.Text = "確定更新前仕入台帳を表示しました。"
            grdGrid.Focus()
        Else
            grdGrid.Enabled = False
            For i = 0 To 1
                mctlInput(i).Enabled = True
            Next i
            txtInput0.Focus()
        End If

        'タイトル用の配列を開放
        ReDim gdblHikaku(0)
        ReDim gdblTemp(0)
        ReDim gintJuni(0)
        ReDim gintJunban(0)

    End Sub

    ''' <summary>
    ''' Reverts the control that had focus before if it is a text box whose text was never
    ''' confirmed, then records the new control, its text and, for a text box, its index.
    ''' </summary>
    Private Sub mResetGotFocus(ByVal sender As Object, ByVal e As System.EventArgs)
        '新たにおねくと入力エリアに来た時の処理
        '（コントロールの種類,向き,変更前の内容を退避する）

        '以前の内容が異なっていたら元に戻す
        If TypeOf mctlControl Is TextBox Then
            ' mblnChangeInput is False only if no Enter was pressed since this box got focus, so
            ' the text saved at that time is put back.
            If mblnChangeInput = False Then
                mctlControl.Text = mstrChangeInput
            End If
        End If

        '向きをグローバル変数に移す
        If TypeOf Me.ActiveControl Is TextBox Then
            ' The index is the last character of the sender's name; for example, txtInput1 gives
            ' 1.
            mintIndex = CInt(Val(Microsoft.VisualBasic.Right(CType(sender, TextBox).Name, 1)))
        End If

        '現時点のコントロールの種類、内容を退避する
        mctlControl = Me.ActiveControl
        mstrChangeInput = Me.ActiveControl.Text

        '内容の変更フラグをリセットする
        mblnChangeInput = False

    End Sub
    ''' <summary>
    ''' Buttons also go through mResetGotFocus, so leaving a text box for a button reverts its
    ''' unconfirmed text.
    ''' </summary>
    Private Sub btnF1_GotFocus(ByVal sender As Object, ByVal e As System.EventArgs) Handles btnF1.GotFocus
        Call mResetGotFocus(sender, e)
    End Sub
    Private Sub btnF3_GotFocus(ByVal sender As Object, ByVal e As System.EventArgs) Handles btnF3.GotFocus
        Call mResetGotFocus(sender, e)
    End Sub
    Private Sub btnF5_GotFocus(ByVal sender As Object, ByVal e As System.EventArgs) Handles btnF5.GotFocus
        Call mResetGotFocus(sender, e)
    End Sub

    ''' <summary>
    ''' The visibility check stops F5 while the date box is focused. After the dialog closes,
    ''' focusing txtInput0 lets its GotFocus copy in any chosen code.
    ''' </summary>
    Private Sub btnF5_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnF5.Click
        '仕入先検索
        If btnF5.Visible = False Then
            Exit Sub
        End If

        frmSTokui_h.ShowDialog()
        txtInput0.Focus()

    End Sub

End Class
