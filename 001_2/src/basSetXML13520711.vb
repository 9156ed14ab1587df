' Builds one XML application form from a single parsed CSV row. The template <FileID>.xml in the
' application's XML folder is copied to <FileID>_01.xml, and that copy is loaded. Trimmed cells of
' strFileLineData.strFileCellData are then written into named fields under two page prefixes
' through basSetXMLCom.SetXMLItemWrite, and the write results are summed in returnValue. Only a
' zero sum leads on to saving the copy, placing it with basIkkatuRun.AppointSetFolder for set
' number intSinSetNum + 1, and storing its file name in strSinseiUnit. The function returns 0 on
' that path, and -1 after logging an error code when loading, writing, saving or placement fails.
Option Strict Off
Option Explicit On
''' <summary>
''' Holds one public function plus the FileID constant. FileID forms the template file name, the
''' working-copy name and the start-of-run log marker.
''' </summary>
Module basSetXML13520711
	
	'   モジュール識別子
	Private Const FileID As String = "495013520711030508"
	
	'    被保険者資格取得届 ＸＭＬ作成
	'
	'   【 引数 】     strFileLineData()  : CSV から読み込んだ１行分のデータ
	'                 intSinSetNum      : 作成申請書数
	'                  strSinseiUnit     : 作成申請書毎の、ファイルにセットするデータ
	'   【 戻り値 】   0  : 作成成功   -1 : 作成失敗
	'
	'   【機能説明】     被保険者資格取得届 作成シート情報を作成
	'
	'
    Public Function SetXML13520711(ByRef strFileLineData As basIkkatuRun.T_FileData, ByVal intSinSetNum As Short, ByRef strSinseiUnit As basIkkatuRun.ikkatuSinFileUnit) As Short
		
		' Holds the working copy once loaded, and is what XMLSave later writes back to
		' strCopyFilePath.
		Dim Xmldom As MSXML2.DOMDocument60
        ' A single node despite its name. It goes to XMLLoad with the path
        ' DataRoot/G00005-A-330386-001_1 and then to every field write as the base for that
        ' write's field path.
        Dim myNodeList1 As MSXML2.IXMLDOMNode
        Dim strCopyFilePath As String
        Dim lngRtn As Integer
        Dim strFileName As String
        ' Never assigned before its first addition. As a Short local it starts at 0, so a run in
        ' which every write returns 0 leaves it at 0.
        Dim returnValue As Short

        Dim RtnValue As Short
        ' Page prefix put in front of each field path. It switches from the P1 group to the P2
        ' group before the last three writes.
        Dim strBase As String

        Dim strBangou As String '個人番号または基礎年金番号
        ' A new DOM is created on each call, so values from one CSV row cannot carry into the
        ' next.
        Xmldom = New MSXML2.DOMDocument60()
        myNodeList1 = Nothing

        ' Starting at -1 lets every GoTo EXIT_FUNCTION report failure without setting the result
        ' itself.
        RtnValue = -1 ' 初期化


        ' Marks in the log which form module is starting, using the FileID.
        GSLogOut("====> " & FileID)

        ' Template path, for example <application folder>\XML\495013520711030508.xml.
        strCopyFilePath = My.Application.Info.DirectoryPath & "\XML\" & FileID & ".xml"

        ' Filling a copy leaves the template unfilled for the next call. The copy name holds no
        ' row or set number, so every call reuses the same _01.xml path and overwrites it.
        Call FileCopy(strCopyFilePath, My.Application.Info.DirectoryPath & "\XML\" & FileID & "_01.xml") '一旦コピー ファイル名"495013520711030508_01.xml"

        ' From here strCopyFilePath names the working copy, and load, save, GetFileName and
        ' AppointSetFolder all act on that copy.
        strCopyFilePath = My.Application.Info.DirectoryPath & "\XML\" & FileID & "_01.xml"  '2014/06/16 データサイズが大きすぎてエラーになったため

        ' If the load fails, -42 is logged and the function leaves with -1. At that point only the
        ' template copy has been made.
        lngRtn = basXMLAccess.XMLLoad(strCopyFilePath, "DataRoot/G00005-A-330386-001_1", Xmldom, myNodeList1)

        ' Any nonzero load result counts as failure.
        If lngRtn <> 0 Then
            Call basErrLogMake.ErrLogMake(-42, basIkkatuRun.intSinseiNum, "")
            GoTo EXIT_FUNCTION
        End If

        ' -- セットＸＭＬデータ作成 ----------------------------------
        strBase = "P1_G00005-A-330386-001_1/"

        '□健保、□厚年
        returnValue = returnValue + basSetXMLCom.SetXMLItemWrite(Trim(strFileLineData.strFileCellData(3)), strBase & "P1_標題x健康保険", myNodeList1)
        ' Cell indices follow the form's field order, not the CSV column order. The submission
        ' date comes from cells 14 to 16, while the prefecture code further down comes from cell
        ' 61.
        returnValue = returnValue + basSetXMLCom.SetXMLItemWrite(Trim(strFileLineData.strFileCellData(4)), strBase & "P1_標題x厚生年金保険", myNodeList1)

        '提出年月日/年','提出年月日/月','提出年月日/日'
        returnValue = returnValue + basSetXMLCom.SetXMLItemWrite(Trim(strFileLineData.strFileCellData(14)), strBase & "P1_提出年月日/P1_年", myNodeList1) '2014/08/08
        returnValue = returnValue + basSetXMLCom.SetXMLItemWrite(Trim(strFileLineData.strFileCellData(15)), strBase & "P1_提出年月日/P1_月", myNodeList1) '2014/08/08
        returnValue = returnValue + basSetXMLCom.SetXMLItemWrite(Trim(strFileLineData.strFileCellData(16)), strBase & "P1_提出年月日/P1_日", myNodeList1) '2014/08/08

        '事業所整理記号x都道府県コード
        returnValue = returnValue + basSetXMLCom.SetXMLItemWrite(Trim(strFileLineData.strFileCellData(61)), strBase & "P1_事業所整理記号x都道府県コード", myNodeList1)

        'P1_郡市区記号
        returnValue = returnValue + basSetXMLCom.SetXMLItemWrite(Trim(strFileLineData.strFileCellData(17)), strBase & "P1_事業所整理記号x郡市区記号", myNodeList1)

        'P1_事業所記号
        returnValue = returnValue + basSetXMLCom.SetXMLItemWrite(Trim(strFileLineData.strFileCellData(18)), strBase & "P1_事業所整理記号x事業所記号", myNodeList1)

        'P1_事業所番号
        '2014/07/08 事業所番号をファイルからセット 
        returnValue = returnValue + basSetXMLCom.SetXMLItemWrite(Trim(strFileLineData.strFileCellData(19)), strBase & "P1_事業所番号", myNodeList1)


        '郵便番号
        returnValue = returnValue + basSetXMLCom.SetXMLItemWrite(Trim(strFileLineData.strFileCellData(5)), strBase & "P1_事業所所在地x郵便番号x親番号", myNodeList1)

        ' The office postcode is split over two fields, taken from cells 5 and 6.
        returnValue = returnValue + basSetXMLCom.SetXMLItemWrite(Trim(strFileLineData.strFileCellData(6)), strBase & "P1_事業所所在地x郵便番号x子番号", myNodeList1)

        'P1_この事業所の所在地
        '2014/07/08 所在地をファイルからセット
        returnValue = returnValue + basSetXMLCom.SetXMLItemWrite(Trim(strFileLineData.strFileCellData(7)), strBase & "P1_事業所所在地", myNodeList1)

        '名称
        returnValue = returnValue + basSetXMLCom.SetXMLItemWrite(Trim(strFileLineData.strFileCellData(8)), strBase & "P1_事業所名称", myNodeList1)
        '事業主氏名　2014/08/08組み込み
        returnValue = returnValue + basSetXMLCom.SetXMLItemWrite(Trim(strFileLineData.strFileCellData(9)), strBase & "P1_事業主氏名", myNodeList1)

        '電話番号/市外局番
        returnValue = returnValue + basSetXMLCom.SetXMLItemWrite(Trim(strFileLineData.strFileCellData(10)), strBase & "P1_電話番号/P1_市外局番", myNodeList1)

        returnValue = returnValue + basSetXMLCom.SetXMLItemWrite(Trim(strFileLineData.strFileCellData(11)), strBase & "P1_電話番号/P1_局番", myNodeList1)

        ' The telephone number is written as three parts from cells 10, 11 and 12.
        returnValue = returnValue + basSetXMLCom.SetXMLItemWrite(Trim(strFileLineData.strFileCellData(12)), strBase & "P1_電話番号/P1_番号", myNodeList1)

        '社会保険労務士の提出代行者名
        returnValue = returnValue + basSetXMLCom.SetXMLItemWrite(Trim(strFileLineData.strFileCellData(13)), strBase & "P1_社会保険労務士の提出代行者名", myNodeList1)

        'カナ氏名
        returnValue = returnValue + basSetXMLCom.SetXMLItemWrite(Trim(strFileLineData.strFileCellData(20)), strBase & "P1_氏名xカナ氏名", myNodeList1)

        '漢字氏名
        returnValue = returnValue + basSetXMLCom.SetXMLItemWrite(Trim(strFileLineData.strFileCellData(21)), strBase & "P1_氏名x漢字氏名", myNodeList1)

        '生年月日(和暦選択)
        returnValue = returnValue + basSetXMLCom.SetXMLItemWrite(Trim(strFileLineData.strFileCellData(22)), strBase & "P1_生年月日/P1_元号", myNodeList1)

        '生年月日(YYYY)
        returnValue = returnValue + basSetXMLCom.SetXMLItemWrite(Trim(strFileLineData.strFileCellData(23)), strBase & "P1_生年月日/P1_年", myNodeList1)

        '生年月日(MM)
        returnValue = returnValue + basSetXMLCom.SetXMLItemWrite(Trim(strFileLineData.strFileCellData(24)), strBase & "P1_生年月日/P1_月", myNodeList1)

        '生年月日(DD)
        returnValue = returnValue + basSetXMLCom.SetXMLItemWrite(Trim(strFileLineData.strFileCellData(25)), strBase & "P1_生年月日/P1_日", myNodeList1)
        '種別
        returnValue = returnValue + basSetXMLCom.SetXMLItemWrite(Trim(strFileLineData.strFileCellData(26)), strBase & "P1_種別", myNodeList1)


        '取得区分
        returnValue = returnValue + basSetXMLCom.SetXMLItemWrite(Trim(strFileLineData.strFileCellData(27)), strBase & "P1_取得区分", myNodeList1)

        '個人番号と、基礎年金番号
        '2015/06/24個人番号対応

        If Trim(strFileLineData.strFileCellData(50)) <> "" Or Trim(strFileLineData.strFileCellData(51)) <> "" Then
            '個人番号の場合

            strBangou = MyNoEnDec.MyNoDec(CStr(strFileLineData.strFileCellData(50))) & MyNoEnDec.MyNoDec(CStr(strFileLineData.strFileCellData(51)))
        Else
            ' Used when cells 50 and 51 are both blank after trimming. Cells 28 and 29 are joined
            ' untrimmed, e.g. "1234" and "567890" give "1234567890". Otherwise the branch above
            ' passes both cells 50 and 51, even a blank one, through MyNoEnDec.MyNoDec and joins
            ' the two results.
            strBangou = CStr(strFileLineData.strFileCellData(28) & strFileLineData.strFileCellData(29))
        End If

        ' The only field written without Trim, so it carries whatever the joined cells or decoded
        ' parts contain.
        returnValue = returnValue + basSetXMLCom.SetXMLItemWrite(strBangou, strBase & "P1_個人番号または基礎年金番号", myNodeList1)

        '取得x該当年月日/元号
        returnValue = returnValue + basSetXMLCom.SetXMLItemWrite(Trim(strFileLineData.strFileCellData(52)), strBase & "P1_取得x該当年月日/P1_元号", myNodeList1)
        ' The era comes from cell 52, but the year, month and day come from cells 30 to 32.
        returnValue = returnValue + basSetXMLCom.SetXMLItemWrite(Trim(strFileLineData.strFileCellData(30)), strBase & "P1_取得x該当年月日/P1_年", myNodeList1)

        returnValue = returnValue + basSetXMLCom.SetXMLItemWrite(Trim(strFileLineData.strFileCellData(31)), strBase & "P1_取得x該当年月日/P1_月", myNodeList1)

        returnValue = returnValue + basSetXMLCom.SetXMLItemWrite(Trim(strFileLineData.strFileCellData(32)), strBase & "P1_取得x該当年月日/P1_日", myNodeList1)

        '被扶養者区分
        returnValue = returnValue + basSetXMLCom.SetXMLItemWrite(Trim(strFileLineData.strFileCellData(36)), strBase & "P1_被扶養者区分", myNodeList1)

        ' Monthly remuneration comes from cells 33 to 35. The dependant field above reads cell 36
        ' even though it is written first.
        returnValue = returnValue + basSetXMLCom.SetXMLItemWrite(Trim(strFileLineData.strFileCellData(33)), strBase & "P1_報酬月額x通貨", myNodeList1)
        returnValue = returnValue + basSetXMLCom.SetXMLItemWrite(Trim(strFileLineData.strFileCellData(34)), strBase & "P1_報酬月額x現物", myNodeList1)
        returnValue = returnValue + basSetXMLCom.SetXMLItemWrite(Trim(strFileLineData.strFileCellData(35)), strBase & "P1_報酬月額x合計額", myNodeList1)

        ' Remark flags come from cells 53 to 57, one cell per flag.
        returnValue = returnValue + basSetXMLCom.SetXMLItemWrite(Trim(strFileLineData.strFileCellData(53)), strBase & "P1_備考x該当x70歳以上被用者該当", myNodeList1)
        returnValue = returnValue + basSetXMLCom.SetXMLItemWrite(Trim(strFileLineData.strFileCellData(54)), strBase & "P1_備考x該当x二以上事業所勤務者の取得", myNodeList1)
        returnValue = returnValue + basSetXMLCom.SetXMLItemWrite(Trim(strFileLineData.strFileCellData(55)), strBase & "P1_備考x該当x短時間労働者の取得", myNodeList1)
        returnValue = returnValue + basSetXMLCom.SetXMLItemWrite(Trim(strFileLineData.strFileCellData(56)), strBase & "P1_備考x該当x退職後の継続再雇用者の取得", myNodeList1)
        returnValue = returnValue + basSetXMLCom.SetXMLItemWrite(Trim(strFileLineData.strFileCellData(57)), strBase & "P1_備考x該当xその他", myNodeList1)

        'P1_備考
        returnValue = returnValue + basSetXMLCom.SetXMLItemWrite(Trim(strFileLineData.strFileCellData(58)), strBase & "P1_備考xその他", myNodeList1)


        '郵便番号
        returnValue = returnValue + basSetXMLCom.SetXMLItemWrite(Trim(strFileLineData.strFileCellData(37)), strBase & "P1_被保険者x被用者住所x郵便番号x親番号", myNodeList1)

        ' The insured person's postcode uses cells 37 and 38, and the address below uses cell 40;
        ' cell 39 is not read here.
        returnValue = returnValue + basSetXMLCom.SetXMLItemWrite(Trim(strFileLineData.strFileCellData(38)), strBase & "P1_被保険者x被用者住所x郵便番号x子番号", myNodeList1)

        '被保険者の住所
        returnValue = returnValue + basSetXMLCom.SetXMLItemWrite(Trim(strFileLineData.strFileCellData(40)), strBase & "P1_被保険者x被用者住所", myNodeList1)


        ' Reason fields come from cells 59 and 60.
        returnValue = returnValue + basSetXMLCom.SetXMLItemWrite(Trim(strFileLineData.strFileCellData(59)), strBase & "P1_理由", myNodeList1)


        returnValue = returnValue + basSetXMLCom.SetXMLItemWrite(Trim(strFileLineData.strFileCellData(60)), strBase & "P1_理由xその他", myNodeList1)


        ' -- P2_G00005-A-330386-001_2 ---------------------------------
        strBase = "P2_G00005-A-330386-001_2/"

        ' The three page-two fields read cells 48, 47 and 46, in descending order.
        returnValue = returnValue + basSetXMLCom.SetXMLItemWrite(Trim(strFileLineData.strFileCellData(48)), strBase & "P2_通知書希望形式", myNodeList1)
        returnValue = returnValue + basSetXMLCom.SetXMLItemWrite(Trim(strFileLineData.strFileCellData(47)), strBase & "P2_添付書類/P2_区分", myNodeList1)
        returnValue = returnValue + basSetXMLCom.SetXMLItemWrite(Trim(strFileLineData.strFileCellData(46)), strBase & "P2_添付書類/P2_名称", myNodeList1)

        ' A nonzero sum blocks saving. For example, one write returning 1 while the rest return 0
        ' makes the sum 1, so -40 is logged. The working copy then stays as it was copied from the
        ' template.
        If returnValue <> 0 Then
            Call basErrLogMake.ErrLogMake(-40, basIkkatuRun.intSinseiNum, "")
            myNodeList1 = Nothing
            Xmldom = Nothing
            GoTo EXIT_FUNCTION
        Else
            ' Writes the filled DOM over the working copy at strCopyFilePath.
            lngRtn = basXMLAccess.XMLSave(strCopyFilePath, Xmldom)
            If lngRtn <> 0 Then
                ' A save failure logs -46. The copy may then still hold unfilled template content.
                Call basErrLogMake.ErrLogMake(-46, basIkkatuRun.intSinseiNum, "")
                myNodeList1 = Nothing
                Xmldom = Nothing
                GoTo EXIT_FUNCTION
            End If

            '申請書XMLファイルセットフォルダ設定
            strFileName = basIkkatuRun.GetFileName(strCopyFilePath)

            ' Adding 1 turns the count of forms already made into this form's set number. For
            ' example, intSinSetNum 0 gives set 1, which the log line below also prints.
            lngRtn = basIkkatuRun.AppointSetFolder(strCopyFilePath, intSinSetNum + 1, strFileName)

            If lngRtn <> 0 Then
                ' A placement failure logs -41. The saved copy stays in the XML folder.
                Call basErrLogMake.ErrLogMake(-41, basIkkatuRun.intSinseiNum, "")
                myNodeList1 = Nothing
                Xmldom = Nothing
                GoTo EXIT_FUNCTION
            End If

            ' strSinseiUnit is ByRef, so the caller sees the name. It is set only after saving and
            ' placement have both succeeded.
            strSinseiUnit.strSinseiFileName = strFileName    ''申請書XMLファイル名称
            GSLogOut(CStr(intSinSetNum + 1) & " セット目 申請書ファイル作成 完了!")

            myNodeList1 = Nothing
            Xmldom = Nothing

            ' The only assignment of 0, reached only after load, writes, save and placement have
            ' all succeeded.
            RtnValue = 0

        End If        '   返り値が帰ってきた場合

' Every failure jumps here with RtnValue still -1.
EXIT_FUNCTION:

        SetXML13520711 = RtnValue

    End Function

End Module
