' Fills one application form from a single input row and files the result as an XML document. It
' copies a fixed template XML to a working "_01" copy and loads it with the "DataRoot" name. Each
' trimmed cell of the row goes to an element path under "A-250046-003_1/" through SetXMLItemWrite,
' and the results are summed into one status. Then the working copy is saved and passed, with its
' file name, to AppointSetFolder under the set number. Every failure logs its own code and returns
' ERR_SYORI_END; only a full run returns 0 and records the file name in strSinseiUnit.
Option Strict Off
Option Explicit On
Imports MSXML2
Module basSetXML20660_1
	
	''' <summary>
	''' Names both the template file and its "_01" working copy in the XML folder under the
	''' application directory.
	''' </summary>
	Private Const FileID As String = "495000020660030310"
	
	' ===================================================================================
	' パラメータ   : strFileLineData  (I)   読込1行データ
	'                intSinSetNum     (I)   処理を行う申請書件数(申請書部数)
	'                strSinseiUnit    (I/O) 出力ファイル情報
	'
	' 機能説明     : 申請書を作成する
	'
	' 返り値       : 0    → 正常終了
	'                0以外→ 異常終了
	' ===================================================================================
	Function SetXML20660_1(ByRef strFileLineData As T_FileData, ByVal intSinSetNum As Short, ByRef strSinseiUnit As ikkatuSinFileUnit) As Short
		
		' One status variable is reused for the load, the summed item writes, the save and the
		' folder move.
		Dim Ret As Short
		Dim objXMLDom As MSXML2.DOMDocument60
		Dim objXMLDomNode As MSXML2.IXMLDOMNode
		Dim strOutFileName As String
		Dim strFullPath As String
		Dim strkey As String
		Dim strData As String
		Dim strTargetPath As String
		
		
		'XMLファイル用作業オブジェクト生成
		objXMLDom = New DOMDocument60Class
		
		' The node starts empty and is passed to XMLLoad together with the "DataRoot" name.
		objXMLDomNode = Nothing
		' The result is preset to the error value, so every Exit Function below returns
		' ERR_SYORI_END and only the last step sets 0.
		SetXML20660_1 = ERR_SYORI_END
		
		' Template path, e.g. <app dir>\XML\495000020660030310.xml.
		strFullPath = My.Application.Info.DirectoryPath & "\XML" & "\" & FileID & ".xml"
		
		' The template is copied rather than loaded directly, so all edits and the save go to the
		' "_01" copy and the template itself is never written.
		FileCopy(strFullPath, My.Application.Info.DirectoryPath & "\XML" & "\" & FileID & "_01" & ".xml")
		strTargetPath = My.Application.Info.DirectoryPath & "\XML" & "\" & FileID & "_01" & ".xml"
		
		'XMLファイルロード
		Ret = XMLLoad(strTargetPath, "DataRoot", objXMLDom, objXMLDomNode)
		' A load failure logs code -42 and returns before any item is written.
		If Ret <> 0 Then
			Call ErrLogMake(-42, intSinseiNum, "")
			Exit Function
		End If
		
		'書き込み開始
		strkey = "A-250046-003_1/"
		' Write results are added up instead of checked one by one, so every field is attempted
		' and the total is tested once after the last item.
		Ret = Ret + SetXMLItemWrite(Trim(strFileLineData.strFileCellData(3)), strkey & "資格喪失届", objXMLDomNode)
		Ret = Ret + SetXMLItemWrite(Trim(strFileLineData.strFileCellData(4)), strkey & "氏名変更届", objXMLDomNode)
		Ret = Ret + SetXMLItemWrite(Trim(strFileLineData.strFileCellData(5)), strkey & "被保険者番号/被保険者番号4桁", objXMLDomNode)
		Ret = Ret + SetXMLItemWrite(Trim(strFileLineData.strFileCellData(6)), strkey & "被保険者番号/被保険者番号6桁", objXMLDomNode)
		Ret = Ret + SetXMLItemWrite(Trim(strFileLineData.strFileCellData(7)), strkey & "被保険者番号/被保険者番号CD", objXMLDomNode)
		Ret = Ret + SetXMLItemWrite(Trim(strFileLineData.strFileCellData(8)), strkey & "事業所番号/事業所番号4桁", objXMLDomNode)
		Ret = Ret + SetXMLItemWrite(Trim(strFileLineData.strFileCellData(9)), strkey & "事業所番号/事業所番号6桁", objXMLDomNode)
		Ret = Ret + SetXMLItemWrite(Trim(strFileLineData.strFileCellData(10)), strkey & "事業所番号/事業所番号CD", objXMLDomNode)
		Ret = Ret + SetXMLItemWrite(Trim(strFileLineData.strFileCellData(11)), strkey & "資格取得年月日/年号", objXMLDomNode)
		Ret = Ret + SetXMLItemWrite(Trim(strFileLineData.strFileCellData(12)), strkey & "資格取得年月日/年", objXMLDomNode)
		Ret = Ret + SetXMLItemWrite(Trim(strFileLineData.strFileCellData(13)), strkey & "資格取得年月日/月", objXMLDomNode)
		Ret = Ret + SetXMLItemWrite(Trim(strFileLineData.strFileCellData(14)), strkey & "資格取得年月日/日", objXMLDomNode)
		Ret = Ret + SetXMLItemWrite(Trim(strFileLineData.strFileCellData(15)), strkey & "離職年月日/年号", objXMLDomNode)
		Ret = Ret + SetXMLItemWrite(Trim(strFileLineData.strFileCellData(16)), strkey & "離職年月日/年", objXMLDomNode)
		Ret = Ret + SetXMLItemWrite(Trim(strFileLineData.strFileCellData(17)), strkey & "離職年月日/月", objXMLDomNode)
		Ret = Ret + SetXMLItemWrite(Trim(strFileLineData.strFileCellData(18)), strkey & "離職年月日/日", objXMLDomNode)
		Ret = Ret + SetXMLItemWrite(Trim(strFileLineData.strFileCellData(19)), strkey & "喪失原因", objXMLDomNode)
		Ret = Ret + SetXMLItemWrite(Trim(strFileLineData.strFileCellData(20)), strkey & "離職票交付希望", objXMLDomNode)
		' Elements are written in form order, not column order: cells 32 and 33 hold the working
		' hours and minutes and are written between cells 20 and 23.
		Ret = Ret + SetXMLItemWrite(Trim(strFileLineData.strFileCellData(32)), strkey & "所定労働時間/時間", objXMLDomNode)
		Ret = Ret + SetXMLItemWrite(Trim(strFileLineData.strFileCellData(33)), strkey & "所定労働時間/分", objXMLDomNode)
		Ret = Ret + SetXMLItemWrite(Trim(strFileLineData.strFileCellData(23)), strkey & "補充採用予定の有無", objXMLDomNode)
		Ret = Ret + SetXMLItemWrite(Trim(strFileLineData.strFileCellData(21)), strkey & "変更後漢字氏名", objXMLDomNode)
		Ret = Ret + SetXMLItemWrite(Trim(strFileLineData.strFileCellData(22)), strkey & "変更後カナ氏名", objXMLDomNode)
        ' The personal number element is written only when cell 72 or cell 78 is non-blank; when
        ' both are blank the template's element is left as it is.
        If (Trim(strFileLineData.strFileCellData(72)) <> "") Or (Trim(strFileLineData.strFileCellData(78)) <> "") Then
            ' Both cells are decoded separately with MyNoEnDec.MyNoDec and the two results joined
            ' with + (string concatenation), without the Trim used for the other cells.
            strData = MyNoEnDec.MyNoDec(strFileLineData.strFileCellData(72)) + MyNoEnDec.MyNoDec(strFileLineData.strFileCellData(78))
            Ret = Ret + SetXMLItemWrite(strData, strkey & "個人番号", objXMLDomNode)
        End If
		Ret = Ret + SetXMLItemWrite(Trim(strFileLineData.strFileCellData(24)), strkey & "被保険者氏名", objXMLDomNode)
		Ret = Ret + SetXMLItemWrite(Trim(strFileLineData.strFileCellData(25)), strkey & "性別", objXMLDomNode)
		Ret = Ret + SetXMLItemWrite(Trim(strFileLineData.strFileCellData(51)), strkey & "生年月日/年号", objXMLDomNode)
		Ret = Ret + SetXMLItemWrite(Trim(strFileLineData.strFileCellData(52)), strkey & "生年月日/年", objXMLDomNode)
		Ret = Ret + SetXMLItemWrite(Trim(strFileLineData.strFileCellData(53)), strkey & "生年月日/月", objXMLDomNode)
		Ret = Ret + SetXMLItemWrite(Trim(strFileLineData.strFileCellData(54)), strkey & "生年月日/日", objXMLDomNode)
		Ret = Ret + SetXMLItemWrite(Trim(strFileLineData.strFileCellData(71)), strkey & "取得時被保険者種類", objXMLDomNode)
		Ret = Ret + SetXMLItemWrite(Trim(strFileLineData.strFileCellData(73)), strkey & "管轄安定所番号", objXMLDomNode)
		Ret = Ret + SetXMLItemWrite(Trim(strFileLineData.strFileCellData(74)), strkey & "雇用形態", objXMLDomNode)
		Ret = Ret + SetXMLItemWrite(Trim(strFileLineData.strFileCellData(55)), strkey & "事業所名略称", objXMLDomNode)
		Ret = Ret + SetXMLItemWrite(Trim(strFileLineData.strFileCellData(26)), strkey & "住所又は居所", objXMLDomNode)
		Ret = Ret + SetXMLItemWrite(Trim(strFileLineData.strFileCellData(31)), strkey & "被保険者でなくなったことの原因", objXMLDomNode)
		Ret = Ret + SetXMLItemWrite(Trim(strFileLineData.strFileCellData(75)), strkey & "被保険者氏名ローマ字", objXMLDomNode)
		Ret = Ret + SetXMLItemWrite(Trim(strFileLineData.strFileCellData(66)), strkey & "在留期間/年", objXMLDomNode)
		Ret = Ret + SetXMLItemWrite(Trim(strFileLineData.strFileCellData(67)), strkey & "在留期間/月", objXMLDomNode)
		Ret = Ret + SetXMLItemWrite(Trim(strFileLineData.strFileCellData(68)), strkey & "在留期間/日", objXMLDomNode)
		Ret = Ret + SetXMLItemWrite(Trim(strFileLineData.strFileCellData(76)), strkey & "派遣_請負就労区分", objXMLDomNode)
		Ret = Ret + SetXMLItemWrite(Trim(strFileLineData.strFileCellData(64)), strkey & "国籍_地域", objXMLDomNode)
		Ret = Ret + SetXMLItemWrite(Trim(strFileLineData.strFileCellData(65)), strkey & "在留資格", objXMLDomNode)
		Ret = Ret + SetXMLItemWrite(Trim(strFileLineData.strFileCellData(77)), strkey & "在留資格_不明理由", objXMLDomNode)
		Ret = Ret + SetXMLItemWrite(Trim(strFileLineData.strFileCellData(34)), strkey & "第7条第1項", objXMLDomNode)
		Ret = Ret + SetXMLItemWrite(Trim(strFileLineData.strFileCellData(35)), strkey & "第14条第1項", objXMLDomNode)
		Ret = Ret + SetXMLItemWrite(Trim(strFileLineData.strFileCellData(60)), strkey & "届出年月日/年号", objXMLDomNode)
		Ret = Ret + SetXMLItemWrite(Trim(strFileLineData.strFileCellData(61)), strkey & "届出年月日/年", objXMLDomNode)
		Ret = Ret + SetXMLItemWrite(Trim(strFileLineData.strFileCellData(62)), strkey & "届出年月日/月", objXMLDomNode)
		Ret = Ret + SetXMLItemWrite(Trim(strFileLineData.strFileCellData(63)), strkey & "届出年月日/日", objXMLDomNode)
		Ret = Ret + SetXMLItemWrite(Trim(strFileLineData.strFileCellData(36)), strkey & "事業主/住所", objXMLDomNode)
		Ret = Ret + SetXMLItemWrite(Trim(strFileLineData.strFileCellData(56)), strkey & "事業主/氏名", objXMLDomNode)
		Ret = Ret + SetXMLItemWrite(Trim(strFileLineData.strFileCellData(57)), strkey & "事業主/電話番号/市外局番", objXMLDomNode)
		Ret = Ret + SetXMLItemWrite(Trim(strFileLineData.strFileCellData(58)), strkey & "事業主/電話番号/市内局番", objXMLDomNode)
		Ret = Ret + SetXMLItemWrite(Trim(strFileLineData.strFileCellData(59)), strkey & "事業主/電話番号/加入者番号", objXMLDomNode)
		Ret = Ret + SetXMLItemWrite(Trim(strFileLineData.strFileCellData(38)), strkey & "事業主/あて先", objXMLDomNode)
		Ret = Ret + SetXMLItemWrite(Trim(strFileLineData.strFileCellData(39)), strkey & "社会保険労務士記載欄/作成年月日/年号", objXMLDomNode)
		Ret = Ret + SetXMLItemWrite(Trim(strFileLineData.strFileCellData(40)), strkey & "社会保険労務士記載欄/作成年月日/年", objXMLDomNode)
		Ret = Ret + SetXMLItemWrite(Trim(strFileLineData.strFileCellData(41)), strkey & "社会保険労務士記載欄/作成年月日/月", objXMLDomNode)
		Ret = Ret + SetXMLItemWrite(Trim(strFileLineData.strFileCellData(42)), strkey & "社会保険労務士記載欄/作成年月日/日", objXMLDomNode)
		Ret = Ret + SetXMLItemWrite(Trim(strFileLineData.strFileCellData(43)), strkey & "社会保険労務士記載欄/提出代行者事務代理者の表示", objXMLDomNode)
		Ret = Ret + SetXMLItemWrite(Trim(strFileLineData.strFileCellData(44)), strkey & "社会保険労務士記載欄/氏名", objXMLDomNode)
		Ret = Ret + SetXMLItemWrite(Trim(strFileLineData.strFileCellData(45)), strkey & "社会保険労務士記載欄/電話番号/市外局番", objXMLDomNode)
		Ret = Ret + SetXMLItemWrite(Trim(strFileLineData.strFileCellData(46)), strkey & "社会保険労務士記載欄/電話番号/市内局番", objXMLDomNode)
		Ret = Ret + SetXMLItemWrite(Trim(strFileLineData.strFileCellData(47)), strkey & "社会保険労務士記載欄/電話番号/加入者番号", objXMLDomNode)
		Ret = Ret + SetXMLItemWrite(Trim(strFileLineData.strFileCellData(48)), strkey & "社会保険労務士記載欄/付記欄", objXMLDomNode)
		'書込み終了
		
		If Ret <> 0 Then
			' A nonzero sum of the item writes logs code -40, releases the DOM objects and returns
			' without saving, so the working copy keeps only what the template held.
			Call ErrLogMake(-40, intSinseiNum, "")
			objXMLDomNode = Nothing
			objXMLDom = Nothing
			Exit Function
		End If
		
		'XMLファイルセーブ
		Ret = XMLSave(strTargetPath, objXMLDom)
		
		' A save failure logs code -46 and returns.
		If Ret <> 0 Then
			Call ErrLogMake(-46, intSinseiNum, "")
			objXMLDomNode = Nothing
			objXMLDom = Nothing
			Exit Function
		End If
		
		'取得したパスからファイル名称部分を抽出
		strOutFileName = GetFileName(strTargetPath)
		
		'出力フォルダをインストールフォルダ及び規定サブフォルダに移動
		Ret = AppointSetFolder(strTargetPath, intSinSetNum + 1, strOutFileName)
		' intSinSetNum is counted from zero, so the move receives intSinSetNum + 1; e.g. 0 is
		' passed as set 1. A failure logs code -41.
		If Ret <> 0 Then
			Call ErrLogMake(-41, intSinseiNum, "")
			objXMLDomNode = Nothing
			objXMLDom = Nothing
			Exit Function
		End If
		
		' The output file name is stored only after the save and the folder move have both
		' succeeded, so the caller sees a name only for a completed form.
		strSinseiUnit.strSinseiFileName = strOutFileName
		
		' The log message uses the same one-based set number as the folder move.
		Call GSLogOut(intSinSetNum + 1 & " セット目 申請書ファイル作成 完了!")
		
		objXMLDomNode = Nothing
		objXMLDom = Nothing
		' Reached only when the load, all item writes, the save and the move all returned 0.
		SetXML20660_1 = 0
		
	End Function
End Module
