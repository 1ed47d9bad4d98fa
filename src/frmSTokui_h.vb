Option Strict Off
Option Explicit On
''' <summary>
''' Lists the suppliers of STokui.dat and returns the picked row's code and record number
''' through gstrCode and gintRecode. Cancelling leaves both unchanged.
''' </summary>
Public Class frmSTokui_h

    Private Sub frmSTokui_h_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles MyBase.KeyDown
        If e.KeyCode = System.Windows.Forms.Keys.F1 Then
            btnF1_Click(sender, e)
        End If
    End Sub

    '仕入先ファイルをグリッドへ表示
    Private Sub frmSTokui_h_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load
        Dim intFile As Integer
        Dim i As Integer

        ' The grid is disabled while it fills and has no blank new row, so it shows only records
        ' read from the file.
        grdGrid.Enabled = False
        grdGrid.AllowUserToAddRows = False

        intFile = FreeFile()
        FileOpen(intFile, gdbSTokui, OpenMode.Random, , , Len(gudtSTokuiTmp))
        ' The record count is the file length over the record length, and the integer division
        ' drops a partial tail. Records are numbered from 1, so i is the record number stored in
        ' the third column.
        For i = 1 To CInt(LOF(intFile) \ Len(gudtSTokuiTmp))
            FileGet(intFile, gudtSTokuiTmp, i)
            grdGrid.Rows.Add(Trim(gudtSTokuiTmp.strCode), Trim(gudtSTokuiTmp.strNa), i)
        Next i
        FileClose(intFile)

        grdGrid.ReadOnly = True
        grdGrid.Enabled = True
    End Sub

    Private Sub btnF1_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnF1.Click
        Close()
    End Sub

    'グリッドの行をダブルクリックされた場合に終了
    Private Sub grdGrid_DoubleClick(ByVal sender As Object, ByVal e As System.EventArgs) Handles grdGrid.DoubleClick
        If grdGrid.CurrentCell Is Nothing Then Exit Sub
        ' Column 0 holds the trimmed code and column 2 the record number i from Load. With Option
        ' Strict off, the cell values convert to String and Integer implicitly.
        gstrCode = grdGrid(0, grdGrid.CurrentCell.RowIndex).Value
        gintRecode = grdGrid(2, grdGrid.CurrentCell.RowIndex).Value
        Me.Close()
    End Sub

    '[Enter]キー押下された場合にダブルクリック処理
    Private Sub grdGrid_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles grdGrid.KeyDown
        If e.KeyCode = System.Windows.Forms.Keys.Return Then
            ' Handled keeps the grid from moving to the next row on Enter, so the row picked is
            ' the one the cursor was on.
            e.Handled = True
            grdGrid_DoubleClick(sender, e)
        End If
    End Sub

    Private Sub frmSTokui_h_FormClosed(ByVal sender As Object, ByVal e As System.Windows.Forms.FormClosedEventArgs) Handles MyBase.FormClosed
        Me.Dispose()
    End Sub

End Class
