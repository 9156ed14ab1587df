' Builds one application XML file from a single row of the parameter sheet. SetXML80045_1 copies a
' template named after FileID to a working file with an _01 suffix. It loads that copy through
' basXMLAccess.XMLLoad with DataRoot as the root, then writes trimmed cell values into element
' paths under A-250073-101_1/ with SetXMLItemWrite. After every write has been attempted, the
' summed write results decide whether the file is saved, moved into the set's folder by
' basIkkatuRun.AppointSetFolder and reported back through strSinseiUnit. Each failure step logs
' its own code through basErrLogMake.ErrLogMake and returns -1; only a run that passes every step
' returns 0.
Option Strict Off
Option Explicit On

Imports VB = Microsoft.VisualBasic
Imports Microsoft.VisualBasic.Compatibility
Imports System
Module basSetXML80045_1
	
	'********************************************************************************
	'*  処理概要   :申請XML設定処理                                                 *
	'*  処理説明   :指定されたXMLパスに値をセットする                               *
	'*  引数       :0-パラメータシート行データ                                       *
	'*             :1-セット申請用紙枚数                                             *
	'*  戻り値     :True-正常終了、False-エラー終了                                 *
	'********************************************************************************
	
	Private Const FileID As String = "495008680045800450"
	
	''' <summary>
	''' strFileLineData carries the sheet row in strFileCellData, indexed by column. intSinSetNum is
	''' the set count used for the destination folder and the log text. strSinseiUnit is ByRef so
	''' that the finished file name can be handed back to the caller.
	''' </summary>
	Public Function SetXML80045_1(ByRef strFileLineData As basIkkatuRun.T_FileData, ByVal intSinSetNum As Short, ByRef strSinseiUnit As basIkkatuRun.ikkatuSinFileUnit) As Short
		
		'MSXMLのインスタンス
		Dim objXMLDoc As MSXML2.DOMDocument60 ' XMLファイルへのインスタンス
		'ルートNode指定用
		Dim objRootNode As MSXML2.IXMLDOMNode
		Dim lngRC As Short ' 汎用リターンコード
		Dim strFileName As String ' ファイル名
        Dim i As Short
		'戻り値
		Dim strRtn As Short
		Dim strXMLFullPath As String ' 工程管理XMLパス
		Dim strMyNo As String
		Dim strRootNodeConst As String ' ルートノードに付加する文字列
		Dim strSetXMLPath As String ' パスに付加する文字列
		
		'ルートNodeの指定
		objRootNode = Nothing
		'戻り値設定
		strRtn = -1
		' Storing -1 in the function result first means every Exit Function below returns failure
		' without setting it again; only the final lines replace it with 0.
		SetXML80045_1 = strRtn
		'XMLに書き込んだアイテム数
		i = 0
		'変数の初期化
		strXMLFullPath = ""
		
		'XMLファイルへのインスタンス生成/
		objXMLDoc = New MSXML2.DOMDocument60Class
		' The template is only read here. Edits, save and move all act on the _01 copy, which uses
		' the same fixed name on every call.
		strXMLFullPath = My.Application.Info.DirectoryPath & "\XML\" & FileID & ".xml"
		
		'テンプレートコピー
		FileCopy(strXMLFullPath, My.Application.Info.DirectoryPath & "\XML\" & FileID & "_01.xml")
		'テンプレート読み込み
		strXMLFullPath = My.Application.Info.DirectoryPath & "\XML\" & FileID & "_01.xml"
		' XMLLoad fills objXMLDoc and returns the DataRoot node in objRootNode. A nonzero result
		' is logged as -42 and ends the call before any write, so objRootNode is used only after a
		' successful load.
		lngRC = basXMLAccess.XMLLoad(strXMLFullPath, "DataRoot", objXMLDoc, objRootNode)
		If lngRC <> 0 Then
			Call basErrLogMake.ErrLogMake(-42, intSinseiNum, "")
			Exit Function
		End If
		
		' XML申請書読込が成功した時の処理
		
		strSetXMLPath = "A-250073-101_1/"
		
		' The number is split across cells 73 and 74. It is written only when at least one of them
		' is non-blank after trimming, so a row with both cells empty makes no write for that
		' element.
		If Trim(strFileLineData.strFileCellData(73)) <> "" Or Trim(strFileLineData.strFileCellData(74)) <> "" Then
            ' Each half goes through MyNoDec untrimmed, and the two results are joined with cell
            ' 73 first, then written once.
            strMyNo = MyNoDec(strFileLineData.strFileCellData(73)) & MyNoDec(strFileLineData.strFileCellData(74))
            i = i + SetXMLItemWrite(strMyNo, strSetXMLPath & "個人番号", objRootNode)
        End If
		
		' Each write passes the trimmed cell text and a path relative to the root node. i adds up
		' the return values of SetXMLItemWrite instead of stopping at the first problem, so the
		' check comes only after all items have been tried. For example, if every call returns 0,
		' i stays 0 and the save step runs.
		i = i + SetXMLItemWrite(Trim(strFileLineData.strFileCellData(3)), strSetXMLPath & "被保険者番号/被保険者番号4桁", objRootNode)
		i = i + SetXMLItemWrite(Trim(strFileLineData.strFileCellData(4)), strSetXMLPath & "被保険者番号/被保険者番号6桁", objRootNode)
		i = i + SetXMLItemWrite(Trim(strFileLineData.strFileCellData(5)), strSetXMLPath & "被保険者番号/被保険者番号CD", objRootNode)
		i = i + SetXMLItemWrite(Trim(strFileLineData.strFileCellData(6)), strSetXMLPath & "資格取得年月日/年号", objRootNode)
		i = i + SetXMLItemWrite(Trim(strFileLineData.strFileCellData(7)), strSetXMLPath & "資格取得年月日/年", objRootNode)
		i = i + SetXMLItemWrite(Trim(strFileLineData.strFileCellData(8)), strSetXMLPath & "資格取得年月日/月", objRootNode)
		i = i + SetXMLItemWrite(Trim(strFileLineData.strFileCellData(9)), strSetXMLPath & "資格取得年月日/日", objRootNode)
		' Cell indexes do not follow the XML order. The name cells 76 and 77 come after the date,
		' and 75, 71 and 72 also appear out of sequence later, so a new column must be mapped by
		' its index, not by its place in this list.
		i = i + SetXMLItemWrite(Trim(strFileLineData.strFileCellData(76)), strSetXMLPath & "被保険者氏名", objRootNode)
		i = i + SetXMLItemWrite(Trim(strFileLineData.strFileCellData(77)), strSetXMLPath & "被保険者氏名フリガナ", objRootNode)
		
		i = i + SetXMLItemWrite(Trim(strFileLineData.strFileCellData(10)), strSetXMLPath & "事業所番号/事業所番号4桁", objRootNode)
		i = i + SetXMLItemWrite(Trim(strFileLineData.strFileCellData(11)), strSetXMLPath & "事業所番号/事業所番号6桁", objRootNode)
		i = i + SetXMLItemWrite(Trim(strFileLineData.strFileCellData(12)), strSetXMLPath & "事業所番号/事業所番号CD", objRootNode)
		i = i + SetXMLItemWrite(Trim(strFileLineData.strFileCellData(13)), strSetXMLPath & "給付金の種類", objRootNode)
		
		' Three wage groups each take five consecutive cells (era, year, month, wage amount,
		' reduced days), starting at cells 14, 19 and 24.
		i = i + SetXMLItemWrite(Trim(strFileLineData.strFileCellData(14)), strSetXMLPath & "賃金支払状況/賃金支払状況_支給対象年月1/年号", objRootNode)
		i = i + SetXMLItemWrite(Trim(strFileLineData.strFileCellData(15)), strSetXMLPath & "賃金支払状況/賃金支払状況_支給対象年月1/年", objRootNode)
		i = i + SetXMLItemWrite(Trim(strFileLineData.strFileCellData(16)), strSetXMLPath & "賃金支払状況/賃金支払状況_支給対象年月1/月", objRootNode)
		i = i + SetXMLItemWrite(Trim(strFileLineData.strFileCellData(17)), strSetXMLPath & "賃金支払状況/支給対象月に支払われた賃金額1", objRootNode)
		i = i + SetXMLItemWrite(Trim(strFileLineData.strFileCellData(18)), strSetXMLPath & "賃金支払状況/賃金の減額のあった日数1", objRootNode)
		i = i + SetXMLItemWrite(Trim(strFileLineData.strFileCellData(19)), strSetXMLPath & "賃金支払状況/賃金支払状況_支給対象年月2/年号", objRootNode)
		i = i + SetXMLItemWrite(Trim(strFileLineData.strFileCellData(20)), strSetXMLPath & "賃金支払状況/賃金支払状況_支給対象年月2/年", objRootNode)
		i = i + SetXMLItemWrite(Trim(strFileLineData.strFileCellData(21)), strSetXMLPath & "賃金支払状況/賃金支払状況_支給対象年月2/月", objRootNode)
		i = i + SetXMLItemWrite(Trim(strFileLineData.strFileCellData(22)), strSetXMLPath & "賃金支払状況/支給対象月に支払われた賃金額2", objRootNode)
		i = i + SetXMLItemWrite(Trim(strFileLineData.strFileCellData(23)), strSetXMLPath & "賃金支払状況/賃金の減額のあった日数2", objRootNode)
		i = i + SetXMLItemWrite(Trim(strFileLineData.strFileCellData(24)), strSetXMLPath & "賃金支払状況/賃金支払状況_支給対象年月3/年号", objRootNode)
		i = i + SetXMLItemWrite(Trim(strFileLineData.strFileCellData(25)), strSetXMLPath & "賃金支払状況/賃金支払状況_支給対象年月3/年", objRootNode)
		i = i + SetXMLItemWrite(Trim(strFileLineData.strFileCellData(26)), strSetXMLPath & "賃金支払状況/賃金支払状況_支給対象年月3/月", objRootNode)
		i = i + SetXMLItemWrite(Trim(strFileLineData.strFileCellData(27)), strSetXMLPath & "賃金支払状況/支給対象月に支払われた賃金額3", objRootNode)
		i = i + SetXMLItemWrite(Trim(strFileLineData.strFileCellData(28)), strSetXMLPath & "賃金支払状況/賃金の減額のあった日数3", objRootNode)
		i = i + SetXMLItemWrite(Trim(strFileLineData.strFileCellData(29)), strSetXMLPath & "その他賃金に関する特記事項1", objRootNode)
		i = i + SetXMLItemWrite(Trim(strFileLineData.strFileCellData(30)), strSetXMLPath & "その他賃金に関する特記事項2", objRootNode)
		i = i + SetXMLItemWrite(Trim(strFileLineData.strFileCellData(31)), strSetXMLPath & "その他賃金に関する特記事項3", objRootNode)
		
		' Dates are written as four separate children (era, year, month, day) from consecutive
		' cells, here 32 to 35. The application date repeats the same pattern with cells 41 to 44.
		i = i + SetXMLItemWrite(Trim(strFileLineData.strFileCellData(32)), strSetXMLPath & "証明年月日/年号", objRootNode)
		i = i + SetXMLItemWrite(Trim(strFileLineData.strFileCellData(33)), strSetXMLPath & "証明年月日/年", objRootNode)
		i = i + SetXMLItemWrite(Trim(strFileLineData.strFileCellData(34)), strSetXMLPath & "証明年月日/月", objRootNode)
		i = i + SetXMLItemWrite(Trim(strFileLineData.strFileCellData(35)), strSetXMLPath & "証明年月日/日", objRootNode)
		
		i = i + SetXMLItemWrite(Trim(strFileLineData.strFileCellData(36)), strSetXMLPath & "事業所名_所在地", objRootNode)
		' The phone number is split into three elements from cells 37 to 39. The 社会保険労務士 section
		' uses the same three-part layout with cells 68 to 70.
		i = i + SetXMLItemWrite(Trim(strFileLineData.strFileCellData(37)), strSetXMLPath & "事業所名_電話番号/市外局番", objRootNode)
		i = i + SetXMLItemWrite(Trim(strFileLineData.strFileCellData(38)), strSetXMLPath & "事業所名_電話番号/市内局番", objRootNode)
		i = i + SetXMLItemWrite(Trim(strFileLineData.strFileCellData(39)), strSetXMLPath & "事業所名_電話番号/加入者番号", objRootNode)
		i = i + SetXMLItemWrite(Trim(strFileLineData.strFileCellData(40)), strSetXMLPath & "事業主氏名", objRootNode)
		
		i = i + SetXMLItemWrite(Trim(strFileLineData.strFileCellData(41)), strSetXMLPath & "申請年月日/年号", objRootNode)
		i = i + SetXMLItemWrite(Trim(strFileLineData.strFileCellData(42)), strSetXMLPath & "申請年月日/年", objRootNode)
		i = i + SetXMLItemWrite(Trim(strFileLineData.strFileCellData(43)), strSetXMLPath & "申請年月日/月", objRootNode)
		i = i + SetXMLItemWrite(Trim(strFileLineData.strFileCellData(44)), strSetXMLPath & "申請年月日/日", objRootNode)
		i = i + SetXMLItemWrite(Trim(strFileLineData.strFileCellData(45)), strSetXMLPath & "あて先", objRootNode)
		i = i + SetXMLItemWrite(Trim(strFileLineData.strFileCellData(75)), strSetXMLPath & "申請者住所", objRootNode)
		i = i + SetXMLItemWrite(Trim(strFileLineData.strFileCellData(46)), strSetXMLPath & "申請者氏名_フリガナ", objRootNode)
		i = i + SetXMLItemWrite(Trim(strFileLineData.strFileCellData(47)), strSetXMLPath & "申請者氏名", objRootNode)
		i = i + SetXMLItemWrite(Trim(strFileLineData.strFileCellData(48)), strSetXMLPath & "払渡希望金融機関/金融機関フリガナ", objRootNode)
		i = i + SetXMLItemWrite(Trim(strFileLineData.strFileCellData(49)), strSetXMLPath & "払渡希望金融機関/金融機関名", objRootNode)
		i = i + SetXMLItemWrite(Trim(strFileLineData.strFileCellData(50)), strSetXMLPath & "払渡希望金融機関/本店支店区分", objRootNode)
		i = i + SetXMLItemWrite(Trim(strFileLineData.strFileCellData(51)), strSetXMLPath & "払渡希望金融機関/金融機関コード", objRootNode)
		i = i + SetXMLItemWrite(Trim(strFileLineData.strFileCellData(52)), strSetXMLPath & "払渡希望金融機関/店舗コード", objRootNode)
		i = i + SetXMLItemWrite(Trim(strFileLineData.strFileCellData(53)), strSetXMLPath & "払渡希望金融機関/預金通帳の口座番号", objRootNode)
		' The two postal bank fields come from cells 71 and 72 and sit beside the general bank
		' fields from cells 48 to 53.
		i = i + SetXMLItemWrite(Trim(strFileLineData.strFileCellData(71)), strSetXMLPath & "払渡希望金融機関/ゆうちょ銀行/記号番号", objRootNode)
		i = i + SetXMLItemWrite(Trim(strFileLineData.strFileCellData(72)), strSetXMLPath & "払渡希望金融機関/ゆうちょ銀行/口座番号", objRootNode)
		
		i = i + SetXMLItemWrite(Trim(strFileLineData.strFileCellData(54)), strSetXMLPath & "備考/賃金締切日", objRootNode)
		i = i + SetXMLItemWrite(Trim(strFileLineData.strFileCellData(55)), strSetXMLPath & "備考/賃金支払日_当翌月", objRootNode)
		i = i + SetXMLItemWrite(Trim(strFileLineData.strFileCellData(56)), strSetXMLPath & "備考/賃金支払日", objRootNode)
		i = i + SetXMLItemWrite(Trim(strFileLineData.strFileCellData(57)), strSetXMLPath & "備考/賃金形態_月日時間給", objRootNode)
		i = i + SetXMLItemWrite(Trim(strFileLineData.strFileCellData(58)), strSetXMLPath & "備考/賃金形態_その他", objRootNode)
		i = i + SetXMLItemWrite(Trim(strFileLineData.strFileCellData(59)), strSetXMLPath & "備考/所定労働日数1", objRootNode)
		i = i + SetXMLItemWrite(Trim(strFileLineData.strFileCellData(60)), strSetXMLPath & "備考/所定労働日数2", objRootNode)
		i = i + SetXMLItemWrite(Trim(strFileLineData.strFileCellData(61)), strSetXMLPath & "備考/所定労働日数3", objRootNode)
		i = i + SetXMLItemWrite(Trim(strFileLineData.strFileCellData(62)), strSetXMLPath & "備考/通勤手当の有無", objRootNode)
		i = i + SetXMLItemWrite(Trim(strFileLineData.strFileCellData(63)), strSetXMLPath & "備考/通勤手当の期間", objRootNode)
		i = i + SetXMLItemWrite(Trim(strFileLineData.strFileCellData(64)), strSetXMLPath & "備考/通勤手当の期間_その他", objRootNode)
		i = i + SetXMLItemWrite(Trim(strFileLineData.strFileCellData(65)), strSetXMLPath & "備考/備考_申請者", objRootNode)
		
		i = i + SetXMLItemWrite(Trim(strFileLineData.strFileCellData(66)), strSetXMLPath & "社会保険労務士記載欄/作成年月日_提出代行者", objRootNode)
		i = i + SetXMLItemWrite(Trim(strFileLineData.strFileCellData(67)), strSetXMLPath & "社会保険労務士記載欄/氏名", objRootNode)
		i = i + SetXMLItemWrite(Trim(strFileLineData.strFileCellData(68)), strSetXMLPath & "社会保険労務士記載欄/電話番号/市外局番", objRootNode)
		i = i + SetXMLItemWrite(Trim(strFileLineData.strFileCellData(69)), strSetXMLPath & "社会保険労務士記載欄/電話番号/市内局番", objRootNode)
		i = i + SetXMLItemWrite(Trim(strFileLineData.strFileCellData(70)), strSetXMLPath & "社会保険労務士記載欄/電話番号/加入者番号", objRootNode)
        '工事防止対策
        i = i + SetXMLItemWrite(Trim(strFileLineData.strFileCellData(78)), strSetXMLPath & "公文書XML返戻希望の有無", objRootNode)
        ' Cell 79 is the highest index read here, so the row's cell array must reach at least
        ' index 79.
        i = i + SetXMLItemWrite(Trim(strFileLineData.strFileCellData(79)), strSetXMLPath & "申請者用自由入力欄", objRootNode)
        '工事防止対策

        If i <> 0 Then
			' Error -40 covers any nonzero write total. The references are cleared and the edits
			' are never saved, although the _01 copy stays in the XML folder.
			Call basErrLogMake.ErrLogMake(-40, intSinseiNum, "")
			objRootNode = Nothing
			objXMLDoc = Nothing
			Exit Function
		End If
		
		'XML上書き保存
		lngRC = basXMLAccess.XMLSave(strXMLFullPath, objXMLDoc)
		' XMLSave writes back to the _01 path, not the template. A failure is logged as -46.
		If lngRC <> 0 Then
			Call basErrLogMake.ErrLogMake(-46, intSinseiNum, "")
			objRootNode = Nothing
			objXMLDoc = Nothing
			Exit Function
		End If
		
		'申請XMLファイル名を取得
		strFileName = GetFileName(strXMLFullPath)
		
		'セットフォルダにファイル移動
		lngRC = basIkkatuRun.AppointSetFolder(strXMLFullPath, CShort(intSinSetNum + 1), strFileName)
		' AppointSetFolder receives a set number one higher than intSinSetNum, so a count of 0
		' targets set 1; an intSinSetNum of 32767 would overflow in CShort. A nonzero return logs
		' -41, and the file name is not handed back.
		If lngRC <> 0 Then
			Call basErrLogMake.ErrLogMake(-41, intSinseiNum, "")
			objRootNode = Nothing
			objXMLDoc = Nothing
			Exit Function
		End If
		
		' The file name reaches the caller only on this success path. Every earlier exit leaves
		' strSinseiUnit.strSinseiFileName unchanged.
		strSinseiUnit.strSinseiFileName = strFileName
		' The log line uses the same one-based number as the folder, so an intSinSetNum of 2 logs
		' 3 セット目.
		Call GSLogOut(intSinSetNum + 1 & " セット目 申請書ファイル作成 完了!")
		
		objRootNode = Nothing
		objXMLDoc = Nothing
		'戻り値設定
		strRtn = 0
		
		'戻り値
		SetXML80045_1 = strRtn
	End Function
End Module
