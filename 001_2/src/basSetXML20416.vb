' Produces one XML filing file per input row. A fixed template is copied to a working file, its
' DataRoot/A-330315-001_1 node is loaded, cells 3 to 34 of the row are written into named child
' nodes, and the result is saved and moved into the folder for the current set. Any failure logs
' its own ErrLogMake code and returns -1. Only full success returns 0 and records the output file
' name in strSinseiUnit for the caller.
Option Strict Off
Option Explicit On

Imports MSXML2
Module basSetXML20416
	
	''********************************************************************************
	''*  機能　 : 資格喪失届申請書のXML申請データファイルを作成する
	''*
	''*  返り値 : 0:正常終了 -1:異常終了
	''*********************************************************************************
	Public Function SetXML20416(ByRef strFileLineData As basIkkatuRun.T_FileData, ByVal intSinSetNum As Short, ByRef strSinseiUnit As basIkkatuRun.ikkatuSinFileUnit) As Short
		' ErrSts gets no explicit start value. As a Short local it begins at 0 and sums the
		' statuses of all field writes.
		Dim ErrSts, tmpErrSts As Short
		' The same document is loaded by XMLLoad and saved by XMLSave, so the node edits below
		' must be made inside it.
		Dim xmlDoc As DOMDocument60 = New DOMDocument60Class 'XMLドキュメント(ヘッダ部テンプレート用)
		Dim xmnNode As IXMLDOMNode 
		Dim strFullOutFName As String 'XML出力ファイルのフルパス名
		Dim strOutFName As String 'XML出力ファイル名
		
		' After a successful XMLLoad, this holds the node that every field write below is applied
		' to.
		xmnNode = Nothing
		
		' The result is failure unless the very last step before the exit label runs.
		SetXML20416 = -1
		
		'2014/10/10 Gcloud統合対応 start--------------------------------
		'XMLテンプレートのコピー作成
		strFullOutFName = My.Application.Info.DirectoryPath & "\XML\495000020416029956.xml"
		
		' The template is copied to an _01 file, and all later steps use that copy, so repeated
		' calls always start again from the untouched template.
		FileCopy(strFullOutFName, My.Application.Info.DirectoryPath & "\XML\495000020416029956_01.xml")
		strFullOutFName = My.Application.Info.DirectoryPath & "\XML\495000020416029956_01.xml"
		'2014/10/10 Gcloud統合対応 end-----------------------------------
		
		'XMLテンプレートのロード
		tmpErrSts = XMLLoad(strFullOutFName, "DataRoot/A-330315-001_1", xmlDoc, xmnNode)
		' On load failure the function returns at once with -1 and logs -42. This path bypasses
		' the cleanup under the exit label.
		If tmpErrSts <> 0 Then
			Call ErrLogMake(-42, intSinseiNum, "")
			Exit Function
		End If
		
		'FD識別情報x提出元ID
		If Trim(strFileLineData.strFileCellData(3)) <> "" Then
			' A cell that is empty or only spaces is not written, so that node keeps whatever the
			' template holds. A non-blank cell is written exactly as read, spaces included.
			tmpErrSts = XMLItemWrite(strFileLineData.strFileCellData(3), "FD識別情報x提出元ID", xmnNode)
			' A failing write does not stop processing. Its status is added, and the remaining
			' fields are still attempted.
			ErrSts = ErrSts + tmpErrSts
		End If
		
		'FD識別情報xFD通番
		If Trim(strFileLineData.strFileCellData(4)) <> "" Then
			tmpErrSts = XMLItemWrite(strFileLineData.strFileCellData(4), "FD識別情報xFD通番", xmnNode)
			ErrSts = ErrSts + tmpErrSts
		End If
		
		
		'作成年月日
		If Trim(strFileLineData.strFileCellData(5)) <> "" Then
			' The year, month and day come from cells 5, 6 and 7. Each is tested separately, so a
			' partial date is possible.
			tmpErrSts = XMLItemWrite(strFileLineData.strFileCellData(5), "作成年月日/年", xmnNode)
			ErrSts = ErrSts + tmpErrSts
		End If
		If Trim(strFileLineData.strFileCellData(6)) <> "" Then
			tmpErrSts = XMLItemWrite(strFileLineData.strFileCellData(6), "作成年月日/月", xmnNode)
			ErrSts = ErrSts + tmpErrSts
		End If
		If Trim(strFileLineData.strFileCellData(7)) <> "" Then
			tmpErrSts = XMLItemWrite(strFileLineData.strFileCellData(7), "作成年月日/日", xmnNode)
			ErrSts = ErrSts + tmpErrSts
		End If
		
		
		'事業所整理記号x郡市区記号
		If Trim(strFileLineData.strFileCellData(8)) <> "" Then
			tmpErrSts = XMLItemWrite(strFileLineData.strFileCellData(8), "事業所整理記号x郡市区記号", xmnNode)
			ErrSts = ErrSts + tmpErrSts
		End If
		
		'事業所整理記号x事業所記号
		If Trim(strFileLineData.strFileCellData(9)) <> "" Then
			tmpErrSts = XMLItemWrite(strFileLineData.strFileCellData(9), "事業所整理記号x事業所記号", xmnNode)
			ErrSts = ErrSts + tmpErrSts
		End If
		
		'事業所番号
		If Trim(strFileLineData.strFileCellData(10)) <> "" Then
			tmpErrSts = XMLItemWrite(strFileLineData.strFileCellData(10), "事業所番号", xmnNode)
			ErrSts = ErrSts + tmpErrSts
		End If
		
		
		'届書総件数x資格取得届
		If Trim(strFileLineData.strFileCellData(11)) <> "" Then
			' The counts in cells 11 to 17 are passed through unchanged, and the total in cell 17
			' is not recomputed from the others.
			tmpErrSts = XMLItemWrite(strFileLineData.strFileCellData(11), "届書総件数x資格取得届", xmnNode)
			ErrSts = ErrSts + tmpErrSts
		End If
		
		'届書総件数x資格喪失届
		If Trim(strFileLineData.strFileCellData(12)) <> "" Then
			tmpErrSts = XMLItemWrite(strFileLineData.strFileCellData(12), "届書総件数x資格喪失届", xmnNode)
			ErrSts = ErrSts + tmpErrSts
		End If
		
		'届書総件数x住所変更届
		If Trim(strFileLineData.strFileCellData(13)) <> "" Then
			tmpErrSts = XMLItemWrite(strFileLineData.strFileCellData(13), "届書総件数x住所変更届", xmnNode)
			ErrSts = ErrSts + tmpErrSts
		End If
		
		'届書総件数x月額変更届
		If Trim(strFileLineData.strFileCellData(14)) <> "" Then
			tmpErrSts = XMLItemWrite(strFileLineData.strFileCellData(14), "届書総件数x月額変更届", xmnNode)
			ErrSts = ErrSts + tmpErrSts
		End If
		
		'届書総件数x算定基礎届
		If Trim(strFileLineData.strFileCellData(15)) <> "" Then
			tmpErrSts = XMLItemWrite(strFileLineData.strFileCellData(15), "届書総件数x算定基礎届", xmnNode)
			ErrSts = ErrSts + tmpErrSts
		End If
		
		'届書総件数x賞与支払届
		If Trim(strFileLineData.strFileCellData(16)) <> "" Then
			tmpErrSts = XMLItemWrite(strFileLineData.strFileCellData(16), "届書総件数x賞与支払届", xmnNode)
			ErrSts = ErrSts + tmpErrSts
		End If
		
		'届書総件数x届書合計
		If Trim(strFileLineData.strFileCellData(17)) <> "" Then
			tmpErrSts = XMLItemWrite(strFileLineData.strFileCellData(17), "届書総件数x届書合計", xmnNode)
			ErrSts = ErrSts + tmpErrSts
		End If
		
		'備考
		If Trim(strFileLineData.strFileCellData(18)) <> "" Then
			tmpErrSts = XMLItemWrite(strFileLineData.strFileCellData(18), "備考", xmnNode)
			ErrSts = ErrSts + tmpErrSts
		End If
		
		'事業所所在地x郵便番号x親番号
		If Trim(strFileLineData.strFileCellData(19)) <> "" Then
			tmpErrSts = XMLItemWrite(strFileLineData.strFileCellData(19), "事業所所在地x郵便番号x親番号", xmnNode)
			ErrSts = ErrSts + tmpErrSts
		End If
		
		'事業所所在地x郵便番号x子番号
		If Trim(strFileLineData.strFileCellData(20)) <> "" Then
			tmpErrSts = XMLItemWrite(strFileLineData.strFileCellData(20), "事業所所在地x郵便番号x子番号", xmnNode)
			ErrSts = ErrSts + tmpErrSts
		End If
		
		'事業所所在地x住所
		If Trim(strFileLineData.strFileCellData(21)) <> "" Then
			tmpErrSts = XMLItemWrite(strFileLineData.strFileCellData(21), "事業所所在地x住所", xmnNode)
			ErrSts = ErrSts + tmpErrSts
		End If
		
		'事業所名称
		If Trim(strFileLineData.strFileCellData(22)) <> "" Then
			tmpErrSts = XMLItemWrite(strFileLineData.strFileCellData(22), "事業所名称", xmnNode)
			ErrSts = ErrSts + tmpErrSts
		End If
		
		'事業主氏名
		If Trim(strFileLineData.strFileCellData(23)) <> "" Then
			tmpErrSts = XMLItemWrite(strFileLineData.strFileCellData(23), "事業主氏名", xmnNode)
			ErrSts = ErrSts + tmpErrSts
		End If
		
		'電話番号x市外局番
		If Trim(strFileLineData.strFileCellData(24)) <> "" Then
			tmpErrSts = XMLItemWrite(strFileLineData.strFileCellData(24), "電話番号x市外局番", xmnNode)
			ErrSts = ErrSts + tmpErrSts
		End If
		
		'電話番号x局番
		If Trim(strFileLineData.strFileCellData(25)) <> "" Then
			tmpErrSts = XMLItemWrite(strFileLineData.strFileCellData(25), "電話番号x局番", xmnNode)
			ErrSts = ErrSts + tmpErrSts
		End If
		
		'電話番号x番号
		If Trim(strFileLineData.strFileCellData(26)) <> "" Then
			tmpErrSts = XMLItemWrite(strFileLineData.strFileCellData(26), "電話番号x番号", xmnNode)
			ErrSts = ErrSts + tmpErrSts
		End If
		
		'提出年月日
		If Trim(strFileLineData.strFileCellData(27)) <> "" Then
			' Cells 27 to 29 fill the submission date parts, one child node each, under the same
			' blank-skip rule.
			tmpErrSts = XMLItemWrite(strFileLineData.strFileCellData(27), "提出年月日/年", xmnNode)
			ErrSts = ErrSts + tmpErrSts
		End If
		If Trim(strFileLineData.strFileCellData(28)) <> "" Then
			tmpErrSts = XMLItemWrite(strFileLineData.strFileCellData(28), "提出年月日/月", xmnNode)
			ErrSts = ErrSts + tmpErrSts
		End If
		If Trim(strFileLineData.strFileCellData(29)) <> "" Then
			tmpErrSts = XMLItemWrite(strFileLineData.strFileCellData(29), "提出年月日/日", xmnNode)
			ErrSts = ErrSts + tmpErrSts
		End If
		
		'社会保険労務士の提出代行者名
		If Trim(strFileLineData.strFileCellData(30)) <> "" Then
			tmpErrSts = XMLItemWrite(strFileLineData.strFileCellData(30), "社会保険労務士の提出代行者名", xmnNode)
			ErrSts = ErrSts + tmpErrSts
		End If
		
		'通知書希望形式
		If Trim(strFileLineData.strFileCellData(31)) <> "" Then
			tmpErrSts = XMLItemWrite(strFileLineData.strFileCellData(31), "通知書希望形式", xmnNode)
			ErrSts = ErrSts + tmpErrSts
		End If
		
		'添付書類x郵送
		If Trim(strFileLineData.strFileCellData(32)) <> "" Then
			tmpErrSts = XMLItemWrite(strFileLineData.strFileCellData(32), "添付書類x郵送", xmnNode)
			ErrSts = ErrSts + tmpErrSts
		End If
		
		'添付書類x電子
		If Trim(strFileLineData.strFileCellData(33)) <> "" Then
			tmpErrSts = XMLItemWrite(strFileLineData.strFileCellData(33), "添付書類x電子", xmnNode)
			ErrSts = ErrSts + tmpErrSts
		End If
		
		'添付書類xなし
		If Trim(strFileLineData.strFileCellData(34)) <> "" Then
			' This is the last field. Input cells outside the range 3 to 34 are not read by this
			' function.
			tmpErrSts = XMLItemWrite(strFileLineData.strFileCellData(34), "添付書類xなし", xmnNode)
			ErrSts = ErrSts + tmpErrSts
		End If
		
		'エラー
		If ErrSts <> 0 Then
			' One or more failed writes give a nonzero sum, which logs -40 and jumps past saving.
			' For example, statuses 0, 0 and -1 total -1 and stop here.
			Call ErrLogMake(-40, intSinseiNum, "")
			GoTo SetXML20416_Exit
		End If
		
		'XMLファイル更新
		tmpErrSts = XMLSave(strFullOutFName, xmlDoc)
		' The save above replaces the working copy with the filled document; a failure logs -46
		' and skips the move.
		If tmpErrSts <> 0 Then
			Call ErrLogMake(-46, intSinseiNum, "")
			GoTo SetXML20416_Exit
		End If
		
		'フルパス名から、XML化後のファイル名を取り出し、それを申請spec名として保持し直す
		strOutFName = GetFileName(strFullOutFName)
		
		'XML出力ファイルをセット毎ローカルフォルダにに移動させる
		tmpErrSts = AppointSetFolder(strFullOutFName, CShort(intSinSetNum + 1), strOutFName)
		' The set folder number is intSinSetNum + 1, so the first set (0) is folder 1. CShort
		' would overflow for an input of 32767. A failed move logs -41.
		If tmpErrSts <> 0 Then
			Call ErrLogMake(-41, intSinseiNum, "")
			GoTo SetXML20416_Exit
		End If
		
		'申請書類配置場所ファイル名を保持しておく
		strSinseiUnit.strSinseiFileName = strOutFName
		
		'作成完了ログ出力
		GSLogOut(CStr(intSinSetNum + 1) & " セット目 申請書ファイル作成 完了!")
		
		' The file name is recorded in strSinseiUnit just above, only after a successful move, and
		' success is reported only after it.
		SetXML20416 = 0
		
' Both success and post-load failures arrive here, so the document and node references are always
' dropped on those paths.
SetXML20416_Exit: 
		
		xmnNode = Nothing
		
		'XMLドキュメントの解放
		xmlDoc = Nothing
		
	End Function
End Module
