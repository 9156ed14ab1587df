' Fills one application-form XML from one parsed input record and files it for the current set. A
' template XML in the application's XML folder is copied to a working file, and that copy is
' loaded. Trimmed cells of strFileLineData are then written into element paths under the page-one
' group "A-250053-001_1/" and the page-two group "A-250053-001_2/". Each page has single fields
' plus 15 repeated wage rows. The write results are summed in retCode; a nonzero sum aborts before
' saving. Otherwise the copy is saved, passed to AppointSetFolder, and its name is stored in
' strSinseiUnit.
Option Strict Off
Option Explicit On
Module basSetXML20855
	
	''' <summary>
	''' Base name of the template file and of its working copy; the value is used only to build
	''' those two paths.
	''' </summary>
	Private Const FileID As String = "495000020855030681"
	
	'
	' *********************************************************************************
	'   処理概要　：　申請書XMLデータをセットする関数
	'   関数名　　：　SetXML20855()
	'   入力　　　：　strFileLineData     As T_FileData
	'   　　　　　：　intSinSetNum As Short
	'   　　　　　：　strSinseiUnit       As ikkatuSinFileUnit
	'   出力　　　：　なし
	'   戻り値　　：　0    ：Function成功
	'   　　　　　：　0以外：Function失敗
	'   備考　　　：　
	' *********************************************************************************
	Public Function SetXML20855(ByRef strFileLineData As T_FileData, ByVal intSinSetNum As Short, ByRef strSinseiUnit As ikkatuSinFileUnit) As Short
		
		Dim rc As Short
		
		' DOM created up front so it can be handed to XMLLoad, which loads the working copy into
		' it; XMLSave later writes the same object back out.
		Dim objSinseiXML As New MSXML2.DOMDocument60
		Dim objNode As MSXML2.IXMLDOMNode
		' Never explicitly initialised, so it starts at 0 as a Short; every write result below is
		' added to it, and a final sum of 0 is taken as success.
		Dim retCode As Short
		Dim i As Short
		Dim strParentItem As String
        Dim strAccName As String
        Dim strXmlFile As String
        Dim strXmlFile2 As String
        Dim strSinseiFileName As String
        
        ' Preset to -1 so every Exit Function below returns failure; only the last step of the
        ' success path sets 0.
        SetXML20855 = -1
        
        objNode = Nothing
        
        '申請書XMLファイルコピー
        strXmlFile = My.Application.Info.DirectoryPath & "\XML\" & (FileID & ".xml")
        ' Working copy named with an "_01" suffix; all loading, editing and saving happen on this
        ' copy, so the template itself is only read here by FileCopy.
        strXmlFile2 = My.Application.Info.DirectoryPath & "\XML\" & FileID & "_01.xml"
        ' Must run before XMLLoad, because the load reads the copy rather than the template.
        FileCopy(strXmlFile, strXmlFile2)
        
        '申請書XMLファイル読込み
        rc = XMLLoad(strXmlFile2, "DataRoot", objSinseiXML, objNode)
        ' A nonzero load result stops the function here with error code -42 logged, before any
        ' cell is written and with the return value still -1.
        If rc <> 0 Then
            Call ErrLogMake(-42, intSinseiNum, "")
            Exit Function
        End If

        'A-250053-001_1 の処理
        strParentItem = "A-250053-001_1/"

        ' Cell indices are fixed positions in the input line: page-one single fields run from cell
        ' 3 to cell 41, with cell 495 inserted for the seal or signature item. Each value is
        ' trimmed before writing.
        retCode = retCode + SetXMLItemWrite(Trim(strFileLineData.strFileCellData(3)), strParentItem & "休業開始時賃金月額証明書", objNode)                                                                                   '（社会保険労務士）_1ページ_（データ行_3列目-1)「休業開始時賃金月額証明書」
        retCode = retCode + SetXMLItemWrite(Trim(strFileLineData.strFileCellData(4)), strParentItem & "所定労働時間短縮開始時賃金証明書", objNode)                                                                           '（社会保険労務士）_1ページ_（データ行_4列目-1)「所定労働時間短縮開始時賃金証明書」
        ' Numbers that are split on the form (insured-person number, office number, phone numbers,
        ' postal code) each take one cell per part. They are written to sibling child elements
        ' under one parent path.
        retCode = retCode + SetXMLItemWrite(Trim(strFileLineData.strFileCellData(5)), strParentItem & "被保険者番号/被保険者番号4桁", objNode)                                                                              '（申請書）_1ページ_1列目-1「被保険者番号(4桁)」
        retCode = retCode + SetXMLItemWrite(Trim(strFileLineData.strFileCellData(6)), strParentItem & "被保険者番号/被保険者番号6桁", objNode)                                                                              '（申請書）_1ページ_1列目-2「被保険者番号(6桁)」
        retCode = retCode + SetXMLItemWrite(Trim(strFileLineData.strFileCellData(7)), strParentItem & "被保険者番号/被保険者番号CD", objNode)                                                                              '（申請書）_1ページ_1列目-3「被保険者番号CD」
        retCode = retCode + SetXMLItemWrite(Trim(strFileLineData.strFileCellData(8)), strParentItem & "事業所番号/事業所番号4桁", objNode)                                                                                 '（申請書）_1ページ_1列目-4「事業所番号(4桁)」
        retCode = retCode + SetXMLItemWrite(Trim(strFileLineData.strFileCellData(9)), strParentItem & "事業所番号/事業所番号6桁", objNode)                                                                                 '（申請書）_1ページ_1列目-5「事業所番号(6桁)」
        retCode = retCode + SetXMLItemWrite(Trim(strFileLineData.strFileCellData(10)), strParentItem & "事業所番号/事業所番号CD", objNode)                                                                                 '（申請書）_1ページ_1列目-6「事業所番号CD」
        retCode = retCode + SetXMLItemWrite(Trim(strFileLineData.strFileCellData(11)), strParentItem & "フリガナ", objNode)                                                                                                 '（申請書）_1ページ_1列目-7「フリガナ」
        retCode = retCode + SetXMLItemWrite(Trim(strFileLineData.strFileCellData(12)), strParentItem & "休業等を開始した者の氏名", objNode)                                                                                '（申請書）_1ページ_1列目-8「休業等を開始した者の氏名」
        ' Dates are stored as separate era, year, month and day elements, each fed from its own
        ' consecutive cell (13 to 16 here), not as one combined date string.
        retCode = retCode + SetXMLItemWrite(Trim(strFileLineData.strFileCellData(13)), strParentItem & "休業等を開始した日の年月日/年号", objNode)                                                                          '（申請書）_1ページ_1列目-9(1)「年号」
        retCode = retCode + SetXMLItemWrite(Trim(strFileLineData.strFileCellData(14)), strParentItem & "休業等を開始した日の年月日/年", objNode)                                                                           '（申請書）_1ページ_1列目-9(2)「年」
        retCode = retCode + SetXMLItemWrite(Trim(strFileLineData.strFileCellData(15)), strParentItem & "休業等を開始した日の年月日/月", objNode)                                                                           '（申請書）_1ページ_1列目-9(3)「月」
        retCode = retCode + SetXMLItemWrite(Trim(strFileLineData.strFileCellData(16)), strParentItem & "休業等を開始した日の年月日/日", objNode)                                                                           '（申請書）_1ページ_1列目-9(4)「日」
        retCode = retCode + SetXMLItemWrite(Trim(strFileLineData.strFileCellData(17)), strParentItem & "事業所/名称", objNode)                                                                                             '（申請書）_1ページ_1列目-10「名称」
        retCode = retCode + SetXMLItemWrite(Trim(strFileLineData.strFileCellData(18)), strParentItem & "事業所/所在地", objNode)                                                                                           '（申請書）_1ページ_1列目-11「所在地」
        retCode = retCode + SetXMLItemWrite(Trim(strFileLineData.strFileCellData(19)), strParentItem & "事業所/電話番号/市外局番", objNode)                                                                               '（申請書）_1ページ_1列目-12(1)「(市外局番)」
        retCode = retCode + SetXMLItemWrite(Trim(strFileLineData.strFileCellData(20)), strParentItem & "事業所/電話番号/市内局番", objNode)                                                                               '（申請書）_1ページ_1列目-12(2)「(市内局番)」
        retCode = retCode + SetXMLItemWrite(Trim(strFileLineData.strFileCellData(21)), strParentItem & "事業所/電話番号/加入者番号", objNode)                                                                             '（申請書）_1ページ_1列目-12(3)「(加入者番号)」
        retCode = retCode + SetXMLItemWrite(Trim(strFileLineData.strFileCellData(22)), strParentItem & "休業等を開始した者の住所又は居所/郵便番号/配達局番号", objNode)                               '（申請書）_1ページ_1列目-13(1)「配達局」
        retCode = retCode + SetXMLItemWrite(Trim(strFileLineData.strFileCellData(23)), strParentItem & "休業等を開始した者の住所又は居所/郵便番号/町域番号", objNode)                               '（申請書）_1ページ_1列目-13(2)「町域番号」
        retCode = retCode + SetXMLItemWrite(Trim(strFileLineData.strFileCellData(24)), strParentItem & "休業等を開始した者の住所又は居所/住所", objNode)                                                       '（申請書）_1ページ_1列目-14「住所又は居所」
        retCode = retCode + SetXMLItemWrite(Trim(strFileLineData.strFileCellData(25)), strParentItem & "休業等を開始した者の住所又は居所/電話番号/市外局番", objNode)                                  '（申請書）_1ページ_1列目-15(1)「(市外局番)」
        retCode = retCode + SetXMLItemWrite(Trim(strFileLineData.strFileCellData(26)), strParentItem & "休業等を開始した者の住所又は居所/電話番号/市内局番", objNode)                                  '（申請書）_1ページ_1列目-15(2)「(市内局番)」
        retCode = retCode + SetXMLItemWrite(Trim(strFileLineData.strFileCellData(27)), strParentItem & "休業等を開始した者の住所又は居所/電話番号/加入者番号", objNode)                                '（申請書）_1ページ_1列目-15(3)「(加入者番号)」
        retCode = retCode + SetXMLItemWrite(Trim(strFileLineData.strFileCellData(28)), strParentItem & "事業主/住所", objNode)                                                                                             '（申請書）_1ページ_2列目-1「上記の休業等については、下記事業主に相違ありません。住所」
        retCode = retCode + SetXMLItemWrite(Trim(strFileLineData.strFileCellData(29)), strParentItem & "事業主/氏名", objNode)                                                                                             '（申請書）_1ページ_2列目-2「事業主 氏名」
        ' Cell 495 sits outside the page-one range of 3–41 but is written between the employer
        ' name and the leave start date. Moving this line changes only call order, not the cell it
        ' reads.
        retCode = retCode + SetXMLItemWrite(Trim(strFileLineData.strFileCellData(495)), strParentItem & "確認印又は自筆による署名", objNode)                                                                            '（申請書）_1ページ_2列目「事業主」(印)

        ' Cells 30 to 41 fill the first wage-history row. It has its own fixed element group
        ' ending in "1", separate from the repeated group handled by the loop that follows.
        retCode = retCode + SetXMLItemWrite(Trim(strFileLineData.strFileCellData(30)), strParentItem & "休業等を開始した日/月", objNode)                                                                                      '（申請書）_1ページ_2列目-3「休業等を開始した日 月」
        retCode = retCode + SetXMLItemWrite(Trim(strFileLineData.strFileCellData(31)), strParentItem & "休業等を開始した日/日", objNode)                                                                                      '（申請書）_1ページ_2列目-4「日」
        ' In this first row, start month and day go under one "_開始" parent path, while the
        ' base-day count is a direct child of the group.
        retCode = retCode + SetXMLItemWrite(Trim(strFileLineData.strFileCellData(32)), strParentItem & "休業等を開始した日前の賃金支払状況等1/被保険者期間算定対象期間_開始/月", objNode)                     '（申請書）_1ページ_2列目-6(1)「被保険者期間算定対象期間（開始）月」
        retCode = retCode + SetXMLItemWrite(Trim(strFileLineData.strFileCellData(33)), strParentItem & "休業等を開始した日前の賃金支払状況等1/被保険者期間算定対象期間_開始/日", objNode)                     '（申請書）_1ページ_2列目-6(2)「被保険者期間算定対象期間（開始）日」
        retCode = retCode + SetXMLItemWrite(Trim(strFileLineData.strFileCellData(34)), strParentItem & "休業等を開始した日前の賃金支払状況等1/被保険者期間算定対象期間_基礎日数", objNode)                 '（申請書）_1ページ_2列目-6(3)「被保険者期間算定対象期間基礎日数」
        retCode = retCode + SetXMLItemWrite(Trim(strFileLineData.strFileCellData(35)), strParentItem & "休業等を開始した日前の賃金支払状況等1/賃金支払対象期間_開始/月", objNode)                           '（申請書）_1ページ_2列目-6(4)「賃金支払対象期間（開始）月」
        retCode = retCode + SetXMLItemWrite(Trim(strFileLineData.strFileCellData(36)), strParentItem & "休業等を開始した日前の賃金支払状況等1/賃金支払対象期間_開始/日", objNode)                           '（申請書）_1ページ_2列目-6(5)「賃金支払対象期間（開始）日」
        retCode = retCode + SetXMLItemWrite(Trim(strFileLineData.strFileCellData(37)), strParentItem & "休業等を開始した日前の賃金支払状況等1/賃金支払対象期間_基礎日数", objNode)                       '（申請書）_1ページ_2列目-6(6)「賃金支払対象期間基礎日数」
        retCode = retCode + SetXMLItemWrite(Trim(strFileLineData.strFileCellData(38)), strParentItem & "休業等を開始した日前の賃金支払状況等1/賃金額A", objNode)                                             '（申請書）_1ページ_2列目-6(7)「賃金額A」
        retCode = retCode + SetXMLItemWrite(Trim(strFileLineData.strFileCellData(39)), strParentItem & "休業等を開始した日前の賃金支払状況等1/賃金額B", objNode)                                             '（申請書）_1ページ_2列目-6(8)「賃金額B」
        retCode = retCode + SetXMLItemWrite(Trim(strFileLineData.strFileCellData(40)), strParentItem & "休業等を開始した日前の賃金支払状況等1/賃金額計", objNode)                                             '（申請書）_1ページ_2列目-6(9)「賃金額計」
        retCode = retCode + SetXMLItemWrite(Trim(strFileLineData.strFileCellData(41)), strParentItem & "休業等を開始した日前の賃金支払状況等1/備考", objNode)                                               '（申請書）_1ページ_2列目-6(10)「備考」


        ' Fifteen iterations (i = 0 to 14) fill rows 2 through 16. Each row takes 14 consecutive
        ' cells starting at 42 + i*14. For example, i = 0 uses cells 42–55 and i = 14 uses
        ' 238–251, so the next fixed field resumes at cell 252.
        For i = 0 To 14                                                                                                             '2セット目～16セット目まで処理を行う
            strAccName = "休業等を開始した日前の賃金支払状況等2"
            
            ' The repeated group passes CShort(i + 1) as the occurrence number, so i = 0 writes
            ' occurrence 1 and i = 14 writes occurrence 15. The leaf name "月" or "日" is passed
            ' separately from the parent path.
            retCode = retCode + SetXMLItemAcc2(2, Trim(strFileLineData.strFileCellData(42 + CShort(i * 14))), strParentItem & strAccName & "/被保険者期間算定対象期間_開始", CShort(i + 1), "月", objNode)                     '（申請書）_1ページ_2列目-[i](1)「被保険者期間算定対象期間（開始）月」
            retCode = retCode + SetXMLItemAcc2(2, Trim(strFileLineData.strFileCellData(43 + CShort(i * 14))), strParentItem & strAccName & "/被保険者期間算定対象期間_開始", CShort(i + 1), "日", objNode)                     '（申請書）_1ページ_2列目-[i](2)「被保険者期間算定対象期間（開始）日」
            retCode = retCode + SetXMLItemAcc2(2, Trim(strFileLineData.strFileCellData(44 + CShort(i * 14))), strParentItem & strAccName & "/被保険者期間算定対象期間_終了", CShort(i + 1), "月", objNode)                     '（申請書）_1ページ_2列目-[i](3)「被保険者期間算定対象期間（終了）月」
            retCode = retCode + SetXMLItemAcc2(2, Trim(strFileLineData.strFileCellData(45 + CShort(i * 14))), strParentItem & strAccName & "/被保険者期間算定対象期間_終了", CShort(i + 1), "日", objNode)                     '（申請書）_1ページ_2列目-[i](4)「被保険者期間算定対象期間（終了）日」
            ' For count, amount and remark items, the path stops at the group name and the item
            ' name travels as the leaf argument instead of being appended to the path.
            retCode = retCode + SetXMLItemAcc2(2, Trim(strFileLineData.strFileCellData(46 + CShort(i * 14))), strParentItem & strAccName, CShort(i + 1), "被保険者期間算定対象期間_基礎日数", objNode)                    '（申請書）_1ページ_2列目-[i](5)「被保険者期間算定対象期間基礎日数」
            retCode = retCode + SetXMLItemAcc2(2, Trim(strFileLineData.strFileCellData(47 + CShort(i * 14))), strParentItem & strAccName & "/賃金支払対象期間_開始", CShort(i + 1), "月", objNode)                           '（申請書）_1ページ_2列目-[i](6)「賃金支払対象期間（開始）月」
            retCode = retCode + SetXMLItemAcc2(2, Trim(strFileLineData.strFileCellData(48 + CShort(i * 14))), strParentItem & strAccName & "/賃金支払対象期間_開始", CShort(i + 1), "日", objNode)                           '（申請書）_1ページ_2列目-[i](7)「賃金支払対象期間（開始）日」
            retCode = retCode + SetXMLItemAcc2(2, Trim(strFileLineData.strFileCellData(49 + CShort(i * 14))), strParentItem & strAccName & "/賃金支払対象期間_終了", CShort(i + 1), "月", objNode)                           '（申請書）_1ページ_2列目-[i](8)「賃金支払対象期間（終了）月」
            retCode = retCode + SetXMLItemAcc2(2, Trim(strFileLineData.strFileCellData(50 + CShort(i * 14))), strParentItem & strAccName & "/賃金支払対象期間_終了", CShort(i + 1), "日", objNode)                           '（申請書）_1ページ_2列目-[i](9)「賃金支払対象期間（終了）日」
            ' Appending an empty string leaves the path unchanged, so this call matches the form
            ' of the base-day call above.
            retCode = retCode + SetXMLItemAcc2(2, Trim(strFileLineData.strFileCellData(51 + CShort(i * 14))), strParentItem & strAccName & "", CShort(i + 1), "賃金支払対象期間_基礎日数", objNode)                     '（申請書）_1ページ_2列目-[i](10)「賃金支払対象期間基礎日数」
            retCode = retCode + SetXMLItemAcc2(2, Trim(strFileLineData.strFileCellData(52 + CShort(i * 14))), strParentItem & strAccName & "", CShort(i + 1), "賃金額A", objNode)                                          '（申請書）_1ページ_2列目-[i](11)「賃金額A」
            retCode = retCode + SetXMLItemAcc2(2, Trim(strFileLineData.strFileCellData(53 + CShort(i * 14))), strParentItem & strAccName & "", CShort(i + 1), "賃金額B", objNode)                                          '（申請書）_1ページ_2列目-[i](12)「賃金額B」
            retCode = retCode + SetXMLItemAcc2(2, Trim(strFileLineData.strFileCellData(54 + CShort(i * 14))), strParentItem & strAccName & "", CShort(i + 1), "賃金額計", objNode)                                          '（申請書）_1ページ_2列目-[i](13)「賃金額計」
            retCode = retCode + SetXMLItemAcc2(2, Trim(strFileLineData.strFileCellData(55 + CShort(i * 14))), strParentItem & strAccName & "", CShort(i + 1), "備考", objNode)                                            '（申請書）_1ページ_2列目-[i](14)「備考」
        Next
        
        ' Cell 252 is the first cell after the repeated rows (238–251 for the last row), so the
        ' fixed fields resume from here in sequence up to cell 269.
        retCode = retCode + SetXMLItemWrite(Trim(strFileLineData.strFileCellData(252)), strParentItem & "賃金に関する特記事項", objNode)
        ' Cells 3 and 4 are read a second time here, so the two "受理" items always receive the same
        ' trimmed values as the two certificate items written first.
        retCode = retCode + SetXMLItemWrite(Trim(strFileLineData.strFileCellData(3)), strParentItem & "休業開始時賃金月額証明書受理", objNode)
        retCode = retCode + SetXMLItemWrite(Trim(strFileLineData.strFileCellData(4)), strParentItem & "所定労働時間短縮開始時賃金証明書受理", objNode)
        ' Cells 253 to 259 describe the employment period at leave start: whether a period is
        ' fixed, an end date split into era, year, month and day, and a length in years and
        ' months.
        retCode = retCode + SetXMLItemWrite(Trim(strFileLineData.strFileCellData(253)), strParentItem & "休業開始時における雇用期間/雇用期間の定め", objNode)
        retCode = retCode + SetXMLItemWrite(Trim(strFileLineData.strFileCellData(254)), strParentItem & "休業開始時における雇用期間/雇用期間_終了/年号", objNode)
        retCode = retCode + SetXMLItemWrite(Trim(strFileLineData.strFileCellData(255)), strParentItem & "休業開始時における雇用期間/雇用期間_終了/年", objNode)
        retCode = retCode + SetXMLItemWrite(Trim(strFileLineData.strFileCellData(256)), strParentItem & "休業開始時における雇用期間/雇用期間_終了/月", objNode)
        retCode = retCode + SetXMLItemWrite(Trim(strFileLineData.strFileCellData(257)), strParentItem & "休業開始時における雇用期間/雇用期間_終了/日", objNode)
        retCode = retCode + SetXMLItemWrite(Trim(strFileLineData.strFileCellData(258)), strParentItem & "休業開始時における雇用期間/雇用期間_年月数/年", objNode)
        retCode = retCode + SetXMLItemWrite(Trim(strFileLineData.strFileCellData(259)), strParentItem & "休業開始時における雇用期間/雇用期間_年月数/月", objNode)
        ' Cells 260 to 269 fill the practitioner section: preparation date parts, submitter
        ' display, name, a three-part phone number, and a note field.
        retCode = retCode + SetXMLItemWrite(Trim(strFileLineData.strFileCellData(260)), strParentItem & "社会保険労務士記載欄/作成年月日/年号", objNode)
        retCode = retCode + SetXMLItemWrite(Trim(strFileLineData.strFileCellData(261)), strParentItem & "社会保険労務士記載欄/作成年月日/年", objNode)
        retCode = retCode + SetXMLItemWrite(Trim(strFileLineData.strFileCellData(262)), strParentItem & "社会保険労務士記載欄/作成年月日/月", objNode)
        retCode = retCode + SetXMLItemWrite(Trim(strFileLineData.strFileCellData(263)), strParentItem & "社会保険労務士記載欄/作成年月日/日", objNode)
        retCode = retCode + SetXMLItemWrite(Trim(strFileLineData.strFileCellData(264)), strParentItem & "社会保険労務士記載欄/提出代行者_事務代理者の表示", objNode)
        retCode = retCode + SetXMLItemWrite(Trim(strFileLineData.strFileCellData(265)), strParentItem & "社会保険労務士記載欄/氏名", objNode)
        retCode = retCode + SetXMLItemWrite(Trim(strFileLineData.strFileCellData(266)), strParentItem & "社会保険労務士記載欄/電話番号/市外局番", objNode)
        retCode = retCode + SetXMLItemWrite(Trim(strFileLineData.strFileCellData(267)), strParentItem & "社会保険労務士記載欄/電話番号/市内局番", objNode)
        retCode = retCode + SetXMLItemWrite(Trim(strFileLineData.strFileCellData(268)), strParentItem & "社会保険労務士記載欄/電話番号/加入者番号", objNode)
        retCode = retCode + SetXMLItemWrite(Trim(strFileLineData.strFileCellData(269)), strParentItem & "社会保険労務士記載欄/付記欄", objNode)

        '2枚目
        strParentItem = "A-250053-001_2/"
        
        ' The second page repeats the same 14-cell row layout with 15 occurrences, starting at
        ' cell 282. For example, i = 14 reads 478–491, so the trailing fields below begin at cell
        ' 492.
        For i = 0 To 14
            strAccName = "続紙/休業等を開始した日前の賃金支払状況等2"
            
            ' Paths here carry the extra "続紙/" level under the page-two prefix. Occurrence numbers
            ' 1 to 15 restart from 1, independent of the page-one loop.
            retCode = retCode + SetXMLItemAcc2(2, Trim(strFileLineData.strFileCellData(282 + CShort(i * 14))), strParentItem & strAccName & "/被保険者期間算定対象期間_開始", CShort(i + 1), "月", objNode)                     '（続紙）-[i](1)「被保険者期間算定対象期間（開始）月」
            retCode = retCode + SetXMLItemAcc2(2, Trim(strFileLineData.strFileCellData(283 + CShort(i * 14))), strParentItem & strAccName & "/被保険者期間算定対象期間_開始", CShort(i + 1), "日", objNode)                     '（続紙）-[i](2)「被保険者期間算定対象期間（開始）日」
            retCode = retCode + SetXMLItemAcc2(2, Trim(strFileLineData.strFileCellData(284 + CShort(i * 14))), strParentItem & strAccName & "/被保険者期間算定対象期間_終了", CShort(i + 1), "月", objNode)                     '（続紙）-[i](3)「被保険者期間算定対象期間（終了）月」
            retCode = retCode + SetXMLItemAcc2(2, Trim(strFileLineData.strFileCellData(285 + CShort(i * 14))), strParentItem & strAccName & "/被保険者期間算定対象期間_終了", CShort(i + 1), "日", objNode)                     '（続紙）-[i](4)「被保険者期間算定対象期間（終了）日」
            ' As on page one, count, amount and remark items pass the group path and give the item
            ' name as the leaf argument.
            retCode = retCode + SetXMLItemAcc2(2, Trim(strFileLineData.strFileCellData(286 + CShort(i * 14))), strParentItem & strAccName, CShort(i + 1), "被保険者期間算定対象期間_基礎日数", objNode)                   '（続紙）-[i](5)「被保険者期間算定対象期間基礎日数」
            retCode = retCode + SetXMLItemAcc2(2, Trim(strFileLineData.strFileCellData(287 + CShort(i * 14))), strParentItem & strAccName & "/賃金支払対象期間_開始", CShort(i + 1), "月", objNode)                           '（続紙）-[i](6)「賃金支払対象期間（開始）月」
            retCode = retCode + SetXMLItemAcc2(2, Trim(strFileLineData.strFileCellData(288 + CShort(i * 14))), strParentItem & strAccName & "/賃金支払対象期間_開始", CShort(i + 1), "日", objNode)                           '（続紙）-[i](7)「賃金支払対象期間（開始）日」
            retCode = retCode + SetXMLItemAcc2(2, Trim(strFileLineData.strFileCellData(289 + CShort(i * 14))), strParentItem & strAccName & "/賃金支払対象期間_終了", CShort(i + 1), "月", objNode)                           '（続紙）-[i](8)「賃金支払対象期間（終了）月」
            retCode = retCode + SetXMLItemAcc2(2, Trim(strFileLineData.strFileCellData(290 + CShort(i * 14))), strParentItem & strAccName & "/賃金支払対象期間_終了", CShort(i + 1), "日", objNode)                           '（続紙）-[i](9)「賃金支払対象期間（終了）日」
            retCode = retCode + SetXMLItemAcc2(2, Trim(strFileLineData.strFileCellData(291 + CShort(i * 14))), strParentItem & strAccName & "", CShort(i + 1), "賃金支払対象期間_基礎日数", objNode)                     '（続紙）-[i](10)「賃金支払対象期間基礎日数」
            retCode = retCode + SetXMLItemAcc2(2, Trim(strFileLineData.strFileCellData(292 + CShort(i * 14))), strParentItem & strAccName & "", CShort(i + 1), "賃金額A", objNode)                                          '（続紙）-[i](11)「賃金額A」
            retCode = retCode + SetXMLItemAcc2(2, Trim(strFileLineData.strFileCellData(293 + CShort(i * 14))), strParentItem & strAccName & "", CShort(i + 1), "賃金額B", objNode)                                          '（続紙）-[i](12)「賃金額B」
            retCode = retCode + SetXMLItemAcc2(2, Trim(strFileLineData.strFileCellData(294 + CShort(i * 14))), strParentItem & strAccName & "", CShort(i + 1), "賃金額計", objNode)                                          '（続紙）-[i](13)「賃金額計」
            retCode = retCode + SetXMLItemAcc2(2, Trim(strFileLineData.strFileCellData(295 + CShort(i * 14))), strParentItem & strAccName & "", CShort(i + 1), "備考", objNode)                                            '（続紙）-[i](14)「備考」
        Next

        ' Cells 492 to 497 follow the second page's rows, skipping 495, which was already written
        ' on page one.
        retCode = retCode + SetXMLItemWrite(Trim(strFileLineData.strFileCellData(492)), strParentItem & "続紙/賃金に関する特記事項", objNode)
        ' The two flag items are written from cells 493 and 494 exactly as trimmed, with no
        ' conversion or validation in this function.
        retCode = retCode + SetXMLItemWrite(Trim(strFileLineData.strFileCellData(493)), strParentItem & "check_flg", objNode)
        retCode = retCode + SetXMLItemWrite(Trim(strFileLineData.strFileCellData(494)), strParentItem & "check_flg2", objNode)
        ' Cells 496 and 497 are the last cells read for this form, so the input line must reach at
        ' least index 497.
        retCode = retCode + SetXMLItemWrite(Trim(strFileLineData.strFileCellData(496)), strParentItem & "公文書XML返戻希望の有無", objNode)
        retCode = retCode + SetXMLItemWrite(Trim(strFileLineData.strFileCellData(497)), strParentItem & "申請者用自由入力欄", objNode)
        
        '申請書XMLファイルデータセット
        If retCode <> 0 Then
            ' Any nonzero accumulated write result logs -40 and abandons the edited document
            ' without saving it, so the working copy on disk keeps the template contents.
            Call ErrLogMake(-40, intSinseiNum, "")
            ' DOM references are released on each exit path after loading, so the document is not
            ' held once the function returns.
            objNode = Nothing
            objSinseiXML = Nothing
            Exit Function
        End If
        
        '申請書XMLファイル出力
        rc = XMLSave(strXmlFile2, objSinseiXML)
        ' A save failure logs -46, and the file is not filed or recorded in strSinseiUnit.
        If rc <> 0 Then
            Call ErrLogMake(-46, intSinseiNum, "")
            objNode = Nothing
            objSinseiXML = Nothing
            Exit Function
        End If
        
        '申請書XMLファイル書庫格納
        strSinseiFileName = GetFileName(strXmlFile2)
        
        ' retCode is overwritten here rather than added to, which is sound because it was already
        ' confirmed to be 0. The set number passed is one-based, so intSinSetNum 0 is filed as set
        ' 1.
        retCode = AppointSetFolder(strXmlFile2, intSinSetNum + 1, strSinseiFileName)
        ' Filing failure logs -41 and returns -1 before strSinseiUnit is changed, so the caller
        ' keeps whatever file name it held before.
        If retCode <> 0 Then
            Call ErrLogMake(-41, intSinseiNum, "")
            objNode = Nothing
            objSinseiXML = Nothing
            Exit Function

        End If
        
        '申請書書庫データセット
        strSinseiUnit.strSinseiFileName = strSinseiFileName

        ' The + binds tighter than &, so intSinSetNum 2 produces "3 セット目 申請書ファイル作成 完了!" rather
        ' than a concatenated string.
        Call GSLogOut(intSinSetNum + 1 & " セット目 申請書ファイル作成 完了!")

        objNode = Nothing
        objSinseiXML = Nothing
        ' Reached only after load, all writes, save and filing succeed; this is the only place the
        ' function returns 0.
        SetXML20855 = 0

    End Function
End Module
