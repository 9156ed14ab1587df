' Builds one application-form XML file from a single row of read-in cell data. It copies a fixed
' XML template to a "_01" working file, loads that copy, and writes about seventy trimmed cell
' values into fixed element paths under the loaded root. Two cells are decrypted and joined to
' fill the personal-number element. If every write succeeds, the document is saved and moved into
' the folder for this set, and the final file name is stored in the caller's unit record. Each
' failure point writes its own code to the error log and stops the remaining steps.
Option Strict Off
Option Explicit On

Imports MSXML2

Module basSetXML20839_1
	'**********************************************************************************
	'   処理概要　申請書のＸＭＬファイル作成処理
	'
	'   　　　引数　Byref　strFileLineData  As T_FileData          :ファイル読み込みデータ格納域
	'   　　　　　　Byval　intSinSetNum     As Short               :セット番号
	'              Byref　strSinseiUnit    As ikkatuSinFileUnit   :申請ファイル情報
	'   　　　戻り値　0:正常終了,0以外:異常終了
	'
	'**********************************************************************************

	'■ このブロック内でしか使用しない定数
	Private Const FileID As String = "495000020839030650" ' 届書識別子

	''' <summary>
	''' Returns 0 only when load, all item writes, save and move each report 0; any other path
	''' returns -1. The specific failure reason goes only to the error log, never to the return
	''' value. strSinseiUnit is changed only on full success.
	''' </summary>
	Public Function SetXML20839_1(ByRef strFileLineData As basIkkatuRun.T_FileData, ByVal intSinSetNum As Short, ByRef strSinseiUnit As basIkkatuRun.ikkatuSinFileUnit) As Short

		' Adds up every SetXMLItemWrite return value, so the single check after all writes can
		' tell whether any write reported non-zero.
		Dim intRet As Short ' 項目書込み結果

		'ファイル名用
		Dim strSaveFileName As String

		' 作業域
		Dim strWorkXMLFileName As String
		Dim strWorkSpace As String
		Dim strWorkMyNo As String

		'-------------
		' ＸＭＬ作成
		'------------
		' 初期設定
		Dim objDOMDocument As DOMDocument60 = New DOMDocument60Class ' DOMドキュメントオブジェクト
		Dim objDOMElement As IXMLDOMNode ' DOM要素オブジェクト
		Dim intXMLIO As Short ' XMLファイル読み書き結果
		' Declared Short despite the "lng" prefix; it starts at -1 and becomes 0 only in the
		' innermost success branch.
		Dim lngRet As Short ' 関数戻り値
		objDOMElement = Nothing
		lngRet = -1 '  戻り値初期化
		intRet = 0 '  書込み結果初期化

		' Path of the blank template, named by the form identifier, in the XML folder beside the
		' executable.
		strWorkXMLFileName = My.Application.Info.DirectoryPath & "\" & "XML" & "\" & FileID & ".xml"

		'定型文をコピーする
		FileCopy(strWorkXMLFileName, My.Application.Info.DirectoryPath & "\" & "XML" & "\" & FileID & "_01" & ".xml")
		' From here the path points at the copy, so the template itself is never edited and can be
		' reused by the next call.
		strWorkXMLFileName = My.Application.Info.DirectoryPath & "\" & "XML" & "\" & FileID & "_01" & ".xml"

		' XMLファイルの読込
		intXMLIO = basXMLAccess.XMLLoad(strWorkXMLFileName, "DataRoot", objDOMDocument, objDOMElement)
		' A load failure logs -42 and skips every remaining step, leaving the return value at -1.
		If intXMLIO <> 0 Then
			Call basErrLogMake.ErrLogMake(-42, basIkkatuRun.intSinseiNum, "") ' エラーログ出力（XMLファイル読込失敗）
		Else
			'要素を設定する
			strWorkSpace = "A-250046-003_1/"

			' Each call maps one fixed column index of the row to one element. Values are trimmed
			' before writing, so padded cells land as their bare text.
			intRet = intRet + basSetXMLCom.SetXMLItemWrite(Trim(strFileLineData.strFileCellData(5)), strWorkSpace & "被保険者番号/被保険者番号4桁", objDOMElement)
			intRet = intRet + basSetXMLCom.SetXMLItemWrite(Trim(strFileLineData.strFileCellData(6)), strWorkSpace & "被保険者番号/被保険者番号6桁", objDOMElement)
			intRet = intRet + basSetXMLCom.SetXMLItemWrite(Trim(strFileLineData.strFileCellData(7)), strWorkSpace & "被保険者番号/被保険者番号CD", objDOMElement)
			intRet = intRet + basSetXMLCom.SetXMLItemWrite(Trim(strFileLineData.strFileCellData(8)), strWorkSpace & "事業所番号/事業所番号4桁", objDOMElement)
			intRet = intRet + basSetXMLCom.SetXMLItemWrite(Trim(strFileLineData.strFileCellData(9)), strWorkSpace & "事業所番号/事業所番号6桁", objDOMElement)
			intRet = intRet + basSetXMLCom.SetXMLItemWrite(Trim(strFileLineData.strFileCellData(10)), strWorkSpace & "事業所番号/事業所番号CD", objDOMElement)
			intRet = intRet + basSetXMLCom.SetXMLItemWrite(Trim(strFileLineData.strFileCellData(11)), strWorkSpace & "資格取得年月日/年号", objDOMElement)
			intRet = intRet + basSetXMLCom.SetXMLItemWrite(Trim(strFileLineData.strFileCellData(12)), strWorkSpace & "資格取得年月日/年", objDOMElement)
			intRet = intRet + basSetXMLCom.SetXMLItemWrite(Trim(strFileLineData.strFileCellData(13)), strWorkSpace & "資格取得年月日/月", objDOMElement)
			intRet = intRet + basSetXMLCom.SetXMLItemWrite(Trim(strFileLineData.strFileCellData(14)), strWorkSpace & "資格取得年月日/日", objDOMElement)
			intRet = intRet + basSetXMLCom.SetXMLItemWrite(Trim(strFileLineData.strFileCellData(15)), strWorkSpace & "離職年月日/年号", objDOMElement)
			intRet = intRet + basSetXMLCom.SetXMLItemWrite(Trim(strFileLineData.strFileCellData(16)), strWorkSpace & "離職年月日/年", objDOMElement)
			intRet = intRet + basSetXMLCom.SetXMLItemWrite(Trim(strFileLineData.strFileCellData(17)), strWorkSpace & "離職年月日/月", objDOMElement)
			intRet = intRet + basSetXMLCom.SetXMLItemWrite(Trim(strFileLineData.strFileCellData(18)), strWorkSpace & "離職年月日/日", objDOMElement)
			intRet = intRet + basSetXMLCom.SetXMLItemWrite(Trim(strFileLineData.strFileCellData(19)), strWorkSpace & "喪失原因", objDOMElement)
			intRet = intRet + basSetXMLCom.SetXMLItemWrite(Trim(strFileLineData.strFileCellData(20)), strWorkSpace & "離職票交付希望", objDOMElement)
			' Writes follow the form's element order, not column order. Columns 32 and 33
			' (prescribed hours and minutes) are written between columns 20 and 23.
			intRet = intRet + basSetXMLCom.SetXMLItemWrite(Trim(strFileLineData.strFileCellData(32)), strWorkSpace & "所定労働時間/時間", objDOMElement)
			intRet = intRet + basSetXMLCom.SetXMLItemWrite(Trim(strFileLineData.strFileCellData(33)), strWorkSpace & "所定労働時間/分", objDOMElement)
			intRet = intRet + basSetXMLCom.SetXMLItemWrite(Trim(strFileLineData.strFileCellData(23)), strWorkSpace & "補充採用予定の有無", objDOMElement)
			intRet = intRet + basSetXMLCom.SetXMLItemWrite(Trim(strFileLineData.strFileCellData(21)), strWorkSpace & "変更後漢字氏名", objDOMElement)
			intRet = intRet + basSetXMLCom.SetXMLItemWrite(Trim(strFileLineData.strFileCellData(22)), strWorkSpace & "変更後カナ氏名", objDOMElement)

			'個人番号（復号化して設定）
			If Trim(strFileLineData.strFileCellData(72)) <> "" Or Trim(strFileLineData.strFileCellData(78)) <> "" Then
				' Both halves are decrypted and concatenated untrimmed. If only column 72 has
				' content, MyNoDec is still called on the raw value of column 78, and its result
				' is appended.
				strWorkMyNo = MyNoEnDec.MyNoDec(strFileLineData.strFileCellData(72)) & MyNoEnDec.MyNoDec(strFileLineData.strFileCellData(78))
				intRet = intRet + basSetXMLCom.SetXMLItemWrite(strWorkMyNo, strWorkSpace & "個人番号", objDOMElement)
			End If

			' Columns 24 to 26, 31, 51 to 55, 60 to 68 and 71 to 79 feed the insured-person,
			' residence and notification-date elements, again in element order.
			intRet = intRet + basSetXMLCom.SetXMLItemWrite(Trim(strFileLineData.strFileCellData(24)), strWorkSpace & "被保険者氏名", objDOMElement)
			intRet = intRet + basSetXMLCom.SetXMLItemWrite(Trim(strFileLineData.strFileCellData(25)), strWorkSpace & "性別", objDOMElement)
			intRet = intRet + basSetXMLCom.SetXMLItemWrite(Trim(strFileLineData.strFileCellData(51)), strWorkSpace & "生年月日/年号", objDOMElement)
			intRet = intRet + basSetXMLCom.SetXMLItemWrite(Trim(strFileLineData.strFileCellData(52)), strWorkSpace & "生年月日/年", objDOMElement)
			intRet = intRet + basSetXMLCom.SetXMLItemWrite(Trim(strFileLineData.strFileCellData(53)), strWorkSpace & "生年月日/月", objDOMElement)
			intRet = intRet + basSetXMLCom.SetXMLItemWrite(Trim(strFileLineData.strFileCellData(54)), strWorkSpace & "生年月日/日", objDOMElement)
			intRet = intRet + basSetXMLCom.SetXMLItemWrite(Trim(strFileLineData.strFileCellData(71)), strWorkSpace & "取得時被保険者種類", objDOMElement)
			intRet = intRet + basSetXMLCom.SetXMLItemWrite(Trim(strFileLineData.strFileCellData(73)), strWorkSpace & "管轄安定所番号", objDOMElement)
			intRet = intRet + basSetXMLCom.SetXMLItemWrite(Trim(strFileLineData.strFileCellData(74)), strWorkSpace & "雇用形態", objDOMElement)
			intRet = intRet + basSetXMLCom.SetXMLItemWrite(Trim(strFileLineData.strFileCellData(55)), strWorkSpace & "事業所名略称", objDOMElement)
			intRet = intRet + basSetXMLCom.SetXMLItemWrite(Trim(strFileLineData.strFileCellData(26)), strWorkSpace & "住所又は居所", objDOMElement)
			intRet = intRet + basSetXMLCom.SetXMLItemWrite(Trim(strFileLineData.strFileCellData(31)), strWorkSpace & "被保険者でなくなったことの原因", objDOMElement)
			intRet = intRet + basSetXMLCom.SetXMLItemWrite(Trim(strFileLineData.strFileCellData(75)), strWorkSpace & "被保険者氏名ローマ字", objDOMElement)
			intRet = intRet + basSetXMLCom.SetXMLItemWrite(Trim(strFileLineData.strFileCellData(79)), strWorkSpace & "在留カード番号", objDOMElement)
			intRet = intRet + basSetXMLCom.SetXMLItemWrite(Trim(strFileLineData.strFileCellData(66)), strWorkSpace & "在留期間/年", objDOMElement)
			intRet = intRet + basSetXMLCom.SetXMLItemWrite(Trim(strFileLineData.strFileCellData(67)), strWorkSpace & "在留期間/月", objDOMElement)
			intRet = intRet + basSetXMLCom.SetXMLItemWrite(Trim(strFileLineData.strFileCellData(68)), strWorkSpace & "在留期間/日", objDOMElement)
			intRet = intRet + basSetXMLCom.SetXMLItemWrite(Trim(strFileLineData.strFileCellData(76)), strWorkSpace & "派遣_請負就労区分", objDOMElement)
			intRet = intRet + basSetXMLCom.SetXMLItemWrite(Trim(strFileLineData.strFileCellData(64)), strWorkSpace & "国籍_地域", objDOMElement)
			intRet = intRet + basSetXMLCom.SetXMLItemWrite(Trim(strFileLineData.strFileCellData(65)), strWorkSpace & "在留資格", objDOMElement)
			intRet = intRet + basSetXMLCom.SetXMLItemWrite(Trim(strFileLineData.strFileCellData(77)), strWorkSpace & "在留資格_不明理由", objDOMElement)
			intRet = intRet + basSetXMLCom.SetXMLItemWrite(Trim(strFileLineData.strFileCellData(60)), strWorkSpace & "届出年月日/年号", objDOMElement)
			intRet = intRet + basSetXMLCom.SetXMLItemWrite(Trim(strFileLineData.strFileCellData(61)), strWorkSpace & "届出年月日/年", objDOMElement)
			intRet = intRet + basSetXMLCom.SetXMLItemWrite(Trim(strFileLineData.strFileCellData(62)), strWorkSpace & "届出年月日/月", objDOMElement)
			intRet = intRet + basSetXMLCom.SetXMLItemWrite(Trim(strFileLineData.strFileCellData(63)), strWorkSpace & "届出年月日/日", objDOMElement)

			'事業主
			intRet = intRet + basSetXMLCom.SetXMLItemWrite(Trim(strFileLineData.strFileCellData(36)), strWorkSpace & "事業主/住所", objDOMElement)
			' The employer group takes its address from column 36 but its name and phone parts
			' from columns 56 to 59, and the addressee from 38.
			intRet = intRet + basSetXMLCom.SetXMLItemWrite(Trim(strFileLineData.strFileCellData(56)), strWorkSpace & "事業主/氏名", objDOMElement)
			intRet = intRet + basSetXMLCom.SetXMLItemWrite(Trim(strFileLineData.strFileCellData(57)), strWorkSpace & "事業主/電話番号/市外局番", objDOMElement)
			intRet = intRet + basSetXMLCom.SetXMLItemWrite(Trim(strFileLineData.strFileCellData(58)), strWorkSpace & "事業主/電話番号/市内局番", objDOMElement)
			intRet = intRet + basSetXMLCom.SetXMLItemWrite(Trim(strFileLineData.strFileCellData(59)), strWorkSpace & "事業主/電話番号/加入者番号", objDOMElement)
			intRet = intRet + basSetXMLCom.SetXMLItemWrite(Trim(strFileLineData.strFileCellData(38)), strWorkSpace & "事業主/あて先", objDOMElement)

			'社会保険労務士記載欄
			intRet = intRet + basSetXMLCom.SetXMLItemWrite(Trim(strFileLineData.strFileCellData(39)), strWorkSpace & "社会保険労務士記載欄/作成年月日/年号", objDOMElement)
			' Columns 39 to 48 fill the labour-consultant section in sequence: the creation date
			' (era, year, month, day), then the display field, name, three phone parts and the
			' remarks field.
			intRet = intRet + basSetXMLCom.SetXMLItemWrite(Trim(strFileLineData.strFileCellData(40)), strWorkSpace & "社会保険労務士記載欄/作成年月日/年", objDOMElement)
			intRet = intRet + basSetXMLCom.SetXMLItemWrite(Trim(strFileLineData.strFileCellData(41)), strWorkSpace & "社会保険労務士記載欄/作成年月日/月", objDOMElement)
			intRet = intRet + basSetXMLCom.SetXMLItemWrite(Trim(strFileLineData.strFileCellData(42)), strWorkSpace & "社会保険労務士記載欄/作成年月日/日", objDOMElement)
			intRet = intRet + basSetXMLCom.SetXMLItemWrite(Trim(strFileLineData.strFileCellData(43)), strWorkSpace & "社会保険労務士記載欄/提出代行者事務代理者の表示", objDOMElement)
			intRet = intRet + basSetXMLCom.SetXMLItemWrite(Trim(strFileLineData.strFileCellData(44)), strWorkSpace & "社会保険労務士記載欄/氏名", objDOMElement)
			intRet = intRet + basSetXMLCom.SetXMLItemWrite(Trim(strFileLineData.strFileCellData(45)), strWorkSpace & "社会保険労務士記載欄/電話番号/市外局番", objDOMElement)
			intRet = intRet + basSetXMLCom.SetXMLItemWrite(Trim(strFileLineData.strFileCellData(46)), strWorkSpace & "社会保険労務士記載欄/電話番号/市内局番", objDOMElement)
			intRet = intRet + basSetXMLCom.SetXMLItemWrite(Trim(strFileLineData.strFileCellData(47)), strWorkSpace & "社会保険労務士記載欄/電話番号/加入者番号", objDOMElement)
			intRet = intRet + basSetXMLCom.SetXMLItemWrite(Trim(strFileLineData.strFileCellData(48)), strWorkSpace & "社会保険労務士記載欄/付記欄", objDOMElement)

			' A single non-zero sum logs -40 and skips the save, so a document with any failed
			' item is never written back or moved.
			If intRet <> 0 Then
				Call basErrLogMake.ErrLogMake(-40, basIkkatuRun.intSinseiNum, "") ' エラーログ出力（項目設定失敗）
				objDOMElement = Nothing
				objDOMDocument = Nothing
			Else
				' XMLファイルの保存
				intXMLIO = basXMLAccess.XMLSave(strWorkXMLFileName, objDOMDocument)
				' A save failure logs -46 and skips the move.
				If intXMLIO <> 0 Then
					Call basErrLogMake.ErrLogMake(-46, basIkkatuRun.intSinseiNum, "") ' エラーログ出力（XMLファイル保存失敗）
					objDOMElement = Nothing
					objDOMDocument = Nothing
				Else
					' 申請フォルダへ移動
					strSaveFileName = basIkkatuRun.GetFileName(strWorkXMLFileName)
					' intSinSetNum is zero-based while set folders are numbered from 1. Set index
					' 0 therefore goes to set 1.
					intXMLIO = basIkkatuRun.AppointSetFolder(strWorkXMLFileName, intSinSetNum + 1, strSaveFileName)
					' A move failure logs -41, and strSinseiUnit keeps its previous file name.
					If intXMLIO <> 0 Then
						Call basErrLogMake.ErrLogMake(-41, basIkkatuRun.intSinseiNum, "") ' エラーログ出力（ファイル移動失敗）
						objDOMElement = Nothing
						objDOMDocument = Nothing
					Else
						' Recorded only after the move succeeds, so the caller sees a name only
						' for a file that reached its set folder.
						strSinseiUnit.strSinseiFileName = strSaveFileName
						' The progress log uses the same one-based number, for example "1 セット目
						' 申請書ファイル作成 完了!" for index 0.
						Call basIkkatu.GSLogOut(CStr(intSinSetNum + 1) & " セット目 申請書ファイル作成 完了!")
						objDOMElement = Nothing
						objDOMDocument = Nothing
						lngRet = 0
					End If
				End If
			End If
		End If

		' 0 means success, and -1 covers every failure; the distinct error codes (-40, -41, -42,
		' -46) exist only in the error log.
		SetXML20839_1 = lngRet
	End Function
End Module
