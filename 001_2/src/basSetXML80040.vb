' Builds one XML application form from one CSV record. It copies the template XML to a working
' file, loads that copy, and writes each trimmed CSV cell to an element path under the loaded
' node. It then saves the document and moves the file into the set folder. Each stage checks its
' return code; on failure it logs a distinct negative code through ErrLogMake with the current
' application number and returns -1. The steps must run in order (load, write, save, move), and
' the file name is recorded in strSinseiUnit only once all of them have succeeded.
Option Strict Off
Option Explicit On
Module basSetXML80040
	Private Const FileID As String = "495008680040800400"

	'***************************************************************
	' XML設定関数（様式第80号の4）
	' <   引数   > strFileLineData : CSVファイルのレイアウト
	' <   引数   > intSinSetNum    : 申請セット番号
	' <   引数   > strSinseiUnit   : 申請書ファイルレイアウト
	' <例外無効も> なし
	' <   機能   > XMLファイル出力
	' < 戻り値   > 0:正常  0以外:異常
	' <   備考   > XMLファイル出力
	'***************************************************************
	Public Function SetXML80040(ByRef strFileLineData As 一括申請処理2.basIkkatuRun.T_FileData, ByVal intSinSetNum As Short, ByRef strSinseiUnit As 一括申請処理2.basIkkatuRun.ikkatuSinFileUnit) As Short
		
		'UPGRADE_WARNING: オブジェクト xmlDom, xmlNode の既定プロパティを解決できませんでした。 詳細については、'ms-help://MS.VSCC.v111/dv_commoner/local/redirect.htm?keyword="6A50421D-15FE-4896-8A1B-2EC21E9037B2"' をクリックしてください。
		Dim xmlDom As New MSXML2.DOMDocument60
		' Receives the node that XMLLoad finds for "DataRoot"; every item path below is resolved
		' from it, so the load must succeed before any write.
		Dim xmlNode As MSXML2.IXMLDOMNode = Nothing
		' Starts at -1 so every early exit returns the failure value; it becomes 0 only on the
		' last successful path.
		Dim SetXML80040_RTN As Short = -1
        ' Adds up the return values of all item writes; a nonzero total after the last write is
        ' treated as failure of the whole form.
        Dim intRtn As Short
		Dim intRet As Short
		Dim strFileName As String
		Dim strPath As String
		Dim strDateTime As String
		Dim strWork As String
		
		'エラーが発生しても止めない。リターンコードで制御
		
		intRtn = 0
		
		' The template stays in the application's XML folder, and all edits go to the copy with
		' the _01 suffix, so the template itself is never rewritten.
		strWork = My.Application.Info.DirectoryPath & "\XML\495008680040800400.xml"
		FileCopy(strWork, My.Application.Info.DirectoryPath & "\XML\495008680040800400_01.xml")
		'元ファイルはコピーして退避し、XML設定はコピー先で実施
		
		strPath = My.Application.Info.DirectoryPath & "\XML\495008680040800400_01.xml"
		
		'XML漢家宣言
		intRet = 一括申請処理2.basXMLAccess.XMLLoad(strPath, "DataRoot", xmlDom, xmlNode)
		' A load failure is logged as -42 before anything has been written, so the copy keeps
		' exactly the template content.
		If intRet <> 0 Then
			Call 一括申請処理2.basErrLogMake.ErrLogMake(-42, 一括申請処理2.basIkkatuRun.intSinseiNum, "")
			SetXML80040 = SetXML80040_RTN
			Exit Function
		End If
		
		
		' Prefix for every item path; for example strWork & "生年月日/年" gives
		' "G00005-A-250050-001_1/生年月日/年".
		strWork = "G00005-A-250050-001_1/"
		' Each cell is trimmed before it is written; the writes follow the form's item order
		' rather than the CSV column order.
		intRtn = intRtn + SetXMLItemWrite(Trim(strFileLineData.strFileCellData(3)), strWork & "被保険者番号/被保険者番号4桁", xmlNode)
		intRtn = intRtn + SetXMLItemWrite(Trim(strFileLineData.strFileCellData(4)), strWork & "被保険者番号/被保険者番号6桁", xmlNode)
		intRtn = intRtn + SetXMLItemWrite(Trim(strFileLineData.strFileCellData(5)), strWork & "被保険者番号/被保険者番号CD", xmlNode)
		intRtn = intRtn + SetXMLItemWrite(Trim(strFileLineData.strFileCellData(6)), strWork & "生年月日/年号", xmlNode)
		intRtn = intRtn + SetXMLItemWrite(Trim(strFileLineData.strFileCellData(7)), strWork & "生年月日/年", xmlNode)
		intRtn = intRtn + SetXMLItemWrite(Trim(strFileLineData.strFileCellData(8)), strWork & "生年月日/月", xmlNode)
		intRtn = intRtn + SetXMLItemWrite(Trim(strFileLineData.strFileCellData(9)), strWork & "生年月日/日", xmlNode)
		intRtn = intRtn + SetXMLItemWrite(Trim(strFileLineData.strFileCellData(10)), strWork & "被保険者漢字氏名", xmlNode)
		intRtn = intRtn + SetXMLItemWrite(Trim(strFileLineData.strFileCellData(11)), strWork & "被保険者カナ氏名", xmlNode)
		intRtn = intRtn + SetXMLItemWrite(Trim(strFileLineData.strFileCellData(12)), strWork & "被保険者氏名ローマ字", xmlNode)
		intRtn = intRtn + SetXMLItemWrite(Trim(strFileLineData.strFileCellData(13)), strWork & "資格取得年月日/年号", xmlNode)
		intRtn = intRtn + SetXMLItemWrite(Trim(strFileLineData.strFileCellData(14)), strWork & "資格取得年月日/年", xmlNode)
		intRtn = intRtn + SetXMLItemWrite(Trim(strFileLineData.strFileCellData(15)), strWork & "資格取得年月日/月", xmlNode)
		intRtn = intRtn + SetXMLItemWrite(Trim(strFileLineData.strFileCellData(16)), strWork & "資格取得年月日/日", xmlNode)
		intRtn = intRtn + SetXMLItemWrite(Trim(strFileLineData.strFileCellData(17)), strWork & "事業所番号/事業所番号4桁", xmlNode)
		intRtn = intRtn + SetXMLItemWrite(Trim(strFileLineData.strFileCellData(18)), strWork & "事業所番号/事業所番号6桁", xmlNode)
		intRtn = intRtn + SetXMLItemWrite(Trim(strFileLineData.strFileCellData(19)), strWork & "事業所番号/事業所番号CD", xmlNode)
		intRtn = intRtn + SetXMLItemWrite(Trim(strFileLineData.strFileCellData(20)), strWork & "転勤前の事業所番号/事業所番号4桁", xmlNode)
		intRtn = intRtn + SetXMLItemWrite(Trim(strFileLineData.strFileCellData(21)), strWork & "転勤前の事業所番号/事業所番号6桁", xmlNode)
		intRtn = intRtn + SetXMLItemWrite(Trim(strFileLineData.strFileCellData(22)), strWork & "転勤前の事業所番号/事業所番号CD", xmlNode)
		intRtn = intRtn + SetXMLItemWrite(Trim(strFileLineData.strFileCellData(23)), strWork & "転勤年月日/年号", xmlNode)
		intRtn = intRtn + SetXMLItemWrite(Trim(strFileLineData.strFileCellData(24)), strWork & "転勤年月日/年", xmlNode)
		intRtn = intRtn + SetXMLItemWrite(Trim(strFileLineData.strFileCellData(25)), strWork & "転勤年月日/月", xmlNode)
		intRtn = intRtn + SetXMLItemWrite(Trim(strFileLineData.strFileCellData(26)), strWork & "転勤年月日/日", xmlNode)
		intRtn = intRtn + SetXMLItemWrite(Trim(strFileLineData.strFileCellData(27)), strWork & "転勤前事業所名称所在地", xmlNode)
        ' Cells 49 to 54 are written between the cell 27 and cell 28 items, so the name-change
        ' fields come before 備考 although their CSV columns are near the end.
        intRtn = intRtn + SetXMLItemWrite(Trim(strFileLineData.strFileCellData(49)), strWork & "変更前氏名フリガナ", xmlNode)
        intRtn = intRtn + SetXMLItemWrite(Trim(strFileLineData.strFileCellData(50)), strWork & "変更前氏名", xmlNode)
        intRtn = intRtn + SetXMLItemWrite(Trim(strFileLineData.strFileCellData(51)), strWork & "氏名変更年月日/年号", xmlNode)
        intRtn = intRtn + SetXMLItemWrite(Trim(strFileLineData.strFileCellData(52)), strWork & "氏名変更年月日/年", xmlNode)
        intRtn = intRtn + SetXMLItemWrite(Trim(strFileLineData.strFileCellData(53)), strWork & "氏名変更年月日/月", xmlNode)
        intRtn = intRtn + SetXMLItemWrite(Trim(strFileLineData.strFileCellData(54)), strWork & "氏名変更年月日/日", xmlNode)
        intRtn = intRtn + SetXMLItemWrite(Trim(strFileLineData.strFileCellData(28)), strWork & "備考", xmlNode)
		intRtn = intRtn + SetXMLItemWrite(Trim(strFileLineData.strFileCellData(29)), strWork & "事業主/住所", xmlNode)
		intRtn = intRtn + SetXMLItemWrite(Trim(strFileLineData.strFileCellData(30)), strWork & "事業主/氏名", xmlNode)
		intRtn = intRtn + SetXMLItemWrite(Trim(strFileLineData.strFileCellData(31)), strWork & "事業主/電話番号/市外局番", xmlNode)
		intRtn = intRtn + SetXMLItemWrite(Trim(strFileLineData.strFileCellData(32)), strWork & "事業主/電話番号/市内局番", xmlNode)
		intRtn = intRtn + SetXMLItemWrite(Trim(strFileLineData.strFileCellData(33)), strWork & "事業主/電話番号/加入者番号", xmlNode)
		' Cell 38 is written ahead of cells 34 to 37, because the CSV puts the addressee column
		' after the filing-date columns.
		intRtn = intRtn + SetXMLItemWrite(Trim(strFileLineData.strFileCellData(38)), strWork & "あて先", xmlNode)
		intRtn = intRtn + SetXMLItemWrite(Trim(strFileLineData.strFileCellData(34)), strWork & "届出年月日/年号", xmlNode)
		intRtn = intRtn + SetXMLItemWrite(Trim(strFileLineData.strFileCellData(35)), strWork & "届出年月日/年", xmlNode)
		intRtn = intRtn + SetXMLItemWrite(Trim(strFileLineData.strFileCellData(36)), strWork & "届出年月日/月", xmlNode)
		intRtn = intRtn + SetXMLItemWrite(Trim(strFileLineData.strFileCellData(37)), strWork & "届出年月日/日", xmlNode)
		intRtn = intRtn + SetXMLItemWrite(Trim(strFileLineData.strFileCellData(39)), strWork & "社会保険労務士記載欄/作成年月日/年号", xmlNode)
		intRtn = intRtn + SetXMLItemWrite(Trim(strFileLineData.strFileCellData(40)), strWork & "社会保険労務士記載欄/作成年月日/年", xmlNode)
		intRtn = intRtn + SetXMLItemWrite(Trim(strFileLineData.strFileCellData(41)), strWork & "社会保険労務士記載欄/作成年月日/月", xmlNode)
		intRtn = intRtn + SetXMLItemWrite(Trim(strFileLineData.strFileCellData(42)), strWork & "社会保険労務士記載欄/作成年月日/日", xmlNode)
		intRtn = intRtn + SetXMLItemWrite(Trim(strFileLineData.strFileCellData(43)), strWork & "社会保険労務士記載欄/提出代行者事務代理者の表示", xmlNode)
		intRtn = intRtn + SetXMLItemWrite(Trim(strFileLineData.strFileCellData(44)), strWork & "社会保険労務士記載欄/氏名", xmlNode)
		intRtn = intRtn + SetXMLItemWrite(Trim(strFileLineData.strFileCellData(45)), strWork & "社会保険労務士記載欄/電話番号/市外局番", xmlNode)
		intRtn = intRtn + SetXMLItemWrite(Trim(strFileLineData.strFileCellData(46)), strWork & "社会保険労務士記載欄/電話番号/市内局番", xmlNode)
		intRtn = intRtn + SetXMLItemWrite(Trim(strFileLineData.strFileCellData(47)), strWork & "社会保険労務士記載欄/電話番号/加入者番号", xmlNode)
		intRtn = intRtn + SetXMLItemWrite(Trim(strFileLineData.strFileCellData(48)), strWork & "社会保険労務士記載欄/付記欄", xmlNode)
		
		' Cells 55 and 56 are the highest indexes read, so strFileCellData must reach index 56 or
		' the access fails.
		intRtn = intRtn + SetXMLItemWrite(Trim(strFileLineData.strFileCellData(55)), strWork & "公文書XML返戻希望の有無", xmlNode)
        intRtn = intRtn + SetXMLItemWrite(Trim(strFileLineData.strFileCellData(56)), strWork & "申請者用自由入力欄", xmlNode)
        '－－－－－－－－－－－－－－－－－－－－－－－－－－－－－－－－－－－－－－

        If intRtn <> 0 Then
            ' Any write failure is logged as -40 and the function returns before saving, so the
            ' filled values never reach the working file on disk.
            Call 一括申請処理2.basErrLogMake.ErrLogMake(-40, 一括申請処理2.basIkkatuRun.intSinseiNum, "")
            xmlNode = Nothing
            xmlDom = Nothing
            SetXML80040 = SetXML80040_RTN
            Exit Function
        End If
		
		'XML保存 UPGRADE_WARNING: オブジェクト strPath の既定プロパティを解決できませんでした。 詳細については、'ms-help://MS.VSCC.v111/dv_commoner/local/redirect.htm?keyword="6A50421D-15FE-4896-8A1B-2EC21E9037B2"' をクリックしてください。
		intRet = 一括申請処理2.basXMLAccess.XMLSave(strPath, xmlDom)
		' A save failure is logged as -46; nothing is moved, and strSinseiUnit is left unchanged.
		If intRet <> 0 Then
			Call 一括申請処理2.basErrLogMake.ErrLogMake(-46, 一括申請処理2.basIkkatuRun.intSinseiNum, "")
			xmlNode = Nothing
			xmlDom = Nothing
			SetXML80040 = SetXML80040_RTN
			Exit Function
		End If
		'XML保存
		
		'ファイル名はプログラムIDや申請書類名やユニークなコード+年月日時分秒+枝
		'セット保存フォルダ直下への名前変更と移動
		strFileName = 一括申請処理2.basIkkatuRun.GetFileName(strPath)
		' The +1 turns the passed set number into the one used by the folder and by the log line
		' below; for example, set 0 goes to set folder 1.
		intRet = 一括申請処理2.basIkkatuRun.AppointSetFolder(strPath, intSinSetNum + 1, strFileName)
		' A move failure is logged as -41 and the function returns before
		' strSinseiUnit.strSinseiFileName is assigned, so a name is recorded only for a file that
		' reached the set folder.
		If intRet <> 0 Then
			Call 一括申請処理2.basErrLogMake.ErrLogMake(-41, 一括申請処理2.basIkkatuRun.intSinseiNum, "")
			xmlNode = Nothing
			xmlDom = Nothing
			SetXML80040 = SetXML80040_RTN
			Exit Function
		End If
		'セット保存フォルダ直下への名前変更と移動
		strSinseiUnit.strSinseiFileName = strFileName
		
		' Logged only after the move and the name assignment, with the same shifted set number
		' used for the folder.
		Call GSLogOut(intSinSetNum + 1 & " セット目 申請書ファイル作成 完了!")
		'XMLタグがない場合（依頼件数が０件の場合）も存在する場合も、これでおk
		
		xmlNode = Nothing
		xmlDom = Nothing
		
		' This is the only place the result becomes 0; every other exit returns -1.
		SetXML80040_RTN = 0
		SetXML80040 = SetXML80040_RTN
		
	End Function
End Module
