' Builds one application XML file from one parsed input line, following the same stages and cell
' layout as basSetXML80046. Only the FileID stem and the item path prefix differ. The template is
' copied to a fixed temp file, loaded, filled from the line's cells, checked through the summed
' write results, saved, and handed to basIkkatuRun.AppointSetFolder under a one-based set number.
' SetXML80047 returns 0 only when every stage passes and -1 otherwise, and each failing stage logs
' its own code through basErrLogMake. The caller's unit receives the file name only at the end.
Option Strict Off
Option Explicit On

Imports VB = Microsoft.VisualBasic
Module basSetXML80047
	
	''' <summary>
	''' Both the template name (stem plus .xml) and the working copy name (stem plus _01.xml) are
	''' built from this stem, so repeated calls reuse one temp path.
	''' </summary>
	Private Const FileID As String = "495008680047800470"
	
	''' <summary>
	''' intSinSetNum counts from 0; the folder number and the log text add 1. strSinseiUnit is
	''' written only after all stages succeed.
	''' </summary>
	Public Function SetXML80047(ByRef strFileLineData As basIkkatuRun.T_FileData, ByVal intSinSetNum As Short, ByRef strSinseiUnit As basIkkatuRun.ikkatuSinFileUnit) As Short
		
		' A fresh DOM is created per call; XMLLoad fills it from the copied file.
		Dim objSetXML As New MSXML2.DOMDocument60
		' Set by XMLLoad; every item path written below is relative to this node.
		Dim objElem As MSXML2.IXMLDOMNode
		
		Dim i As Short
		Dim intItemSetNum As Short
		Dim intRet As Short
		Dim strSinseiFileName As String
		Dim strTempXMLpath As String
		Dim strBaseXMLpath As String
		Dim strItemPath As String
		
		
		
		' With -1 set first, every early Exit Function returns failure, and only the final
		' statement sets 0.
		SetXML80047 = -1
		objElem = Nothing
		'初期値設定
		intItemSetNum = 0
		
		
		'ベースとなるXMLファイルパス
		strBaseXMLpath = My.Application.Info.DirectoryPath & "\XML\" & FileID & ".xml"
		
		'テンポラリXMLファイルパス
		'@090820!!
		strTempXMLpath = My.Application.Info.DirectoryPath & "\XML\" & FileID & "_01.xml"
		
		
		'本ファイルの0ファイルを申請書作成フォルダーにコピー
		'@090820!!
		FileCopy(strBaseXMLpath, My.Application.Info.DirectoryPath & "\XML\" & FileID & "_01.xml")
		
		
		'申請書ファイルオープン
		intRet = basXMLAccess.XMLLoad(strTempXMLpath, "DataRoot", objSetXML, objElem)
		' Because the template is copied before loading, all edits and the save go to the _01 file
		' and the template stays unchanged. A load failure is logged as -42.
		If intRet <> 0 Then
			Call basErrLogMake.ErrLogMake(-42, basIkkatuRun.intSinseiNum, "")
			Exit Function
		End If
		
		'XMLのアイテムパス設定しながら、データ書込み
		
		strItemPath = "A-250074-001_1/"
		
		' Every write adds its return value to intItemSetNum, and the check further down rejects
		' any nonzero total, so added fields must use the same accumulation. Cells 10 to 15 are
		' read ahead of cells 3 to 9.
		intItemSetNum = intItemSetNum + basSetXMLCom.SetXMLItemWrite(Trim(strFileLineData.strFileCellData(10)), strItemPath & "氏名", objElem)
		intItemSetNum = intItemSetNum + basSetXMLCom.SetXMLItemWrite(Trim(strFileLineData.strFileCellData(11)), strItemPath & "給付金の種類", objElem)
		intItemSetNum = intItemSetNum + basSetXMLCom.SetXMLItemWrite(Trim(strFileLineData.strFileCellData(12)), strItemPath & "事業所番号/事業所番号4桁", objElem)
		intItemSetNum = intItemSetNum + basSetXMLCom.SetXMLItemWrite(Trim(strFileLineData.strFileCellData(13)), strItemPath & "事業所番号/事業所番号6桁", objElem)
		intItemSetNum = intItemSetNum + basSetXMLCom.SetXMLItemWrite(Trim(strFileLineData.strFileCellData(14)), strItemPath & "事業所番号/事業所番号CD", objElem)
		intItemSetNum = intItemSetNum + basSetXMLCom.SetXMLItemWrite(Trim(strFileLineData.strFileCellData(15)), strItemPath & "管轄区分", objElem)
		intItemSetNum = intItemSetNum + basSetXMLCom.SetXMLItemWrite(Trim(strFileLineData.strFileCellData(3)), strItemPath & "被保険者番号/被保険者番号4桁", objElem)
		intItemSetNum = intItemSetNum + basSetXMLCom.SetXMLItemWrite(Trim(strFileLineData.strFileCellData(4)), strItemPath & "被保険者番号/被保険者番号6桁", objElem)
		intItemSetNum = intItemSetNum + basSetXMLCom.SetXMLItemWrite(Trim(strFileLineData.strFileCellData(5)), strItemPath & "被保険者番号/被保険者番号CD", objElem)
		intItemSetNum = intItemSetNum + basSetXMLCom.SetXMLItemWrite(Trim(strFileLineData.strFileCellData(6)), strItemPath & "資格取得年月日/年号", objElem)
		intItemSetNum = intItemSetNum + basSetXMLCom.SetXMLItemWrite(Trim(strFileLineData.strFileCellData(7)), strItemPath & "資格取得年月日/年", objElem)
		intItemSetNum = intItemSetNum + basSetXMLCom.SetXMLItemWrite(Trim(strFileLineData.strFileCellData(8)), strItemPath & "資格取得年月日/月", objElem)
		intItemSetNum = intItemSetNum + basSetXMLCom.SetXMLItemWrite(Trim(strFileLineData.strFileCellData(9)), strItemPath & "資格取得年月日/日", objElem)
		' Cells 66 and 67 belong with these identity fields even though their indexes follow the
		' remark cells.
		intItemSetNum = intItemSetNum + basSetXMLCom.SetXMLItemWrite(Trim(strFileLineData.strFileCellData(66)), strItemPath & "被保険者氏名", objElem)
		intItemSetNum = intItemSetNum + basSetXMLCom.SetXMLItemWrite(Trim(strFileLineData.strFileCellData(67)), strItemPath & "被保険者氏名フリガナ", objElem)
		
		'賃金支払状況
		For i = 0 To 2
			' The base index 16 + 5 * i gives three blocks of five cells: 16 to 20, 21 to 25 and
			' 26 to 30. Each block goes to occurrence i + 1. A child name is passed for the three
			' year-month parts and an empty string for the remaining two elements.
			intItemSetNum = intItemSetNum + basSetXMLCom.SetXMLItemAcc2(2, Trim(strFileLineData.strFileCellData(16 + (i * 5))), strItemPath & "賃金支払状況/賃金支払状況_支給対象年月", CShort(i + 1), "年号", objElem)
			intItemSetNum = intItemSetNum + basSetXMLCom.SetXMLItemAcc2(2, Trim(strFileLineData.strFileCellData(17 + (i * 5))), strItemPath & "賃金支払状況/賃金支払状況_支給対象年月", CShort(i + 1), "年", objElem)
			intItemSetNum = intItemSetNum + basSetXMLCom.SetXMLItemAcc2(2, Trim(strFileLineData.strFileCellData(18 + (i * 5))), strItemPath & "賃金支払状況/賃金支払状況_支給対象年月", CShort(i + 1), "月", objElem)
			intItemSetNum = intItemSetNum + basSetXMLCom.SetXMLItemAcc2(2, Trim(strFileLineData.strFileCellData(19 + (i * 5))), strItemPath & "賃金支払状況/支給対象年月に支払われた賃金額", CShort(i + 1), "", objElem)
			intItemSetNum = intItemSetNum + basSetXMLCom.SetXMLItemAcc2(2, Trim(strFileLineData.strFileCellData(20 + (i * 5))), strItemPath & "賃金支払状況/賃金の減額のあった日数", CShort(i + 1), "", objElem)
		Next 
		
		
		
		'その他賃金に関する特記事項
		For i = 0 To 2
			' Cells 31, 32 and 33 become occurrences 1, 2 and 3 of one repeated element.
			intItemSetNum = intItemSetNum + basSetXMLCom.SetXMLItemAcc2(2, Trim(strFileLineData.strFileCellData(31 + (i * 1))), strItemPath & "その他賃金に関する特記事項", CShort(i + 1), "", objElem)
		Next 
		
		
		
		
		' Single writes from here read cells 34 to 58 in order.
		intItemSetNum = intItemSetNum + basSetXMLCom.SetXMLItemWrite(Trim(strFileLineData.strFileCellData(34)), strItemPath & "事業主証明欄/事業主証明年月日/年号", objElem)
		intItemSetNum = intItemSetNum + basSetXMLCom.SetXMLItemWrite(Trim(strFileLineData.strFileCellData(35)), strItemPath & "事業主証明欄/事業主証明年月日/年", objElem)
		intItemSetNum = intItemSetNum + basSetXMLCom.SetXMLItemWrite(Trim(strFileLineData.strFileCellData(36)), strItemPath & "事業主証明欄/事業主証明年月日/月", objElem)
		intItemSetNum = intItemSetNum + basSetXMLCom.SetXMLItemWrite(Trim(strFileLineData.strFileCellData(37)), strItemPath & "事業主証明欄/事業主証明年月日/日", objElem)
		intItemSetNum = intItemSetNum + basSetXMLCom.SetXMLItemWrite(Trim(strFileLineData.strFileCellData(38)), strItemPath & "事業主証明欄/事業所名_所在地", objElem)
		intItemSetNum = intItemSetNum + basSetXMLCom.SetXMLItemWrite(Trim(strFileLineData.strFileCellData(39)), strItemPath & "事業主証明欄/事業所_電話番号/市外局番", objElem)
		intItemSetNum = intItemSetNum + basSetXMLCom.SetXMLItemWrite(Trim(strFileLineData.strFileCellData(40)), strItemPath & "事業主証明欄/事業所_電話番号/市内局番", objElem)
		intItemSetNum = intItemSetNum + basSetXMLCom.SetXMLItemWrite(Trim(strFileLineData.strFileCellData(41)), strItemPath & "事業主証明欄/事業所_電話番号/加入者番号", objElem)
		intItemSetNum = intItemSetNum + basSetXMLCom.SetXMLItemWrite(Trim(strFileLineData.strFileCellData(42)), strItemPath & "事業主証明欄/事業主氏名", objElem)
		intItemSetNum = intItemSetNum + basSetXMLCom.SetXMLItemWrite(Trim(strFileLineData.strFileCellData(43)), strItemPath & "申請欄/申請年月日/年号", objElem)
		intItemSetNum = intItemSetNum + basSetXMLCom.SetXMLItemWrite(Trim(strFileLineData.strFileCellData(44)), strItemPath & "申請欄/申請年月日/年", objElem)
		intItemSetNum = intItemSetNum + basSetXMLCom.SetXMLItemWrite(Trim(strFileLineData.strFileCellData(45)), strItemPath & "申請欄/申請年月日/月", objElem)
		intItemSetNum = intItemSetNum + basSetXMLCom.SetXMLItemWrite(Trim(strFileLineData.strFileCellData(46)), strItemPath & "申請欄/申請年月日/日", objElem)
		intItemSetNum = intItemSetNum + basSetXMLCom.SetXMLItemWrite(Trim(strFileLineData.strFileCellData(47)), strItemPath & "申請欄/あて先", objElem)
		intItemSetNum = intItemSetNum + basSetXMLCom.SetXMLItemWrite(Trim(strFileLineData.strFileCellData(48)), strItemPath & "申請欄/申請者氏名", objElem)
		intItemSetNum = intItemSetNum + basSetXMLCom.SetXMLItemWrite(Trim(strFileLineData.strFileCellData(49)), strItemPath & "社会保険労務士記載欄/作成年月日_提出代行者_事務代理者", objElem)
		intItemSetNum = intItemSetNum + basSetXMLCom.SetXMLItemWrite(Trim(strFileLineData.strFileCellData(50)), strItemPath & "社会保険労務士記載欄/社会保険労務士_氏名", objElem)
		intItemSetNum = intItemSetNum + basSetXMLCom.SetXMLItemWrite(Trim(strFileLineData.strFileCellData(51)), strItemPath & "社会保険労務士記載欄/電話番号/市外局番", objElem)
		intItemSetNum = intItemSetNum + basSetXMLCom.SetXMLItemWrite(Trim(strFileLineData.strFileCellData(52)), strItemPath & "社会保険労務士記載欄/電話番号/市内局番", objElem)
		intItemSetNum = intItemSetNum + basSetXMLCom.SetXMLItemWrite(Trim(strFileLineData.strFileCellData(53)), strItemPath & "社会保険労務士記載欄/電話番号/加入者番号", objElem)
		intItemSetNum = intItemSetNum + basSetXMLCom.SetXMLItemWrite(Trim(strFileLineData.strFileCellData(54)), strItemPath & "備考欄/賃金締切日", objElem)
		intItemSetNum = intItemSetNum + basSetXMLCom.SetXMLItemWrite(Trim(strFileLineData.strFileCellData(55)), strItemPath & "備考欄/賃金支払日_当翌月", objElem)
		intItemSetNum = intItemSetNum + basSetXMLCom.SetXMLItemWrite(Trim(strFileLineData.strFileCellData(56)), strItemPath & "備考欄/賃金支払日", objElem)
		intItemSetNum = intItemSetNum + basSetXMLCom.SetXMLItemWrite(Trim(strFileLineData.strFileCellData(57)), strItemPath & "備考欄/賃金形態", objElem)
		intItemSetNum = intItemSetNum + basSetXMLCom.SetXMLItemWrite(Trim(strFileLineData.strFileCellData(58)), strItemPath & "備考欄/賃金形態_その他", objElem)
		
		For i = 0 To 2
			' Cells 59 to 61 map to occurrences 1 to 3, and the next single write reads cell 62.
			intItemSetNum = intItemSetNum + basSetXMLCom.SetXMLItemAcc2(2, Trim(strFileLineData.strFileCellData(59 + (i * 1))), strItemPath & "備考欄/所定労働日数", CShort(i + 1), "", objElem)
		Next 
		
		
		intItemSetNum = intItemSetNum + basSetXMLCom.SetXMLItemWrite(Trim(strFileLineData.strFileCellData(62)), strItemPath & "備考欄/通勤手当有無", objElem)
		intItemSetNum = intItemSetNum + basSetXMLCom.SetXMLItemWrite(Trim(strFileLineData.strFileCellData(63)), strItemPath & "備考欄/通勤手当の期間", objElem)
		intItemSetNum = intItemSetNum + basSetXMLCom.SetXMLItemWrite(Trim(strFileLineData.strFileCellData(64)), strItemPath & "備考欄/通勤手当の期間_その他", objElem)
		intItemSetNum = intItemSetNum + basSetXMLCom.SetXMLItemWrite(Trim(strFileLineData.strFileCellData(65)), strItemPath & "備考欄/備考", objElem)
		' Cells 68 and 69 are the last read; 66 and 67 were handled near the top.
		intItemSetNum = intItemSetNum + basSetXMLCom.SetXMLItemWrite(Trim(strFileLineData.strFileCellData(68)), strItemPath & "公文書XML返戻希望の有無", objElem)
		intItemSetNum = intItemSetNum + basSetXMLCom.SetXMLItemWrite(Trim(strFileLineData.strFileCellData(69)), strItemPath & "申請者用自由入力欄", objElem)
		
		
		'書込み項目数チェック
		If intItemSetNum <> 0 Then
			' A nonzero total exits before XMLSave, so this function saves nothing from this call.
			' It is logged as -40 and both DOM references are released.
			Call basErrLogMake.ErrLogMake(-40, basIkkatuRun.intSinseiNum, "")
			objElem = Nothing
			objSetXML = Nothing
			Exit Function
		End If
		
		
		'-------------
		'XMLファイル保存
		intRet = basXMLAccess.XMLSave(strTempXMLpath, objSetXML)
		' The DOM is saved back to the temp path it was loaded from; a failure is logged as -46.
		If intRet <> 0 Then
			Call basErrLogMake.ErrLogMake(-46, basIkkatuRun.intSinseiNum, "")
			objElem = Nothing
			objSetXML = Nothing
			Exit Function
		End If
		
		
		'XMLファイルをセット枚数文フォルダーに移動する
		'----
		
		'申請書ファイル名
		strSinseiFileName = basIkkatuRun.GetFileName(strTempXMLpath)
		
		
		'セット枚数文フォルダーの作成
		intRet = basIkkatuRun.AppointSetFolder(strTempXMLpath, intSinSetNum + 1, strSinseiFileName)
		' The saved temp path, its file name and the one-based set number go to AppointSetFolder,
		' which runs only after a successful save. A nonzero result is logged as -41. On success
		' the name is stored in the caller's unit and a completion line such as "1 セット目 ..." for
		' intSinSetNum = 0 is logged.
		If intRet <> 0 Then
			Call basErrLogMake.ErrLogMake(-41, basIkkatuRun.intSinseiNum, "")
			objElem = Nothing
			objSetXML = Nothing
			Exit Function
		End If
		
		
		'----
		
		'申請書ファイル名
		strSinseiUnit.strSinseiFileName = strSinseiFileName
		
		'GS用のログファイルを出力
		Call basIkkatu.GSLogOut(CStr(intSinSetNum + 1) & " セット目 申請書ファイル作成 完了!")
		
		'--------------
		
		
		objElem = Nothing
		' References are cleared as in the failure branches, and then the result changes from -1
		' to 0.
		objSetXML = Nothing
		
		'正常終了
		SetXML80047 = 0
		
	End Function 'SetXML80047
	
End Module
