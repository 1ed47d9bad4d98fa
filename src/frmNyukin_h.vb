' Shows a picker of ten payment categories read from the random-access file gDbSKubun and returns
' the user's choice through globals. Load fills a read-only three-column grid, one row per record
' slot. A double-click or Enter stores the row's column 0 value in gstrCode and its column 2 value
' in gintRecode, then closes the form. F1 closes the form without touching those globals.
Option Strict Off
Option Explicit On
Public Class frmNyukin_h

    '-------------------------------------------------------------------------------
    ' プロシージャ  : KeyDown
    ' 機能          : キーダウンイベント
    ' 返り値        :
    ' 機能説明      : [F1]キー押下された場合に中止処理（終了）
    '               :
    ' 備考          :
    '-------------------------------------------------------------------------------
    Private Sub frmNyukin_h_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles MyBase.KeyDown
        If e.KeyCode = System.Windows.Forms.Keys.F1 Then
            btnF1_Click(sender, e)
        End If
    End Sub

    '-------------------------------------------------------------------------------
    ' プロシージャ  : Form_Load
    ' 機能          : 支払区分ファイルの表示
    ' 返り値        :
    ' 機能説明      :
    '       支払区分ファイルをグリッドへ表示
    '
    ' 備考          :
    '-------------------------------------------------------------------------------
    Private Sub frmNyukin_h_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load
        Dim i As Integer

        ' The grid stays disabled while it is filled and is enabled again at the end of Load.
        grdGrid.Enabled = False
        grdGrid.AllowUserToAddRows = False
        grdGrid.RowCount = 10
        grdGrid.ColumnCount = 3

        grdGrid(0, 0).Selected = False

        ' Record length is the size of gudtKubun, so record i maps to the i-th fixed-size slot in
        ' the file.
        FileOpen(14, gDbSKubun, OpenMode.Random, , , Len(gudtKubun))
        For i = 1 To 10
            ' The fields are cleared each pass so that slots past the end of the file show a blank
            ' name instead of the previous record's name.
            gudtKubun.strCode = ""
            gudtKubun.strNa = ""
            ' LOF divided by the record length gives the record count. For example, with 3
            ' records, rows 4 to 10 read nothing and show empty names.
            If (LOF(14) / Len(gudtKubun)) >= i Then
                FileGet(14, gudtKubun, i)
            End If
            ' Columns 0 and 2 both hold the slot number i as text, not the stored strCode.
            grdGrid(0, i - 1).Value = Trim(i)           ' コード
            grdGrid(1, i - 1).Value = Trim(gudtKubun.strNa) ' 名称
            grdGrid(2, i - 1).Value = Trim(i)           ' レコード番号
        Next i
        ' Called with no arguments, FileClose closes every open file number.
        FileClose()

        grdGrid.ReadOnly = True

        grdGrid.Enabled = True
    End Sub

    '-------------------------------------------------------------------------------
    ' プロシージャ  : btnF1_Click
    ' 機能          : 中止ボタンクリック処理
    ' 返り値        :
    ' 機能説明      :
    '
    ' 備考          :
    '-------------------------------------------------------------------------------
    Private Sub btnF1_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnF1.Click
        Close()
    End Sub

    '-------------------------------------------------------------------------------
    ' プロシージャ  : grdGrid_DoubleClick
    ' 機能          : ダブルクリックイベント
    ' 返り値        :
    ' 機能説明      : グリッドの行をダブルクリックされた場合に終了
    '
    ' 備考          :
    '-------------------------------------------------------------------------------
    Private Sub grdGrid_DoubleClick(ByVal sender As Object, ByVal e As System.EventArgs) Handles grdGrid.DoubleClick
        Dim intCol As Integer
        Dim intRow As Integer

        intCol = grdGrid.CurrentCell.ColumnIndex
        intRow = grdGrid.CurrentCell.RowIndex

        gstrCode = grdGrid(0, intRow).Value   'コード
        ' The caller reads these globals after the form closes.
        gintRecode = grdGrid(2, intRow).Value

        Me.Close()
    End Sub

    '-------------------------------------------------------------------------------
    ' プロシージャ  : grdGrid_KeyDown
    ' 機能          : キーダウンイベント
    ' 返り値        :
    ' 機能説明      : [Enter]キー押下された場合にダブルクリック処理
    '
    ' 備考          :
    '-------------------------------------------------------------------------------
    Private Sub grdGrid_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles grdGrid.KeyDown
        If e.KeyCode = System.Windows.Forms.Keys.Return Then
            ' Enter reuses the double-click handler, so both ways of choosing behave the same.
            grdGrid_DoubleClick(sender, e)
        End If
    End Sub

End Class
