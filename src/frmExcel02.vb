' Builds a supplier payables summary in Excel from fixed-length random-access files, driven by
' five inputs: a supplier code range, a closing date, and optional closing-day and payment-day
' filters. A field's edit is kept only when it is committed with Enter; leaving the field any
' other way restores its earlier text, and the run button appears only after a valid date is
' entered. The run makes three passes, each with its own progress bar. It totals purchase lines
' per billing record into a temp file, picks and ranks the matching suppliers, then writes one
' sheet row per supplier and a SUM row into a copy of a template. While the run is active, F1 sets
' mblnStop; the flag is checked after each record and leads to the shared error exit, which closes
' Excel without saving.
Imports Microsoft.Office.Interop
Imports System.Math
Public Class frmExcel02
    '******************************************************************************
    '*** 子プロシージャー
    '******************************************************************************
    Dim mctlControl As Control          'オブジェクト設定
    Dim mctlInput(4) As TextBox         '入力テキスト設定
    Dim mstrChangeInput As String       '変更チェック
    ''' <summary>
    ''' Set to True only by the Enter path in mctlInput_KeyDown; while False, moving to another
    ''' field puts back the saved text.
    ''' </summary>
    Dim mblnChangeInput As Boolean      '変更チェック
    ''' <summary>
    ''' 1 or 2 while the start or end supplier field has focus, so the code picked in the lookup
    ''' dialog goes back to that field; 0 after it has been used.
    ''' </summary>
    Dim mintHelpScn As Integer          'ヘルプ画面の選択項目
    Dim mblnStop As Boolean             '途中停止の制御
    ''' <summary>
    ''' Date value from gintDate6 for the last valid entry in txtInput2; it shows F3 when above zero
    ''' and is the upper limit for purchase line dates.
    ''' </summary>
    Dim mintDate As Integer             '処理日付

    '******************************************************************************
    '*** フォームのClose
    '******************************************************************************
    Private Sub frmExcel02_FormClosed(ByVal sender As Object, ByVal e As System.Windows.Forms.FormClosedEventArgs) Handles MyBase.FormClosed
        ' Frees the form's resources as soon as it closes, so a later show starts from a new
        ' instance and Load hooks the handlers again.
        Dispose()
    End Sub

    '******************************************************************************
    '*** フォームLoad
    '******************************************************************************
    Private Sub frmExcel02_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load
        Dim intI As Integer

        '項目数取得
        For intI = 0 To 4
            mctlInput(intI) = New TextBox
        Next
        ' The array slots point at the designer text boxes, so index n matches the digit at the
        ' end of txtInputN; GotFocus depends on this.
        mctlInput(0) = txtInput0        'NO1項目設定
        mctlInput(1) = txtInput1        'NO2項目設定
        mctlInput(2) = txtInput2        'NO3項目設定
        mctlInput(3) = txtInput3        'NO4項目設定
        mctlInput(4) = txtInput4        'NO5項目設定
        '項目数設定
        For intI = 0 To 4
            ' Every input shares the same two handlers, which tell fields apart by control name.
            AddHandler mctlInput(intI).GotFocus, AddressOf mctlInput_GotFocus
            AddHandler mctlInput(intI).KeyDown, AddressOf mctlInput_KeyDown
        Next
    End Sub
    '******************************************************************************
    '*** 項目のフォーカス処理
    '******************************************************************************
    Private Sub mctlInput_GotFocus(ByVal sender As Object, ByVal e As System.EventArgs)
        Dim intIndex As Integer     '入力項目配列

        ' A non-empty gstrCode on return from the lookup dialog is pasted into the field chosen by
        ' mintHelpScn; the flags are reset first so the pasted value is used only once.
        If gstrCode <> "" And mintHelpScn > 0 Then  'コード表示セット処理
            If mintHelpScn = 1 Then txtInput0.Text = gstrCode
            If mintHelpScn = 2 Then txtInput1.Text = gstrCode
            gstrCode = ""
            mintHelpScn = 0
            gintRecode = 0
            My.Application.DoEvents()
            ' Enter goes through mctlInput_KeyDown, which marks the field as committed and tabs
            ' on, so the pasted code survives the next focus change.
            Call SendKeys.Send("{ENTER}")   '次項目へ
            Exit Sub
        End If

        '別項目通常処理
        mResetGotFocus(sender, e)
        ' Takes the trailing digit of the control name, for example "txtInput3" gives 3, to index
        ' mctlInput and to decide whether the lookup button applies.
        intIndex = Val(Microsoft.VisualBasic.Right(Me.ActiveControl.Name, 1))

        '各項目のテキスト設定
        If CType(sender, TextBox).Name = "txtInput0" Then
            lblHelpMsg.Text = "仕入先開始範囲を仕入先コードで指定して下さい。"
            mintHelpScn = 1
        End If
        If CType(sender, TextBox).Name = "txtInput1" Then
            lblHelpMsg.Text = "仕入先終了範囲を仕入先コードで指定して下さい。"
            mintHelpScn = 2
        End If
        If CType(sender, TextBox).Name = "txtInput2" Then lblHelpMsg.Text = "日付範囲を入力して下さい。"
        If CType(sender, TextBox).Name = "txtInput3" Then lblHelpMsg.Text = "締日を指定して下さい。"
        If CType(sender, TextBox).Name = "txtInput4" Then lblHelpMsg.Text = "支払日を指定して下さい。"

        '参照ボタン表示
        If intIndex = 0 Or intIndex = 1 Then
            ' The lookup applies only to the two supplier code fields, indexes 0 and 1.
            btnF5.Visible = True
        Else
            btnF5.Visible = False
        End If

        '実行ボタン表示
        If mintDate > 0 Then
            ' Run stays hidden until a valid date has been entered in txtInput2.
            btnF3.Visible = True
        Else
            btnF3.Visible = False
        End If

        '選択項目の全選択
        mctlInput(intIndex).SelectAll()
    End Sub
    '******************************************************************************
    '*** 項目のキー押し下げ
    '******************************************************************************
    Private Sub mctlInput_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs)
        If e.KeyCode = Keys.Enter Then
            Select Case Me.ActiveControl.Name
                Case "txtInput2"                    '日付範囲
                    ' A zero from gintDate6 means the date was rejected; exiting here leaves focus
                    ' in the field and the edit uncommitted.
                    If gintDate6(txtInput2.Text) = 0 Then
                        Exit Sub
                    Else
                        ' Rewrites the field in the form gstrDate6 gives back, then takes mintDate
                        ' again from that rewritten text.
                        txtInput2.Text = gstrDate6(gintDate6(txtInput2.Text))
                        mintDate = gintDate6(txtInput2.Text)
                    End If
            End Select
            ' Marks the current text as committed before the tab moves focus, so mResetGotFocus
            ' keeps it.
            mblnChangeInput = True
            Call SendKeys.Send("{tab}")
        End If

        '範囲入力
        If UCase(TypeName(Me.ActiveControl)) = "TEXTBOX" Then
            '上キー
            If e.KeyCode = Keys.Up Then
                ' Up from the first field wraps to the last one, and Down from the last wraps to
                ' the first. The other moves are tabs sent without a commit, so an edit made
                ' before an arrow key is put back.
                If CType(sender, TextBox).Name = "txtInput0" Then
                    mctlInput(4).Focus()
                Else
                    Call SendKeys.Send("+{tab}")
                End If
            End If
            '下キー
            If e.KeyCode = Keys.Down Then
                If Me.ActiveControl.Name = "txtInput4" Then
                    mctlInput(0).Focus()
                Else
                    Call SendKeys.Send("{tab}")
                End If
            End If

            'Escキー
            If e.KeyCode = Keys.Escape Then Me.ActiveControl.Text = ""
        End If
    End Sub
    '******************************************************************************
    '*** 終了
    '******************************************************************************
    Private Sub btnF1_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles btnF1.Click
        ' While a run is active the button caption is "処理中止", so a click only raises the stop
        ' flag. The loops in btnF3_Click see it after their next DoEvents.
        If btnF1.Text = "処理中止" Then     '中止処理
            mblnStop = True
            Exit Sub
        End If

        'フォームの終了
        Me.Close()
    End Sub
    '******************************************************************************
    '*** F1、F3、F5キーイベント
    '******************************************************************************
    Private Sub frmExcel02_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles Me.KeyDown
        '終了ＥＮＤ
        If e.KeyCode = Keys.F1 Then             'F1:終了
            ' F-keys act like clicks on the matching buttons. F3 and F5 work only while their
            ' buttons are shown, so the input rules that control visibility apply to the keys too.
            btnF1.Focus()
            btnF1_Click(sender, e)
        End If
        '実行処理
        If btnF3.Visible Then
            If e.KeyCode = Keys.F3 Then         'F3:実行
                btnF3.Focus()
                btnF3_Click(sender, e)
            End If
        End If
        '参照処理
        If btnF5.Visible Then
            If e.KeyCode = Keys.F5 Then         'F5:参照
                btnF5.Focus()
                btnF5_Click(sender, e)
            End If
        End If
    End Sub
    '******************************************************************************
    '*** フォームのrtnキー処理
    '******************************************************************************
    Private Sub frmExcel02_KeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles MyBase.KeyPress
        If e.KeyChar = ChrW(Keys.Enter) Then        'enterキー
            ' Marks the Enter character as handled; moving to the next field is done in the
            ' KeyDown handler instead.
            e.Handled = True
        End If
    End Sub
    '******************************************************************************
    '*** 参照ボタンのイベント
    '******************************************************************************
    Private Sub btnF5_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnF5.Click
        ' Modal lookup dialog. Its choice comes back through gstrCode.
        frmSTokui_h.ShowDialog()            '仕入先選択画面

        ' Putting focus back on the field raises mctlInput_GotFocus, which pastes gstrCode.
        ' mintHelpScn can only be 1 or 2 here because F5 appears only on those fields.
        If mintHelpScn = 1 Then txtInput0.Focus() Else txtInput1.Focus()
    End Sub
    '******************************************************************************
    '*** フォーカス移動（変更チェック）
    '******************************************************************************
    Private Sub mResetGotFocus(ByVal sender As Object, ByVal e As System.EventArgs)
        ' Only a text box left without an Enter commit gets its earlier text back; a field reached
        ' by Enter or from the lookup keeps its value.
        If TypeOf mctlControl Is TextBox Then
            If mblnChangeInput = False Then
                mctlControl.Text = mstrChangeInput
            End If
        End If

        'オブジェクト設定
        mctlControl = Me.ActiveControl
        ' Takes a snapshot of the newly focused control, so the next focus change can compare
        ' against this text.
        mstrChangeInput = Me.ActiveControl.Text
        mblnChangeInput = False
    End Sub
    '******************************************************************************
    '*** 実行処理
    '******************************************************************************
    Private Sub btnF3_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles btnF3.Click
        ' Every failure and every user stop go to VB_Error, which closes files and Excel and
        ' unlocks the inputs.
        On Error GoTo VB_Error
        Dim strExcelPath As String      'EXCELファイル名（テンプレート）
        Dim strExCopyPath As String     'EXCELファイル名（コピー後の作業用）
        Dim objEXCEL As Microsoft.Office.Interop.Excel.Application
        Dim objBook As Microsoft.Office.Interop.Excel.Workbook
        Dim objSheet As Microsoft.Office.Interop.Excel.Worksheet
        Dim strMsg1 As String
        Dim strMsg2 As String
        Dim intI As Integer                 'カウント
        Dim intJ As Integer                 'Tempレコード番号
        Dim intK As Integer                 'STokuiレコード番号
        Dim dblSoko As Double
        Dim dblKei As Double
        Dim blnErrFlg As Boolean            'データエラー
        Dim intL As Integer                 '出力行番号
        Dim strCol As String                '列

        '入力制御
        For intI = 0 To 4
            mctlInput(intI).Enabled = False                             '入力不可
            mctlInput(intI).BackColor = mctlInput(intI).BackColor      '背景色
        Next

        lblHelpMsg.Text = "処理中"
        mblnStop = False
        btnF1.Text = "処理中止"             'ボタン有効化
        btnF3.Visible = False               '実行
        btnF5.Visible = False               '参照
        pbrProg0.Visible = True             'プログレス表示
        pbrProg1.Visible = True             'プログレス表示
        pbrProg2.Visible = True             'プログレス表示
        pbrProg0.Value = 0                  'プログレス初期化
        pbrProg1.Value = 0                  'プログレス初期化
        pbrProg2.Value = 0                  'プログレス初期化
        btnF1.Focus()
        ' Lets the form repaint so the progress bars and the "処理中止" caption show before the long
        ' work starts.
        My.Application.DoEvents()

        'ソートの件数確認
        FileOpen(1, gdbSTokui, OpenMode.Random, , , Len(gudtSTokui))
        ' Record count of the supplier master, found from file length divided by record length. It
        ' sets the size of the temp file.
        intK = LOF(1) / Len(gudtSTokui)
        FileClose()

        '***Excelアドインは行わない！！！
        strMsg1 = "既にＥＸＣＥＬが起動しています。"
        strExcelPath = gstrMfd & "仕入一覧Tmp.xlsx"            'ひな形ファイル
        strExCopyPath = gstrExcelDrv & "仕入一覧表.xlsx"      'コピー後ファイル
        ' The template is copied over any earlier output, so each run starts from a clean sheet.
        FileCopy(strExcelPath, strExCopyPath)               'コピー作成（作成済みだと上書き）
        'オープン
        objEXCEL = CreateObject("Excel.Application")
        objBook = objEXCEL.Workbooks.Open(strExCopyPath)        'ブックオープン
        objSheet = objBook.Worksheets(1)   'シートオブジェクト作成

        'アクティブシートのセルへ代入
        objEXCEL.EnableEvents = False
        objEXCEL.Calculation = Microsoft.Office.Interop.Excel.XlCalculation.xlCalculationManual
        objEXCEL.ScreenUpdating = False     '画面描写停止

        'シート(1)をアクティブにする
        objSheet.Select()

        '該当する仕入先の抽出
        intJ = 0
        ' Opening in Output mode and closing at once empties the temp file before it is refilled.
        FileOpen(2, gDbTmp001 & "Tmp", OpenMode.Output)
        FileClose()
        FileOpen(2, gDbTmp001 & "Tmp", OpenMode.Random, , , Len(gudtTemp))

        'データのクリア
        For intI = 0 To gcintStrucTempIndex
            gdblTmp(intI) = 0
        Next
        '１レコード目の生成
        Call gDimStruc()
        ' Writes intK zeroed records so the temp file's record numbers line up with the supplier
        ' master's. Record n of both files is the same supplier in the later passes.
        For intI = 0 To intK - 1
            intJ = intJ + 1
            FilePut(2, gudtTemp, intJ)
        Next
        FileClose()

        '抽出
        FileOpen(1, gDbShiDen & "DAT", OpenMode.Random, , , Len(gudtShiDen))
        FileOpen(2, gDbTmp001 & "Tmp", OpenMode.Random, , , Len(gudtTemp))
        FileOpen(5, gDbShiDen & "KEI", OpenMode.Random, , , Len(gudtDenkei))
        If LOF(1) / Len(gudtShiDen) > 0 Then
            pbrProg0.Maximum = LOF(1) / Len(gudtShiDen)     'プログレス最大件数設定
            ' The first pass goes over every purchase record in the DAT file.
            For intJ = 1 To LOF(1) / Len(gudtShiDen)        '仕入データの読込
                pbrProg0.Value = intJ               'プログレスの値設定
                blnErrFlg = False
                gudtShiDen.strTeki = ""
                FileGet(1, gudtShiDen, intJ)        '仕入データの読込
                ' Lines without a supplier or a billing number, or dated after the closing date,
                ' are skipped.
                If gudtShiDen.intTokui = 0 Or gudtShiDen.intSeikyu = 0 Then blnErrFlg = True

                If gudtShiDen.intHi1 > mintDate Then blnErrFlg = True

                If blnErrFlg = False Then
                    ' Reads the running totals for the line's billing record. They are changed in
                    ' gdblTmp between gStrucDim and gDimStruc, then written back at the same
                    ' record number.
                    FileGet(2, gudtTemp, gudtShiDen.intSeikyu)
                    '金額計算
                    Call gStrucDim()
                    ' Slot 0 marks that the supplier has at least one counted line.
                    gdblTmp(0) = 1
                    If gudtShiDen.intSyo < 0 Then       'マイナスの場合（値引き行）
                        ' Lines with a negative intSyo add their unit price to the discount total
                        ' in slot 1.
                        gdblTmp(1) = gdblTmp(1) + gudtShiDen.dblUtanka
                    Else
                        If gudtShiDen.sngSuryo * gudtShiDen.dblUtanka < 0 Then
                            ' Rounds the line amount away from zero by srtHasu tenths, plus 0.009
                            ' for float error. With srtHasu 5, 123.4 becomes Fix(123.909) = 123
                            ' and 123.5 becomes 124; a negative amount is handled the same way in
                            ' mirror.
                            dblSoko = Fix(gudtShiDen.sngSuryo * gudtShiDen.dblUtanka - gudtSettei.srtHasu / 10 - 0.009)
                        Else
                            dblSoko = Fix(gudtShiDen.sngSuryo * gudtShiDen.dblUtanka + gudtSettei.srtHasu / 10 + 0.009)
                        End If
                        'プラスの場合（通常行）/2004.6.20消費税が先で、立替が後だとまずい！
                        blnErrFlg = False
                        '請求行の場合の処理/先頭の２バイトが"税込"だったら「請求行」と判断
                        If Microsoft.VisualBasic.Left(gudtShiDen.strTeki, 2) = "税込" Then    '請求行
                            ' Lines whose remark starts with "税込" go to slot 3; 立替 and 非課税 both go
                            ' to slot 4.
                            gdblTmp(3) = gdblTmp(3) + dblSoko               '請求前金額
                            blnErrFlg = True
                        End If
                        If Microsoft.VisualBasic.Left(gudtShiDen.strTeki, 2) = "立替" And blnErrFlg = False Then  '立替
                            gdblTmp(4) = gdblTmp(4) + dblSoko
                            blnErrFlg = True
                        End If
                        If Microsoft.VisualBasic.Left(gudtShiDen.strTeki, 3) = "非課税" And blnErrFlg = False Then    '非課税
                            gdblTmp(4) = gdblTmp(4) + dblSoko
                            blnErrFlg = True
                        End If
                        If Microsoft.VisualBasic.Left(gudtShiDen.strTeki, 3) = "消費税" And blnErrFlg = False Then    '消費税
                            gdblTmp(5) = gdblTmp(5) + dblSoko               '消費税
                            blnErrFlg = True
                        End If
                        If blnErrFlg = False Then
                            gdblTmp(2) = gdblTmp(2) + dblSoko               '課税対象額
                        End If
                    End If

                    ' Lines with srtGyoNo 99 that point to a KEI record add that record's dblZei
                    ' to slot 6. This is used as the tax for suppliers whose intTax is not zero.
                    If gudtShiDen.srtGyoNo = 99 And gudtShiDen.intDenRec > 0 Then
                        FileGet(5, gudtDenkei, gudtShiDen.intDenRec)
                        gdblTmp(6) = gdblTmp(6) + gudtDenkei.dblZei
                    End If

                    Call gDimStruc()
                    FilePut(2, gudtTemp, gudtShiDen.intSeikyu)
                End If

                My.Application.DoEvents()       'マウスとキー入力の有効化
                If mblnStop = True Then         '中断イベントの発生
                    strMsg1 = "処理を中断しました。"
                    ' A stop at this point goes to VB_Error with Err.Number at 0, so the "中断"
                    ' message is shown.
                    GoTo VB_Error
                End If
            Next
        End If
        pbrProg0.Value = pbrProg0.Maximum
        FileClose()

        '出力対象のソート
        gintSortKensu = 0
        FileOpen(1, gDbTmp001 & "Tmp", OpenMode.Random, , , Len(gudtTemp))
        FileOpen(4, gdbSTokui, OpenMode.Random, , , Len(gudtSTokui))
        If LOF(1) / Len(gudtTemp) > 0 Then
            pbrProg1.Maximum = LOF(1) / Len(gudtTemp)       'プログレス最大件数設定
            For intJ = 1 To LOF(1) / Len(gudtTemp)          'データの読込
                pbrProg1.Value = intJ               'プログレスの値設定
                FileGet(1, gudtTemp, intJ)
                Call gStrucDim()
                ' Same record number in both files, because the temp file was laid out to match
                ' the supplier master.
                FileGet(4, gudtSTokui, intJ)
                blnErrFlg = False
                'データエラーチェック
                If gudtSTokui.dblKin1 = 0 And gdblTmp(0) = 0 Then blnErrFlg = True
                If Val(gudtSTokui.strCode) < Val(txtInput0.Text) Then blnErrFlg = True      '開始コードのチェック
                If Val(gudtSTokui.strCode) > Val(txtInput1.Text) Then blnErrFlg = True      '終了コードのチェック
                ' An empty closing-day or payment-day field turns that filter off; otherwise the
                ' trimmed texts must match exactly.
                If Trim(txtInput3.Text) <> "" And Trim(txtInput3.Text) <> Trim(gudtSTokui.strSime) Then blnErrFlg = True '締日のチェック
                If Trim(txtInput4.Text) <> "" And Trim(txtInput4.Text) <> Trim(gudtSTokui.strSyukin) Then blnErrFlg = True '支払日のチェック

                If blnErrFlg = False Then
                    '支払先の場合のみ配列の追加
                    gintSortKensu = gintSortKensu + 1       'ソートキーの追加
                    ' The sort arrays are 1-based and grow by one for each supplier kept; slot 0
                    ' is never filled.
                    ReDim Preserve gdblHikaku(gintSortKensu)    '比較配列のサイズ変更
                    ReDim Preserve gdblTemp(gintSortKensu)      'ソートソート用配列
                    ReDim Preserve gintJuni(gintSortKensu)      'ソート後の順位
                    ReDim Preserve gintJunban(gintSortKensu)    'ソート前の順位
                    ' Stores the supplier's record number together with its numeric code, which is
                    ' the sort key, so the output pass can go from rank back to record.
                    gintJunban(gintSortKensu) = intJ        '元データのレコード番号
                    gdblHikaku(gintSortKensu) = Val(gudtSTokui.strCode) 'ソートキー
                    Call gcoSort()                          'ソートの実行
                End If

                My.Application.DoEvents()           'マウスとキー入力の有効化
                If mblnStop = True Then             '中断イベントの発生
                    strMsg1 = "処理を中断しました。"
                    GoTo VB_Error
                End If
            Next
        End If
        FileClose()
        pbrProg1.Value = pbrProg1.Maximum

        'アクティブシートのセルへ代入
        strMsg2 = "期間=" & txtInput2.Text & "締め"
        strMsg2 = strMsg2 & "     仕入先範囲=" & txtInput0.Text & " ～ " & txtInput1.Text
        If txtInput3.Text <> "" Then strMsg2 = strMsg2 & "     締日=" & txtInput3.Text
        If txtInput4.Text <> "" Then strMsg2 = strMsg2 & "     回収日=" & txtInput4.Text
        ' A leading apostrophe makes Excel store the heading as text.
        objSheet.Range("A3").Value = "'" & strMsg2

        '帳票への出力処理
        intL = 4
        If gintSortKensu > 0 Then               'データが０件以下の場合は抜ける
            FileOpen(1, gDbTmp001 & "Tmp", OpenMode.Random, , , Len(gudtTemp))
            FileOpen(2, gdbSTokui, OpenMode.Random, , , Len(gudtSTokui))
            pbrProg2.Maximum = gintSortKensu        'プログレス最大件数設定
            For intI = 1 To gintSortKensu           '仕入先マスター読込
                pbrProg2.Value = intI               'プログレスの値設定
                ' gintJuni(i) gives a position in gintJunban, and that gives the record number.
                ' The output order therefore follows the ranks from gcoSort.
                intJ = gintJunban(gintJuni(intI))
                FileGet(1, gudtTemp, intJ)
                Call gStrucDim()
                Call gSTokuiStrClear()
                FileGet(2, gudtSTokui, intJ)    '仕入先コードの読込み
                If gudtSTokui.dblKin1 <> 0 Or gdblTmp(0) > 0 Then
                    '消費税の計算
                    If gdblTmp(2) < 0 Then      '消費税の計算(マイナスの場合)
                        ' Tax on the taxable total uses the same rounding as the line amounts. For
                        ' example, 10000 at a sngTax of 10 with srtHasu 0 gives Fix(1000.009) =
                        ' 1000.
                        dblKei = Fix(gdblTmp(2) * gudtSettei.sngTax / 100 - gudtSettei.srtHasu / 10 - 0.009)
                    Else                        '消費税の計算(プラスの場合)
                        dblKei = Fix(gdblTmp(2) * gudtSettei.sngTax / 100 + gudtSettei.srtHasu / 10 + 0.009)
                    End If
                    ' When intTax is zero, the tax is the computed figure plus explicit 消費税 lines.
                    ' Otherwise it is the 消費税 lines plus the KEI tax amounts from slot 6.
                    If gudtSTokui.intTax = 0 Then
                        dblKei = gdblTmp(5) + dblKei    '外税	        '消費税を計算
                    Else
                        dblKei = gdblTmp(5) + gdblTmp(6)        '内税(消費税)	'消費税を計算
                    End If
                    intL = intL + 1
                    objSheet.Range("A" & intL).Value = "'" & Trim(gudtSTokui.strCode)           '仕入先コード
                    objSheet.Range("B" & intL).Value = "'" & Trim(gudtSTokui.strNa)             '短縮名称
                    objSheet.Range("C" & intL).Value = Format(gudtSTokui.dblKin1, "###,##0")    '前月繰越
                    objSheet.Range("D" & intL).Value = Format(gdblTmp(1), "###,###")            '値引き
                    objSheet.Range("E" & intL).Value = Format(gudtSTokui.dblKin1 - gdblTmp(1), "###,###")   '差引前月繰越
                    objSheet.Range("F" & intL).Value = Format(gdblTmp(2) + gdblTmp(3), "###,###")   '課税対象額
                    objSheet.Range("G" & intL).Value = Format(dblKei, "###,###")                    '消費税
                    ' Row total is the carried-forward amount minus discounts, plus the taxable
                    ' amount, the 税込 lines and the tax.
                    strMsg2 = Format(gudtSTokui.dblKin1 - gdblTmp(1) + gdblTmp(2) + gdblTmp(3) + dblKei, "###,##0")     '合計
                    objSheet.Range("H" & intL).Value = strMsg2
                    My.Application.DoEvents()           'マウスとキー入力の有効化
                    If mblnStop = True Then             '中断イベントの発生
                        strMsg1 = "処理を中断しました。"
                        GoTo VB_Error
                    End If
                End If
            Next
        End If

        '合計欄を追加
        If intL > 4 Then
            intL = intL + 1
            objSheet.Range("B" & intL).Value = "'合計"  '合計欄
            For intI = 3 To 8
                ' intI from 3 to 8 gives columns C to H. For example, with rows 5-7 filled, row 8
                ' of column C gets =SUM(C5:C7).
                strCol = Chr(intI + 64)        '列を取得
                objSheet.Range(strCol & intL).Value = "=SUM(" & strCol & "5:" & strCol & (intL - 1) & ")"

                '書式変更
                objSheet.Range(strCol & intL).NumberFormat = "###,##0"
            Next
        End If

        'フォムートの設定
        'セルを変更する
        If intL > 5 Then
            objSheet.Range("A5:H" & intL).Select()
            With objEXCEL.Selection     '罫線の設定
                '左
                .Borders(gcxlEdgeLeft).Weight = gcxlThin
                '上
                .Borders(gcxlEdgeTop).Weight = gcxlHairline
                '下
                .Borders(gcxlEdgeBottom).Weight = gcxlThin
                '右
                .Borders(gcxlEdgeRight).Weight = gcxlThin
                '※内側垂直方向
                .Borders(gcxlInsideVertical).Weight = gcxlThin

                '※内側水平方向
                .Borders(gcxlInsideHorizontal).Weight = gcxlHairline
            End With
            '罫線
            objSheet.Range("A" & intL & ":H" & intL).Select()
            With objEXCEL.Selection     '罫線の設定
                '上
                .Borders(gcxlEdgeTop).Weight = gcxlThin
            End With
        End If
        ' The data files are closed now; Excel is still needed for saving and showing the book.
        FileClose()
        objSheet.Select()               'シートの選択解除
        objSheet.Range("A4").Select()   'A4セルの選択

        objEXCEL.EnableEvents = True
        objEXCEL.Calculation = Microsoft.Office.Interop.Excel.XlCalculation.xlCalculationAutomatic
        objEXCEL.ScreenUpdating = True      '画面描写開始

        ' Saves to the copied path before Excel is shown; on the error path nothing is saved.
        objBook.Save()                      'ブックの保存

        objEXCEL.Visible = True				'起動Excel表示
        ' Window caption is set to the title that AppActivate looks for on the next line.
        objEXCEL.ActiveWindow.Caption = "請求一覧表.xlsx"
        AppActivate("請求一覧表.xlsx")    	    '表示
        'オブジェクトの開放
        objEXCEL = Nothing
        objBook = Nothing
        objSheet = Nothing

        '終了
        pbrProg0.Visible = False            'プログレス非表示
        pbrProg1.Visible = False            'プログレス非表示
        pbrProg2.Visible = False            'プログレス非表示
        'コントロールの有効化
        For intI = 0 To 4
            mctlInput(intI).Enabled = True      '入力可
        Next
        ' Sets the caption back, so F1 closes the form again and no longer stops a run.
        btnF1.Text = "終了(F1)"
        txtInput0.Focus()
        Exit Sub
