' Builds one application XML file for a single input record. A template in the XML folder under
' the executable's directory is copied to a working file, which is then loaded and filled field by
' field from the record's cells. The file is saved and registered in the numbered set folder for
' this record. Every write goes through SetXMLItemWrite using a path relative to the node that
' XMLLoad fills for the root path, and the write results are summed so that one check covers them
' all. Any failed step is logged with its own ErrLogMake code and returns -1; 0 is returned only
' after the file name is stored in strSinseiUnit.
Option Strict Off
Option Explicit On 

Imports VB = Microsoft.VisualBasic
Module basSetXML20718_1
	
	''' <summary>
	''' Names both the template file and its working copy, so it must match a file present in the
	''' XML folder.
	''' </summary>
	Private Const FileID As String = "495000020718030515"
	
	'********************************************************************************
	'　機能　 : ＸＭＬファイルの設定_専業主婦　一括　申請書
	'********************************************************************************
	Public Function SetXML20718_1(ByRef strFileLineData As basIkkatuRun.T_FileData, ByVal intSinSetNum As Short, ByRef strSinseiUnit As basIkkatuRun.ikkatuSinFileUnit) As Short
		
		' After a successful load, each exit path releases these two references by setting them to
		' Nothing.
		Dim xmlDoc As MSXML2.DOMDocument60 = New MSXML2.DOMDocument60Class
		Dim xmlNOD As MSXML2.IXMLDOMNode = Nothing
		' Holds the chosen number value for one person at a time: first the spouse, then the
		' insured person, each time overwritten before it is written.
		Dim D000_138Data As String
		Dim intRet As Short
		Dim intFncRet As Short
		Dim strDstFileName As String
		' Passed to XMLLoad to pick the starting node; the P1 and P2 paths below are resolved
		' under that node, so they must match the template's element layout.
		Const OLD_TAGROOT As String = "DataRoot/A-330391-001_1"
		
		' Preset to -1 so that every Exit Function below reports failure; only the last statement
		' of the success path sets 0.
		SetXML20718_1 = -1
		
		'****************************
		'XMLファイルのカラムをセット
		'****************************
		'ログ書き込み
		Call basIkkatu.GSLogOut("====> " & FileID)
		
		' There is no error handling here, so a missing template makes FileCopy throw instead of
		' returning -1.
		Dim strSrcFileName As String = My.Application.Info.DirectoryPath & "\XML\" & FileID & ".xml" '495000020718030515.xml
		
		'ベースとなるファイルコピー
		FileCopy(strSrcFileName, My.Application.Info.DirectoryPath & "\XML\" & FileID & "_01.xml")
		
		' Every call uses this same working path, so calls for different records must run one
		' after another, with each finishing its save and folder setup before the next copy.
		strDstFileName = My.Application.Info.DirectoryPath & "\XML\" & FileID & "_01.xml"
		
		
		'XMLファイルのロード
		intRet = XMLLoad(strDstFileName, OLD_TAGROOT, xmlDoc, xmlNOD)
		' A load failure is logged as -42 and returns -1 before any field is written.
		If intRet <> 0 Then
			Call ErrLogMake(-42, intSinseiNum, "")
			Exit Function
		End If
		
		'XMLファイルの設定したい箇所にデータをセットする
		'セット位置は要注意
		intFncRet = 0
		'****P1******************************************************
		Dim P1 As String = "P1_A-330391-001_1/"
		'76/2 提出日
		intFncRet = intFncRet + SetXMLItemWrite(Trim(strFileLineData.strFileCellData(67)), P1 & "P1_提出年月日/P1_年", xmlNOD) '68
		' The trailing numbers are 1-based column positions, while the array index is 0-based:
		' index 68 here is column 69. Items follow the form's item order, not the cell order, so
		' indexes jump, for example 62 and then 104.
		intFncRet = intFncRet + SetXMLItemWrite(Trim(strFileLineData.strFileCellData(68)), P1 & "P1_提出年月日/P1_月", xmlNOD) '69
		intFncRet = intFncRet + SetXMLItemWrite(Trim(strFileLineData.strFileCellData(69)), P1 & "P1_提出年月日/P1_日", xmlNOD) '70
		'76/3 事業所所在地　郵便番号　親番号
		intFncRet = intFncRet + SetXMLItemWrite(Trim(strFileLineData.strFileCellData(60)), P1 & "P1_事業所所在地x郵便番号x親番号", xmlNOD) '61
		'76/3 事業所所在地　郵便番号　子番号
		intFncRet = intFncRet + SetXMLItemWrite(Trim(strFileLineData.strFileCellData(61)), P1 & "P1_事業所所在地x郵便番号x子番号", xmlNOD) '62
		'76/4 事業所所在地　所在地(漢字住所)
		intFncRet = intFncRet + SetXMLItemWrite(Trim(strFileLineData.strFileCellData(62)), P1 & "P1_事業所所在地", xmlNOD) '63
		'76/5 事業所所在地　事業所名称(漢字)
		intFncRet = intFncRet + SetXMLItemWrite(Trim(strFileLineData.strFileCellData(104)), P1 & "P1_事業所名称", xmlNOD) '105
		
		'76/7 事業主氏名
		intFncRet = intFncRet + SetXMLItemWrite(Trim(strFileLineData.strFileCellData(63)), P1 & "P1_事業主氏名", xmlNOD) '64
		'76/8 電話番号　市外局番
		intFncRet = intFncRet + SetXMLItemWrite(Trim(strFileLineData.strFileCellData(64)), P1 & "P1_電話番号/P1_市外局番", xmlNOD) '65
		'76/8 電話番号　局番
		intFncRet = intFncRet + SetXMLItemWrite(Trim(strFileLineData.strFileCellData(65)), P1 & "P1_電話番号/P1_局番", xmlNOD) '66
		'76/8 電話番号　番号
		intFncRet = intFncRet + SetXMLItemWrite(Trim(strFileLineData.strFileCellData(66)), P1 & "P1_電話番号/P1_番号", xmlNOD) '67
		'76/9 事業主等受付年月日　元号
		intFncRet = intFncRet + SetXMLItemWrite(Trim(strFileLineData.strFileCellData(105)), P1 & "P1_事業主等受付年月日/P1_元号", xmlNOD) '106
		'76/9 事業主等受付年月日　年
		intFncRet = intFncRet + SetXMLItemWrite(Trim(strFileLineData.strFileCellData(57)), P1 & "P1_事業主等受付年月日/P1_年", xmlNOD) '58
		'76/9 事業主等受付年月日　月
		intFncRet = intFncRet + SetXMLItemWrite(Trim(strFileLineData.strFileCellData(58)), P1 & "P1_事業主等受付年月日/P1_月", xmlNOD) '59
		'76/9 事業主等受付年月日　日
		intFncRet = intFncRet + SetXMLItemWrite(Trim(strFileLineData.strFileCellData(59)), P1 & "P1_事業主等受付年月日/P1_日", xmlNOD) '60
		'76/10 社会保険労務士の提出代行者名記載欄
		intFncRet = intFncRet + SetXMLItemWrite(Trim(strFileLineData.strFileCellData(70)), P1 & "P1_社会保険労務士の提出代行者名", xmlNOD) '71
		
		
		'77/1 配偶者★氏名　カナ氏名
		intFncRet = intFncRet + SetXMLItemWrite(Trim(strFileLineData.strFileCellData(106)), P1 & "P1_配偶者x氏名xカナ氏名", xmlNOD) '107
		'77/1 配偶者★氏名　漢字氏名
		intFncRet = intFncRet + SetXMLItemWrite(Trim(strFileLineData.strFileCellData(5)), P1 & "P1_配偶者x氏名x漢字氏名", xmlNOD) '6
		'77/2 配偶者★生年月日　元号
		intFncRet = intFncRet + SetXMLItemWrite(Trim(strFileLineData.strFileCellData(6)), P1 & "P1_配偶者x生年月日/P1_元号", xmlNOD) '7
		'77/2 配偶者★生年月日　年
		intFncRet = intFncRet + SetXMLItemWrite(Trim(strFileLineData.strFileCellData(7)), P1 & "P1_配偶者x生年月日/P1_年", xmlNOD) '8
		'77/2 配偶者★生年月日　月
		intFncRet = intFncRet + SetXMLItemWrite(Trim(strFileLineData.strFileCellData(8)), P1 & "P1_配偶者x生年月日/P1_月", xmlNOD) '9
		'77/2 配偶者★生年月日　日
		intFncRet = intFncRet + SetXMLItemWrite(Trim(strFileLineData.strFileCellData(9)), P1 & "P1_配偶者x生年月日/P1_日", xmlNOD) '10
		'77/3 配偶者★性別
		intFncRet = intFncRet + SetXMLItemWrite(Trim(strFileLineData.strFileCellData(107)), P1 & "P1_配偶者x性別", xmlNOD) '108
		'77/4 配偶者★個人番号
		If Trim(strFileLineData.strFileCellData(4)) <> "" Then
			' The spouse number comes from index 4 when that cell is not blank after Trim, and it
			' is passed through MyNoEnDec.MyNoDec. For example, if cell 4 is "", index 3 is used
			' instead.
			D000_138Data = MyNoEnDec.MyNoDec(strFileLineData.strFileCellData(4))
		Else
			' This fallback value is written as it stands, without the Trim that the other fields
			' get.
			D000_138Data = strFileLineData.strFileCellData(3)
		End If
		' Written after the branch, so exactly one of the two cells fills the single number
		' element.
		intFncRet = intFncRet + SetXMLItemWrite(D000_138Data, P1 & "P1_配偶者x個人番号または基礎年金番号", xmlNOD)
		
		'77/5 配偶者★郵便番号　親番号
		intFncRet = intFncRet + SetXMLItemWrite(Trim(strFileLineData.strFileCellData(10)), P1 & "P1_配偶者x郵便番号x親番号", xmlNOD) '11
		'77/5 配偶者★郵便番号　子番号
		intFncRet = intFncRet + SetXMLItemWrite(Trim(strFileLineData.strFileCellData(11)), P1 & "P1_配偶者x郵便番号x子番号", xmlNOD) '12
		'77/6 配偶者★住所
		intFncRet = intFncRet + SetXMLItemWrite(Trim(strFileLineData.strFileCellData(13)), P1 & "P1_配偶者x住所", xmlNOD) '14
		
		
		
		'77/7 第3号被保険者★届出年月日　年
		intFncRet = intFncRet + SetXMLItemWrite(Trim(strFileLineData.strFileCellData(108)), P1 & "P1_第3号被保険者x届出年月日/P1_年", xmlNOD) '109
		'77/7 第3号被保険者★届出年月日　月
		intFncRet = intFncRet + SetXMLItemWrite(Trim(strFileLineData.strFileCellData(109)), P1 & "P1_第3号被保険者x届出年月日/P1_月", xmlNOD) '110
		'77/7 第3号被保険者★届出年月日　日
		intFncRet = intFncRet + SetXMLItemWrite(Trim(strFileLineData.strFileCellData(110)), P1 & "P1_第3号被保険者x届出年月日/P1_日", xmlNOD) '111
		
		'77/8 第3号被保険者★氏名　カナ氏名
		intFncRet = intFncRet + SetXMLItemWrite(Trim(strFileLineData.strFileCellData(19)), P1 & "P1_第3号被保険者x氏名xカナ氏名", xmlNOD) '20
		'77/8 第3号被保険者★氏名　漢字氏名
		intFncRet = intFncRet + SetXMLItemWrite(Trim(strFileLineData.strFileCellData(20)), P1 & "P1_第3号被保険者x氏名x漢字氏名", xmlNOD) '21
		'76/1 第3号被保険者★提出届け委任区分
		intFncRet = intFncRet + SetXMLItemWrite(Trim(strFileLineData.strFileCellData(111)), P1 & "P1_第3号被保険者x提出届委任区分", xmlNOD) '112
		'77/9 第3号被保険者★生年月日　元号
		intFncRet = intFncRet + SetXMLItemWrite(Trim(strFileLineData.strFileCellData(21)), P1 & "P1_第3号被保険者x生年月日/P1_元号", xmlNOD) '22
		'77/9 第3号被保険者★生年月日　年
		intFncRet = intFncRet + SetXMLItemWrite(Trim(strFileLineData.strFileCellData(22)), P1 & "P1_第3号被保険者x生年月日/P1_年", xmlNOD) '23
		'77/9 第3号被保険者★生年月日　月
		intFncRet = intFncRet + SetXMLItemWrite(Trim(strFileLineData.strFileCellData(23)), P1 & "P1_第3号被保険者x生年月日/P1_月", xmlNOD) '24
		'77/9 第3号被保険者★生年月日　日
		intFncRet = intFncRet + SetXMLItemWrite(Trim(strFileLineData.strFileCellData(24)), P1 & "P1_第3号被保険者x生年月日/P1_日", xmlNOD) '25
		
		'************************************************************************
		'本票住所
		'77/10 第3号被保険者★性別
		intFncRet = intFncRet + SetXMLItemWrite(Trim(strFileLineData.strFileCellData(31)), P1 & "P1_第3号被保険者x性別", xmlNOD) '32
		'77/11 第3号被保険者★個人番号
		If Trim(strFileLineData.strFileCellData(18)) <> "" Then
			' Same rule as for the spouse, using the insured person's cells: index 18 is decoded
			' when it is not blank.
			D000_138Data = MyNoEnDec.MyNoDec(strFileLineData.strFileCellData(18))
		Else
			' Otherwise index 17 is used untrimmed.
			D000_138Data = strFileLineData.strFileCellData(17)
		End If
		' Reuses D000_138Data, so the spouse value set earlier is always replaced before this
		' write.
		intFncRet = intFncRet + SetXMLItemWrite(D000_138Data, P1 & "P1_第3号被保険者x個人番号または基礎年金番号", xmlNOD)
		'94
		intFncRet = intFncRet + SetXMLItemWrite(Trim(strFileLineData.strFileCellData(112)), P1 & "P1_第3号被保険者x外国籍入力欄", xmlNOD) '113
		'94
		intFncRet = intFncRet + SetXMLItemWrite(Trim(strFileLineData.strFileCellData(53)), P1 & "P1_外国籍の第3号被保険者x通称名", xmlNOD) '54
		'77/12 本票住所　同居・別居区分
		intFncRet = intFncRet + SetXMLItemWrite(Trim(strFileLineData.strFileCellData(113)), P1 & "P1_同居別居区分", xmlNOD) '114
		'77/12 本票住所　郵便番号　親番号
		intFncRet = intFncRet + SetXMLItemWrite(Trim(strFileLineData.strFileCellData(44)), P1 & "P1_第3号被保険者x郵便番号x親番号", xmlNOD) '45
		'77/12 本票住所　郵便番号　子番号
		intFncRet = intFncRet + SetXMLItemWrite(Trim(strFileLineData.strFileCellData(45)), P1 & "P1_第3号被保険者x郵便番号x子番号", xmlNOD) '46
		'77/13 第3号被保険者★本票住所　住所
		intFncRet = intFncRet + SetXMLItemWrite(Trim(strFileLineData.strFileCellData(47)), P1 & "P1_第3号被保険者x住所", xmlNOD) '48
		'77/14 第3号被保険者★本票住所　電話番号区分
		intFncRet = intFncRet + SetXMLItemWrite(Trim(strFileLineData.strFileCellData(114)), P1 & "P1_電話番号区分", xmlNOD) '115
		'77/14 電話番号　市外局番
		intFncRet = intFncRet + SetXMLItemWrite(Trim(strFileLineData.strFileCellData(115)), P1 & "P1_第3号被保険者x電話番号/P1_市外局番", xmlNOD) '116
		'77/14 電話番号　局番
		intFncRet = intFncRet + SetXMLItemWrite(Trim(strFileLineData.strFileCellData(116)), P1 & "P1_第3号被保険者x電話番号/P1_局番", xmlNOD) '117
		'77/14 電話番号　番号
		intFncRet = intFncRet + SetXMLItemWrite(Trim(strFileLineData.strFileCellData(117)), P1 & "P1_第3号被保険者x電話番号/P1_番号", xmlNOD) '118
		
		'77/15 第3号被保険者★該当・非該当区分
		intFncRet = intFncRet + SetXMLItemWrite(Trim(strFileLineData.strFileCellData(14)), P1 & "P1_第3号被保険者x該当非該当区分", xmlNOD) '15
		'77/16 第3号被保険者★該当年月日　元号
		intFncRet = intFncRet + SetXMLItemWrite(Trim(strFileLineData.strFileCellData(118)), P1 & "P1_第3号被保険者x該当年月日/P1_元号", xmlNOD) '119
		'77/16 第3号被保険者★該当年月日　年
		intFncRet = intFncRet + SetXMLItemWrite(Trim(strFileLineData.strFileCellData(34)), P1 & "P1_第3号被保険者x該当年月日/P1_年", xmlNOD) '35
		'77/16 第3号被保険者★該当年月日　月
		intFncRet = intFncRet + SetXMLItemWrite(Trim(strFileLineData.strFileCellData(35)), P1 & "P1_第3号被保険者x該当年月日/P1_月", xmlNOD) '36
		'77/16 第3号被保険者★該当年月日　日
		intFncRet = intFncRet + SetXMLItemWrite(Trim(strFileLineData.strFileCellData(36)), P1 & "P1_第3号被保険者x該当年月日/P1_日", xmlNOD) '37
		'77/17 第3号被保険者★配偶者★加入制度
		intFncRet = intFncRet + SetXMLItemWrite(Trim(strFileLineData.strFileCellData(54)), P1 & "P1_第3号被保険者x配偶者x加入制度", xmlNOD) '55
		'77/18 第3号被保険者★非該当年月日　元号
		intFncRet = intFncRet + SetXMLItemWrite(Trim(strFileLineData.strFileCellData(119)), P1 & "P1_第3号被保険者x非該当年月日/P1_元号", xmlNOD) '120
		'77/18 第3号被保険者★非該当年月日　年
		intFncRet = intFncRet + SetXMLItemWrite(Trim(strFileLineData.strFileCellData(120)), P1 & "P1_第3号被保険者x非該当年月日/P1_年", xmlNOD) '121
		'77/18 第3号被保険者★非該当年月日　月
		intFncRet = intFncRet + SetXMLItemWrite(Trim(strFileLineData.strFileCellData(121)), P1 & "P1_第3号被保険者x非該当年月日/P1_月", xmlNOD) '122
		'77/18 第3号被保険者★非該当年月日　日
		intFncRet = intFncRet + SetXMLItemWrite(Trim(strFileLineData.strFileCellData(122)), P1 & "P1_第3号被保険者x非該当年月日/P1_日", xmlNOD) '123
		'77/19 第3号被保険者★理由　区分
		intFncRet = intFncRet + SetXMLItemWrite(Trim(strFileLineData.strFileCellData(32)), P1 & "P1_第3号被保険者x理由", xmlNOD) '33
		'77/20 死亡年月日　年
		intFncRet = intFncRet + SetXMLItemWrite(Trim(strFileLineData.strFileCellData(37)), P1 & "P1_第3号被保険者x死亡年月日/P1_年", xmlNOD) '38
		'77/20 死亡年月日　月
		intFncRet = intFncRet + SetXMLItemWrite(Trim(strFileLineData.strFileCellData(38)), P1 & "P1_第3号被保険者x死亡年月日/P1_月", xmlNOD) '39
		'77/20 死亡年月日　日
		intFncRet = intFncRet + SetXMLItemWrite(Trim(strFileLineData.strFileCellData(39)), P1 & "P1_第3号被保険者x死亡年月日/P1_日", xmlNOD) '40
		'77/21 第3号被保険者★理由　区分(その他)
		intFncRet = intFncRet + SetXMLItemWrite(Trim(strFileLineData.strFileCellData(33)), P1 & "P1_第3号被保険者x理由xその他", xmlNOD) '34
		'77/22 第3号被保険者★備考
		intFncRet = intFncRet + SetXMLItemWrite(Trim(strFileLineData.strFileCellData(16)), P1 & "P1_第3号被保険者x備考", xmlNOD) '17
		
		'****P2******************************************************
		Dim P2 As String = "P2_A-330391-001_2/"
		'78 添付書類
		intFncRet = intFncRet + SetXMLItemWrite(Trim(strFileLineData.strFileCellData(71)), P2 & "P2_添付書類/P2_年金手帳", xmlNOD) '72
		'78 添付書類　生計維持を確認できる書類
		intFncRet = intFncRet + SetXMLItemWrite(Trim(strFileLineData.strFileCellData(72)), P2 & "P2_添付書類/P2_生計維持を確認できる書類", xmlNOD) '73
		'78 添付書類　事業主等証明書
		intFncRet = intFncRet + SetXMLItemWrite(Trim(strFileLineData.strFileCellData(73)), P2 & "P2_添付書類/P2_事業主等証明書", xmlNOD) '74
		'78 添付書類　医療保険者証明書
		intFncRet = intFncRet + SetXMLItemWrite(Trim(strFileLineData.strFileCellData(74)), P2 & "P2_添付書類/P2_医療保険者証明書", xmlNOD) '75
		'78 添付書類　　その他
		intFncRet = intFncRet + SetXMLItemWrite(Trim(strFileLineData.strFileCellData(75)), P2 & "P2_添付書類/P2_その他", xmlNOD) '76
		'78 添付書類　その他名称
		intFncRet = intFncRet + SetXMLItemWrite(Trim(strFileLineData.strFileCellData(76)), P2 & "P2_添付書類/P2_その他名称", xmlNOD) '77
		
		' A single check after all writes: a nonzero total skips saving and logs -40, so a partly
		' filled document is not written back to the working file.
		If intFncRet <> 0 Then
			' The references are released before leaving with the preset -1.
			Call ErrLogMake(-40, intSinseiNum, "")
			xmlNOD = Nothing
			xmlDoc = Nothing
			Exit Function
		End If
		
		''XMLファイルの上書き保存
		intRet = XMLSave(strDstFileName, xmlDoc)
		' A save failure is logged as -46; the working file may then hold the unfilled template
		' copy.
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
		' Only the file-name part of the working path, as returned by GetFileName, is passed on to
		' the set folder and to strSinseiUnit.
		strSinseiFileName = GetFileName(strDstFileName)
		'ファイルセットフォルダの確保
		intRet = AppointSetFolder(strDstFileName, intSinSetNum + 1, strSinseiFileName)
		' intSinSetNum is zero-based, but the set numbers passed on here are one-based. For
		' example, intSinSetNum 0 gives set 1 in AppointSetFolder and "1 セット目" in the log. A
		' failure is logged as -41 and leaves strSinseiUnit unchanged.
		If intRet <> 0 Then
			Call ErrLogMake(-41, intSinseiNum, "")
			xmlNOD = Nothing
			xmlDoc = Nothing
			Exit Function
		End If
		'請求書ファイル用にデータ記憶
		strSinseiUnit.strSinseiFileName = strSinseiFileName
		
		'ログ書き込み
		Call basIkkatu.GSLogOut((intSinSetNum + 1) & " セット目 申請書ファイル作成 完了!")
		
		' Reached only when the load, all writes, the save and the folder setup have succeeded, so
		' strSinseiUnit.strSinseiFileName is assigned only on this path.
		xmlNOD = Nothing
		xmlDoc = Nothing
		SetXML20718_1 = 0
		
	End Function
	
End Module
