' Turns one row of batch input into a filled submission XML file for one application form. A
' template XML is copied to a working file, loaded, filled element by element from the row's cell
' array, saved, and then handed to AppointSetFolder for the numbered set folder. SetXML20794_1
' runs these stages in a fixed order: load, write, save, place. It stops at the first stage that
' fails and logs a code for that stage through ErrLogMake. The only output besides the return code
' is the saved file name, written into the caller's unit record.
Option Strict Off
Option Explicit On
Module basSetXML20794_1
	
	'********************************************************************************
	'*  書類作成(495000020794 被保険者が死亡した者（１０桁）(4章1-6))
	'*
	'*  機能　：申請書の入力内容から、送信用サブミッションファイルを作成する
	'*
	'*  返り値：0=正常
	'*********************************************************************************
	Private Const FileID As String = "495000020794030543"
	
	''' <summary>
	''' strFileLineData.strFileCellData is read by fixed index, so every index below must match the
	''' column layout of the input row. intSinSetNum is counted from zero; the +1 applied below
	''' makes it the 1-based set number. strSinseiUnit is updated only when every stage succeeds.
	''' </summary>
	Public Function SetXML20794_1(ByRef strFileLineData As basIkkatuRun.T_FileData, ByVal intSinSetNum As Short, ByRef strSinseiUnit As basIkkatuRun.ikkatuSinFileUnit) As Short
		
		'UPGRADE_WARNING: オブジェクト DataObj の既定のプロパティを解決できませんでした。 詳細については、'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="6A50421D-15FE-4896-8A1B-2EC21E9037B2"' をクリックしてください。
		Dim DataObj As MSXML2.DOMDocument60 = New MSXML2.DOMDocument60Class
		'UPGRADE_WARNING: オブジェクト DataRoot の既定のプロパティを解決できませんでした。 詳細については、'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="6A50421D-15FE-4896-8A1B-2EC21E9037B2"' をクリックしてください。
		Dim DataRoot As MSXML2.IXMLDOMNode = Nothing
		Dim strSaveFileName As String
		' Holds the full path of the template file, not a folder.
		Dim strSaveFileFolder As String
		Dim strXMLCopyFileName As String
		Dim strXMLData As String
		
		' Holds each stage's return code. During the field writes it is a running sum, and one
		' check after all writes decides whether any of them failed.
		Dim rtn As Short
		Dim strMyNumber As String
		
		' Failure is the default result. Only the final statement sets 0, so every Exit Function
		' on the way returns -1.
		SetXML20794_1 = -1
		rtn = 0
		
		
		
		'**** XMLファイルの準備 ファイル名を作成する場所によって変わります ****
		
		'雛形ファイルの場所
		strSaveFileFolder = My.Application.Info.DirectoryPath & "\XML\" & "495000020794030543.xml"
		
		
		'ファイル名を後でかえるため一時フォルダ下にコピー
		FileCopy(strSaveFileFolder, My.Application.Info.DirectoryPath & "\XML\" & "495000020794030543_01.xml")
		' All later steps load, edit and save this copy, so the template itself stays unchanged
		' for the next set. The copy has a fixed name, so each call works on the same working file
		' before passing it to AppointSetFolder.
		strXMLCopyFileName = My.Application.Info.DirectoryPath & "\XML\" & "495000020794030543_01.xml"
		
		'**** XMLファイルの準備 終了 *********
		
		
		'ＸＭＬファイルオープン
		rtn = XMLLoad(strXMLCopyFileName, "DataRoot", DataObj, DataRoot)
		' A nonzero result stops before any field is written. If the load succeeds, rtn is 0 from
		' here, which the running sum below relies on.
		If rtn <> 0 Then
			ErrLogMake(-42, intSinseiNum, "")
			Exit Function
			
		End If
		
		
		'データ項目の書込み
		strXMLData = "A-250073-101_1" & "/"
		
		'１．被保険者氏名欄1（個人番号）
		If Trim(strFileLineData.strFileCellData(73)) <> "" Or Trim(strFileLineData.strFileCellData(74)) <> "" Then
			' The personal number is written only when at least one of cells 73 and 74 is
			' non-blank. Each half goes through MyNoDec and the results are joined in order, 73
			' then 74. When both are blank, the element keeps whatever the template holds.
			strMyNumber = MyNoDec(strFileLineData.strFileCellData(73)) & MyNoDec(strFileLineData.strFileCellData(74))
			' Every target is a slash path under the root node built from the prefix. For example,
			' strXMLData & "個人番号" gives "A-250073-101_1/個人番号".
			rtn = rtn + SetXMLItemWrite(strMyNumber, strXMLData & "個人番号", DataRoot) '個人番号
		End If
		
		'２．被保険者の情報４　①被保険者番号
		rtn = rtn + SetXMLItemWrite(Trim(strFileLineData.strFileCellData(3)), strXMLData & "被保険者番号/被保険者番号4桁", DataRoot) '被保険者番号の4桁目
		' Unlike the personal number, these and all later fields are passed to SetXMLItemWrite
		' unconditionally, blank or not; any blank handling is left to that function.
		rtn = rtn + SetXMLItemWrite(Trim(strFileLineData.strFileCellData(4)), strXMLData & "被保険者番号/被保険者番号6桁", DataRoot) '被保険者番号の6桁目
		rtn = rtn + SetXMLItemWrite(Trim(strFileLineData.strFileCellData(5)), strXMLData & "被保険者番号/被保険者番号CD", DataRoot) '被保険者チェックデジット
		
		'３．被保険者の情報５　資格取得年月日
		rtn = rtn + SetXMLItemWrite(Trim(strFileLineData.strFileCellData(6)), strXMLData & "資格取得年月日/年号", DataRoot) '年号
		rtn = rtn + SetXMLItemWrite(Trim(strFileLineData.strFileCellData(7)), strXMLData & "資格取得年月日/年", DataRoot) '年
		rtn = rtn + SetXMLItemWrite(Trim(strFileLineData.strFileCellData(8)), strXMLData & "資格取得年月日/月", DataRoot) '月
		rtn = rtn + SetXMLItemWrite(Trim(strFileLineData.strFileCellData(9)), strXMLData & "資格取得年月日/日", DataRoot) '日
		
		'４．⑥被保険者氏名
		rtn = rtn + SetXMLItemWrite(Trim(strFileLineData.strFileCellData(76)), strXMLData & "被保険者氏名", DataRoot) '被保険者氏名
		' Cell indices do not follow form order. The names come from 76 and 77, the applicant
		' address from 75 and the postal account fields from 71 and 72. Adding or moving a column
		' therefore means checking every index in this list.
		rtn = rtn + SetXMLItemWrite(Trim(strFileLineData.strFileCellData(77)), strXMLData & "被保険者氏名フリガナ", DataRoot) '被保険者氏名フリガナ
		
		'５．被保険者の情報７　事業所番号
		rtn = rtn + SetXMLItemWrite(Trim(strFileLineData.strFileCellData(10)), strXMLData & "事業所番号/事業所番号4桁", DataRoot) '事業所番号の4桁目
		rtn = rtn + SetXMLItemWrite(Trim(strFileLineData.strFileCellData(11)), strXMLData & "事業所番号/事業所番号6桁", DataRoot) '事業所番号の6桁目
		rtn = rtn + SetXMLItemWrite(Trim(strFileLineData.strFileCellData(12)), strXMLData & "事業所番号/事業所番号CD", DataRoot) '事業所番号のチェックデジット
		
		'６．⑩給付金の種類
		rtn = rtn + SetXMLItemWrite(Trim(strFileLineData.strFileCellData(13)), strXMLData & "給付金の種類", DataRoot) '給付金の種類
		
		'７．賃金支払状況　①支給対象年月１
		rtn = rtn + SetXMLItemWrite(Trim(strFileLineData.strFileCellData(14)), strXMLData & "賃金支払状況/賃金支払状況_支給対象年月1/年号", DataRoot) '年号
		' Each of the three payment months uses five consecutive cells in the same order (era,
		' year, month, wage amount, reduced days): 14 to 18, 19 to 23 and 24 to 28. The element
		' names carry the suffix 1, 2 or 3.
		rtn = rtn + SetXMLItemWrite(Trim(strFileLineData.strFileCellData(15)), strXMLData & "賃金支払状況/賃金支払状況_支給対象年月1/年", DataRoot) '年
		rtn = rtn + SetXMLItemWrite(Trim(strFileLineData.strFileCellData(16)), strXMLData & "賃金支払状況/賃金支払状況_支給対象年月1/月", DataRoot) '月
		
		rtn = rtn + SetXMLItemWrite(Trim(strFileLineData.strFileCellData(17)), strXMLData & "賃金支払状況/支給対象月に支払われた賃金額1", DataRoot) '支給対象月に支払われた賃金額
		rtn = rtn + SetXMLItemWrite(Trim(strFileLineData.strFileCellData(18)), strXMLData & "賃金支払状況/賃金の減額のあった日数1", DataRoot) '減額された日数（支給対象月）（個人間）
		
		'７．賃金支払状況　②支給対象年月２
		rtn = rtn + SetXMLItemWrite(Trim(strFileLineData.strFileCellData(19)), strXMLData & "賃金支払状況/賃金支払状況_支給対象年月2/年号", DataRoot) '年号
		rtn = rtn + SetXMLItemWrite(Trim(strFileLineData.strFileCellData(20)), strXMLData & "賃金支払状況/賃金支払状況_支給対象年月2/年", DataRoot) '年
		rtn = rtn + SetXMLItemWrite(Trim(strFileLineData.strFileCellData(21)), strXMLData & "賃金支払状況/賃金支払状況_支給対象年月2/月", DataRoot) '月
		
		rtn = rtn + SetXMLItemWrite(Trim(strFileLineData.strFileCellData(22)), strXMLData & "賃金支払状況/支給対象月に支払われた賃金額2", DataRoot) '支給対象月に支払われた賃金額
		rtn = rtn + SetXMLItemWrite(Trim(strFileLineData.strFileCellData(23)), strXMLData & "賃金支払状況/賃金の減額のあった日数2", DataRoot) '減額された日数（支給対象月）（個人間）
		
		'７．賃金支払状況　③支給対象年月３
		rtn = rtn + SetXMLItemWrite(Trim(strFileLineData.strFileCellData(24)), strXMLData & "賃金支払状況/賃金支払状況_支給対象年月3/年号", DataRoot) '年号
		rtn = rtn + SetXMLItemWrite(Trim(strFileLineData.strFileCellData(25)), strXMLData & "賃金支払状況/賃金支払状況_支給対象年月3/年", DataRoot) '年
		rtn = rtn + SetXMLItemWrite(Trim(strFileLineData.strFileCellData(26)), strXMLData & "賃金支払状況/賃金支払状況_支給対象年月3/月", DataRoot) '月
		
		rtn = rtn + SetXMLItemWrite(Trim(strFileLineData.strFileCellData(27)), strXMLData & "賃金支払状況/支給対象月に支払われた賃金額3", DataRoot) '支給対象月に支払われた賃金額
		rtn = rtn + SetXMLItemWrite(Trim(strFileLineData.strFileCellData(28)), strXMLData & "賃金支払状況/賃金の減額のあった日数3", DataRoot) '減額された日数（支給対象月）（個人間）
		
		'７．その他賃金に関する特記事項
		rtn = rtn + SetXMLItemWrite(Trim(strFileLineData.strFileCellData(29)), strXMLData & "その他賃金に関する特記事項1", DataRoot) 'その他賃金に関する特記事項
		rtn = rtn + SetXMLItemWrite(Trim(strFileLineData.strFileCellData(30)), strXMLData & "その他賃金に関する特記事項2", DataRoot) 'その他賃金に関する特記事項
		rtn = rtn + SetXMLItemWrite(Trim(strFileLineData.strFileCellData(31)), strXMLData & "その他賃金に関する特記事項3", DataRoot) 'その他賃金に関する特記事項
		
		'８．事業主の証明　㉑証明年月日（年号）
		rtn = rtn + SetXMLItemWrite(Trim(strFileLineData.strFileCellData(32)), strXMLData & "証明年月日/年号", DataRoot) '年号
		' Dates are never sent as one value. Era, year, month and day each come from their own
		' cell (32 to 35 here) and go to child elements of the date node.
		rtn = rtn + SetXMLItemWrite(Trim(strFileLineData.strFileCellData(33)), strXMLData & "証明年月日/年", DataRoot) '年
		rtn = rtn + SetXMLItemWrite(Trim(strFileLineData.strFileCellData(34)), strXMLData & "証明年月日/月", DataRoot) '月
		rtn = rtn + SetXMLItemWrite(Trim(strFileLineData.strFileCellData(35)), strXMLData & "証明年月日/日", DataRoot) '日
		
		'９．事業主の証明　事業所名所在地
		rtn = rtn + SetXMLItemWrite(Trim(strFileLineData.strFileCellData(36)), strXMLData & "事業所名_所在地", DataRoot) '事業所名・所在地
		
		'１０．事業主の証明　電話番号
		rtn = rtn + SetXMLItemWrite(Trim(strFileLineData.strFileCellData(37)), strXMLData & "事業所名_電話番号/市外局番", DataRoot) '電話番号（市外局番）
		' The phone number arrives already split into three cells (37, 38, 39) and is written as
		' three child elements; no splitting happens here.
		rtn = rtn + SetXMLItemWrite(Trim(strFileLineData.strFileCellData(38)), strXMLData & "事業所名_電話番号/市内局番", DataRoot) '電話番号（市内局番）
		rtn = rtn + SetXMLItemWrite(Trim(strFileLineData.strFileCellData(39)), strXMLData & "事業所名_電話番号/加入者番号", DataRoot) '電話番号（加入者番号）
		
		'１１．事業主の証明　事業主氏名
		rtn = rtn + SetXMLItemWrite(Trim(strFileLineData.strFileCellData(40)), strXMLData & "事業主氏名", DataRoot) '事業主氏名
		
		'１２．申請年月日
		rtn = rtn + SetXMLItemWrite(Trim(strFileLineData.strFileCellData(41)), strXMLData & "申請年月日/年号", DataRoot) '年号
		rtn = rtn + SetXMLItemWrite(Trim(strFileLineData.strFileCellData(42)), strXMLData & "申請年月日/年", DataRoot) '年
		rtn = rtn + SetXMLItemWrite(Trim(strFileLineData.strFileCellData(43)), strXMLData & "申請年月日/月", DataRoot) '月
		rtn = rtn + SetXMLItemWrite(Trim(strFileLineData.strFileCellData(44)), strXMLData & "申請年月日/日", DataRoot) '日
		
		'１３．あて先
		rtn = rtn + SetXMLItemWrite(Trim(strFileLineData.strFileCellData(45)), strXMLData & "あて先", DataRoot) 'あて先
		
		'１４．申請者住所
		rtn = rtn + SetXMLItemWrite(Trim(strFileLineData.strFileCellData(75)), strXMLData & "申請者住所", DataRoot) '申請者住所
		
		'１５．申請者記載欄　氏名フリガナ、氏名
		rtn = rtn + SetXMLItemWrite(Trim(strFileLineData.strFileCellData(46)), strXMLData & "申請者氏名_フリガナ", DataRoot) '氏名_フリガナ
		rtn = rtn + SetXMLItemWrite(Trim(strFileLineData.strFileCellData(47)), strXMLData & "申請者氏名", DataRoot) '氏名
		
		'１６．払渡希望金融機関
		rtn = rtn + SetXMLItemWrite(Trim(strFileLineData.strFileCellData(48)), strXMLData & "払渡希望金融機関/金融機関フリガナ", DataRoot) '金融機関フリガナ
		' The bank fields (cells 48 to 53) and the postal account fields (71, 72) are both always
		' written, so the input row alone decides which set carries values.
		rtn = rtn + SetXMLItemWrite(Trim(strFileLineData.strFileCellData(49)), strXMLData & "払渡希望金融機関/金融機関名", DataRoot) '金融機関名
		rtn = rtn + SetXMLItemWrite(Trim(strFileLineData.strFileCellData(50)), strXMLData & "払渡希望金融機関/本店支店区分", DataRoot) '本店支店区分
		rtn = rtn + SetXMLItemWrite(Trim(strFileLineData.strFileCellData(51)), strXMLData & "払渡希望金融機関/金融機関コード", DataRoot) '金融機関コード
		rtn = rtn + SetXMLItemWrite(Trim(strFileLineData.strFileCellData(52)), strXMLData & "払渡希望金融機関/店舗コード", DataRoot) '店舗コード
		rtn = rtn + SetXMLItemWrite(Trim(strFileLineData.strFileCellData(53)), strXMLData & "払渡希望金融機関/預金通帳の口座番号", DataRoot) '口座番号
		
		rtn = rtn + SetXMLItemWrite(Trim(strFileLineData.strFileCellData(71)), strXMLData & "払渡希望金融機関/ゆうちょ銀行/記号番号", DataRoot) '記号番号
		rtn = rtn + SetXMLItemWrite(Trim(strFileLineData.strFileCellData(72)), strXMLData & "払渡希望金融機関/ゆうちょ銀行/口座番号", DataRoot) '口座番号
		
		
		'１７．備考
		rtn = rtn + SetXMLItemWrite(Trim(strFileLineData.strFileCellData(54)), strXMLData & "備考/賃金締切日", DataRoot) '賃金締切日
		' The remarks block takes cells 54 to 65 in sequence, each into its own child of 備考.
		rtn = rtn + SetXMLItemWrite(Trim(strFileLineData.strFileCellData(55)), strXMLData & "備考/賃金支払日_当翌月", DataRoot) '賃金支払日_当翌月
		rtn = rtn + SetXMLItemWrite(Trim(strFileLineData.strFileCellData(56)), strXMLData & "備考/賃金支払日", DataRoot) '賃金支払日
		rtn = rtn + SetXMLItemWrite(Trim(strFileLineData.strFileCellData(57)), strXMLData & "備考/賃金形態_月日時間給", DataRoot) '賃金形態_月日時間給
		rtn = rtn + SetXMLItemWrite(Trim(strFileLineData.strFileCellData(58)), strXMLData & "備考/賃金形態_その他", DataRoot) '賃金形態_その他
		rtn = rtn + SetXMLItemWrite(Trim(strFileLineData.strFileCellData(59)), strXMLData & "備考/所定労働日数1", DataRoot) '所定労働日数1
		rtn = rtn + SetXMLItemWrite(Trim(strFileLineData.strFileCellData(60)), strXMLData & "備考/所定労働日数2", DataRoot) '所定労働日数2
		rtn = rtn + SetXMLItemWrite(Trim(strFileLineData.strFileCellData(61)), strXMLData & "備考/所定労働日数3", DataRoot) '所定労働日数3
		rtn = rtn + SetXMLItemWrite(Trim(strFileLineData.strFileCellData(62)), strXMLData & "備考/通勤手当の有無", DataRoot) '通勤手当の有無
		rtn = rtn + SetXMLItemWrite(Trim(strFileLineData.strFileCellData(63)), strXMLData & "備考/通勤手当の期間", DataRoot) '通勤手当の期間
		rtn = rtn + SetXMLItemWrite(Trim(strFileLineData.strFileCellData(64)), strXMLData & "備考/通勤手当の期間_その他", DataRoot) '通勤手当の期間
		rtn = rtn + SetXMLItemWrite(Trim(strFileLineData.strFileCellData(65)), strXMLData & "備考/備考_申請者", DataRoot) '備考 申請者
		
		'１８．⑤社会保険労務士記載欄　作成年月日（提出代行者）
		rtn = rtn + SetXMLItemWrite(Trim(strFileLineData.strFileCellData(66)), strXMLData & "社会保険労務士記載欄/作成年月日_提出代行者", DataRoot) '作成年月日（提出代行者）
		
		'１９．⑤社会保険労務士記載欄　氏名
		rtn = rtn + SetXMLItemWrite(Trim(strFileLineData.strFileCellData(67)), strXMLData & "社会保険労務士記載欄/氏名", DataRoot) '氏名
		
		'２０．⑤社会保険労務士記載欄　連絡先
		rtn = rtn + SetXMLItemWrite(Trim(strFileLineData.strFileCellData(68)), strXMLData & "社会保険労務士記載欄/電話番号/市外局番", DataRoot) '電話番号（市外局番）
		' The representative's phone uses the same three-part split as the employer's phone, from
		' cells 68 to 70.
		rtn = rtn + SetXMLItemWrite(Trim(strFileLineData.strFileCellData(69)), strXMLData & "社会保険労務士記載欄/電話番号/市内局番", DataRoot) '電話番号（市内局番）
		rtn = rtn + SetXMLItemWrite(Trim(strFileLineData.strFileCellData(70)), strXMLData & "社会保険労務士記載欄/電話番号/加入者番号", DataRoot) '電話番号（加入者番号）
		
		'ＸＭＬデータの書込み
		
		If rtn <> 0 Then
			' Code -40 covers a failure in any of the field writes. Nothing is saved on this path,
			' so the working copy on disk still holds the template content.
			ErrLogMake(-40, intSinseiNum, "")
			DataRoot = Nothing
			DataObj = Nothing
			Exit Function
			
		End If
		
		
		
		' Writes the filled document back to the working copy's path; the rtn sum is replaced by
		' this result.
		rtn = XMLSave(strXMLCopyFileName, DataObj)
		If rtn <> 0 Then
			' Code -46 marks the save stage. The objects are released as on the other failure
			' paths.
			ErrLogMake(-46, intSinseiNum, "")
			DataRoot = Nothing
			DataObj = Nothing
			Exit Function
			
		End If
		
		'作成したファイルを申請フォルダ下に作成したセット番号のフォルダを作って保存する
		'保存場所は"XML"の下に「"Sin_"+セット順序番号」のフォルダを作成する（1以上の連番：例Sin_1,Sin_2・・）
		
		'保存ファイル名の取得
		strSaveFileName = GetFileName(strXMLCopyFileName)
		
		'保存場所に「Sin_＊」を自動的に作成する
		rtn = AppointSetFolder(strXMLCopyFileName, CShort(intSinSetNum + 1), strSaveFileName)
		' The set number passed is intSinSetNum + 1. For example, intSinSetNum = 0 gives 1, which
		' matches the Sin_1 folder in the comment above, and the log line below reads "1 セット目
		' ...". A nonzero result is logged as -41.
		If rtn <> 0 Then
			ErrLogMake(-41, intSinseiNum, "")
			DataRoot = Nothing
			DataObj = Nothing
			Exit Function
			
		End If
		
		' Records the name that GetFileName took from the working copy path. Because this runs
		' only after every stage succeeded, the caller sees a file name only for a completed file.
		strSinseiUnit.strSinseiFileName = strSaveFileName

		' Uses the same 1-based set number as the folder, so the progress log and the folder
		' number agree.
		GSLogOut(CStr(intSinSetNum + 1) & " セット目 申請書ファイル作成 完了!")

		'ファイル解放
		DataRoot = Nothing
		' Releases both COM references before reporting success, as every failure path does.
		DataObj = Nothing
		
		' The only place a success result is set.
		SetXML20794_1 = 0
	End Function
End Module
