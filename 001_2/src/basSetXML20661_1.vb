' Fills one XML application form from a single row of input data and hands the result to the set's
' folder. SetXML20661_1 copies the bundled template to a working copy and loads it. It writes
' cells 3 through 20 of the row into fixed element paths under one page node, then saves the copy.
' It passes the copy to AppointSetFolder and records its name in the set unit. Each failing stage
' logs its own error code and leaves the result at -1.
Option Strict Off
Option Explicit On
Imports VB = Microsoft.VisualBasic
Module basSetXML20661_1
	'
	' XML設定モジュール　資格喪失確認届【４桁】【Ｖ−Ｃarrow】専用
	'
	Private Const FileID As String = "495000020661030312" '帳票ＩＤ
	
	''' <summary>
	''' Returns 0 only when the load, the item writes, the save and the folder placement all pass.
	''' intSinSetNum is zero-based, since one is added for the folder and the log text, so set 0 is
	''' logged as "1 セット目".
	''' </summary>
	Public Function SetXML20661_1(ByRef strFileLineData As basIkkatuRun.T_FileData, ByVal intSinSetNum As Short, ByRef strSinseiUnit As basIkkatuRun.ikkatuSinFileUnit) As Short
		Dim wAppPath As String
		Dim intRet As Short '関数戻り値
        Dim DOMDoc As New MSXML2.DOMDocument60
		Dim oNode As MSXML2.IXMLDOMNode
		oNode = Nothing
		Dim wErr As Short
		Dim wLoadName As String
		Dim strXmlParamName As String 'XMLファイルパスの引数
		
		' The result is preset to -1 so that every early Exit Function reports failure without
		' setting it again.
		SetXML20661_1 = -1
		
		'雇用保険適用事業所設置届XMLファイル読込
		wAppPath = My.Application.Info.DirectoryPath & "\XML\495000020661030312.xml"
		
		' All writes go to the _01 copy, so the bundled template file itself is never edited by
		' this function.
		Call FileCopy(wAppPath, My.Application.Info.DirectoryPath & "\XML\495000020661030312_01.xml")
		strXmlParamName = My.Application.Info.DirectoryPath & "\XML\495000020661030312_01.xml"
		' oNode, as set by this load, is the node passed to every SetXMLItemWrite call below.
		intRet = XMLLoad(strXmlParamName, "DataRoot", DOMDoc, oNode)


		If intRet <> 0 Then
			Call ErrLogMake(-42, intSinseiNum, "")
			Exit Function
		End If

		'--------------------------------------------------------
		'帳票一枚目項目設定
		'--------------------------------------------------------
		wLoadName = "A-250999-002_1/"

		'事業所番号４桁
		wErr = wErr + SetXMLItemWrite(Trim(strFileLineData.strFileCellData(3)), wLoadName & "事業所番号/事業所番号4桁", oNode)
		'事業所番号６桁
		wErr = wErr + SetXMLItemWrite(Trim(strFileLineData.strFileCellData(4)), wLoadName & "事業所番号/事業所番号6桁", oNode)
		'事業所番号CD
		wErr = wErr + SetXMLItemWrite(Trim(strFileLineData.strFileCellData(5)), wLoadName & "事業所番号/事業所番号CD", oNode)

		'被保険者番号４桁
		wErr = wErr + SetXMLItemWrite(Trim(strFileLineData.strFileCellData(6)), wLoadName & "被保険者番号/被保険者番号4桁", oNode)
		'被保険者番号６桁
		wErr = wErr + SetXMLItemWrite(Trim(strFileLineData.strFileCellData(7)), wLoadName & "被保険者番号/被保険者番号6桁", oNode)
		'被保険者番号CD
		wErr = wErr + SetXMLItemWrite(Trim(strFileLineData.strFileCellData(8)), wLoadName & "被保険者番号/被保険者番号CD", oNode)

		'離職者氏名
		wErr = wErr + SetXMLItemWrite(Trim(strFileLineData.strFileCellData(9)), wLoadName & "離職者氏名", oNode)

		'資格取得年月日(年号)
		wErr = wErr + SetXMLItemWrite(Trim(strFileLineData.strFileCellData(10)), wLoadName & "資格取得年月日/年号", oNode)
		'資格取得年月日(年)
		wErr = wErr + SetXMLItemWrite(Trim(strFileLineData.strFileCellData(11)), wLoadName & "資格取得年月日/年", oNode)
		'資格取得年月日(月)
		wErr = wErr + SetXMLItemWrite(Trim(strFileLineData.strFileCellData(12)), wLoadName & "資格取得年月日/月", oNode)
		'資格取得年月日(日)
		wErr = wErr + SetXMLItemWrite(Trim(strFileLineData.strFileCellData(13)), wLoadName & "資格取得年月日/日", oNode)

		'離職年月日(年号)
		wErr = wErr + SetXMLItemWrite(Trim(strFileLineData.strFileCellData(14)), wLoadName & "離職年月日/年号", oNode)
		'離職年月日(年)
		wErr = wErr + SetXMLItemWrite(Trim(strFileLineData.strFileCellData(15)), wLoadName & "離職年月日/年", oNode)
		'離職年月日(月)
		wErr = wErr + SetXMLItemWrite(Trim(strFileLineData.strFileCellData(16)), wLoadName & "離職年月日/月", oNode)
		'離職年月日(日)
		wErr = wErr + SetXMLItemWrite(Trim(strFileLineData.strFileCellData(17)), wLoadName & "離職年月日/日", oNode)

		'所定労働時間(時間)
		wErr = wErr + SetXMLItemWrite(Trim(strFileLineData.strFileCellData(18)), wLoadName & "所定労働時間/時間", oNode)
		'所定労働時間(分)
		wErr = wErr + SetXMLItemWrite(Trim(strFileLineData.strFileCellData(19)), wLoadName & "所定労働時間/分", oNode)

		'資格喪失届出のチェック
		wErr = wErr + SetXMLItemWrite(Trim(strFileLineData.strFileCellData(20)), wLoadName & "資格喪失届出チェック", oNode)


		' The writes do not stop at the first failure. Their 18 results are summed and checked
		' once, so if two writes each return 1, wErr is 2 and the form is not saved.
		If wErr <> 0 Then
			Call ErrLogMake(-40, intSinseiNum, "")
			oNode = Nothing
			DOMDoc = Nothing
			Exit Function
		End If
		'--------------------------------------------------------

		'雇用保険適用事業所設置届XMLファイルセーブ処理へ
		intRet = XMLSave(strXmlParamName, DOMDoc)

		If intRet <> 0 Then
			Call ErrLogMake(-46, intSinseiNum, "")
			oNode = Nothing
			DOMDoc = Nothing
			Exit Function
		End If

		'ファイルパス取得〜申請書格納フォルダ移動
		Dim SinseisyoFileName As String
		' The name is taken from the working copy's path before placement, so it can be passed to
		' AppointSetFolder and stored afterwards.
		SinseisyoFileName = GetFileName(strXmlParamName)

		intRet = AppointSetFolder(strXmlParamName, intSinSetNum + 1, SinseisyoFileName)

		If intRet <> 0 Then
			Call ErrLogMake(-41, intSinseiNum, "")
			oNode = Nothing
			DOMDoc = Nothing
			Exit Function
		End If

		' The file name is stored only after placement succeeds.
		strSinseiUnit.strSinseiFileName = SinseisyoFileName
		Call GSLogOut(intSinSetNum + 1 & " セット目 申請書ファイル作成 完了!")

		'---------------------------------------------------------

		oNode = Nothing
		' The DOM references are released on the success path just as on each error path.
		DOMDoc = Nothing
		SetXML20661_1 = 0

	End Function
End Module
