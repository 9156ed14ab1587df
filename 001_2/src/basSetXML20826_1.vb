' Fills one application form's XML from one row of input cells. It copies a template XML to a
' working "_01" file, loads it, writes each cell value into a named element under the form root,
' saves the file and registers it in the numbered set folder. Loading and saving go through
' basXMLAccess, each element goes through SetXMLItemWrite, and placing the file goes through
' basIkkatuRun; the file name is handed back through the by-reference set record. Any failure logs
' an error code through basErrLogMake and returns -1, and only a run where every step succeeds
' returns 0. The steps depend on their order: the copy must exist before loading, every write
' comes before the single save, and the folder step works on the saved file.
Option Strict Off
Option Explicit On

''' <summary>
''' The only module-level state is the fixed form ID, so calls share nothing else and each call
''' starts again from the template file.
''' </summary>
Module basSetXML20826_1
	
	'********************************************************************************
	
	' 機能      : ＸＭＬファイル（３）の１に該当帳票のフォーム項目内容を設定する
	'
	' 返り値    : 0       = 正常終了
	'             0以外   = 異常終了
	'
	' 作成      : 2004/06/15
	' 変更      : 2005/12/07 PGMを標準化
	'********************************************************************************
	
	' 帳票ＩＤ１
	Private Const FileID As String = "495000020826030628" 'MOD 2007.04.18 ﾘｰｽ No.09
	
	''' <summary>
	''' intSinSetNum counts the sets already made, and the current set number is intSinSetNum + 1.
	''' The cell array must reach index 138, because the cells used run from 3 to 138 in form order
	''' rather than index order; a shorter array raises an out-of-range error that is not caught
	''' here. The only part of strSinseiUnit this function changes is strSinseiFileName, and only on
	''' success.
	''' </summary>
	Public Function SetXML20826_1(ByRef strFileLineData As basIkkatuRun.T_FileData, ByVal intSinSetNum As Short, ByRef strSinseiUnit As basIkkatuRun.ikkatuSinFileUnit) As Short
		
		' A new DOM is created on each call, and XMLLoad fills it from the working copy.
		Dim Xdom As New MSXML2.DOMDocument60
		Dim XNode As MSXML2.IXMLDOMNode
		Dim i As Short
		Dim rc As Short
		Dim strCurDir As String
		
		'XML Dataを設定するため変数へ移送
		Dim wk1 As String
		Dim wk2 As String
		Dim wk3 As String
		Dim wkFullPath As String
		
		
		' XNode starts empty and is set by XMLLoad to the form's root element.
		XNode = Nothing
		' The result defaults to -1, so each early Exit Function below returns failure without
		' setting it again.
		SetXML20826_1 = -1
		
		' Writes a start marker with the form ID to the run log before any file work.
		Call basIkkatu.GSLogOut("====> " & FileID)
		
		' Despite its name, strCurDir holds the full path of the template file in the XML folder
		' under the application directory.
		strCurDir = My.Application.Info.DirectoryPath & "\XML\" & FileID & ".xml"
		' All edits go to the "_01" copy, which leaves the template itself unchanged for the next
		' call.
		FileCopy(strCurDir, My.Application.Info.DirectoryPath & "\XML\" & FileID & "_01.xml")
		
		
		'XMLファイルをロードする
		wkFullPath = My.Application.Info.DirectoryPath & "\XML\" & FileID & "_01.xml"
		
		' On success XNode points at "DataRoot/A-330448-001_1", and every item path below resolves
		' relative to it. For example, "P1_A-330448-001_1/P1_提出年月日/P1_年" receives cell 67. A load
		' failure logs -42 and returns -1 before any value is written.
		rc = basXMLAccess.XMLLoad(wkFullPath, "DataRoot/A-330448-001_1", Xdom, XNode)
		If rc <> 0 Then
			Call basErrLogMake.ErrLogMake(-42, intSinseiNum, "")
			Exit Function
		End If
		
		
		'-------------------------------------------------------------------------------
		'   ここから帳票固有の内容設定
		'-------------------------------------------------------------------------------
		i = 0
		
		
		'P1_A-330448-001_1/'
		wk3 = "P1_A-330448-001_1/"
		
		'提出年月日
		i = i + SetXMLItemWrite(Trim(strFileLineData.strFileCellData(67)), wk3 & "P1_提出年月日/P1_年", XNode)
		'提出年月日
		i = i + SetXMLItemWrite(Trim(strFileLineData.strFileCellData(68)), wk3 & "P1_提出年月日/P1_月", XNode)
		'提出年月日
		i = i + SetXMLItemWrite(Trim(strFileLineData.strFileCellData(69)), wk3 & "P1_提出年月日/P1_日", XNode)
		'事業所所在地x郵便番号x親番号
		i = i + SetXMLItemWrite(Trim(strFileLineData.strFileCellData(60)), wk3 & "P1_事業所所在地x郵便番号x親番号", XNode)
		'事業所所在地x郵便番号x子番号
		i = i + SetXMLItemWrite(Trim(strFileLineData.strFileCellData(61)), wk3 & "P1_事業所所在地x郵便番号x子番号", XNode)
		'事業所所在地
		i = i + SetXMLItemWrite(Trim(strFileLineData.strFileCellData(62)), wk3 & "P1_事業所所在地", XNode)
		'事業所名称
		i = i + SetXMLItemWrite(Trim(strFileLineData.strFileCellData(104)), wk3 & "P1_事業所名称", XNode)
		'事業主氏名
		i = i + SetXMLItemWrite(Trim(strFileLineData.strFileCellData(63)), wk3 & "P1_事業主氏名", XNode)
		'電話番号
		i = i + SetXMLItemWrite(Trim(strFileLineData.strFileCellData(64)), wk3 & "P1_電話番号/P1_市外局番", XNode)
		'電話番号
		i = i + SetXMLItemWrite(Trim(strFileLineData.strFileCellData(65)), wk3 & "P1_電話番号/P1_局番", XNode)
		'電話番号
		i = i + SetXMLItemWrite(Trim(strFileLineData.strFileCellData(66)), wk3 & "P1_電話番号/P1_番号", XNode)
		'事業主等受付年月日
		i = i + SetXMLItemWrite(Trim(strFileLineData.strFileCellData(105)), wk3 & "P1_事業主等受付年月日/P1_元号", XNode)
		'事業主等受付年月日
		i = i + SetXMLItemWrite(Trim(strFileLineData.strFileCellData(57)), wk3 & "P1_事業主等受付年月日/P1_年", XNode)
		'事業主等受付年月日
		i = i + SetXMLItemWrite(Trim(strFileLineData.strFileCellData(58)), wk3 & "P1_事業主等受付年月日/P1_月", XNode)
		'事業主等受付年月日
		i = i + SetXMLItemWrite(Trim(strFileLineData.strFileCellData(59)), wk3 & "P1_事業主等受付年月日/P1_日", XNode)
		'社会保険労務士の提出代行者名
		i = i + SetXMLItemWrite(Trim(strFileLineData.strFileCellData(70)), wk3 & "P1_社会保険労務士の提出代行者名", XNode)
		'配偶者x氏名xカナ氏名
		i = i + SetXMLItemWrite(Trim(strFileLineData.strFileCellData(106)), wk3 & "P1_配偶者x氏名xカナ氏名", XNode)
		'配偶者x氏名x漢字氏名
		i = i + SetXMLItemWrite(Trim(strFileLineData.strFileCellData(5)), wk3 & "P1_配偶者x氏名x漢字氏名", XNode)
		'配偶者x生年月日
		i = i + SetXMLItemWrite(Trim(strFileLineData.strFileCellData(6)), wk3 & "P1_配偶者x生年月日/P1_元号", XNode)
		'配偶者x生年月日
		i = i + SetXMLItemWrite(Trim(strFileLineData.strFileCellData(7)), wk3 & "P1_配偶者x生年月日/P1_年", XNode)
		'配偶者x生年月日
		i = i + SetXMLItemWrite(Trim(strFileLineData.strFileCellData(8)), wk3 & "P1_配偶者x生年月日/P1_月", XNode)
		'配偶者x生年月日
		i = i + SetXMLItemWrite(Trim(strFileLineData.strFileCellData(9)), wk3 & "P1_配偶者x生年月日/P1_日", XNode)
		'配偶者x性別
		i = i + SetXMLItemWrite(Trim(strFileLineData.strFileCellData(107)), wk3 & "P1_配偶者x性別", XNode)
		''配偶者x個人番号または基礎年金番号
		If Trim(strFileLineData.strFileCellData(4)) <> "" Then
			' If cell 4 holds a value, it is passed to MyNoEnDec.MyNoDec and the result is
			' written. The value is trimmed only for the blank test, so the untrimmed cell is what
			' gets decoded.
			wk1 = MyNoEnDec.MyNoDec(strFileLineData.strFileCellData(4))
		Else
			' If cell 4 is blank, cell 3 is written as it stands, without Trim. For example, an
			' empty cell 4 and a filled cell 3 puts the cell 3 text into the same element.
			wk1 = strFileLineData.strFileCellData(3)
		End If
		' Both branches write to one element, so only one of the two numbers ever reaches the XML.
		i = i + SetXMLItemWrite(wk1, wk3 & "P1_配偶者x個人番号または基礎年金番号", XNode)
		'配偶者x郵便番号x親番号
		i = i + SetXMLItemWrite(Trim(strFileLineData.strFileCellData(10)), wk3 & "P1_配偶者x郵便番号x親番号", XNode)
		'配偶者x郵便番号x子番号
		i = i + SetXMLItemWrite(Trim(strFileLineData.strFileCellData(11)), wk3 & "P1_配偶者x郵便番号x子番号", XNode)
		'配偶者x住所
		i = i + SetXMLItemWrite(Trim(strFileLineData.strFileCellData(13)), wk3 & "P1_配偶者x住所", XNode)
		
		'第3号被保険者x国民年金
		'第3号被保険者x届出年月日
		i = i + SetXMLItemWrite(Trim(strFileLineData.strFileCellData(108)), wk3 & "P1_第3号被保険者x届出年月日/P1_年", XNode)
		'第3号被保険者x届出年月日
		i = i + SetXMLItemWrite(Trim(strFileLineData.strFileCellData(109)), wk3 & "P1_第3号被保険者x届出年月日/P1_月", XNode)
		'第3号被保険者x届出年月日
		i = i + SetXMLItemWrite(Trim(strFileLineData.strFileCellData(110)), wk3 & "P1_第3号被保険者x届出年月日/P1_日", XNode)
		'第3号被保険者x氏名xカナ氏名
		i = i + SetXMLItemWrite(Trim(strFileLineData.strFileCellData(19)), wk3 & "P1_第3号被保険者x氏名xカナ氏名", XNode)
		'第3号被保険者x氏名x漢字氏名
		i = i + SetXMLItemWrite(Trim(strFileLineData.strFileCellData(20)), wk3 & "P1_第3号被保険者x氏名x漢字氏名", XNode)
		'第3号被保険者x被扶養者x提出届委任区分
		i = i + SetXMLItemWrite(Trim(strFileLineData.strFileCellData(111)), wk3 & "P1_第3号被保険者x提出届委任区分", XNode)
		
		'第3号被保険者x国民年金
		'第3号被保険者x生年月日
		i = i + SetXMLItemWrite(Trim(strFileLineData.strFileCellData(21)), wk3 & "P1_第3号被保険者x生年月日/P1_元号", XNode)
		'第3号被保険者x生年月日
		i = i + SetXMLItemWrite(Trim(strFileLineData.strFileCellData(22)), wk3 & "P1_第3号被保険者x生年月日/P1_年", XNode)
		'第3号被保険者x生年月日
		i = i + SetXMLItemWrite(Trim(strFileLineData.strFileCellData(23)), wk3 & "P1_第3号被保険者x生年月日/P1_月", XNode)
		'第3号被保険者x生年月日
		i = i + SetXMLItemWrite(Trim(strFileLineData.strFileCellData(24)), wk3 & "P1_第3号被保険者x生年月日/P1_日", XNode)
		
		'第3号被保険者x国民年金
		'第3号被保険者x性別
		i = i + SetXMLItemWrite(Trim(strFileLineData.strFileCellData(31)), wk3 & "P1_第3号被保険者x性別", XNode)
		
		'第3号被保険者x国民年金
		'第3号被保険者x個人番号または基礎年金番号
		If Trim(strFileLineData.strFileCellData(18)) <> "" Then
			' Follows the same rule as the spouse number: if cell 18 is non-blank it is decoded,
			' otherwise cell 17 is used untrimmed.
			wk1 = MyNoEnDec.MyNoDec(strFileLineData.strFileCellData(18))
		Else
			wk1 = strFileLineData.strFileCellData(17)
		End If
		' As with the spouse field, one element receives either the decoded value or the fallback
		' cell.
		i = i + SetXMLItemWrite(wk1, wk3 & "P1_第3号被保険者x個人番号または基礎年金番号", XNode)
		
		'第3号被保険者x国民年金
		'第3号被保険者x外国籍入力欄
		i = i + SetXMLItemWrite(Trim(strFileLineData.strFileCellData(112)), wk3 & "P1_第3号被保険者x外国籍入力欄", XNode)
		'外国籍の第3号被保険者x通称名
		i = i + SetXMLItemWrite(Trim(strFileLineData.strFileCellData(53)), wk3 & "P1_外国籍の第3号被保険者x通称名", XNode)
		'同居別居区分
		i = i + SetXMLItemWrite(Trim(strFileLineData.strFileCellData(113)), wk3 & "P1_同居別居区分", XNode)
		'第3号被保険者x国民年金
		'第3号被保険者x郵便番号x親番号
		i = i + SetXMLItemWrite(Trim(strFileLineData.strFileCellData(44)), wk3 & "P1_第3号被保険者x郵便番号x親番号", XNode)
		'第3号被保険者x郵便番号x子番号
		i = i + SetXMLItemWrite(Trim(strFileLineData.strFileCellData(45)), wk3 & "P1_第3号被保険者x郵便番号x子番号", XNode)
		'第3号被保険者x住所
		i = i + SetXMLItemWrite(Trim(strFileLineData.strFileCellData(47)), wk3 & "P1_第3号被保険者x住所", XNode)
		
		'第3号被保険者x国民年金
		'電話番号区分
		i = i + SetXMLItemWrite(Trim(strFileLineData.strFileCellData(114)), wk3 & "P1_電話番号区分", XNode)
		'第3号被保険者x電話番号
		i = i + SetXMLItemWrite(Trim(strFileLineData.strFileCellData(115)), wk3 & "P1_第3号被保険者x電話番号/P1_市外局番", XNode)
		'第3号被保険者x電話番号
		i = i + SetXMLItemWrite(Trim(strFileLineData.strFileCellData(116)), wk3 & "P1_第3号被保険者x電話番号/P1_局番", XNode)
		'第3号被保険者x電話番号
		i = i + SetXMLItemWrite(Trim(strFileLineData.strFileCellData(117)), wk3 & "P1_第3号被保険者x電話番号/P1_番号", XNode)
		
		'第3号被保険者x国民年金
		'該当非該当区分
		i = i + SetXMLItemWrite(Trim(strFileLineData.strFileCellData(14)), wk3 & "P1_第3号被保険者x該当非該当区分", XNode)
		'第3号被保険者x国民年金
		'該当年月日
		i = i + SetXMLItemWrite(Trim(strFileLineData.strFileCellData(118)), wk3 & "P1_第3号被保険者x該当年月日/P1_元号", XNode)
		'該当年月日
		i = i + SetXMLItemWrite(Trim(strFileLineData.strFileCellData(34)), wk3 & "P1_第3号被保険者x該当年月日/P1_年", XNode)
		'該当年月日
		i = i + SetXMLItemWrite(Trim(strFileLineData.strFileCellData(35)), wk3 & "P1_第3号被保険者x該当年月日/P1_月", XNode)
		'該当年月日
		i = i + SetXMLItemWrite(Trim(strFileLineData.strFileCellData(36)), wk3 & "P1_第3号被保険者x該当年月日/P1_日", XNode)
		'第3号被保険者x国民年金
		'配偶者加入制度
		i = i + SetXMLItemWrite(Trim(strFileLineData.strFileCellData(54)), wk3 & "P1_第3号被保険者x配偶者x加入制度", XNode)
		'非該当年月日
		i = i + SetXMLItemWrite(Trim(strFileLineData.strFileCellData(119)), wk3 & "P1_第3号被保険者x非該当年月日/P1_元号", XNode)
		' The era for this date comes from cell 119 on the line above, while the year, month and
		' day come from cells 120 to 122. Cell numbers follow the input row layout, not the
		' element order.
		i = i + SetXMLItemWrite(Trim(strFileLineData.strFileCellData(120)), wk3 & "P1_第3号被保険者x非該当年月日/P1_年", XNode)
		i = i + SetXMLItemWrite(Trim(strFileLineData.strFileCellData(121)), wk3 & "P1_第3号被保険者x非該当年月日/P1_月", XNode)
		i = i + SetXMLItemWrite(Trim(strFileLineData.strFileCellData(122)), wk3 & "P1_第3号被保険者x非該当年月日/P1_日", XNode)
		'第3号被保険者x国民年金
		'非該当_理由
		i = i + SetXMLItemWrite(Trim(strFileLineData.strFileCellData(32)), wk3 & "P1_第3号被保険者x理由", XNode)
		'第3号被保険者x国民年金
		'死亡年月日
		i = i + SetXMLItemWrite(Trim(strFileLineData.strFileCellData(37)), wk3 & "P1_第3号被保険者x死亡年月日/P1_年", XNode)
		'死亡年月日
		i = i + SetXMLItemWrite(Trim(strFileLineData.strFileCellData(38)), wk3 & "P1_第3号被保険者x死亡年月日/P1_月", XNode)
		'死亡年月日
		i = i + SetXMLItemWrite(Trim(strFileLineData.strFileCellData(39)), wk3 & "P1_第3号被保険者x死亡年月日/P1_日", XNode)
		'第3号被保険者x国民年金
		'非該当_その他
		i = i + SetXMLItemWrite(Trim(strFileLineData.strFileCellData(33)), wk3 & "P1_第3号被保険者x理由xその他", XNode)
		
		'第3号被保険者x国民年金
		'第3号被保険者x備考
		i = i + SetXMLItemWrite(Trim(strFileLineData.strFileCellData(16)), wk3 & "P1_第3号被保険者x備考", XNode)
		
		'第3号被保険者x国民年金
		'第3号被保険者x特例該当要件
		i = i + SetXMLItemWrite(Trim(strFileLineData.strFileCellData(123)), wk3 & "P1_第3号被保険者x特例要件該当非該当区分", XNode)
		'特例要件該当年月日
		i = i + SetXMLItemWrite(Trim(strFileLineData.strFileCellData(124)), wk3 & "P1_第3号被保険者x特例要件該当年月日/P1_元号", XNode)
		'特例該当年月日
		i = i + SetXMLItemWrite(Trim(strFileLineData.strFileCellData(125)), wk3 & "P1_第3号被保険者x特例要件該当年月日/P1_年", XNode)
		'特例該当年月日
		i = i + SetXMLItemWrite(Trim(strFileLineData.strFileCellData(126)), wk3 & "P1_第3号被保険者x特例要件該当年月日/P1_月", XNode)
		'特例該当年月日
		i = i + SetXMLItemWrite(Trim(strFileLineData.strFileCellData(127)), wk3 & "P1_第3号被保険者x特例要件該当年月日/P1_日", XNode)
		'第3号被保険者x国民年金
		'特例要件該当理由
		i = i + SetXMLItemWrite(Trim(strFileLineData.strFileCellData(128)), wk3 & "P1_第3号被保険者x特例要件該当理由", XNode)
		' The free-text reason in cell 129 is written alongside the reason code from cell 128 no
		' matter which code was given. A blank cell is passed on as an empty string after Trim.
		i = i + SetXMLItemWrite(Trim(strFileLineData.strFileCellData(129)), wk3 & "P1_第3号被保険者x特例要件該当理由xその他", XNode)
		'特例要件非該当年月日
		i = i + SetXMLItemWrite(Trim(strFileLineData.strFileCellData(130)), wk3 & "P1_第3号被保険者x特例要件非該当年月日/P1_元号", XNode)
		'第3号被保険者x特例要件非該当年月日
		i = i + SetXMLItemWrite(Trim(strFileLineData.strFileCellData(131)), wk3 & "P1_第3号被保険者x特例要件非該当年月日/P1_年", XNode)
		'第3号被保険者x特例要件非該当年月日
		i = i + SetXMLItemWrite(Trim(strFileLineData.strFileCellData(132)), wk3 & "P1_第3号被保険者x特例要件非該当年月日/P1_月", XNode)
		
		'第3号被保険者x特例要件非該当年月日
		i = i + SetXMLItemWrite(Trim(strFileLineData.strFileCellData(133)), wk3 & "P1_第3号被保険者x特例要件非該当年月日/P1_日", XNode)
		'特例要件非該当理由
		i = i + SetXMLItemWrite(Trim(strFileLineData.strFileCellData(134)), wk3 & "P1_第3号被保険者x特例要件非該当理由", XNode)
		'第3号被保険者x国民年金
		'国内転入年月日
		i = i + SetXMLItemWrite(Trim(strFileLineData.strFileCellData(135)), wk3 & "P1_第3号被保険者x国内転入年月日/P1_年", XNode)
		
		'第3号被保険者x国民年金
		'国内転入年月日
		i = i + SetXMLItemWrite(Trim(strFileLineData.strFileCellData(136)), wk3 & "P1_第3号被保険者x国内転入年月日/P1_月", XNode)
		
		'第3号被保険者x国民年金
		'国内転入年月日
		i = i + SetXMLItemWrite(Trim(strFileLineData.strFileCellData(137)), wk3 & "P1_第3号被保険者x国内転入年月日/P1_日", XNode)
		
		'特例要件非該当理由
		i = i + SetXMLItemWrite(Trim(strFileLineData.strFileCellData(138)), wk3 & "P1_第3号被保険者x特例要件非該当理由xその他", XNode)
		
		
		'P2_A-330448-001_2/
		wk3 = "P2_A-330448-001_2/"
		
		'添付書類
		'年金手帳（基礎年金番号を確認できる書類を含む）
		i = i + SetXMLItemWrite(Trim(strFileLineData.strFileCellData(71)), wk3 & "P2_添付書類/P2_年金手帳", XNode)
		'添付書類
		'生計維持を確認できる書類
		i = i + SetXMLItemWrite(Trim(strFileLineData.strFileCellData(72)), wk3 & "P2_添付書類/P2_生計維持を確認できる書類", XNode)
		
		'添付書類
		'事業主等証明書
		i = i + SetXMLItemWrite(Trim(strFileLineData.strFileCellData(73)), wk3 & "P2_添付書類/P2_事業主等証明書", XNode)
		
		'添付書類
		'添付書類
		i = i + SetXMLItemWrite(Trim(strFileLineData.strFileCellData(74)), wk3 & "P2_添付書類/P2_医療保険者証明書", XNode)
		
		'添付書類
		'添付書類
		i = i + SetXMLItemWrite(Trim(strFileLineData.strFileCellData(75)), wk3 & "P2_添付書類/P2_その他", XNode)
		
		'添付書類
		'添付書類
		i = i + SetXMLItemWrite(Trim(strFileLineData.strFileCellData(76)), wk3 & "P2_添付書類/P2_その他名称", XNode)
		
		'-------------------------------------------------------------------------------
		'   ここまで帳票固有の内容設定
		'-------------------------------------------------------------------------------
		
		If i <> 0 Then
			' i is the sum of every SetXMLItemWrite result, so all the writes are attempted before
			' this single check. A nonzero total logs -40 and returns -1 before saving, which
			' leaves the working copy on disk with its template content.
			Call basErrLogMake.ErrLogMake(-40, intSinseiNum, "")
			' The node and document references are released before each exit, just as on the
			' success path.
			XNode = Nothing
			Xdom = Nothing
			Exit Function
		End If
		
		
		'XMLファイルにセーブ
		
		rc = basXMLAccess.XMLSave(wkFullPath, Xdom)
		' A save failure logs -46 and returns before the file is placed in a set folder.
		If rc <> 0 Then
			Call basErrLogMake.ErrLogMake(-46, intSinseiNum, "")
			XNode = Nothing
			Xdom = Nothing
			Exit Function
		End If
		
		'作成済のセット数をインクリメント
		'セットフォルダを指定
		
		wk2 = basIkkatuRun.GetFileName(wkFullPath)
		' The set number passed here is one-based. For example, intSinSetNum = 2 places the file
		' in set 3, and the log line then reads "3 セット目". wk2 is the bare file name that
		' GetFileName takes from the saved path.
		rc = basIkkatuRun.AppointSetFolder(wkFullPath, intSinSetNum + 1, wk2)
		If rc <> 0 Then
			' A placement failure logs -41 and returns -1, and strSinseiUnit is left unchanged.
			Call basErrLogMake.ErrLogMake(-41, intSinseiNum, "")
			XNode = Nothing
			Xdom = Nothing
			Exit Function
		End If
		
		' The file name is recorded in the caller's set record only after saving and placement
		' have both succeeded.
		strSinseiUnit.strSinseiFileName = wk2
		
		' The completion message uses the same one-based set number that was passed to
		' AppointSetFolder.
		Call basIkkatu.GSLogOut(intSinSetNum + 1 & " セット目 申請書ファイル作成 完了!")
		
		'ポインタを解放する
		XNode = Nothing
		' Both references are released before the success result is set.
		Xdom = Nothing
		
		' This is the only place the function returns 0, and it is reached only after every write,
		' the save and the folder step have succeeded.
		SetXML20826_1 = 0
		
	End Function
End Module
