''' <summary>
''' 共通モジュール: データファイルのパス、レコード構造、検索画面の戻り値、ソート、日付変換。
''' </summary>
Module modCommon

    'データフォルダとファイル名（frmStart01で設定）
    Public gstrMfd As String
    Public gstrHfd As String
    Public gstrExcelDrv As String
    Public gstrExcelPro As String
    Public gDbSettei As String
    Public gdbSTokui As String
    Public gDbUTokui As String
    Public gDbSyohin As String
    Public gDbSKubun As String
    Public gDbKKubun As String
    Public gDbTantou As String
    Public gDbTani As String
    Public gDbChiku As String
    Public gDbBunrui As String
    Public gDbShiDen As String
    Public gDbUriDen As String
    Public gDbTmp001 As String
    Public gDbTmp002 As String
    Public gDbTmp003 As String

    '検索画面の戻り値
    Public gstrCode As String = ""
    Public gintRecode As Integer

    'ソート
    Public gintSortKensu As Integer
    ''' <summary>
    ''' These are gcoSort's arrays, all used from index 1. gdblHikaku holds each key at its arrival
    ''' number, gdblTemp the keys in ascending order, and gintJuni the arrival number at each sorted
    ''' position. The caller sizes them to an upper bound of at least gintSortKensu.
    ''' </summary>
    Public gdblHikaku() As Double
    Public gdblTemp() As Double
    Public gintJuni() As Integer
    Public gintJunban() As Integer

    '集計ワーク
    Public Const gcintStrucTempIndex As Integer = 10
    Public gdblTmp() As Double

    'Excelの定数
    Public Const gcxlEdgeLeft As Integer = 7
    Public Const gcxlEdgeTop As Integer = 8
    Public Const gcxlEdgeBottom As Integer = 9
    Public Const gcxlEdgeRight As Integer = 10
    Public Const gcxlInsideVertical As Integer = 11
    Public Const gcxlInsideHorizontal As Integer = 12
    Public Const gcxlThin As Integer = 2
    Public Const gcxlMedium As Integer = -4138
    Public Const gcxlHairline As Integer = 1
    Public Const gcxlUp As Integer = -4162

    '基本設定（Settei.dat）
    Public Structure utpSettei
        Dim srtHasu As Short            '端数（0:切捨て 5:四捨五入）
        Dim sngTax As Single            '消費税率（％）
        <VBFixedString(8)> Dim strSKhi1 As String   '前回支払予定表更新日
        <VBFixedString(8)> Dim strSKhi2 As String   '前回仕入先台帳更新日
    End Structure
    Public gudtSettei As utpSettei

    '仕入先（STokui.dat）
    Public Structure utpSTokui
        ''' <summary>
        ''' VBFixedString gives each text field a fixed width, so Len of the structure is a constant
        ''' record length for the random-access file calls.
        ''' </summary>
        <VBFixedString(6)> Dim strCode As String
        <VBFixedString(40)> Dim strName As String
        <VBFixedString(20)> Dim strNa As String     '略称
        <VBFixedString(2)> Dim strSime As String    '締日
        <VBFixedString(2)> Dim strSyukin As String  '支払日
        Dim dblKin1 As Double           '前回繰越
        Dim dblKin2 As Double           '台帳残高
        Dim intTax As Integer
    End Structure
    Public gudtSTokui As utpSTokui
    ''' <summary>
    ''' A second buffer of the same layout. The search screen reads into it, so listing suppliers
    ''' leaves the record in gudtSTokui untouched.
    ''' </summary>
    Public gudtSTokuiTmp As utpSTokui

    '仕入伝票（ShiDen.DAT/NEN/BAK/年別）
    Public Structure utpShiDen
        Dim intTokui As Integer         '仕入先レコード番号
        Dim intSeikyu As Integer        '請求先レコード番号
        Dim intHi1 As Integer
        Dim intHi2 As Integer
        Dim intHi3 As Integer
        Dim intSyo As Integer           '負は支払
        <VBFixedString(40)> Dim strTeki As String
        Dim sngSuryo As Single
        Dim dblUtanka As Double
        Dim srtGyoNo As Short           '99は伝票の消費税行
        Dim intDenRec As Integer        'ShiDen.KEIのレコード番号
    End Structure
    Public gudtShiDen As utpShiDen

    '伝票計（ShiDen.KEI）
    Public Structure utpDenkei
        Dim dblZei As Double
    End Structure
    Public gudtDenkei As utpDenkei

    '集計ワーク（temp001.Tmp）
    Public Structure utpTemp
        ''' <summary>
        ''' VBFixedArray(10) gives bounds 0 to 10, so each temp001.Tmp record holds 11 Doubles.
        ''' </summary>
        <VBFixedArray(gcintStrucTempIndex)> Dim dblTmp() As Double
    End Structure
    Public gudtTemp As utpTemp

    '支払区分（NKubun.dat）
    Public Structure utpKubun
        <VBFixedString(10)> Dim strCode As String
        <VBFixedString(20)> Dim strNa As String
    End Structure
    Public gudtKubun As utpKubun

    '商品（Syohin.dat）
    Public Structure utpSyohin
        <VBFixedString(6)> Dim strCode As String
    End Structure
    Public gudtSyohin As utpSyohin

    '日付入力（yyMMdd, yy/MM/dd, yyyyMMdd, yyyy/MM/dd）をyyyymmddに。日付でなければ0
    Public Function gintDate6(ByVal strDate As String) As Integer
        Dim strWork As String
        Dim dtmWork As Date
        ' Slashes go first, so 26/12/15 becomes 261215 and then 20261215. A 6-character input
        ' always gets the 20 prefix, so two-digit years fall in 2000 to 2099.
        strWork = Replace(Trim(strDate), "/", "")
        If Len(strWork) = 6 Then strWork = "20" & strWork
        If Len(strWork) <> 8 Then Return 0
        ' Exact parsing turns impossible dates such as 20261332 into 0, as it does any non-digit
        ' text of the right length.
        If Not Date.TryParseExact(strWork, "yyyyMMdd", Globalization.CultureInfo.InvariantCulture, Globalization.DateTimeStyles.None, dtmWork) Then Return 0
        Return CInt(strWork)
    End Function

    'yyyymmdd → yy/MM/dd
    Public Function gstrDate6(ByVal intDate As Integer) As String
        ' Drops the century: 20261215 gives 2026/12/15 and then 26/12/15.
        Return Mid(gstrDate8(intDate), 3)
    End Function

    'yyyymmdd → yyyy/MM/dd
    Public Function gstrDate8(ByVal intDate As Integer) As String
        ' Zero padding keeps the slices in place; 0 comes out as 0000/00/00.
        Dim strWork As String = Format(intDate, "00000000")
        Return Mid(strWork, 1, 4) & "/" & Mid(strWork, 5, 2) & "/" & Mid(strWork, 7, 2)
    End Function

    '仕入先コードからレコード番号を取得（gudtSTokuiに読込）。無ければ0
    Public Function gintSTokui(ByVal strCode As String) As Integer
        Dim intFile As Integer
        Dim intRec As Integer
        ' On a match, gudtSTokui keeps that record. When nothing matches it holds the last record
        ' read, and for a blank code or an empty file it is left as it was.
        gintSTokui = 0
        If Trim(strCode) = "" Then Exit Function
        intFile = FreeFile()
        FileOpen(intFile, gdbSTokui, OpenMode.Random, , , Len(gudtSTokui))
        ' A linear scan that stops at the first match, so a duplicated code resolves to its lowest
        ' record number.
        For intRec = 1 To CInt(LOF(intFile) \ Len(gudtSTokui))
            FileGet(intFile, gudtSTokui, intRec)
            If Trim(gudtSTokui.strCode) = Trim(strCode) Then
                gintSTokui = intRec
                Exit For
            End If
        Next
        FileClose(intFile)
    End Function

    'gdblTmp → gudtTemp
    Public Sub gDimStruc()
        ' Clone gives the record its own array, so later writes to gdblTmp don't change it.
        ' gdblTmp must already be allocated.
        gudtTemp.dblTmp = CType(gdblTmp.Clone(), Double())
    End Sub

    'gudtTemp → gdblTmp
    Public Sub gStrucDim()
        gdblTmp = CType(gudtTemp.dblTmp.Clone(), Double())
    End Sub

    '追加されたgintSortKensu件目を、gdblHikakuの昇順でgintJuniに挿入（同値は到着順）
    Public Sub gcoSort()
        Dim i As Integer
        i = gintSortKensu
        ' Call once per key, after raising gintSortKensu and setting gdblHikaku(gintSortKensu).
        ' Larger keys shift one place right, and the strict > leaves equal keys in arrival order.
        ' Keys 5, 3, 5 give gintJuni(1 to 3) = 2, 1, 3.
        Do While i > 1 AndAlso gdblTemp(i - 1) > gdblHikaku(gintSortKensu)
            gdblTemp(i) = gdblTemp(i - 1)
            gintJuni(i) = gintJuni(i - 1)
            i = i - 1
        Loop
        gdblTemp(i) = gdblHikaku(gintSortKensu)
        gintJuni(i) = gintSortKensu
    End Sub

    'gudtSTokuiの文字項目をクリア
    Public Sub gSTokuiStrClear()
        ' dblKin1, dblKin2 and intTax are not reset here.
        gudtSTokui.strCode = ""
        gudtSTokui.strName = ""
        gudtSTokui.strNa = ""
        gudtSTokui.strSime = ""
        gudtSTokui.strSyukin = ""
    End Sub

End Module
