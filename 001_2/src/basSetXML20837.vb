' Fills a copy of a fixed XML template with one input row's cell values and saves it as one
' application file of a batch run. SetXML20837 copies the template named by FileID to a working
' file, loads it through basXMLAccess, and writes each trimmed cell to a path under the strTemp
' prefix via basSetXMLCom.SetXMLItemWrite. It then saves the file, passes it to basIkkatuRun to be
' placed in a folder, and records the file name in the caller's unit. Each failing stage logs its
' own code through basErrLogMake and returns -1; only a run through every step returns 0.
Option Strict Off
Option Explicit On

Imports MSXML2
Module basSetXML20837
	
	'********************************************************************************
	' プロシージャ名  : 就職促進定着手当支給申請書作成処理
	' プロシージャ概要: 就職促進定着手当支給申請書をXML出力する
	' 　　　　　　　  : 引数にFIELDDATAデータと申請カウント数が渡されて来る
	' 戻り値          : 成功=0, 失敗=0以外
	'********************************************************************************
	
	Private Const FileID As String = "495000020837030648" '就職促進定着手当支給申請書
	
	''' <summary>
	''' strFileLineData is only read, and strSinseiUnit.strSinseiFileName is assigned only after
	''' load, writes, save and folder placement have all succeeded. intSinSetNum counts sets from
	''' zero, so 0 becomes set 1 in the folder call and in the log message.
	''' </summary>
	Public Function SetXML20837(ByRef strFileLineData As basIkkatuRun.T_FileData, ByVal intSinSetNum As Short, ByRef strSinseiUnit As basIkkatuRun.ikkatuSinFileUnit) As Short
		
		Dim XMLDoc As MSXML2.DOMDocument60 = New DOMDocument60Class
		' rtNode starts as Nothing and is passed to XMLLoad together with the name DataRoot; every
		' item path written below is given relative to it.
		Dim rtNode As MSXML2.IXMLDOMNode
		
		Dim strOrgFileName As String
		Dim strFullPath As String
		Dim strSinFileName As String
		Dim strMyNo As String
		
		Dim intErrSyubetu As Short
		Dim intErr As Short
		
		Dim strTemp As String
		
		rtNode = Nothing
		' Default result: every early Exit Function leaves -1, and only the final step sets 0.
		SetXML20837 = -1
		
		' Running total of the SetXMLItemWrite results. The writes do not stop at the first
		' problem, so every field is attempted before the single check further down.
		intErrSyubetu = 0
		
		'テンプレートファイルを取得する
		strFullPath = My.Application.Info.DirectoryPath & "\XML\" & FileID & ".xml"
		' This code only reads the template. The _01 copy is the file that is loaded, filled,
		' saved in place and then handed to the folder step.
		FileCopy(strFullPath, My.Application.Info.DirectoryPath & "\XML\" & FileID & "_01.xml")
		
		'作業ファイルをセットする
		strOrgFileName = My.Application.Info.DirectoryPath & "\XML\" & FileID & "_01.xml"
		
		'テンプレートデータをロードする
		intErr = basXMLAccess.XMLLoad(strOrgFileName, "DataRoot", XMLDoc, rtNode)
		' A failed load logs -42 with the shared counter basIkkatuRun.intSinseiNum, not with
		' intSinSetNum, and returns -1 before any field is written.
		If intErr <> 0 Then
			Call basErrLogMake.ErrLogMake(-42, basIkkatuRun.intSinseiNum, "")
			Exit Function
		End If
		
		'******************************* 被保険者情報 *****************************************
		strTemp = "G00005-A-250045-001_1/"
		
		'被保険者・被派遣労働者の雇用保険被保険者番号
		intErrSyubetu = intErrSyubetu + basSetXMLCom.SetXMLItemWrite(Trim(strFileLineData.strFileCellData(3)), strTemp & "被保険者番号/被保険者番号4桁", rtNode)
		' The insured number comes from three consecutive cells, 3, 4 and 5, which fill the
		' 4-digit, 6-digit and check-digit nodes in that order. If the cell order and node names
		' drift apart, the parts land in the wrong nodes without any error.
		intErrSyubetu = intErrSyubetu + basSetXMLCom.SetXMLItemWrite(Trim(strFileLineData.strFileCellData(4)), strTemp & "被保険者番号/被保険者番号6桁", rtNode)
		intErrSyubetu = intErrSyubetu + basSetXMLCom.SetXMLItemWrite(Trim(strFileLineData.strFileCellData(5)), strTemp & "被保険者番号/被保険者番号CD", rtNode)
		
		'取 得
		intErrSyubetu = intErrSyubetu + basSetXMLCom.SetXMLItemWrite(Trim(strFileLineData.strFileCellData(6)), strTemp & "取得", rtNode)
		
		'性別
		intErrSyubetu = intErrSyubetu + basSetXMLCom.SetXMLItemWrite(Trim(strFileLineData.strFileCellData(7)), strTemp & "性別", rtNode)
		
		'事業所番号
		intErrSyubetu = intErrSyubetu + basSetXMLCom.SetXMLItemWrite(Trim(strFileLineData.strFileCellData(8)), strTemp & "事業所番号/事業所番号4桁", rtNode)
		' Every cell is passed through Trim before writing, so a cell holding only spaces reaches
		' SetXMLItemWrite as an empty string.
		intErrSyubetu = intErrSyubetu + basSetXMLCom.SetXMLItemWrite(Trim(strFileLineData.strFileCellData(9)), strTemp & "事業所番号/事業所番号6桁", rtNode)
		intErrSyubetu = intErrSyubetu + basSetXMLCom.SetXMLItemWrite(Trim(strFileLineData.strFileCellData(10)), strTemp & "事業所番号/事業所番号CD", rtNode)
		
		'被保険者となったことの原因
		intErrSyubetu = intErrSyubetu + basSetXMLCom.SetXMLItemWrite(Trim(strFileLineData.strFileCellData(11)), strTemp & "被保険者となったことの原因", rtNode)
		
		'賃金／支払の態様
		intErrSyubetu = intErrSyubetu + basSetXMLCom.SetXMLItemWrite(Trim(strFileLineData.strFileCellData(12)), strTemp & "賃金/支払の態様", rtNode)
		intErrSyubetu = intErrSyubetu + basSetXMLCom.SetXMLItemWrite(Trim(strFileLineData.strFileCellData(13)), strTemp & "賃金/賃金月額", rtNode)
		
		'雇用形態
		intErrSyubetu = intErrSyubetu + basSetXMLCom.SetXMLItemWrite(Trim(strFileLineData.strFileCellData(14)), strTemp & "雇用形態", rtNode)
		
		'職種
		intErrSyubetu = intErrSyubetu + basSetXMLCom.SetXMLItemWrite(Trim(strFileLineData.strFileCellData(15)), strTemp & "職種", rtNode)
		
		'一週間の所定労働時間
		intErrSyubetu = intErrSyubetu + basSetXMLCom.SetXMLItemWrite(Trim(strFileLineData.strFileCellData(16)), strTemp & "一週間の所定労働時間/時間", rtNode)
		intErrSyubetu = intErrSyubetu + basSetXMLCom.SetXMLItemWrite(Trim(strFileLineData.strFileCellData(17)), strTemp & "一週間の所定労働時間/分", rtNode)
		
		'契約期間の定め
		intErrSyubetu = intErrSyubetu + basSetXMLCom.SetXMLItemWrite(Trim(strFileLineData.strFileCellData(18)), strTemp & "契約期間の定め", rtNode)
		' Cell 18 goes to the separate 契約期間の定め node. Cells 19 to 27 fill the start date, end date
		' and renewal clause nested under 契約期間の定めの有無/契約期間の定め有. Both groups are written whatever
		' the value of the other.
		intErrSyubetu = intErrSyubetu + basSetXMLCom.SetXMLItemWrite(Trim(strFileLineData.strFileCellData(19)), strTemp & "契約期間の定めの有無/契約期間の定め有/契約期間開始/年号", rtNode)
		intErrSyubetu = intErrSyubetu + basSetXMLCom.SetXMLItemWrite(Trim(strFileLineData.strFileCellData(20)), strTemp & "契約期間の定めの有無/契約期間の定め有/契約期間開始/年", rtNode)
		intErrSyubetu = intErrSyubetu + basSetXMLCom.SetXMLItemWrite(Trim(strFileLineData.strFileCellData(21)), strTemp & "契約期間の定めの有無/契約期間の定め有/契約期間開始/月", rtNode)
		intErrSyubetu = intErrSyubetu + basSetXMLCom.SetXMLItemWrite(Trim(strFileLineData.strFileCellData(22)), strTemp & "契約期間の定めの有無/契約期間の定め有/契約期間開始/日", rtNode)
		intErrSyubetu = intErrSyubetu + basSetXMLCom.SetXMLItemWrite(Trim(strFileLineData.strFileCellData(23)), strTemp & "契約期間の定めの有無/契約期間の定め有/契約期間終了/年号", rtNode)
		intErrSyubetu = intErrSyubetu + basSetXMLCom.SetXMLItemWrite(Trim(strFileLineData.strFileCellData(24)), strTemp & "契約期間の定めの有無/契約期間の定め有/契約期間終了/年", rtNode)
		intErrSyubetu = intErrSyubetu + basSetXMLCom.SetXMLItemWrite(Trim(strFileLineData.strFileCellData(25)), strTemp & "契約期間の定めの有無/契約期間の定め有/契約期間終了/月", rtNode)
		intErrSyubetu = intErrSyubetu + basSetXMLCom.SetXMLItemWrite(Trim(strFileLineData.strFileCellData(26)), strTemp & "契約期間の定めの有無/契約期間の定め有/契約期間終了/日", rtNode)
		intErrSyubetu = intErrSyubetu + basSetXMLCom.SetXMLItemWrite(Trim(strFileLineData.strFileCellData(27)), strTemp & "契約期間の定めの有無/契約期間の定め有/契約更新条項有無", rtNode)
		
		'備考（被保険者・被派遣労働者テーブルの備考欄）
		intErrSyubetu = intErrSyubetu + basSetXMLCom.SetXMLItemWrite(Trim(strFileLineData.strFileCellData(29)), strTemp & "備考", rtNode)
		
		'事業主の住所or居所
		intErrSyubetu = intErrSyubetu + basSetXMLCom.SetXMLItemWrite(Trim(strFileLineData.strFileCellData(30)), strTemp & "事業主/住所", rtNode)
		
		'あて先（事業主に限る）
		intErrSyubetu = intErrSyubetu + basSetXMLCom.SetXMLItemWrite(Trim(strFileLineData.strFileCellData(32)), strTemp & "あて先", rtNode)
		
		'********************************************* 社会保険労務士記載欄 **************************************************
		'社会保険労務士記載欄
		
		'作成年月日
		intErrSyubetu = intErrSyubetu + basSetXMLCom.SetXMLItemWrite(Trim(strFileLineData.strFileCellData(33)), strTemp & "社会保険労務士記載欄/作成年月日/年号", rtNode) 'Eシート
		' Dates are split into era, year, month and day cells, in that order; here they are cells
		' 33 to 36. The same four-part pattern repeats below for birth date (43–46), acquisition
		' date (47–50) and filing date (51–54).
		intErrSyubetu = intErrSyubetu + basSetXMLCom.SetXMLItemWrite(Trim(strFileLineData.strFileCellData(34)), strTemp & "社会保険労務士記載欄/作成年月日/年", rtNode)
		intErrSyubetu = intErrSyubetu + basSetXMLCom.SetXMLItemWrite(Trim(strFileLineData.strFileCellData(35)), strTemp & "社会保険労務士記載欄/作成年月日/月", rtNode)
		intErrSyubetu = intErrSyubetu + basSetXMLCom.SetXMLItemWrite(Trim(strFileLineData.strFileCellData(36)), strTemp & "社会保険労務士記載欄/作成年月日/日", rtNode)
		
		'提出代行者の事務代理者の表示
		intErrSyubetu = intErrSyubetu + basSetXMLCom.SetXMLItemWrite(Trim(strFileLineData.strFileCellData(37)), strTemp & "社会保険労務士記載欄/提出代行者事務代理者の表示", rtNode)
		
		'氏名
		intErrSyubetu = intErrSyubetu + basSetXMLCom.SetXMLItemWrite(Trim(strFileLineData.strFileCellData(38)), strTemp & "社会保険労務士記載欄/氏名", rtNode)
		
		
		'電話番号
		intErrSyubetu = intErrSyubetu + basSetXMLCom.SetXMLItemWrite(Trim(strFileLineData.strFileCellData(39)), strTemp & "社会保険労務士記載欄/電話番号/市外局番", rtNode)
		' Phone numbers take three cells, for area code, local exchange and subscriber number;
		' here they are cells 39 to 41.
		intErrSyubetu = intErrSyubetu + basSetXMLCom.SetXMLItemWrite(Trim(strFileLineData.strFileCellData(40)), strTemp & "社会保険労務士記載欄/電話番号/市内局番", rtNode)
		intErrSyubetu = intErrSyubetu + basSetXMLCom.SetXMLItemWrite(Trim(strFileLineData.strFileCellData(41)), strTemp & "社会保険労務士記載欄/電話番号/加入者番号", rtNode)
		
		'付記欄
		intErrSyubetu = intErrSyubetu + basSetXMLCom.SetXMLItemWrite(Trim(strFileLineData.strFileCellData(42)), strTemp & "社会保険労務士記載欄/付記欄", rtNode)
		
		
		'被保険者の生年月日
		intErrSyubetu = intErrSyubetu + basSetXMLCom.SetXMLItemWrite(Trim(strFileLineData.strFileCellData(43)), strTemp & "生年月日/年号", rtNode)
		intErrSyubetu = intErrSyubetu + basSetXMLCom.SetXMLItemWrite(Trim(strFileLineData.strFileCellData(44)), strTemp & "生年月日/年", rtNode)
		intErrSyubetu = intErrSyubetu + basSetXMLCom.SetXMLItemWrite(Trim(strFileLineData.strFileCellData(45)), strTemp & "生年月日/月", rtNode)
		intErrSyubetu = intErrSyubetu + basSetXMLCom.SetXMLItemWrite(Trim(strFileLineData.strFileCellData(46)), strTemp & "生年月日/日", rtNode)
		
		'資格取得年月日
		intErrSyubetu = intErrSyubetu + basSetXMLCom.SetXMLItemWrite(Trim(strFileLineData.strFileCellData(47)), strTemp & "資格取得年月日/年号", rtNode)
		' Acquisition date uses cells 47 to 50, again in era, year, month, day order.
		intErrSyubetu = intErrSyubetu + basSetXMLCom.SetXMLItemWrite(Trim(strFileLineData.strFileCellData(48)), strTemp & "資格取得年月日/年", rtNode)
		intErrSyubetu = intErrSyubetu + basSetXMLCom.SetXMLItemWrite(Trim(strFileLineData.strFileCellData(49)), strTemp & "資格取得年月日/月", rtNode)
		intErrSyubetu = intErrSyubetu + basSetXMLCom.SetXMLItemWrite(Trim(strFileLineData.strFileCellData(50)), strTemp & "資格取得年月日/日", rtNode)
		
		'届出年月日
		intErrSyubetu = intErrSyubetu + basSetXMLCom.SetXMLItemWrite(Trim(strFileLineData.strFileCellData(51)), strTemp & "届出年月日/年号", rtNode)
		intErrSyubetu = intErrSyubetu + basSetXMLCom.SetXMLItemWrite(Trim(strFileLineData.strFileCellData(52)), strTemp & "届出年月日/年", rtNode)
		intErrSyubetu = intErrSyubetu + basSetXMLCom.SetXMLItemWrite(Trim(strFileLineData.strFileCellData(53)), strTemp & "届出年月日/月", rtNode)
		intErrSyubetu = intErrSyubetu + basSetXMLCom.SetXMLItemWrite(Trim(strFileLineData.strFileCellData(54)), strTemp & "届出年月日/日", rtNode)
		
		
		'********************************************* 事業所情報 **************************************************
		'事業所名称
		intErrSyubetu = intErrSyubetu + basSetXMLCom.SetXMLItemWrite(Trim(strFileLineData.strFileCellData(55)), strTemp & "事業所名称", rtNode)
		
		'事業主の氏名
		intErrSyubetu = intErrSyubetu + basSetXMLCom.SetXMLItemWrite(Trim(strFileLineData.strFileCellData(56)), strTemp & "事業主/氏名", rtNode)
		
		'事業主の電話番号
		intErrSyubetu = intErrSyubetu + basSetXMLCom.SetXMLItemWrite(Trim(strFileLineData.strFileCellData(57)), strTemp & "事業主/電話番号/市外局番", rtNode)
		' The employer's phone uses the same three-part split as the representative's phone above,
		' from cells 57 to 59.
		intErrSyubetu = intErrSyubetu + basSetXMLCom.SetXMLItemWrite(Trim(strFileLineData.strFileCellData(58)), strTemp & "事業主/電話番号/市内局番", rtNode)
		intErrSyubetu = intErrSyubetu + basSetXMLCom.SetXMLItemWrite(Trim(strFileLineData.strFileCellData(59)), strTemp & "事業主/電話番号/加入者番号", rtNode)
		
		
		'被保険者の氏名（カナ）
		intErrSyubetu = intErrSyubetu + basSetXMLCom.SetXMLItemWrite(Trim(strFileLineData.strFileCellData(60)), strTemp & "被保険者氏名", rtNode)
		' The name and its reading come from separate cells, 60 and 61, and go to separate sibling
		' nodes, not to one combined field.
		intErrSyubetu = intErrSyubetu + basSetXMLCom.SetXMLItemWrite(Trim(strFileLineData.strFileCellData(61)), strTemp & "被保険者氏名フリガナ", rtNode)
		
		'変更後の氏名
		intErrSyubetu = intErrSyubetu + basSetXMLCom.SetXMLItemWrite(Trim(strFileLineData.strFileCellData(62)), strTemp & "変更後の氏名", rtNode)
		intErrSyubetu = intErrSyubetu + basSetXMLCom.SetXMLItemWrite(Trim(strFileLineData.strFileCellData(63)), strTemp & "変更後の氏名フリガナ", rtNode)
		
		'国籍_地域
		intErrSyubetu = intErrSyubetu + basSetXMLCom.SetXMLItemWrite(Trim(strFileLineData.strFileCellData(64)), strTemp & "国籍_地域", rtNode)
		
		'在留資格
		intErrSyubetu = intErrSyubetu + basSetXMLCom.SetXMLItemWrite(Trim(strFileLineData.strFileCellData(65)), strTemp & "在留資格", rtNode)
		
		'在留期間
		intErrSyubetu = intErrSyubetu + basSetXMLCom.SetXMLItemWrite(Trim(strFileLineData.strFileCellData(66)), strTemp & "在留期間/年", rtNode)
		' The residence period has only year, month and day parts, with no era cell, so it takes
		' three cells (66 to 68) instead of four.
		intErrSyubetu = intErrSyubetu + basSetXMLCom.SetXMLItemWrite(Trim(strFileLineData.strFileCellData(67)), strTemp & "在留期間/月", rtNode)
		intErrSyubetu = intErrSyubetu + basSetXMLCom.SetXMLItemWrite(Trim(strFileLineData.strFileCellData(68)), strTemp & "在留期間/日", rtNode)
		
		'資格外活動許可の有無
		intErrSyubetu = intErrSyubetu + basSetXMLCom.SetXMLItemWrite(Trim(strFileLineData.strFileCellData(69)), strTemp & "資格外活動許可の有無", rtNode)
		
		'派遣_請負就労区分
		intErrSyubetu = intErrSyubetu + basSetXMLCom.SetXMLItemWrite(Trim(strFileLineData.strFileCellData(70)), strTemp & "派遣_請負就労区分", rtNode)
		
		'個人番号
		If Trim(strFileLineData.strFileCellData(71)) <> "" Or Trim(strFileLineData.strFileCellData(73)) <> "" Then
			' The personal number is stored in two cells, 71 and 73. Each part is decoded by
			' MyNoEnDec.MyNoDec on its own and the two results are joined, so parts decoding to
			' "A" and "B" give "AB". These two cells are not trimmed before decoding, unlike every
			' other cell. The node is written only when at least one of them is non-blank after
			' trimming; otherwise it keeps what the template holds.
			strMyNo = MyNoEnDec.MyNoDec(strFileLineData.strFileCellData(71)) & MyNoEnDec.MyNoDec(strFileLineData.strFileCellData(73))
			' The decoded value is written as it is, without Trim, and its result is added to the
			' same running total as the other fields.
			intErrSyubetu = intErrSyubetu + basSetXMLCom.SetXMLItemWrite(strMyNo, strTemp & "個人番号", rtNode)
		End If
		
		'就職経路
		intErrSyubetu = intErrSyubetu + basSetXMLCom.SetXMLItemWrite(Trim(strFileLineData.strFileCellData(72)), strTemp & "就職経路", rtNode)
		
		
		'被保険者氏名ローマ字
		intErrSyubetu = intErrSyubetu + basSetXMLCom.SetXMLItemWrite(Trim(strFileLineData.strFileCellData(74)), strTemp & "被保険者氏名ローマ字", rtNode)
		'在留資格_不明理由
		intErrSyubetu = intErrSyubetu + basSetXMLCom.SetXMLItemWrite(Trim(strFileLineData.strFileCellData(75)), strTemp & "在留資格_不明理由", rtNode)
		'在留カード番号
		intErrSyubetu = intErrSyubetu + basSetXMLCom.SetXMLItemWrite(Trim(strFileLineData.strFileCellData(76)), strTemp & "在留カード番号", rtNode)
		
		
		' A nonzero total logs -40, releases the node and document, and returns -1 without saving.
		' The working file on disk then still holds the unfilled template copy.
		If intErrSyubetu <> 0 Then
			Call basErrLogMake.ErrLogMake(-40, basIkkatuRun.intSinseiNum, "")
			rtNode = Nothing
			XMLDoc = Nothing
			Exit Function
		End If
		
		'XMLファイルに上書き保存する
		intErr = basXMLAccess.XMLSave(strOrgFileName, XMLDoc)
		' XMLSave overwrites the working file in place. On failure it logs -46 and the function
		' returns -1; strSinseiUnit is not touched.
		If intErr <> 0 Then
			Call basErrLogMake.ErrLogMake(-46, basIkkatuRun.intSinseiNum, "")
			rtNode = Nothing
			XMLDoc = Nothing
			Exit Function
		End If
		
		
		'申請書ファイル名（帳票ＩＤ）の取得
		strSinFileName = basIkkatuRun.GetFileName(strOrgFileName)
		
		'格納フォルダのセット
		intErr = basIkkatuRun.AppointSetFolder(strOrgFileName, intSinSetNum + 1, strSinFileName)
		' The folder step receives the one-based set number, for example intSinSetNum 2 gives 3,
		' together with the name returned by GetFileName. On failure it logs -41 and the function
		' returns -1 before the caller's unit is updated.
		If intErr <> 0 Then
			Call basErrLogMake.ErrLogMake(-41, basIkkatuRun.intSinseiNum, "")
			rtNode = Nothing
			XMLDoc = Nothing
			Exit Function
		End If
		
		'作成した内容を申請書ファイルの構造体にセット
		strSinseiUnit.strSinseiFileName = strSinFileName
		
		' The progress message uses the same one-based set number as the folder call, for example
		' "1 セット目" when intSinSetNum is 0.
		Call basIkkatu.GSLogOut(CStr(intSinSetNum + 1) & " セット目 申請書ファイル作成 完了!")
		
		rtNode = Nothing
		XMLDoc = Nothing
		' The function reaches 0 only here, after the file name has been stored in strSinseiUnit.
		SetXML20837 = 0
		
	End Function
End Module
