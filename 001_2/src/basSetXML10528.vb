' Fills one set's application XML from one row of spreadsheet cells and files the result into that
' set's folder. SetXML10528 copies a fixed template from the application's XML folder to a work
' file. It loads that file through XMLLoad to get the data-body node, then writes each non-blank
' cell from index 3 to 47 to a fixed element path under that node via XMLItemWrite. Only after all
' writes are tallied does it save with XMLSave, resolve the file name with GetFileName and move
' the work file with AppointSetFolder. Each failing step logs its own code through ErrLogMake and
' leaves the return value at -1; a complete run returns 0.
Option Strict Off
Option Explicit On

Imports Microsoft.VisualBasic.Compatibility
Module basSetXML10528
	'------------------------------------------------------------------------------------------
	'   １セット分のXMLファイルへの書き込み処理関数
	'　　機能：１セット毎に、引数のExcelファイル１行分のデータをXMLファイルにセットする
	'------------------------------------------------------------------------------------------
	Public Function SetXML10528(ByRef strFileLineData As T_FileData, ByVal intSinSetNum As Short, ByRef strSinseiUnit As ikkatuSinFileUnit) As Short
		
		'XMLドキュメントオブジェクト
		Dim objDOM As MSXML2.DOMDocument60
		'データ部ノードオブジェクト
		Dim objDataBodyRootNode As MSXML2.IXMLDOMNode
		
		' Shared status from XMLLoad, XMLSave and AppointSetFolder; it is tested for nonzero
		' straight after each call, and any nonzero value ends the function.
		Dim intRet As Short
		
		Dim strXMLFormFilePath As String
		Dim strXMLWorkFilePath As String
		' Running sum of the XMLItemWrite results. It is checked only once, after the last item,
		' so every remaining item is still attempted after one write fails.
		Dim intErrCount As Short
		
		Dim strSinseiFileName As String
		' Result of the latest XMLItemWrite call, added into intErrCount straight away.
		Dim intWriteRet As Short
		
		'変数初期化
		objDOM = New MSXML2.DOMDocument60Class
		' Stays Nothing until XMLLoad sets it to the node at DataRoot/G00005-A-250050-001_1, which
		' every item path below is relative to.
		objDataBodyRootNode = Nothing
		' Failure is preset so that every Exit Function before the end returns -1; only the last
		' line of the function sets 0.
		SetXML10528 = -1
		
		'フォーマットファイルパス設定
		strXMLFormFilePath = My.Application.Info.DirectoryPath & "\XML\495000010528009092.xml" 
		
		'作業用ファイルに変換
		Call FileCopy(strXMLFormFilePath, My.Application.Info.DirectoryPath & "\XML\" & "495000010528009092" & "_" & "01" & ".xml")
		' Built from the same pieces as the FileCopy destination above, so it must stay identical
		' to it or the load would read a different file than the fresh copy. The fixed "_01"
		' suffix gives every call the same work file name.
		strXMLWorkFilePath = My.Application.Info.DirectoryPath & "\XML\" & "495000010528009092" & "_" & "01" & ".xml"
		
		'XMLファイルのロード
		intRet = XMLLoad(strXMLWorkFilePath, "DataRoot/G00005-A-250050-001_1", objDOM, objDataBodyRootNode)
		' If the load fails, code -42 is logged and the function returns -1 before any cell is
		' read.
		If intRet <> 0 Then
			Call ErrLogMake(-42, intSinseiNum, "") 
			Exit Function
		End If
		
		'１セット分のデータをアイテムへセットする
		'エラーカウントを初期化
		intErrCount = 0
		
		''*****申請書書式コード＞年金事務所入力欄にて用いるデータでもある*****
		'被保険者番号/被保険者番号4桁
		If Trim(strFileLineData.strFileCellData(3)) <> "" Then
			' Each cell index maps to one fixed element path. A blank or whitespace-only cell is
			' skipped, so the template's content for that element is left as it was. The value is
			' passed untrimmed: a cell of "   " is skipped, but " 1234" is written with its
			' leading space.
			intWriteRet = XMLItemWrite(strFileLineData.strFileCellData(3), "被保険者番号/被保険者番号4桁", objDataBodyRootNode)
			intErrCount = intErrCount + intWriteRet
		End If
		'被保険者番号/被保険者番号6桁
		If Trim(strFileLineData.strFileCellData(4)) <> "" Then
			' Cells 3 to 5 and 9 to 14 are each split into 4-digit, 6-digit and check-digit parts,
			' one cell per part.
			intWriteRet = XMLItemWrite(strFileLineData.strFileCellData(4), "被保険者番号/被保険者番号6桁", objDataBodyRootNode)
			intErrCount = intErrCount + intWriteRet
		End If
		'被保険者番号/被保険者番号CD
		If Trim(strFileLineData.strFileCellData(5)) <> "" Then
			intWriteRet = XMLItemWrite(strFileLineData.strFileCellData(5), "被保険者番号/被保険者番号CD", objDataBodyRootNode)
			intErrCount = intErrCount + intWriteRet
		End If
		'被保険者となった年月日/年
		If Trim(strFileLineData.strFileCellData(6)) <> "" Then
			' Dates are kept as separate cells for each part, so year, month and day go to sibling
			' elements under one parent path.
			intWriteRet = XMLItemWrite(strFileLineData.strFileCellData(6), "被保険者となった年月日/年", objDataBodyRootNode)
			intErrCount = intErrCount + intWriteRet
		End If
		'被保険者となった年月日/月
		If Trim(strFileLineData.strFileCellData(7)) <> "" Then
			intWriteRet = XMLItemWrite(strFileLineData.strFileCellData(7), "被保険者となった年月日/月", objDataBodyRootNode)
			intErrCount = intErrCount + intWriteRet
		End If
		'被保険者となった年月日/日
		If Trim(strFileLineData.strFileCellData(8)) <> "" Then
			intWriteRet = XMLItemWrite(strFileLineData.strFileCellData(8), "被保険者となった年月日/日", objDataBodyRootNode)
			intErrCount = intErrCount + intWriteRet
		End If
		'事業所番号/事業所番号4桁
		If Trim(strFileLineData.strFileCellData(9)) <> "" Then
			intWriteRet = XMLItemWrite(strFileLineData.strFileCellData(9), "事業所番号/事業所番号4桁", objDataBodyRootNode)
			intErrCount = intErrCount + intWriteRet
		End If
		'事業所番号/事業所番号6桁
		If Trim(strFileLineData.strFileCellData(10)) <> "" Then
			intWriteRet = XMLItemWrite(strFileLineData.strFileCellData(10), "事業所番号/事業所番号6桁", objDataBodyRootNode)
			intErrCount = intErrCount + intWriteRet
		End If
		'事業所番号/事業所番号CD
		If Trim(strFileLineData.strFileCellData(11)) <> "" Then
			intWriteRet = XMLItemWrite(strFileLineData.strFileCellData(11), "事業所番号/事業所番号CD", objDataBodyRootNode)
			intErrCount = intErrCount + intWriteRet
		End If
		'転勤前の事業所番号/事業所番号4桁
		If Trim(strFileLineData.strFileCellData(12)) <> "" Then
			intWriteRet = XMLItemWrite(strFileLineData.strFileCellData(12), "転勤前の事業所番号/事業所番号4桁", objDataBodyRootNode)
			intErrCount = intErrCount + intWriteRet
		End If
		'転勤前の事業所番号/事業所番号6桁
		If Trim(strFileLineData.strFileCellData(13)) <> "" Then
			intWriteRet = XMLItemWrite(strFileLineData.strFileCellData(13), "転勤前の事業所番号/事業所番号6桁", objDataBodyRootNode)
			intErrCount = intErrCount + intWriteRet
		End If
		'転勤前の事業所番号/事業所番号CD
		If Trim(strFileLineData.strFileCellData(14)) <> "" Then
			intWriteRet = XMLItemWrite(strFileLineData.strFileCellData(14), "転勤前の事業所番号/事業所番号CD", objDataBodyRootNode)
			intErrCount = intErrCount + intWriteRet
		End If
		'転勤前事業所名称所在地
		If Trim(strFileLineData.strFileCellData(15)) <> "" Then
			' The same pattern applies to the single-element fields up to cell 19; only the cell
			' index and the path change.
			intWriteRet = XMLItemWrite(strFileLineData.strFileCellData(15), "転勤前事業所名称所在地", objDataBodyRootNode)
			intErrCount = intErrCount + intWriteRet
		End If
		'備考
		If Trim(strFileLineData.strFileCellData(16)) <> "" Then
			intWriteRet = XMLItemWrite(strFileLineData.strFileCellData(16), "備考", objDataBodyRootNode)
			intErrCount = intErrCount + intWriteRet
		End If
		'事業主/住所
		If Trim(strFileLineData.strFileCellData(17)) <> "" Then
			intWriteRet = XMLItemWrite(strFileLineData.strFileCellData(17), "事業主/住所", objDataBodyRootNode)
			intErrCount = intErrCount + intWriteRet
		End If
		'事業主/法人名
		If Trim(strFileLineData.strFileCellData(18)) <> "" Then
			intWriteRet = XMLItemWrite(strFileLineData.strFileCellData(18), "事業主/法人名", objDataBodyRootNode)
			intErrCount = intErrCount + intWriteRet
		End If
		'あて先
		If Trim(strFileLineData.strFileCellData(19)) <> "" Then
			intWriteRet = XMLItemWrite(strFileLineData.strFileCellData(19), "あて先", objDataBodyRootNode)
			intErrCount = intErrCount + intWriteRet
		End If
		
		'社会保険労務士記載欄/作成年月日/年号
		If Trim(strFileLineData.strFileCellData(20)) <> "" Then
			' Cells 20 to 29 fill the block under 社会保険労務士記載欄. The era, year, month and day, and
			' the three telephone parts, each go to their own child element.
			intWriteRet = XMLItemWrite(strFileLineData.strFileCellData(20), "社会保険労務士記載欄/作成年月日/年号", objDataBodyRootNode)
			intErrCount = intErrCount + intWriteRet
		End If
		'社会保険労務士記載欄/作成年月日/年
		If Trim(strFileLineData.strFileCellData(21)) <> "" Then
			intWriteRet = XMLItemWrite(strFileLineData.strFileCellData(21), "社会保険労務士記載欄/作成年月日/年", objDataBodyRootNode)
			intErrCount = intErrCount + intWriteRet
		End If
		'社会保険労務士記載欄/作成年月日/月
		If Trim(strFileLineData.strFileCellData(22)) <> "" Then
			intWriteRet = XMLItemWrite(strFileLineData.strFileCellData(22), "社会保険労務士記載欄/作成年月日/月", objDataBodyRootNode)
			intErrCount = intErrCount + intWriteRet
		End If
		'社会保険労務士記載欄/作成年月日/日
		If Trim(strFileLineData.strFileCellData(23)) <> "" Then
			intWriteRet = XMLItemWrite(strFileLineData.strFileCellData(23), "社会保険労務士記載欄/作成年月日/日", objDataBodyRootNode)
			intErrCount = intErrCount + intWriteRet
		End If
		'社会保険労務士記載欄/提出代行者事務代理者の表示
		If Trim(strFileLineData.strFileCellData(24)) <> "" Then
			intWriteRet = XMLItemWrite(strFileLineData.strFileCellData(24), "社会保険労務士記載欄/提出代行者事務代理者の表示", objDataBodyRootNode)
			intErrCount = intErrCount + intWriteRet
		End If
		'社会保険労務士記載欄/氏名
		If Trim(strFileLineData.strFileCellData(25)) <> "" Then
			intWriteRet = XMLItemWrite(strFileLineData.strFileCellData(25), "社会保険労務士記載欄/氏名", objDataBodyRootNode)
			intErrCount = intErrCount + intWriteRet
		End If
		'社会保険労務士記載欄/電話番号/市外局番
		If Trim(strFileLineData.strFileCellData(26)) <> "" Then
			intWriteRet = XMLItemWrite(strFileLineData.strFileCellData(26), "社会保険労務士記載欄/電話番号/市外局番", objDataBodyRootNode)
			intErrCount = intErrCount + intWriteRet
		End If
		'社会保険労務士記載欄/電話番号/市内局番
		If Trim(strFileLineData.strFileCellData(27)) <> "" Then
			intWriteRet = XMLItemWrite(strFileLineData.strFileCellData(27), "社会保険労務士記載欄/電話番号/市内局番", objDataBodyRootNode)
			intErrCount = intErrCount + intWriteRet
		End If
		'社会保険労務士記載欄/電話番号/加入者番号
		If Trim(strFileLineData.strFileCellData(28)) <> "" Then
			intWriteRet = XMLItemWrite(strFileLineData.strFileCellData(28), "社会保険労務士記載欄/電話番号/加入者番号", objDataBodyRootNode)
			intErrCount = intErrCount + intWriteRet
		End If
		'社会保険労務士記載欄/付記欄
		If Trim(strFileLineData.strFileCellData(29)) <> "" Then
			intWriteRet = XMLItemWrite(strFileLineData.strFileCellData(29), "社会保険労務士記載欄/付記欄", objDataBodyRootNode)
			intErrCount = intErrCount + intWriteRet
		End If
		
		''*****ここまで*****
		
		'生年月日/年号
		If Trim(strFileLineData.strFileCellData(30)) <> "" Then
			' Cells 30 to 47 use the same skip-if-blank, write-and-add pattern. The writes follow
			' cell index order, and no cell above 47 is read.
			intWriteRet = XMLItemWrite(strFileLineData.strFileCellData(30), "生年月日/年号", objDataBodyRootNode)
			intErrCount = intErrCount + intWriteRet
		End If
		'生年月日/年
		If Trim(strFileLineData.strFileCellData(31)) <> "" Then
			intWriteRet = XMLItemWrite(strFileLineData.strFileCellData(31), "生年月日/年", objDataBodyRootNode)
			intErrCount = intErrCount + intWriteRet
		End If
		'生年月日/月
		If Trim(strFileLineData.strFileCellData(32)) <> "" Then
			intWriteRet = XMLItemWrite(strFileLineData.strFileCellData(32), "生年月日/月", objDataBodyRootNode)
			intErrCount = intErrCount + intWriteRet
		End If
		'生年月日/日
		If Trim(strFileLineData.strFileCellData(33)) <> "" Then
			intWriteRet = XMLItemWrite(strFileLineData.strFileCellData(33), "生年月日/日", objDataBodyRootNode)
			intErrCount = intErrCount + intWriteRet
		End If
		'被保険者漢字氏名
		If Trim(strFileLineData.strFileCellData(34)) <> "" Then
			' Name fields take the whole cell text as one element value, with no splitting.
			intWriteRet = XMLItemWrite(strFileLineData.strFileCellData(34), "被保険者漢字氏名", objDataBodyRootNode)
			intErrCount = intErrCount + intWriteRet
		End If
		'被保険者カナ氏名
		If Trim(strFileLineData.strFileCellData(35)) <> "" Then
			intWriteRet = XMLItemWrite(strFileLineData.strFileCellData(35), "被保険者カナ氏名", objDataBodyRootNode)
			intErrCount = intErrCount + intWriteRet
		End If
		'資格取得転勤年月日/年号
		If Trim(strFileLineData.strFileCellData(36)) <> "" Then
			intWriteRet = XMLItemWrite(strFileLineData.strFileCellData(36), "資格取得転勤年月日/年号", objDataBodyRootNode)
			intErrCount = intErrCount + intWriteRet
		End If
		'資格取得転勤年月日/年
		If Trim(strFileLineData.strFileCellData(37)) <> "" Then
			intWriteRet = XMLItemWrite(strFileLineData.strFileCellData(37), "資格取得転勤年月日/年", objDataBodyRootNode)
			intErrCount = intErrCount + intWriteRet
		End If
		'資格取得転勤年月日/月
		If Trim(strFileLineData.strFileCellData(38)) <> "" Then
			intWriteRet = XMLItemWrite(strFileLineData.strFileCellData(38), "資格取得転勤年月日/月", objDataBodyRootNode)
			intErrCount = intErrCount + intWriteRet
		End If
		'資格取得転勤年月日/日
		If Trim(strFileLineData.strFileCellData(39)) <> "" Then
			intWriteRet = XMLItemWrite(strFileLineData.strFileCellData(39), "資格取得転勤年月日/日", objDataBodyRootNode)
			intErrCount = intErrCount + intWriteRet
		End If
		'提出年月日/年号
		If Trim(strFileLineData.strFileCellData(40)) <> "" Then
			intWriteRet = XMLItemWrite(strFileLineData.strFileCellData(40), "提出年月日/年号", objDataBodyRootNode)
			intErrCount = intErrCount + intWriteRet
		End If
		'提出年月日/年
		If Trim(strFileLineData.strFileCellData(41)) <> "" Then
			intWriteRet = XMLItemWrite(strFileLineData.strFileCellData(41), "提出年月日/年", objDataBodyRootNode)
			intErrCount = intErrCount + intWriteRet
		End If
		'提出年月日/月
		If Trim(strFileLineData.strFileCellData(42)) <> "" Then
			intWriteRet = XMLItemWrite(strFileLineData.strFileCellData(42), "提出年月日/月", objDataBodyRootNode)
			intErrCount = intErrCount + intWriteRet
		End If
		'提出年月日/日
		If Trim(strFileLineData.strFileCellData(43)) <> "" Then
			intWriteRet = XMLItemWrite(strFileLineData.strFileCellData(43), "提出年月日/日", objDataBodyRootNode)
			intErrCount = intErrCount + intWriteRet
		End If
		'事業主氏名
		If Trim(strFileLineData.strFileCellData(44)) <> "" Then
			intWriteRet = XMLItemWrite(strFileLineData.strFileCellData(44), "事業主氏名", objDataBodyRootNode)
			intErrCount = intErrCount + intWriteRet
		End If
		'電話番号/市外局番
		If Trim(strFileLineData.strFileCellData(45)) <> "" Then
			intWriteRet = XMLItemWrite(strFileLineData.strFileCellData(45), "電話番号/市外局番", objDataBodyRootNode)
			intErrCount = intErrCount + intWriteRet
		End If
		'電話番号/市内局番
		If Trim(strFileLineData.strFileCellData(46)) <> "" Then
			intWriteRet = XMLItemWrite(strFileLineData.strFileCellData(46), "電話番号/市内局番", objDataBodyRootNode)
			intErrCount = intErrCount + intWriteRet
		End If
		'電話番号/加入者番号
		If Trim(strFileLineData.strFileCellData(47)) <> "" Then
			intWriteRet = XMLItemWrite(strFileLineData.strFileCellData(47), "電話番号/加入者番号", objDataBodyRootNode)
			intErrCount = intErrCount + intWriteRet
		End If
		
		
		'アイテム書き込み結果のチェック
		If intErrCount <> 0 Then
			'アイテム書き込み中にエラーが発生した場合エラーログを出力し、処理を中断
			Call ErrLogMake(-40, intSinseiNum, "") 
			' Code -40 is logged before anything is saved. The work file on disk therefore stays
			' as the plain template copy, and the references are released before returning -1.
			objDataBodyRootNode = Nothing
			objDOM = Nothing
			Exit Function
		End If
		
		
		'XMLファイルの保存
		intRet = XMLSave(strXMLWorkFilePath, objDOM)
		' A failed save logs -46 and returns -1. The filled data in the DOM is then not on disk,
		' and strSinseiUnit is left unchanged.
		If intRet <> 0 Then
			'XMLファイルオブジェクトの保存に失敗した場合
			'事業所シートのエラーリスト最終行にエラーログ出力し、処理を中断
			Call ErrLogMake(-46, intSinseiNum, "") 
			objDataBodyRootNode = Nothing
			objDOM = Nothing
			Exit Function
		End If
		
		'アクセスした時のファイル名が本来のファイル名になっていない可能性があるため、
		'本来のファイル名を取得する
		strSinseiFileName = GetFileName(strXMLWorkFilePath)
		
		'書類単位のアクセスとなる事業所用の処理　※関数は共用
		'作業ファイルを該当セット目の場所に移動する
		intRet = AppointSetFolder(strXMLWorkFilePath, intSinSetNum + 1, strSinseiFileName)
		' A failed move logs -41 and returns -1 before the file name is stored. The caller's
		' strSinseiUnit.strSinseiFileName is therefore set only when every step has succeeded.
		If intRet <> 0 Then
			'該当場所への移動に失敗した場合、
			'事業所シートのエラーリスト最終行にエラーログ出力し、処理を中断
			Call ErrLogMake(-41, intSinseiNum, "") 
			objDataBodyRootNode = Nothing
			objDOM = Nothing
			Exit Function
		End If
		'申請書ファイル名を構造体に格納
		strSinseiUnit.strSinseiFileName = strSinseiFileName
		
		'ログ出力
		Call GSLogOut(CStr(intSinSetNum + 1) & " セット目 申請書ファイル作成 完了!")
		
		'オブジェクト削除
		objDataBodyRootNode = Nothing
		' Both references are released on the success path too, the same as on each error path,
		' just before the return value is switched to 0.
		objDOM = Nothing
		
		'関数を抜ける
		SetXML10528 = 0
	End Function
End Module