VB_Error:
        ' FileClose with no arguments closes every file number this method may still have open.
        FileClose()
        ' For a user stop Err.Number is 0, so strMsg1 keeps the "中断" text; for a runtime error
        ' Excel's or VB's description replaces it.
        If Err.Number <> 0 Then strMsg1 = Err.Description
        MsgBox(strMsg1, vbCritical)
        ' Whenever Excel was started, it is closed here without saving and quit.
        If objEXCEL IsNot Nothing Then
            ' Stops Excel from asking to save the changed book before it closes.
            objEXCEL.DisplayAlerts = False
            If objBook IsNot Nothing Then objBook.Close()
            objEXCEL.Application.Quit()
            objBook = Nothing
            objSheet = Nothing
            objEXCEL = Nothing
        End If

        '終了
        pbrProg0.Visible = False            'プログレス非表示
        pbrProg1.Visible = False            'プログレス非表示
        pbrProg2.Visible = False            'プログレス非表示
        'コントロールの有効化
        For intI = 0 To 4
            mctlInput(intI).Enabled = True      '入力可
        Next
        btnF1.Text = "終了(F1)"
        ' Same tidy-up as the normal exit, so after any failure the form is back in input mode
        ' with focus on the first field.
        txtInput0.Focus()
    End Sub
End Class
