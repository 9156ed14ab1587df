' Builds one XML form from a single row of imported cell data. A template under the application's
' XML folder is copied to a working file and loaded through XMLLoad. Each non-blank cell from
' index 3 to 34 is then written into its own named element under the loaded node. Write results
' are summed and checked only after all writes are done. The document is then saved back to the
' working file, and AppointSetFolder places it under the folder for the 1-based set number. On
' success the caller's strSinseiUnit receives the file name and 0 is returned; each checked
' failure logs its own code and returns -1.
Option Strict Off
Option Explicit On
Module basSetXML20419
	
	'********************************************************************************
	'*  機能：資格取得届XML作成
	'*
	'*  　
	'*  ＜機能概要＞
	'*      
	'*
	'*  ＜備考＞
	'*      なし
	'*
	'*  機能説明
	'*  　　概要集計情報に基づいて該当するXMLファイルを作成する
	'*
	'*　@引数:   T_FILEDATA strFileLineData  取込ファイル１行分の読込データ
	'*          Short intSinSetNum       作成する申請書のセット番号
	'*          ikkatuSinFileUnit strSinseiUnit
	'*　@戻り値: 0  - 作成成功
	'*          -1 - 作成失敗
	'*
	'* 作成日　2011/01/31　金　
	'********************************************************************************
	Public Function SetXML20419(ByRef strFileLineData As basIkkatuRun.T_FileData, ByVal intSinSetNum As Short, ByRef strSinseiUnit As basIkkatuRun.ikkatuSinFileUnit) As Short
		
		Dim intRtn As Short
		' Running total of XMLItemWrite results. It starts at 0 by VB default, so a nonzero total
		' means at least one write reported a nonzero status, e.g. two writes returning 1 give 2
		' and the save is skipped.
		Dim intErrCnt As Short
		' nodeItem is emptied just below and then passed to XMLLoad, after which every write uses
		' it as its base node, so XMLLoad is where it gets its value; dom is the document that
		' XMLSave later writes out.
		Dim nodeItem As MSXML2.IXMLDOMNode
		Dim dom As New MSXML2.DOMDocument60
		
		Dim strPathFromPC As String
		Dim strStartPath As String
		Dim strFileName As String
		
		nodeItem = Nothing
		' Starting at -1 makes every Exit Function below return failure; only the last line of the
		' function changes it to 0.
		SetXML20419 = -1 '対象は当モジュール内の処理 終了Code設定
		
		' All edits go to the _01 copy, so the template file itself is never written and each call
		' starts from the unchanged template. There is no check around FileCopy, so a missing
		' template comes out as an exception rather than a -1 return.
		strPathFromPC = My.Application.Info.DirectoryPath & "\XML\495000020419029959.xml"
		Call FileCopy(strPathFromPC, My.Application.Info.DirectoryPath & "\XML\495000020419029959_01.xml")
		strStartPath = My.Application.Info.DirectoryPath & "\XML\495000020419029959_01.xml"
		
		'XML読込
		intRtn = XMLLoad(strStartPath, "DataRoot/A-330318-001_1", dom, nodeItem)
		' A load failure exits before any cell is written, with nothing to release yet beyond the
		' new dom.
		If intRtn <> 0 Then 
			Call ErrLogMake(-42, intSinseiNum, "")
			Exit Function
		End If
		
		'要素:FD識別情報/提出元ID設定
		If Trim(strFileLineData.strFileCellData(3)) <> "" Then 
			intRtn = XMLItemWrite(strFileLineData.strFileCellData(3), "FD識別情報x提出元ID", nodeItem)
			intErrCnt = intErrCnt + intRtn
		End If
		
		'要素:FD識別情報/FD通番設定
		If Trim(strFileLineData.strFileCellData(4)) <> "" Then 
			intRtn = XMLItemWrite(strFileLineData.strFileCellData(4), "FD識別情報xFD通番", nodeItem)
			intErrCnt = intErrCnt + intRtn
		End If
		
		' Cells 5 to 7 give the creation date as separate year, month and day elements. Each part
		' is checked on its own, so a partly blank date leaves the other parts at their template
		' values.
		If Trim(strFileLineData.strFileCellData(5)) <> "" Then 
			intRtn = XMLItemWrite(strFileLineData.strFileCellData(5), "作成年月日/年", nodeItem)
			intErrCnt = intErrCnt + intRtn
		End If
		
		If Trim(strFileLineData.strFileCellData(6)) <> "" Then 
			intRtn = XMLItemWrite(strFileLineData.strFileCellData(6), "作成年月日/月", nodeItem)
			intErrCnt = intErrCnt + intRtn
		End If
		
		If Trim(strFileLineData.strFileCellData(7)) <> "" Then 
			intRtn = XMLItemWrite(strFileLineData.strFileCellData(7), "作成年月日/日", nodeItem)
			intErrCnt = intErrCnt + intRtn
		End If
		
		If Trim(strFileLineData.strFileCellData(8)) <> "" Then 
			intRtn = XMLItemWrite(strFileLineData.strFileCellData(8), "事業所整理記号x郡市区記号", nodeItem)
			intErrCnt = intErrCnt + intRtn
		End If
		
		If Trim(strFileLineData.strFileCellData(9)) <> "" Then 
			intRtn = XMLItemWrite(strFileLineData.strFileCellData(9), "事業所整理記号x事業所記号", nodeItem)
			intErrCnt = intErrCnt + intRtn
		End If
		
		If Trim(strFileLineData.strFileCellData(10)) <> "" Then 
			intRtn = XMLItemWrite(strFileLineData.strFileCellData(10), "事業所番号", nodeItem)
			intErrCnt = intErrCnt + intRtn
		End If
		
		' Cells 11 to 17 are per-form counts followed by a total. The total in cell 17 is written
		' as given; nothing here adds up cells 11 to 16 or compares them with it.
		If Trim(strFileLineData.strFileCellData(11)) <> "" Then 
			intRtn = XMLItemWrite(strFileLineData.strFileCellData(11), "届書総件数x資格取得届", nodeItem)
			intErrCnt = intErrCnt + intRtn
		End If
		
		If Trim(strFileLineData.strFileCellData(12)) <> "" Then 
			intRtn = XMLItemWrite(strFileLineData.strFileCellData(12), "届書総件数x資格喪失届", nodeItem)
			intErrCnt = intErrCnt + intRtn
		End If
		
		If Trim(strFileLineData.strFileCellData(13)) <> "" Then 
			intRtn = XMLItemWrite(strFileLineData.strFileCellData(13), "届書総件数x住所変更届", nodeItem)
			intErrCnt = intErrCnt + intRtn
		End If
		
		If Trim(strFileLineData.strFileCellData(14)) <> "" Then 
			intRtn = XMLItemWrite(strFileLineData.strFileCellData(14), "届書総件数x月額変更届", nodeItem)
			intErrCnt = intErrCnt + intRtn
		End If
		
		If Trim(strFileLineData.strFileCellData(15)) <> "" Then 
			intRtn = XMLItemWrite(strFileLineData.strFileCellData(15), "届書総件数x算定基礎届", nodeItem)
			intErrCnt = intErrCnt + intRtn
		End If
		
		If Trim(strFileLineData.strFileCellData(16)) <> "" Then 
			intRtn = XMLItemWrite(strFileLineData.strFileCellData(16), "届書総件数x賞与支払届", nodeItem)
			intErrCnt = intErrCnt + intRtn
		End If
		
		If Trim(strFileLineData.strFileCellData(17)) <> "" Then 
			intRtn = XMLItemWrite(strFileLineData.strFileCellData(17), "届書総件数x届書合計", nodeItem)
			intErrCnt = intErrCnt + intRtn
		End If
		
		If Trim(strFileLineData.strFileCellData(18)) <> "" Then 
			intRtn = XMLItemWrite(strFileLineData.strFileCellData(18), "備考", nodeItem)
			intErrCnt = intErrCnt + intRtn
		End If
		
		If Trim(strFileLineData.strFileCellData(19)) <> "" Then 
			intRtn = XMLItemWrite(strFileLineData.strFileCellData(19), "事業所所在地x郵便番号x親番号", nodeItem)
			intErrCnt = intErrCnt + intRtn
		End If
		
		If Trim(strFileLineData.strFileCellData(20)) <> "" Then 
			intRtn = XMLItemWrite(strFileLineData.strFileCellData(20), "事業所所在地x郵便番号x子番号", nodeItem)
			intErrCnt = intErrCnt + intRtn
		End If
		
		If Trim(strFileLineData.strFileCellData(21)) <> "" Then 
			intRtn = XMLItemWrite(strFileLineData.strFileCellData(21), "事業所所在地x住所", nodeItem)
			intErrCnt = intErrCnt + intRtn
		End If
		
		If Trim(strFileLineData.strFileCellData(22)) <> "" Then 
			intRtn = XMLItemWrite(strFileLineData.strFileCellData(22), "事業所名称", nodeItem)
			intErrCnt = intErrCnt + intRtn
		End If
		
		If Trim(strFileLineData.strFileCellData(23)) <> "" Then 
			intRtn = XMLItemWrite(strFileLineData.strFileCellData(23), "事業主氏名", nodeItem)
			intErrCnt = intErrCnt + intRtn
		End If
		
		If Trim(strFileLineData.strFileCellData(24)) <> "" Then 
			intRtn = XMLItemWrite(strFileLineData.strFileCellData(24), "電話番号x市外局番", nodeItem)
			intErrCnt = intErrCnt + intRtn
		End If
		
		If Trim(strFileLineData.strFileCellData(25)) <> "" Then 
			intRtn = XMLItemWrite(strFileLineData.strFileCellData(25), "電話番号x局番", nodeItem)
			intErrCnt = intErrCnt + intRtn
		End If
		
		If Trim(strFileLineData.strFileCellData(26)) <> "" Then 
			intRtn = XMLItemWrite(strFileLineData.strFileCellData(26), "電話番号x番号", nodeItem)
			intErrCnt = intErrCnt + intRtn
		End If
		
		' Cells 27 to 29 hold the submission date and are handled like the creation date in cells
		' 5 to 7.
		If Trim(strFileLineData.strFileCellData(27)) <> "" Then 
			intRtn = XMLItemWrite(strFileLineData.strFileCellData(27), "提出年月日/年", nodeItem)
			intErrCnt = intErrCnt + intRtn
		End If
		
		If Trim(strFileLineData.strFileCellData(28)) <> "" Then 
			intRtn = XMLItemWrite(strFileLineData.strFileCellData(28), "提出年月日/月", nodeItem)
			intErrCnt = intErrCnt + intRtn
		End If
		
		If Trim(strFileLineData.strFileCellData(29)) <> "" Then 
			intRtn = XMLItemWrite(strFileLineData.strFileCellData(29), "提出年月日/日", nodeItem)
			intErrCnt = intErrCnt + intRtn
		End If
		
		If Trim(strFileLineData.strFileCellData(30)) <> "" Then 
			intRtn = XMLItemWrite(strFileLineData.strFileCellData(30), "社会保険労務士の提出代行者名", nodeItem)
			intErrCnt = intErrCnt + intRtn
		End If
		
		If Trim(strFileLineData.strFileCellData(31)) <> "" Then 
			intRtn = XMLItemWrite(strFileLineData.strFileCellData(31), "通知書希望形式", nodeItem)
			intErrCnt = intErrCnt + intRtn
		End If
		
		If Trim(strFileLineData.strFileCellData(32)) <> "" Then 
			intRtn = XMLItemWrite(strFileLineData.strFileCellData(32), "添付書類x郵送", nodeItem)
			intErrCnt = intErrCnt + intRtn
		End If
		
		If Trim(strFileLineData.strFileCellData(33)) <> "" Then 
			intRtn = XMLItemWrite(strFileLineData.strFileCellData(33), "添付書類x電子", nodeItem)
			intErrCnt = intErrCnt + intRtn
		End If
		
		If Trim(strFileLineData.strFileCellData(34)) <> "" Then 
			intRtn = XMLItemWrite(strFileLineData.strFileCellData(34), "添付書類xなし", nodeItem)
			intErrCnt = intErrCnt + intRtn
		End If
		
		' This check comes only after all 32 fields, so one failed write does not stop the later
		' writes, but it does stop the save. The edits held in dom are then discarded rather than
		' written to the working file.
		If intErrCnt <> 0 Then 
			Call ErrLogMake(-40, intSinseiNum, "")
			nodeItem = Nothing
			dom = Nothing
			Exit Function
		End If
		
		' Saving must come before AppointSetFolder, because that call is handed the same path and
		' works from the file on disk.
		intRtn = XMLSave(strStartPath, dom)
		If intRtn <> 0 Then 
			Call ErrLogMake(-46, intSinseiNum, "")
			nodeItem = Nothing
			dom = Nothing
			Exit Function
		End If
		
		'申請書ファイルフォルダ作成
		strFileName = GetFileName(strStartPath)
		' intSinSetNum counts from zero, and adding 1 gives the set number used for the folder and
		' the log line. For example, intSinSetNum 0 gives set 1 and the log text "1 セット目 申請書ファイル作成
		' 完了!".
		intRtn = AppointSetFolder(strStartPath, intSinSetNum + 1, strFileName)
		If intRtn <> 0 Then 
			Call ErrLogMake(-41, intSinseiNum, "")
			nodeItem = Nothing
			dom = Nothing
			Exit Function
		End If
		
		strSinseiUnit.strSinseiFileName = strFileName '作成した申請書のファイル名(フルパス)をセット
		Call GSLogOut(CStr(intSinSetNum + 1) & " セット目 申請書ファイル作成 完了!")
		
		' The MSXML references are dropped on the success path too, just as in each failure exit
		' after the load.
		nodeItem = Nothing
		dom = Nothing
		' This line is reached only when the load, every attempted write, the save and the folder
		' placement all returned 0.
		SetXML20419 = 0
		
	End Function
End Module
