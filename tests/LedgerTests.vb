''' <summary>
''' Builds supplier and slip record files through Ui, then drives the payment monitor, the two
''' lookups and the two update screens as a user would, checking grids, message texts and the files
''' left behind. Each test begins from Ui.Fresh, so no test depends on files another test wrote.
''' Screen steps run one after another, and each relies on the focus and state that the previous
''' field's Enter check left. The update tests read STokui.dat and the ShiDen files afterwards to
''' check the balances and which slips were moved.
''' </summary>
Public Class LedgerTests

    ' Three suppliers; supplier 1 has purchases (one bought by supplier 2), a payment and a slip
    ' after the date; supplier 3 closes on another day.
    Private Shared Sub MakeData()
        Ui.Fresh()
        Ui.Supplier(1, "001", "山田商店", "20", 1000)
        Ui.Supplier(2, "002", "鈴木商事", "20", 500)
        Ui.Supplier(3, "003", "佐藤物産", "10", 0)
        Ui.Slip("DAT", 1, 1, 20261201, "品物Ａ", 2, 500)
        Ui.Slip("DAT", 2, 1, 20261205, "品物Ｂ", 1, 300)
        Ui.Slip("DAT", 1, 1, 20261210, "振込", 0, 400, syo:=-1)
        Ui.Slip("DAT", 2, 2, 20261211, "品物Ｃ", 3, 100)
        Ui.Slip("DAT", 1, 1, 20261220, "品物Ｄ", 1, 9999)
        Ui.Slip("DAT", 3, 3, 20261205, "品物Ｅ", 1, 700)
    End Sub

    ''' <summary>
    ''' Joins a row's cell values with "|", so an empty cell shows as nothing between bars, as in
    ''' "|消費税|||130|2,030||".
    ''' </summary>
    Private Shared Function Row(grid As DataGridView, r As Integer) As String
        Return String.Join("|", Enumerable.Range(0, grid.ColumnCount).Select(Function(c) CStr(grid(c, r).Value)))
    End Function

    <Fact>
    Public Sub MonitorShowsLedgerUpToDate()
        MakeData()
        Ui.OnUi(
            Sub(menu)
                Dim f As frmMonita01 = Nothing
                Ui.Screen(AddressOf menu.btnMonita01.PerformClick,
                    Sub()
                        f = Forms.frmMonita01
                        Ui.Type(f.txtInput0, "001")
                    End Sub,
                    Sub()
                        Assert.Equal("山田商店", f.lblTokui.Text)
                        Ui.Type(f.txtInput1, "261215")
                    End Sub,
                    Sub()
                        Assert.True(f.btnF3.Visible)
                        Ui.Press(f, Keys.F3)
                        ' Five rows: the carried-over balance, the three slips with intSeikyu 1
                        ' dated up to 261215, and a tax line; 品物Ｃ is billed to supplier 2 and 品物Ｄ
                        ' falls after the date.
                        Assert.Equal(5, f.grdGrid.RowCount)
                        Assert.Equal("|前回繰越金額||||1,000||", Row(f.grdGrid, 0))
                        Assert.Equal("2026/12/01|品物Ａ|2|500|1,000|2,000|0|", Row(f.grdGrid, 1))
                        ' The last column holds 鈴木商事, the slip's intTokui supplier, and stays
                        ' empty on supplier 1's own slips.
                        Assert.Equal("2026/12/05|品物Ｂ|1|300|300|2,300|0|鈴木商事", Row(f.grdGrid, 2))
                        Assert.Equal("2026/12/10|振込||支払|400|1,900||", Row(f.grdGrid, 3))
                        ' Running balance: 1,000 + 2×500 = 2,000, + 300 = 2,300, − 400 paid =
                        ' 1,900, then 10 % tax on the 1,300 bought, 130, gives 2,030.
                        Assert.Equal("|消費税|||130|2,030||", Row(f.grdGrid, 4))
                        ' F1 on the shown grid goes back to input.
                        Ui.Press(f, Keys.F1)
                    End Sub,
                    Sub()
                        Assert.True(f.Visible)
                        Assert.True(f.txtInput0.Focused)
                    End Sub)
            End Sub)
    End Sub

    ' The form's own checks: an unknown code keeps the focus and F3 hidden; F5's lookup hands a
    ' supplier back into the field, where the Enter check shows its name.
    <Fact>
    Public Sub MonitorChecksCodeAndTakesLookup()
        MakeData()
        Ui.OnUi(
            Sub(menu)
                Dim f As frmMonita01 = Nothing
                Ui.Screen(AddressOf menu.btnMonita01.PerformClick,
                    Sub()
                        f = Forms.frmMonita01
                        Ui.Type(f.txtInput0, "999")
                    End Sub,
                    Sub()
                        ' "999" matches no supplier record, so the Enter check keeps the focus in
                        ' the code field and F3 stays hidden.
                        Assert.True(f.txtInput0.Focused)
                        Assert.False(f.btnF3.Visible)
                        Ui.Press(f, Keys.F5)
                    End Sub,
                    Sub()
                        Dim h = Forms.frmSTokui_h
                        ' Each supplier is listed as code, short name and record number.
                        Assert.Equal({"001|山田商店|1", "002|鈴木商事|2", "003|佐藤物産|3"}, Enumerable.Range(0, h.grdGrid.RowCount).Select(Function(r) Row(h.grdGrid, r)))
                        ' Picking the second row and pressing Enter hands "002" back to the
                        ' monitor's code field.
                        h.grdGrid.CurrentCell = h.grdGrid(0, 1)
                        h.grdGrid.Focus()
                        Ui.Send("{ENTER}")
                    End Sub,
                    Sub()
                        Assert.Equal("002", f.txtInput0.Text)
                        Assert.Equal("鈴木商事", f.lblTokui.Text)
                        Assert.True(f.txtInput1.Focused)
                    End Sub)
            End Sub)
    End Sub

    <Fact>
    Public Sub PaymentCategoriesListTenSlotsAndHandBackPick()
        Ui.Fresh()
        Ui.Kubun(1, "現金")
        Ui.Kubun(2, "振込")
        Ui.Kubun(3, "手形")
        ' gstrCode and gintRecode are shared globals that the lookup writes; they are cleared
        ' before and reset after so other tests see no leftover pick.
        gstrCode = ""
        Ui.OnUi(
            Sub(menu)
                Ui.Screen(AddressOf menu.btnNyukin_h.PerformClick,
                    Sub()
                        Dim h = Forms.frmNyukin_h
                        ' Ten rows even though only three categories were written; an empty slot
                        ' still shows its number, as "10||10".
                        Assert.Equal(10, h.grdGrid.RowCount)
                        Assert.Equal("3|手形|3", Row(h.grdGrid, 2))
                        Assert.Equal("10||10", Row(h.grdGrid, 9))
                        h.grdGrid.CurrentCell = h.grdGrid(0, 1)
                        h.grdGrid.Focus()
                        Ui.Send("{ENTER}")
                    End Sub)
                ' The pick is read from the globals after the dialog has closed: code "2" and
                ' record 2.
                Assert.Equal("2", gstrCode)
                Assert.Equal(2, gintRecode)
            End Sub)
        gstrCode = ""
        gintRecode = 0
    End Sub

    <Fact>
    Public Sub PaymentScheduleUpdateClosesSuppliersOfTheDay()
        MakeData()
        ' 品物Ｈ has intTokui and intSeikyu 0, so it belongs to no supplier and has to stay in
        ' ShiDen.DAT.
        Ui.Slip("DAT", 0, 0, 20261205, "品物Ｈ", 1, 50)
        Ui.OnUi(
            Sub(menu)
                Dim f As frmKousin01 = Nothing
                Ui.Screen(AddressOf menu.btnKousin01.PerformClick,
                    Sub()
                        f = Forms.frmKousin01
                        ' Code range 001 to 003, date 261215 and closing day "20"; suppliers 1 and
                        ' 2 have "20", supplier 3 has "10" and is left out.
                        Ui.Type(f.txtInput0, "001")
                    End Sub,
                    Sub() Ui.Type(f.txtInput1, "003"),
                    Sub() Ui.Type(f.txtInput2, "261215"),
                    Sub() Ui.Type(f.txtInput3, "20"),
                    Sub()
                        ' Answer is armed before F3 so both the confirmation box and the result
                        ' box are answered and noted.
                        Ui.Answer(DialogResult.OK)
                        Ui.Press(f, Keys.F3)
                    End Sub)
                Assert.Equal({"正常に更新されました。"}, Ui.Messages)
            End Sub)
        ' Supplier 1: 1,000 + 1,000 + 300 − 400 + 130 tax = 2,030. Supplier 2: 500 + 3×100 + 30
        ' tax = 830, since 品物Ｂ counts for supplier 1 through its intSeikyu. Supplier 3 stays 0.
        Assert.Equal(2030, Ui.ReadSupplier(1).dblKin1)
        Assert.Equal(830, Ui.ReadSupplier(2).dblKin1)
        Assert.Equal(0, Ui.ReadSupplier(3).dblKin1)
        ' Left in DAT: the slip after the date, supplier 3's slip and the slip with no supplier.
        Assert.Equal({"品物Ｄ", "品物Ｅ", "品物Ｈ"}, Ui.Slips("DAT").Select(Function(s) Trim(s.strTeki)))
        Assert.Equal({"品物Ａ", "品物Ｂ", "振込", "品物Ｃ"}, Ui.Slips("026").Select(Function(s) Trim(s.strTeki)))
        ' Moved slips are copied to ShiDen.026 and to ShiDen.NEN, and NEN also gets one tax slip
        ' per closed supplier, 130 and 30, dated the closing date.
        Assert.Equal({"品物Ａ", "品物Ｂ", "振込", "品物Ｃ", "消費税", "消費税"}, Ui.Slips("NEN").Select(Function(s) Trim(s.strTeki)))
        Assert.Equal({130.0, 30.0}, Ui.Slips("NEN").Skip(4).Select(Function(s) s.dblUtanka))
        Assert.Equal(20261215, Ui.Slips("NEN")(5).intHi1)
        ' ShiDen.BAK holds all seven DAT slips as they were before the update.
        Assert.Equal(7, Ui.Slips("BAK").Count)
        Ui.OnUi(Sub(menu) Ui.Screen(AddressOf menu.btnKousin01.PerformClick, Sub() Assert.Equal("26/12/15", Forms.frmKousin01.lblKosinHi.Text)))
    End Sub

    <Fact>
    Public Sub PaymentScheduleUpdateWantsClosingDay()
        MakeData()
        Ui.OnUi(
            Sub(menu)
                Dim f As frmKousin01 = Nothing
                Ui.Screen(AddressOf menu.btnKousin01.PerformClick,
                    Sub()
                        f = Forms.frmKousin01
                        Ui.Type(f.txtInput2, "261215")
                    End Sub,
                    Sub()
                        Ui.Answer(DialogResult.OK)
                        Ui.Press(f, Keys.F3)
                    End Sub)
                Assert.Equal({"締日が設定されていません。"}, Ui.Messages)
            End Sub)
        ' Without a closing day the update stops at its message: DAT keeps its six slips, the
        ' balance stays 1,000 and no NEN file is made.
        Assert.Equal(6, Ui.Slips("DAT").Count)
        Assert.Equal(1000, Ui.ReadSupplier(1).dblKin1)
        Assert.False(IO.File.Exists(Ui.Folder() & "ShiDen.NEN"))
    End Sub

    ''' <summary>
    ''' NEN slips on both sides of 261215: 品物Ａ and a 400 payment up to it; 品物Ｆ, a 50 payment and
    ''' supplier 2's 品物Ｇ after it.
    ''' </summary>
    Private Shared Sub MakeNen()
        Ui.Fresh()
        Ui.Supplier(1, "001", "山田商店", "20", 1000)
        Ui.Supplier(2, "002", "鈴木商事", "20", 500)
        Ui.Slip("NEN", 1, 1, 20261201, "品物Ａ", 2, 500)
        Ui.Slip("NEN", 1, 1, 20261210, "振込", 0, 400, syo:=-1)
        Ui.Slip("NEN", 1, 1, 20261216, "品物Ｆ", 1, 200)
        Ui.Slip("NEN", 1, 1, 20261218, "振込", 0, 50, syo:=-1)
        Ui.Slip("NEN", 1, 2, 20261220, "品物Ｇ", 1, 100)
    End Sub

    ''' <summary>
    ''' Runs the ledger update for 261215 with the given answer to its message boxes; either way the
    ''' form is disposed after F3.
    ''' </summary>
    Private Shared Sub LedgerUpdate(answer As DialogResult)
        Ui.OnUi(
            Sub(menu)
                Dim f As frmKousin02 = Nothing
                Ui.Screen(AddressOf menu.btnKousin02.PerformClick,
                    Sub()
                        f = Forms.frmKousin02
                        Ui.Type(f.txtInput0, "261215")
                    End Sub,
                    Sub()
                        Ui.Answer(answer)
                        Ui.Press(f, Keys.F3)
                        Assert.True(f.IsDisposed)
                    End Sub)
            End Sub)
    End Sub

    <Fact>
    Public Sub LedgerUpdateSetsBalancesAndKeepsLaterRecords()
        MakeNen()
        LedgerUpdate(DialogResult.OK)
        Assert.Equal({"更新実行！！  再度確認して下さい。", "正常に更新されました。"}, Ui.Messages)
        ' dblKin2 is dblKin1 taken back past the later slips: supplier 1, 1,000 − 200 + 50 = 850;
        ' supplier 2, 500 − 100 = 400. Only those later slips remain in NEN.
        Assert.Equal(850, Ui.ReadSupplier(1).dblKin2)
        Assert.Equal(400, Ui.ReadSupplier(2).dblKin2)
        Assert.Equal({"品物Ｆ", "振込", "品物Ｇ"}, Ui.Slips("NEN").Select(Function(s) Trim(s.strTeki)))
        Ui.OnUi(Sub(menu) Ui.Screen(AddressOf menu.btnKousin02.PerformClick, Sub() Assert.Equal("26/12/15", Forms.frmKousin02.lblKosinHi.Text)))
    End Sub

    <Fact>
    Public Sub LedgerUpdateCancelChangesNothing()
        MakeNen()
        LedgerUpdate(DialogResult.Cancel)
        ' Cancelling at the confirmation leaves dblKin2 at 0 and all five NEN slips in place.
        Assert.Equal(0, Ui.ReadSupplier(1).dblKin2)
        Assert.Equal(5, Ui.Slips("NEN").Count)
    End Sub

End Class
