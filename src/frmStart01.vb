''' <summary>
''' Startup form that, on load, builds every data-file path from the executable's folder and loads
''' the basic settings record. It then opens the menu form and closes itself.
''' </summary>
Public Class frmStart01

    Private Sub frmStart01_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Me.Load

        Show()

        ReDim gdblTmp(gcintStrucTempIndex)

        Dim dataPath As String = ""
        '現在実行されているアセンブリ（EXEファイル）があるフォルダ
        dataPath = System.IO.Path.GetDirectoryName(System.Reflection.Assembly.GetExecutingAssembly().Location)

        ' Adds a trailing backslash so the joins below form valid paths, e.g. "C:\App" becomes
        ' "C:\App\".
        If Microsoft.VisualBasic.Right(dataPath, 1) <> "\" Then
            dataPath = dataPath + "\"
        End If

        gstrMfd = dataPath
        gstrHfd = dataPath
        gstrExcelDrv = dataPath
        gDbSettei = gstrMfd + "Settei.dat"
        gdbSTokui = gstrMfd + "STokui.dat"
        gDbUTokui = gstrMfd + "UTokui.dat"
        gDbSyohin = gstrMfd + "Syohin.dat"
        gDbSKubun = gstrMfd + "NKubun.dat"
        gDbKKubun = gstrMfd + "KKubun.dat"
        gDbTantou = gstrMfd + "Tantou.dat"
        gDbTani = gstrMfd + "Tani.dat"
        gDbChiku = gstrMfd + "Chiku.dat"
        gDbTantou = gstrMfd + "Tantou.dat"
        gDbBunrui = gstrMfd + "Bunrui.dat"
        gDbShiDen = gstrMfd + "ShiDen."
        gDbUriDen = gstrMfd + "UriDen."
        gDbTmp001 = gstrHfd + "temp001."
        gDbTmp002 = gstrHfd + "temp002."
        gDbTmp003 = gstrHfd + "temp003."

        ' The current value of gstrExcelPro is inserted into the path, so it must be set before
        ' this runs.
        gstrExcelPro = "C:\Program Files\Microsoft Office\Office" + gstrExcelPro + "\Excel.EXE"

        ''''基本設定の読込
        FileOpen(14, gDbSettei, OpenMode.Random, OpenAccess.Default, OpenShare.Default, Len(gudtSettei))
        ' If the file is empty or new, the current in-memory settings are written as record 1, so
        ' the read below succeeds.
        If LOF(14) < Len(gudtSettei) Then
            FilePut(14, gudtSettei, 1)
        End If
        FileGet(14, gudtSettei, 1)
        ' Called without arguments, FileClose closes every open file, not only file 14.
        FileClose()

        frmMenu01.Show()

        Me.Close()

    End Sub

    Private Sub frmStart01_FormClosed(ByVal sender As Object, ByVal e As System.Windows.Forms.FormClosedEventArgs) Handles Me.FormClosed
        Me.Dispose()
    End Sub

End Class
