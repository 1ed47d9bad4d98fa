' Collects purchase ledger printouts for a range of suppliers through Excel. Four text boxes take
' a start code, an end code, a cut-off date and a closing day, with arrow-key navigation and a
' lookup dialog for the two codes. F3 appears only once a date is accepted, and it runs three
' passes. The first totals each billing supplier's transactions up to the date into a temporary
' random-access file keyed by supplier record number; the second selects and orders suppliers by
' range, closing day and balance; the third fills a template worksheet line by line for each
' chosen supplier, prints it and clears the rows. During a run F1 sets a stop flag that every loop
' checks after DoEvents.
Option Strict Off
Option Explicit On

Imports VB = Microsoft.VisualBasic
Imports Microsoft.Office.Interop


Public Class frmExcel01
    ''' <summary>
    ''' Holds the text box that last had focus, while mstrChangeInput holds its text at that moment;
    ''' mResetGotFocus puts that text back unless mblnChangeInput shows the entry was confirmed with
    ''' Enter.
    ''' </summary>
    Dim mctlControl As Control
    ''' <summary>
    ''' Holds the four input boxes in screen order, so each index from 0 to 3 matches the digit at
    ''' the end of that box's name.
    ''' </summary>
    Dim mctlInput(3) As TextBox
    Dim mstrChangeInput As String
    Dim mblnChangeInput As Boolean

    ''' <summary>
    ''' Is 1 or 2 while the start or end code box is active; btnF5_Click uses it to choose which box
    ''' to refocus, and mctlInput_GotFocus uses it to choose which box receives the code picked in
    ''' the lookup dialog.
    ''' </summary>
    Dim mintHelpScn As Integer
    ''' <summary>
    ''' Is set by btnF1_Click during a run; the F3 loops test it after each DoEvents and then jump
    ''' to Err_010.
    ''' </summary>
    Dim mblnStop As Boolean
    ''' <summary>
    ''' Holds the cut-off date as returned by gintDate6 and is set only by a successful Enter in
    ''' txtInput2; while it is zero F3 stays hidden, and transactions with a later intHi1 are left
    ''' out.
    ''' </summary>
    Dim mintDate As Integer

    Private Sub frmExcel01_Load(sender As Object, e As EventArgs) Handles MyBase.Load
        Dim i As Integer

        For i = 0 To 3
            mctlInput(i) = New TextBox
        Next

        mctlInput(0) = txtInput0
        mctlInput(1) = txtInput1
        mctlInput(2) = txtInput2
        mctlInput(3) = txtInput3

        For i = 0 To 3
            ' Every box shares one GotFocus handler and one KeyDown handler, which tell the boxes
            ' apart by control name.
            AddHandler mctlInput(i).GotFocus, AddressOf mctlInput_GotFocus
            AddHandler mctlInput(i).KeyDown, AddressOf mctlInput_KeyDown
        Next

    End Sub


    Private Sub frmExcel01_FormClosed(ByVal sender As Object, ByVal e As System.Windows.Forms.FormClosedEventArgs) Handles MyBase.FormClosed
        Me.Dispose()

    End Sub


    Private Sub mctlInput_GotFocus(sender As Object, e As EventArgs)


        ' When the lookup dialog returns, any code left in gstrCode is copied into the box that
        ' opened it, and the globals are reset so this happens only once. The Enter that is sent
        ' then goes through mctlInput_KeyDown, which marks the entry confirmed so it is not rolled
        ' back. Exiting here skips mResetGotFocus, which leaves the earlier snapshot in place.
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
            ' Lets pending messages run before SendKeys queues the Enter keystroke.
            My.Application.DoEvents()
            SendKeys.Send("{ENTER}")
            Exit Sub
        End If

        ' Keeps or rolls back the previous box's text and then takes a snapshot of this box, so an
        ' edit left without pressing Enter is undone at the next focus change.
        mResetGotFocus(sender, e)

        Dim intLeft As Integer

        ' Takes the last character of the focused control's name, so txtInput2 gives 2. This
        ' depends on the focused control being the sender, and the result picks both the F5
        ' visibility and the box to select.
        intLeft = Val(Microsoft.VisualBasic.Right(Me.ActiveControl.Name, 1))

        If CType(sender, TextBox).Name = "txtInput0" Then lblHelpMsg.Text = "仕入先開始範囲を仕入先コードで指定して下さい。" : mintHelpScn = 1
        If CType(sender, TextBox).Name = "txtInput1" Then lblHelpMsg.Text = "仕入先終了範囲を仕入先コードで指定して下さい。" : mintHelpScn = 2
        If CType(sender, TextBox).Name = "txtInput2" Then lblHelpMsg.Text = "日付範囲を入力して下さい。"
        If CType(sender, TextBox).Name = "txtInput3" Then lblHelpMsg.Text = "締日を指定して下さい。"
        ' The lookup button is offered only on the two code boxes.
        If intLeft = 0 Or intLeft = 1 Then btnF5.Visible = True Else btnF5.Visible = False

        ' The run button appears only after a valid date has been stored in mintDate.
        If mintDate > 0 Then btnF3.Visible = True Else btnF3.Visible = False

        mctlInput(intLeft).SelectAll()

    End Sub


    Private Sub mctlInput_KeyDown(sender As Object, e As KeyEventArgs)

        Dim strLabel As String

        ' Enter confirms the current box. For the date box the text must give a nonzero gintDate6
        ' value; if it does not, the handler exits, focus stays and the entry is not confirmed. A
        ' valid date is rewritten in gstrDate6 form and kept in mintDate.
        If e.KeyCode = Keys.Enter Then
            strLabel = Me.ActiveControl.Name
            Select Case strLabel
                Case "txtInput2"
                    If gintDate6(txtInput2.Text) = 0 Then Exit Sub
                    txtInput2.Text = gstrDate6(gintDate6(txtInput2.Text))
                    mintDate = gintDate6(txtInput2.Text)
            End Select
            ' Marks the entry confirmed so that mResetGotFocus on the next box keeps it, then
            ' moves on with Tab.
            mblnChangeInput = True
            SendKeys.Send("{tab}")
        End If

        ' Up on the first box wraps to the last, and Down on the last box wraps to the first; any
        ' other Up or Down steps through tab order with Shift+Tab or Tab.
        If UCase(TypeName(Me.ActiveControl)) = "TEXTBOX" Then
            If e.KeyCode = Keys.Up Then
                If CType(sender, TextBox).Name = "txtInput0" Then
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

            ' Escape clears the box, but the cleared text only stays if Enter is pressed before
            ' leaving, because otherwise the snapshot is restored.
            If e.KeyCode = Keys.Escape Then
                Me.ActiveControl.Text = ""
            End If
        End If

    End Sub


    ''' <summary>
    ''' F3 and F5 act only while their buttons are visible, so the function keys follow the same
    ''' rules that mctlInput_GotFocus sets for the buttons.
    ''' </summary>
    Private Sub frmExcel01_KeyDown(sender As Object, e As System.Windows.Forms.KeyEventArgs) Handles Me.KeyDown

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

    ''' <summary>
    ''' Marks Enter characters as handled, which leaves Enter to the KeyDown logic.
    ''' </summary>
    Private Sub frmExcel01_KeyPress(sender As Object, e As KeyPressEventArgs) Handles Me.KeyPress

        If e.KeyChar = ChrW(Keys.Return) Then
            e.Handled = True
        End If

    End Sub


    ''' <summary>
    ''' The caption doubles as the run state: btnF3_Click sets this text while working, so F1 then
    ''' asks for a stop instead of closing the form.
    ''' </summary>
    Private Sub btnF1_Click(sender As Object, e As EventArgs) Handles btnF1.Click
        If btnF1.Text = "印刷中止" Then
            mblnStop = True
        Else
            Me.Close()
        End If

    End Sub

    ''' <summary>
    ''' The lookup dialog is modal, and afterwards the code box is refocused so that
    ''' mctlInput_GotFocus can pick up gstrCode.
    ''' </summary>
    Private Sub btnF5_Click(sender As Object, e As EventArgs) Handles btnF5.Click
        frmSTokui_h.ShowDialog()

        If mintHelpScn = 1 Then
            txtInput0.Focus()
        Else
            txtInput1.Focus()
        End If

    End Sub

    Private Sub chkPrint_Click(sender As Object, e As EventArgs) Handles chkPrint.Click
        txtInput0.Focus()

    End Sub

    ''' <summary>
    ''' On the very first focus change mctlControl is Nothing, so the TypeOf test fails and nothing
    ''' is restored.
    ''' </summary>
    Private Sub mResetGotFocus(ByVal sender As Object, ByVal e As System.EventArgs)

        If TypeOf mctlControl Is TextBox Then
            If mblnChangeInput = False Then
                mctlControl.Text = mstrChangeInput
            End If
        End If

        mctlControl = Me.ActiveControl
        mstrChangeInput = Me.ActiveControl.Text
        mblnChangeInput = False

    End Sub

    Private Sub btnF3_Click(sender As Object, e As EventArgs) Handles btnF3.Click

        ' Any runtime error lands at Err_010 and shows its own description; a cancel shows
        ' strWorkMsg.
        On Error GoTo Err_010

        ' Locks the inputs and switches the form to run mode: F1 becomes the stop button, F3 and
        ' F5 are hidden, and three progress bars follow the three passes.
        Dim i As Integer
        For i = 0 To 3
            mctlInput(i).Enabled = False
            mctlInput(i).BackColor = mctlInput(i).BackColor
        Next i

        lblHelpMsg.Text = "処理中"
        mblnStop = False
        btnF1.Text = "印刷中止"
        btnF3.Visible = False
        btnF5.Visible = False

        pbrProg0.Visible = True
        pbrProg1.Visible = True
        pbrProg2.Visible = True
        pbrProg0.Value = 0
        pbrProg1.Value = 0
        pbrProg2.Value = 0

        btnF1.Focus()
        ' Repaints the form before the long work starts.
        My.Application.DoEvents()


        Dim intTempKensu As Integer
        ' Counts the records in the supplier master. The temporary totals file gets exactly this
        ' many records, so its record numbers line up with supplier record numbers.
        FileOpen(1, gdbSTokui, OpenMode.Random, , , Len(gudtSTokui))
        intTempKensu = LOF(1) / Len(gudtSTokui)
        FileClose()

        Dim strWorkMsg As String
        ' Serves as the default message; a cancel replaces it, and on a runtime error
        ' Err.Description replaces it.
        strWorkMsg = "既にＥＸＣＥＬが起動しています。"

        '仮項目エクセル
        Dim tmp仕入台帳 As String = gstrMfd + "仕入台帳Tmp.xlsx"
        '印刷時に追加書き換えforamを使用する
        Dim xlsapp01 As Microsoft.Office.Interop.Excel.Application
        Dim xlsbook01 As Microsoft.Office.Interop.Excel.Workbook
        Dim xlssheet01 As Microsoft.Office.Interop.Excel.Worksheet

        ' Opens the template in a separate Excel instance, with events, recalculation and screen
        ' updates turned off while the cells are filled.
        xlsapp01 = CreateObject("Excel.Application")
        xlsbook01 = xlsapp01.Workbooks.Open(tmp仕入台帳)
        xlssheet01 = xlsbook01.Worksheets(1)

        xlsapp01.EnableEvents = False
        xlsapp01.Calculation = Excel.XlCalculation.xlCalculationManual
        xlsapp01.ScreenUpdating = False

        Dim strDate As String
        Dim i丁数 As Integer, intRec As Integer, int最終行 As Integer, i計 As Integer, k As Integer
        Dim dblKurikosi As Double, dblKin As Double, dblSyohi As Double
        Dim blnFlg As Boolean

        'Workr関連
        FileOpen(2, gDbTmp001 & "Tmp", OpenMode.Output)
        ' Opening the file for Output and closing it again empties the temporary file before it is
        ' reopened for random access.
        FileClose()
        FileOpen(2, gDbTmp001 & "Tmp", OpenMode.Random, , , Len(gudtTemp))

        ' Zeroes the accumulators and then calls gDimStruc before the blank record is written once
        ' for each supplier.
        For i = 0 To gcintStrucTempIndex
            gdblTmp(i) = 0
        Next
        gDimStruc()

        i丁数 = 0
        Do Until i丁数 = intTempKensu
            i丁数 = i丁数 + 1
            FilePut(2, gudtTemp, i丁数)
        Loop
        FileClose()

        ' Pass 1 adds every purchase record dated up to the cut-off into the temporary record
        ' numbered by its billing supplier intSeikyu; it skips records whose supplier or billing
        ' number is zero.
        FileOpen(1, gDbShiDen & "DAT", OpenMode.Random, , , Len(gudtShiDen))   '仕入
        FileOpen(2, gDbTmp001 & "Tmp", OpenMode.Random, , , Len(gudtTemp))
        FileOpen(5, gDbShiDen & "KEI", OpenMode.Random, , , Len(gudtDenkei))

        Dim bytHensyu As Byte
        '仕入データ編集し仮項目に書く
        If LOF(1) / Len(gudtShiDen) > 0 Then
            pbrProg0.Maximum = LOF(1) / Len(gudtShiDen)
            i丁数 = 0
            Do Until i丁数 = LOF(1) / Len(gudtShiDen)
                i丁数 = i丁数 + 1
                pbrProg0.Value = i丁数

                bytHensyu = 0

                gudtShiDen.strTeki = ""
                FileGet(1, gudtShiDen, i丁数)
                If gudtShiDen.intTokui = 0 Or gudtShiDen.intSeikyu = 0 Then bytHensyu = 1
                If gudtShiDen.intHi1 > mintDate Then bytHensyu = 1
                If bytHensyu = 0 Then
                    ' Works as read, modify, write: the billing supplier's totals are loaded,
                    ' changed between gStrucDim and gDimStruc, and written back to the same record
                    ' number.
                    FileGet(2, gudtTemp, gudtShiDen.intSeikyu)

                    '金額計算　
                    gStrucDim()
                    ' Slot 0 marks that the supplier has at least one transaction.
                    gdblTmp(0) = 1
                    ' Slot 1 holds payments, which have a negative intSyo and their amount in
                    ' dblUtanka. Slot 2 holds plain amounts, slot 3 remarks starting "税込", slot 4
                    ' remarks starting "立替" or "非課税", slot 5 remarks starting "消費税", and slot 6
                    ' slip tax.
                    If gudtShiDen.intSyo < 0 Then
                        gdblTmp(1) = gdblTmp(1) + gudtShiDen.dblUtanka
                    Else
                        If gudtShiDen.sngSuryo * gudtShiDen.dblUtanka < 0 Then
                            ' Rounds the amount by adding srtHasu/10 plus 0.009 away from zero and
                            ' then applying Fix. With srtHasu 5, 123.4 gives Fix(123.909) = 123
                            ' and 123.5 gives 124; with srtHasu 0 the fraction is simply cut off.
                            dblKin = Fix(gudtShiDen.sngSuryo * gudtShiDen.dblUtanka - gudtSettei.srtHasu / 10 - 0.009)
                        Else
                            dblKin = Fix(gudtShiDen.sngSuryo * gudtShiDen.dblUtanka + gudtSettei.srtHasu / 10 + 0.009)
                        End If
                        ' blnFlg makes the remark prefixes exclusive: the first match wins, and
                        ' anything unmatched counts as a plain amount.
                        blnFlg = False
                        If VB.Left(gudtShiDen.strTeki, 2) = "税込" Then
                            gdblTmp(3) = gdblTmp(3) + dblKin
                            blnFlg = True
                        End If
                        If VB.Left(gudtShiDen.strTeki, 2) = "立替" And blnFlg = False Then
                            gdblTmp(4) = gdblTmp(4) + dblKin
                            blnFlg = True
                        End If
                        If VB.Left(gudtShiDen.strTeki, 3) = "非課税" And blnFlg = False Then
                            gdblTmp(4) = gdblTmp(4) + dblKin
                            blnFlg = True
                        End If
                        If VB.Left(gudtShiDen.strTeki, 3) = "消費税" And blnFlg = False Then
                            gdblTmp(5) = gdblTmp(5) + dblKin
                            blnFlg = True
                        End If
                        If blnFlg = False Then
                            gdblTmp(2) = gdblTmp(2) + dblKin
                        End If
                    End If
                    ' A line number of 99 with a nonzero intDenRec points to a slip total record,
                    ' and its dblZei is added to slot 6.
                    If gudtShiDen.srtGyoNo = 99 And gudtShiDen.intDenRec > 0 Then
                        FileGet(5, gudtDenkei, gudtShiDen.intDenRec)
                        gdblTmp(6) = gdblTmp(6) + gudtDenkei.dblZei
                    End If

                    gDimStruc()
                    FilePut(2, gudtTemp, gudtShiDen.intSeikyu)
                End If

                My.Application.DoEvents()
                If mblnStop = True Then
                    strWorkMsg = "処理を中断しました。"
                    GoTo Err_010
                End If
            Loop
        End If
        pbrProg0.Value = pbrProg0.Maximum
        FileClose()

        'ソート処理    
        FileOpen(1, gDbTmp001 & "Tmp", OpenMode.Random, , , Len(gudtTemp))
        ' Pass 2 reads temporary record i and supplier record i together, since both describe the
        ' same supplier.
        FileOpen(4, gdbSTokui, OpenMode.Random, , , Len(gudtSTokui))

        gintSortKensu = 0
        If LOF(1) / Len(gudtTemp) > 0 Then
            pbrProg1.Maximum = LOF(1) / Len(gudtTemp)
            i丁数 = 0
            Do Until i丁数 = LOF(1) / Len(gudtTemp)
                i丁数 = i丁数 + 1
                pbrProg1.Value = i丁数
                FileGet(1, gudtTemp, i丁数)
                gStrucDim()

                FileGet(4, gudtSTokui, i丁数)

                blnFlg = False
                ' Leaves a supplier out when it has neither an opening balance nor transactions,
                ' when a closing day is given and differs, or when its code falls outside the
                ' start and end codes. Val of an empty box is 0, so an empty end code excludes
                ' every code above 0.
                If gudtSTokui.dblKin1 = 0 And gdblTmp(0) = 0 Then
                    blnFlg = True
                End If
                If Trim(txtInput3.Text) <> "" And Trim(txtInput3.Text) <> Trim(gudtSTokui.strSime) Then
                    blnFlg = True
                End If
                If Val(gudtSTokui.strCode) < Val(txtInput0.Text) Then
                    blnFlg = True
                End If
                If Val(gudtSTokui.strCode) > Val(txtInput1.Text) Then
                    blnFlg = True
                End If
                ' Taxes plain amounts with the same rounding; with sngTax 10 and srtHasu 0, an
                ' amount of 500 gives Fix(50.009) = 50.
                If gdblTmp(2) < 0 Then
                    dblSyohi = Fix(gdblTmp(2) * gudtSettei.sngTax / 100 - gudtSettei.srtHasu / 10 - 0.009)
                Else
                    dblSyohi = Fix(gdblTmp(2) * gudtSettei.sngTax / 100 + gudtSettei.srtHasu / 10 + 0.009)
                End If
                ' When intTax is 0, the computed tax is added to slot 5; any other intTax uses
                ' slots 5 and 6 instead.
                If gudtSTokui.intTax = 0 Then
                    dblSyohi = gdblTmp(5) + dblSyohi
                Else
                    dblSyohi = gdblTmp(5) + gdblTmp(6)
                End If
                ' Works out the closing balance as the opening dblKin1, minus payments, plus all
                ' amounts and tax; for example 1000 - 300 + 500 + 50 = 1250. With chkPrint
                ' checked, a zero result drops the supplier.
                dblKurikosi = gudtSTokui.dblKin1 - gdblTmp(1) + gdblTmp(2) + gdblTmp(3) + gdblTmp(4) + dblSyohi
                If chkPrint.Checked = True And dblKurikosi = 0 Then
                    blnFlg = True
                End If

                If blnFlg = False Then
                    ' Appends selected suppliers from index 1 upward, with gintJunban keeping the
                    ' record number and gdblHikaku the numeric code; gcoSort runs after each
                    ' append.
                    gintSortKensu = gintSortKensu + 1
                    ReDim Preserve gdblHikaku(gintSortKensu)
                    ReDim Preserve gdblTemp(gintSortKensu)
                    ReDim Preserve gintJuni(gintSortKensu)
                    ReDim Preserve gintJunban(gintSortKensu)
                    gintJunban(gintSortKensu) = i丁数
                    gdblHikaku(gintSortKensu) = Val(gudtSTokui.strCode)

                    'ソート処理
                    gcoSort()
                End If
            Loop
        End If

        'Close関連
        FileClose()
        pbrProg1.Value = pbrProg1.Maximum


        ' When no supplier is selected nothing is printed, but Excel is still closed further down.
        If gintSortKensu > 0 Then


            '帳票処理
            FileOpen(1, gDbTmp001 & "Tmp", OpenMode.Random, , , Len(gudtTemp))
            ' Pass 3 keeps the temporary totals, the supplier master, the transactions and the
            ' slip totals open together; the supplier master also supplies the names shown in
            ' column G.
            FileOpen(2, gdbSTokui, OpenMode.Random, , , Len(gudtSTokui))
            FileOpen(3, gDbShiDen & "DAT", OpenMode.Random, , , Len(gudtShiDen))
            FileOpen(4, gDbShiDen & "KEI", OpenMode.Random, , , Len(gudtDenkei))
            FileOpen(5, gDbSyohin, OpenMode.Random, , , Len(gudtSyohin))

            pbrProg2.Maximum = gintSortKensu
            i丁数 = 0
            Do Until i丁数 = gintSortKensu
                i丁数 = i丁数 + 1
                pbrProg2.Value = i丁数

                ' gintJuni gives the position in gintJunban of the i-th page, so pages come out in
                ' the order that gcoSort leaves there.
                intRec = gintJunban(gintJuni(i丁数))
                FileGet(1, gudtTemp, intRec)
                gStrucDim()
                gSTokuiStrClear()
                FileGet(2, gudtSTokui, intRec)
                ' Applies the same presence test as pass 2.
                If gudtSTokui.dblKin1 <> 0 Or gdblTmp(0) > 0 Then
                    If gdblTmp(2) < 0 Then
                        dblSyohi = Fix(gdblTmp(2) * gudtSettei.sngTax / 100 - gudtSettei.srtHasu / 10 - 0.009)
                    Else
                        dblSyohi = Fix(gdblTmp(2) * gudtSettei.sngTax / 100 + gudtSettei.srtHasu / 10 + 0.009)
                    End If
                    ' Sets the page's tax line: intTax 1 or 2 prints the slip tax total, 3 or 4
                    ' prints none, and any other value prints the computed tax.
                    If gudtSTokui.intTax = 1 Or gudtSTokui.intTax = 2 Then
                        dblSyohi = gdblTmp(6)
                    End If
                    If gudtSTokui.intTax = 3 Or gudtSTokui.intTax = 4 Then
                        dblSyohi = 0
                    End If
                    i計 = 0

                    ' The leading apostrophe stops Excel from turning the code or the dates into
                    ' numbers.
                    xlssheet01.Range("A2").Value = "'" & Trim(gudtSTokui.strCode) & " " & Trim(gudtSTokui.strName)
                    xlssheet01.Range("A3").Value = "期間= " & txtInput2.Text & " まで"
                    xlssheet01.Range("B5").Value = "繰越"
                    xlssheet01.Range("F5").Value = Format(gudtSTokui.dblKin1, "###,##0")

                    ' Row 5 holds the opening balance, so the detail rows start at row 6.
                    int最終行 = 5   'dbl繰越を設定しているので
                    k = 0

                    Dim int仮数 As Integer

                    int仮数 = 0
                    ' Each selected supplier rescans the whole transaction file and keeps only the
                    ' records billed to intRec.
                    int仮数 = LOF(3) / Len(gudtShiDen)
                    Do Until k = int仮数
                        k = k + 1

                        gudtShiDen.strTeki = ""
                        FileGet(3, gudtShiDen, k)
                        blnFlg = False
                        If gudtShiDen.intTokui = 0 Or gudtShiDen.intSeikyu = 0 Then
                            blnFlg = True
                        End If

                        '得意先請求先飛ばし
                        If gudtShiDen.intSeikyu <> intRec Then
                            blnFlg = True
                        End If

                        If blnFlg = False Then

                            ' The empty branch skips records dated after the cut-off.
                            If gudtShiDen.intHi1 > mintDate Then

                            Else
                                int最終行 = int最終行 + 1
                                strDate = gstrDate8(gudtShiDen.intHi1)
                                xlssheet01.Range("A" & int最終行).Value = "'" & strDate

                                '符合の制御を行う
                                If gudtShiDen.intSyo < 0 Then
                                    ' A payment puts prefixed remarks in column B, its amount in
                                    ' column E and a label in column D, and lowers the running
                                    ' balance held in the in-memory gudtSTokui.dblKin1.
                                    strDate = "支払＞＞" & Trim(gudtShiDen.strTeki)
                                    xlssheet01.Range("B" & int最終行).Value = "'" & strDate
                                    xlssheet01.Range("E" & int最終行).Value = Format(gudtShiDen.dblUtanka, "###,##0")
                                    xlssheet01.Range("D" & int最終行).Value = "支払"
                                    '20151206　繰越金額追加
                                    If intRec = gudtShiDen.intSeikyu Then
                                        gudtSTokui.dblKin1 = gudtSTokui.dblKin1 - gudtShiDen.dblUtanka
                                        '20151206ここまで
                                    End If
                                Else
                                    xlssheet01.Range("B" & int最終行).Value = "'" & Trim(gudtShiDen.strTeki)

                                    '20151225数量に小数がついてくる現象を解消「
                                    If gudtShiDen.sngSuryo = Fix(gudtShiDen.sngSuryo) Then
                                        ' Whole quantities print without decimals and others with
                                        ' one decimal place. With "###,###" a zero prints as an
                                        ' empty cell, while column F uses "##0" so that zero
                                        ' shows.
                                        xlssheet01.Range("C" & int最終行).Value = Format(gudtShiDen.sngSuryo, "###,###")
                                    Else
                                        xlssheet01.Range("C" & int最終行).Value = Format(gudtShiDen.sngSuryo, "###,##0.0")
                                    End If
                                    '----------------------------------------end


                                    '20151225単価に小数点がある場合の処理を追加
                                    If gudtShiDen.dblUtanka = Fix(gudtShiDen.dblUtanka) Then
                                        xlssheet01.Range("D" & int最終行).Value = Format(gudtShiDen.dblUtanka, "###,###")
                                    Else
                                        xlssheet01.Range("D" & int最終行).Value = Format(gudtShiDen.dblUtanka, "###,##0.0")
                                    End If
                                    '----------------------------------------------end
                                    If gudtShiDen.sngSuryo * gudtShiDen.dblUtanka < 0 Then
                                        dblKin = Fix(gudtShiDen.sngSuryo * gudtShiDen.dblUtanka - gudtSettei.srtHasu / 10 - 0.009)
                                    Else
                                        dblKin = Fix(gudtShiDen.sngSuryo * gudtShiDen.dblUtanka + gudtSettei.srtHasu / 10 + 0.009)
                                    End If
                                    xlssheet01.Range("E" & int最終行).Value = Format(dblKin, "###,###")
                                    '20151206　繰越金額追加
                                    If intRec = gudtShiDen.intSeikyu Then
                                        gudtSTokui.dblKin1 = gudtSTokui.dblKin1 + dblKin
                                        '20151206ここまで
                                    End If
                                End If
                                ' Column F carries the running balance after this line.
                                xlssheet01.Range("F" & int最終行).Value = Format(gudtSTokui.dblKin1, "###,##0")

                                ' When the transaction's own supplier differs from the billing
                                ' supplier, its code and name are read into gudtSTokuiTmp and
                                ' shown in column G.
                                If gudtShiDen.intTokui <> intRec Then
                                    gudtSTokuiTmp.strCode = ""
                                    gudtSTokuiTmp.strNa = ""
                                    FileGet(2, gudtSTokuiTmp, gudtShiDen.intTokui)

                                    xlssheet01.Range("G" & int最終行).Value = Trim(gudtSTokuiTmp.strCode) & Trim(gudtSTokuiTmp.strNa)
                                End If

                                My.Application.DoEvents()
                                If mblnStop = True Then
                                    strWorkMsg = "処理を中断しました。"
                                    GoTo Err_010
                                End If

                            End If

                        End If

                    Loop
                    '
                    ' '外税消費税"の設定
                    ' 
                    If dblSyohi <> 0 Then
                        ' A nonzero tax gets one extra row that adds it to the running balance, so
                        ' the last value in column F matches the closing balance.
                        int最終行 = int最終行 + 1
                        xlssheet01.Range("A" & int最終行).Value = "'"
                        xlssheet01.Range("B" & int最終行).Value = "'外税消費税"
                        xlssheet01.Range("E" & int最終行).Value = Format(dblSyohi, "###,###")
                        gudtSTokui.dblKin1 = gudtSTokui.dblKin1 + dblSyohi
                        xlssheet01.Range("F" & int最終行).Value = Format(gudtSTokui.dblKin1, "###,##0")
                    End If


                    '
                    '
                    'Worksheetの枠に枠を設定s
                    '
                    xlssheet01.Range("A4:G" & int最終行).Select()

                    ' Draws borders from header row 4 to the last detail row.
                    With xlsapp01.Selection
                        .Borders(gcxlEdgeLeft).Weight = gcxlThin
                        .Borders(gcxlEdgeTop).Weight = gcxlMedium
                        .Borders(gcxlEdgeBottom).Weight = gcxlThin
                        .Borders(gcxlEdgeRight).Weight = gcxlThin
                        .Borders(gcxlInsideVertical).Weight = gcxlThin
                        .Borders(gcxlInsideHorizontal).Weight = gcxlHairline
                    End With

                    '印刷処理()
                    xlssheet01.PrintOut(, , 1, , , , True)

                    'Worksheetの行を削除

                    xlssheet01.Rows("5:" & int最終行).Select()
                    ' After one copy is printed, rows 5 to the last are deleted with an upward
                    ' shift so the next supplier starts again from the template's own rows; row 5
                    ' is rewritten for each page.
                    xlsapp01.Selection.Delete(Shift:=gcxlUp)


                End If
                My.Application.DoEvents()
                If mblnStop = True Then
                    strWorkMsg = "処理を中断しました。"
                    GoTo Err_010
                End If
            Loop
        End If
        'Workr関連       
        FileClose()

        'エクセル終了
        xlsapp01.DisplayAlerts = False
        ' Save prompts are turned off so that closing the workbook and quitting Excel does not
        ' stop for a dialog.
        xlsbook01.Close()
        xlsapp01.Application.Quit()
        xlsapp01 = Nothing : xlsbook01 = Nothing : xlssheet01 = Nothing
        '


        pbrProg0.Visible = False
        pbrProg1.Visible = False
        pbrProg2.Visible = False

        ' Returns the form to normal mode so another run can start.
        For i = 0 To 3
            mctlInput(i).Enabled = True
        Next

        btnF1.Text = "終了(F1)"
        txtInput0.Focus()

        Exit Sub

Err_010:

        ' FileClose with no argument closes every open file number, whichever pass was
        ' interrupted.
        FileClose()
        If Err.Number <> 0 Then strWorkMsg = Err.Description
        MsgBox(strWorkMsg, MsgBoxStyle.Critical)

        'エクセル終了（起動していれば）
        If xlsapp01 IsNot Nothing Then
            ' Excel is shut down only if it was created, so a failure before CreateObject leaves
            ' no instance to close.
            xlsapp01.DisplayAlerts = False
            If xlsbook01 IsNot Nothing Then xlsbook01.Close()
            xlsapp01.Application.Quit()
        End If
        xlsbook01 = Nothing : xlssheet01 = Nothing : xlsapp01 = Nothing
        '

        pbrProg0.Visible = False
        pbrProg1.Visible = False
        pbrProg2.Visible = False

        For i = 0 To 3
            mctlInput(i).Enabled = True
        Next

        btnF1.Text = "終了(F1)"
        txtInput0.Focus()

    End Sub

End Class
