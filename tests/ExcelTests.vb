Imports OfficeOpenXml

Public Class ExcelTests

    ' Three suppliers closing on the 20th: slips in two months, a payment, a 税込 and a 非課税 line,
    ' a slip after the date, a purchase by another supplier; supplier 3 closes at zero.
    Private Shared Sub MakeData()
        Ui.Fresh()
        Ui.Supplier(1, "001", "山田商店", "20", 1000, kin2:=800)
        Ui.Supplier(2, "002", "鈴木商事", "20", 500, kin2:=500)
        Ui.Supplier(3, "003", "佐藤物産", "20", 0)
        Ui.Slip("DAT", 1, 1, 20261105, "品物Ａ", 2, 500)
        Ui.Slip("DAT", 2, 1, 20261203, "税込品物", 1, 1100)
        Ui.Slip("DAT", 1, 1, 20261205, "非課税品", 1, 200)
        Ui.Slip("DAT", 1, 1, 20261210, "振込", 0, 400, syo:=-1)
        ' Dated 26/12/20, after the 26/12/15 entered in PrintLedger, so it is left off the ledger.
        Ui.Slip("DAT", 1, 1, 20261220, "品物Ｄ", 1, 9999)
        Ui.Slip("DAT", 2, 2, 20261201, "品物Ｃ", 3, 100)
        Ui.Slip("DAT", 3, 3, 20261202, "非課税品", 1, 1000)
        Ui.Slip("DAT", 3, 3, 20261203, "振込", 0, 1000, syo:=-1)
        ' Kept in the NEN file and dated before November; the ledger for 001 does not list it.
        Ui.Slip("NEN", 1, 1, 20261025, "品物Ｚ", 1, 100)
    End Sub

    Private Shared Sub PrintLedger(zeroSkipped As Boolean)
        Ui.OnUi(
            Sub(menu)
                Dim f As frmExcel01 = Nothing
                Ui.Screen(AddressOf menu.btnExcel01.PerformClick,
                    Sub()
                        f = Forms.frmExcel01
                        ' When ticked, the zero-balance supplier 003 is left out, as
                        ' LedgerPrintSkipsZeroBalanceWhenTicked checks.
                        f.chkPrint.Checked = zeroSkipped
                        ' The following lambdas type the range end 003, the date 261215 and the
                        ' closing day 20, then set the answer to OK and press F3.
                        Ui.Type(f.txtInput0, "001")
                    End Sub,
                    Sub() Ui.Type(f.txtInput1, "003"),
                    Sub() Ui.Type(f.txtInput2, "261215"),
                    Sub() Ui.Type(f.txtInput3, "20"),
                    Sub()
                        Ui.Answer(DialogResult.OK)
                        Ui.Press(f, Keys.F3)
                        Assert.Equal("終了(F1)", f.btnF1.Text)
                    End Sub)
            End Sub)
    End Sub

    <Fact>
    Public Sub LedgerPrintGivesAPagePerSupplier()
        MakeData()
        ' Read first so the test can show that the print leaves the template file byte-for-byte
        ' unchanged.
        Dim template = IO.File.ReadAllBytes(Ui.Folder() & "仕入台帳Tmp.xlsx")
        PrintLedger(False)
        Dim pages = PrintedPages()
        ' One page per supplier from 001 to 003, since none is skipped.
        Assert.Equal(3, pages.Length)
        ' Balances run 1000 + 1000 = 2000, + 1100 = 3100, + 200 = 3300, − 400 = 2900, and the 100
        ' tax line then gives 3000.
        Assert.Equal(Lines(
            "仕入台帳||||||",
            "001 山田商店株式会社||||||",
            "期間= 26/12/15 まで||||||",
            "日付|摘要|数量|単価|金額|残高|納入先",
            "|繰越||||1000|",
            "2026/11/05|品物Ａ|2|500|1000|2000|",
            "2026/12/03|税込品物|1|1100|1100|3100|002鈴木商事",
            "2026/12/05|非課税品|1|200|200|3300|",
            "2026/12/10|支払＞＞振込||支払|400|2900|",
            "|外税消費税|||100|3000|"), pages(0))
        ' 500 + 300 = 800, and the tax line adds 30, a tenth of 300, for 830.
        Assert.Equal(Lines(
            "仕入台帳||||||",
            "002 鈴木商事株式会社||||||",
            "期間= 26/12/15 まで||||||",
            "日付|摘要|数量|単価|金額|残高|納入先",
            "|繰越||||500|",
            "2026/12/01|品物Ｃ|3|100|300|800|",
            "|外税消費税|||30|830|"), pages(1))
        ' Supplier 003's payment of 1000 brings its balance to 0.
        Assert.Contains("2026/12/03|支払＞＞振込||支払|1000|0|", pages(2).Replace(vbTab, "|"))
        Assert.Empty(Ui.Messages)
        Assert.Equal(template, IO.File.ReadAllBytes(Ui.Folder() & "仕入台帳Tmp.xlsx"))
    End Sub

    <Fact>
    Public Sub LedgerPrintSkipsZeroBalanceWhenTicked()
        MakeData()
        PrintLedger(True)
        Dim pages = PrintedPages()
        ' The second line of each page starts with the supplier code; 003, closing at 0, is gone.
        Assert.Equal({"001", "002"}, pages.Select(Function(p) p.Split({vbCrLf}, StringSplitOptions.None)(1).Substring(0, 3)))
    End Sub

    ' 印刷(F3) shows only after a valid date was confirmed with Enter.
    <Fact>
    Public Sub LedgerPrintWantsValidDate()
        MakeData()
        Ui.OnUi(
            Sub(menu)
                Dim f As frmExcel01 = Nothing
                Ui.Screen(AddressOf menu.btnExcel01.PerformClick,
                    Sub()
                        f = Forms.frmExcel01
                        ' 261332 has month 13, so focus stays in the date box and F3 stays hidden
                        ' until a real date is entered.
                        Ui.Type(f.txtInput2, "261332")
                    End Sub,
                    Sub()
                        Assert.True(f.txtInput2.Focused)
                        Assert.False(f.btnF3.Visible)
                        Ui.Type(f.txtInput2, "261215")
                    End Sub,
                    Sub() Assert.True(f.btnF3.Visible))
            End Sub)
    End Sub

    ' The ledger print's pages, as the Excel stand-in prints them.
    Private Shared Function PrintedPages() As String()
        ' Pages are split on the form-feed line PrintOut writes after each page, and
        ' RemoveEmptyEntries drops the empty piece after the last one.
        Return IO.File.ReadAllText(Ui.Folder() & "仕入台帳Tmp.prn").Split({vbFormFeed & vbCrLf}, StringSplitOptions.RemoveEmptyEntries)
    End Function

    Private Shared Function Lines(ParamArray rows As String()) As String
        ' Ends with CrLf too, since Worksheet.Text ends every row with one.
        Return String.Join(vbCrLf, rows).Replace("|", vbTab) & vbCrLf
    End Function

    ' Rows 3 and 5 on of the first sheet, cells A to H by their text, "|" between.
    Private Shared Function Sheet(name As String) As List(Of String)
        Using package As New ExcelPackage(New IO.FileInfo(Ui.Folder() & name))
            Dim ws = package.Workbook.Worksheets(1)
            ' A3 comes first, then rows 5 to the last used row; empty cells become empty strings.
            Dim rows As New List(Of String) From {CStr(ws.Cells("A3").Value)}
            For r = 5 To ws.Dimension.End.Row
                rows.Add(String.Join("|", Enumerable.Range(1, 8).Select(Function(c) If(ws.Cells(r, c).Value Is Nothing, "", CStr(ws.Cells(r, c).Value)))))
            Next
            Return rows
        End Using
    End Function

    Private Shared Function ExcelWindow(caption As String) As Boolean
        ' True when a visible open form has this caption, since the window that
        ' Application.Visible shows is titled with the workbook's file name.
        Return Application.OpenForms.Cast(Of Form).Any(Function(x) x.Text = caption AndAlso x.Visible)
    End Function

    <Fact>
    Public Sub PurchaseListWritesRowsAndTotals()
        MakeData()
        Ui.OnUi(
            Sub(menu)
                Dim f As frmExcel02 = Nothing
                Ui.Screen(AddressOf menu.btnExcel02.PerformClick,
                    Sub()
                        f = Forms.frmExcel02
                        Ui.Type(f.txtInput0, "001")
                    End Sub,
                    Sub() Ui.Type(f.txtInput1, "003"),
                    Sub() Ui.Type(f.txtInput2, "261215"),
                    Sub() Ui.Type(f.txtInput3, "20"),
                    Sub()
                        Ui.Answer(DialogResult.OK)
                        Ui.Press(f, Keys.F3)
                        Assert.True(ExcelWindow("請求一覧表.xlsx"))
                        Assert.Equal("終了(F1)", f.btnF1.Text)
                        Assert.True(f.txtInput0.Enabled)
                    End Sub)
                Assert.Empty(Ui.Messages)
            End Sub)
        ' In each row the third value is the first minus the second, and the last is the third
        ' plus the fourth and fifth: 1000 − 400 = 600 and 600 + 2100 + 100 = 2800. 合計 adds each
        ' column, so 1500 − 1400 = 100 and 100 + 2400 + 130 = 2630.
        Assert.Equal({"期間=26/12/15締め     仕入先範囲=001 ～ 003     締日=20",
                      "001|山田商店|1000|400|600|2100|100|2800",
                      "002|鈴木商事|500||500|300|30|830",
                      "003|佐藤物産|0|1000|-1000|||-1000",
                      "|合計|1500|1400|100|2400|130|2630"}, Sheet("仕入一覧表.xlsx"))
    End Sub

    <Fact>
    Public Sub SupplierSummaryWritesPeriodTotals()
        MakeData()
        Ui.OnUi(
            Sub(menu)
                Dim f As frmExcel03 = Nothing
                Ui.Screen(AddressOf menu.btnExcel03.PerformClick,
                    Sub()
                        f = Forms.frmExcel03
                        Ui.Type(f.txtInput0, "001")
                    End Sub,
                    Sub() Ui.Type(f.txtInput1, "003"),
                    Sub() Ui.Type(f.txtInput2, "261201"),
                    Sub()
                        ' F3 stays hidden until the end date is entered.
                        Assert.False(f.btnF3.Visible)
                        Ui.Type(f.txtInput3, "261215")
                    End Sub,
                    Sub()
                        Assert.True(f.btnF3.Visible)
                        Ui.Answer(DialogResult.OK)
                        Ui.Press(f, Keys.F3)
                        Assert.True(ExcelWindow("仕入先集計表.xlsx"))
                    End Sub)
                Assert.Empty(Ui.Messages)
            End Sub)
        ' The same rule holds here: 1900 − 400 = 1500 and 1500 + 1300 + 0 = 2800, and for 003,
        ' −1000 + 1000 = 0. 合計 gives 2400 − 1400 = 1000 and 1000 + 2600 = 3600.
        Assert.Equal({"期間=26/12/01 ～ 26/12/15     仕入先範囲=001 ～ 003",
                      "001|山田商店株式会社|1900|400|1500|1300|0|2800",
                      "002|鈴木商事株式会社|500|0|500|300|0|800",
                      "003|佐藤物産株式会社|0|1000|-1000|1000|0|0",
                      "|合計|2400|1400|1000|2600|0|3600"}, Sheet("仕入先集計表.xlsx"))
    End Sub

    ' A missing template gives the error's own message and leaves the form usable: the purchase
    ' list fails on the copy, before Excel starts; the ledger print when Excel opens the template.
    <Fact>
    Public Sub MissingTemplateGivesMessage()
        MakeData()
        Dim templates = {"仕入一覧Tmp.xlsx", "仕入台帳Tmp.xlsx"}
        For Each template In templates
            ' Moved aside rather than deleted; Finally puts them back so later tests still find
            ' them.
            IO.File.Move(Ui.Folder() & template, Ui.Folder() & template & ".away")
        Next
        Try
            Ui.OnUi(
                Sub(menu)
                    ' Order matters: Ui.Messages is expected to hold the purchase list's message
                    ' first, then the ledger's.
                    For Each button In {menu.btnExcel02, menu.btnExcel01}
                        Dim f As Form = Nothing
                        Ui.Screen(AddressOf button.PerformClick,
                            Sub()
                                ' Taken as the last form in OpenForms, the one the button has just
                                ' opened.
                                f = Application.OpenForms.Cast(Of Form).Last()
                                Ui.Type(f.Controls.Find("txtInput2", True)(0), "261215")
                            End Sub,
                            Sub()
                                Ui.Answer(DialogResult.OK)
                                Ui.Press(f, Keys.F3)
                                Assert.Equal("終了(F1)", f.Controls.Find("btnF1", True)(0).Text)
                                Assert.True(f.Controls.Find("txtInput0", True)(0).Enabled)
                                Assert.Equal(1, Application.OpenForms.Cast(Of Form).Count(Function(x) x.Modal))
                            End Sub)
                    Next
                    ' One message per screen, each naming its own missing template.
                    Assert.Equal(2, Ui.Messages.Count)
                    Assert.Contains(templates(0), Ui.Messages(0))
                    Assert.Contains(templates(1), Ui.Messages(1))
                End Sub)
        Finally
            For Each template In templates
                IO.File.Move(Ui.Folder() & template & ".away", Ui.Folder() & template)
            Next
        End Try
    End Sub

End Class
