' The shared module's rules that the screens rest on.
Public Class ModuleTests

    <Fact>
    Public Sub DatesTypedInFourFormsAndInvalidOnesGiveZero()
        ' With or without slashes and with a two- or four-digit year, each form gives the same
        ' yyyymmdd number.
        For Each typed In {"261215", "26/12/15", "20261215", "2026/12/15"}
            Assert.Equal(20261215, gintDate6(typed))
        Next
        ' Empty, impossible month or day, letters and too-short input give 0.
        For Each typed In {"", "261332", "260230", "abcdef", "2612"}
            Assert.Equal(0, gintDate6(typed))
        Next
        Assert.Equal("26/01/05", gstrDate6(20260105))
        Assert.Equal("2026/01/05", gstrDate8(20260105))
        Assert.Equal(20260105, gintDate6(gstrDate6(20260105)))
    End Sub

    <Fact>
    Public Sub SortKeepsAscendingOrderAndArrivalForEqualKeys()
        Dim keys = {3.0, 1.0, 3.0, 2.0}
        gintSortKensu = 0
        ' Each key is appended at index gintSortKensu and gcoSort rerun, one record at a time.
        For Each key In keys
            gintSortKensu += 1
            ReDim Preserve gdblHikaku(gintSortKensu)
            ReDim Preserve gdblTemp(gintSortKensu)
            ReDim Preserve gintJuni(gintSortKensu)
            gdblHikaku(gintSortKensu) = key
            gcoSort()
        Next
        ' Record numbers by ascending key, ties in arrival order: keys 3,1,3,2 give 2,4,1,3; index
        ' 0 is unused.
        Assert.Equal({2, 4, 1, 3}, gintJuni.Skip(1))
    End Sub

    <Fact>
    Public Sub SupplierCodeFindsRecordAndLeavesOtherFilesOpen()
        Ui.Fresh()
        Ui.Supplier(1, "001", "山田商店", "20", 0)
        Ui.Supplier(2, "002", "鈴木商事", "20", 0)
        gdbSTokui = Ui.Folder() & "STokui.dat"
        FileOpen(1, Ui.Folder() & "Settei.dat", OpenMode.Random, , , Len(gudtSettei))
        Try
            ' The code is trimmed before matching; a hit loads gudtSTokui and returns its record
            ' number, and a miss or empty code gives 0; file 1 stays readable afterwards.
            Assert.Equal(2, gintSTokui(" 002 "))
            Assert.Equal("鈴木商事", Trim(gudtSTokui.strNa))
            Assert.Equal(0, gintSTokui("009"))
            Assert.Equal(0, gintSTokui(""))
            FileGet(1, gudtSettei, 1)
            Assert.Equal(10, gudtSettei.sngTax)
        Finally
            FileClose(1)
        End Try
    End Sub

End Class
