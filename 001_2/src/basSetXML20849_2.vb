' Fills one form's XML document from a single parsed input record and places the result for a
' numbered application set. SetXML20849_2 copies a fixed template file to a working file beside it
' and loads that copy through basXMLAccess.XMLLoad. It then writes each trimmed record cell to a
' slash-separated element path under the loaded root node, using SetXMLItemWrite for single items
' and SetXMLItemAcc2 for the twelve repeated wage rows on each sheet. The per-item results are
' summed, and only a zero total lets the document be saved and handed to AppointSetFolder. Each
' failing stage logs its own code through basErrLogMake.ErrLogMake and returns -1; on success the
' file name is stored in the set information and a completion line is logged.
Option Strict Off
Option Explicit On

Imports VB = Microsoft.VisualBasic
Imports Microsoft.VisualBasic.Compatibility
Imports Microsoft.VisualBasic.Compatibility.VB6
''' <summary>
''' The FileID constant fixes both the template name and the working copy name, so every call reads
''' and writes the same two files under the application's XML folder.
''' </summary>
Module basSetXML20849_2
	
	'  FileName : basSetXML20849_2.BAS
	'
	'     機  能 : 申請書データ作成処理
	'
	'**************************************************************************
	'''********************************************************************************
	'''  機能      : 申請書データを作成する
	'''
	'''  返り値    : 0 = 正常終了、 0以外 = エラー
	'''
	'''  引き数    : ByRef strFileLineData As T_FileData          : ファイルレコードデータ
	'''            : ByVal intSinSetNum As Short                   : セット数
	'''            : ByRef strSinseiUnit As ikkatuFileSetUnit      : 申請セット情報
	'''
	'''********************************************************************************
	
	Private Const FileID As String = "495000020849030673"
	
	''' <summary>
	''' Reads strFileLineData.strFileCellData by fixed indexes from 3 up to 488, so the record must
	''' expose at least that many cells or the indexing fails. intSinSetNum is zero-based here: it
	''' is raised by one both for folder placement and for the log text. strSinseiUnit is written
	''' only on full success, and only in its strTempFileName(0) slot.
	''' </summary>
	Public Function SetXML20849_2(ByRef strFileLineData As basIkkatuRun.T_FileData, ByVal intSinSetNum As Short, ByRef strSinseiUnit As basIkkatuRun.ikkatuFileSetUnit) As Short
		
		' Status from each XML helper. A successful load leaves it at 0, so from then on it also
		' serves as the running sum of every item-write result.
		Dim XMLRet As Short
		' Holds the template path only until FileCopy runs; after that it points at the working
		' copy for load, save and placement.
		Dim strFilePath As String
		' Bare name of the working copy, filled only after a successful save.
		Dim strFileName As String
		
		' Row counter for the twelve repeated wage rows, 0 to 11, turned into the 1-based row
		' number passed to SetXMLItemAcc2.
		Dim intCnt As Short
		
		' Path prefix for the current sheet. Every item key is this prefix plus a relative element
		' path, and the prefix is switched once, from the first sheet to the continuation sheet.
		Dim strKeyCode As String
		
		'XMLファイルオープン
        Dim objDom As New MSXML2.DOMDocument60
        ' Receives the DataRoot node found by XMLLoad; every write resolves its path relative to
        ' this node.
        Dim objNode As MSXML2.IXMLDOMNode = Nothing
		
		' Pessimistic default: every early jump to the exit label returns -1, and only the final
		' assignment turns the result into 0.
		SetXML20849_2 = -1

        ' The template is never edited. It is copied to a _01 working file, which replaces any
        ' copy left by an earlier call, and all later steps act on that copy.
        strFilePath = My.Application.Info.DirectoryPath & "\XML\" & FileID & ".xml"
        ' FileCopy raises a runtime exception instead of returning a status, so a missing template
        ' never reaches the -42 branch below.
        FileCopy(strFilePath, My.Application.Info.DirectoryPath & "\XML\" & FileID & "_01.xml")
        strFilePath = My.Application.Info.DirectoryPath & "\XML\" & FileID & "_01.xml"

        ' Loads the working copy and locates the element named DataRoot. objDom and objNode are
        ' filled by reference and used by every later step.
        XMLRet = basXMLAccess.XMLLoad(strFilePath, "DataRoot", objDom, objNode)
		If XMLRet <> 0 Then
			' Load failures are logged with code -42 against the current application number held
			' in basIkkatuRun. Nothing has been written yet, so the working file stays an
			' unchanged copy of the template.
			Call basErrLogMake.ErrLogMake(-42, basIkkatuRun.intSinseiNum, "")
			GoTo SetXML20849_2_exit
		End If
		
        ' First-sheet keys use this prefix. Cells 3 to 40 map one-to-one, in order, onto the
        ' identifying fields, addresses, telephone parts and the first wage row of the form.
        strKeyCode = "A-250594-001_1/"
		
		' Each write adds its status to XMLRet instead of stopping, so every field is attempted
		' and a single check after the last write decides whether the document is kept. Every
		' value is trimmed of leading and trailing spaces first.
		XMLRet = XMLRet + SetXMLItemWrite(Trim(strFileLineData.strFileCellData(3)), strKeyCode + "被保険者番号/被保険者番号4桁", objNode)
		XMLRet = XMLRet + SetXMLItemWrite(Trim(strFileLineData.strFileCellData(4)), strKeyCode + "被保険者番号/被保険者番号6桁", objNode)
		XMLRet = XMLRet + SetXMLItemWrite(Trim(strFileLineData.strFileCellData(5)), strKeyCode + "被保険者番号/被保険者番号CD", objNode)
		
		' The office number is split into the same 4-digit, 6-digit and check-digit parts as the
		' insured number, cells 6 to 8.
		XMLRet = XMLRet + SetXMLItemWrite(Trim(strFileLineData.strFileCellData(6)), strKeyCode + "事業所番号/事業所番号4桁", objNode)
		XMLRet = XMLRet + SetXMLItemWrite(Trim(strFileLineData.strFileCellData(7)), strKeyCode + "事業所番号/事業所番号6桁", objNode)
		XMLRet = XMLRet + SetXMLItemWrite(Trim(strFileLineData.strFileCellData(8)), strKeyCode + "事業所番号/事業所番号CD", objNode)
		
		XMLRet = XMLRet + SetXMLItemWrite(Trim(strFileLineData.strFileCellData(9)), strKeyCode + "離職者氏名_フリガナ", objNode)
		XMLRet = XMLRet + SetXMLItemWrite(Trim(strFileLineData.strFileCellData(10)), strKeyCode + "離職者氏名", objNode)
		' The separation date takes four cells, 11 to 14: era, year, month and day, each written
		' to its own element.
		XMLRet = XMLRet + SetXMLItemWrite(Trim(strFileLineData.strFileCellData(11)), strKeyCode + "離職年月日/年号", objNode)
		XMLRet = XMLRet + SetXMLItemWrite(Trim(strFileLineData.strFileCellData(12)), strKeyCode + "離職年月日/年", objNode)
		XMLRet = XMLRet + SetXMLItemWrite(Trim(strFileLineData.strFileCellData(13)), strKeyCode + "離職年月日/月", objNode)
		XMLRet = XMLRet + SetXMLItemWrite(Trim(strFileLineData.strFileCellData(14)), strKeyCode + "離職年月日/日", objNode)
		
		XMLRet = XMLRet + SetXMLItemWrite(Trim(strFileLineData.strFileCellData(15)), strKeyCode + "事業所/名称", objNode)
		XMLRet = XMLRet + SetXMLItemWrite(Trim(strFileLineData.strFileCellData(16)), strKeyCode + "事業所/所在地", objNode)

        ' Telephone numbers are kept as three cells and three elements (area code, exchange,
        ' subscriber number), here and again for the departing person and the preparer.
        XMLRet = XMLRet + SetXMLItemWrite(Trim(strFileLineData.strFileCellData(17)), strKeyCode + "事業所/電話番号/市外局番", objNode)
        XMLRet = XMLRet + SetXMLItemWrite(Trim(strFileLineData.strFileCellData(18)), strKeyCode + "事業所/電話番号/市内局番", objNode)
        XMLRet = XMLRet + SetXMLItemWrite(Trim(strFileLineData.strFileCellData(19)), strKeyCode + "事業所/電話番号/加入者番号", objNode)

        XMLRet = XMLRet + SetXMLItemWrite(Trim(strFileLineData.strFileCellData(20)), strKeyCode + "離職者の住所又は居所/郵便番号/配達局番号", objNode)
		XMLRet = XMLRet + SetXMLItemWrite(Trim(strFileLineData.strFileCellData(21)), strKeyCode + "離職者の住所又は居所/郵便番号/町域番号", objNode)
		XMLRet = XMLRet + SetXMLItemWrite(Trim(strFileLineData.strFileCellData(22)), strKeyCode + "離職者の住所又は居所/住所", objNode)

        XMLRet = XMLRet + SetXMLItemWrite(Trim(strFileLineData.strFileCellData(23)), strKeyCode + "離職者の住所又は居所/電話番号/市外局番", objNode)
        XMLRet = XMLRet + SetXMLItemWrite(Trim(strFileLineData.strFileCellData(24)), strKeyCode + "離職者の住所又は居所/電話番号/市内局番", objNode)
        XMLRet = XMLRet + SetXMLItemWrite(Trim(strFileLineData.strFileCellData(25)), strKeyCode + "離職者の住所又は居所/電話番号/加入者番号", objNode)

        XMLRet = XMLRet + SetXMLItemWrite(Trim(strFileLineData.strFileCellData(26)), strKeyCode + "事業主/住所", objNode)
		XMLRet = XMLRet + SetXMLItemWrite(Trim(strFileLineData.strFileCellData(27)), strKeyCode + "事業主/氏名_上段", objNode)
		XMLRet = XMLRet + SetXMLItemWrite(Trim(strFileLineData.strFileCellData(28)), strKeyCode + "事業主/氏名_下段", objNode)
		' Only the month and day of the day after separation are read. This group has no year
		' cell.
		XMLRet = XMLRet + SetXMLItemWrite(Trim(strFileLineData.strFileCellData(29)), strKeyCode + "離職日の翌日/月", objNode)
		XMLRet = XMLRet + SetXMLItemWrite(Trim(strFileLineData.strFileCellData(30)), strKeyCode + "離職日の翌日/日", objNode)

        ' The first wage row, cells 31 to 40, has its own fixed element names and goes through
        ' SetXMLItemWrite, unlike the twelve repeated rows that follow.
        XMLRet = XMLRet + SetXMLItemWrite(Trim(strFileLineData.strFileCellData(31)), strKeyCode + "賃金支払状況等1/被保険者期間算定対象期間_開始/月", objNode)
        XMLRet = XMLRet + SetXMLItemWrite(Trim(strFileLineData.strFileCellData(32)), strKeyCode + "賃金支払状況等1/被保険者期間算定対象期間_開始/日", objNode)
        XMLRet = XMLRet + SetXMLItemWrite(Trim(strFileLineData.strFileCellData(33)), strKeyCode + "賃金支払状況等1/賃金支払基礎日数", objNode)
        XMLRet = XMLRet + SetXMLItemWrite(Trim(strFileLineData.strFileCellData(34)), strKeyCode + "賃金支払状況等1/賃金支払対象期間_開始/月", objNode)
        XMLRet = XMLRet + SetXMLItemWrite(Trim(strFileLineData.strFileCellData(35)), strKeyCode + "賃金支払状況等1/賃金支払対象期間_開始/日", objNode)
        XMLRet = XMLRet + SetXMLItemWrite(Trim(strFileLineData.strFileCellData(36)), strKeyCode + "賃金支払状況等1/賃金支払対象期間_基礎日数", objNode)
        XMLRet = XMLRet + SetXMLItemWrite(Trim(strFileLineData.strFileCellData(37)), strKeyCode + "賃金支払状況等1/賃金額A", objNode)
        XMLRet = XMLRet + SetXMLItemWrite(Trim(strFileLineData.strFileCellData(38)), strKeyCode + "賃金支払状況等1/賃金額B", objNode)
        XMLRet = XMLRet + SetXMLItemWrite(Trim(strFileLineData.strFileCellData(39)), strKeyCode + "賃金支払状況等1/賃金額計", objNode)
        XMLRet = XMLRet + SetXMLItemWrite(Trim(strFileLineData.strFileCellData(40)), strKeyCode + "賃金支払状況等1/備考", objNode)

        ' Twelve repeated wage rows, each taking 15 consecutive cells starting at 41. Row intCnt
        ' starts at 41 + intCnt*15: intCnt 0 reads cells 41 to 55, intCnt 1 reads 56 to 70, and
        ' intCnt 11 reads 206 to 220, which is why the next single field starts at 221.
        For intCnt = 0 To 11
            ' Each call gets the group path, the 1-based row number (intCnt + 1, so 1 to 12) and
            ' the leaf name as separate arguments. The first argument is the same constant 2 for
            ' every repeated item in this file.
            XMLRet = XMLRet + SetXMLItemAcc2(2, Trim(strFileLineData.strFileCellData(41 + intCnt * 15)), strKeyCode + "賃金支払状況等2/被保険者期間算定対象期間_開始", intCnt + 1, "月", objNode)
            XMLRet = XMLRet + SetXMLItemAcc2(2, Trim(strFileLineData.strFileCellData(42 + intCnt * 15)), strKeyCode + "賃金支払状況等2/被保険者期間算定対象期間_開始", intCnt + 1, "日", objNode)
            XMLRet = XMLRet + SetXMLItemAcc2(2, Trim(strFileLineData.strFileCellData(43 + intCnt * 15)), strKeyCode + "賃金支払状況等2/被保険者期間算定対象期間_終了", intCnt + 1, "月", objNode)
            XMLRet = XMLRet + SetXMLItemAcc2(2, Trim(strFileLineData.strFileCellData(44 + intCnt * 15)), strKeyCode + "賃金支払状況等2/被保険者期間算定対象期間_終了", intCnt + 1, "日", objNode)
            ' Offset 4 is written under the leaf name 月 inside its own group, in the same shape as
            ' the month fields of the date groups.
            XMLRet = XMLRet + SetXMLItemAcc2(2, Trim(strFileLineData.strFileCellData(45 + intCnt * 15)), strKeyCode + "賃金支払状況等2/短期雇用特例被保険者", intCnt + 1, "月", objNode)
            ' Where a field sits directly in the row, the whole group path is passed as the base
            ' and the field name as the leaf, instead of a sub-group path with 月 or 日 as the leaf.
            XMLRet = XMLRet + SetXMLItemAcc2(2, Trim(strFileLineData.strFileCellData(46 + intCnt * 15)), strKeyCode + "賃金支払状況等2", intCnt + 1, "賃金支払基礎日数", objNode)
            XMLRet = XMLRet + SetXMLItemAcc2(2, Trim(strFileLineData.strFileCellData(47 + intCnt * 15)), strKeyCode + "賃金支払状況等2/賃金支払対象期間_開始", intCnt + 1, "月", objNode)
            XMLRet = XMLRet + SetXMLItemAcc2(2, Trim(strFileLineData.strFileCellData(48 + intCnt * 15)), strKeyCode + "賃金支払状況等2/賃金支払対象期間_開始", intCnt + 1, "日", objNode)
            XMLRet = XMLRet + SetXMLItemAcc2(2, Trim(strFileLineData.strFileCellData(49 + intCnt * 15)), strKeyCode + "賃金支払状況等2/賃金支払対象期間_終了", intCnt + 1, "月", objNode)
            XMLRet = XMLRet + SetXMLItemAcc2(2, Trim(strFileLineData.strFileCellData(50 + intCnt * 15)), strKeyCode + "賃金支払状況等2/賃金支払対象期間_終了", intCnt + 1, "日", objNode)
            XMLRet = XMLRet + SetXMLItemAcc2(2, Trim(strFileLineData.strFileCellData(51 + intCnt * 15)), strKeyCode + "賃金支払状況等2", intCnt + 1, "賃金支払対象期間_基礎日数", objNode)
            XMLRet = XMLRet + SetXMLItemAcc2(2, Trim(strFileLineData.strFileCellData(52 + intCnt * 15)), strKeyCode + "賃金支払状況等2", intCnt + 1, "賃金額A", objNode)
            XMLRet = XMLRet + SetXMLItemAcc2(2, Trim(strFileLineData.strFileCellData(53 + intCnt * 15)), strKeyCode + "賃金支払状況等2", intCnt + 1, "賃金額B", objNode)
            XMLRet = XMLRet + SetXMLItemAcc2(2, Trim(strFileLineData.strFileCellData(54 + intCnt * 15)), strKeyCode + "賃金支払状況等2", intCnt + 1, "賃金額計", objNode)
            XMLRet = XMLRet + SetXMLItemAcc2(2, Trim(strFileLineData.strFileCellData(55 + intCnt * 15)), strKeyCode + "賃金支払状況等2", intCnt + 1, "備考", objNode)
        Next
		
		' Cells resume at 221, right after the last repeated-row cell, and run in order through
		' the remarks, signature and preparer section.
		XMLRet = XMLRet + SetXMLItemWrite(Trim(strFileLineData.strFileCellData(221)), strKeyCode + "賃金に関する特記事項", objNode)
		XMLRet = XMLRet + SetXMLItemWrite(Trim(strFileLineData.strFileCellData(222)), strKeyCode + "離職者署名", objNode)
		' The preparer's creation date uses the same era, year, month and day split as the
		' separation date, in cells 223 to 226.
		XMLRet = XMLRet + SetXMLItemWrite(Trim(strFileLineData.strFileCellData(223)), strKeyCode + "社会保険労務士記載欄/作成年月日/年号", objNode)
		XMLRet = XMLRet + SetXMLItemWrite(Trim(strFileLineData.strFileCellData(224)), strKeyCode + "社会保険労務士記載欄/作成年月日/年", objNode)
		XMLRet = XMLRet + SetXMLItemWrite(Trim(strFileLineData.strFileCellData(225)), strKeyCode + "社会保険労務士記載欄/作成年月日/月", objNode)
		XMLRet = XMLRet + SetXMLItemWrite(Trim(strFileLineData.strFileCellData(226)), strKeyCode + "社会保険労務士記載欄/作成年月日/日", objNode)

        XMLRet = XMLRet + SetXMLItemWrite(Trim(strFileLineData.strFileCellData(227)), strKeyCode + "社会保険労務士記載欄/提出代行者_事務代理者の表示", objNode)
		
        XMLRet = XMLRet + SetXMLItemWrite(Trim(strFileLineData.strFileCellData(228)), strKeyCode + "社会保険労務士記載欄/氏名", objNode)
        XMLRet = XMLRet + SetXMLItemWrite(Trim(strFileLineData.strFileCellData(229)), strKeyCode + "社会保険労務士記載欄/電話番号/市外局番", objNode)
        XMLRet = XMLRet + SetXMLItemWrite(Trim(strFileLineData.strFileCellData(230)), strKeyCode + "社会保険労務士記載欄/電話番号/市内局番", objNode)
        XMLRet = XMLRet + SetXMLItemWrite(Trim(strFileLineData.strFileCellData(231)), strKeyCode + "社会保険労務士記載欄/電話番号/加入者番号", objNode)

        XMLRet = XMLRet + SetXMLItemWrite(Trim(strFileLineData.strFileCellData(232)), strKeyCode + "社会保険労務士記載欄/付記欄", objNode)
		' The separation-reason choices start at cell 233 in form order. Several items here read
		' cells from the 479 to 488 block at the end of the record, so from this point the write
		' order follows the element order rather than the cell order.
		XMLRet = XMLRet + SetXMLItemWrite(Trim(strFileLineData.strFileCellData(233)), strKeyCode + "離職理由/事業主記入欄/選択1_1", objNode)
		XMLRet = XMLRet + SetXMLItemWrite(Trim(strFileLineData.strFileCellData(234)), strKeyCode + "離職理由/事業主記入欄/選択1_2", objNode)
		XMLRet = XMLRet + SetXMLItemWrite(Trim(strFileLineData.strFileCellData(235)), strKeyCode + "離職理由/事業主記入欄/選択2", objNode)
		XMLRet = XMLRet + SetXMLItemWrite(Trim(strFileLineData.strFileCellData(236)), strKeyCode + "離職理由/事業主記入欄/選択3_1", objNode)
        XMLRet = XMLRet + SetXMLItemWrite(Trim(strFileLineData.strFileCellData(237)), strKeyCode + "離職理由/事業主記入欄/選択3_2", objNode)
        XMLRet = XMLRet + SetXMLItemWrite(Trim(strFileLineData.strFileCellData(238)), strKeyCode + "離職理由/事業主記入欄/選択3_3", objNode)
        XMLRet = XMLRet + SetXMLItemWrite(Trim(strFileLineData.strFileCellData(239)), strKeyCode + "離職理由/事業主記入欄/選択3_4", objNode)
		XMLRet = XMLRet + SetXMLItemWrite(Trim(strFileLineData.strFileCellData(240)), strKeyCode + "離職理由/事業主記入欄/選択4_1", objNode)
        XMLRet = XMLRet + SetXMLItemWrite(Trim(strFileLineData.strFileCellData(241)), strKeyCode + "離職理由/事業主記入欄/選択4_2", objNode)
		
		XMLRet = XMLRet + SetXMLItemWrite(Trim(strFileLineData.strFileCellData(242)), strKeyCode + "離職理由/事業主記入欄/選択4_3_1", objNode)
        XMLRet = XMLRet + SetXMLItemWrite(Trim(strFileLineData.strFileCellData(243)), strKeyCode + "離職理由/事業主記入欄/選択4_3_2", objNode)
        XMLRet = XMLRet + SetXMLItemWrite(Trim(strFileLineData.strFileCellData(244)), strKeyCode + "離職理由/事業主記入欄/選択5_1_1", objNode)
        XMLRet = XMLRet + SetXMLItemWrite(Trim(strFileLineData.strFileCellData(245)), strKeyCode + "離職理由/事業主記入欄/選択5_1_2", objNode)
        XMLRet = XMLRet + SetXMLItemWrite(Trim(strFileLineData.strFileCellData(246)), strKeyCode + "離職理由/事業主記入欄/選択5_1_3", objNode)
        XMLRet = XMLRet + SetXMLItemWrite(Trim(strFileLineData.strFileCellData(247)), strKeyCode + "離職理由/事業主記入欄/選択5_1_4", objNode)
        XMLRet = XMLRet + SetXMLItemWrite(Trim(strFileLineData.strFileCellData(248)), strKeyCode + "離職理由/事業主記入欄/選択5_1_5", objNode)
        XMLRet = XMLRet + SetXMLItemWrite(Trim(strFileLineData.strFileCellData(249)), strKeyCode + "離職理由/事業主記入欄/選択5_1_6", objNode)
        ' Cell 479 is written between cells 249 and 250, because the element's position decides
        ' the write order, not the cell index.
        XMLRet = XMLRet + SetXMLItemWrite(Trim(strFileLineData.strFileCellData(479)), strKeyCode + "離職理由/事業主記入欄/選択5_1_7", objNode)
        XMLRet = XMLRet + SetXMLItemWrite(Trim(strFileLineData.strFileCellData(250)), strKeyCode + "離職理由/事業主記入欄/選択5_2", objNode)
		XMLRet = XMLRet + SetXMLItemWrite(Trim(strFileLineData.strFileCellData(251)), strKeyCode + "離職理由/事業主記入欄/選択6", objNode)
		XMLRet = XMLRet + SetXMLItemWrite(Trim(strFileLineData.strFileCellData(252)), strKeyCode + "離職理由/定年/定年_年齢", objNode)
		XMLRet = XMLRet + SetXMLItemWrite(Trim(strFileLineData.strFileCellData(253)), strKeyCode + "離職理由/定年/継続雇用希望の有無", objNode)
		XMLRet = XMLRet + SetXMLItemWrite(Trim(strFileLineData.strFileCellData(254)), strKeyCode + "離職理由/定年/継続雇用希望者_離職理由", objNode)
		XMLRet = XMLRet + SetXMLItemWrite(Trim(strFileLineData.strFileCellData(255)), strKeyCode + "離職理由/定年/継続雇用希望者_離職理由_その他_具体的理由", objNode)
		' Cells 480 to 487 feed the employment-period group; the contract-expiry items then
		' continue from cell 256.
		XMLRet = XMLRet + SetXMLItemWrite(Trim(strFileLineData.strFileCellData(480)), strKeyCode + "離職理由/雇用期間到来/雇用期間到来_1回の契約期間", objNode)
        XMLRet = XMLRet + SetXMLItemWrite(Trim(strFileLineData.strFileCellData(481)), strKeyCode + "離職理由/雇用期間到来/雇用期間到来_通算契約期間", objNode)
        XMLRet = XMLRet + SetXMLItemWrite(Trim(strFileLineData.strFileCellData(482)), strKeyCode + "離職理由/雇用期間到来/雇用期間到来_契約更新回数", objNode)
        XMLRet = XMLRet + SetXMLItemWrite(Trim(strFileLineData.strFileCellData(483)), strKeyCode + "離職理由/雇用期間到来/当初_短縮した上限到来による離職当否", objNode)
        XMLRet = XMLRet + SetXMLItemWrite(Trim(strFileLineData.strFileCellData(484)), strKeyCode + "離職理由/雇用期間到来/当初_上限到来による離職当否", objNode)
        XMLRet = XMLRet + SetXMLItemWrite(Trim(strFileLineData.strFileCellData(485)), strKeyCode + "離職理由/雇用期間到来/定年後_再雇用時に定めた期限到来による離職当否", objNode)
        XMLRet = XMLRet + SetXMLItemWrite(Trim(strFileLineData.strFileCellData(486)), strKeyCode + "離職理由/雇用期間到来/通算契約期間上限到来による離職当否", objNode)
        XMLRet = XMLRet + SetXMLItemWrite(Trim(strFileLineData.strFileCellData(487)), strKeyCode + "離職理由/雇用期間到来/通算契約期間上限到来による離職当否_雇止め法理の法定化以前の定め有無", objNode)
		XMLRet = XMLRet + SetXMLItemWrite(Trim(strFileLineData.strFileCellData(256)), strKeyCode + "離職理由/契約期間満了/派遣労働者の選択", objNode)
		
		XMLRet = XMLRet + SetXMLItemWrite(Trim(strFileLineData.strFileCellData(257)), strKeyCode + "離職理由/契約期間満了/常用労働者_1回の契約期間", objNode)
		XMLRet = XMLRet + SetXMLItemWrite(Trim(strFileLineData.strFileCellData(258)), strKeyCode + "離職理由/契約期間満了/常用労働者_通算契約期間", objNode)
		XMLRet = XMLRet + SetXMLItemWrite(Trim(strFileLineData.strFileCellData(259)), strKeyCode + "離職理由/契約期間満了/常用労働者_契約更新回数", objNode)
        XMLRet = XMLRet + SetXMLItemWrite(Trim(strFileLineData.strFileCellData(260)), strKeyCode + "離職理由/契約期間満了/常用労働者_契約更新する_確約合意の有無", objNode)
		
		XMLRet = XMLRet + SetXMLItemWrite(Trim(strFileLineData.strFileCellData(261)), strKeyCode + "離職理由/契約期間満了/常用労働者_契約更新しない_明示の有無", objNode)
		XMLRet = XMLRet + SetXMLItemWrite(Trim(strFileLineData.strFileCellData(262)), strKeyCode + "離職理由/契約期間満了/常用労働者_契約更新時に雇止め通知の有無", objNode)
		' Cell 488, the highest index read anywhere in this function, is written between cells 262
		' and 263.
		XMLRet = XMLRet + SetXMLItemWrite(Trim(strFileLineData.strFileCellData(488)), strKeyCode + "離職理由/契約期間満了/常用労働者_不更新条項追加の有無", objNode)
        XMLRet = XMLRet + SetXMLItemWrite(Trim(strFileLineData.strFileCellData(263)), strKeyCode + "離職理由/契約期間満了/常用労働者_労働者_契約更新希望申出の有無", objNode)
		
		XMLRet = XMLRet + SetXMLItemWrite(Trim(strFileLineData.strFileCellData(264)), strKeyCode + "離職理由/契約期間満了/常用労働者以外_1回の契約期間", objNode)
		
		XMLRet = XMLRet + SetXMLItemWrite(Trim(strFileLineData.strFileCellData(265)), strKeyCode + "離職理由/契約期間満了/常用労働者以外_通算契約期間", objNode)
		XMLRet = XMLRet + SetXMLItemWrite(Trim(strFileLineData.strFileCellData(266)), strKeyCode + "離職理由/契約期間満了/常用労働者以外_契約更新回数", objNode)
        XMLRet = XMLRet + SetXMLItemWrite(Trim(strFileLineData.strFileCellData(267)), strKeyCode + "離職理由/契約期間満了/常用労働者以外_契約更新する_確約合意の有無", objNode)
		
		XMLRet = XMLRet + SetXMLItemWrite(Trim(strFileLineData.strFileCellData(268)), strKeyCode + "離職理由/契約期間満了/常用労働者以外_契約更新しない_明示の有無", objNode)
		XMLRet = XMLRet + SetXMLItemWrite(Trim(strFileLineData.strFileCellData(269)), strKeyCode + "離職理由/契約期間満了/常用労働者以外_労働者_契約更新希望申出の有無", objNode)
		
		XMLRet = XMLRet + SetXMLItemWrite(Trim(strFileLineData.strFileCellData(270)), strKeyCode + "離職理由/契約期間満了/常用労働者以外_適用基準に該当する派遣就業指示の選択", objNode)
		
		XMLRet = XMLRet + SetXMLItemWrite(Trim(strFileLineData.strFileCellData(271)), strKeyCode + "離職理由/希望退職又は退職勧奨_その他_具体的理由", objNode)
		XMLRet = XMLRet + SetXMLItemWrite(Trim(strFileLineData.strFileCellData(272)), strKeyCode + "離職理由/職場における事情/職種転換等に適応困難_教育訓練の有無", objNode)
		XMLRet = XMLRet + SetXMLItemWrite(Trim(strFileLineData.strFileCellData(273)), strKeyCode + "離職理由/職場における事情/事業所移転により通勤困難_所在地", objNode)
		XMLRet = XMLRet + SetXMLItemWrite(Trim(strFileLineData.strFileCellData(274)), strKeyCode + "離職理由/職場における事情/その他_具体的理由", objNode)
		XMLRet = XMLRet + SetXMLItemWrite(Trim(strFileLineData.strFileCellData(275)), strKeyCode + "離職理由/その他_具体的理由", objNode)
		' The employer's free-text circumstances and the departing person's objection flag and
		' signature close the first sheet at cell 278, directly before the continuation sheet's
		' first cell, 279.
		XMLRet = XMLRet + SetXMLItemWrite(Trim(strFileLineData.strFileCellData(276)), strKeyCode + "具体的事情記載欄_事業主用", objNode)
		XMLRet = XMLRet + SetXMLItemWrite(Trim(strFileLineData.strFileCellData(277)), strKeyCode + "離職者本人の判断/離職理由に異議の有無", objNode)
		XMLRet = XMLRet + SetXMLItemWrite(Trim(strFileLineData.strFileCellData(278)), strKeyCode + "離職者本人の判断/署名欄", objNode)
		
        ' Continuation-sheet keys use this prefix and all start with 続紙_. Cells 279 to 293 hold
        ' this sheet's own copies of the insured number, office number, name, separation date and
        ' employer fields.
        strKeyCode = "A-250594-001_2/"
		
		XMLRet = XMLRet + SetXMLItemWrite(Trim(strFileLineData.strFileCellData(279)), strKeyCode + "続紙_被保険者番号/被保険者番号4桁", objNode)
		XMLRet = XMLRet + SetXMLItemWrite(Trim(strFileLineData.strFileCellData(280)), strKeyCode + "続紙_被保険者番号/被保険者番号6桁", objNode)
		XMLRet = XMLRet + SetXMLItemWrite(Trim(strFileLineData.strFileCellData(281)), strKeyCode + "続紙_被保険者番号/被保険者番号CD", objNode)
		
		XMLRet = XMLRet + SetXMLItemWrite(Trim(strFileLineData.strFileCellData(282)), strKeyCode + "続紙_事業所番号/事業所番号4桁", objNode)
		XMLRet = XMLRet + SetXMLItemWrite(Trim(strFileLineData.strFileCellData(283)), strKeyCode + "続紙_事業所番号/事業所番号6桁", objNode)
		XMLRet = XMLRet + SetXMLItemWrite(Trim(strFileLineData.strFileCellData(284)), strKeyCode + "続紙_事業所番号/事業所番号CD", objNode)
		
		XMLRet = XMLRet + SetXMLItemWrite(Trim(strFileLineData.strFileCellData(285)), strKeyCode + "続紙_離職者氏名_フリガナ", objNode)
		XMLRet = XMLRet + SetXMLItemWrite(Trim(strFileLineData.strFileCellData(286)), strKeyCode + "続紙_離職者氏名", objNode)
		XMLRet = XMLRet + SetXMLItemWrite(Trim(strFileLineData.strFileCellData(287)), strKeyCode + "続紙_離職年月日/年号", objNode)
		XMLRet = XMLRet + SetXMLItemWrite(Trim(strFileLineData.strFileCellData(288)), strKeyCode + "続紙_離職年月日/年", objNode)
		XMLRet = XMLRet + SetXMLItemWrite(Trim(strFileLineData.strFileCellData(289)), strKeyCode + "続紙_離職年月日/月", objNode)
		XMLRet = XMLRet + SetXMLItemWrite(Trim(strFileLineData.strFileCellData(290)), strKeyCode + "続紙_離職年月日/日", objNode)
		
		XMLRet = XMLRet + SetXMLItemWrite(Trim(strFileLineData.strFileCellData(291)), strKeyCode + "続紙_事業主/住所", objNode)
		XMLRet = XMLRet + SetXMLItemWrite(Trim(strFileLineData.strFileCellData(292)), strKeyCode + "続紙_事業主/氏名_上段", objNode)
		XMLRet = XMLRet + SetXMLItemWrite(Trim(strFileLineData.strFileCellData(293)), strKeyCode + "続紙_事業主/氏名_下段", objNode)
		
        ' Same 15-cell row layout as on the first sheet, starting at 294. Row intCnt reads cells
        ' 294 + intCnt*15 through 308 + intCnt*15, so intCnt 11 ends at cell 473 and the single
        ' fields resume at 474. This sheet has no fixed first row, so all twelve rows go through
        ' SetXMLItemAcc2.
        For intCnt = 0 To 11
            XMLRet = XMLRet + SetXMLItemAcc2(2, Trim(strFileLineData.strFileCellData(294 + intCnt * 15)), strKeyCode + "続紙_賃金支払状況等2/被保険者期間算定対象期間_開始", intCnt + 1, "月", objNode)
            XMLRet = XMLRet + SetXMLItemAcc2(2, Trim(strFileLineData.strFileCellData(295 + intCnt * 15)), strKeyCode + "続紙_賃金支払状況等2/被保険者期間算定対象期間_開始", intCnt + 1, "日", objNode)
            XMLRet = XMLRet + SetXMLItemAcc2(2, Trim(strFileLineData.strFileCellData(296 + intCnt * 15)), strKeyCode + "続紙_賃金支払状況等2/被保険者期間算定対象期間_終了", intCnt + 1, "月", objNode)
            XMLRet = XMLRet + SetXMLItemAcc2(2, Trim(strFileLineData.strFileCellData(297 + intCnt * 15)), strKeyCode + "続紙_賃金支払状況等2/被保険者期間算定対象期間_終了", intCnt + 1, "日", objNode)
            XMLRet = XMLRet + SetXMLItemAcc2(2, Trim(strFileLineData.strFileCellData(298 + intCnt * 15)), strKeyCode + "続紙_賃金支払状況等2/短期雇用特例被保険者", intCnt + 1, "月", objNode)
            XMLRet = XMLRet + SetXMLItemAcc2(2, Trim(strFileLineData.strFileCellData(299 + intCnt * 15)), strKeyCode + "続紙_賃金支払状況等2", intCnt + 1, "賃金支払基礎日数", objNode)
            XMLRet = XMLRet + SetXMLItemAcc2(2, Trim(strFileLineData.strFileCellData(300 + intCnt * 15)), strKeyCode + "続紙_賃金支払状況等2/賃金支払対象期間_開始", intCnt + 1, "月", objNode)
            XMLRet = XMLRet + SetXMLItemAcc2(2, Trim(strFileLineData.strFileCellData(301 + intCnt * 15)), strKeyCode + "続紙_賃金支払状況等2/賃金支払対象期間_開始", intCnt + 1, "日", objNode)
            XMLRet = XMLRet + SetXMLItemAcc2(2, Trim(strFileLineData.strFileCellData(302 + intCnt * 15)), strKeyCode + "続紙_賃金支払状況等2/賃金支払対象期間_終了", intCnt + 1, "月", objNode)
            XMLRet = XMLRet + SetXMLItemAcc2(2, Trim(strFileLineData.strFileCellData(303 + intCnt * 15)), strKeyCode + "続紙_賃金支払状況等2/賃金支払対象期間_終了", intCnt + 1, "日", objNode)
            XMLRet = XMLRet + SetXMLItemAcc2(2, Trim(strFileLineData.strFileCellData(304 + intCnt * 15)), strKeyCode + "続紙_賃金支払状況等2", intCnt + 1, "賃金支払対象期間_基礎日数", objNode)
            XMLRet = XMLRet + SetXMLItemAcc2(2, Trim(strFileLineData.strFileCellData(305 + intCnt * 15)), strKeyCode + "続紙_賃金支払状況等2", intCnt + 1, "賃金額A", objNode)
            XMLRet = XMLRet + SetXMLItemAcc2(2, Trim(strFileLineData.strFileCellData(306 + intCnt * 15)), strKeyCode + "続紙_賃金支払状況等2", intCnt + 1, "賃金額B", objNode)
            XMLRet = XMLRet + SetXMLItemAcc2(2, Trim(strFileLineData.strFileCellData(307 + intCnt * 15)), strKeyCode + "続紙_賃金支払状況等2", intCnt + 1, "賃金額計", objNode)
            XMLRet = XMLRet + SetXMLItemAcc2(2, Trim(strFileLineData.strFileCellData(308 + intCnt * 15)), strKeyCode + "続紙_賃金支払状況等2", intCnt + 1, "備考", objNode)
        Next
		
		' Cells 474 and 475 are this sheet's remarks and preparer note, written with the
		' continuation-sheet prefix.
		XMLRet = XMLRet + SetXMLItemWrite(Trim(strFileLineData.strFileCellData(474)), strKeyCode + "続紙_賃金に関する特記事項", objNode)
		XMLRet = XMLRet + SetXMLItemWrite(Trim(strFileLineData.strFileCellData(475)), strKeyCode + "続紙_社会保険労務士記載欄/付記欄", objNode)
		
		' Cells 476 to 478 go to three flag elements and are written like any other item. The
		' cells after them, 479 to 488, were already used in the first-sheet section.
		XMLRet = XMLRet + SetXMLItemWrite(Trim(strFileLineData.strFileCellData(476)), strKeyCode + "check_flg", objNode)
		XMLRet = XMLRet + SetXMLItemWrite(Trim(strFileLineData.strFileCellData(477)), strKeyCode + "check_flg2", objNode)
		XMLRet = XMLRet + SetXMLItemWrite(Trim(strFileLineData.strFileCellData(478)), strKeyCode + "check_flg3", objNode)
		
		' A nonzero sum means at least one write returned a nonzero status. The document is then
		' dropped unsaved and code -40 is logged, so a partly filled form never replaces the
		' template copy on disk.
		If XMLRet <> 0 Then
            Call basErrLogMake.ErrLogMake(-40, basIkkatuRun.intSinseiNum, "")
            ' Clearing both references releases the DOM objects before the early exit. Every exit
            ' path after the load repeats this release.
            objNode = Nothing
            objDom = Nothing
			GoTo SetXML20849_2_exit
		End If
		
        ' Saves the filled document over the working copy, so the file on disk holds record data
        ' only once every write summed to zero.
        XMLRet = XMLSave(strFilePath, objDom)
		If XMLRet <> 0 Then
            ' Save failures log -46. The set information is left untouched, so the caller sees
            ' only the -1 result.
            Call basErrLogMake.ErrLogMake(-46, basIkkatuRun.intSinseiNum, "")
            objNode = Nothing
            objDom = Nothing
			GoTo SetXML20849_2_exit
		End If
		
        ' The name taken from the working path is both passed to AppointSetFolder and recorded in
        ' the set information, so the two always agree.
        strFileName = GetFileName(strFilePath)

		' Placement uses the 1-based set number: intSinSetNum 0 is passed as set 1, and 2 as set
		' 3.
		XMLRet = AppointSetFolder(strFilePath, intSinSetNum + 1, strFileName)
		If XMLRet <> 0 Then
            ' Placement failures log -41 and return before strTempFileName is updated.
            Call basErrLogMake.ErrLogMake(-41, basIkkatuRun.intSinseiNum, "")
            objNode = Nothing
            objDom = Nothing
			GoTo SetXML20849_2_exit
		End If
		' Recorded only after placement succeeded, in slot 0 of the set's file-name list.
		strSinseiUnit.strTempFileName(0) = strFileName
        ' The log text uses the same 1-based number, so intSinSetNum 0 logs a message beginning "1
        ' セット目".
        Call GSLogOut((intSinSetNum + 1) & " セット目 申請書ファイル作成 完了!")
		
        ' The success path releases the same two references before setting the result.
        objNode = Nothing
        objDom = Nothing
		
		' Reached only when the load, the summed writes, the save and the placement each came back
		' 0.
		SetXML20849_2 = 0
' Common exit for every failure branch. The result is whatever was last assigned, -1 unless the
' success assignment ran.
SetXML20849_2_exit: 
		
	End Function
End Module
