' Fills one XML application form from a row of cell data and files it into a numbered set folder.
' A template XML is copied to a working file and loaded through MSXML 6.0. Each non-blank cell of
' the row is then written into a named item under the node located by XMLLoad. The function
' returns 0, and records the new file name in the caller's unit, only when every item write, the
' save and the folder placement succeed. Any failure logs an error code and returns -1. The steps
' must run in this order because XMLSave writes the edited DOM back to the working copy that
' AppointSetFolder then places.
Option Strict Off
Option Explicit On

Imports VB = Microsoft.VisualBasic
Imports Microsoft.VisualBasic.Compatibility

Module basSetXML20370_1
	'*********************************************************************************
	'関　数　名：SetXML20370_1()
	'
	'機能　　　：XML書き込みする( 様式１－３（離職）1 )
	'
	'備考　　　：
	'
	'戻り値　　：0:成功 0<>失敗
	'
	'機能管理　：
	'
	'作　成　：
	'
	'履　歴　　：
	'            ：
	'*********************************************************************************
	
	Public Function SetXML20370_1(ByRef strFileLineData As T_FileData, ByVal intSinSetNum As Short, ByRef strSinseiUnit As ikkatuSinFileUnit) As Short
		
		' Holds the latest helper return code and is reused by every call, so each check has to
		' come directly after its own call.
		Dim shtRtn As Short
		' Running total of XMLItemWrite return codes; only a total of 0 lets the form be saved.
		Dim shtErrCnt As Short
		
		' The DOM is filled from the working copy by XMLLoad and edited only in memory, so nothing
		' reaches the disk until XMLSave runs.
		Dim objMSXml As New MSXML2.DOMDocument60

		' Set by XMLLoad to the form's root node; every item write uses it as the base for its
		' slash-separated item path, such as "被保険者番号/被保険者番号4桁".
		Dim objctlsystemnode As MSXML2.IXMLDOMNode
		' Function result: stays -1 until the last step of the success path.
		Dim flgCreate As Short
		
		Dim SinFilePath As String
		' Taken from the working file path after the save; it is passed to AppointSetFolder and
		' stored in the caller's unit.
		Dim strNewFileName As String
		Dim strOutFilePath As String
		
		'変数初期化
		objctlsystemnode = Nothing
		' Starting at -1 lets every GoTo Exit_Renamed return failure without setting the flag
		' again.
		flgCreate = -1
		
		'雛型ファイル選択
		SinFilePath = My.Application.Info.DirectoryPath & "\XML\495000020370029901.xml"
		
		'ファイルコピー
		FileCopy(SinFilePath, My.Application.Info.DirectoryPath & "\XML\495000020370029901_01.xml")
		' This must stay identical to the FileCopy destination above, because the load, the save
		' and the folder placement all use this path while the template itself is never edited.
		strOutFilePath = My.Application.Info.DirectoryPath & "\XML\495000020370029901_01.xml"
		
		'XMLファイル読込
		shtRtn = XMLLoad(strOutFilePath, "DataRoot/A-250046-003_1", objMSXml, objctlsystemnode)
		' A nonzero result means the root node is not available, so the function logs -42 and
		' leaves before any item is written or any file is saved.
		If shtRtn <> 0 Then
			Call ErrLogMake(-42, intSinseiNum, "")
			GoTo Exit_Renamed
		End If
		
		' Reset right before the writes so the total counts only item-write results.
		shtErrCnt = 0
		
		' Each block writes cell N only when its trimmed text is non-empty; blank or
		' whitespace-only cells are skipped and leave the template's content for that item. Cells
		' are matched to items by index: for example, cell 3 goes to 資格喪失届 and cell 71 to
		' 取得時期被保険者種類.
		With strFileLineData
			
			'資格喪失届
			If VB.Trim(.strFileCellData(3)) <> "" Then
				' The result is added to the total rather than checked at once, so every remaining
				' item is still attempted after a failed write and the whole form is judged
				' afterwards.
				shtRtn = XMLItemWrite(.strFileCellData(3), "資格喪失届", objctlsystemnode)
				'書込み失敗した、エラーカウントを＋１する
				shtErrCnt = shtErrCnt + shtRtn
			End If
			
			'氏名変更届
			If VB.Trim(.strFileCellData(4)) <> "" Then
				shtRtn = XMLItemWrite(.strFileCellData(4), "氏名変更届", objctlsystemnode)
				'書込み失敗した、エラーカウントを＋１する
				shtErrCnt = shtErrCnt + shtRtn
			End If
			
			'被保険者番号/被保険者番号4桁
			If VB.Trim(.strFileCellData(5)) <> "" Then
				' The insured person's number comes from three cells (5, 6, 7), each written to
				' its own sub-item; the cells are not joined or checked here.
				shtRtn = XMLItemWrite(.strFileCellData(5), "被保険者番号/被保険者番号4桁", objctlsystemnode)
				'書込み失敗した、エラーカウントを＋１する
				shtErrCnt = shtErrCnt + shtRtn
			End If
			
			'被保険者番号/被保険者番号6桁
			If VB.Trim(.strFileCellData(6)) <> "" Then
				shtRtn = XMLItemWrite(.strFileCellData(6), "被保険者番号/被保険者番号6桁", objctlsystemnode)
				'書込み失敗した、エラーカウントを＋１する
				shtErrCnt = shtErrCnt + shtRtn
			End If
			
			'被保険者番号/被保険者番号CD
			If VB.Trim(.strFileCellData(7)) <> "" Then
				shtRtn = XMLItemWrite(.strFileCellData(7), "被保険者番号/被保険者番号CD", objctlsystemnode)
				'書込み失敗した、エラーカウントを＋１する
				shtErrCnt = shtErrCnt + shtRtn
			End If
			
			'事業所番号/事業所番号4桁
			If VB.Trim(.strFileCellData(8)) <> "" Then
				' The office number follows the same three-part split, using cells 8 to 10.
				shtRtn = XMLItemWrite(.strFileCellData(8), "事業所番号/事業所番号4桁", objctlsystemnode)
				'書込み失敗した、エラーカウントを＋１する
				shtErrCnt = shtErrCnt + shtRtn
			End If
			
			'事業所番号/事業所番号6桁
			If VB.Trim(.strFileCellData(9)) <> "" Then
				shtRtn = XMLItemWrite(.strFileCellData(9), "事業所番号/事業所番号6桁", objctlsystemnode)
				'書込み失敗した、エラーカウントを＋１する
				shtErrCnt = shtErrCnt + shtRtn
			End If
			
			'事業所番号/事業所番号CD
			If VB.Trim(.strFileCellData(10)) <> "" Then
				shtRtn = XMLItemWrite(.strFileCellData(10), "事業所番号/事業所番号CD", objctlsystemnode)
				'書込み失敗した、エラーカウントを＋１する
				shtErrCnt = shtErrCnt + shtRtn
			End If
			
			'資格取得年月日/年号
			If VB.Trim(.strFileCellData(11)) <> "" Then
				' Dates are stored as separate era/year/month/day items (cells 11 to 14 here), and
				' each part is written exactly as given in its cell.
				shtRtn = XMLItemWrite(.strFileCellData(11), "資格取得年月日/年号", objctlsystemnode)
				'書込み失敗した、エラーカウントを＋１する
				shtErrCnt = shtErrCnt + shtRtn
			End If
			
			'資格取得年月日/年
			If VB.Trim(.strFileCellData(12)) <> "" Then
				shtRtn = XMLItemWrite(.strFileCellData(12), "資格取得年月日/年", objctlsystemnode)
				'書込み失敗した、エラーカウントを＋１する
				shtErrCnt = shtErrCnt + shtRtn
			End If
			
			'資格取得年月日/月
			If VB.Trim(.strFileCellData(13)) <> "" Then
				shtRtn = XMLItemWrite(.strFileCellData(13), "資格取得年月日/月", objctlsystemnode)
				'書込み失敗した、エラーカウントを＋１する
				shtErrCnt = shtErrCnt + shtRtn
			End If
			
			'資格取得年月日/日
			If VB.Trim(.strFileCellData(14)) <> "" Then
				shtRtn = XMLItemWrite(.strFileCellData(14), "資格取得年月日/日", objctlsystemnode)
				'書込み失敗した、エラーカウントを＋１する
				shtErrCnt = shtErrCnt + shtRtn
			End If
			
			'離職等年月日/年号
			If VB.Trim(.strFileCellData(15)) <> "" Then
				shtRtn = XMLItemWrite(.strFileCellData(15), "離職等年月日/年号", objctlsystemnode)
				'書込み失敗した、エラーカウントを＋１する
				shtErrCnt = shtErrCnt + shtRtn
			End If
			
			'離職等年月日/年
			If VB.Trim(.strFileCellData(16)) <> "" Then
				shtRtn = XMLItemWrite(.strFileCellData(16), "離職等年月日/年", objctlsystemnode)
				'書込み失敗した、エラーカウントを＋１する
				shtErrCnt = shtErrCnt + shtRtn
			End If
			
			'離職等年月日/月
			If VB.Trim(.strFileCellData(17)) <> "" Then
				shtRtn = XMLItemWrite(.strFileCellData(17), "離職等年月日/月", objctlsystemnode)
				'書込み失敗した、エラーカウントを＋１する
				shtErrCnt = shtErrCnt + shtRtn
			End If
			
			'離職等年月日/日
			If VB.Trim(.strFileCellData(18)) <> "" Then
				shtRtn = XMLItemWrite(.strFileCellData(18), "離職等年月日/日", objctlsystemnode)
				'書込み失敗した、エラーカウントを＋１する
				shtErrCnt = shtErrCnt + shtRtn
			End If
			
			'喪失原因
			If VB.Trim(.strFileCellData(19)) <> "" Then
				shtRtn = XMLItemWrite(.strFileCellData(19), "喪失原因", objctlsystemnode)
				'書込み失敗した、エラーカウントを＋１する
				shtErrCnt = shtErrCnt + shtRtn
			End If
			
			'離職票交付希望
			If VB.Trim(.strFileCellData(20)) <> "" Then
				shtRtn = XMLItemWrite(.strFileCellData(20), "離職票交付希望", objctlsystemnode)
				'書込み失敗した、エラーカウントを＋１する
				shtErrCnt = shtErrCnt + shtRtn
			End If
			
			'変更後漢字氏名
			If VB.Trim(.strFileCellData(21)) <> "" Then
				shtRtn = XMLItemWrite(.strFileCellData(21), "変更後漢字氏名", objctlsystemnode)
				'書込み失敗した、エラーカウントを＋１する
				shtErrCnt = shtErrCnt + shtRtn
			End If
			
			'変更後カナ氏名
			If VB.Trim(.strFileCellData(22)) <> "" Then
				shtRtn = XMLItemWrite(.strFileCellData(22), "変更後カナ氏名", objctlsystemnode)
				'書込み失敗した、エラーカウントを＋１する
				shtErrCnt = shtErrCnt + shtRtn
			End If
			
			'補充採用予定の有無
			If VB.Trim(.strFileCellData(23)) <> "" Then
				shtRtn = XMLItemWrite(.strFileCellData(23), "補充採用予定の有無", objctlsystemnode)
				'書込み失敗した、エラーカウントを＋１する
				shtErrCnt = shtErrCnt + shtRtn
			End If
			
			'性別
			If VB.Trim(.strFileCellData(25)) <> "" Then
				' Cell 24 is not written here; it is written further down, under 被保険者氏名, after
				' cell 48.
				shtRtn = XMLItemWrite(.strFileCellData(25), "性別", objctlsystemnode)
				'書込み失敗した、エラーカウントを＋１する
				shtErrCnt = shtErrCnt + shtRtn
			End If
			
			'住所又は居所
			If VB.Trim(.strFileCellData(26)) <> "" Then
				shtRtn = XMLItemWrite(.strFileCellData(26), "住所又は居所", objctlsystemnode)
				'書込み失敗した、エラーカウントを＋１する
				shtErrCnt = shtErrCnt + shtRtn
			End If

			'被保険者でなくなったことの原因
			If VB.Trim(.strFileCellData(31)) <> "" Then
				' The index jumps from 26 to 31, so cells 27 to 30 are not read by this function.
				shtRtn = XMLItemWrite(.strFileCellData(31), "被保険者でなくなったことの原因", objctlsystemnode)
				'書込み失敗した、エラーカウントを＋１する
				shtErrCnt = shtErrCnt + shtRtn
			End If

			'所定労働時間/時間
			If VB.Trim(.strFileCellData(32)) <> "" Then
				shtRtn = XMLItemWrite(.strFileCellData(32), "所定労働時間/時間", objctlsystemnode)
				'書込み失敗した、エラーカウントを＋１する
				shtErrCnt = shtErrCnt + shtRtn
			End If

			'所定労働時間/分
			If VB.Trim(.strFileCellData(33)) <> "" Then
				shtRtn = XMLItemWrite(.strFileCellData(33), "所定労働時間/分", objctlsystemnode)
				'書込み失敗した、エラーカウントを＋１する
				shtErrCnt = shtErrCnt + shtRtn
			End If

			'第7条第1項
			If VB.Trim(.strFileCellData(34)) <> "" Then
				shtRtn = XMLItemWrite(.strFileCellData(34), "第7条第1項", objctlsystemnode)
				'書込み失敗した、エラーカウントを＋１する
				shtErrCnt = shtErrCnt + shtRtn
			End If
			
			'第14条第1項
			If VB.Trim(.strFileCellData(35)) <> "" Then
				shtRtn = XMLItemWrite(.strFileCellData(35), "第14条第1項", objctlsystemnode)
				'書込み失敗した、エラーカウントを＋１する
				shtErrCnt = shtErrCnt + shtRtn
			End If

			'事業主/住所
			If VB.Trim(.strFileCellData(36)) <> "" Then
				shtRtn = XMLItemWrite(.strFileCellData(36), "事業主/住所", objctlsystemnode)
				'書込み失敗した、エラーカウントを＋１する
				shtErrCnt = shtErrCnt + shtRtn
			End If

			'事業主/あて先
			If VB.Trim(.strFileCellData(38)) <> "" Then
				' The index jumps from 36 to 38, so cell 37 is not read by this function.
				shtRtn = XMLItemWrite(.strFileCellData(38), "事業主/あて先", objctlsystemnode)
				'書込み失敗した、エラーカウントを＋１する
				shtErrCnt = shtErrCnt + shtRtn
			End If

			'社会保険労務士記載欄/作成年月日/年号
			If VB.Trim(.strFileCellData(39)) <> "" Then
				' The creation date in the labour and social security attorney section uses the
				' same era/year/month/day split, taken from cells 39 to 42.
				shtRtn = XMLItemWrite(.strFileCellData(39), "社会保険労務士記載欄/作成年月日/年号", objctlsystemnode)
				'書込み失敗した、エラーカウントを＋１する
				shtErrCnt = shtErrCnt + shtRtn
			End If

			'社会保険労務士記載欄/作成年月日/年
			If VB.Trim(.strFileCellData(40)) <> "" Then
				shtRtn = XMLItemWrite(.strFileCellData(40), "社会保険労務士記載欄/作成年月日/年", objctlsystemnode)
				'書込み失敗した、エラーカウントを＋１する
				shtErrCnt = shtErrCnt + shtRtn
			End If

			'社会保険労務士記載欄/作成年月日/月
			If VB.Trim(.strFileCellData(41)) <> "" Then
				shtRtn = XMLItemWrite(.strFileCellData(41), "社会保険労務士記載欄/作成年月日/月", objctlsystemnode)
				'書込み失敗した、エラーカウントを＋１する
				shtErrCnt = shtErrCnt + shtRtn
			End If

			'社会保険労務士記載欄/作成年月日/日
			If VB.Trim(.strFileCellData(42)) <> "" Then
				shtRtn = XMLItemWrite(.strFileCellData(42), "社会保険労務士記載欄/作成年月日/日", objctlsystemnode)
				'書込み失敗した、エラーカウントを＋１する
				shtErrCnt = shtErrCnt + shtRtn
			End If
			'社会保険労務士記載欄/提出代行者事務代理者の表示
			If VB.Trim(.strFileCellData(43)) <> "" Then
				shtRtn = XMLItemWrite(.strFileCellData(43), "社会保険労務士記載欄/提出代行者事務代理者の表示", objctlsystemnode)
				'書込み失敗した、エラーカウントを＋１する
				shtErrCnt = shtErrCnt + shtRtn
			End If

			'社会保険労務士記載欄/氏名 
			If VB.Trim(.strFileCellData(44)) <> "" Then
				shtRtn = XMLItemWrite(.strFileCellData(44), "社会保険労務士記載欄/氏名", objctlsystemnode)
				'書込み失敗した、エラーカウントを＋１する
				shtErrCnt = shtErrCnt + shtRtn
			End If

			'社会保険労務士記載欄/電話番号/市外局番
			If VB.Trim(.strFileCellData(45)) <> "" Then
				' Phone numbers are split into three parts (area code, local exchange, subscriber
				' number), taken from cells 45 to 47 and written separately.
				shtRtn = XMLItemWrite(.strFileCellData(45), "社会保険労務士記載欄/電話番号/市外局番", objctlsystemnode)
				'書込み失敗した、エラーカウントを＋１する
				shtErrCnt = shtErrCnt + shtRtn
			End If

			'社会保険労務士記載欄/電話番号/市内局番
			If VB.Trim(.strFileCellData(46)) <> "" Then
				shtRtn = XMLItemWrite(.strFileCellData(46), "社会保険労務士記載欄/電話番号/市内局番", objctlsystemnode)
				'書込み失敗した、エラーカウントを＋１する
				shtErrCnt = shtErrCnt + shtRtn
			End If

			'社会保険労務士記載欄/電話番号/加入者番号
			If VB.Trim(.strFileCellData(47)) <> "" Then
				shtRtn = XMLItemWrite(.strFileCellData(47), "社会保険労務士記載欄/電話番号/加入者番号", objctlsystemnode)
				'書込み失敗した、エラーカウントを＋１する
				shtErrCnt = shtErrCnt + shtRtn
			End If

			'社会保険労務士記載欄/付記欄
			If VB.Trim(.strFileCellData(48)) <> "" Then
				shtRtn = XMLItemWrite(.strFileCellData(48), "社会保険労務士記載欄/付記欄", objctlsystemnode)
				'書込み失敗した、エラーカウントを＋１する
				shtErrCnt = shtErrCnt + shtRtn
			End If

			'被保険者氏名
			If VB.Trim(.strFileCellData(24)) <> "" Then
				' This item breaks the index order: cell 24 is written after cell 48, because the
				' writes follow the order of this list and not the cell numbering.
				shtRtn = XMLItemWrite(.strFileCellData(24), "被保険者氏名", objctlsystemnode)
				'書込み失敗した、エラーカウントを＋１する
				shtErrCnt = shtErrCnt + shtRtn
			End If

			'生年月日/年号
			If VB.Trim(.strFileCellData(51)) <> "" Then
				' The index resumes at 51, so cells 49 and 50 are not read by this function.
				shtRtn = XMLItemWrite(.strFileCellData(51), "生年月日/年号", objctlsystemnode)
				'書込み失敗した、エラーカウントを＋１する
				shtErrCnt = shtErrCnt + shtRtn
			End If

			'生年月日/年
			If VB.Trim(.strFileCellData(52)) <> "" Then
				shtRtn = XMLItemWrite(.strFileCellData(52), "生年月日/年", objctlsystemnode)
				'書込み失敗した、エラーカウントを＋１する
				shtErrCnt = shtErrCnt + shtRtn
			End If

			'生年月日/月
			If VB.Trim(.strFileCellData(53)) <> "" Then
				shtRtn = XMLItemWrite(.strFileCellData(53), "生年月日/月", objctlsystemnode)
				'書込み失敗した、エラーカウントを＋１する
				shtErrCnt = shtErrCnt + shtRtn
			End If

			'生年月日/日
			If VB.Trim(.strFileCellData(54)) <> "" Then
				shtRtn = XMLItemWrite(.strFileCellData(54), "生年月日/日", objctlsystemnode)
				'書込み失敗した、エラーカウントを＋１する
				shtErrCnt = shtErrCnt + shtRtn
			End If

			'事業所名略称
			If VB.Trim(.strFileCellData(55)) <> "" Then
				shtRtn = XMLItemWrite(.strFileCellData(55), "事業所名略称", objctlsystemnode)
				'書込み失敗した、エラーカウントを＋１する
				shtErrCnt = shtErrCnt + shtRtn
			End If

			'事業主/氏名
			If VB.Trim(.strFileCellData(56)) <> "" Then
				shtRtn = XMLItemWrite(.strFileCellData(56), "事業主/氏名", objctlsystemnode)
				'書込み失敗した、エラーカウントを＋１する
				shtErrCnt = shtErrCnt + shtRtn
			End If

			'事業主/電話番号/市外局番
			If VB.Trim(.strFileCellData(57)) <> "" Then
				shtRtn = XMLItemWrite(.strFileCellData(57), "事業主/電話番号/市外局番", objctlsystemnode)
				'書込み失敗した、エラーカウントを＋１する
				shtErrCnt = shtErrCnt + shtRtn
			End If

			'事業主/電話番号/市内局番
			If VB.Trim(.strFileCellData(58)) <> "" Then
				shtRtn = XMLItemWrite(.strFileCellData(58), "事業主/電話番号/市内局番", objctlsystemnode)
				'書込み失敗した、エラーカウントを＋１する
				shtErrCnt = shtErrCnt + shtRtn
			End If

			'事業主/電話番号/加入者番号
			If VB.Trim(.strFileCellData(59)) <> "" Then
				shtRtn = XMLItemWrite(.strFileCellData(59), "事業主/電話番号/加入者番号", objctlsystemnode)
				'書込み失敗した、エラーカウントを＋１する
				shtErrCnt = shtErrCnt + shtRtn
			End If

			'届出年月日/年号
			If VB.Trim(.strFileCellData(60)) <> "" Then
				shtRtn = XMLItemWrite(.strFileCellData(60), "届出年月日/年号", objctlsystemnode)
				'書込み失敗した、エラーカウントを＋１する
				shtErrCnt = shtErrCnt + shtRtn
			End If

			'届出年月日/年
			If VB.Trim(.strFileCellData(61)) <> "" Then
				shtRtn = XMLItemWrite(.strFileCellData(61), "届出年月日/年", objctlsystemnode)
				'書込み失敗した、エラーカウントを＋１する
				shtErrCnt = shtErrCnt + shtRtn
			End If

			'届出年月日/月
			If VB.Trim(.strFileCellData(62)) <> "" Then
				shtRtn = XMLItemWrite(.strFileCellData(62), "届出年月日/月", objctlsystemnode)
				'書込み失敗した、エラーカウントを＋１する
				shtErrCnt = shtErrCnt + shtRtn
			End If

			'届出年月日/日
			If VB.Trim(.strFileCellData(63)) <> "" Then
				shtRtn = XMLItemWrite(.strFileCellData(63), "届出年月日/日", objctlsystemnode)
				'書込み失敗した、エラーカウントを＋１する
				shtErrCnt = shtErrCnt + shtRtn
			End If

			'備考欄/国籍
			If VB.Trim(.strFileCellData(64)) <> "" Then
				' Nationality, status of residence and period of stay come from cells 64 to 68,
				' and are written only when present.
				shtRtn = XMLItemWrite(.strFileCellData(64), "備考欄/国籍", objctlsystemnode)
				'書込み失敗した、エラーカウントを＋１する
				shtErrCnt = shtErrCnt + shtRtn
			End If

			'備考欄/在留資格
			If VB.Trim(.strFileCellData(65)) <> "" Then
				shtRtn = XMLItemWrite(.strFileCellData(65), "備考欄/在留資格", objctlsystemnode)
				'書込み失敗した、エラーカウントを＋１する
				shtErrCnt = shtErrCnt + shtRtn
			End If

			'備考欄/在留期間/年
			If VB.Trim(.strFileCellData(66)) <> "" Then
				shtRtn = XMLItemWrite(.strFileCellData(66), "備考欄/在留期間/年", objctlsystemnode)
				'書込み失敗した、エラーカウントを＋１する
				shtErrCnt = shtErrCnt + shtRtn
			End If

			'備考欄/在留期間/月
			If VB.Trim(.strFileCellData(67)) <> "" Then
				shtRtn = XMLItemWrite(.strFileCellData(67), "備考欄/在留期間/月", objctlsystemnode)
				'書込み失敗した、エラーカウントを＋１する
				shtErrCnt = shtErrCnt + shtRtn
			End If

			'備考欄/在留期間/日
			If VB.Trim(.strFileCellData(68)) <> "" Then
				shtRtn = XMLItemWrite(.strFileCellData(68), "備考欄/在留期間/日", objctlsystemnode)
				'書込み失敗した、エラーカウントを＋１する
				shtErrCnt = shtErrCnt + shtRtn
			End If

			'備考欄/備考欄_2以外の事業所で就労していた
			If VB.Trim(.strFileCellData(69)) <> "" Then
				shtRtn = XMLItemWrite(.strFileCellData(69), "備考欄/備考欄_2以外の事業所で就労していた", objctlsystemnode)
				'書込み失敗した、エラーカウントを＋１する
				shtErrCnt = shtErrCnt + shtRtn
			End If

			'管轄区分
			If VB.Trim(.strFileCellData(70)) <> "" Then
				shtRtn = XMLItemWrite(.strFileCellData(70), "管轄区分", objctlsystemnode)
				'書込み失敗した、エラーカウントを＋１する
				shtErrCnt = shtErrCnt + shtRtn
			End If
			'取得時期被保険者種類
			If VB.Trim(.strFileCellData(71)) <> "" Then
				' This is the last cell read; any cell after 71 in the row is ignored.
				shtRtn = XMLItemWrite(.strFileCellData(71), "取得時期被保険者種類", objctlsystemnode)
				'書込み失敗した、エラーカウントを＋１する
				shtErrCnt = shtErrCnt + shtRtn
			End If

		End With
		
		' Any nonzero total stops the process with code -40 before the save, so the working copy
		' on disk keeps the template content.
		If shtErrCnt <> 0 Then
			Call ErrLogMake(-40, intSinseiNum, "")
			
			'変数初期化
			objctlsystemnode = Nothing
			' The references are released on each early exit as well as on success.
			objMSXml = Nothing
			
			GoTo Exit_Renamed
		End If
		
		'XML保存
		shtRtn = XMLSave(strOutFilePath, objMSXml)
		
		' A save failure logs -46 and skips the folder placement, so no file name is recorded in
		' the caller's unit.
		If shtRtn <> 0 Then
			Call ErrLogMake(-46, intSinseiNum, "")
			
			'変数初期化
			objctlsystemnode = Nothing
			objMSXml = Nothing
			
			GoTo Exit_Renamed
		End If
		
		'申請書ファイル名取得
		strNewFileName = GetFileName(strOutFilePath)
		'「セットフォルダ.」設定
		shtRtn = AppointSetFolder(strOutFilePath, CShort(intSinSetNum + 1), strNewFileName)
		' The set number passed above is one-based, converted back to Short: intSinSetNum 0 means
		' set folder 1, and a value of 32767 makes CShort throw an overflow instead of returning a
		' code. A nonzero result logs -41.
		If shtRtn <> 0 Then
			Call ErrLogMake(-41, intSinseiNum, "")
			
			'変数初期化
			objctlsystemnode = Nothing
			objMSXml = Nothing
			
			GoTo Exit_Renamed
		End If
		
		'ファイル名をセット
		strSinseiUnit.strSinseiFileName = strNewFileName
		
		' The log uses the same one-based number; for example, intSinSetNum 2 gives "3 セット目". It
		' is reached only after the file name has been stored.
		Call GSLogOut(intSinSetNum + 1 & " セット目 申請書ファイル作成 完了!")
		
		'変数初期化
		objctlsystemnode = Nothing
		' The DOM and the node are released on the success path too, before the result is set.
		objMSXml = Nothing
		
		' This is the only place the result becomes 0, and it is reached only when load, writes,
		' save and folder placement have all succeeded.
		flgCreate = 0
		
' Common exit for every path. Early exits arrive here with flgCreate still -1.
Exit_Renamed: 
		
		' The only possible return values are 0 and -1; the specific cause of a failure is found
		' only in the logged code.
		SetXML20370_1 = flgCreate
		Exit Function
	End Function
End Module
