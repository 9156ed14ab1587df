' Fills one XML application form from a single input row and files it into a numbered set folder.
' The template named by FileID is copied to a working "_01.xml" file. XMLLoad positions the
' document at the "DataRoot/A-330368-001_1" node, and SetXMLItemWrite writes one trimmed cell per
' element. XMLSave stores the copy and AppointSetFolder places it. Each step consumes the file
' left by the previous one, so the sequence must stay as written.
Option Strict Off
Option Explicit On
Module basSetXML20587
	
	''' <summary>
	''' Base name of the template (".xml") and its working copy ("_01.xml"), both under the
	''' application folder's "\XML\" subfolder.
	''' </summary>
	Private Const FileID As String = "495000020587030137"
	
	''' <summary>
	''' Returns 0 when the form is written, saved and placed, and -1 on any failure. intSinSetNum is
	''' zero-based, and strSinseiUnit's file name is set only on success.
	''' </summary>
	Function SetXML20587(ByRef strFileLineData As T_FileData, ByVal intSinSetNum As Short, ByRef strSinseiUnit As ikkatuSinFileUnit) As Short
		
		Dim lngResult As Short
		Dim lngAns As Short
		Dim XMLDoc As MSXML2.DOMDocument60
		Dim XMLNode As MSXML2.IXMLDOMNode
		
		Dim strImportFilePath As String
		Dim strOutFilePath As String
		Dim strSetFileName As String
		
		XMLDoc = New MSXML2.DOMDocument60Class
		XMLNode = Nothing
		
		' Preset to failure, so every jump to a label returns -1 with no further assignment.
		SetXML20587 = -1
		
		'パラメータ(Index)
		strImportFilePath = My.Application.Info.DirectoryPath & "\XML\" & FileID & ".xml"
		
		' The template stays untouched: all edits go to the copy, whose file name is the same on
		' every call.
		Call FileCopy(strImportFilePath, My.Application.Info.DirectoryPath & "\XML\" & FileID & "_01.xml")
		
		'パラメータ(Index)
		strOutFilePath = My.Application.Info.DirectoryPath & "\XML\" & FileID & "_01.xml"
		
		'XMLドキュメントのオープン(データテンプレートを開く)
		lngResult = XMLLoad(strOutFilePath, "DataRoot/A-330368-001_1", XMLDoc, XMLNode)
		' A load failure takes the _Err path, which does not release the DOM objects as the other
		' failure paths do.
		If lngResult <> 0 Then
			Call ErrLogMake(-42, intSinseiNum, "")
			GoTo SetXML20587_Err
		End If
		
		' Results are accumulated, so every field is written before a single check. Cell 13 is not
		' read; the field following cell 12 takes cell 14.
		lngAns = 0
		
		'＊識別情報x提出元ID
		lngAns = lngAns + SetXMLItemWrite(Trim(strFileLineData.strFileCellData(3)), "識別情報x提出元ID", XMLNode)
		
		'＊識別情報x通番
		lngAns = lngAns + SetXMLItemWrite(Trim(strFileLineData.strFileCellData(4)), "識別情報x通番", XMLNode)
		
		'＊作成年月日/年
		lngAns = lngAns + SetXMLItemWrite(Trim(strFileLineData.strFileCellData(5)), "作成年月日/年", XMLNode)
		
		'＊作成年月日/月
		lngAns = lngAns + SetXMLItemWrite(Trim(strFileLineData.strFileCellData(6)), "作成年月日/月", XMLNode)
		
		'＊作成年月日/日
		lngAns = lngAns + SetXMLItemWrite(Trim(strFileLineData.strFileCellData(7)), "作成年月日/日", XMLNode)
		
		'＊事業所整理記号x郡市区記号
		lngAns = lngAns + SetXMLItemWrite(Trim(strFileLineData.strFileCellData(8)), "事業所整理記号x郡市区記号", XMLNode)
		
		'＊事業所整理記号x事業所記号
		lngAns = lngAns + SetXMLItemWrite(Trim(strFileLineData.strFileCellData(9)), "事業所整理記号x事業所記号", XMLNode)
		
		'＊事業所番号
		lngAns = lngAns + SetXMLItemWrite(Trim(strFileLineData.strFileCellData(10)), "事業所番号", XMLNode)
		
		'＊届書総件数x資格取得届70歳以上被用者該当届
		lngAns = lngAns + SetXMLItemWrite(Trim(strFileLineData.strFileCellData(11)), "届書総件数x資格取得届70歳以上被用者該当届", XMLNode)
		
		'＊届書数x資格喪失届70歳以上被用者不該当届
		lngAns = lngAns + SetXMLItemWrite(Trim(strFileLineData.strFileCellData(12)), "届書数x資格喪失届70歳以上被用者不該当届", XMLNode)
		
		'＊届書数x月額変更届70歳以上被用者月額変更届
		lngAns = lngAns + SetXMLItemWrite(Trim(strFileLineData.strFileCellData(14)), "届書数x月額変更届70歳以上被用者月額変更届", XMLNode)
		
		'＊届書数x算定基礎届70歳以上被用者算定基礎届
		lngAns = lngAns + SetXMLItemWrite(Trim(strFileLineData.strFileCellData(15)), "届書数x算定基礎届70歳以上被用者算定基礎届", XMLNode)
		
		'＊届書数x賞与支払届70歳以上被用者賞与支払届
		lngAns = lngAns + SetXMLItemWrite(Trim(strFileLineData.strFileCellData(16)), "届書数x賞与支払届70歳以上被用者賞与支払届", XMLNode)
		
		'＊届書総件数x届書合計
		lngAns = lngAns + SetXMLItemWrite(Trim(strFileLineData.strFileCellData(17)), "届書総件数x届書合計", XMLNode)
		
		'＊備考
		lngAns = lngAns + SetXMLItemWrite(Trim(strFileLineData.strFileCellData(18)), "備考", XMLNode)
		
		'＊事業所所在地x郵便番号x親番号
		lngAns = lngAns + SetXMLItemWrite(Trim(strFileLineData.strFileCellData(19)), "事業所所在地x郵便番号x親番号", XMLNode)
		
		'＊事業所所在地x郵便番号x子番号
		lngAns = lngAns + SetXMLItemWrite(Trim(strFileLineData.strFileCellData(20)), "事業所所在地x郵便番号x子番号", XMLNode)
		
		'＊事業所所在地
		lngAns = lngAns + SetXMLItemWrite(Trim(strFileLineData.strFileCellData(21)), "事業所所在地", XMLNode)
		
		'＊事業所名称
		lngAns = lngAns + SetXMLItemWrite(Trim(strFileLineData.strFileCellData(22)), "事業所名称", XMLNode)
		
		'＊事業主氏名
		lngAns = lngAns + SetXMLItemWrite(Trim(strFileLineData.strFileCellData(23)), "事業主氏名", XMLNode)
		
		'＊電話番号/市外局番
		lngAns = lngAns + SetXMLItemWrite(Trim(strFileLineData.strFileCellData(24)), "電話番号/市外局番", XMLNode)
		
		'＊電話番号/局番
		lngAns = lngAns + SetXMLItemWrite(Trim(strFileLineData.strFileCellData(25)), "電話番号/局番", XMLNode)
		
		'＊電話番号/番号
		lngAns = lngAns + SetXMLItemWrite(Trim(strFileLineData.strFileCellData(26)), "電話番号/番号", XMLNode)
		
		'＊提出年月日/年
		lngAns = lngAns + SetXMLItemWrite(Trim(strFileLineData.strFileCellData(27)), "提出年月日/年", XMLNode)
		
		'＊提出年月日/月
		lngAns = lngAns + SetXMLItemWrite(Trim(strFileLineData.strFileCellData(28)), "提出年月日/月", XMLNode)
		
		'＊提出年月日/日
		lngAns = lngAns + SetXMLItemWrite(Trim(strFileLineData.strFileCellData(29)), "提出年月日/日", XMLNode)
		
		'＊社会保険労務士の提出代行者名
		lngAns = lngAns + SetXMLItemWrite(Trim(strFileLineData.strFileCellData(30)), "社会保険労務士の提出代行者名", XMLNode)
		
		'＊通知書希望形式
		lngAns = lngAns + SetXMLItemWrite(Trim(strFileLineData.strFileCellData(31)), "通知書希望形式", XMLNode)
		
		'＊添付書類/郵送
		lngAns = lngAns + SetXMLItemWrite(Trim(strFileLineData.strFileCellData(32)), "添付書類/郵送", XMLNode)
		
		'＊添付書類/電子
		lngAns = lngAns + SetXMLItemWrite(Trim(strFileLineData.strFileCellData(33)), "添付書類/電子", XMLNode)
		
		'＊添付書類/なし
		lngAns = lngAns + SetXMLItemWrite(Trim(strFileLineData.strFileCellData(34)), "添付書類/なし", XMLNode)
		
		'＊届書数x被扶養者異動国年3号被保険者関係届
		lngAns = lngAns + SetXMLItemWrite(Trim(strFileLineData.strFileCellData(35)), "届書数x被扶養者異動国年3号被保険者関係届", XMLNode)
		
		'＊届書総件数x国年x国民年金第3号被保険者関係届
		lngAns = lngAns + SetXMLItemWrite(Trim(strFileLineData.strFileCellData(36)), "届書総件数x国年x国民年金第3号被保険者関係届", XMLNode)
		
		'＊届書総件数x国年x届書合計
		lngAns = lngAns + SetXMLItemWrite(Trim(strFileLineData.strFileCellData(37)), "届書総件数x国年x届書合計", XMLNode)
		
		' A nonzero total skips saving and placement, so no partial form reaches a set folder.
		If lngAns <> 0 Then
			Call ErrLogMake(-40, intSinseiNum, "")
			GoTo SetXML20587_ExitProc
		End If
		
		'XMLドキュメントの保存
		lngResult = XMLSave(strOutFilePath, XMLDoc)
		If lngResult <> 0 Then
			Call ErrLogMake(-46, intSinseiNum, "")
			GoTo SetXML20587_ExitProc
		End If
		
		'申請書をそれぞれのセットフォルダに保存
		strSetFileName = GetFileName(strOutFilePath)
		' The set number is one-based: intSinSetNum = 0 places the file in set 1, and 1 places it
		' in set 2. The completion log line shows the same number.
		lngResult = AppointSetFolder(strOutFilePath, CShort(intSinSetNum + 1), strSetFileName)
		If lngResult <> 0 Then
			Call ErrLogMake(-41, intSinseiNum, "")
			GoTo SetXML20587_ExitProc
		End If
		
		'セットファイル名を取得
		strSinseiUnit.strSinseiFileName = strSetFileName
		
		Call GSLogOut(CStr(intSinSetNum + 1) & " セット目 申請書ファイル作成 完了!")
		
		XMLNode = Nothing
		XMLDoc = Nothing
		
		SetXML20587 = 0
		
		Exit Function
		
' Shared failure exit after a successful load: releases the DOM objects and returns the preset -1.
SetXML20587_ExitProc: 
		
		XMLNode = Nothing
		XMLDoc = Nothing
		
		Exit Function
		
' Reached only when loading fails; the return value is already -1.
SetXML20587_Err: 
		
		SetXML20587 = -1
		
	End Function
End Module
