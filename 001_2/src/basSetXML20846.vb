' Fills in one electronic application form from a single input record and places the finished XML
' in the folder for the next application set. A bundled template XML is copied to a working "_01"
' file, which is loaded with basXMLAccess.XMLLoad. Trimmed cells of strFileLineData are written
' into fixed element paths one by one, and their return codes are summed. The copy is then saved
' and handed to basIkkatuRun.AppointSetFolder. The steps run strictly in that order, and any
' failure logs a distinct error code and returns -1; only a complete run returns 0 and records the
' file name in strSinseiUnit.
Option Strict Off
Option Explicit On

Module basSetXML20846
	
	'帳票ファイルＩＤ
	Private Const FileID As String = "495000020846030668"
	
	'********************************************************
	'機能      : XML(添付書類01)にデータをセットし、個別申請フォルダに
	'          : ファイル出力する
	'
	'返り値    : 0  ：設定成功
	'
	'引数      : strFileLineData()
	'          : intSinSetNum：設定されていたセット数
	'********************************************************
	
	Public Function SetXML20846(ByRef strFileLineData As basIkkatuRun.T_FileData, ByVal intSinSetNum As Short, ByRef strSinseiUnit As basIkkatuRun.ikkatuSinFileUnit) As Short
		
		' The document object is filled by XMLLoad and written back by XMLSave, so the same
		' instance must live from load to save.
		Dim objDom As New MSXML2.DOMDocument60
		' Set by XMLLoad for the "DataRoot" name, then passed with a path to every item write, so
		' all writes go through this one node.
		Dim objNode As MSXML2.IXMLDOMNode
		Dim intRtn As Short 'リターンコード
		Dim strSetFolderName As String 'セットフォルダ名
		' Running sum of SetXMLItemWrite return codes; the writes are treated as successful only
		' when the sum is still 0 after the last one.
		Dim wrkCnt As Short
		Dim strDbFile As String 'DBコピー(XMLデータ取込用)
		Dim wrkMyNoDec As String '復号化マイナンバー
		Dim strSaveFileName As String '保存XMLファイル名
		
		'--------------------------------------
		'   初期化
		'--------------------------------------
		
		objNode = Nothing
		' Set to -1 before any work, so every Exit Function below returns -1 without assigning it
		' again; only the final line changes it to 0.
		SetXML20846 = -1
		
		' The write-code sum must start at zero, because the check after the writes compares
		' against zero.
		wrkCnt = 0 '返り値初期化
		
		' XMLファイル複製
		strDbFile = My.Application.Info.DirectoryPath & "\XML\" & FileID & ".xml"
		
		' Edits go to the "_01" copy, never to the template itself, so each call starts from the
		' template's content; the copy has no error handling here, so a failing copy raises an
		' exception to the caller instead of returning -1.
		FileCopy(strDbFile, My.Application.Info.DirectoryPath & "\XML\" & FileID & "_01.xml")
		' The working copy is both the file loaded below and the save target, so XMLSave later
		' overwrites it in place.
		strSaveFileName = My.Application.Info.DirectoryPath & "\XML\" & FileID & "_01.xml"
		
		'--------------------------------------
		'   XMLを開く
		'--------------------------------------
		
		intRtn = basXMLAccess.XMLLoad(strSaveFileName, "DataRoot", objDom, objNode)
		
		' A load failure is logged as -42; the copied "_01" file stays on disk and is overwritten
		' by the next call's copy.
		If intRtn <> 0 Then
			
			'エラーログ出力処理
			Call basErrLogMake.ErrLogMake(-42, basIkkatuRun.intSinseiNum, "")
			Exit Function
			
		End If
		
		'------------------------------------------------------
		'   XMLファイルにデータセット (ファイルオープン→クローズまで)
		'------------------------------------------------------
		
		Dim prefix As String
		' Every element path starts with this group prefix, so cell 5, for example, is written to
		' prefix & "被保険者番号/被保険者番号4桁". The cell indexes below are not in ascending order and skip
		' some indexes, so the index-to-path pairs in each call are the only link between the
		' input layout and the form. Each call targets its own path, so reordering the calls does
		' not change the output.
		prefix = "G00006-A-250046-001_1/"
		
		' 被保険者番号4桁
		wrkCnt = wrkCnt + basSetXMLCom.SetXMLItemWrite(Trim(strFileLineData.strFileCellData(5)), prefix & "被保険者番号/被保険者番号4桁", objNode)
		' 被保険者番号6桁
		wrkCnt = wrkCnt + basSetXMLCom.SetXMLItemWrite(Trim(strFileLineData.strFileCellData(6)), prefix & "被保険者番号/被保険者番号6桁", objNode)
		' 被保険者番号CD
		wrkCnt = wrkCnt + basSetXMLCom.SetXMLItemWrite(Trim(strFileLineData.strFileCellData(7)), prefix & "被保険者番号/被保険者番号CD", objNode)
		' 事業所番号4桁
		wrkCnt = wrkCnt + basSetXMLCom.SetXMLItemWrite(Trim(strFileLineData.strFileCellData(8)), prefix & "事業所番号/事業所番号4桁", objNode)
		' 事業所番号6桁
		wrkCnt = wrkCnt + basSetXMLCom.SetXMLItemWrite(Trim(strFileLineData.strFileCellData(9)), prefix & "事業所番号/事業所番号6桁", objNode)
		' 事業所番号CD
		wrkCnt = wrkCnt + basSetXMLCom.SetXMLItemWrite(Trim(strFileLineData.strFileCellData(10)), prefix & "事業所番号/事業所番号CD", objNode)
		' 資格取得年月日/年号
		wrkCnt = wrkCnt + basSetXMLCom.SetXMLItemWrite(Trim(strFileLineData.strFileCellData(11)), prefix & "資格取得年月日/年号", objNode)
		' 資格取得年月日/年
		wrkCnt = wrkCnt + basSetXMLCom.SetXMLItemWrite(Trim(strFileLineData.strFileCellData(12)), prefix & "資格取得年月日/年", objNode)
		' 資格取得年月日/月
		wrkCnt = wrkCnt + basSetXMLCom.SetXMLItemWrite(Trim(strFileLineData.strFileCellData(13)), prefix & "資格取得年月日/月", objNode)
		' 資格取得年月日/日
		wrkCnt = wrkCnt + basSetXMLCom.SetXMLItemWrite(Trim(strFileLineData.strFileCellData(14)), prefix & "資格取得年月日/日", objNode)
		' 離職年月日/年号
		wrkCnt = wrkCnt + basSetXMLCom.SetXMLItemWrite(Trim(strFileLineData.strFileCellData(15)), prefix & "離職年月日/年号", objNode)
		' 離職年月日/年
		wrkCnt = wrkCnt + basSetXMLCom.SetXMLItemWrite(Trim(strFileLineData.strFileCellData(16)), prefix & "離職年月日/年", objNode)
		' 離職年月日/月
		wrkCnt = wrkCnt + basSetXMLCom.SetXMLItemWrite(Trim(strFileLineData.strFileCellData(17)), prefix & "離職年月日/月", objNode)
		' 離職年月日/日
		wrkCnt = wrkCnt + basSetXMLCom.SetXMLItemWrite(Trim(strFileLineData.strFileCellData(18)), prefix & "離職年月日/日", objNode)
		' 喪失原因
		wrkCnt = wrkCnt + basSetXMLCom.SetXMLItemWrite(Trim(strFileLineData.strFileCellData(19)), prefix & "喪失原因", objNode)
		' 離職票交付希望
		wrkCnt = wrkCnt + basSetXMLCom.SetXMLItemWrite(Trim(strFileLineData.strFileCellData(20)), prefix & "離職票交付希望", objNode)
		' 所定労働時間/時間
		wrkCnt = wrkCnt + basSetXMLCom.SetXMLItemWrite(Trim(strFileLineData.strFileCellData(32)), prefix & "所定労働時間/時間", objNode)
		' 所定労働時間/分
		wrkCnt = wrkCnt + basSetXMLCom.SetXMLItemWrite(Trim(strFileLineData.strFileCellData(33)), prefix & "所定労働時間/分", objNode)
		' 補充採用予定の有無
		wrkCnt = wrkCnt + basSetXMLCom.SetXMLItemWrite(Trim(strFileLineData.strFileCellData(23)), prefix & "補充採用予定の有無", objNode)
		' 変更後漢字氏名
		wrkCnt = wrkCnt + basSetXMLCom.SetXMLItemWrite(Trim(strFileLineData.strFileCellData(21)), prefix & "変更後漢字氏名", objNode)
		' 変更後カナ氏名
		wrkCnt = wrkCnt + basSetXMLCom.SetXMLItemWrite(Trim(strFileLineData.strFileCellData(22)), prefix & "変更後カナ氏名", objNode)
		' 個人番号
		If Trim(strFileLineData.strFileCellData(72)) <> "" Or Trim(strFileLineData.strFileCellData(78)) <> "" Then
			' The personal number is split over cells 72 and 78. Each part is decoded separately,
			' without trimming, and the parts are joined in that order. The element is written
			' only when at least one of the two cells is non-blank after trimming; otherwise it
			' keeps whatever the template holds.
			wrkMyNoDec = MyNoEnDec.MyNoDec(strFileLineData.strFileCellData(72)) & MyNoEnDec.MyNoDec(strFileLineData.strFileCellData(78))
			' This write adds its return code to the same sum as the others, so a failure here
			' also blocks saving.
			wrkCnt = wrkCnt + basSetXMLCom.SetXMLItemWrite(wrkMyNoDec, prefix & "個人番号", objNode)
		End If
		' 被保険者氏名
		wrkCnt = wrkCnt + basSetXMLCom.SetXMLItemWrite(Trim(strFileLineData.strFileCellData(24)), prefix & "被保険者氏名", objNode)
		' 性別
		wrkCnt = wrkCnt + basSetXMLCom.SetXMLItemWrite(Trim(strFileLineData.strFileCellData(25)), prefix & "性別", objNode)
		' 生年月日/年号
		wrkCnt = wrkCnt + basSetXMLCom.SetXMLItemWrite(Trim(strFileLineData.strFileCellData(51)), prefix & "生年月日/年号", objNode)
		' 生年月日/年
		wrkCnt = wrkCnt + basSetXMLCom.SetXMLItemWrite(Trim(strFileLineData.strFileCellData(52)), prefix & "生年月日/年", objNode)
		' 生年月日/月
		wrkCnt = wrkCnt + basSetXMLCom.SetXMLItemWrite(Trim(strFileLineData.strFileCellData(53)), prefix & "生年月日/月", objNode)
		' 生年月日/日
		wrkCnt = wrkCnt + basSetXMLCom.SetXMLItemWrite(Trim(strFileLineData.strFileCellData(54)), prefix & "生年月日/日", objNode)
		' 取得時被保険者種類
		wrkCnt = wrkCnt + basSetXMLCom.SetXMLItemWrite(Trim(strFileLineData.strFileCellData(71)), prefix & "取得時被保険者種類", objNode)
		' 管轄安定所番号
		wrkCnt = wrkCnt + basSetXMLCom.SetXMLItemWrite(Trim(strFileLineData.strFileCellData(73)), prefix & "管轄安定所番号", objNode)
		' 雇用形態
		wrkCnt = wrkCnt + basSetXMLCom.SetXMLItemWrite(Trim(strFileLineData.strFileCellData(74)), prefix & "雇用形態", objNode)
		' 事業所名略称
		wrkCnt = wrkCnt + basSetXMLCom.SetXMLItemWrite(Trim(strFileLineData.strFileCellData(55)), prefix & "事業所名略称", objNode)
		' 住所又は居所
		wrkCnt = wrkCnt + basSetXMLCom.SetXMLItemWrite(Trim(strFileLineData.strFileCellData(26)), prefix & "住所又は居所", objNode)
		' 被保険者でなくなったことの原因
		wrkCnt = wrkCnt + basSetXMLCom.SetXMLItemWrite(Trim(strFileLineData.strFileCellData(31)), prefix & "被保険者でなくなったことの原因", objNode)
		' 被保険者氏名ローマ字
		wrkCnt = wrkCnt + basSetXMLCom.SetXMLItemWrite(Trim(strFileLineData.strFileCellData(75)), prefix & "被保険者氏名ローマ字", objNode)
		' 在留カード番号
		wrkCnt = wrkCnt + basSetXMLCom.SetXMLItemWrite(Trim(strFileLineData.strFileCellData(79)), prefix & "在留カード番号", objNode)
		' 在留期間/年
		wrkCnt = wrkCnt + basSetXMLCom.SetXMLItemWrite(Trim(strFileLineData.strFileCellData(66)), prefix & "在留期間/年", objNode)
		' 在留期間/月
		wrkCnt = wrkCnt + basSetXMLCom.SetXMLItemWrite(Trim(strFileLineData.strFileCellData(67)), prefix & "在留期間/月", objNode)
		' 在留期間/日
		wrkCnt = wrkCnt + basSetXMLCom.SetXMLItemWrite(Trim(strFileLineData.strFileCellData(68)), prefix & "在留期間/日", objNode)
		' 派遣_請負就労区分
		wrkCnt = wrkCnt + basSetXMLCom.SetXMLItemWrite(Trim(strFileLineData.strFileCellData(76)), prefix & "派遣_請負就労区分", objNode)
		' 国籍_地域
		wrkCnt = wrkCnt + basSetXMLCom.SetXMLItemWrite(Trim(strFileLineData.strFileCellData(64)), prefix & "国籍_地域", objNode)
		' 在留資格
		wrkCnt = wrkCnt + basSetXMLCom.SetXMLItemWrite(Trim(strFileLineData.strFileCellData(65)), prefix & "在留資格", objNode)
		' 在留資格_不明理由
		wrkCnt = wrkCnt + basSetXMLCom.SetXMLItemWrite(Trim(strFileLineData.strFileCellData(77)), prefix & "在留資格_不明理由", objNode)
		' 届出年月日/年号
		wrkCnt = wrkCnt + basSetXMLCom.SetXMLItemWrite(Trim(strFileLineData.strFileCellData(60)), prefix & "届出年月日/年号", objNode)
		' 届出年月日/年
		wrkCnt = wrkCnt + basSetXMLCom.SetXMLItemWrite(Trim(strFileLineData.strFileCellData(61)), prefix & "届出年月日/年", objNode)
		' 届出年月日/月
		wrkCnt = wrkCnt + basSetXMLCom.SetXMLItemWrite(Trim(strFileLineData.strFileCellData(62)), prefix & "届出年月日/月", objNode)
		' 届出年月日/日
		wrkCnt = wrkCnt + basSetXMLCom.SetXMLItemWrite(Trim(strFileLineData.strFileCellData(63)), prefix & "届出年月日/日", objNode)
		' 事業主/住所
		wrkCnt = wrkCnt + basSetXMLCom.SetXMLItemWrite(Trim(strFileLineData.strFileCellData(36)), prefix & "事業主/住所", objNode)
		' 事業主/氏名
		wrkCnt = wrkCnt + basSetXMLCom.SetXMLItemWrite(Trim(strFileLineData.strFileCellData(56)), prefix & "事業主/氏名", objNode)
		' 事業主/電話番号/市外局番
		wrkCnt = wrkCnt + basSetXMLCom.SetXMLItemWrite(Trim(strFileLineData.strFileCellData(57)), prefix & "事業主/電話番号/市外局番", objNode)
		' 事業主/電話番号/市内局番
		wrkCnt = wrkCnt + basSetXMLCom.SetXMLItemWrite(Trim(strFileLineData.strFileCellData(58)), prefix & "事業主/電話番号/市内局番", objNode)
		' 事業主/電話番号/加入者番号
		wrkCnt = wrkCnt + basSetXMLCom.SetXMLItemWrite(Trim(strFileLineData.strFileCellData(59)), prefix & "事業主/電話番号/加入者番号", objNode)
		' 事業主/あて先
		wrkCnt = wrkCnt + basSetXMLCom.SetXMLItemWrite(Trim(strFileLineData.strFileCellData(38)), prefix & "事業主/あて先", objNode)
		' 社会保険労務士記載欄/作成年月日/年号
		wrkCnt = wrkCnt + basSetXMLCom.SetXMLItemWrite(Trim(strFileLineData.strFileCellData(39)), prefix & "社会保険労務士記載欄/作成年月日/年号", objNode)
		' 社会保険労務士記載欄/作成年月日/年
		wrkCnt = wrkCnt + basSetXMLCom.SetXMLItemWrite(Trim(strFileLineData.strFileCellData(40)), prefix & "社会保険労務士記載欄/作成年月日/年", objNode)
		' 社会保険労務士記載欄/作成年月日/月
		wrkCnt = wrkCnt + basSetXMLCom.SetXMLItemWrite(Trim(strFileLineData.strFileCellData(41)), prefix & "社会保険労務士記載欄/作成年月日/月", objNode)
		' 社会保険労務士記載欄/作成年月日/日
		wrkCnt = wrkCnt + basSetXMLCom.SetXMLItemWrite(Trim(strFileLineData.strFileCellData(42)), prefix & "社会保険労務士記載欄/作成年月日/日", objNode)
		' 社会保険労務士記載欄/提出代行者事務代理者の表示
		wrkCnt = wrkCnt + basSetXMLCom.SetXMLItemWrite(Trim(strFileLineData.strFileCellData(43)), prefix & "社会保険労務士記載欄/提出代行者事務代理者の表示", objNode)
		' 社会保険労務士記載欄/氏名
		wrkCnt = wrkCnt + basSetXMLCom.SetXMLItemWrite(Trim(strFileLineData.strFileCellData(44)), prefix & "社会保険労務士記載欄/氏名", objNode)
		' 社会保険労務士記載欄/電話番号/市外局番
		wrkCnt = wrkCnt + basSetXMLCom.SetXMLItemWrite(Trim(strFileLineData.strFileCellData(45)), prefix & "社会保険労務士記載欄/電話番号/市外局番", objNode)
		' 社会保険労務士記載欄/電話番号/市内局番
		wrkCnt = wrkCnt + basSetXMLCom.SetXMLItemWrite(Trim(strFileLineData.strFileCellData(46)), prefix & "社会保険労務士記載欄/電話番号/市内局番", objNode)
		' 社会保険労務士記載欄/電話番号/加入者番号
		wrkCnt = wrkCnt + basSetXMLCom.SetXMLItemWrite(Trim(strFileLineData.strFileCellData(47)), prefix & "社会保険労務士記載欄/電話番号/加入者番号", objNode)
		' 社会保険労務士記載欄/付記欄
		wrkCnt = wrkCnt + basSetXMLCom.SetXMLItemWrite(Trim(strFileLineData.strFileCellData(48)), prefix & "社会保険労務士記載欄/付記欄", objNode)
		' 公文書XML返戻希望の有無
		wrkCnt = wrkCnt + basSetXMLCom.SetXMLItemWrite(Trim(strFileLineData.strFileCellData(80)), prefix & "公文書XML返戻希望の有無", objNode)
		' 申請者用自由入力欄
		wrkCnt = wrkCnt + basSetXMLCom.SetXMLItemWrite(Trim(strFileLineData.strFileCellData(81)), prefix & "申請者用自由入力欄", objNode)
		
		' A failing write does not stop the later ones: every item is attempted, and only the
		' total is checked here. Any nonzero total logs -40 and returns before saving, so nothing
		' written in memory reaches the "_01" file.
		If wrkCnt <> 0 Then
			
			' XMLファイルへのデータセットに失敗
			Call basErrLogMake.ErrLogMake(-40, basIkkatuRun.intSinseiNum, "")
			' References are released on each early exit as on the normal path, so no document
			' stays held after a failure.
			objNode = Nothing
			objDom = Nothing
			Exit Function
			
		End If
		
		'------------------------------------------------------
		'   XMLファイルの保存
		'------------------------------------------------------
		
		intRtn = basXMLAccess.XMLSave(strSaveFileName, objDom)
		
		' A save failure is logged as -46; the working file may then hold partial or template
		' content, and it is not copied onward.
		If intRtn <> 0 Then
			
			'エラーログ出力処理
			Call basErrLogMake.ErrLogMake(-46, basIkkatuRun.intSinseiNum, "")
			objNode = Nothing
			objDom = Nothing
			Exit Function
			
		End If
		
		'------------------------------------------------------
		'   セットフォルダにファイルを複写
		'------------------------------------------------------
		
		strSetFolderName = basIkkatuRun.GetFileName(strSaveFileName)
		
		' The caller passes the number of sets already created, so this file goes to the next one;
		' for example, intSinSetNum 0 targets set 1, and the log message below uses the same +1.
		' strSetFolderName starts as the bare file name from GetFileName and is the value later
		' stored for the unit.
		intRtn = basIkkatuRun.AppointSetFolder(strSaveFileName, intSinSetNum + 1, strSetFolderName)
		
		' A failed copy to the set folder is logged as -41, and the unit's file name is left
		' unchanged.
		If intRtn <> 0 Then
			
			'エラーログ出力処理
			Call basErrLogMake.ErrLogMake(-41, basIkkatuRun.intSinseiNum, "")
			objNode = Nothing
			objDom = Nothing
			Exit Function
			
		End If
		
		' Written only after the save and copy have both succeeded, so the caller's unit never
		' names a file that did not reach its set folder.
		strSinseiUnit.strSinseiFileName = strSetFolderName
		
		'--------------------------------------
		'   処理終了
		'--------------------------------------
		
		'   XMLファイル作成終了
		Call basIkkatu.GSLogOut((intSinSetNum + 1) & " セット目 申請書ファイル作成 完了!")
		
		' オブジェクト関連付け解除
		objNode = Nothing
		' Both references are cleared once the file has been saved and copied, as on every error
		' path.
		objDom = Nothing
		
		' Reached only when load, all writes, save and folder copy have all succeeded; every other
		' path keeps the -1 set at the start.
		SetXML20846 = 0
		
	End Function
End Module
