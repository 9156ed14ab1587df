' Fills one XML application form from one parsed line of a batch input file and places the result
' in a working folder for that set. SetXML20799_2 copies a template XML to a working file, loads
' it, and writes cell values from strFileCellData into named nodes under two path prefixes: the
' form's main sheet and its continuation sheet. It then saves the file, copies it into the folder
' for set intSinSetNum + 1, and records the working file name in the caller's strSinseiUnit. Each
' stage runs only if the one before it succeeded. A failure logs its own error code and returns
' -1, and success returns 0.
Option Strict Off
Option Explicit On

Imports VB = Microsoft.VisualBasic
Imports Microsoft.VisualBasic.Compatibility

''' <summary>
''' FileID names both the template XML in the application's XML folder and, with an _01 suffix, the
''' working copy that each call rewrites. The function returns a Short status of 0 or -1, not a
''' Boolean, whatever the header comment says.
''' </summary>
Module basSetXML20799_2
	'一括処理申請用Ver2　申請書データ作成処理

    Private Const FileID As String = "495000020799030551"
    '********************************************************************************
    '　機能：XMLファイルに一括処理ファイルのデータに書き込む
	'
	'　引数：一括申請ファイルの１行取り込みデータ
	'
	'　戻値：True  - 成功、False - 失敗
	'********************************************************************************
	Public Function SetXML20799_2( _
					ByRef strFileLineData As basIkkatuRun.T_FileData, _
					ByVal intSinSetNum As Short, _
					ByRef strSinseiUnit As basIkkatuRun.ikkatuFileSetUnit _
					) As Short
		
		' intRtn is reused for several things in turn: the XMLLoad result, then the running sum of
		' every item write, then the XMLSave result, then the AppointSetFolder result.
		Dim intRtn As Short
        ' The node is handed to XMLLoad together with the root name "DataRoot", and every later
        ' write receives it as the base for its relative path.
        Dim IXMLDOMNode As MSXML2.IXMLDOMNode
        ' The document is loaded by XMLLoad and saved by XMLSave, so both calls must be given this
        ' same instance for the written values to reach the file.
        Dim domDoc As New MSXML2.DOMDocument60
		' i counts the 15 repeated wage rows in both loops. intErrSts is the function result and
		' stays -1 until the last step of the success path.
		Dim i, intErrSts As Short
        ' strACC is the path prefix for every item: first the main-sheet prefix, later the
        ' continuation-sheet prefix, so each item keeps only its path below that prefix.
        Dim strACC As String
        Dim strBaseFileName As String
		' The name returned by GetFileName for the working path is used twice: as the target name
		' for AppointSetFolder and as the value stored in strSinseiUnit.strTempFileName(0).
		Dim strTmpSetDir As String
		' strFullPath is the working copy that gets loaded, filled, saved and then copied to the
		' set folder.
		Dim strFullPath As String
		
		'返り値初期化
		intErrSts = - 1
		
		' The node starts empty so that it holds only what XMLLoad puts into it.
		IXMLDOMNode = Nothing
		' intRtn must start at zero because the item writes below add their results to it.
		intRtn = 0

        ' The template path is built from the application's own directory, so the XML folder has
        ' to sit beside the executable.
        strBaseFileName = My.Application.Info.DirectoryPath & "\XML\" & FileID & ".xml"

        ' Writing into a copy leaves the template unchanged for the next call. The function has no
        ' error handler, so a failing FileCopy, for example on a missing template, raises an
        ' exception to the caller instead of returning -1.
        FileCopy(strBaseFileName, My.Application.Info.DirectoryPath & "\XML\" & FileID & "_01.xml")

        ' This path has to match the FileCopy destination exactly, or the load would read a
        ' different file than the one just copied.
        strFullPath = My.Application.Info.DirectoryPath & "\XML\" & FileID & "_01.xml"

        'XMLファイルオープン
        intRtn = XMLLoad(strFullPath, "DataRoot", domDoc, IXMLDOMNode)

        'エラーの場合対応なし

        If intRtn <> 0 Then
            ' Error code -42 marks a load failure. Nothing has been written yet, and the jump
            ' leaves intErrSts at -1.
            ErrLogMake(-42, intSinseiNum, "")
            GoTo SetXML20799_2_exit
        End If
		
		'XMLファイルにデータを書き込む
        strACC = "A-250077-002_1/"

        '休業開始時賃金月額証明書
        intRtn = intRtn + SetXMLItemWrite(Trim(strFileLineData.strFileCellData(3)), strACC & "休業開始時賃金月額証明書", IXMLDOMNode)

        '所定労働時間短縮開始時賃金証明書
        intRtn = intRtn + SetXMLItemWrite(Trim(strFileLineData.strFileCellData(4)), strACC & "所定労働時間短縮開始時賃金証明書", IXMLDOMNode)

        '被保険者番号/被保険者番号4桁
        intRtn = intRtn + SetXMLItemWrite(Trim(strFileLineData.strFileCellData(5)), strACC & "被保険者番号/被保険者番号4桁", IXMLDOMNode)

        '被保険者番号/被保険者番号6桁
        intRtn = intRtn + SetXMLItemWrite(Trim(strFileLineData.strFileCellData(6)), strACC & "被保険者番号/被保険者番号6桁", IXMLDOMNode)

        '被保険者番号/被保険者番号CD
        intRtn = intRtn + SetXMLItemWrite(Trim(strFileLineData.strFileCellData(7)), strACC & "被保険者番号/被保険者番号CD", IXMLDOMNode)

        '事業所番号/事業所番号4桁
        intRtn = intRtn + SetXMLItemWrite(Trim(strFileLineData.strFileCellData(8)), strACC & "事業所番号/事業所番号4桁", IXMLDOMNode)

        '事業所番号/事業所番号6桁
        intRtn = intRtn + SetXMLItemWrite(Trim(strFileLineData.strFileCellData(9)), strACC & "事業所番号/事業所番号6桁", IXMLDOMNode)

        '事業所番号/事業所番号CD
        intRtn = intRtn + SetXMLItemWrite(Trim(strFileLineData.strFileCellData(10)), strACC & "事業所番号/事業所番号CD", IXMLDOMNode)

        'フリガナ
        intRtn = intRtn + SetXMLItemWrite(Trim(strFileLineData.strFileCellData(11)), strACC & "フリガナ", IXMLDOMNode)

        '休業等を開始した者の氏名
        intRtn = intRtn + SetXMLItemWrite(Trim(strFileLineData.strFileCellData(12)), strACC & "休業等を開始した者の氏名", IXMLDOMNode)

        '休業等を開始した日の年月日/年号
        intRtn = intRtn + SetXMLItemWrite(Trim(strFileLineData.strFileCellData(13)), strACC & "休業等を開始した日の年月日/年号", IXMLDOMNode)

        '休業等を開始した日の年月日/年
        intRtn = intRtn + SetXMLItemWrite(Trim(strFileLineData.strFileCellData(14)), strACC & "休業等を開始した日の年月日/年", IXMLDOMNode)

        '休業等を開始した日の年月日/月
        intRtn = intRtn + SetXMLItemWrite(Trim(strFileLineData.strFileCellData(15)), strACC & "休業等を開始した日の年月日/月", IXMLDOMNode)

        '休業等を開始した日の年月日/日
        intRtn = intRtn + SetXMLItemWrite(Trim(strFileLineData.strFileCellData(16)), strACC & "休業等を開始した日の年月日/日", IXMLDOMNode)

        '事業所/名称
        intRtn = intRtn + SetXMLItemWrite(Trim(strFileLineData.strFileCellData(17)), strACC & "事業所/名称", IXMLDOMNode)

        '事業所/所在地
        intRtn = intRtn + SetXMLItemWrite(Trim(strFileLineData.strFileCellData(18)), strACC & "事業所/所在地", IXMLDOMNode)

        '事業所/電話番号/市外局番
        intRtn = intRtn + SetXMLItemWrite(Trim(strFileLineData.strFileCellData(19)), strACC & "事業所/電話番号/市外局番", IXMLDOMNode)

        '事業所/電話番号/市内局番
        intRtn = intRtn + SetXMLItemWrite(Trim(strFileLineData.strFileCellData(20)), strACC & "事業所/電話番号/市内局番", IXMLDOMNode)

        '事業所/電話番号/加入者番号
        intRtn = intRtn + SetXMLItemWrite(Trim(strFileLineData.strFileCellData(21)), strACC & "事業所/電話番号/加入者番号", IXMLDOMNode)

        '休業等を開始した者の住所又は居所/郵便番号/配達局番号
        intRtn = intRtn + SetXMLItemWrite(Trim(strFileLineData.strFileCellData(22)), strACC & "休業等を開始した者の住所又は居所/郵便番号/配達局番号", IXMLDOMNode)

        '休業等を開始した者の住所又は居所/郵便番号/町域番号
        intRtn = intRtn + SetXMLItemWrite(Trim(strFileLineData.strFileCellData(23)), strACC & "休業等を開始した者の住所又は居所/郵便番号/町域番号", IXMLDOMNode)

        '休業等を開始した者の住所又は居所/住所
        intRtn = intRtn + SetXMLItemWrite(Trim(strFileLineData.strFileCellData(24)), strACC & "休業等を開始した者の住所又は居所/住所", IXMLDOMNode)

        '休業等を開始した者の住所又は居所/電話番号/市外局番
        intRtn = intRtn + SetXMLItemWrite(Trim(strFileLineData.strFileCellData(25)), strACC & "休業等を開始した者の住所又は居所/電話番号/市外局番", IXMLDOMNode)

        '休業等を開始した者の住所又は居所/電話番号/市内局番
        intRtn = intRtn + SetXMLItemWrite(Trim(strFileLineData.strFileCellData(26)), strACC & "休業等を開始した者の住所又は居所/電話番号/市内局番", IXMLDOMNode)

        '休業等を開始した者の住所又は居所/電話番号/加入者番号
        intRtn = intRtn + SetXMLItemWrite(Trim(strFileLineData.strFileCellData(27)), strACC & "休業等を開始した者の住所又は居所/電話番号/加入者番号", IXMLDOMNode)

        ' 事業主/住所
        intRtn = intRtn + SetXMLItemWrite(Trim(strFileLineData.strFileCellData(28)), strACC & "事業主/住所", IXMLDOMNode)

        ' 事業主/氏名
        intRtn = intRtn + SetXMLItemWrite(Trim(strFileLineData.strFileCellData(29)), strACC & "事業主/氏名", IXMLDOMNode)

        ' 確認印又は自筆による署名
        intRtn = intRtn + SetXMLItemWrite(Trim(strFileLineData.strFileCellData(495)), strACC & "確認印又は自筆による署名", IXMLDOMNode)

        '休業等を開始した日/月
        intRtn = intRtn + SetXMLItemWrite(Trim(strFileLineData.strFileCellData(30)), strACC & "休業等を開始した日/月", IXMLDOMNode)

        '休業等を開始した日/日
        intRtn = intRtn + SetXMLItemWrite(Trim(strFileLineData.strFileCellData(31)), strACC & "休業等を開始した日/日", IXMLDOMNode)

        '休業等を開始した日前の賃金支払状況等1/被保険者期間算定対象期間_開始/月
        intRtn = intRtn + SetXMLItemWrite(Trim(strFileLineData.strFileCellData(32)), strACC & "休業等を開始した日前の賃金支払状況等1/被保険者期間算定対象期間_開始/月", IXMLDOMNode)

        '休業等を開始した日前の賃金支払状況等1/被保険者期間算定対象期間_開始/日
        intRtn = intRtn + SetXMLItemWrite(Trim(strFileLineData.strFileCellData(33)), strACC & "休業等を開始した日前の賃金支払状況等1/被保険者期間算定対象期間_開始/日", IXMLDOMNode)

        '休業等を開始した日前の賃金支払状況等1/被保険者期間算定対象期間_基礎日数
        intRtn = intRtn + SetXMLItemWrite(Trim(strFileLineData.strFileCellData(34)), strACC & "休業等を開始した日前の賃金支払状況等1/被保険者期間算定対象期間_基礎日数", IXMLDOMNode)

        '休業等を開始した日前の賃金支払状況等1/賃金支払対象期間_開始/月
        intRtn = intRtn + SetXMLItemWrite(Trim(strFileLineData.strFileCellData(35)), strACC & "休業等を開始した日前の賃金支払状況等1/賃金支払対象期間_開始/月", IXMLDOMNode)

        '休業等を開始した日前の賃金支払状況等1/賃金支払対象期間_開始/日
        intRtn = intRtn + SetXMLItemWrite(Trim(strFileLineData.strFileCellData(36)), strACC & "休業等を開始した日前の賃金支払状況等1/賃金支払対象期間_開始/日", IXMLDOMNode)

        '休業等を開始した日前の賃金支払状況等1/賃金支払対象期間_基礎日数
        intRtn = intRtn + SetXMLItemWrite(Trim(strFileLineData.strFileCellData(37)), strACC & "休業等を開始した日前の賃金支払状況等1/賃金支払対象期間_基礎日数", IXMLDOMNode)

        '休業等を開始した日前の賃金支払状況等1/賃金額A
        intRtn = intRtn + SetXMLItemWrite(Trim(strFileLineData.strFileCellData(38)), strACC & "休業等を開始した日前の賃金支払状況等1/賃金額A", IXMLDOMNode)

        '休業等を開始した日前の賃金支払状況等1/賃金額B
        intRtn = intRtn + SetXMLItemWrite(Trim(strFileLineData.strFileCellData(39)), strACC & "休業等を開始した日前の賃金支払状況等1/賃金額B", IXMLDOMNode)

        '休業等を開始した日前の賃金支払状況等1/賃金額計
        intRtn = intRtn + SetXMLItemWrite(Trim(strFileLineData.strFileCellData(40)), strACC & "休業等を開始した日前の賃金支払状況等1/賃金額計", IXMLDOMNode)

        '休業等を開始した日前の賃金支払状況等1/備考
        intRtn = intRtn + SetXMLItemWrite(Trim(strFileLineData.strFileCellData(41)), strACC & "休業等を開始した日前の賃金支払状況等1/備考", IXMLDOMNode)

        ' Each of the 15 rows takes 14 consecutive cells starting at 42 + i * 14. For i = 2 that
        ' is cells 70 to 83. Over all rows the loop reads cells 42 to 251, which ends just before
        ' cell 252, the special-notes item written after the loop. The base path, the 1-based row
        ' number (i + 1) and the leaf name are passed to SetXMLItemAcc2 as separate arguments
        ' instead of being joined here.
        For i = 0 To 14
            '休業等を開始した日前の賃金支払状況等2/被保険者期間算定対象期間_開始/月
            intRtn = intRtn + SetXMLItemAcc2(2, Trim(strFileLineData.strFileCellData(42 + i * 14)), strACC & "休業等を開始した日前の賃金支払状況等2/被保険者期間算定対象期間_開始", i + 1, "月", IXMLDOMNode)

            '休業等を開始した日前の賃金支払状況等2/被保険者期間算定対象期間_開始/日
            intRtn = intRtn + SetXMLItemAcc2(2, Trim(strFileLineData.strFileCellData(43 + i * 14)), strACC & "休業等を開始した日前の賃金支払状況等2/被保険者期間算定対象期間_開始", i + 1, "日", IXMLDOMNode)

            '休業等を開始した日前の賃金支払状況等2/被保険者期間算定対象期間_終了/月
            intRtn = intRtn + SetXMLItemAcc2(2, Trim(strFileLineData.strFileCellData(44 + i * 14)), strACC & "休業等を開始した日前の賃金支払状況等2/被保険者期間算定対象期間_終了", i + 1, "月", IXMLDOMNode)

            '休業等を開始した日前の賃金支払状況等2/被保険者期間算定対象期間_終了/日
            intRtn = intRtn + SetXMLItemAcc2(2, Trim(strFileLineData.strFileCellData(45 + i * 14)), strACC & "休業等を開始した日前の賃金支払状況等2/被保険者期間算定対象期間_終了", i + 1, "日", IXMLDOMNode)

            '休業等を開始した日前の賃金支払状況等2/被保険者期間算定対象期間_基礎日数
            intRtn = intRtn + SetXMLItemAcc2(2, Trim(strFileLineData.strFileCellData(46 + i * 14)), strACC & "休業等を開始した日前の賃金支払状況等2", i + 1, "被保険者期間算定対象期間_基礎日数", IXMLDOMNode)

            '休業等を開始した日前の賃金支払状況等2/賃金支払対象期間_開始/月
            intRtn = intRtn + SetXMLItemAcc2(2, Trim(strFileLineData.strFileCellData(47 + i * 14)), strACC & "休業等を開始した日前の賃金支払状況等2/賃金支払対象期間_開始", i + 1, "月", IXMLDOMNode)

            '休業等を開始した日前の賃金支払状況等2/賃金支払対象期間_開始/日
            intRtn = intRtn + SetXMLItemAcc2(2, Trim(strFileLineData.strFileCellData(48 + i * 14)), strACC & "休業等を開始した日前の賃金支払状況等2/賃金支払対象期間_開始", i + 1, "日", IXMLDOMNode)

            '休業等を開始した日前の賃金支払状況等2/賃金支払対象期間_終了/月
            intRtn = intRtn + SetXMLItemAcc2(2, Trim(strFileLineData.strFileCellData(49 + i * 14)), strACC & "休業等を開始した日前の賃金支払状況等2/賃金支払対象期間_終了", i + 1, "月", IXMLDOMNode)

            '休業等を開始した日前の賃金支払状況等2/賃金支払対象期間_終了/日
            intRtn = intRtn + SetXMLItemAcc2(2, Trim(strFileLineData.strFileCellData(50 + i * 14)), strACC & "休業等を開始した日前の賃金支払状況等2/賃金支払対象期間_終了", i + 1, "日", IXMLDOMNode)

            '休業等を開始した日前の賃金支払状況等2/賃金支払対象期間_基礎日数
            intRtn = intRtn + SetXMLItemAcc2(2, Trim(strFileLineData.strFileCellData(51 + i * 14)), strACC & "休業等を開始した日前の賃金支払状況等2", i + 1, "賃金支払対象期間_基礎日数", IXMLDOMNode)

            '休業等を開始した日前の賃金支払状況等2/賃金額A
            intRtn = intRtn + SetXMLItemAcc2(2, Trim(strFileLineData.strFileCellData(52 + i * 14)), strACC & "休業等を開始した日前の賃金支払状況等2", i + 1, "賃金額A", IXMLDOMNode)

            '休業等を開始した日前の賃金支払状況等2/賃金額B
            intRtn = intRtn + SetXMLItemAcc2(2, Trim(strFileLineData.strFileCellData(53 + i * 14)), strACC & "休業等を開始した日前の賃金支払状況等2", i + 1, "賃金額B", IXMLDOMNode)

            '休業等を開始した日前の賃金支払状況等2/賃金額計
            intRtn = intRtn + SetXMLItemAcc2(2, Trim(strFileLineData.strFileCellData(54 + i * 14)), strACC & "休業等を開始した日前の賃金支払状況等2", i + 1, "賃金額計", IXMLDOMNode)

            '休業等を開始した日前の賃金支払状況等2/備考
            intRtn = intRtn + SetXMLItemAcc2(2, Trim(strFileLineData.strFileCellData(55 + i * 14)), strACC & "休業等を開始した日前の賃金支払状況等2", i + 1, "備考", IXMLDOMNode)
        Next

        ' 賃金に関する特記事項
        intRtn = intRtn + SetXMLItemWrite(Trim(strFileLineData.strFileCellData(252)), strACC & "賃金に関する特記事項", IXMLDOMNode)

        ' 休業開始時賃金月額証明書受理
        intRtn = intRtn + SetXMLItemWrite(Trim(strFileLineData.strFileCellData(3)), strACC & "休業開始時賃金月額証明書受理", IXMLDOMNode)

        ' 所定労働時間短縮開始時賃金証明書受理
        intRtn = intRtn + SetXMLItemWrite(Trim(strFileLineData.strFileCellData(4)), strACC & "所定労働時間短縮開始時賃金証明書受理", IXMLDOMNode)

        ' 休業開始時における雇用期間/雇用期間の定め
        intRtn = intRtn + SetXMLItemWrite(Trim(strFileLineData.strFileCellData(253)), strACC & "休業開始時における雇用期間/雇用期間の定め", IXMLDOMNode)

        ' 休業開始時における雇用期間/雇用期間_終了/年号
        intRtn = intRtn + SetXMLItemWrite(Trim(strFileLineData.strFileCellData(254)), strACC & "休業開始時における雇用期間/雇用期間_終了/年号", IXMLDOMNode)

        ' 休業開始時における雇用期間/雇用期間_終了/年
        intRtn = intRtn + SetXMLItemWrite(Trim(strFileLineData.strFileCellData(255)), strACC & "休業開始時における雇用期間/雇用期間_終了/年", IXMLDOMNode)

        ' 休業開始時における雇用期間/雇用期間_終了/月
        intRtn = intRtn + SetXMLItemWrite(Trim(strFileLineData.strFileCellData(256)), strACC & "休業開始時における雇用期間/雇用期間_終了/月", IXMLDOMNode)

        ' 休業開始時における雇用期間/雇用期間_終了/日
        intRtn = intRtn + SetXMLItemWrite(Trim(strFileLineData.strFileCellData(257)), strACC & "休業開始時における雇用期間/雇用期間_終了/日", IXMLDOMNode)

        ' 休業開始時における雇用期間/雇用期間_年月数/年
        intRtn = intRtn + SetXMLItemWrite(Trim(strFileLineData.strFileCellData(258)), strACC & "休業開始時における雇用期間/雇用期間_年月数/年", IXMLDOMNode)

        ' 休業開始時における雇用期間/雇用期間_年月数/月
        intRtn = intRtn + SetXMLItemWrite(Trim(strFileLineData.strFileCellData(259)), strACC & "休業開始時における雇用期間/雇用期間_年月数/月", IXMLDOMNode)


        ' 社会保険労務士記載欄/作成年月日/年号
        intRtn = intRtn + SetXMLItemWrite(Trim(strFileLineData.strFileCellData(260)), strACC & "社会保険労務士記載欄/作成年月日/年号", IXMLDOMNode)

        ' 社会保険労務士記載欄/作成年月日/年
        intRtn = intRtn + SetXMLItemWrite(Trim(strFileLineData.strFileCellData(261)), strACC & "社会保険労務士記載欄/作成年月日/年", IXMLDOMNode)

        ' 社会保険労務士記載欄/作成年月日/月
        intRtn = intRtn + SetXMLItemWrite(Trim(strFileLineData.strFileCellData(262)), strACC & "社会保険労務士記載欄/作成年月日/月", IXMLDOMNode)

        ' 社会保険労務士記載欄/作成年月日/日
        intRtn = intRtn + SetXMLItemWrite(Trim(strFileLineData.strFileCellData(263)), strACC & "社会保険労務士記載欄/作成年月日/日", IXMLDOMNode)

        ' 社会保険労務士記載欄/提出代行者_事務代理者の表示
        intRtn = intRtn + SetXMLItemWrite(Trim(strFileLineData.strFileCellData(264)), strACC & "社会保険労務士記載欄/提出代行者_事務代理者の表示", IXMLDOMNode)

        ' 社会保険労務士記載欄/氏名
        intRtn = intRtn + SetXMLItemWrite(Trim(strFileLineData.strFileCellData(265)), strACC & "社会保険労務士記載欄/氏名", IXMLDOMNode)

        ' 社会保険労務士記載欄/電話番号/市外局番
        intRtn = intRtn + SetXMLItemWrite(Trim(strFileLineData.strFileCellData(266)), strACC & "社会保険労務士記載欄/電話番号/市外局番", IXMLDOMNode)

        ' 社会保険労務士記載欄/電話番号/市内局番
        intRtn = intRtn + SetXMLItemWrite(Trim(strFileLineData.strFileCellData(267)), strACC & "社会保険労務士記載欄/電話番号/市内局番", IXMLDOMNode)

        ' 社会保険労務士記載欄/電話番号/加入者番号
        intRtn = intRtn + SetXMLItemWrite(Trim(strFileLineData.strFileCellData(268)), strACC & "社会保険労務士記載欄/電話番号/加入者番号", IXMLDOMNode)

        ' 社会保険労務士記載欄/付記欄
        intRtn = intRtn + SetXMLItemWrite(Trim(strFileLineData.strFileCellData(269)), strACC & "社会保険労務士記載欄/付記欄", IXMLDOMNode)

        'XMLファイルにデータを書き込む
        strACC = "A-250077-002_2/"

        ' The continuation sheet repeats the same 14-cell row layout from cell 282. For i = 14 the
        ' row is cells 478 to 491, and cells 492 to 494 then follow for the continuation notes and
        ' the two check flags.
        For i = 0 To 14
            '続紙/休業等を開始した日前の賃金支払状況等2/被保険者期間算定対象期間_開始/月
            intRtn = intRtn + SetXMLItemAcc2(2, Trim(strFileLineData.strFileCellData(282 + i * 14)), strACC & "続紙/休業等を開始した日前の賃金支払状況等2/被保険者期間算定対象期間_開始", i + 1, "月", IXMLDOMNode)

            '続紙/休業等を開始した日前の賃金支払状況等2/被保険者期間算定対象期間_開始/日
            intRtn = intRtn + SetXMLItemAcc2(2, Trim(strFileLineData.strFileCellData(283 + i * 14)), strACC & "続紙/休業等を開始した日前の賃金支払状況等2/被保険者期間算定対象期間_開始", i + 1, "日", IXMLDOMNode)

            '続紙/休業等を開始した日前の賃金支払状況等2/被保険者期間算定対象期間_終了/月
            intRtn = intRtn + SetXMLItemAcc2(2, Trim(strFileLineData.strFileCellData(284 + i * 14)), strACC & "続紙/休業等を開始した日前の賃金支払状況等2/被保険者期間算定対象期間_終了", i + 1, "月", IXMLDOMNode)

            '続紙/休業等を開始した日前の賃金支払状況等2/被保険者期間算定対象期間_終了/日
            intRtn = intRtn + SetXMLItemAcc2(2, Trim(strFileLineData.strFileCellData(285 + i * 14)), strACC & "続紙/休業等を開始した日前の賃金支払状況等2/被保険者期間算定対象期間_終了", i + 1, "日", IXMLDOMNode)

            '続紙/休業等を開始した日前の賃金支払状況等2/被保険者期間算定対象期間_基礎日数
            intRtn = intRtn + SetXMLItemAcc2(2, Trim(strFileLineData.strFileCellData(286 + i * 14)), strACC & "続紙/休業等を開始した日前の賃金支払状況等2", i + 1, "被保険者期間算定対象期間_基礎日数", IXMLDOMNode)

            '続紙/休業等を開始した日前の賃金支払状況等2/賃金支払対象期間_開始/月
            intRtn = intRtn + SetXMLItemAcc2(2, Trim(strFileLineData.strFileCellData(287 + i * 14)), strACC & "続紙/休業等を開始した日前の賃金支払状況等2/賃金支払対象期間_開始", i + 1, "月", IXMLDOMNode)

            '続紙/休業等を開始した日前の賃金支払状況等2/賃金支払対象期間_開始/日
            intRtn = intRtn + SetXMLItemAcc2(2, Trim(strFileLineData.strFileCellData(288 + i * 14)), strACC & "続紙/休業等を開始した日前の賃金支払状況等2/賃金支払対象期間_開始", i + 1, "日", IXMLDOMNode)

            '続紙/休業等を開始した日前の賃金支払状況等2/賃金支払対象期間_終了/月
            intRtn = intRtn + SetXMLItemAcc2(2, Trim(strFileLineData.strFileCellData(289 + i * 14)), strACC & "続紙/休業等を開始した日前の賃金支払状況等2/賃金支払対象期間_終了", i + 1, "月", IXMLDOMNode)

            '続紙/休業等を開始した日前の賃金支払状況等2/賃金支払対象期間_終了/日
            intRtn = intRtn + SetXMLItemAcc2(2, Trim(strFileLineData.strFileCellData(290 + i * 14)), strACC & "続紙/休業等を開始した日前の賃金支払状況等2/賃金支払対象期間_終了", i + 1, "日", IXMLDOMNode)

            '続紙/休業等を開始した日前の賃金支払状況等2/賃金支払対象期間_基礎日数
            intRtn = intRtn + SetXMLItemAcc2(2, Trim(strFileLineData.strFileCellData(291 + i * 14)), strACC & "続紙/休業等を開始した日前の賃金支払状況等2", i + 1, "賃金支払対象期間_基礎日数", IXMLDOMNode)

            '続紙/休業等を開始した日前の賃金支払状況等2/賃金額A
            intRtn = intRtn + SetXMLItemAcc2(2, Trim(strFileLineData.strFileCellData(292 + i * 14)), strACC & "続紙/休業等を開始した日前の賃金支払状況等2", i + 1, "賃金額A", IXMLDOMNode)

            '続紙/休業等を開始した日前の賃金支払状況等2/賃金額B
            intRtn = intRtn + SetXMLItemAcc2(2, Trim(strFileLineData.strFileCellData(293 + i * 14)), strACC & "続紙/休業等を開始した日前の賃金支払状況等2", i + 1, "賃金額B", IXMLDOMNode)

            '続紙/休業等を開始した日前の賃金支払状況等2/賃金額計
            intRtn = intRtn + SetXMLItemAcc2(2, Trim(strFileLineData.strFileCellData(294 + i * 14)), strACC & "続紙/休業等を開始した日前の賃金支払状況等2", i + 1, "賃金額計", IXMLDOMNode)

            '続紙/休業等を開始した日前の賃金支払状況等2/備考
            intRtn = intRtn + SetXMLItemAcc2(2, Trim(strFileLineData.strFileCellData(295 + i * 14)), strACC & "続紙/休業等を開始した日前の賃金支払状況等2", i + 1, "備考", IXMLDOMNode)
        Next

        ' 続紙/賃金に関する特記事項
        intRtn = intRtn + SetXMLItemWrite(Trim(strFileLineData.strFileCellData(492)), strACC & "続紙/賃金に関する特記事項", IXMLDOMNode)

        ' check_flg
        intRtn = intRtn + SetXMLItemWrite(Trim(strFileLineData.strFileCellData(493)), strACC & "check_flg", IXMLDOMNode)

        ' check_flg2
        intRtn = intRtn + SetXMLItemWrite(Trim(strFileLineData.strFileCellData(494)), strACC & "check_flg2", IXMLDOMNode)

        ' A failed item write does not stop the others: every item is attempted, and their results
        ' are only checked here as one sum. Cells 3 and 4 are each written twice, once to the
        ' certificate node and once to the matching receipt node. On this path the working file on
        ' disk is still the unsaved template copy.
        If intRtn <> 0 Then
            ' Error code -40 covers a failure in any of the item writes, with no sign of which one
            ' failed.
            ErrLogMake(-40, intSinseiNum, "")
            ' The node and document references are released before the jump, because the exit
            ' label does no cleanup of its own.
            IXMLDOMNode = Nothing
            ' Setting domDoc to Nothing drops this function's reference to the loaded document.
            ' Nothing is saved on this path.
            domDoc = Nothing
            ' intErrSts is still -1 here, so the caller gets the failure status.
            GoTo SetXML20799_2_exit
        End If

		'XMLファイル保存
        intRtn = XMLSave(strFullPath, domDoc)
		
		'エラーの場合対応なし
		If intRtn <> 0 Then 
			' Error code -46 marks a save failure, as distinct from a load failure (-42), a write
			' failure (-40) and a copy failure (-41).
			ErrLogMake(-46, intSinseiNum, "")
            ' The same release of references as on the write-failure path, so that neither COM
            ' object is held after the function returns.
            IXMLDOMNode = Nothing
            domDoc = Nothing
            ' The saved-but-not-copied case returns -1 just like the earlier failures.
            GoTo SetXML20799_2_exit
		End If
		
		'作業ファイル格納ディレクトリ名取得
        strTmpSetDir = GetFileName(strFullPath)
		
		'書き込みの終わったXMLファイルを作業フォルダにコピー
		intRtn = AppointSetFolder(strFullPath, intSinSetNum + 1, strTmpSetDir)
		
		'エラーの場合対応なし
		If intRtn <> 0 Then 
			' Error code -41 marks a failed copy into the folder for set intSinSetNum + 1. On this
			' path strTempFileName(0) is not assigned, so the caller's unit keeps whatever value
			' it had.
			ErrLogMake(-41, intSinseiNum, "")
            ' The document has already been saved to the working path, but the references still
            ' need releasing before the jump.
            IXMLDOMNode = Nothing
            domDoc = Nothing
            ' Jumping here skips the store into strSinseiUnit, so only a fully successful call
            ' changes that structure.
            GoTo SetXML20799_2_exit
		End If
		
		'作業ファイル名を配布先フォルダまで保存
		strSinseiUnit.strTempFileName(0) = strTmpSetDir
		
		' The set number is logged as 1-based (intSinSetNum + 1), the same number passed to
		' AppointSetFolder, so for a first set of 0 the log reads "1". By this point
		' strTempFileName(0) already holds the working file name.
		Call GSLogOut(CStr(intSinSetNum + 1) & " セット目 申請書ファイル作成 完了!")
		
		' The success path releases the node and the document just as the error paths do.
		IXMLDOMNode = Nothing
        domDoc = Nothing
		' Only this assignment sets the result to 0, after load, all writes, save, folder copy and
		' the record in strSinseiUnit have all finished.
		intErrSts = 0
		
' Every error branch jumps here, skipping the success assignment, so intErrSts keeps its starting
' value of -1.
SetXML20799_2_exit: 
		
		' The caller receives 0 on success or -1 on any failure that was checked. The specific
		' cause is recorded only in the log written by ErrLogMake.
		SetXML20799_2 = intErrSts
		
	End Function
End Module
