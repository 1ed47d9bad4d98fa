''' <summary>
''' Runs an update batch over random-access record files after the user enters a date and confirms.
''' Enter in the text box parses the date into mintDate, and btnF3 only appears once that value is
''' positive. btnF3_Click (also reachable by F3) makes four passes. It builds a zeroed temp file
''' with one record per gudtSTokui record. It copies every NEN slip to BAK while adding slips dated
''' after mintDate into the temp record numbered by intSeikyu. It sets each gudtSTokui record's
''' dblKin2 from the matching temp record. It rewrites NEN from BAK, keeping only those later slips,
''' and then saves the date in the settings record.
''' </summary>
Public Class frmKousin02

    Dim mctlControl As Control
    Dim mctlInput(0) As TextBox
    Dim mstrChangeInput As String
    Dim mblnChangeInput As Boolean
    Dim mintHelpScn As Integer          'ヘルプ画面設定
    Dim mblnStop As Boolean             '強制停止処理
    ''' <summary>
    ''' Stays 0 until a date is accepted, and btnF3 is shown only while it is positive.
    ''' </summary>
    Dim mintDate As Integer             '更新日付

    'フォームロード
    Private Sub frmKousin02_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        Dim i As Integer
        Dim j As Integer
        For i = 0 To 0
            mctlInput(i) = New TextBox
        Next
        mctlInput(0) = txtInput0
        ' Only one box is wired: GotFocus selects its text and sets the help message, and KeyDown
        ' handles Enter and Escape.
        For j = 0 To 0
            AddHandler mctlInput(j).GotFocus, AddressOf mctlInput_GotFocus
            AddHandler mctlInput(j).KeyDown, AddressOf mctlInput_KeyDown
        Next
        '画面初期値設定
        lblKosinHi.Text = gudtSettei.strSKhi2
    End Sub

    'フォームクロースイベント
    Private Sub frmKousin02_FormClosed(ByVal sender As System.Object, ByVal e As System.Windows.Forms.FormClosedEventArgs) Handles MyBase.FormClosed
        Dispose()
    End Sub

    'テキストボックスにフォーカスが当たった時
    Private Sub mctlInput_GotFocus(ByVal sender As System.Object, ByVal e As System.EventArgs)
        Dim m As Integer
        lblHelpMsg.Text = "更新日付を入力して下さい。"
        ' m is never assigned, so this always selects the text of mctlInput(0).
        With mctlInput(m)
            .SelectAll()
        End With
    End Sub

    'テキストボックスでキーが押された時のイベント
    Private Sub mctlInput_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs)
        If e.KeyCode = Keys.Enter Then
            Select Case Me.ActiveControl.Name
                Case "txtInput0"
                    ' A 0 result from gintDate6 leaves the handler at once, so mintDate, the box
                    ' text and btnF3's visibility keep their earlier state.
                    If gintDate6(txtInput0.Text) = 0 Then Exit Sub
                    mintDate = gintDate6(txtInput0.Text)
                    ' Writes the stored date back in gstrDate6 format, so the box shows the value
                    ' that will actually be used.
                    txtInput0.Text = gstrDate6(mintDate)
                Case Else
            End Select
            mblnChangeInput = True
            ' Once a date has been accepted, a later rejected entry exits early, so the button
            ' stays visible with the earlier date.
            If mintDate > 0 Then
                btnF3.Visible = True
            Else
                btnF3.Visible = False
            End If
        End If
        ' Escape clears whichever text box is active, but mintDate keeps its last accepted value.
        If UCase(TypeName(Me.ActiveControl)) = "TEXTBOX" Then
            If e.KeyCode = Keys.Escape Then
                Me.ActiveControl.Text = ""
            End If
        End If
    End Sub

    '終了ボタン
    Private Sub btnF1_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnF1.Click
        Me.Close()
    End Sub

    'キーイベント
    Private Sub frmKousin02_KeyDown(ByVal sender As System.Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles Me.KeyDown
        If e.KeyCode = Keys.F1 Then
            btnF1.Focus()
            Call btnF1_Click(sender, e)
        End If
        ' F3 is honoured only while btnF3 is visible, so the batch cannot start before a date is
        ' accepted or after it has hidden the button.
        If btnF3.Visible Then
            If e.KeyCode = Keys.F3 Then
                btnF3.Focus()
                Call btnF3_Click(sender, e)
            End If
        End If
    End Sub

    Private Sub frmKousin02_KeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles Me.KeyPress
        ' Marks the Enter character as handled so it goes no further once KeyDown has processed
        ' it.
        If e.KeyChar = Chr(Keys.Enter) Then
            e.Handled = True
        End If
    End Sub

    Private Sub mResetGotFocus(ByVal sender As System.Object, ByVal e As System.EventArgs)
        If TypeOf mctlControl Is TextBox Then
            If mblnChangeInput = False Then
                mctlControl.Text = mstrChangeInput
            End If
        End If
        mctlControl = Me.ActiveControl
        mstrChangeInput = Me.ActiveControl.Text
        mblnChangeInput = False
    End Sub

    '実行ボタン
    Private Sub btnF3_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnF3.Click
        'ＩＮＩ定義書　１７．帳票　入力画面の確認
        If MsgBox("更新実行！！  再度確認して下さい。", MsgBoxStyle.OkCancel, "更新確認") = MsgBoxResult.Cancel Then
            ' Cancel closes the form without touching any file.
            Me.Close()
            Dispose()
        Else
            Dim i As Integer
            Dim j As Integer
            Dim lngNew As Integer           'ファイル最終レコード
            Dim strTemp As String           'テンポラリファイル用
            Dim intRec As Integer
            Dim fltKin As Double            '金額計算保管

            lblHelpMsg.Text = "処理中"
            btnF1.Visible = False
            btnF3.Visible = False
            pbrProg0.Visible = True
            pbrProg1.Visible = True
            pbrProg2.Visible = True
            pbrProg3.Visible = True
            ' Lets the form repaint the hidden buttons and the progress bars before the long
            ' synchronous file work blocks the UI thread.
            My.Application.DoEvents()

            Dim blnFinished As Boolean

            FileOpen(1, gdbSTokui, OpenMode.Random, , , Len(gudtSTokui))
            ' File length divided by record length gives the record count, for example 12000 bytes
            ' of 120-byte records gives 100.
            lngNew = LOF(1) / Len(gudtSTokui)
            FileClose()

            'テンポラリファイルの消去
            FileOpen(2, gDbTmp001 & "TMP", OpenMode.Output)
            ' Opening in Output mode and closing at once empties the temp file before it is
            ' reopened as random.
            FileClose()
            FileOpen(2, gDbTmp001 & "TMP", OpenMode.Random, , , Len(gudtTemp))
            For j = 0 To gcintStrucTempIndex
                gdblTmp(j) = 0
            Next j
            gDimStruc()
            i = 0
            Do Until i = lngNew
                i = i + 1
                ' Writes lngNew records after clearing gdblTmp and calling gDimStruc. Temp record
                ' numbers therefore match gudtSTokui record numbers, which the later pass relies
                ' on by reading both files with the same index.
                FilePut(2, gudtTemp, i)
            Loop
            FileClose()

            '仕入データコピー　ＢＫ　及び一般更新
            '   処理
            '      更新日付まで対象
            '      支払欄一般更新作成（掛売）
            FileOpen(3, gDbShiDen & "BAK", OpenMode.Output)
            ' Empties BAK so that it holds exactly this run's copy of NEN.
            FileClose()
            FileOpen(1, gDbShiDen & "NEN", OpenMode.Random, , , Len(gudtShiDen))
            FileOpen(2, gDbTmp001 & "TMP", OpenMode.Random, , , Len(gudtTemp))
            FileOpen(3, gDbShiDen & "BAK", OpenMode.Random, , , Len(gudtShiDen))
            FileOpen(4, gDbTmp002 & "TMP", OpenMode.Random, , , Len(gudtTemp))
            FileOpen(5, gDbShiDen & "KEI", OpenMode.Random, , , Len(gudtDenkei))
            If LOF(1) / Len(gudtShiDen) > 0 Then
                pbrProg0.Maximum = LOF(1) / Len(gudtShiDen)
                intRec = 0
                Do Until intRec = LOF(1) / Len(gudtShiDen)
                    intRec = intRec + 1
                    pbrProg0.Value = intRec

                    gudtShiDen.strTeki = ""
                    FileGet(1, gudtShiDen, intRec)
                    ' Every slip is copied to the same record number in BAK before any filtering,
                    ' so BAK keeps the full NEN contents when NEN is rebuilt later.
                    FilePut(3, gudtShiDen, intRec)
                    blnFinished = False
                    If gudtShiDen.intTokui = 0 Then blnFinished = True
                    If gudtShiDen.intSeikyu = 0 Then blnFinished = True
                    ' Slips on or before mintDate, or with a zero intTokui or intSeikyu, are
                    ' skipped.
                    If gudtShiDen.intHi1 <= mintDate Then
                        blnFinished = True
                    End If
                    If blnFinished = False Then
                        If gudtShiDen.intSeikyu > 0 Then
                            ' intSeikyu is used directly as the temp record number, so it must lie
                            ' within the gudtSTokui record count.
                            FileGet(2, gudtTemp, gudtShiDen.intSeikyu)
                            Call gStrucDim()
                            gdblTmp(10) = 1
                            ' A negative intSyo adds dblUtanka as it stands. Otherwise quantity
                            ' times unit price is rounded and subtracted.
                            If gudtShiDen.intSyo < 0 Then
                                gdblTmp(1) = gdblTmp(1) + gudtShiDen.dblUtanka
                            Else
                                If gudtShiDen.sngSuryo * gudtShiDen.dblUtanka < 0 Then
                                    ' Fix truncates toward zero, so srtHasu/10 plus 0.009 is
                                    ' pushed away from zero first. With srtHasu 5, -3 × 100.5 =
                                    ' -301.5 becomes -302.009 and then -302.
                                    fltKin = Fix(gudtShiDen.sngSuryo * gudtShiDen.dblUtanka - (gudtSettei.srtHasu / 10) - 0.009)
                                Else
                                    ' With srtHasu 5, 3 × 100.5 = 301.5 becomes 302.009 and then
                                    ' 302. With srtHasu 0, 301.5 becomes 301.509 and then 301.
                                    fltKin = Fix(gudtShiDen.sngSuryo * gudtShiDen.dblUtanka + (gudtSettei.srtHasu / 10) + 0.009)
                                End If
                                gdblTmp(1) = gdblTmp(1) - fltKin
                            End If
                            gDimStruc()
                            FilePut(2, gudtTemp, gudtShiDen.intSeikyu)
                        End If
                    End If
                Loop
            End If
            FileClose()

            ' Forces the bar to full, even though the loop may not run on an empty file.
            pbrProg0.Value = pbrProg0.Maximum

            '      計上欄一般更新作成（掛売）
            FileOpen(1, gDbTmp001 & "TMP", OpenMode.Random, , , Len(gudtTemp))
            FileOpen(4, gdbSTokui, OpenMode.Random, , , Len(gudtSTokui))
            If LOF(1) / Len(gudtTemp) > 0 Then
                pbrProg1.Maximum = LOF(1) / Len(gudtTemp)
                intRec = 0
                Do Until intRec = LOF(1) / Len(gudtTemp)
                    intRec = intRec + 1
                    pbrProg1.Value = intRec

                    FileGet(1, gudtTemp, intRec)
                    Call gStrucDim()
                    FileGet(4, gudtSTokui, intRec)
                    ' Accounts with no matching slips get dblKin1 plus 0 here, because their temp
                    ' records were written zeroed.
                    gudtSTokui.dblKin2 = gudtSTokui.dblKin1 + gdblTmp(1)
                    FilePut(4, gudtSTokui, intRec)
                Loop
            End If
            FileClose()
            pbrProg2.Value = pbrProg2.Maximum

            '仕入データコピー　ＮＥＮ　＆　台帳データ作成
            '   処理
            '      更新日付より先を作成する
            '      台帳データ作成
            FileOpen(2, gDbShiDen & "NEN", OpenMode.Output)
            FileClose()
            FileOpen(1, gDbShiDen & "BAK", OpenMode.Random, , , Len(gudtShiDen))
            FileOpen(2, gDbShiDen & "NEN", OpenMode.Random, , , Len(gudtShiDen))
            If LOF(1) / Len(gudtShiDen) > 0 Then
                pbrProg3.Maximum = LOF(1) / Len(gudtShiDen)
                intRec = 0
                strTemp = ""
                Do Until intRec = LOF(1) / Len(gudtShiDen)
                    pbrProg3.Value = intRec
                    intRec = intRec + 1

                    gudtShiDen.strTeki = ""
                    FileGet(1, gudtShiDen, intRec)
                    If gudtShiDen.intTokui > 0 And gudtShiDen.intSeikyu > 0 Then
                        If gudtShiDen.intHi1 > mintDate Then
                            ' Appending at the current record count plus one packs the kept slips
                            ' without gaps, in their original order.
                            lngNew = LOF(2) / Len(gudtShiDen) + 1
                            FilePut(2, gudtShiDen, lngNew)
                        End If
                    End If
                Loop
            End If
            FileClose()

            ' Saves the date into settings record 1, which the Load handler shows in lblKosinHi
            ' the next time the form opens.
            gudtSettei.strSKhi2 = gstrDate6(mintDate)
            FileOpen(14, gDbSettei, OpenMode.Random, , , Len(gudtSettei))
            FilePut(14, gudtSettei, 1)
            FileClose()

            lblHelpMsg.Text = "処理終了"
            My.Application.DoEvents()
            ' The form closes after this message, so each run needs a fresh form.
            MsgBox("正常に更新されました。", MsgBoxStyle.OkOnly, "確認")
            Me.Close()
            Dispose()
        End If
    End Sub

End Class
