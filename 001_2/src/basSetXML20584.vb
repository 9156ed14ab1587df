' Fills one filing's XML from a spreadsheet row and delivers it to the output folder of the
' current set. SetXML20584 copies the template to a working _01 file, loads it, writes cells 3 to
' 37 after trimming into items under the DataRoot/A-330368-001_1 node, saves it and hands it to
' basIkkatuRun.AppointSetFolder. A failure at any step logs a step-specific code with the shared
' basIkkatuRun.intSinseiNum and returns -1. Only when every step reports zero does the function
' return 0 and write the output name into strSinseiUnit.
Option Strict Off
Option Explicit On
Imports VB = Microsoft.VisualBasic
Module basSetXML20584
	'********************************************************************************
	'    機能      : XMLファイルに情報をセットする
	'
	'    返り値    : 0   - 正常
	'              : 0以外 - 異常
	'
	'    機能説明  :
	'
	'    備考      :
	'********************************************************************************
	'
	'   定数宣言
	'
	'''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''
	'   ファイル名定数
	'''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''
	Private Const FileID As String = "495000020584030137"
	'********************************************************************************
	'   機能説明
	'       Excelファイル(データ)をXML変換しファイルをアウトプットフォルダに格納する
	'       XMLファイル作成後申請書ファイル名はstrSinseiUnit.strSinseiFileNameにセットする
	'   戻り地
	'       0   - 正常
	'       0以外   - 異常
	'********************************************************************************
	
	'   修正 2010/09/24 ----------------------------- *** START ***
	Public Function SetXML20584(ByRef strFileLineData As basIkkatuRun.T_FileData, _
								 ByVal intSinSetNum As Short, _
								 ByRef strSinseiUnit As basIkkatuRun.ikkatuSinFileUnit) As Short
		
		'   修正 ------------------------------------------------ *** END ***
		
		Dim ret As Short
		
		'   追加 2010/09/17 --------------------------------- *** START ***
		Dim xmlDocTemp As New MSXML2.DOMDocument60
		' Receives the DataRoot/A-330368-001_1 node from XMLLoad; every item write below targets
		' this node.
		Dim xmlElemBasRoot As MSXML2.IXMLDOMNode
		Dim wkTemplateFilePath As String
		' Working copy path; it is loaded, written, saved and moved, while the template stays
		' unchanged.
		Dim wkSaveFilePath As String
		Dim wkFileName As String
		'   追加 -------------------------------------------------- *** END ***
		
		'   追加 2010/09/27 --------------------------------- *** START ***
		Dim intRet As Short
		'   追加 -------------------------------------------------- *** END ***
		
		'   追加 2010/09/28 --------------------------------- *** START ***
		xmlElemBasRoot = Nothing
		' Failure is the default result, so each Exit Function before the last branch needs no
		' assignment of its own.
		SetXML20584 = -1
		
		wkTemplateFilePath = My.Application.Info.DirectoryPath & "\XML\495000020584030137.xml"
		
		'   雛形ファイル
		FileCopy(wkTemplateFilePath, My.Application.Info.DirectoryPath & "\XML\495000020584030137_01.xml")
		
		' Every call reuses this _01 name and first refreshes it from the template, so no content
		' carries over from an earlier call.
		wkSaveFilePath = My.Application.Info.DirectoryPath & "\XML\495000020584030137_01.xml"
		
		'   XMLファイルを読みxmlDocに渡す。
		intRet = basXMLAccess.XMLLoad(wkSaveFilePath, "DataRoot/A-330368-001_1", xmlDocTemp, xmlElemBasRoot)
		
		' A failed load means no node to write into; -42 is logged and -1 returned before any cell
		' is read.
		If intRet <> 0 Then
			'   エラーログ作成
			basErrLogMake.ErrLogMake(-42, basIkkatuRun.intSinseiNum, "")
			Exit Function
		End If
		'   追加 -------------------------------------------------- *** END ***
		
		'   識別情報tag
		ret = basSetXMLCom.SetXMLItemWrite(Trim(strFileLineData.strFileCellData(3)), "識別情報x提出元ID", xmlElemBasRoot) + basSetXMLCom.SetXMLItemWrite(Trim(strFileLineData.strFileCellData(4)), "識別情報x通番", xmlElemBasRoot) ''識別情報
		'   作成年月日tag
		ret = ret + basSetXMLCom.SetXMLItemWrite(Trim(strFileLineData.strFileCellData(5)), "作成年月日/年", xmlElemBasRoot) + basSetXMLCom.SetXMLItemWrite(Trim(strFileLineData.strFileCellData(6)), "作成年月日/月", xmlElemBasRoot) + basSetXMLCom.SetXMLItemWrite(Trim(strFileLineData.strFileCellData(7)), "作成年月日/日", xmlElemBasRoot) ''作成年月日
		'   事業所整理記号tag
		ret = ret + basSetXMLCom.SetXMLItemWrite(Trim(strFileLineData.strFileCellData(8)), "事業所整理記号x郡市区記号", xmlElemBasRoot) ''郡市区記号
		' Each result is accumulated in ret and only tested after the last cell, so later cells
		' are still written after one fails; results 0, 0 and 1 leave ret 1 and lead to -40.
		ret = ret + basSetXMLCom.SetXMLItemWrite(Trim(strFileLineData.strFileCellData(9)), "事業所整理記号x事業所記号", xmlElemBasRoot) ''事業所記号
		'   事業所番号tag
		ret = ret + basSetXMLCom.SetXMLItemWrite(Trim(strFileLineData.strFileCellData(10)), "事業所番号", xmlElemBasRoot) ''事業所番号
		'   被保険者数tag
		ret = ret + basSetXMLCom.SetXMLItemWrite(Trim(strFileLineData.strFileCellData(11)), "届書総件数x資格取得届70歳以上被用者該当届", xmlElemBasRoot) + basSetXMLCom.SetXMLItemWrite(Trim(strFileLineData.strFileCellData(12)), "届書数x資格喪失届70歳以上被用者不該当届", xmlElemBasRoot) ''資格喪失届70歳以上被用者不該当届
		
		' Indexes refer to fixed columns of strFileCellData, so they must be changed with any
		' change to the spreadsheet layout.
		ret = ret + basSetXMLCom.SetXMLItemWrite(Trim(strFileLineData.strFileCellData(14)), "届書数x月額変更届70歳以上被用者月額変更届", xmlElemBasRoot) ''月額変更届70歳以上被用者月額変更届
		'   賞与支払届70歳以上被用者賞与支払届tag
		ret = ret + basSetXMLCom.SetXMLItemWrite(Trim(strFileLineData.strFileCellData(15)), "届書数x算定基礎届70歳以上被用者算定基礎届", xmlElemBasRoot) + basSetXMLCom.SetXMLItemWrite(Trim(strFileLineData.strFileCellData(16)), "届書数x賞与支払届70歳以上被用者賞与支払届", xmlElemBasRoot) ''賞与支払届70歳以上被用者賞与支払届
		'   項目20から37まで
		ret = ret + basSetXMLCom.SetXMLItemWrite(Trim(strFileLineData.strFileCellData(17)), "届書総件数x届書合計", xmlElemBasRoot) + basSetXMLCom.SetXMLItemWrite(Trim(strFileLineData.strFileCellData(18)), "備考", xmlElemBasRoot)
		ret = ret + basSetXMLCom.SetXMLItemWrite(Trim(strFileLineData.strFileCellData(19)), "事業所所在地x郵便番号x親番号", xmlElemBasRoot) + basSetXMLCom.SetXMLItemWrite(Trim(strFileLineData.strFileCellData(20)), "事業所所在地x郵便番号x子番号", xmlElemBasRoot) + basSetXMLCom.SetXMLItemWrite(Trim(strFileLineData.strFileCellData(21)), "事業所所在地", xmlElemBasRoot)
		ret = ret + basSetXMLCom.SetXMLItemWrite(Trim(strFileLineData.strFileCellData(22)), "事業所名称", xmlElemBasRoot) + basSetXMLCom.SetXMLItemWrite(Trim(strFileLineData.strFileCellData(23)), "事業主氏名", xmlElemBasRoot)
		ret = ret + basSetXMLCom.SetXMLItemWrite(Trim(strFileLineData.strFileCellData(24)), "電話番号/市外局番", xmlElemBasRoot) + basSetXMLCom.SetXMLItemWrite(Trim(strFileLineData.strFileCellData(25)), "電話番号/局番", xmlElemBasRoot) + basSetXMLCom.SetXMLItemWrite(Trim(strFileLineData.strFileCellData(26)), "電話番号/番号", xmlElemBasRoot)
		ret = ret + basSetXMLCom.SetXMLItemWrite(Trim(strFileLineData.strFileCellData(27)), "提出年月日/年", xmlElemBasRoot) + basSetXMLCom.SetXMLItemWrite(Trim(strFileLineData.strFileCellData(28)), "提出年月日/月", xmlElemBasRoot) + basSetXMLCom.SetXMLItemWrite(Trim(strFileLineData.strFileCellData(29)), "提出年月日/日", xmlElemBasRoot)
		ret = ret + basSetXMLCom.SetXMLItemWrite(Trim(strFileLineData.strFileCellData(30)), "社会保険労務士の提出代行者名", xmlElemBasRoot)
		ret = ret + basSetXMLCom.SetXMLItemWrite(Trim(strFileLineData.strFileCellData(31)), "通知書希望形式", xmlElemBasRoot)
		ret = ret + basSetXMLCom.SetXMLItemWrite(Trim(strFileLineData.strFileCellData(32)), "添付書類/郵送", xmlElemBasRoot) + basSetXMLCom.SetXMLItemWrite(Trim(strFileLineData.strFileCellData(33)), "添付書類/電子", xmlElemBasRoot) + basSetXMLCom.SetXMLItemWrite(Trim(strFileLineData.strFileCellData(34)), "添付書類/なし", xmlElemBasRoot)
		' Index 37 is the highest one read, so strFileCellData must extend at least that far or
		' this line raises an error.
		ret = ret + basSetXMLCom.SetXMLItemWrite(Trim(strFileLineData.strFileCellData(35)), "届書数x被扶養者異動国年3号被保険者関係届", xmlElemBasRoot) + basSetXMLCom.SetXMLItemWrite(Trim(strFileLineData.strFileCellData(36)), "届書総件数x国年x国民年金第3号被保険者関係届", xmlElemBasRoot) + basSetXMLCom.SetXMLItemWrite(Trim(strFileLineData.strFileCellData(37)), "届書総件数x国年x届書合計", xmlElemBasRoot)
		
		'   Xmlタグに出力
		If ret <> 0 Then
			'   エラーログ作成
			basErrLogMake.ErrLogMake(-40, basIkkatuRun.intSinseiNum, "")
			' References are released before leaving; the working file was never saved, so it
			' still matches the template.
			xmlElemBasRoot = Nothing
			xmlDocTemp = Nothing
			Exit Function
		Else
			' The filled document is saved over the working copy it was loaded from, and that copy
			' is what is moved next.
			intRet = basXMLAccess.XMLSave(wkSaveFilePath, xmlDocTemp)
			' -46 is logged for a failed save; no file name is returned.
			If intRet <> 0 Then
				'   エラーログ作成
				basErrLogMake.ErrLogMake(-46, basIkkatuRun.intSinseiNum, "")
				xmlElemBasRoot = Nothing
				xmlDocTemp = Nothing
				Exit Function
			Else
				wkFileName = basIkkatuRun.GetFileName(wkSaveFilePath)
				'   XMLファイルサーバに移す
				intRet = basIkkatuRun.AppointSetFolder(wkSaveFilePath, intSinSetNum + 1, wkFileName)
				If intRet <> 0 Then
					'   エラーログ作成
					basErrLogMake.ErrLogMake(-41, basIkkatuRun.intSinseiNum, "")
					xmlElemBasRoot = Nothing
					xmlDocTemp = Nothing
					Exit Function
				Else
					' Set only after the move succeeds, and because strSinseiUnit is ByRef the
					' caller sees this name.
					strSinseiUnit.strSinseiFileName = wkFileName
					basIkkatu.GSLogOut(intSinSetNum + 1 & " セット目 申請書ファイル作成 完了!")
					xmlElemBasRoot = Nothing
					xmlDocTemp = Nothing
					' The only place that returns 0, reached after load, item writes, save and
					' move have all returned zero.
					SetXML20584 = 0
				End If
			End If
		End If
		Exit Function
	End Function
End Module
