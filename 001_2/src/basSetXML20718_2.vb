' Builds the second XML form of a set from the same input record. The flow matches SetXML20718_1:
' copy this FileID's template to a working file, load it from its own root path, and fill spouse,
' insured-person, address, employer, phone and submission-date items from cell indexes 77 to 103.
' The file is then saved and registered in the set folder, and its name is recorded in slot 0 of
' strSinseiUnit.strTempFileName. Any failure returns -1 with the same ErrLogMake codes, and
' success returns 0.
Option Strict Off
Option Explicit On 

Imports VB = Microsoft.VisualBasic
Module basSetXML20718_2
	
	''' <summary>
	''' A different FileID from SetXML20718_1 gives this form its own template and its own _01.xml
	''' working copy, so the two forms do not share a working file.
	''' </summary>
	Private Const FileID As String = "495000020718030516"
	
	'********************************************************************************
	'　機能　 : ＸＭＬファイルの設定_専業主婦　一括　新規
	'********************************************************************************
	Public Function SetXML20718_2(ByRef strFileLineData As basIkkatuRun.T_FileData, ByVal intSinSetNum As Short, ByRef strSinseiUnit As basIkkatuRun.ikkatuFileSetUnit) As Short
		
		Dim xmlDoc As MSXML2.DOMDocument60 = New MSXML2.DOMDocument60Class
		Dim xmlNOD As MSXML2.IXMLDOMNode = Nothing
		Dim D000_138Data As String
		Dim intRet As Short
		Dim intFncRet As Short
		Dim strDstFileName As String
		' Must match the template's structure; every item path below is resolved under the node
		' found here.
		Const OLD_TAGROOT As String = "DataRoot/A-330391-002_1"
		Dim strSearchTag As String
		
		' Preset to -1 so that every early Exit Function reports failure.
		SetXML20718_2 = -1
		
		'****************************
		'XMLファイルのカラムをセット
		'****************************
		'ログ書き込み
		Call basIkkatu.GSLogOut("====> " & FileID)
		
		Dim strSrcFileName As String = My.Application.Info.DirectoryPath & "\XML\" & FileID & ".xml" '495000020718030516.xml
		
		'ベースとなるファイルコピー
		FileCopy(strSrcFileName, My.Application.Info.DirectoryPath & "\XML\" & FileID & "_01.xml")
		
		' Every call uses the same working path, so calls for different records must not overlap.
		strDstFileName = My.Application.Info.DirectoryPath & "\XML\" & FileID & "_01.xml"
		
		
		'XMLファイルのロード
		intRet = XMLLoad(strDstFileName, OLD_TAGROOT, xmlDoc, xmlNOD)
		' A load failure is logged as -42 before any field is written.
		If intRet <> 0 Then
			Call ErrLogMake(-42, intSinseiNum, "")
			Exit Function
		End If
		
		'XMLファイルの設定したい箇所にデータをセットする
		'セット位置は要注意
		intFncRet = 0
		' Left empty, so each item path below is relative to the node that XMLLoad returned;
		' setting a value here would prefix every one of them.
		strSearchTag = ""
		'============================================================
		'コーデックスFDの設定条件
		'============================================================
		
		'第1 配偶者の個人番号または基礎年金番号
		If Trim(strFileLineData.strFileCellData(78)) <> "" Then
			' The spouse number is taken from index 78, passed through MyNoEnDec.MyNoDec, when
			' that cell is not blank after Trim.
			D000_138Data = MyNoEnDec.MyNoDec(strFileLineData.strFileCellData(78))
		Else
			' Otherwise index 77 is used as it stands, untrimmed.
			D000_138Data = strFileLineData.strFileCellData(77)
		End If
		' Only one of the two cells ever reaches this element.
		intFncRet = intFncRet + SetXMLItemWrite(D000_138Data, strSearchTag & "配偶者の個人番号または基礎年金番号", xmlNOD)
		'第2 配偶者の氏名
		intFncRet = intFncRet + SetXMLItemWrite(Trim(strFileLineData.strFileCellData(79)), strSearchTag & "配偶者の氏名", xmlNOD)
		
		'第3 配偶者の生年月日
		intFncRet = intFncRet + SetXMLItemWrite(Trim(strFileLineData.strFileCellData(80)), strSearchTag & "配偶者の生年月日/元号", xmlNOD)
		'年
		intFncRet = intFncRet + SetXMLItemWrite(Trim(strFileLineData.strFileCellData(81)), strSearchTag & "配偶者の生年月日/年", xmlNOD)
		'月
		intFncRet = intFncRet + SetXMLItemWrite(Trim(strFileLineData.strFileCellData(82)), strSearchTag & "配偶者の生年月日/月", xmlNOD)
		'日
		intFncRet = intFncRet + SetXMLItemWrite(Trim(strFileLineData.strFileCellData(83)), strSearchTag & "配偶者の生年月日/日", xmlNOD)
		
		'第4 個人番号または基礎年金番号
		If Trim(strFileLineData.strFileCellData(85)) <> "" Then
			' Same choice for the insured person: index 85 is decoded when it is not blank, else
			' index 84 is used.
			D000_138Data = MyNoEnDec.MyNoDec(strFileLineData.strFileCellData(85))
		Else
			D000_138Data = strFileLineData.strFileCellData(84)
		End If
		intFncRet = intFncRet + SetXMLItemWrite(D000_138Data, strSearchTag & "個人番号または基礎年金番号", xmlNOD)
		'第5 被保険者氏名　カナ
		intFncRet = intFncRet + SetXMLItemWrite(Trim(strFileLineData.strFileCellData(86)), strSearchTag & "被保険者氏名xカナx", xmlNOD)
		
		'第6 被保険者氏名　漢字
		intFncRet = intFncRet + SetXMLItemWrite(Trim(strFileLineData.strFileCellData(87)), strSearchTag & "被保険者氏名x漢字x", xmlNOD)
		
		'第7 被保険者の生年月日
		'元号
		intFncRet = intFncRet + SetXMLItemWrite(Trim(strFileLineData.strFileCellData(88)), strSearchTag & "被保険者の生年月日/元号", xmlNOD)
		'年
		intFncRet = intFncRet + SetXMLItemWrite(Trim(strFileLineData.strFileCellData(89)), strSearchTag & "被保険者の生年月日/年", xmlNOD)
		'月
		intFncRet = intFncRet + SetXMLItemWrite(Trim(strFileLineData.strFileCellData(90)), strSearchTag & "被保険者の生年月日/月", xmlNOD)
		'日
		intFncRet = intFncRet + SetXMLItemWrite(Trim(strFileLineData.strFileCellData(91)), strSearchTag & "被保険者の生年月日/日", xmlNOD)
		
		'第8 被保険者住所　郵便番号　親番号
		intFncRet = intFncRet + SetXMLItemWrite(Trim(strFileLineData.strFileCellData(92)), strSearchTag & "郵便番号x親番号x", xmlNOD)
		
		'第9 被保険者住所　郵便番号　子番号
		intFncRet = intFncRet + SetXMLItemWrite(Trim(strFileLineData.strFileCellData(93)), strSearchTag & "郵便番号x子番号x", xmlNOD)
		
		'第10 被保険者住所　所在地（漢字住所）
		intFncRet = intFncRet + SetXMLItemWrite(Trim(strFileLineData.strFileCellData(94)), strSearchTag & "所在地", xmlNOD)
		
		'第11 被保険者住所　名称（漢字）
		intFncRet = intFncRet + SetXMLItemWrite(Trim(strFileLineData.strFileCellData(95)), strSearchTag & "名称", xmlNOD)
		
		'第12 事業主氏名
		intFncRet = intFncRet + SetXMLItemWrite(Trim(strFileLineData.strFileCellData(96)), strSearchTag & "事業主氏名", xmlNOD)
		
		'第13 電話番号　市外局番
		intFncRet = intFncRet + SetXMLItemWrite(Trim(strFileLineData.strFileCellData(97)), strSearchTag & "電話番号/市外局番", xmlNOD)
		
		'第14 電話番号局番
		intFncRet = intFncRet + SetXMLItemWrite(Trim(strFileLineData.strFileCellData(98)), strSearchTag & "電話番号/局番", xmlNOD)
		
		'第15　電話番号　番号 
		intFncRet = intFncRet + SetXMLItemWrite(Trim(strFileLineData.strFileCellData(99)), strSearchTag & "電話番号/番号", xmlNOD)
		
		'第16 提出　日付（年）
		intFncRet = intFncRet + SetXMLItemWrite(Trim(strFileLineData.strFileCellData(100)), strSearchTag & "提出年月日/年", xmlNOD)
		'第16 提出　日付（月）
		intFncRet = intFncRet + SetXMLItemWrite(Trim(strFileLineData.strFileCellData(101)), strSearchTag & "提出年月日/月", xmlNOD)
		'第16 提出　日付（日）
		intFncRet = intFncRet + SetXMLItemWrite(Trim(strFileLineData.strFileCellData(102)), strSearchTag & "提出年月日/日", xmlNOD)
		
		'第17 社会保険労務士の提出代行者名
		intFncRet = intFncRet + SetXMLItemWrite(Trim(strFileLineData.strFileCellData(103)), strSearchTag & "社会保険労務士の提出代行者名記載欄", xmlNOD)
		
		' A nonzero sum of the write results logs -40 and skips the save, so no partly filled file
		' is written back.
		If intFncRet <> 0 Then
			Call ErrLogMake(-40, intSinseiNum, "")
			xmlNOD = Nothing
			xmlDoc = Nothing
			Exit Function
		End If
		
		
		''XMLファイルの上書き保存
		intRet = XMLSave(strDstFileName, xmlDoc)
		' A save failure is logged as -46.
		If intRet <> 0 Then
			Call ErrLogMake(-46, intSinseiNum, "")
			xmlNOD = Nothing
			xmlDoc = Nothing
			Exit Function
		End If
		
		'*********************
		'申請書ファイルセット
		'*********************
		Dim strSinseiFileName As String
		strSinseiFileName = GetFileName(strDstFileName)
		'ファイルセットフォルダの確保
		intRet = AppointSetFolder(strDstFileName, intSinSetNum + 1, strSinseiFileName)
		' A failure here logs -41. On success the name goes to slot 0 of strTempFileName rather
		' than strSinseiFileName, because this parameter is an ikkatuFileSetUnit.
		If intRet <> 0 Then
			Call ErrLogMake(-41, intSinseiNum, "")
			xmlNOD = Nothing
			xmlDoc = Nothing
			Exit Function
		End If
		'請求書ファイル用にデータ記憶
		strSinseiUnit.strTempFileName(0) = strSinseiFileName
		
		'ログ書き込み
		Call basIkkatu.GSLogOut((intSinSetNum + 1) & " セット目 申請書ファイル作成 完了!")
		
		' Reached only after every step has succeeded; the references are released and 0 is
		' returned.
		xmlNOD = Nothing
		xmlDoc = Nothing
		SetXML20718_2 = 0
		
	End Function
	
End Module
