Option Strict Off
Option Explicit On

Imports VB = Microsoft.VisualBasic
''' <summary>
''' Holds the form ID constant, which names both the template file and the per-call working copy,
''' and the single function that turns one request row into one form file.
''' </summary>
Module basSetXML0032_1

    '------------------------------------------------------------------------------
    '機能：XMLの設定
    '
    '引数：strFileLineData  -  IN  要求データの１行を格納した構造体
    '　　　intSinSetNum     -  IN  何番目のセットか
    '  　　strSinseiUnit    -  I/O 申請書１件の情報格納構造体（申請書名など）
    '
    '戻値：0                -  正常
    '      0以外            - 「0」以外（エラーコード）
    '
    '備考：
    '------------------------------------------------------------------------------
    Private Const FileID As String = "495001903201810004" '帳票ID

    ''' <summary>
    ''' Fills one declaration form from one request row, then saves it, moves it into the set's
    ''' folder and records its file name in strSinseiUnit. Returns 0 only after every step succeeds,
    ''' and -1 otherwise. The error log codes are -42 for load, -40 for item write, -46 for save and
    ''' -41 for the folder move.
    ''' </summary>
    Public Function SetXML0032_1( _
                                ByRef strFileLineData As T_FileData, _
                                ByVal intSinSetNum As Short, _
                                ByRef strSinseiUnit As ikkatuSinFileUnit _
                          ) As Short


        '★★エラー時変数
        Const ProcName As String = "SetXML0032_1()"

        '変数の設定
        Dim intRet As Short '戻り値
        Dim intLoopCnt As Short '汎用カウンタ
        ' Receives the document loaded from the working copy by XMLLoad; the item writes change it
        ' in memory and XMLSave writes it back to the same working copy path.
        Dim xmlDom As MSXML2.DOMDocument60 'XMLドキュメント
        ' Filled by XMLLoad with the DataRoot node; every SetXMLItemWrite call resolves its item
        ' path from this node, so it must be set before the first write.
        Dim pXMLNode As MSXML2.IXMLDOMNode 'XMLノード
        ' Path of the template, which is only read by FileCopy and is never loaded or changed
        ' here.
        Dim strXMLFlNNm As String
        Dim strOutFolder As String
        ' Holds what GetFileName returns for the working copy path; the same value goes to
        ' AppointSetFolder and, on success, into strSinseiUnit.strSinseiFileName.
        Dim strSinsaFlNNm As String
        ' The working copy path; it is loaded, saved and passed to AppointSetFolder, so all three
        ' steps act on the same file.
        Dim strCopySinseiFileName As String
        ' With its trailing slash the prefix joins directly to each item name, so cell 3 is
        ' written to A-810004-001_1/申請年月日/年号.
        Dim strSinseiBunki As String

        '初期化
        SetXML0032_1 = -1
        ' Starts empty; it is read only after XMLLoad has returned 0.
        pXMLNode = Nothing
        ' A new DOM is created on every call, so nothing from the previous row is carried over.
        xmlDom = New MSXML2.DOMDocument60
        ' The template is read from the XML folder under the application directory, named by the
        ' form ID.
        strXMLFlNNm = My.Application.Info.DirectoryPath & "\XML\" & FileID & ".xml"

        '新しい分岐ファイル名の作成
        '(形式: FileID+"_01.xml")
        FileCopy(strXMLFlNNm, My.Application.Info.DirectoryPath & "\" & "XML" & "\" & FileID & "_01.xml")

        ' Every call uses the same working file name, FileID & "_01.xml", in the XML folder. This
        ' copy has to be saved and moved out before the next row is processed, or the next call
        ' will write over it.
        strCopySinseiFileName = My.Application.Info.DirectoryPath & "\" & "XML" & "\" & FileID & "_01.xml"

        'XMLファイルのOpen
        intRet = XMLLoad(strCopySinseiFileName, "DataRoot", xmlDom, pXMLNode)
        ' The failed load is logged as -42. The function returns -1, which was set at the start.
        If intRet <> 0 Then
            ' The logged number is intSinseiNum, which is not declared in this function and is a
            ' different name from the parameter intSinSetNum.
            Call ErrLogMake(-42, intSinseiNum, "")
            ' Leaves directly rather than through SetXML0032_1_err, and the working copy created
            ' by FileCopy is left in the XML folder.
            Exit Function
        End If

        ' Every item path is relative to the DataRoot node returned by XMLLoad, and begins with
        ' this form section prefix.
        strSinseiBunki = "A-810004-001_1/"

        '任意の処理グループ

        intRet = SetXMLItemWrite(Trim(strFileLineData.strFileCellData(3)), strSinseiBunki & "申請年月日/年号", pXMLNode)
        ' Each result is added to intRet instead of tested, so a failed write does not stop the
        ' later ones; all mandatory items are attempted and the total is checked once after the
        ' last write.
        intRet = intRet + SetXMLItemWrite(Trim(strFileLineData.strFileCellData(4)), strSinseiBunki & "申請年月日/年", pXMLNode)
        intRet = intRet + SetXMLItemWrite(Trim(strFileLineData.strFileCellData(5)), strSinseiBunki & "申請年月日/月", pXMLNode)
        intRet = intRet + SetXMLItemWrite(Trim(strFileLineData.strFileCellData(6)), strSinseiBunki & "申請年月日/日", pXMLNode)
        ' Cells 7 and 8 hold the two parts of the addressee postal code, written as separate
        ' items, followed by the address and the addressee in cells 9 and 10.
        intRet = intRet + SetXMLItemWrite(Trim(strFileLineData.strFileCellData(7)), strSinseiBunki & "あて先郵便番号/配達局番号", pXMLNode)
        intRet = intRet + SetXMLItemWrite(Trim(strFileLineData.strFileCellData(8)), strSinseiBunki & "あて先郵便番号/町域番号", pXMLNode)
        intRet = intRet + SetXMLItemWrite(Trim(strFileLineData.strFileCellData(9)), strSinseiBunki & "あて先住所", pXMLNode)
        intRet = intRet + SetXMLItemWrite(Trim(strFileLineData.strFileCellData(10)), strSinseiBunki & "あて先", pXMLNode)
        ' The labour insurance number is split over five cells, 11 to 15, each written to its own
        ' child of 労働保険番号; the same five-part layout recurs under 事業 with cells 101 to 105.
        intRet = intRet + SetXMLItemWrite(Trim(strFileLineData.strFileCellData(11)), strSinseiBunki & "労働保険番号/府県", pXMLNode)
        intRet = intRet + SetXMLItemWrite(Trim(strFileLineData.strFileCellData(12)), strSinseiBunki & "労働保険番号/所掌", pXMLNode)
        intRet = intRet + SetXMLItemWrite(Trim(strFileLineData.strFileCellData(13)), strSinseiBunki & "労働保険番号/管轄", pXMLNode)
        intRet = intRet + SetXMLItemWrite(Trim(strFileLineData.strFileCellData(14)), strSinseiBunki & "労働保険番号/基幹番号", pXMLNode)
        intRet = intRet + SetXMLItemWrite(Trim(strFileLineData.strFileCellData(15)), strSinseiBunki & "労働保険番号/枝番号", pXMLNode)
        intRet = intRet + SetXMLItemWrite(Trim(strFileLineData.strFileCellData(16)), strSinseiBunki & "各種区分/管轄_2", pXMLNode)
        intRet = intRet + SetXMLItemWrite(Trim(strFileLineData.strFileCellData(17)), strSinseiBunki & "各種区分/保険関係", pXMLNode)
        intRet = intRet + SetXMLItemWrite(Trim(strFileLineData.strFileCellData(18)), strSinseiBunki & "各種区分/業種", pXMLNode)
        intRet = intRet + SetXMLItemWrite(Trim(strFileLineData.strFileCellData(19)), strSinseiBunki & "各種区分/産業分類", pXMLNode)
        ' Dates are kept as four cells in the order era, year, month, day; here cells 20 to 23
        ' fill the four children of 事業廃止等年月日, as cells 3 to 6 did for 申請年月日.
        intRet = intRet + SetXMLItemWrite(Trim(strFileLineData.strFileCellData(20)), strSinseiBunki & "事業廃止等年月日/年号", pXMLNode)
        intRet = intRet + SetXMLItemWrite(Trim(strFileLineData.strFileCellData(21)), strSinseiBunki & "事業廃止等年月日/年", pXMLNode)
        intRet = intRet + SetXMLItemWrite(Trim(strFileLineData.strFileCellData(22)), strSinseiBunki & "事業廃止等年月日/月", pXMLNode)
        intRet = intRet + SetXMLItemWrite(Trim(strFileLineData.strFileCellData(23)), strSinseiBunki & "事業廃止等年月日/日", pXMLNode)
        ' Cells 24 to 26 fill three worker counts as single items with no child elements.
        intRet = intRet + SetXMLItemWrite(Trim(strFileLineData.strFileCellData(24)), strSinseiBunki & "常時使用労働者数", pXMLNode)
        intRet = intRet + SetXMLItemWrite(Trim(strFileLineData.strFileCellData(25)), strSinseiBunki & "雇用保険被保険者数", pXMLNode)
        intRet = intRet + SetXMLItemWrite(Trim(strFileLineData.strFileCellData(26)), strSinseiBunki & "免除対象高年齢労働者数", pXMLNode)
        ' The confirmed premium breakdown runs from cell 27 to cell 48: two four-cell dates for
        ' the start and end of the calculation period, then groups of base, rate and amount for
        ' each premium type.
        intRet = intRet + SetXMLItemWrite(Trim(strFileLineData.strFileCellData(27)), strSinseiBunki & "確定保険料算定内訳/算定開始年月日/年号", pXMLNode)
        intRet = intRet + SetXMLItemWrite(Trim(strFileLineData.strFileCellData(28)), strSinseiBunki & "確定保険料算定内訳/算定開始年月日/年", pXMLNode)
        intRet = intRet + SetXMLItemWrite(Trim(strFileLineData.strFileCellData(29)), strSinseiBunki & "確定保険料算定内訳/算定開始年月日/月", pXMLNode)
        intRet = intRet + SetXMLItemWrite(Trim(strFileLineData.strFileCellData(30)), strSinseiBunki & "確定保険料算定内訳/算定開始年月日/日", pXMLNode)
        intRet = intRet + SetXMLItemWrite(Trim(strFileLineData.strFileCellData(31)), strSinseiBunki & "確定保険料算定内訳/算定終了年月日/年号", pXMLNode)
        intRet = intRet + SetXMLItemWrite(Trim(strFileLineData.strFileCellData(32)), strSinseiBunki & "確定保険料算定内訳/算定終了年月日/年", pXMLNode)
        intRet = intRet + SetXMLItemWrite(Trim(strFileLineData.strFileCellData(33)), strSinseiBunki & "確定保険料算定内訳/算定終了年月日/月", pXMLNode)
        intRet = intRet + SetXMLItemWrite(Trim(strFileLineData.strFileCellData(34)), strSinseiBunki & "確定保険料算定内訳/算定終了年月日/日", pXMLNode)
        ' Each premium type uses three consecutive cells in the order base, rate, amount; for
        ' example cells 35 to 37 fill 労働算定額, 労働保険料率 and 労働保険料額.
        intRet = intRet + SetXMLItemWrite(Trim(strFileLineData.strFileCellData(35)), strSinseiBunki & "確定保険料算定内訳/労働算定額", pXMLNode)
        intRet = intRet + SetXMLItemWrite(Trim(strFileLineData.strFileCellData(36)), strSinseiBunki & "確定保険料算定内訳/労働保険料率", pXMLNode)
        intRet = intRet + SetXMLItemWrite(Trim(strFileLineData.strFileCellData(37)), strSinseiBunki & "確定保険料算定内訳/労働保険料額", pXMLNode)
        intRet = intRet + SetXMLItemWrite(Trim(strFileLineData.strFileCellData(38)), strSinseiBunki & "確定保険料算定内訳/労災算定額", pXMLNode)
        intRet = intRet + SetXMLItemWrite(Trim(strFileLineData.strFileCellData(39)), strSinseiBunki & "確定保険料算定内訳/労災保険料率", pXMLNode)
        intRet = intRet + SetXMLItemWrite(Trim(strFileLineData.strFileCellData(40)), strSinseiBunki & "確定保険料算定内訳/労災保険料額", pXMLNode)
        intRet = intRet + SetXMLItemWrite(Trim(strFileLineData.strFileCellData(41)), strSinseiBunki & "確定保険料算定内訳/雇用適用算定額", pXMLNode)
        intRet = intRet + SetXMLItemWrite(Trim(strFileLineData.strFileCellData(42)), strSinseiBunki & "確定保険料算定内訳/未申告区分", pXMLNode)
        intRet = intRet + SetXMLItemWrite(Trim(strFileLineData.strFileCellData(43)), strSinseiBunki & "確定保険料算定内訳/高年齢算定額", pXMLNode)
        intRet = intRet + SetXMLItemWrite(Trim(strFileLineData.strFileCellData(44)), strSinseiBunki & "確定保険料算定内訳/高年齢保険料率", pXMLNode)
        intRet = intRet + SetXMLItemWrite(Trim(strFileLineData.strFileCellData(45)), strSinseiBunki & "確定保険料算定内訳/高年齢保険料額", pXMLNode)
        intRet = intRet + SetXMLItemWrite(Trim(strFileLineData.strFileCellData(46)), strSinseiBunki & "確定保険料算定内訳/対象者算定額", pXMLNode)
        intRet = intRet + SetXMLItemWrite(Trim(strFileLineData.strFileCellData(47)), strSinseiBunki & "確定保険料算定内訳/対象者保険料率", pXMLNode)
        intRet = intRet + SetXMLItemWrite(Trim(strFileLineData.strFileCellData(48)), strSinseiBunki & "確定保険料算定内訳/対象者保険料額", pXMLNode)
        ' Cells 49 to 51 fill the general contribution base, rate and amount as one group of
        ' three.
        intRet = intRet + SetXMLItemWrite(Trim(strFileLineData.strFileCellData(49)), strSinseiBunki & "拠出金/一般拠出金算定額", pXMLNode)
        intRet = intRet + SetXMLItemWrite(Trim(strFileLineData.strFileCellData(50)), strSinseiBunki & "拠出金/一般拠出金率", pXMLNode)
        intRet = intRet + SetXMLItemWrite(Trim(strFileLineData.strFileCellData(51)), strSinseiBunki & "拠出金/一般拠出金額", pXMLNode)
        ' The estimated premium breakdown uses cells 52 to 71 and, unlike the confirmed one above,
        ' takes its merit item from its own column, cell 60.
        intRet = intRet + SetXMLItemWrite(Trim(strFileLineData.strFileCellData(52)), strSinseiBunki & "概算保険料算定内訳/算定開始年月日/年号", pXMLNode)
        intRet = intRet + SetXMLItemWrite(Trim(strFileLineData.strFileCellData(53)), strSinseiBunki & "概算保険料算定内訳/算定開始年月日/年", pXMLNode)
        intRet = intRet + SetXMLItemWrite(Trim(strFileLineData.strFileCellData(54)), strSinseiBunki & "概算保険料算定内訳/算定開始年月日/月", pXMLNode)
        intRet = intRet + SetXMLItemWrite(Trim(strFileLineData.strFileCellData(55)), strSinseiBunki & "概算保険料算定内訳/算定開始年月日/日", pXMLNode)
        intRet = intRet + SetXMLItemWrite(Trim(strFileLineData.strFileCellData(56)), strSinseiBunki & "概算保険料算定内訳/算定終了年月日/年号", pXMLNode)
        intRet = intRet + SetXMLItemWrite(Trim(strFileLineData.strFileCellData(57)), strSinseiBunki & "概算保険料算定内訳/算定終了年月日/年", pXMLNode)
        intRet = intRet + SetXMLItemWrite(Trim(strFileLineData.strFileCellData(58)), strSinseiBunki & "概算保険料算定内訳/算定終了年月日/月", pXMLNode)
        intRet = intRet + SetXMLItemWrite(Trim(strFileLineData.strFileCellData(59)), strSinseiBunki & "概算保険料算定内訳/算定終了年月日/日", pXMLNode)
        intRet = intRet + SetXMLItemWrite(Trim(strFileLineData.strFileCellData(60)), strSinseiBunki & "概算保険料算定内訳/メリット区分", pXMLNode)
        intRet = intRet + SetXMLItemWrite(Trim(strFileLineData.strFileCellData(61)), strSinseiBunki & "概算保険料算定内訳/労働算定額", pXMLNode)
        intRet = intRet + SetXMLItemWrite(Trim(strFileLineData.strFileCellData(62)), strSinseiBunki & "概算保険料算定内訳/労働保険料率", pXMLNode)
        intRet = intRet + SetXMLItemWrite(Trim(strFileLineData.strFileCellData(63)), strSinseiBunki & "概算保険料算定内訳/労働保険料額", pXMLNode)
        intRet = intRet + SetXMLItemWrite(Trim(strFileLineData.strFileCellData(64)), strSinseiBunki & "概算保険料算定内訳/労災算定額", pXMLNode)
        intRet = intRet + SetXMLItemWrite(Trim(strFileLineData.strFileCellData(65)), strSinseiBunki & "概算保険料算定内訳/労災保険料率", pXMLNode)
        intRet = intRet + SetXMLItemWrite(Trim(strFileLineData.strFileCellData(66)), strSinseiBunki & "概算保険料算定内訳/労災保険料額", pXMLNode)
        intRet = intRet + SetXMLItemWrite(Trim(strFileLineData.strFileCellData(67)), strSinseiBunki & "概算保険料算定内訳/雇用適用算定額", pXMLNode)
        intRet = intRet + SetXMLItemWrite(Trim(strFileLineData.strFileCellData(68)), strSinseiBunki & "概算保険料算定内訳/高年齢算定額", pXMLNode)
        intRet = intRet + SetXMLItemWrite(Trim(strFileLineData.strFileCellData(69)), strSinseiBunki & "概算保険料算定内訳/雇用算定額", pXMLNode)
        intRet = intRet + SetXMLItemWrite(Trim(strFileLineData.strFileCellData(70)), strSinseiBunki & "概算保険料算定内訳/雇用保険料率", pXMLNode)
        intRet = intRet + SetXMLItemWrite(Trim(strFileLineData.strFileCellData(71)), strSinseiBunki & "概算保険料算定内訳/雇用保険料額", pXMLNode)
        ' Phone numbers are written in three parts (area code, local exchange and subscriber
        ' number), as in cells 74 to 76 here and again in cells 109 to 111 and 121 to 123.
        intRet = intRet + SetXMLItemWrite(Trim(strFileLineData.strFileCellData(72)), strSinseiBunki & "郵便番号/配達局番号", pXMLNode)
        intRet = intRet + SetXMLItemWrite(Trim(strFileLineData.strFileCellData(73)), strSinseiBunki & "郵便番号/町域番号", pXMLNode)
        intRet = intRet + SetXMLItemWrite(Trim(strFileLineData.strFileCellData(74)), strSinseiBunki & "電話番号/市外局番", pXMLNode)
        intRet = intRet + SetXMLItemWrite(Trim(strFileLineData.strFileCellData(75)), strSinseiBunki & "電話番号/市内局番", pXMLNode)
        intRet = intRet + SetXMLItemWrite(Trim(strFileLineData.strFileCellData(76)), strSinseiBunki & "電話番号/加入者番号", pXMLNode)
        ' Cells 77 to 81 fill the payment count and the declared, applied, refund and shortfall
        ' amounts as single items.
        intRet = intRet + SetXMLItemWrite(Trim(strFileLineData.strFileCellData(77)), strSinseiBunki & "納付回数", pXMLNode)
        intRet = intRet + SetXMLItemWrite(Trim(strFileLineData.strFileCellData(78)), strSinseiBunki & "申告済保険料額", pXMLNode)
        intRet = intRet + SetXMLItemWrite(Trim(strFileLineData.strFileCellData(79)), strSinseiBunki & "充当額", pXMLNode)
        intRet = intRet + SetXMLItemWrite(Trim(strFileLineData.strFileCellData(80)), strSinseiBunki & "還付額", pXMLNode)
        intRet = intRet + SetXMLItemWrite(Trim(strFileLineData.strFileCellData(81)), strSinseiBunki & "不足額", pXMLNode)
        ' The first instalment takes seven items (cells 82 to 85, then 131, 86 and 87), while the
        ' second and third instalments take three each from cells 88 to 93.
        intRet = intRet + SetXMLItemWrite(Trim(strFileLineData.strFileCellData(82)), strSinseiBunki & "第1期/概算保険料額", pXMLNode)
        intRet = intRet + SetXMLItemWrite(Trim(strFileLineData.strFileCellData(83)), strSinseiBunki & "第1期/労働保険料充当額", pXMLNode)
        intRet = intRet + SetXMLItemWrite(Trim(strFileLineData.strFileCellData(84)), strSinseiBunki & "第1期/不足額", pXMLNode)
        intRet = intRet + SetXMLItemWrite(Trim(strFileLineData.strFileCellData(85)), strSinseiBunki & "第1期/今期労働保険料", pXMLNode)
        ' Cell 131 is written here, out of column order, because items are written in form order,
        ' not column order. Cells 0 to 2 and 133 are never written by this form.
        intRet = intRet + SetXMLItemWrite(Trim(strFileLineData.strFileCellData(131)), strSinseiBunki & "第1期/一般拠出金充当額", pXMLNode)
        ' The mapping returns to cell 86, one past cell 85 used before the out-of-order item, and
        ' from here it stays in step with the columns up to cell 130.
        intRet = intRet + SetXMLItemWrite(Trim(strFileLineData.strFileCellData(86)), strSinseiBunki & "第1期/一般拠出金額", pXMLNode)
        intRet = intRet + SetXMLItemWrite(Trim(strFileLineData.strFileCellData(87)), strSinseiBunki & "第1期/今期納付額", pXMLNode)
        intRet = intRet + SetXMLItemWrite(Trim(strFileLineData.strFileCellData(88)), strSinseiBunki & "第2期/概算保険料額", pXMLNode)
        intRet = intRet + SetXMLItemWrite(Trim(strFileLineData.strFileCellData(89)), strSinseiBunki & "第2期/労働保険料充当額", pXMLNode)
        intRet = intRet + SetXMLItemWrite(Trim(strFileLineData.strFileCellData(90)), strSinseiBunki & "第2期/納付額", pXMLNode)
        intRet = intRet + SetXMLItemWrite(Trim(strFileLineData.strFileCellData(91)), strSinseiBunki & "第3期/概算保険料額", pXMLNode)
        intRet = intRet + SetXMLItemWrite(Trim(strFileLineData.strFileCellData(92)), strSinseiBunki & "第3期/労働保険料充当額", pXMLNode)
        intRet = intRet + SetXMLItemWrite(Trim(strFileLineData.strFileCellData(93)), strSinseiBunki & "第3期/納付額", pXMLNode)
        ' Cells 94 to 98 fill five single items directly under the section prefix, with no child
        ' elements.
        intRet = intRet + SetXMLItemWrite(Trim(strFileLineData.strFileCellData(94)), strSinseiBunki & "事業廃止等理由2", pXMLNode)
        intRet = intRet + SetXMLItemWrite(Trim(strFileLineData.strFileCellData(95)), strSinseiBunki & "事業の種類", pXMLNode)
        intRet = intRet + SetXMLItemWrite(Trim(strFileLineData.strFileCellData(96)), strSinseiBunki & "加入保険_労災", pXMLNode)
        intRet = intRet + SetXMLItemWrite(Trim(strFileLineData.strFileCellData(97)), strSinseiBunki & "加入保険_雇用", pXMLNode)
        intRet = intRet + SetXMLItemWrite(Trim(strFileLineData.strFileCellData(98)), strSinseiBunki & "特掲事業", pXMLNode)
        intRet = intRet + SetXMLItemWrite(Trim(strFileLineData.strFileCellData(99)), strSinseiBunki & "事業/住所", pXMLNode)
        intRet = intRet + SetXMLItemWrite(Trim(strFileLineData.strFileCellData(100)), strSinseiBunki & "事業/名称", pXMLNode)
        intRet = intRet + SetXMLItemWrite(Trim(strFileLineData.strFileCellData(101)), strSinseiBunki & "事業/労働保険番号/府県", pXMLNode)
        intRet = intRet + SetXMLItemWrite(Trim(strFileLineData.strFileCellData(102)), strSinseiBunki & "事業/労働保険番号/所掌", pXMLNode)
        intRet = intRet + SetXMLItemWrite(Trim(strFileLineData.strFileCellData(103)), strSinseiBunki & "事業/労働保険番号/管轄", pXMLNode)
        intRet = intRet + SetXMLItemWrite(Trim(strFileLineData.strFileCellData(104)), strSinseiBunki & "事業/労働保険番号/基幹番号", pXMLNode)
        intRet = intRet + SetXMLItemWrite(Trim(strFileLineData.strFileCellData(105)), strSinseiBunki & "事業/労働保険番号/枝番号", pXMLNode)
        intRet = intRet + SetXMLItemWrite(Trim(strFileLineData.strFileCellData(106)), strSinseiBunki & "事業/分割コード", pXMLNode)
        ' The business owner's postal code and phone number are written before the owner's address
        ' and names, in cells 107 to 114.
        intRet = intRet + SetXMLItemWrite(Trim(strFileLineData.strFileCellData(107)), strSinseiBunki & "事業主/郵便番号/配達局番号", pXMLNode)
        intRet = intRet + SetXMLItemWrite(Trim(strFileLineData.strFileCellData(108)), strSinseiBunki & "事業主/郵便番号/町域番号", pXMLNode)
        intRet = intRet + SetXMLItemWrite(Trim(strFileLineData.strFileCellData(109)), strSinseiBunki & "事業主/電話番号/市外局番", pXMLNode)
        intRet = intRet + SetXMLItemWrite(Trim(strFileLineData.strFileCellData(110)), strSinseiBunki & "事業主/電話番号/市内局番", pXMLNode)
        intRet = intRet + SetXMLItemWrite(Trim(strFileLineData.strFileCellData(111)), strSinseiBunki & "事業主/電話番号/加入者番号", pXMLNode)
        intRet = intRet + SetXMLItemWrite(Trim(strFileLineData.strFileCellData(112)), strSinseiBunki & "事業主/住所", pXMLNode)
        intRet = intRet + SetXMLItemWrite(Trim(strFileLineData.strFileCellData(113)), strSinseiBunki & "事業主/名称", pXMLNode)
        intRet = intRet + SetXMLItemWrite(Trim(strFileLineData.strFileCellData(114)), strSinseiBunki & "事業主/氏名", pXMLNode)
        ' Cells 115 to 123 fill the labour and social security attorney block: a four-cell date, a
        ' display item, a name and a three-part phone number.
        intRet = intRet + SetXMLItemWrite(Trim(strFileLineData.strFileCellData(115)), strSinseiBunki & "社会保険労務士/作成年月日/年号", pXMLNode)
        intRet = intRet + SetXMLItemWrite(Trim(strFileLineData.strFileCellData(116)), strSinseiBunki & "社会保険労務士/作成年月日/年", pXMLNode)
        intRet = intRet + SetXMLItemWrite(Trim(strFileLineData.strFileCellData(117)), strSinseiBunki & "社会保険労務士/作成年月日/月", pXMLNode)
        intRet = intRet + SetXMLItemWrite(Trim(strFileLineData.strFileCellData(118)), strSinseiBunki & "社会保険労務士/作成年月日/日", pXMLNode)
        intRet = intRet + SetXMLItemWrite(Trim(strFileLineData.strFileCellData(119)), strSinseiBunki & "社会保険労務士/表示", pXMLNode)
        intRet = intRet + SetXMLItemWrite(Trim(strFileLineData.strFileCellData(120)), strSinseiBunki & "社会保険労務士/氏名", pXMLNode)
        intRet = intRet + SetXMLItemWrite(Trim(strFileLineData.strFileCellData(121)), strSinseiBunki & "社会保険労務士/電話番号/市外局番", pXMLNode)
        intRet = intRet + SetXMLItemWrite(Trim(strFileLineData.strFileCellData(122)), strSinseiBunki & "社会保険労務士/電話番号/市内局番", pXMLNode)
        intRet = intRet + SetXMLItemWrite(Trim(strFileLineData.strFileCellData(123)), strSinseiBunki & "社会保険労務士/電話番号/加入者番号", pXMLNode)
        ' Cells 124 to 126 fill the payment block; cells 127 to 130 then form the last four-cell
        ' date.
        intRet = intRet + SetXMLItemWrite(Trim(strFileLineData.strFileCellData(124)), strSinseiBunki & "納付/納付額", pXMLNode)
        intRet = intRet + SetXMLItemWrite(Trim(strFileLineData.strFileCellData(125)), strSinseiBunki & "納付/労働保険料", pXMLNode)
        intRet = intRet + SetXMLItemWrite(Trim(strFileLineData.strFileCellData(126)), strSinseiBunki & "納付/一般拠出金", pXMLNode)
        intRet = intRet + SetXMLItemWrite(Trim(strFileLineData.strFileCellData(127)), strSinseiBunki & "拠出金判定年月日/年号", pXMLNode)
        intRet = intRet + SetXMLItemWrite(Trim(strFileLineData.strFileCellData(128)), strSinseiBunki & "拠出金判定年月日/年", pXMLNode)
        intRet = intRet + SetXMLItemWrite(Trim(strFileLineData.strFileCellData(129)), strSinseiBunki & "拠出金判定年月日/月", pXMLNode)
        intRet = intRet + SetXMLItemWrite(Trim(strFileLineData.strFileCellData(130)), strSinseiBunki & "拠出金判定年月日/日", pXMLNode)
        ' Cell 133 is skipped between these two items.
        intRet = intRet + SetXMLItemWrite(Trim(strFileLineData.strFileCellData(132)), strSinseiBunki & "充当意思", pXMLNode)
        ' The corporate number is the last mandatory item; counting cells 3 to 85, cell 131, cells
        ' 86 to 130, cell 132 and cell 134 gives 131 writes before the optional ones.
        intRet = intRet + SetXMLItemWrite(Trim(strFileLineData.strFileCellData(134)), strSinseiBunki & "法人番号", pXMLNode)

        ' Cells up to index 134 are read without a length check, so every row must have at least
        ' 135 cells or an index error is raised. Cells 135 and 136 are optional because the array
        ' is zero-based: Length > 135 means index 135 exists. For example, a row of 135 cells (0
        ' to 134) skips both items below and leaves their template values unchanged.
        If strFileLineData.strFileCellData.Length > 135 Then
            ' This fills the merit item of the confirmed premium breakdown, which has no column
            ' among cells 27 to 48 and takes its value from cell 135 instead.
            intRet = intRet + SetXMLItemWrite(Trim(strFileLineData.strFileCellData(135)), strSinseiBunki & "確定保険料算定内訳/メリット区分", pXMLNode)
        End If
        ' This check does not depend on the one above; because Length > 136 implies Length > 135,
        ' a row of 136 cells writes only the merit item, and a row of 137 cells writes both.
        If strFileLineData.strFileCellData.Length > 136 Then
            ' Cell 136 is the highest index this function reads.
            intRet = intRet + SetXMLItemWrite(Trim(strFileLineData.strFileCellData(136)), strSinseiBunki & "コメント欄", pXMLNode)
        End If

        ' A non-zero total means at least one item write failed. The error is logged as -40, and
        ' the function leaves through the error label with nothing saved. The return value stays
        ' -1.
        If intRet <> 0 Then
            '戻りが「0」以外はエラー
            Call ErrLogMake(-40, intSinseiNum, "")
            ' Jumps past XMLSave and AppointSetFolder, so the DOM changes made above are not saved
            ' by this function and strSinseiUnit keeps its previous file name.
            GoTo SetXML0032_1_err
        End If
        'XMLファイルのSave
        intRet = XMLSave(strCopySinseiFileName, xmlDom)
        ' XMLSave writes to the working copy path, not the template path, so the template stays
        ' unchanged for the next call.
        If intRet <> 0 Then
            '戻りが「0」以外はエラー
            Call ErrLogMake(-46, intSinseiNum, "")
            ' A failed save also skips AppointSetFolder, so the working copy stays under its fixed
            ' name in the XML folder.
            GoTo SetXML0032_1_err
        End If
        '処理結果の格納フォルダ設定(引数は番号≠インデックス)
        strSinsaFlNNm = GetFileName(strCopySinseiFileName)
        ' intSinSetNum is a zero-based index, but AppointSetFolder takes a one-based set number,
        ' so the first set (index 0) is passed as 1. The file name is read from the working copy
        ' before this call.
        intRet = AppointSetFolder(strCopySinseiFileName, intSinSetNum + 1, strSinsaFlNNm)
        ' On failure strSinseiUnit is not updated, so the caller receives no file name for this
        ' set even though the save succeeded.
        If intRet <> 0 Then
            Call ErrLogMake(-41, intSinseiNum, "")
            GoTo SetXML0032_1_err
        End If
        '申請書１件あたりの情報(ファイル名)を格納
        strSinseiUnit.strSinseiFileName = strSinsaFlNNm
        ' The set number in the log is one-based, matching the folder number passed above.
        GSLogOut(intSinSetNum + 1 & " セット目 申請書ファイル作成 完了!")


        ' Jumps over the error label to the only code that sets the return value to 0.
        GoTo SetXML0032_1_end
' The return value stays -1 here because 0 is only assigned on the success path. Only the COM
' references are released; files already written are left as they are.
SetXML0032_1_err:
        ' The same two references are cleared on both labelled exits, in the same order, node
        ' before document.
        pXMLNode = Nothing
        xmlDom = Nothing
        ' Without this exit, control would fall through into SetXML0032_1_end and the function
        ' would return 0 after an error.
        Exit Function

' Reached only from the GoTo after the success log line; every error path either exits earlier or
' stops at the exit above.
SetXML0032_1_end:
        pXMLNode = Nothing
        xmlDom = Nothing
        ' This is the only place the return value becomes 0, and it is reached only after the save
        ' and the folder move both succeed.
        SetXML0032_1 = 0
        Exit Function


    End Function
End Module
