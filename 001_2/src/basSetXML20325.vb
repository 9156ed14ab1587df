' Fills one form XML document from a single row of cell data and places it in the folder for one
' application set. The function copies a fixed template file and loads the copy with XMLLoad
' against a fixed root path. It then writes each non-blank cell into a relative element path
' through XMLItemWrite. After that it saves with XMLSave and moves the file with AppointSetFolder.
' The order is fixed: load, write, check the summed write results, save, place, then record the
' file name. Every failure exit logs a code through ErrLogMake and returns -1; only the full path
' returns 0.
Option Strict Off
Option Explicit On

Imports Microsoft.VisualBasic
Imports MSXML2

''' <summary>
''' Holds only SetXML20325. Each input row is mapped to form items by fixed cell index, so a change
''' to the input column layout must be matched here.
''' </summary>
Module basSetXML20325

	'********************************************************
	' 関数名       : SetXML20325
	' 機能         : XML様式(五)在留資格予定者該当確認を設定する
	' 返り値       : 0 - 正常終了
	'              : 0以外 - エラー
	'********************************************************
	Function SetXML20325(ByRef strFileLineData As basIkkatuRun.T_FileData, ByVal intSinSetNum As Short, ByRef strSinseiUnit As basIkkatuRun.ikkatuSinFileUnit) As Short
		
		' The DOM document that owns the loaded copy; objNode below is the node the item paths are
		' written under.
		Dim objXML As DOMDocument60
		' Starts as Nothing and is passed ByRef to XMLLoad together with the root path. Every
		' XMLItemWrite call then uses it as its base node.
		Dim objNode As IXMLDOMNode
		
		Dim intRet As Short
		Dim intRtn As Short
		
		Dim strSrcFileName As String
		Dim strDstFileName As String
		Dim strSinseiFileName As String
		
		'XMLアイテム設定値退避域
		Dim intKeikaSetValue As Short
		
		' A new DOM per call, so no state from a previously processed row is shared through this
		' object.
		objXML = New DOMDocument60Class
		
		objNode = Nothing
		
		' Set to -1 first so that every Exit Function below returns -1 without assigning it again;
		' only the last line of the success path changes it to 0.
		SetXML20325 = -1
		
		'雛形XMLファイルをコピーXMLファイルとしてコピー
		strSrcFileName = My.Application.Info.DirectoryPath & "\XML\495000020325029841.xml"
		' The template itself is never edited. All writes go into the "_01" copy, and FileCopy
		' raises an exception instead of returning a code if the copy fails.
		Call FileCopy(strSrcFileName, My.Application.Info.DirectoryPath & "\XML\495000020325029841_01.xml")
		
		' The same copy name is used on every call, so the copy is rebuilt from the template
		' before each row is written into it.
		strDstFileName = My.Application.Info.DirectoryPath & "\XML\495000020325029841_01.xml"
		
		'XMLファイルのロード
		intRtn = XMLLoad(strDstFileName, "DataRoot/G00005-A-250045-001_1", objXML, objNode)
		' A nonzero result from loading ends the function with log code -42 before any item is
		' written. It returns -1.
		If intRtn <> 0 Then
			Call ErrLogMake(-42, intSinseiNum, "")
			Exit Function
		End If
		
		'******************************************
		'XMLアイテム設定
		'******************************************
		
		'******************************************
		'被保険者番号
		'******************************************
		If Trim(strFileLineData.strFileCellData(3)) <> "" Then
			' Each item follows one pattern. A cell that is blank after Trim is skipped, so the
			' template's own content for that element stays in place. A non-blank cell is written
			' untrimmed, and the write result is added to intKeikaSetValue instead of being
			' checked at once.
			intRtn = XMLItemWrite(strFileLineData.strFileCellData(3), "被保険者番号/被保険者番号4桁", objNode)
			intKeikaSetValue = intKeikaSetValue + intRtn
		End If
		If Trim(strFileLineData.strFileCellData(4)) <> "" Then
			intRtn = XMLItemWrite(strFileLineData.strFileCellData(4), "被保険者番号/被保険者番号6桁", objNode)
			intKeikaSetValue = intKeikaSetValue + intRtn
		End If
		If Trim(strFileLineData.strFileCellData(5)) <> "" Then
			intRtn = XMLItemWrite(strFileLineData.strFileCellData(5), "被保険者番号/被保険者番号CD", objNode)
			intKeikaSetValue = intKeikaSetValue + intRtn
		End If
		If Trim(strFileLineData.strFileCellData(6)) <> "" Then
			' Paths without a slash name an element directly under objNode, and slash-separated
			' paths go down through nested elements. For example, "被保険者番号/被保険者番号4桁" is the child
			' named 被保険者番号4桁 of the element named 被保険者番号.
			intRtn = XMLItemWrite(strFileLineData.strFileCellData(6), "取得", objNode)
			intKeikaSetValue = intKeikaSetValue + intRtn
		End If
		If Trim(strFileLineData.strFileCellData(7)) <> "" Then
			intRtn = XMLItemWrite(strFileLineData.strFileCellData(7), "性別", objNode)
			intKeikaSetValue = intKeikaSetValue + intRtn
		End If
		
		'******************************************
		'事業所番号
		'******************************************
		If Trim(strFileLineData.strFileCellData(8)) <> "" Then
			' Cells 8 to 10 fill the three parts of the establishment number, the same way cells 3
			' to 5 fill the insured person's number.
			intRtn = XMLItemWrite(strFileLineData.strFileCellData(8), "事業所番号/事業所番号4桁", objNode)
			intKeikaSetValue = intKeikaSetValue + intRtn
		End If
		If Trim(strFileLineData.strFileCellData(9)) <> "" Then
			intRtn = XMLItemWrite(strFileLineData.strFileCellData(9), "事業所番号/事業所番号6桁", objNode)
			intKeikaSetValue = intKeikaSetValue + intRtn
		End If
		If Trim(strFileLineData.strFileCellData(10)) <> "" Then
			intRtn = XMLItemWrite(strFileLineData.strFileCellData(10), "事業所番号/事業所番号CD", objNode)
			intKeikaSetValue = intKeikaSetValue + intRtn
		End If
		
		If Trim(strFileLineData.strFileCellData(11)) <> "" Then
			intRtn = XMLItemWrite(strFileLineData.strFileCellData(11), "被保険者となったことの原因", objNode)
			intKeikaSetValue = intKeikaSetValue + intRtn
		End If
		If Trim(strFileLineData.strFileCellData(12)) <> "" Then
			intRtn = XMLItemWrite(strFileLineData.strFileCellData(12), "賃金/支払の態様", objNode)
			intKeikaSetValue = intKeikaSetValue + intRtn
		End If
		If Trim(strFileLineData.strFileCellData(13)) <> "" Then
			intRtn = XMLItemWrite(strFileLineData.strFileCellData(13), "賃金/賃金月額", objNode)
			intKeikaSetValue = intKeikaSetValue + intRtn
		End If
		If Trim(strFileLineData.strFileCellData(14)) <> "" Then
			intRtn = XMLItemWrite(strFileLineData.strFileCellData(14), "雇用形態", objNode)
			intKeikaSetValue = intKeikaSetValue + intRtn
		End If
		If Trim(strFileLineData.strFileCellData(15)) <> "" Then
			intRtn = XMLItemWrite(strFileLineData.strFileCellData(15), "職種", objNode)
			intKeikaSetValue = intKeikaSetValue + intRtn
		End If
		If Trim(strFileLineData.strFileCellData(16)) <> "" Then
			intRtn = XMLItemWrite(strFileLineData.strFileCellData(16), "一週間の所定労働時間/時間", objNode)
			intKeikaSetValue = intKeikaSetValue + intRtn
		End If
		If Trim(strFileLineData.strFileCellData(17)) <> "" Then
			intRtn = XMLItemWrite(strFileLineData.strFileCellData(17), "一週間の所定労働時間/分", objNode)
			intKeikaSetValue = intKeikaSetValue + intRtn
		End If
		If Trim(strFileLineData.strFileCellData(18)) <> "" Then
			intRtn = XMLItemWrite(strFileLineData.strFileCellData(18), "契約期間の定め", objNode)
			intKeikaSetValue = intKeikaSetValue + intRtn
		End If
		If Trim(strFileLineData.strFileCellData(19)) <> "" Then
			' Each date in this form takes four cells, for era, year, month and day, written to
			' four sibling elements. Here cells 19 to 22 give the contract start, and cells 23 to
			' 26 give the contract end.
			intRtn = XMLItemWrite(strFileLineData.strFileCellData(19), "契約期間の定めの有無/契約期間の定め有/契約期間開始/年号", objNode)
			intKeikaSetValue = intKeikaSetValue + intRtn
		End If
		If Trim(strFileLineData.strFileCellData(20)) <> "" Then
			intRtn = XMLItemWrite(strFileLineData.strFileCellData(20), "契約期間の定めの有無/契約期間の定め有/契約期間開始/年", objNode)
			intKeikaSetValue = intKeikaSetValue + intRtn
		End If
		If Trim(strFileLineData.strFileCellData(21)) <> "" Then
			intRtn = XMLItemWrite(strFileLineData.strFileCellData(21), "契約期間の定めの有無/契約期間の定め有/契約期間開始/月", objNode)
			intKeikaSetValue = intKeikaSetValue + intRtn
		End If
		If Trim(strFileLineData.strFileCellData(22)) <> "" Then
			intRtn = XMLItemWrite(strFileLineData.strFileCellData(22), "契約期間の定めの有無/契約期間の定め有/契約期間開始/日", objNode)
			intKeikaSetValue = intKeikaSetValue + intRtn
		End If
		If Trim(strFileLineData.strFileCellData(23)) <> "" Then
			intRtn = XMLItemWrite(strFileLineData.strFileCellData(23), "契約期間の定めの有無/契約期間の定め有/契約期間終了/年号", objNode)
			intKeikaSetValue = intKeikaSetValue + intRtn
		End If
		If Trim(strFileLineData.strFileCellData(24)) <> "" Then
			intRtn = XMLItemWrite(strFileLineData.strFileCellData(24), "契約期間の定めの有無/契約期間の定め有/契約期間終了/年", objNode)
			intKeikaSetValue = intKeikaSetValue + intRtn
		End If
		If Trim(strFileLineData.strFileCellData(25)) <> "" Then
			intRtn = XMLItemWrite(strFileLineData.strFileCellData(25), "契約期間の定めの有無/契約期間の定め有/契約期間終了/月", objNode)
			intKeikaSetValue = intKeikaSetValue + intRtn
		End If
		If Trim(strFileLineData.strFileCellData(26)) <> "" Then
			intRtn = XMLItemWrite(strFileLineData.strFileCellData(26), "契約期間の定めの有無/契約期間の定め有/契約期間終了/日", objNode)
			intKeikaSetValue = intKeikaSetValue + intRtn
		End If
		If Trim(strFileLineData.strFileCellData(27)) <> "" Then
			intRtn = XMLItemWrite(strFileLineData.strFileCellData(27), "契約期間の定めの有無/契約期間の定め有/契約更新条項有無", objNode)
			intKeikaSetValue = intKeikaSetValue + intRtn
		End If
		
		If Trim(strFileLineData.strFileCellData(29)) <> "" Then
			' Cell 29 follows cell 27 in the mapping, and cell 32 follows cell 30, so cells 28 and
			' 31 are not read by this function.
			intRtn = XMLItemWrite(strFileLineData.strFileCellData(29), "備考欄_申請者/備考", objNode)
			intKeikaSetValue = intKeikaSetValue + intRtn
		End If
		
		If Trim(strFileLineData.strFileCellData(30)) <> "" Then
			intRtn = XMLItemWrite(strFileLineData.strFileCellData(30), "事業主/住所", objNode)
			intKeikaSetValue = intKeikaSetValue + intRtn
		End If
		
		'******************************************
		'あて先
		'******************************************
		If Trim(strFileLineData.strFileCellData(32)) <> "" Then
			intRtn = XMLItemWrite(strFileLineData.strFileCellData(32), "あて先", objNode)
			intKeikaSetValue = intKeikaSetValue + intRtn
		End If
		
		If Trim(strFileLineData.strFileCellData(33)) <> "" Then
			' Cells 33 to 42 all write under the 社会保険労務士記載欄 element: a four-part date, a display
			' flag, a name, a three-part telephone number and a note.
			intRtn = XMLItemWrite(strFileLineData.strFileCellData(33), "社会保険労務士記載欄/作成年月日/年号", objNode)
			intKeikaSetValue = intKeikaSetValue + intRtn
		End If
		If Trim(strFileLineData.strFileCellData(34)) <> "" Then
			intRtn = XMLItemWrite(strFileLineData.strFileCellData(34), "社会保険労務士記載欄/作成年月日/年", objNode)
			intKeikaSetValue = intKeikaSetValue + intRtn
		End If
		If Trim(strFileLineData.strFileCellData(35)) <> "" Then
			intRtn = XMLItemWrite(strFileLineData.strFileCellData(35), "社会保険労務士記載欄/作成年月日/月", objNode)
			intKeikaSetValue = intKeikaSetValue + intRtn
		End If
		If Trim(strFileLineData.strFileCellData(36)) <> "" Then
			intRtn = XMLItemWrite(strFileLineData.strFileCellData(36), "社会保険労務士記載欄/作成年月日/日", objNode)
			intKeikaSetValue = intKeikaSetValue + intRtn
		End If
		
		'******************************************
		'提出代行者事務代理者の表示
		'******************************************
		If Trim(strFileLineData.strFileCellData(37)) <> "" Then
			intRtn = XMLItemWrite(strFileLineData.strFileCellData(37), "社会保険労務士記載欄/提出代行者事務代理者の表示", objNode)
			intKeikaSetValue = intKeikaSetValue + intRtn
		End If
		
		'******************************************
		'氏名
		'******************************************
		If Trim(strFileLineData.strFileCellData(38)) <> "" Then
			intRtn = XMLItemWrite(strFileLineData.strFileCellData(38), "社会保険労務士記載欄/氏名", objNode)
			intKeikaSetValue = intKeikaSetValue + intRtn
		End If
		
		'******************************************
		'電話番号
		'******************************************
		If Trim(strFileLineData.strFileCellData(39)) <> "" Then
			intRtn = XMLItemWrite(strFileLineData.strFileCellData(39), "社会保険労務士記載欄/電話番号/市外局番", objNode)
			intKeikaSetValue = intKeikaSetValue + intRtn
		End If
		If Trim(strFileLineData.strFileCellData(40)) <> "" Then
			intRtn = XMLItemWrite(strFileLineData.strFileCellData(40), "社会保険労務士記載欄/電話番号/市内局番", objNode)
			intKeikaSetValue = intKeikaSetValue + intRtn
		End If
		If Trim(strFileLineData.strFileCellData(41)) <> "" Then
			intRtn = XMLItemWrite(strFileLineData.strFileCellData(41), "社会保険労務士記載欄/電話番号/加入者番号", objNode)
			intKeikaSetValue = intKeikaSetValue + intRtn
		End If
		
		'******************************************
		'付記欄
		'******************************************
		If Trim(strFileLineData.strFileCellData(42)) <> "" Then
			intRtn = XMLItemWrite(strFileLineData.strFileCellData(42), "社会保険労務士記載欄/付記欄", objNode)
			intKeikaSetValue = intKeikaSetValue + intRtn
		End If
		
		'******************************************
		'生年月日
		'******************************************
		If Trim(strFileLineData.strFileCellData(43)) <> "" Then
			' Date of birth (cells 43 to 46), qualification date (47 to 50) and notification date
			' (51 to 54) each use the same era, year, month and day layout.
			intRtn = XMLItemWrite(strFileLineData.strFileCellData(43), "生年月日/年号", objNode)
			intKeikaSetValue = intKeikaSetValue + intRtn
		End If
		If Trim(strFileLineData.strFileCellData(44)) <> "" Then
			intRtn = XMLItemWrite(strFileLineData.strFileCellData(44), "生年月日/年", objNode)
			intKeikaSetValue = intKeikaSetValue + intRtn
		End If
		If Trim(strFileLineData.strFileCellData(45)) <> "" Then
			intRtn = XMLItemWrite(strFileLineData.strFileCellData(45), "生年月日/月", objNode)
			intKeikaSetValue = intKeikaSetValue + intRtn
		End If
		If Trim(strFileLineData.strFileCellData(46)) <> "" Then
			intRtn = XMLItemWrite(strFileLineData.strFileCellData(46), "生年月日/日", objNode)
			intKeikaSetValue = intKeikaSetValue + intRtn
		End If
		
		'******************************************
		'資格取得年月日
		'******************************************
		If Trim(strFileLineData.strFileCellData(47)) <> "" Then
			intRtn = XMLItemWrite(strFileLineData.strFileCellData(47), "資格取得年月日/年号", objNode)
			intKeikaSetValue = intKeikaSetValue + intRtn
		End If
		If Trim(strFileLineData.strFileCellData(48)) <> "" Then
			intRtn = XMLItemWrite(strFileLineData.strFileCellData(48), "資格取得年月日/年", objNode)
			intKeikaSetValue = intKeikaSetValue + intRtn
		End If
		If Trim(strFileLineData.strFileCellData(49)) <> "" Then
			intRtn = XMLItemWrite(strFileLineData.strFileCellData(49), "資格取得年月日/月", objNode)
			intKeikaSetValue = intKeikaSetValue + intRtn
		End If
		If Trim(strFileLineData.strFileCellData(50)) <> "" Then
			intRtn = XMLItemWrite(strFileLineData.strFileCellData(50), "資格取得年月日/日", objNode)
			intKeikaSetValue = intKeikaSetValue + intRtn
		End If
		
		'******************************************
		'届出年月日
		'******************************************
		If Trim(strFileLineData.strFileCellData(51)) <> "" Then
			intRtn = XMLItemWrite(strFileLineData.strFileCellData(51), "届出年月日/年号", objNode)
			intKeikaSetValue = intKeikaSetValue + intRtn
		End If
		If Trim(strFileLineData.strFileCellData(52)) <> "" Then
			intRtn = XMLItemWrite(strFileLineData.strFileCellData(52), "届出年月日/年", objNode)
			intKeikaSetValue = intKeikaSetValue + intRtn
		End If
		If Trim(strFileLineData.strFileCellData(53)) <> "" Then
			intRtn = XMLItemWrite(strFileLineData.strFileCellData(53), "届出年月日/月", objNode)
			intKeikaSetValue = intKeikaSetValue + intRtn
		End If
		If Trim(strFileLineData.strFileCellData(54)) <> "" Then
			intRtn = XMLItemWrite(strFileLineData.strFileCellData(54), "届出年月日/日", objNode)
			intKeikaSetValue = intKeikaSetValue + intRtn
		End If
		
		If Trim(strFileLineData.strFileCellData(55)) <> "" Then
			intRtn = XMLItemWrite(strFileLineData.strFileCellData(55), "事業所名称", objNode)
			intKeikaSetValue = intKeikaSetValue + intRtn
		End If
		If Trim(strFileLineData.strFileCellData(56)) <> "" Then
			intRtn = XMLItemWrite(strFileLineData.strFileCellData(56), "事業主/氏名", objNode)
			intKeikaSetValue = intKeikaSetValue + intRtn
		End If
		If Trim(strFileLineData.strFileCellData(57)) <> "" Then
			' As with the other telephone numbers in this form, the employer's number is split
			' over three cells, 57 to 59, and each part goes to its own element.
			intRtn = XMLItemWrite(strFileLineData.strFileCellData(57), "事業主/電話番号/市外局番", objNode)
			intKeikaSetValue = intKeikaSetValue + intRtn
		End If
		If Trim(strFileLineData.strFileCellData(58)) <> "" Then
			intRtn = XMLItemWrite(strFileLineData.strFileCellData(58), "事業主/電話番号/市内局番", objNode)
			intKeikaSetValue = intKeikaSetValue + intRtn
		End If
		If Trim(strFileLineData.strFileCellData(59)) <> "" Then
			intRtn = XMLItemWrite(strFileLineData.strFileCellData(59), "事業主/電話番号/加入者番号", objNode)
			intKeikaSetValue = intKeikaSetValue + intRtn
		End If
		
		'******************************************
		'被保険者氏名
		'******************************************
		If Trim(strFileLineData.strFileCellData(60)) <> "" Then
			intRtn = XMLItemWrite(strFileLineData.strFileCellData(60), "被保険者氏名", objNode)
			intKeikaSetValue = intKeikaSetValue + intRtn
		End If
		
		'******************************************
		'被保険者氏名_カナ
		'******************************************
		If Trim(strFileLineData.strFileCellData(61)) <> "" Then
			intRtn = XMLItemWrite(strFileLineData.strFileCellData(61), "被保険者氏名フリガナ", objNode)
			intKeikaSetValue = intKeikaSetValue + intRtn
		End If
		
		'******************************************
		'変更後の氏名
		'******************************************
		If Trim(strFileLineData.strFileCellData(62)) <> "" Then
			intRtn = XMLItemWrite(strFileLineData.strFileCellData(62), "変更後の氏名", objNode)
			intKeikaSetValue = intKeikaSetValue + intRtn
		End If
		
		'******************************************
		'変更後の氏名_カナ
		'******************************************
		If Trim(strFileLineData.strFileCellData(63)) <> "" Then
			intRtn = XMLItemWrite(strFileLineData.strFileCellData(63), "変更後の氏名フリガナ", objNode)
			intKeikaSetValue = intKeikaSetValue + intRtn
		End If
		
		'******************************************
		'備考
		'******************************************
		If Trim(strFileLineData.strFileCellData(64)) <> "" Then
			' Cells 64 to 70 fill the applicant remarks group with nationality, status of
			' residence, a three-part period of stay, a permission flag and a dispatched-worker
			' flag.
			intRtn = XMLItemWrite(strFileLineData.strFileCellData(64), "備考欄_申請者/国籍", objNode)
			intKeikaSetValue = intKeikaSetValue + intRtn
		End If
		If Trim(strFileLineData.strFileCellData(65)) <> "" Then
			intRtn = XMLItemWrite(strFileLineData.strFileCellData(65), "備考欄_申請者/在留資格", objNode)
			intKeikaSetValue = intKeikaSetValue + intRtn
		End If
		If Trim(strFileLineData.strFileCellData(66)) <> "" Then
			intRtn = XMLItemWrite(strFileLineData.strFileCellData(66), "備考欄_申請者/在留期間/年", objNode)
			intKeikaSetValue = intKeikaSetValue + intRtn
		End If
		If Trim(strFileLineData.strFileCellData(67)) <> "" Then
			intRtn = XMLItemWrite(strFileLineData.strFileCellData(67), "備考欄_申請者/在留期間/月", objNode)
			intKeikaSetValue = intKeikaSetValue + intRtn
		End If
		If Trim(strFileLineData.strFileCellData(68)) <> "" Then
			intRtn = XMLItemWrite(strFileLineData.strFileCellData(68), "備考欄_申請者/在留期間/日", objNode)
			intKeikaSetValue = intKeikaSetValue + intRtn
		End If
		If Trim(strFileLineData.strFileCellData(69)) <> "" Then
			intRtn = XMLItemWrite(strFileLineData.strFileCellData(69), "備考欄_申請者/資格外活動許可の有無", objNode)
			intKeikaSetValue = intKeikaSetValue + intRtn
		End If
		If Trim(strFileLineData.strFileCellData(70)) <> "" Then
			intRtn = XMLItemWrite(strFileLineData.strFileCellData(70), "備考欄_申請者/派遣請負労働者", objNode)
			intKeikaSetValue = intKeikaSetValue + intRtn
		End If
		
		' Under Option Strict Off, a nonzero Short counts as True here. Any nonzero sum of the
		' write results therefore stops the function with log code -40 before saving. For example,
		' if two writes return 0 and one returns 1, the sum is 1 and nothing is saved. If every
		' write returns 0, or every cell is blank, the sum stays 0.
		If intKeikaSetValue Then
			Call ErrLogMake(-40, intSinseiNum, "")
			' The references are released on each exit path so that no DOM object stays held after
			' an early return.
			objNode = Nothing
			objXML = Nothing
			Exit Function
		End If
		
		' Only the filled DOM is saved, to the same copy path, and a nonzero result logs -46. The
		' file is saved before placement because AppointSetFolder works from that path on disk.
		intRet = XMLSave(strDstFileName, objXML)
		
		If intRet <> 0 Then
			Call ErrLogMake(-46, intSinseiNum, "")
			objNode = Nothing
			objXML = Nothing
			Exit Function
		End If
		
		'XMLファイルの配置先フォルダを申請セット数にて指定する
		strSinseiFileName = GetFileName(strDstFileName)
		
		' intSinSetNum is treated as zero-based, so 1 is added here. For example, intSinSetNum = 2
		' sends the file to set 3, and the log line below then reads "3 セット目". A nonzero result
		' logs -41.
		intRet = AppointSetFolder(strDstFileName, intSinSetNum + 1, strSinseiFileName)
		If intRet <> 0 Then
			Call ErrLogMake(-41, intSinseiNum, "")
			objNode = Nothing
			objXML = Nothing
			Exit Function
		End If
		
		' The file name is stored in the caller's unit only after placement succeeds, so on any
		' failure strSinseiUnit keeps its earlier value.
		strSinseiUnit.strSinseiFileName = strSinseiFileName
		
		' The completion message uses the same one-based set number that was passed to
		' AppointSetFolder.
		Call GSLogOut((CStr(intSinSetNum + 1) & " セット目 申請書ファイル作成 完了!"))
		
		objNode = Nothing
		objXML = Nothing
		' 0 is assigned only here, after the save, the placement and the file name record have all
		' succeeded.
		SetXML20325 = 0
	End Function
	
	
End Module
