' Builds a supplier summary workbook in Excel from a supplier code range, a date range and
' optional closing-day and payment-day filters typed into six boxes. The shared focus and key
' handlers turn Enter and the arrow keys into Tab moves, reformat the dates, and show F3 (run)
' only for a valid date range and F5 (lookup) only on the code boxes. btnF3_Click copies a
' template workbook and fills a temp random file with one zeroed record per master record. It runs
' two slip files through mblnSyuKei001 to total amounts into those records, then filters and sorts
' the suppliers and writes one row each plus a SUM row. mblnStop, raised by F1 during a run, is
' checked in every loop so the run can stop, and the error path closes the files and quits Excel.
Imports Microsoft.Office.Interop

Public Class frmExcel03
    '---------------------------------------------------------------------------------------
    ' Module    : frmExcel03
    ' DateTime  : 2008/10/14 14:35
    ' Purpose   : 仕入先集計表出力フォーム
    '---------------------------------------------------------------------------------------

    '=======================================================================================
    ' Private変数
    '=======================================================================================
    Dim mctlControl As Control
    ''' <summary>
    ''' The index of each box matches the last character of its control name, which
    ''' mctlInput_GotFocus relies on to find the element.
    ''' </summary>
    Dim mctlInput(5) As TextBox         ' InputｺﾝﾄﾛｰﾙBox
    ''' <summary>
    ''' The text the focused box held when it got focus; mResetGotFocus puts it back when focus
    ''' leaves without an Enter commit.
    ''' </summary>
    Dim mstrChangeInput As String       ' コントロール変更検知変数
    ''' <summary>
    ''' Set True only by Enter in mctlInput_KeyDown, so an edit left by Tab, click or arrow is
    ''' reverted.
    ''' </summary>
    Dim mblnChangeInput As Boolean      ' コントロール変更検知変数
    ''' <summary>
    ''' 1 after txtInput0 gets focus and 2 after txtInput1; it tells the return from the lookup
    ''' dialog which box receives gstrCode, and is reset to 0 once used.
    ''' </summary>
    Dim mintHelpScn As Integer     ' ヘルプから呼ばれた時のスクリーンナンバー
    ''' <summary>
    ''' Cleared at the start of a run and set by btnF1_Click; each processing loop reads it after
    ''' DoEvents.
    ''' </summary>
    Dim mblnStop As Boolean
    ''' <summary>
    ''' Integer start and end dates from gintDate6, stored only when Enter accepts a date; they gate
    ''' F3 and split the slips in mblnSyuKei001.
    ''' </summary>
    Dim mintDate1 As Integer
    Dim mintDate2 As Integer
    '=======================================================================================
    ' EVENT, Form
    '=======================================================================================

    '---------------------------------------------------------------------------------------
    ' Procedure : frmExcel03_Load
    ' DateTime  : 2008/10/14 14:26
    ' Purpose   : フォームロード
    '---------------------------------------------------------------------------------------
    '
    Private Sub frmExcel03_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        ' 仕入先集計表
        Dim i As Integer

        ' 入力ｸﾞﾙｰﾌﾟに入力ｺﾝﾄﾛｰﾙを入れる
        For i = 0 To 5
            mctlInput(i) = New TextBox
        Next i
        ' The array points at the form's own boxes so the loops and handlers can reach them by
        ' index.
        mctlInput(0) = Me.txtInput0
        mctlInput(1) = Me.txtInput1
        mctlInput(2) = Me.txtInput2
        mctlInput(3) = Me.txtInput3
        mctlInput(4) = Me.txtInput4
        mctlInput(5) = Me.txtInput5

        ' 値のある入力，表示のコントロールでﾌｫｰｶｽをうけた時
        ' すべてのテキストボックスにフォーカスイベント追加
        For i = 0 To 5
            ' All six boxes share one GotFocus and one KeyDown handler, which branch on the sender
            ' or the active control's name.
            AddHandler mctlInput(i).GotFocus, AddressOf mctlInput_GotFocus
            ' キー入力イベントを標準イベント化
            AddHandler mctlInput(i).KeyDown, AddressOf mctlInput_KeyDown
        Next i

    End Sub

    '---------------------------------------------------------------------------------------
    ' Procedure : frmExcel03_FormClosed
    ' DateTime  : 2008/10/14 14:26
    ' Purpose   : 閉じる
    '---------------------------------------------------------------------------------------
    '
    Private Sub frmExcel03_FormClosed(ByVal sender As System.Object, _
        ByVal e As System.Windows.Forms.FormClosedEventArgs) Handles Me.FormClosed

        ' Formを閉じる
        Me.Dispose()

    End Sub

    '---------------------------------------------------------------------------------------
    ' Procedure : mctlInput_GotFocus
    ' DateTime  : 2008/10/14 14:26
    ' Purpose   : 値のある入力，表示のコントロールでﾌｫｰｶｽをうけた時
    '           : すべてのテキストボックスにフォーカスイベント追加
    '---------------------------------------------------------------------------------------
    '
    Private Sub mctlInput_GotFocus(ByVal sender As Object, ByVal e As System.EventArgs)
        Dim intIndex As Integer
        ' Returning from the lookup dialog: a non-empty gstrCode goes into the box that opened it,
        ' the lookup state is cleared, and a queued Enter runs mctlInput_KeyDown.
        If gstrCode <> "" And mintHelpScn > 0 Then

            If mintHelpScn = 1 Then
                txtInput0.Text = gstrCode
            End If
            If mintHelpScn = 2 Then
                txtInput1.Text = gstrCode
            End If
            gstrCode = ""
            mintHelpScn = 0
            gintRecode = 0
            My.Application.DoEvents()
            ' The Enter sets mblnChangeInput and tabs on, so the looked-up code is kept rather
            ' than reverted by mResetGotFocus.
            SendKeys.Send("{ENTER}")
            ' mResetGotFocus is skipped here, so the text saved when the box first got focus is
            ' still the one compared on leaving.
            Exit Sub
        End If
        ' The previous box must be checked and the new box's text saved before anything below
        ' changes the state.
        Call mResetGotFocus(sender, e)

        ' For example "txtInput3" gives 3; this depends on each box name ending in its digit from
        ' 0 to 5.
        intIndex = Val(Microsoft.VisualBasic.Right(Me.ActiveControl.Name, 1))

        ' mintHelpScn is set only for the two code boxes; the other boxes leave its last value in
        ' place.
        If CType(sender, TextBox).Name = "txtInput0" Then
            lblHelpMsg.Text = "仕入先開始範囲を仕入先コードで指定して下さい。"
            mintHelpScn = 1
        End If
        If CType(sender, TextBox).Name = "txtInput1" Then
            lblHelpMsg.Text = "仕入先終了範囲を仕入先コードで指定して下さい。"
            mintHelpScn = 2
        End If
        If CType(sender, TextBox).Name = "txtInput2" Then
            lblHelpMsg.Text = "開始日付を入力して下さい。"
        End If
        If CType(sender, TextBox).Name = "txtInput3" Then
            lblHelpMsg.Text = "終了日付を入力して下さい。"
        End If
        If CType(sender, TextBox).Name = "txtInput4" Then
            lblHelpMsg.Text = "締日を指定して下さい。"
        End If
        If CType(sender, TextBox).Name = "txtInput5" Then
            lblHelpMsg.Text = "支払日を指定して下さい。"
        End If
        ' The lookup is offered only for the supplier code boxes.
        If intIndex = 0 Or intIndex = 1 Then
            btnF5.Visible = True
        Else
            btnF5.Visible = False
        End If
        ' F3 is shown only when an end date was accepted and it is a larger integer than the start
        ' date, so equal start and end dates keep F3 hidden.
        If mintDate2 > 0 And mintDate1 < mintDate2 Then
            btnF3.Visible = True
        Else
            btnF3.Visible = False
        End If

        ' 文字列選択
        mctlInput(intIndex).SelectAll()

    End Sub

    '---------------------------------------------------------------------------------------
    ' Procedure : mctlInput_KeyDown
    ' DateTime  : 2008/10/14 14:26
    ' Purpose   : キー入力イベント
    '           : 標準イベント化
    '---------------------------------------------------------------------------------------
    '
    Private Sub mctlInput_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs)
        Dim intwkDate As Integer

        ' Enter commits the box: a date box is parsed with gintDate6, and a result of 0 counts as
        ' rejected.
        If e.KeyCode = Keys.Enter Then
            Select Case Me.ActiveControl.Name
                Case "txtInput2"
                    intwkDate = gintDate6(txtInput2.Text)
                    ' On rejection, focus stays in the box and the change flag stays False, so
                    ' leaving by another key restores the old text.
                    If intwkDate = 0 Then Exit Sub
                    ' The box then shows the text gstrDate6 builds from the accepted value.
                    txtInput2.Text = gstrDate6(intwkDate)
                    mintDate1 = intwkDate
                Case "txtInput3"
                    intwkDate = gintDate6(txtInput3.Text)
                    If intwkDate = 0 Then Exit Sub
                    txtInput3.Text = gstrDate6(intwkDate)
                    mintDate2 = intwkDate
            End Select

            ' Marking the commit stops mResetGotFocus from reverting this box when the Tab moves
            ' focus.
            mblnChangeInput = True
            SendKeys.Send("{tab}")

        End If

        ' Up on the first box wraps to the last and Down on the last wraps to the first; otherwise
        ' Shift+Tab or Tab is sent.
        If UCase(TypeName(Me.ActiveControl)) = "TEXTBOX" Then
            If e.KeyCode = Keys.Up Then
                If CType(sender, System.Windows.Forms.TextBox).Name = "txtInput0" Then
                    mctlInput(5).Focus()
                Else
                    SendKeys.Send("+{tab}")
                End If
            End If
            If e.KeyCode = Keys.Down Then
                If Me.ActiveControl.Name = "txtInput5" Then
                    mctlInput(0).Focus()
                Else
                    SendKeys.Send("{tab}")
                End If
            End If
            ' Escape empties the box, but unless Enter follows, the old text comes back when focus
            ' leaves.
            If e.KeyCode = Keys.Escape Then
                Me.ActiveControl.Text = ""
            End If
        End If

    End Sub

    '---------------------------------------------------------------------------------------
    ' Procedure : btnF1_Click
    ' DateTime  : 2008/10/14 14:26
    ' Purpose   : F1ボタンを押したとき
    '---------------------------------------------------------------------------------------
    '
    Private Sub btnF1_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnF1.Click
        ' One button serves as both Close and Stop: while btnF3_Click has given it the stop
        ' caption, a click only raises mblnStop for the running loop to see.
        If btnF1.Text = "処理中止" Then
            mblnStop = True
            Exit Sub
        End If

        ' Closing raises FormClosed, which disposes the form.
        Me.Close()

    End Sub

    '---------------------------------------------------------------------------------------
    ' Procedure : frmExcel03_KeyDown
    ' DateTime  : 2008/10/14 14:26
    ' Purpose   : FunctionKeyが押された
    '---------------------------------------------------------------------------------------
    '
    Private Sub frmExcel03_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles Me.KeyDown
        ' Function keys follow the same gating as the buttons: F3 and F5 act only while their
        ' buttons are visible.
        If e.KeyCode = Keys.F1 Then     ' 終了，中止ボタン押下
            btnF1.Focus()
            Call btnF1_Click(sender, e)
        End If
        If btnF3.Visible = True Then
            If e.KeyCode = Keys.F3 Then     ' 実行ボタン押下
                btnF3.Focus()
                Call btnF3_Click(sender, e)
            End If
        End If
        If btnF5.Visible = True Then
            If e.KeyCode = Keys.F5 Then     ' 参照ボタン押下
                btnF5.Focus()
                Call btnF5_Click(sender, e)
            End If
        End If

    End Sub

    '---------------------------------------------------------------------------------------
    ' Procedure : frmExcel03_KeyPress
    ' DateTime  : 2008/10/14 14:26
    ' Purpose   : キー入力
    '           : 仕入先集計表
    '           : 標準イベント化
    '---------------------------------------------------------------------------------------
    '
    Private Sub frmExcel03_KeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles Me.KeyPress
        '　リターンキーを潰す
        If e.KeyChar = vbCr Then e.Handled = True
    End Sub

    '---------------------------------------------------------------------------------------
    ' Procedure : btnF5_Click
    ' DateTime  : 2008/10/14 14:26
    ' Purpose   : 参照ボタン
    '---------------------------------------------------------------------------------------
    '
    Private Sub btnF5_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnF5.Click

        ' The lookup runs modally; focus then goes back to the code box, whose GotFocus handler
        ' takes gstrCode.
        frmSTokui_h.ShowDialog()

        ' Any value other than 1 sends focus to the end code box.
        If mintHelpScn = 1 Then
            txtInput0.Focus()
        Else
            txtInput1.Focus()
        End If

    End Sub
    '---------------------------------------------------------------------------------------
    ' Procedure : mResetGotFocus
    ' DateTime  : 2008/10/14 14:26
    ' Purpose   : コントロールのフォーカス関連処理
    '---------------------------------------------------------------------------------------
    '
    Private Sub mResetGotFocus(ByVal sender As Object, ByVal e As System.EventArgs)

        ' コントロールが変わった時に前Focusの変更チェック
        If TypeOf mctlControl Is System.Windows.Forms.TextBox Then
            ' The box being left gets its saved text back unless Enter committed it; on the first
            ' call mctlControl is Nothing and fails the type test.
            If mblnChangeInput = False Then
                mctlControl.Text = mstrChangeInput
            End If
        End If

        ' 新しいコントロールをセット
        mctlControl = Me.ActiveControl

        ' Focusを取得時にコントロールの内容が変更されていないか記憶
        mstrChangeInput = Me.ActiveControl.Text
        ' The newly focused box starts uncommitted.
        mblnChangeInput = False

    End Sub

    '---------------------------------------------------------------------------------------
    ' Procedure : btnF3_Click
    ' DateTime  : 2008/12/10 14:26
    ' Purpose   : 実行
    '---------------------------------------------------------------------------------------
    '
    Private Sub btnF3_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnF3.Click
        ' Any runtime error in the file, copy or Excel calls jumps to ErrPrc, which reports the
        ' error, discards the workbook and restores the form.
        On Error GoTo ErrPrc
        Dim strPath1 As String
        Dim strPath2 As String
        Dim intI As Integer
        Dim xlApp As Excel.Application
        Dim xlBook As Excel.Workbook
        Dim xlSheet As Excel.Worksheet
        Dim strMessage As String
        Dim intRow As Integer
        Dim strCol As String
        Dim strTitle1 As String
        Dim blnGyo001 As Boolean
        Dim intCount As Integer
        Dim intCount2 As Integer
        Dim dblHikaku As Double

        ' Inputs stay locked for the whole run and are unlocked on both exit paths.
        For intI = 0 To 5
            mctlInput(intI).Enabled = False
            mctlInput(intI).BackColor = mctlInput(intI).BackColor
        Next intI
        lblHelpMsg.Text = "処理中"
        mblnStop = False
        ' The caption switch turns F1 into the stop button for the run.
        btnF1.Text = "処理中止"
        btnF3.Visible = False
        btnF5.Visible = False
        pbrProg0.Visible = True
        pbrProg1.Visible = True
        pbrProg2.Visible = True
        pbrProg3.Visible = True
        pbrProg0.Value = 0
        pbrProg1.Value = 0
        pbrProg2.Value = 0
        pbrProg3.Value = 0
        btnF1.Focus()
        ' Repaints the locked form and the progress bars before the long work starts.
        My.Application.DoEvents()

        ' 処理中件数取得
        FileOpen(1, gdbSTokui, OpenMode.Random, , , Len(gudtSTokui))
        ' Record count = file length / record length, e.g. 12,000 bytes of 120-byte records gives
        ' 100; the temp file is sized to this so temp record n pairs with master record n.
        intCount = LOF(1) / Len(gudtSTokui)
        ' FileClose with no arguments closes every open file number.
        FileClose()

        ' ============================================================================
        '       仕入先集計Tmp.xlsxをCOPYして仕入先集計表.xlsxを作る
        ' ============================================================================
        strMessage = "既にＥＸＣＥＬが起動しています。"
        ' The template is copied over the output file on each run, so the previous output is
        ' replaced.
        strPath1 = gstrMfd & "仕入先集計Tmp.xlsx"
        strPath2 = gstrExcelDrv & "仕入先集計表.xlsx"
        FileCopy(strPath1, strPath2)

        ' ============================================================================
        '       仕入先集計表.xlsxを立ち上げる
        ' ============================================================================
        xlApp = CreateObject("Excel.Application")

        ' The copy is opened, so the template itself is never modified.
        xlBook = xlApp.Workbooks.Open(strPath2)

        xlSheet = xlBook.Worksheets(1)

        ' エクセルの制御
        xlApp.EnableEvents = False
        ' Events, recalculation and redraw stay off while cells are written, and are turned back
        ' on only on the success path.
        xlApp.Calculation = Excel.XlCalculation.xlCalculationManual
        xlApp.ScreenUpdating = False
        xlSheet.Select()

        ' ============================================================================
        '       Tmpファイル作成
        ' ============================================================================
        FileOpen(2, gDbTmp001 & "Tmp", OpenMode.Output)
        ' Opening for Output and closing again empties the temp file before it is refilled record
        ' by record.
        FileClose()
        FileOpen(2, gDbTmp001 & "Tmp", OpenMode.Random, , , Len(gudtTemp))
        ' gdblTmp is the working copy of a temp record: it is loaded by gStrucDim after a read and
        ' put back by gDimStruc before a write.
        For intI = 0 To gcintStrucTempIndex
            gdblTmp(intI) = 0
        Next intI
        Call gDimStruc()
        intCount2 = 0
        ' Writes records 1 to intCount, all zeroed; with a count of 0 the loop ends at once.
        Do Until intCount2 = intCount
            intCount2 = intCount2 + 1
            FilePut(2, gudtTemp, intCount2)
        Loop
        FileClose()

        ' ============================================================================
        '       データの抽出
        ' ============================================================================
        FileOpen(1, gDbTmp001 & "Tmp", OpenMode.Random, , , Len(gudtTemp))
        ' First pass over the NEN slip file; both passes add into the same temp records.
        FileOpen(4, gDbShiDen & "NEN", OpenMode.Random, , , Len(gudtShiDen))
        FileOpen(5, gDbShiDen & "KEI", OpenMode.Random, , , Len(gudtDenkei))
        ' The result is True only when the user stopped the run; the NEN and DAT passes then fall
        ' through to ErrPrc with the stop message.
        blnGyo001 = mblnSyuKei001(0)
        If blnGyo001 = True Then
            strMessage = "処理を中断しました。"
        Else
            FileClose()
            pbrProg0.Value = pbrProg0.Maximum
            ' ============================================================================
            '       データの抽出
            ' ============================================================================
            FileOpen(1, gDbTmp001 & "Tmp", OpenMode.Random, , , Len(gudtTemp))
            ' Second pass over the DAT slip file, with the second progress bar.
            FileOpen(4, gDbShiDen & "DAT", OpenMode.Random, , , Len(gudtShiDen))
            FileOpen(5, gDbShiDen & "KEI", OpenMode.Random, , , Len(gudtDenkei))
            blnGyo001 = mblnSyuKei001(1)
            If blnGyo001 = True Then
                strMessage = "処理を中断しました。"
            Else
                FileClose()
                pbrProg1.Value = pbrProg1.Maximum

                FileOpen(1, gDbTmp001 & "Tmp", OpenMode.Random, , , Len(gudtTemp))

                ' ============================================================================
                '       仕入先マスタ参照
                ' ============================================================================
                FileOpen(4, gdbSTokui, OpenMode.Random, , , Len(gudtSTokui))
                ' gintSortKensu counts the suppliers that are kept; the four global arrays grow
                ' with it.
                gintSortKensu = 0
                ' データファイルの件数分ループ
                If LOF(1) / Len(gudtTemp) > 0 Then
                    pbrProg2.Maximum = LOF(1) / Len(gudtTemp)
                    intCount = 0
                    Do Until intCount = (LOF(1) / Len(gudtTemp))
                        intCount = intCount + 1
                        pbrProg2.Value = intCount
                        ' データの読込み
                        FileGet(1, gudtTemp, intCount)
                        Call gStrucDim()
                        FileGet(4, gudtSTokui, intCount)

                        blnGyo001 = False
                        ' Carried amount = master dblKin2 plus the slip amounts before the start
                        ' date held in gdblTmp(8); a supplier with none of that and no slip in the
                        ' period is dropped.
                        dblHikaku = gudtSTokui.dblKin2 + gdblTmp(8)
                        If dblHikaku = 0 And gdblTmp(0) = 0 Then blnGyo001 = True
                        ' Codes are compared as numbers via Val; an empty end box gives 0, so with
                        ' start "100" and end "" a code of 150 is dropped.
                        If Val(gudtSTokui.strCode) < Val(txtInput0.Text) Then blnGyo001 = True
                        If Val(gudtSTokui.strCode) > Val(txtInput1.Text) Then blnGyo001 = True
                        ' The closing-day and payment-day filters apply only when filled, and they
                        ' compare the text exactly with the trimmed master field, so "5" does not
                        ' match "05".
                        If txtInput4.Text <> "" And txtInput4.Text <> Trim(gudtSTokui.strSime) Then blnGyo001 = True
                        If txtInput5.Text <> "" And txtInput5.Text <> Trim(gudtSTokui.strSyukin) Then blnGyo001 = True

                        If blnGyo001 = False Then
                            gintSortKensu = gintSortKensu + 1
                            ' Each kept record grows the arrays by one slot; gcoSort is then
                            ' called on the sort key, the numeric supplier code.
                            ReDim Preserve gdblHikaku(gintSortKensu)    ' 比較項目
                            ReDim Preserve gdblTemp(gintSortKensu)      ' 比較項目
                            ReDim Preserve gintJuni(gintSortKensu)      ' SORT後順位
                            ReDim Preserve gintJunban(gintSortKensu)    ' SORT前順位
                            ' gintJunban maps a sort slot back to the temp and master record
                            ' number.
                            gintJunban(gintSortKensu) = intCount    ' SORT前順位
                            gdblHikaku(gintSortKensu) = Val(gudtSTokui.strCode)
                            Call gcoSort()
                        End If
                    Loop
                End If
                FileClose()
                pbrProg2.Value = pbrProg2.Maximum

                ' ============================================================================
                '       タイトルセット
                ' ============================================================================
                strTitle1 = "期間=" & txtInput2.Text & " ～ " & txtInput3.Text
                ' The title lists the filters shown in the boxes.
                strTitle1 = strTitle1 & "     仕入先範囲=" & txtInput0.Text & " ～ " & txtInput1.Text
                If txtInput4.Text <> "" Then
                    strTitle1 = strTitle1 & "     締日=" & txtInput4.Text
                End If
                If txtInput5.Text <> "" Then
                    strTitle1 = strTitle1 & "     回収日=" & txtInput5.Text
                End If
                ' The leading apostrophe makes Excel store the title as literal text.
                xlSheet.Range("A3").Value = "'" & strTitle1

                ' ============================================================================
                '       Ｅｘｃｅｌの作成
                ' ============================================================================
                intRow = 4
                ' データファイル読込み準備
                FileOpen(1, gDbTmp001 & "Tmp", OpenMode.Random, , , Len(gudtTemp))
                ' The master file is reopened on file number 2 so its records pair with the temp
                ' records by number.
                FileOpen(2, gdbSTokui, OpenMode.Random, , , Len(gudtSTokui))

                ' Rows start at 5, because intRow is raised before each write.
                If gintSortKensu > 0 Then
                    pbrProg3.Maximum = gintSortKensu
                    intCount = 0
                    Do Until intCount = gintSortKensu
                        intCount = intCount + 1
                        pbrProg3.Value = intCount
                        ' データの読込み
                        intCount2 = gintJunban(gintJuni(intCount))

                        ' Both files are read by the original record number taken from the sorted
                        ' order, so rows come out in gcoSort's order.
                        FileGet(1, gudtTemp, intCount2)
                        Call gStrucDim()
                        gudtSTokui.strName = ""
                        FileGet(2, gudtSTokui, intCount2)
                        ' The same test as the filter above decides whether a row is written.
                        dblHikaku = gudtSTokui.dblKin2 + gdblTmp(8)
                        If dblHikaku <> 0 Or gdblTmp(0) <> 0 Then
                            intRow = intRow + 1
                            ' The apostrophe keeps codes such as leading-zero codes as text.
                            xlSheet.Range("A" & intRow).Value = "'" & Trim(gudtSTokui.strCode)
                            xlSheet.Range("B" & intRow).Value = "'" & Trim(gudtSTokui.strName)
                            ' C is the carried amount, D is gdblTmp(1), E = C − D, F =
                            ' gdblTmp(2)+(3), G = gdblTmp(5), H = E + F + G; e.g. C 10,000, D
                            ' 3,000, (2) 5,000, (3) 1,000, (5) 400 gives E 7,000, F 6,000, H
                            ' 13,400, written as "13,400".
                            xlSheet.Range("C" & intRow).Value = Format(dblHikaku, "###,##0")
                            xlSheet.Range("D" & intRow).Value = Format(gdblTmp(1), "###,##0")
                            xlSheet.Range("E" & intRow).Value = Format(dblHikaku - gdblTmp(1), "###,##0")
                            xlSheet.Range("F" & intRow).Value = Format(gdblTmp(2) + gdblTmp(3), "###,##0")
                            xlSheet.Range("G" & intRow).Value = Format(gdblTmp(5), "###,##0")
                            xlSheet.Range("H" & intRow).Value = Format(dblHikaku - gdblTmp(1) + gdblTmp(2) + gdblTmp(3) + gdblTmp(5), "###,##0")
                        End If
                        ' Lets the stop click through; a stop jumps to ErrPrc, which discards the
                        ' workbook unsaved.
                        My.Application.DoEvents()
                        If mblnStop = True Then
                            strMessage = "処理を中断しました。"
                            GoTo ErrPrc
                        End If
                    Loop
                End If
                FileClose()

                ' ============================================================================
                '       合計行を作る
                ' ============================================================================
                If intRow > 4 Then
                    ' A total row is added only when at least one data row was written.
                    intRow = intRow + 1
                    xlSheet.Range("B" & intRow).Value = "'合計"
                    For intI = 3 To 8
                        ' Column letter from its number: 3 gives "C", 8 gives "H".
                        strCol = Chr(intI + 64)
                        ' With data in rows 5 to 9 the total goes in row 10 as "=SUM(C5:C9)".
                        xlSheet.Range(strCol & intRow).Value = "=SUM(" & strCol & "5:" & strCol & intRow - 1 & ")"
                        xlSheet.Range(strCol & intRow).NumberFormat = "###,##0"
                    Next intI
                End If

                ' 罫線
                If intRow > 5 Then
                    ' Reached whenever a total row exists: thin outer and vertical lines with
                    ' hairline rows.
                    xlSheet.Range("A5:H" & intRow).Select()
                    With xlApp.Selection
                        .Borders(gcxlEdgeLeft).Weight = gcxlThin
                        .Borders(gcxlEdgeTop).Weight = gcxlHairline
                        .Borders(gcxlEdgeBottom).Weight = gcxlThin
                        .Borders(gcxlEdgeRight).Weight = gcxlThin
                        .Borders(gcxlInsideVertical).Weight = gcxlThin
                        .Borders(gcxlInsideHorizontal).Weight = gcxlHairline
                    End With
                    ' The total row gets a thin line above it to set it apart from the data rows.
                    xlSheet.Range("A" & intRow & ":H" & intRow).Select()
                    With xlApp.Selection
                        .Borders(gcxlEdgeTop).Weight = gcxlThin
                    End With
                End If

                FileClose()

                xlSheet.Select()
                xlSheet.Range("A4").Select()

                ' Calculation is switched back to automatic before saving, so the saved file holds
                ' the SUM results.
                xlApp.EnableEvents = True
                xlApp.Calculation = Excel.XlCalculation.xlCalculationAutomatic
                xlApp.ScreenUpdating = True
                xlBook.Save()

                ' 表示
                xlApp.Visible = True
                ' The caption is set so AppActivate can find the window by that title.
                xlApp.ActiveWindow.Caption = "仕入先集計表.xlsx"
                AppActivate("仕入先集計表.xlsx")

                'オブジェクトを開放
                xlApp = Nothing
                ' Only the references are dropped; Excel stays open and visible with the workbook
                ' for the user.
                xlBook = Nothing
                xlSheet = Nothing

                ' Restores the form as it was before the run.
                pbrProg0.Visible = False
                pbrProg1.Visible = False
                pbrProg2.Visible = False
                pbrProg3.Visible = False
                For intI = 0 To 5
                    mctlInput(intI).Enabled = True
                Next intI
                btnF1.Text = "終了(F1)"
                txtInput0.Focus()
                ' Leaves before ErrPrc so no message is shown on success.
                Exit Sub
            End If
        End If

