' Fills one copy of a fixed XML template with the fields of a single input line and files it for
' the current set. The template is copied to a "_01" file and loaded. Cells are then trimmed and
' written under two page groups by path, and the sum of all SetXMLItemWrite results decides
' whether the copy is saved. After a successful save, GetFileName and AppointSetFolder place the
' file, and the resulting name goes back through strSinseiUnit. Load, data, save and folder
' failures log -42, -40, -46 and -41 respectively and leave the function returning -1.
Option Strict Off
Option Explicit On
Imports MSXML2
Module basSetXML20712
	
	'********************************************************************************
	'*  機能       : xml生成メイン処理（雇用喪失）（被保険者Ｇ）
	'*
	'*  関数名     : Function SetXML20712() As Short
	'*
	'*  パラメータ : strFileLineData:ファイル行データ, intSinSetNum:一括用紙セット数, strSinseiUnit:申請ユニット
	'*
	'*  戻り値     : 0:申請書作成成功, 0以外:申請書作成失敗
	'*
	'*  備考       : 作成 2004.11.19
	'********************************************************************************
	
	' Item属性 , Data項目属性 と文字列の重複をさける為 の定数定義
	Private Const FileID As String = "495000020712030508"
	
	''' <summary>
	''' The set number is used only as intSinSetNum + 1, so 0 becomes set 1; strSinseiUnit changes
	''' only when the whole sequence succeeds.
	''' </summary>
	Public Function SetXML20712(ByRef strFileLineData As T_FileData, ByVal intSinSetNum As Short, ByRef strSinseiUnit As ikkatuSinFileUnit) As Short
		
		' Starts at 0; each item write adds its return value, and any nonzero total stops the
		' function before the save.
		Dim intDatComErrNum As Short
		Dim itmRootParent As MSXML2.IXMLDOMNode
		Dim intRes As Short
		Dim strMyName As String
		
		' DOMDocumentオブジェクトとIXMLDOMNodeオブジェクトの設定
		' DOMDocumentオブジェクト
		Dim Document As MSXML2.DOMDocument60
		' A fresh DOM per call keeps values from earlier lines out of this document.
		Document = New MSXML2.DOMDocument60Class
		' IXMLDOMNodeオブジェクト
		itmRootParent = Nothing
		
		' 戻り値の初期化
		SetXML20712 = -1
		
		'Log出力
		Call GSLogOut("====> " & FileID)
		
		' xmlファイルをコピー
		Dim strFileFrom As String
		Dim strFileTo As String
		Dim strXMLFileName As String
		' For this FileID the template is <app dir>\XML\495000020712030508.xml and the working
		' copy adds "_01" before ".xml"; load, save and filing all use the copy.
		strFileFrom = My.Application.Info.DirectoryPath & "\" & "XML" & "\" & FileID & ".xml"
		strFileTo = My.Application.Info.DirectoryPath & "\" & "XML" & "\" & FileID & "_01" & ".xml"
		
		' FileCopy gives no status code; a copy failure surfaces as an exception that is not
		' caught in this function.
		Call FileCopy(strFileFrom, strFileTo)
		
		' XMLファイルのロード
		strXMLFileName = My.Application.Info.DirectoryPath & "\" & "XML" & "\" & FileID & "_01" & ".xml"
		' The root path is passed with itmRootParent, which is still Nothing here; the writes
		' below depend on this call returning 0.
		intRes = XMLLoad(strXMLFileName, "DataRoot/G00005-A-330386-001_1", Document, itmRootParent) ' ver1.5.5 2007.02.09追加 引数追加
		If intRes <> 0 Then
			'エラーログ出力
			Call ErrLogMake(-42, intSinseiNum, "")
			' Exits with the -1 set at the start; intSinseiNum is not declared here and is
			' supplied from outside this function.
			Exit Function
		End If
		' ３－２．ＸＭＬへのデータセット
		
		Dim strItem As String
		' All paths up to the prefix change are relative to itmRootParent under this page-1 group.
		strItem = "P1_G00005-A-330386-001_1/"
		' Each input cell is trimmed, so surrounding spaces in the line data are not written into
		' the XML.
		intDatComErrNum = intDatComErrNum + SetXMLItemWrite(Trim(strFileLineData.strFileCellData(3)), strItem & "P1_標題x健康保険", itmRootParent)
		intDatComErrNum = intDatComErrNum + SetXMLItemWrite(Trim(strFileLineData.strFileCellData(4)), strItem & "P1_標題x厚生年金保険", itmRootParent)
		intDatComErrNum = intDatComErrNum + SetXMLItemWrite(Trim(strFileLineData.strFileCellData(14)), strItem & "P1_提出年月日/P1_年", itmRootParent)
		intDatComErrNum = intDatComErrNum + SetXMLItemWrite(Trim(strFileLineData.strFileCellData(15)), strItem & "P1_提出年月日/P1_月", itmRootParent)
		intDatComErrNum = intDatComErrNum + SetXMLItemWrite(Trim(strFileLineData.strFileCellData(16)), strItem & "P1_提出年月日/P1_日", itmRootParent)
		' Cell indexes follow the element sequence rather than the column sequence: cell 61 comes
		' before cells 17–19, and cells 53–60 appear among cells 36–40.
		intDatComErrNum = intDatComErrNum + SetXMLItemWrite(Trim(strFileLineData.strFileCellData(61)), strItem & "P1_事業所整理記号x都道府県コード", itmRootParent) 'Ver2.0 2013.04追加
		intDatComErrNum = intDatComErrNum + SetXMLItemWrite(Trim(strFileLineData.strFileCellData(17)), strItem & "P1_事業所整理記号x郡市区記号", itmRootParent)
		intDatComErrNum = intDatComErrNum + SetXMLItemWrite(Trim(strFileLineData.strFileCellData(18)), strItem & "P1_事業所整理記号x事業所記号", itmRootParent)
		intDatComErrNum = intDatComErrNum + SetXMLItemWrite(Trim(strFileLineData.strFileCellData(19)), strItem & "P1_事業所番号", itmRootParent)
		intDatComErrNum = intDatComErrNum + SetXMLItemWrite(Trim(strFileLineData.strFileCellData(5)), strItem & "P1_事業所所在地x郵便番号x親番号", itmRootParent)
		intDatComErrNum = intDatComErrNum + SetXMLItemWrite(Trim(strFileLineData.strFileCellData(6)), strItem & "P1_事業所所在地x郵便番号x子番号", itmRootParent)
		intDatComErrNum = intDatComErrNum + SetXMLItemWrite(Trim(strFileLineData.strFileCellData(7)), strItem & "P1_事業所所在地", itmRootParent)
		intDatComErrNum = intDatComErrNum + SetXMLItemWrite(Trim(strFileLineData.strFileCellData(8)), strItem & "P1_事業所名称", itmRootParent)
		intDatComErrNum = intDatComErrNum + SetXMLItemWrite(Trim(strFileLineData.strFileCellData(9)), strItem & "P1_事業主氏名", itmRootParent) 'ver1.5.9 2008.01.30 〜2008.02.01
		intDatComErrNum = intDatComErrNum + SetXMLItemWrite(Trim(strFileLineData.strFileCellData(10)), strItem & "P1_電話番号/P1_市外局番", itmRootParent)
		intDatComErrNum = intDatComErrNum + SetXMLItemWrite(Trim(strFileLineData.strFileCellData(11)), strItem & "P1_電話番号/P1_局番", itmRootParent)
		intDatComErrNum = intDatComErrNum + SetXMLItemWrite(Trim(strFileLineData.strFileCellData(12)), strItem & "P1_電話番号/P1_番号", itmRootParent)
		intDatComErrNum = intDatComErrNum + SetXMLItemWrite(Trim(strFileLineData.strFileCellData(13)), strItem & "P1_社会保険労務士の提出代行者名", itmRootParent) 'ver1.5.9 2008.01.30 〜2008.02.01
		intDatComErrNum = intDatComErrNum + SetXMLItemWrite(Trim(strFileLineData.strFileCellData(20)), strItem & "P1_氏名xカナ氏名", itmRootParent)
		intDatComErrNum = intDatComErrNum + SetXMLItemWrite(Trim(strFileLineData.strFileCellData(21)), strItem & "P1_氏名x漢字氏名", itmRootParent)
		intDatComErrNum = intDatComErrNum + SetXMLItemWrite(Trim(strFileLineData.strFileCellData(22)), strItem & "P1_生年月日/P1_元号", itmRootParent)
		intDatComErrNum = intDatComErrNum + SetXMLItemWrite(Trim(strFileLineData.strFileCellData(23)), strItem & "P1_生年月日/P1_年", itmRootParent)
		intDatComErrNum = intDatComErrNum + SetXMLItemWrite(Trim(strFileLineData.strFileCellData(24)), strItem & "P1_生年月日/P1_月", itmRootParent)
		intDatComErrNum = intDatComErrNum + SetXMLItemWrite(Trim(strFileLineData.strFileCellData(25)), strItem & "P1_生年月日/P1_日", itmRootParent)
		intDatComErrNum = intDatComErrNum + SetXMLItemWrite(Trim(strFileLineData.strFileCellData(26)), strItem & "P1_種別", itmRootParent)
		intDatComErrNum = intDatComErrNum + SetXMLItemWrite(Trim(strFileLineData.strFileCellData(27)), strItem & "P1_取得区分", itmRootParent)
		
		' A non-blank trimmed cell 50 or 51 selects the decoding branch, which passes both cells
		' to MyNoDec untrimmed and joins the two results in that order.
		If Trim(strFileLineData.strFileCellData(50)) <> "" Or Trim(strFileLineData.strFileCellData(51)) <> "" Then
			'マイナンバー復号
			strMyName = MyNoDec(strFileLineData.strFileCellData(50)) & MyNoDec(strFileLineData.strFileCellData(51))
		Else
			' With both encoded cells blank, the value is cells 28 and 29 concatenated with no
			' trimming.
			strMyName = strFileLineData.strFileCellData(28) & strFileLineData.strFileCellData(29)
		End If
		' This item is written as built, without the Trim applied to the other cells.
		intDatComErrNum = intDatComErrNum + SetXMLItemWrite(strMyName, strItem & "P1_個人番号または基礎年金番号", itmRootParent)
		intDatComErrNum = intDatComErrNum + SetXMLItemWrite(Trim(strFileLineData.strFileCellData(52)), strItem & "P1_取得x該当年月日/P1_元号", itmRootParent) 'Ver2.0 2013.04追加
		intDatComErrNum = intDatComErrNum + SetXMLItemWrite(Trim(strFileLineData.strFileCellData(30)), strItem & "P1_取得x該当年月日/P1_年", itmRootParent)
		intDatComErrNum = intDatComErrNum + SetXMLItemWrite(Trim(strFileLineData.strFileCellData(31)), strItem & "P1_取得x該当年月日/P1_月", itmRootParent)
		intDatComErrNum = intDatComErrNum + SetXMLItemWrite(Trim(strFileLineData.strFileCellData(32)), strItem & "P1_取得x該当年月日/P1_日", itmRootParent)
		'[ver1.5.3] Start (1) 2007.01.27
		intDatComErrNum = intDatComErrNum + SetXMLItemWrite(Trim(strFileLineData.strFileCellData(36)), strItem & "P1_被扶養者区分", itmRootParent)
		'[ver1.5.3] End (1) 2007.01.27
		intDatComErrNum = intDatComErrNum + SetXMLItemWrite(Trim(strFileLineData.strFileCellData(33)), strItem & "P1_報酬月額x通貨", itmRootParent)
		intDatComErrNum = intDatComErrNum + SetXMLItemWrite(Trim(strFileLineData.strFileCellData(34)), strItem & "P1_報酬月額x現物", itmRootParent)
		intDatComErrNum = intDatComErrNum + SetXMLItemWrite(Trim(strFileLineData.strFileCellData(35)), strItem & "P1_報酬月額x合計額", itmRootParent)
		intDatComErrNum = intDatComErrNum + SetXMLItemWrite(Trim(strFileLineData.strFileCellData(53)), strItem & "P1_備考x該当x70歳以上被用者該当", itmRootParent) '17 2013.04追加
		intDatComErrNum = intDatComErrNum + SetXMLItemWrite(Trim(strFileLineData.strFileCellData(54)), strItem & "P1_備考x該当x二以上事業所勤務者の取得", itmRootParent) '18 2013.04追加
		intDatComErrNum = intDatComErrNum + SetXMLItemWrite(Trim(strFileLineData.strFileCellData(55)), strItem & "P1_備考x該当x短時間労働者の取得", itmRootParent) '19 2013.04追加
		intDatComErrNum = intDatComErrNum + SetXMLItemWrite(Trim(strFileLineData.strFileCellData(56)), strItem & "P1_備考x該当x退職後の継続再雇用者の取得", itmRootParent) '20 2013.04追加
		intDatComErrNum = intDatComErrNum + SetXMLItemWrite(Trim(strFileLineData.strFileCellData(57)), strItem & "P1_備考x該当xその他", itmRootParent) '21 2013.04追加
		intDatComErrNum = intDatComErrNum + SetXMLItemWrite(Trim(strFileLineData.strFileCellData(58)), strItem & "P1_備考xその他", itmRootParent) '22 2013.04追加
		intDatComErrNum = intDatComErrNum + SetXMLItemWrite(Trim(strFileLineData.strFileCellData(37)), strItem & "P1_被保険者x被用者住所x郵便番号x親番号", itmRootParent)
		intDatComErrNum = intDatComErrNum + SetXMLItemWrite(Trim(strFileLineData.strFileCellData(38)), strItem & "P1_被保険者x被用者住所x郵便番号x子番号", itmRootParent)
		intDatComErrNum = intDatComErrNum + SetXMLItemWrite(Trim(strFileLineData.strFileCellData(40)), strItem & "P1_被保険者x被用者住所", itmRootParent)
		intDatComErrNum = intDatComErrNum + SetXMLItemWrite(Trim(strFileLineData.strFileCellData(59)), strItem & "P1_理由", itmRootParent) '23 2013.04追加
		intDatComErrNum = intDatComErrNum + SetXMLItemWrite(Trim(strFileLineData.strFileCellData(60)), strItem & "P1_理由xその他", itmRootParent) '24 2013.04追加
		' Switches to the page-2 group for the last three items; they are still resolved from
		' itmRootParent.
		strItem = "P2_G00005-A-330386-001_2/" ' 2012.04追加
		intDatComErrNum = intDatComErrNum + SetXMLItemWrite(Trim(strFileLineData.strFileCellData(48)), strItem & "P2_通知書希望形式", itmRootParent) 'Ver2.0 2013.04追加
		' Cells run in reverse here: 48 is the notice format, 47 the attachment category and 46
		' the attachment name.
		intDatComErrNum = intDatComErrNum + SetXMLItemWrite(Trim(strFileLineData.strFileCellData(47)), strItem & "P2_添付書類/P2_区分", itmRootParent) 'Ver2.1 2013.05.28 修正(誤記)
		intDatComErrNum = intDatComErrNum + SetXMLItemWrite(Trim(strFileLineData.strFileCellData(46)), strItem & "P2_添付書類/P2_名称", itmRootParent) 'Ver2.0 2013.04追加
		
		'エラーチェック
		If intDatComErrNum <> 0 Then
			'エラーログ出力
			Call ErrLogMake(-40, intSinseiNum, "")
			' Both references are released before returning -1, so a rejected document is not
			' saved or held.
			itmRootParent = Nothing
			Document = Nothing
			Exit Function
		Else
			' ４、XMLファイルのセーブ処理
			intRes = XMLSave(strXMLFileName, Document)
			' XMLSave writes the filled DOM back over the "_01" copy; filing happens only after it
			' returns 0.
			If intRes <> 0 Then
				'エラーログ出力
				Call ErrLogMake(-46, intSinseiNum, "")
				itmRootParent = Nothing
				Document = Nothing
				Exit Function
			End If
			' ４−B、ファイル振り分け
			Dim strNewFileName As String
			' The new name comes from the saved copy's path and is used both by AppointSetFolder
			' and as the value returned through strSinseiUnit.
			strNewFileName = GetFileName(strXMLFileName)
			' The set number passed is 1-based; for example, intSinSetNum = 0 passes 1 and the
			' completion log reads "1 セット目".
			intRes = AppointSetFolder(strXMLFileName, intSinSetNum + 1, strNewFileName)
			If intRes <> 0 Then
				'エラーログ出力
				Call ErrLogMake(-41, intSinseiNum, "")
				itmRootParent = Nothing
				Document = Nothing
				Exit Function
			End If
			' Written only after both save and filing succeed, so a failed call leaves the
			' caller's file name as it was.
			strSinseiUnit.strSinseiFileName = strNewFileName
			'終了処理
			Call GSLogOut(CStr(intSinSetNum + 1) & " セット目 申請書ファイル作成 完了!")
			' Releases the DOM before setting 0, the sole success result of this function.
			itmRootParent = Nothing
			Document = Nothing
			' 戻り値の設定
			SetXML20712 = 0
		End If
	End Function
End Module
