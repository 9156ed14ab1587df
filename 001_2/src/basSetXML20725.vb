' Turns one parsed input line into an XML application form file. A template named after FileID is
' copied over a working _01.xml file in the application's XML folder, loaded at its DataRoot node
' and filled from trimmed cells of strFileLineData. After all writes, the document is saved to the
' working copy and passed to basIkkatuRun.AppointSetFolder for the numbered submission set. Only
' then does the caller's ikkatuSinFileUnit receive the file name.
Option Strict Off
Option Explicit On

Imports VB = Microsoft.VisualBasic

Module basSetXML20725
	'********************************************************************************
	'*  処理名　：申請書データ２
	'*
	'*  戻り値　：Ret:0       ：申請書インターフェイスファイル作成成功
	'*　　　　　：Ret:Negative：申請書インターフェイスファイル作成失敗
	'********************************************************************************

	Private Const FileID As String = "495000020725030523"

	''' <summary>
	''' Returns 0 on success and -1 on every failure. The cause is logged through ErrLogMake: -42
	''' for load, -40 for item writes, -46 for save and -41 for folder placement. strSinseiUnit
	''' changes only on success.
	''' </summary>
	Public Function SetXML20725(ByRef strFileLineData As T_FileData, ByVal intSinSetNum As Short, ByRef strSinseiUnit As ikkatuSinFileUnit) As Short
		'******************************************************************************
		'*  処理概要　：XMLインターフェイスファイル入力書込処理
		'*  戻り値　：0 :正常　　　　  0以外：エラー
		'*　作成日　：2009/07/14
		'******************************************************************************

		Dim objXmlDom As New MSXML2.DOMDocument60
		' Passed to XMLLoad with the name DataRoot, then used as the base node for every item
		' write.
		Dim objBaseNode As MSXML2.IXMLDOMNode = Nothing
		' Relies on the Short default of 0, so the running sum of item write results starts at
		' zero.
		Dim Ret As Short
		Dim RetC As Short
		Dim strCopyFileName As String
		Dim strKey As String

		Dim strXmlFilePath As String
		Dim strTempPath As String

		' Preset so that each early exit and the Negative label return -1 without assigning again.
		' FileCopy errors, such as a missing template, are not turned into a code and reach the
		' caller as exceptions.
		SetXML20725 = -1

		'XMLファイルのパスを設定
		strCopyFileName = My.Application.Info.DirectoryPath & "\XML\" & FileID & ".xml"

		'XMLファイルコピー
		FileCopy(strCopyFileName, My.Application.Info.DirectoryPath & "\XML\" & FileID & "_01.xml")
		'送付ファイル作成先指定
		strTempPath = My.Application.Info.DirectoryPath & "\XML\" & FileID & "_01.xml"

		'XMLオープン処理
		RetC = basXMLAccess.XMLLoad(strTempPath, "DataRoot", objXmlDom, objBaseNode)

		'XMLオープン処理でエラーの場合
		If RetC <> 0 Then
			' Returns the preset -1 at once rather than going through Negative; the fresh working
			' copy is left on disk.
			Call ErrLogMake(-42, intSinseiNum, "")
			Exit Function
		End If

		' Each key is this prefix plus an element path; for example, the creation year is written
		' under "A-330394-001_1/作成年月日/年".
		strKey = "A-330394-001_1/"

		'データコード
		Ret = Ret + basSetXMLCom.SetXMLItemWrite(Trim(strFileLineData.strFileCellData(3)), strKey & "識別情報x提出元ID", objBaseNode)
		' Every cell is trimmed before it is written. The pairing of cell index to element is
		' fixed here, so any change to the input column layout must be mirrored in these indexes.
		Ret = Ret + basSetXMLCom.SetXMLItemWrite(Trim(strFileLineData.strFileCellData(4)), strKey & "識別情報x通番", objBaseNode)

		'作成年月日
		Ret = Ret + basSetXMLCom.SetXMLItemWrite(Trim(strFileLineData.strFileCellData(5)), strKey & "作成年月日/年", objBaseNode)
		Ret = Ret + basSetXMLCom.SetXMLItemWrite(Trim(strFileLineData.strFileCellData(6)), strKey & "作成年月日/月", objBaseNode)
		Ret = Ret + basSetXMLCom.SetXMLItemWrite(Trim(strFileLineData.strFileCellData(7)), strKey & "作成年月日/日", objBaseNode)

		'2018/11/26
		Ret = Ret + basSetXMLCom.SetXMLItemWrite(Trim(strFileLineData.strFileCellData(38)), strKey & "事業所整理記号x都道府県コード", objBaseNode)

		'事業所整理記号
		Ret = Ret + basSetXMLCom.SetXMLItemWrite(Trim(strFileLineData.strFileCellData(8)), strKey & "事業所整理記号x郡市区記号", objBaseNode)
		Ret = Ret + basSetXMLCom.SetXMLItemWrite(Trim(strFileLineData.strFileCellData(9)), strKey & "事業所整理記号x事業所記号", objBaseNode)

		Ret = Ret + basSetXMLCom.SetXMLItemWrite(Trim(strFileLineData.strFileCellData(10)), strKey & "事業所番号", objBaseNode)
		' Form counts pass through as text and nothing here adds them up, so the total written
		' from cell 17 is whatever the input supplies.
		Ret = Ret + basSetXMLCom.SetXMLItemWrite(Trim(strFileLineData.strFileCellData(11)), strKey & "届書総件数x資格取得届70歳以上被用者該当届", objBaseNode)
		Ret = Ret + basSetXMLCom.SetXMLItemWrite(Trim(strFileLineData.strFileCellData(35)), strKey & "届書数x被扶養者異動国年3号被保険者関係届", objBaseNode)
		Ret = Ret + basSetXMLCom.SetXMLItemWrite(Trim(strFileLineData.strFileCellData(12)), strKey & "届書数x資格喪失届70歳以上被用者不該当届", objBaseNode)
		Ret = Ret + basSetXMLCom.SetXMLItemWrite(Trim(strFileLineData.strFileCellData(14)), strKey & "届書数x月額変更届70歳以上被用者月額変更届", objBaseNode)
		Ret = Ret + basSetXMLCom.SetXMLItemWrite(Trim(strFileLineData.strFileCellData(15)), strKey & "届書数x算定基礎届70歳以上被用者算定基礎届", objBaseNode)
		Ret = Ret + basSetXMLCom.SetXMLItemWrite(Trim(strFileLineData.strFileCellData(16)), strKey & "届書数x賞与支払届70歳以上被用者賞与支払届", objBaseNode)
		Ret = Ret + basSetXMLCom.SetXMLItemWrite(Trim(strFileLineData.strFileCellData(17)), strKey & "届書総件数x届書合計", objBaseNode)

		'2018/11/28 追加
		Ret = Ret + basSetXMLCom.SetXMLItemWrite(Trim(strFileLineData.strFileCellData(36)), strKey & "届書総件数x国年x国民年金第3号被保険者関係届", objBaseNode)
		' The national pension total likewise comes straight from cell 37 and is not derived from
		' cell 36.
		Ret = Ret + basSetXMLCom.SetXMLItemWrite(Trim(strFileLineData.strFileCellData(37)), strKey & "届書総件数x国年x届書合計", objBaseNode)

		Ret = Ret + basSetXMLCom.SetXMLItemWrite(Trim(strFileLineData.strFileCellData(18)), strKey & "備考", objBaseNode)

		'事業所所在地
		Ret = Ret + basSetXMLCom.SetXMLItemWrite(Trim(strFileLineData.strFileCellData(19)), strKey & "事業所所在地x郵便番号x親番号", objBaseNode)
		Ret = Ret + basSetXMLCom.SetXMLItemWrite(Trim(strFileLineData.strFileCellData(20)), strKey & "事業所所在地x郵便番号x子番号", objBaseNode)
		Ret = Ret + basSetXMLCom.SetXMLItemWrite(Trim(strFileLineData.strFileCellData(21)), strKey & "事業所所在地", objBaseNode)

		Ret = Ret + basSetXMLCom.SetXMLItemWrite(Trim(strFileLineData.strFileCellData(22)), strKey & "事業所名称", objBaseNode)
		Ret = Ret + basSetXMLCom.SetXMLItemWrite(Trim(strFileLineData.strFileCellData(23)), strKey & "事業主氏名", objBaseNode)

		'電話番号
		Ret = Ret + basSetXMLCom.SetXMLItemWrite(Trim(strFileLineData.strFileCellData(24)), strKey & "電話番号/市外局番", objBaseNode)
		Ret = Ret + basSetXMLCom.SetXMLItemWrite(Trim(strFileLineData.strFileCellData(25)), strKey & "電話番号/局番", objBaseNode)
		Ret = Ret + basSetXMLCom.SetXMLItemWrite(Trim(strFileLineData.strFileCellData(26)), strKey & "電話番号/番号", objBaseNode)

		'提出年月日
		Ret = Ret + basSetXMLCom.SetXMLItemWrite(Trim(strFileLineData.strFileCellData(27)), strKey & "提出年月日/年", objBaseNode)
		Ret = Ret + basSetXMLCom.SetXMLItemWrite(Trim(strFileLineData.strFileCellData(28)), strKey & "提出年月日/月", objBaseNode)
		Ret = Ret + basSetXMLCom.SetXMLItemWrite(Trim(strFileLineData.strFileCellData(29)), strKey & "提出年月日/日", objBaseNode)

		Ret = Ret + basSetXMLCom.SetXMLItemWrite(Trim(strFileLineData.strFileCellData(30)), strKey & "社会保険労務士の提出代行者名", objBaseNode)

		Ret = Ret + basSetXMLCom.SetXMLItemWrite(Trim(strFileLineData.strFileCellData(31)), strKey & "通知書希望形式", objBaseNode)

		Ret = Ret + basSetXMLCom.SetXMLItemWrite(Trim(strFileLineData.strFileCellData(32)), strKey & "添付書類/郵送", objBaseNode)
		Ret = Ret + basSetXMLCom.SetXMLItemWrite(Trim(strFileLineData.strFileCellData(33)), strKey & "添付書類/電子", objBaseNode)
		Ret = Ret + basSetXMLCom.SetXMLItemWrite(Trim(strFileLineData.strFileCellData(34)), strKey & "添付書類/なし", objBaseNode)

		'データ書込処理でエラーの場合
		If Ret <> 0 Then
			' Tested once after all writes, so a failing item does not stop later items from being
			' attempted; the filled document is then dropped unsaved.
			Call ErrLogMake(-40, intSinseiNum, "")
			GoTo Negative
		End If

		'XML保存処理
		RetC = basXMLAccess.XMLSave(strTempPath, objXmlDom)

		'XML保存処理でエラーの場合
		If RetC <> 0 Then
			' Saving overwrites the working copy with the filled document, and that path is what
			' AppointSetFolder receives next.
			Call ErrLogMake(-46, intSinseiNum, "")
			GoTo Negative
		End If

		'XML作成先ディレクトリの指定
		'申請書データファイル名
		strXmlFilePath = GetFileName(strTempPath)
		'送付ファイル作成先指定
		RetC = basIkkatuRun.AppointSetFolder(strTempPath, intSinSetNum + 1, strXmlFilePath)

		'ディレクトリ指定処理でエラーの場合
		If RetC <> 0 Then
			' Failing here leaves strSinseiUnit untouched, so the caller gets no file name for
			' this set.
			Call ErrLogMake(-41, intSinseiNum, "")
			GoTo Negative
		Else
			strSinseiUnit.strSinseiFileName = strXmlFilePath

			' The set number is one-based: with intSinSetNum = 0 the log reads "1 セット目 ..." and
			' AppointSetFolder also received 1.
			Call GSLogOut(CStr(intSinSetNum + 1) & " セット目 申請書ファイル作成 完了!")
		End If

		'正常終了
		objBaseNode = Nothing
		objXmlDom = Nothing
		' Zero is returned only on this path, after load, writes, save and placement have all
		' succeeded.
		SetXML20725 = 0
		Exit Function

		'異常終了
Negative:
		' Shared failure exit for write, save and placement errors; the references are cleared and
		' the preset -1 is returned.
		objBaseNode = Nothing
		objXmlDom = Nothing

	End Function
End Module