' Reached by a runtime error, a stop in the output loop, or a stop in either slip pass.
ErrPrc:
        FileClose()

        ' Only an error replaces the stop message with the error text.
        If Err.Number <> 0 Then strMessage = Err.Description
        MsgBox(strMessage, MsgBoxStyle.Critical)

        ' Whenever Excel was started, it is closed here without saving and quit.
        If xlApp IsNot Nothing Then
            ' With alerts off, Close does not ask to save, so the partly written workbook is
            ' discarded before Excel quits.
            xlApp.DisplayAlerts = False
            If xlBook IsNot Nothing Then xlBook.Close()
            xlApp.Application.Quit()
            xlBook = Nothing
            xlSheet = Nothing
            xlApp = Nothing
        End If

        ' Restores the form just as the success path does.
        pbrProg0.Visible = False
        pbrProg1.Visible = False
        pbrProg2.Visible = False
        pbrProg3.Visible = False
        For intI = 0 To 5
            mctlInput(intI).Enabled = True
        Next intI
        btnF1.Text = "終了(F1)"
        txtInput0.Focus()

    End Sub
    '---------------------------------------------------------------------------------------
    ' Procedure : mblnSyuKei001
    ' DateTime  : 2008/12/10 14:26
    ' Purpose   : データの抽出
    '---------------------------------------------------------------------------------------
    '
    Private Function mblnSyuKei001(ByVal intProg As Integer) As Boolean
        ' The caller must have the temp file open as number 1 and a slip file as number 4.
        Dim intCount As Integer

        ' Returns False when the pass completes or the file is empty, and True only on a user
        ' stop.
        mblnSyuKei001 = False

        ' An empty slip file adds nothing and lets the caller go on.
        If LOF(4) / Len(gudtShiDen) <= 0 Then Exit Function
        ' データファイルの件数分ループ
        If intProg = 0 Then
            ' intProg chooses which progress bar shows this pass.
            pbrProg0.Maximum = LOF(4) / Len(gudtShiDen)
        Else
            pbrProg1.Maximum = LOF(4) / Len(gudtShiDen)
        End If
        intCount = 0
        Dim dblHasu1 As Double
        Dim dblHasu2 As Double
        ' Slip records are read in file order, 1 to the record count.
        Do Until intCount = LOF(4) / Len(gudtShiDen)
            intCount = intCount + 1
            If intProg = 0 Then
                pbrProg0.Value = intCount
            Else
                pbrProg1.Value = intCount
            End If
            ' データの読込み
            gudtShiDen.strTeki = ""
            Dim blnGyo001 As Boolean
            FileGet(4, gudtShiDen, intCount)

            ' Slips with a zero or negative intTokui or intSeikyu are skipped; intSeikyu is the
            ' temp record number the amounts go into.
            If gudtShiDen.intTokui > 0 And gudtShiDen.intSeikyu > 0 Then
                ' Slips after the end date are ignored; earlier slips are not dropped but go into
                ' the carried amount.
                If gudtShiDen.intHi1 <= mintDate2 Then
                    If gudtShiDen.sngSuryo * gudtShiDen.dblUtanka < 0 Then
                        ' Amount = quantity × unit price, moved away from zero by srtHasu/10 plus
                        ' 0.009 and truncated by Fix; with srtHasu 5, 123.4 gives 123 and 123.6
                        ' gives 124, and −123.6 gives −124.
                        dblHasu1 = Fix(gudtShiDen.sngSuryo * gudtShiDen.dblUtanka - gudtSettei.srtHasu / 10 - 0.009)
                    Else
                        dblHasu1 = Fix(gudtShiDen.sngSuryo * gudtShiDen.dblUtanka + gudtSettei.srtHasu / 10 + 0.009)
                    End If
                    ' Read, change and write back of the supplier's temp record.
                    FileGet(1, gudtTemp, gudtShiDen.intSeikyu)
                    Call gStrucDim()
                    ' Before the start date the amount goes into gdblTmp(8); slips with a negative
                    ' intSyo subtract the unit price instead of adding quantity × price.
                    If gudtShiDen.intHi1 < mintDate1 Then
                        If gudtShiDen.intSyo < 0 Then
                            gdblTmp(8) = gdblTmp(8) - gudtShiDen.dblUtanka
                        Else
                            gdblTmp(8) = gdblTmp(8) + dblHasu1
                        End If
                    Else
                        ' gdblTmp(0) = 1 marks at least one slip in the period, which keeps the
                        ' supplier in the output.
                        gdblTmp(0) = 1
                        If gudtShiDen.intSyo < 0 Then
                            gdblTmp(1) = gdblTmp(1) + gudtShiDen.dblUtanka
                        Else
                            If dblHasu1 < 0 Then
                                ' The tax inside a tax-inclusive amount is amount × tax/(tax+100),
                                ' rounded the same way; with tax 10, 1,100 and srtHasu 0 gives
                                ' 100.
                                dblHasu2 = Fix(dblHasu1 * gudtSettei.sngTax / (gudtSettei.sngTax + 100) - gudtSettei.srtHasu / 10 - 0.009)
                            Else
                                dblHasu2 = Fix(dblHasu1 * gudtSettei.sngTax / (gudtSettei.sngTax + 100) + gudtSettei.srtHasu / 10 + 0.009)
                            End If
                            blnGyo001 = False
                            ' Lines whose text starts with 税込 go to (3) with their tax in (7),
                            ' lines starting with 消費税 go to (5), and all other lines go to (2)
                            ' with tax in (9).
                            If Microsoft.VisualBasic.Left(gudtShiDen.strTeki, 2) = "税込" Then
                                gdblTmp(3) = gdblTmp(3) + dblHasu1
                                blnGyo001 = True
                                gdblTmp(7) = gdblTmp(7) + dblHasu2
                                blnGyo001 = True
                            End If
                            If Microsoft.VisualBasic.Left(gudtShiDen.strTeki, 3) = "消費税" Then
                                gdblTmp(5) = gdblTmp(5) + dblHasu1
                                blnGyo001 = True
                            End If
                            If blnGyo001 = False Then
                                gdblTmp(2) = gdblTmp(2) + dblHasu1
                                gdblTmp(9) = gdblTmp(9) + dblHasu2
                            End If
                        End If
                    End If
                    ' The updated totals are written back to the same record number.
                    Call gDimStruc()
                    FilePut(1, gudtTemp, gudtShiDen.intSeikyu)
                End If
            End If

            My.Application.DoEvents()
            ' On stop the files stay open; the caller's ErrPrc closes them.
            If mblnStop = True Then
                mblnSyuKei001 = True
                Exit Function
            End If
        Loop

    End Function
End Class
