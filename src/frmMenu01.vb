''' <summary>
''' Main menu for the program's screens. Each button opens one screen with ShowDialog, so the menu
''' waits until that screen closes. F1 closes the menu itself, whether the key reaches the form or
''' the button is clicked.
''' </summary>
Public Class frmMenu01

    Private Sub frmMenu01_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles Me.KeyDown
        If e.KeyCode = Keys.F1 Then
            ' The key event's arguments are handed on as the click's EventArgs. The click handler
            ' ignores both, so the key and the button behave alike.
            Call btnF1_Click(sender, e)
        End If
    End Sub

    Private Sub btnF1_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnF1.Click
        Me.Close()
    End Sub

    Private Sub btnMonita01_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnMonita01.Click
        ' frmMonita01 and the other screens are used through their VB default instances, so each
        ' click opens the same shared form object unless it has been disposed.
        frmMonita01.ShowDialog()
    End Sub

    Private Sub btnExcel01_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnExcel01.Click
        frmExcel01.ShowDialog()
    End Sub

    Private Sub btnExcel02_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnExcel02.Click
        frmExcel02.ShowDialog()
    End Sub

    Private Sub btnExcel03_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnExcel03.Click
        frmExcel03.ShowDialog()
    End Sub

    Private Sub btnKousin01_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnKousin01.Click
        frmKousin01.ShowDialog()
    End Sub

    Private Sub btnKousin02_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnKousin02.Click
        frmKousin02.ShowDialog()
    End Sub

    Private Sub btnNyukin_h_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnNyukin_h.Click
        frmNyukin_h.ShowDialog()
    End Sub

    Private Sub btnBackup_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnBackup.Click
        frmBackup.ShowDialog()
    End Sub

    Private Sub btnRestore_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnRestore.Click
        frmRestore.ShowDialog()
    End Sub

End Class
