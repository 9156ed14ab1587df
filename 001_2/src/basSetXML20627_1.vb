' Fills one application form XML from a single input data line and places it in the folder for one
' numbered set. The function copies a template XML named by FileID to a working "_01" copy and
' loads it. It then writes cells 3 through 20 of the line into fixed element paths under the root
' node, saves the file, and hands it to AppointSetFolder. Each step runs only if the one before it
' succeeded, and each failure logs its own error code. On success the placed file name is written
' back into the caller's unit record.
Option Strict Off
Option Explicit On

Imports VB = Microsoft.VisualBasic
Module basSetXML20627_1
	
	'********************************************************************************
	' 機能      : 申請書ファイルへの内容出力処理
	'           : 1.各項目情報をXMLファイルに書き込み
	'           : 2.XMLファイルをセットする
	'
	' 返り値    : 0    = 正常
	'           : 0以外= 異常
	'
	' 機能説明  : 申請書ファイルへの内容出力処理を行う
	'           : 1.各項目情報をXML形式に変換し、ファイルに書き込む
	'           : 2.写しファイル、宛名ファイルを指定のフォルダにセットする
	'
	' 備考      : なし
	'********************************************************************************
	
	Private Const FileID As String = "495000020627030273"
	
	''' <summary>
	''' strFileLineData supplies the values by fixed cell index, and strSinseiUnit receives the
	''' resulting file name. intSinSetNum is incremented before use, so 0 means set 1. The function
	''' returns 0 on success and -1 on any failure.
	''' </summary>
	Public Function SetXML20627_1(ByRef strFileLineData As basIkkatuRun.T_FileData, ByVal intSinSetNum As Short, ByRef strSinseiUnit As basIkkatuRun.ikkatuSinFileUnit) As Short
		'== 機能 ==先頭へ戻る==================================================================
		'   申請書ファイルへの内容出力処理
		'      1.各項目情報をXMLファイルに書き込み
		'      2.XMLファイルをセットする
		'
		'=== 返り値 ==============================================================
		' INTEGER    : 0    = 正常
		'            : 0以外= 異常
		'========================================================================
		
		Dim objXML As New MSXML2.DOMDocument60
		Dim objRootNode As MSXML2.IXMLDOMNode
		Dim intResult As Short
		Dim strXMLSearch As String
		Dim intErrFlg As Short
		Dim strFileName As String
		Dim strSrcFileName As String
		
		objRootNode = Nothing
		' Starting at -1 means every early Exit Function below reports failure without setting the
		' value again. Only the final step sets 0.
		SetXML20627_1 = -1
		
		strSrcFileName = My.Application.Info.DirectoryPath & "\XML\" & FileID & ".xml"
		' FileCopy overwrites the "_01" working file on each call, so values written for an
		' earlier set never carry over. Only the copy is loaded and changed; the template is left
		' as it is.
		FileCopy(strSrcFileName, My.Application.Info.DirectoryPath & "\XML\" & FileID & "_01.xml")
		strFileName = My.Application.Info.DirectoryPath & "\XML\" & FileID & "_01.xml"

		'   XMLファイルのロード
		intResult = XMLLoad(strFileName, "DataRoot/A-250999-002_1", objXML, objRootNode)
		' A load failure logs code -42 before anything is written.
		If intResult <> 0 Then
			'エラーログ書き込み
			Call ErrLogMake(-42, intSinseiNum, "")
			Exit Function
		End If
		
		'=================================================================================
		'　 項目ごとに処理を繰り返す
		'=================================================================================
		If Trim((strFileLineData.strFileCellData(3))) <> "" Then
			' ①　XMLファイルへの項目挿入

			intResult = XMLItemWrite((strFileLineData.strFileCellData(3)), "事業所番号/事業所番号4桁", objRootNode)
			' A cell that is empty or only spaces is skipped, so that element keeps whatever the
			' template holds. Each XMLItemWrite result is added to intErrFlg rather than checked
			' at once, so every item is attempted before failure is judged.
			intErrFlg = intErrFlg + intResult
		End If
		If Trim((strFileLineData.strFileCellData(4))) <> "" Then
			' ①　XMLファイルへの項目挿入

			intResult = XMLItemWrite((strFileLineData.strFileCellData(4)), "事業所番号/事業所番号6桁", objRootNode)
			intErrFlg = intErrFlg + intResult
		End If
		If Trim((strFileLineData.strFileCellData(5))) <> "" Then
			' ①　XMLファイルへの項目挿入

			intResult = XMLItemWrite((strFileLineData.strFileCellData(5)), "事業所番号/事業所番号CD", objRootNode)
			intErrFlg = intErrFlg + intResult
		End If
		If Trim((strFileLineData.strFileCellData(6))) <> "" Then
			' ①　XMLファイルへの項目挿入

			intResult = XMLItemWrite((strFileLineData.strFileCellData(6)), "被保険者番号/被保険者番号4桁", objRootNode)
			intErrFlg = intErrFlg + intResult
		End If
		If Trim((strFileLineData.strFileCellData(7))) <> "" Then
			' ①　XMLファイルへの項目挿入

			intResult = XMLItemWrite((strFileLineData.strFileCellData(7)), "被保険者番号/被保険者番号6桁", objRootNode)
			intErrFlg = intErrFlg + intResult
		End If
		If Trim((strFileLineData.strFileCellData(8))) <> "" Then
			' ①　XMLファイルへの項目挿入

			intResult = XMLItemWrite((strFileLineData.strFileCellData(8)), "被保険者番号/被保険者番号CD", objRootNode)
			intErrFlg = intErrFlg + intResult
		End If
		If Trim((strFileLineData.strFileCellData(9))) <> "" Then
			' ①　XMLファイルへの項目挿入

			intResult = XMLItemWrite((strFileLineData.strFileCellData(9)), "離職者氏名", objRootNode)
			intErrFlg = intErrFlg + intResult
		End If
		If Trim((strFileLineData.strFileCellData(10))) <> "" Then
			' ①　XMLファイルへの項目挿入

			intResult = XMLItemWrite((strFileLineData.strFileCellData(10)), "資格取得年月日/年号", objRootNode)
			intErrFlg = intErrFlg + intResult
		End If
		If Trim((strFileLineData.strFileCellData(11))) <> "" Then
			' ①　XMLファイルへの項目挿入

			intResult = XMLItemWrite((strFileLineData.strFileCellData(11)), "資格取得年月日/年", objRootNode)
			intErrFlg = intErrFlg + intResult
		End If
		If Trim((strFileLineData.strFileCellData(12))) <> "" Then
			' ①　XMLファイルへの項目挿入

			intResult = XMLItemWrite((strFileLineData.strFileCellData(12)), "資格取得年月日/月", objRootNode)
			intErrFlg = intErrFlg + intResult
		End If
		If Trim((strFileLineData.strFileCellData(13))) <> "" Then
			' ①　XMLファイルへの項目挿入

			intResult = XMLItemWrite((strFileLineData.strFileCellData(13)), "資格取得年月日/日", objRootNode)
			intErrFlg = intErrFlg + intResult
		End If
		If Trim((strFileLineData.strFileCellData(14))) <> "" Then
			' ①　XMLファイルへの項目挿入

			intResult = XMLItemWrite((strFileLineData.strFileCellData(14)), "離職年月日/年号", objRootNode)
			intErrFlg = intErrFlg + intResult
		End If
		If Trim((strFileLineData.strFileCellData(15))) <> "" Then
			' ①　XMLファイルへの項目挿入

			intResult = XMLItemWrite((strFileLineData.strFileCellData(15)), "離職年月日/年", objRootNode)
			intErrFlg = intErrFlg + intResult
		End If
		If Trim((strFileLineData.strFileCellData(16))) <> "" Then
			' ①　XMLファイルへの項目挿入

			intResult = XMLItemWrite((strFileLineData.strFileCellData(16)), "離職年月日/月", objRootNode)
			intErrFlg = intErrFlg + intResult
		End If
		If Trim((strFileLineData.strFileCellData(17))) <> "" Then
			' ①　XMLファイルへの項目挿入

			intResult = XMLItemWrite((strFileLineData.strFileCellData(17)), "離職年月日/日", objRootNode)
			intErrFlg = intErrFlg + intResult
		End If
		If Trim((strFileLineData.strFileCellData(18))) <> "" Then
			' ①　XMLファイルへの項目挿入

			intResult = XMLItemWrite((strFileLineData.strFileCellData(18)), "所定労働時間/時間", objRootNode)
			intErrFlg = intErrFlg + intResult
		End If
		If Trim((strFileLineData.strFileCellData(19))) <> "" Then
			' ①　XMLファイルへの項目挿入

			intResult = XMLItemWrite((strFileLineData.strFileCellData(19)), "所定労働時間/分", objRootNode)
			intErrFlg = intErrFlg + intResult
		End If
		If Trim((strFileLineData.strFileCellData(20))) <> "" Then
			' ①　XMLファイルへの項目挿入

			intResult = XMLItemWrite((strFileLineData.strFileCellData(20)), "資格喪失届出チェック", objRootNode)
			intErrFlg = intErrFlg + intResult
		End If
		' A nonzero total after all items logs -40 and stops before saving. The working copy then
		' still holds only the template content.
		If intErrFlg <> 0 Then
			Call ErrLogMake(-40, intSinseiNum, "")
			objRootNode = Nothing
			objXML = Nothing
			Exit Function
		End If
		
		'   XMLファイルのセーブ
		intResult = XMLSave(strFileName, objXML)
		' A save failure logs -46, and the file is not placed in the set folder.
		If intResult <> 0 Then
			'エラーログ書き込み
			Call ErrLogMake(-46, intSinseiNum, "")
			objRootNode = Nothing
			objXML = Nothing
			Exit Function
		End If
		'   申請書ファイルのセット
		strXMLSearch = GetFileName(strFileName)
		' strXMLSearch holds the name GetFileName returns for the working file. The one-based set
		' number is passed here, so intSinSetNum 2 places the file in set 3.
		intResult = AppointSetFolder(strFileName, CShort(intSinSetNum + 1), strXMLSearch)
		If intResult <> 0 Then
			'エラーログ書き込み
			Call ErrLogMake(-41, intSinseiNum, "")
			objRootNode = Nothing
			objXML = Nothing
			Exit Function
		End If
		' The caller's unit record gets the file name only after placement has succeeded. A failed
		' call leaves that field unchanged.
		strSinseiUnit.strSinseiFileName = strXMLSearch
		' The log message uses the same one-based set number as the folder placement.
		Call GSLogOut(CStr(intSinSetNum + 1) & " セット目 申請書ファイル作成 完了!")
		objRootNode = Nothing
		objXML = Nothing
		' Both objects are released before 0 is returned, as on each failure path after the load.
		SetXML20627_1 = 0
		
	End Function
End Module
