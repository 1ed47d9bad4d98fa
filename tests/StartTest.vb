''' <summary>
''' Starts the program without Settei.dat and checks that the menu shows and Settei.dat is recreated
''' holding exactly one record.
''' </summary>
Public Class StartTest

    <Fact>
    Public Sub StartCreatesSetteiAndOpensMenu()
        IO.File.Delete(Ui.Folder() & "Settei.dat")
        Ui.OnUi(
            Sub(menu)
                Assert.True(menu.Visible)
                Assert.Equal(CLng(Len(gudtSettei)), FileLen(Ui.Folder() & "Settei.dat"))
            End Sub)
    End Sub

End Class
