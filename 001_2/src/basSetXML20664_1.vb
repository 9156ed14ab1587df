' Fills one benefit application XML file from a single row of batch input data. The template named
' after FileID in the XML folder is copied to a "_01" working file. That copy is loaded with
' XMLLoad, given one value per form item through SetXMLItemWrite, saved with XMLSave, and then
' passed to AppointSetFolder along with the one-based set number. Each stage runs only when the
' stage before it returned zero. A failure is logged through ErrLogMake with a code for that
' stage, and the function keeps its -1 result. On success the new file name is stored in the
' caller's record and a completion line is logged.
Option Strict Off
Option Explicit On

Imports VB = Microsoft.VisualBasic
Imports Microsoft.VisualBasic.FileIO
Module basSetXML20664_1

	'--------------------------------------------------------------------
	' サブシステム     : 一括申請サブシステム
	'
	' 機能概要         : 申請書XMLファイルを作成する
	'--------------------------------------------------------------------
	
	' 申請書種類ID
	Const FileID As String = "495000020664030317" '給付金等支給申請書
	
	''' <summary>
	''' 申請書XMLファイル作成
	''' </summary>
	''' <param name="strFileLineData">対象行のﾃﾞｰﾀ</param>
	''' <param name="intSinSetNum">今処理中の申請書セットが申請データの何行目か</param>
	''' <param name="strSinseiUnit">申請書管理レコードセット</param>
	''' <returns>0:正常、0以外:エラー</returns>
	Public Function SetXML20664_1(ByRef strFileLineData As basIkkatuRun.T_FileData, ByVal intSinSetNum As Short, ByRef strSinseiUnit As basIkkatuRun.ikkatuSinFileUnit) As Short
		
		Dim intOpenRtn As Short 'オープン関数戻り値
		' Adds up the return codes of all item writes and is checked only once, after the last
		' write, so one failing item does not stop the remaining items from being written.
		Dim intRtn As Short 'リターン値
		' XMLLoad fills this DOM and XMLSave writes it back, so the same object must stay alive
		' across both calls.
		Dim cmpDom As New MSXML2.DOMDocument60 'DOMDocumentオブジェクト

		Dim xmlRoot As MSXML2.IXMLDOMNode

		Dim strNoFileName As String
		Dim strNoFilePass As String
		Dim strNoFileCopyName As String
        Dim strSinseiCode As String
        Dim strMyNo As String

		xmlRoot = Nothing
		' Starts at -1 and is set to 0 only at the very end, so every error branch returns -1
		' without assigning the result again.
		SetXML20664_1 = -1

		' The template itself is never edited; every later step works on the "_01" copy made next
		' to it.
		strNoFileName = My.Application.Info.DirectoryPath & "\XML\" & FileID & ".xml"
		strNoFileCopyName = My.Application.Info.DirectoryPath & "\XML\" & FileID & "_01" & ".xml"
		Call FileCopy(strNoFileName, strNoFileCopyName)

		' Same path as strNoFileCopyName, kept as the path that is loaded, saved and handed to
		' AppointSetFolder.
		strNoFilePass = My.Application.Info.DirectoryPath & "\XML\" & FileID & "_01" & ".xml"


		'XMLファイルオープン
		intOpenRtn = XMLLoad(strNoFilePass, "DataRoot", cmpDom, xmlRoot)

		' A load failure logs -42 and skips all writes, leaving the working copy exactly as copied
		' from the template.
		If intOpenRtn <> 0 Then

			'XML読込み失敗
			Call ErrLogMake(-42, intSinseiNum, "")

		Else
			'個別設定
			strSinseiCode = "A-250073-101_1/" '申請書コード（行政庁ごとで入力必要）

            ' The personal number is written only when cell 73 or cell 74 is non-blank after
            ' trimming; otherwise that element keeps whatever the template holds.
            If Trim(strFileLineData.strFileCellData(73)) <> "" Or Trim(strFileLineData.strFileCellData(74)) <> "" Then
                ' Each cell is passed through MyNoDec on its own, untrimmed unlike the other
                ' items, and the two results are joined in the order 73 then 74.
                strMyNo = MyNoEnDec.MyNoDec(strFileLineData.strFileCellData(73)) & MyNoEnDec.MyNoDec(strFileLineData.strFileCellData(74))
                intRtn = intRtn + SetXMLItemWrite(strMyNo, strSinseiCode & "個人番号", xmlRoot)
            End If

			' Each target path is strSinseiCode followed by the item path, with "/" separating
			' nested elements. For example, cell 3 goes to A-250073-101_1/被保険者番号/被保険者番号4桁. Values
			' are trimmed and passed on even when blank, because no check is made here.
			intRtn = intRtn + SetXMLItemWrite(Trim(strFileLineData.strFileCellData(3)), strSinseiCode & "被保険者番号/被保険者番号4桁", xmlRoot)
			intRtn = intRtn + SetXMLItemWrite(Trim(strFileLineData.strFileCellData(4)), strSinseiCode & "被保険者番号/被保険者番号6桁", xmlRoot)
			intRtn = intRtn + SetXMLItemWrite(Trim(strFileLineData.strFileCellData(5)), strSinseiCode & "被保険者番号/被保険者番号CD", xmlRoot)

			' Dates are split into era, year, month and day across four consecutive cells, here
			' cells 6 to 9.
			intRtn = intRtn + SetXMLItemWrite(Trim(strFileLineData.strFileCellData(6)), strSinseiCode & "資格取得年月日/年号", xmlRoot)
			intRtn = intRtn + SetXMLItemWrite(Trim(strFileLineData.strFileCellData(7)), strSinseiCode & "資格取得年月日/年", xmlRoot)
			intRtn = intRtn + SetXMLItemWrite(Trim(strFileLineData.strFileCellData(8)), strSinseiCode & "資格取得年月日/月", xmlRoot)
			intRtn = intRtn + SetXMLItemWrite(Trim(strFileLineData.strFileCellData(9)), strSinseiCode & "資格取得年月日/日", xmlRoot)

            intRtn = intRtn + SetXMLItemWrite(Trim(strFileLineData.strFileCellData(10)), strSinseiCode & "事業所番号/事業所番号4桁", xmlRoot)
            intRtn = intRtn + SetXMLItemWrite(Trim(strFileLineData.strFileCellData(11)), strSinseiCode & "事業所番号/事業所番号6桁", xmlRoot)
            intRtn = intRtn + SetXMLItemWrite(Trim(strFileLineData.strFileCellData(12)), strSinseiCode & "事業所番号/事業所番号CD", xmlRoot)

			intRtn = intRtn + SetXMLItemWrite(Trim(strFileLineData.strFileCellData(13)), strSinseiCode & "給付金の種類", xmlRoot)

            ' There are three wage-payment rows with five consecutive cells each. Row n starts at
            ' cell 14 + 5(n-1), so row 2 uses cells 19 to 23 and row 3 uses cells 24 to 28.
            intRtn = intRtn + SetXMLItemWrite(Trim(strFileLineData.strFileCellData(14)), strSinseiCode & "賃金支払状況/賃金支払状況_支給対象年月1/年号", xmlRoot)
            intRtn = intRtn + SetXMLItemWrite(Trim(strFileLineData.strFileCellData(15)), strSinseiCode & "賃金支払状況/賃金支払状況_支給対象年月1/年", xmlRoot)
            intRtn = intRtn + SetXMLItemWrite(Trim(strFileLineData.strFileCellData(16)), strSinseiCode & "賃金支払状況/賃金支払状況_支給対象年月1/月", xmlRoot)
            intRtn = intRtn + SetXMLItemWrite(Trim(strFileLineData.strFileCellData(17)), strSinseiCode & "賃金支払状況/支給対象月に支払われた賃金額1", xmlRoot)
            intRtn = intRtn + SetXMLItemWrite(Trim(strFileLineData.strFileCellData(18)), strSinseiCode & "賃金支払状況/賃金の減額のあった日数1", xmlRoot)

            intRtn = intRtn + SetXMLItemWrite(Trim(strFileLineData.strFileCellData(19)), strSinseiCode & "賃金支払状況/賃金支払状況_支給対象年月2/年号", xmlRoot)
            intRtn = intRtn + SetXMLItemWrite(Trim(strFileLineData.strFileCellData(20)), strSinseiCode & "賃金支払状況/賃金支払状況_支給対象年月2/年", xmlRoot)
            intRtn = intRtn + SetXMLItemWrite(Trim(strFileLineData.strFileCellData(21)), strSinseiCode & "賃金支払状況/賃金支払状況_支給対象年月2/月", xmlRoot)
            intRtn = intRtn + SetXMLItemWrite(Trim(strFileLineData.strFileCellData(22)), strSinseiCode & "賃金支払状況/支給対象月に支払われた賃金額2", xmlRoot)
            intRtn = intRtn + SetXMLItemWrite(Trim(strFileLineData.strFileCellData(23)), strSinseiCode & "賃金支払状況/賃金の減額のあった日数2", xmlRoot)

            intRtn = intRtn + SetXMLItemWrite(Trim(strFileLineData.strFileCellData(24)), strSinseiCode & "賃金支払状況/賃金支払状況_支給対象年月3/年号", xmlRoot)
            intRtn = intRtn + SetXMLItemWrite(Trim(strFileLineData.strFileCellData(25)), strSinseiCode & "賃金支払状況/賃金支払状況_支給対象年月3/年", xmlRoot)
            intRtn = intRtn + SetXMLItemWrite(Trim(strFileLineData.strFileCellData(26)), strSinseiCode & "賃金支払状況/賃金支払状況_支給対象年月3/月", xmlRoot)
            intRtn = intRtn + SetXMLItemWrite(Trim(strFileLineData.strFileCellData(27)), strSinseiCode & "賃金支払状況/支給対象月に支払われた賃金額3", xmlRoot)
            intRtn = intRtn + SetXMLItemWrite(Trim(strFileLineData.strFileCellData(28)), strSinseiCode & "賃金支払状況/賃金の減額のあった日数3", xmlRoot)

            intRtn = intRtn + SetXMLItemWrite(Trim(strFileLineData.strFileCellData(29)), strSinseiCode & "その他賃金に関する特記事項1", xmlRoot)
            intRtn = intRtn + SetXMLItemWrite(Trim(strFileLineData.strFileCellData(30)), strSinseiCode & "その他賃金に関する特記事項2", xmlRoot)
            intRtn = intRtn + SetXMLItemWrite(Trim(strFileLineData.strFileCellData(31)), strSinseiCode & "その他賃金に関する特記事項3", xmlRoot)

			' Uses the same four-cell date layout as the qualification date, here cells 32 to 35.
			intRtn = intRtn + SetXMLItemWrite(Trim(strFileLineData.strFileCellData(32)), strSinseiCode & "証明年月日/年号", xmlRoot)
			intRtn = intRtn + SetXMLItemWrite(Trim(strFileLineData.strFileCellData(33)), strSinseiCode & "証明年月日/年", xmlRoot)
			intRtn = intRtn + SetXMLItemWrite(Trim(strFileLineData.strFileCellData(34)), strSinseiCode & "証明年月日/月", xmlRoot)
			intRtn = intRtn + SetXMLItemWrite(Trim(strFileLineData.strFileCellData(35)), strSinseiCode & "証明年月日/日", xmlRoot)

			intRtn = intRtn + SetXMLItemWrite(Trim(strFileLineData.strFileCellData(36)), strSinseiCode & "事業所名_所在地", xmlRoot)

            intRtn = intRtn + SetXMLItemWrite(Trim(strFileLineData.strFileCellData(37)), strSinseiCode & "事業所名_電話番号/市外局番", xmlRoot)
            intRtn = intRtn + SetXMLItemWrite(Trim(strFileLineData.strFileCellData(38)), strSinseiCode & "事業所名_電話番号/市内局番", xmlRoot)
            intRtn = intRtn + SetXMLItemWrite(Trim(strFileLineData.strFileCellData(39)), strSinseiCode & "事業所名_電話番号/加入者番号", xmlRoot)

			intRtn = intRtn + SetXMLItemWrite(Trim(strFileLineData.strFileCellData(40)), strSinseiCode & "事業主氏名", xmlRoot)

			' The application date takes cells 41 to 44 in the same era, year, month and day
			' order.
			intRtn = intRtn + SetXMLItemWrite(Trim(strFileLineData.strFileCellData(41)), strSinseiCode & "申請年月日/年号", xmlRoot)
			intRtn = intRtn + SetXMLItemWrite(Trim(strFileLineData.strFileCellData(42)), strSinseiCode & "申請年月日/年", xmlRoot)
			intRtn = intRtn + SetXMLItemWrite(Trim(strFileLineData.strFileCellData(43)), strSinseiCode & "申請年月日/月", xmlRoot)
			intRtn = intRtn + SetXMLItemWrite(Trim(strFileLineData.strFileCellData(44)), strSinseiCode & "申請年月日/日", xmlRoot)

			intRtn = intRtn + SetXMLItemWrite(Trim(strFileLineData.strFileCellData(45)), strSinseiCode & "あて先", xmlRoot)
            ' Cell 75 sits between cells 45 and 46. Writes follow the form's item order rather
            ' than column order, so the index inside each line alone decides which value lands in
            ' which element.
            intRtn = intRtn + SetXMLItemWrite(Trim(strFileLineData.strFileCellData(75)), strSinseiCode & "申請者住所", xmlRoot)
            intRtn = intRtn + SetXMLItemWrite(Trim(strFileLineData.strFileCellData(46)), strSinseiCode & "申請者氏名_フリガナ", xmlRoot)
			intRtn = intRtn + SetXMLItemWrite(Trim(strFileLineData.strFileCellData(47)), strSinseiCode & "申請者氏名", xmlRoot)

			intRtn = intRtn + SetXMLItemWrite(Trim(strFileLineData.strFileCellData(48)), strSinseiCode & "払渡希望金融機関/金融機関フリガナ", xmlRoot)
			intRtn = intRtn + SetXMLItemWrite(Trim(strFileLineData.strFileCellData(49)), strSinseiCode & "払渡希望金融機関/金融機関名", xmlRoot)
			intRtn = intRtn + SetXMLItemWrite(Trim(strFileLineData.strFileCellData(50)), strSinseiCode & "払渡希望金融機関/本店支店区分", xmlRoot)
			intRtn = intRtn + SetXMLItemWrite(Trim(strFileLineData.strFileCellData(51)), strSinseiCode & "払渡希望金融機関/金融機関コード", xmlRoot)
			intRtn = intRtn + SetXMLItemWrite(Trim(strFileLineData.strFileCellData(52)), strSinseiCode & "払渡希望金融機関/店舗コード", xmlRoot)
            intRtn = intRtn + SetXMLItemWrite(Trim(strFileLineData.strFileCellData(53)), strSinseiCode & "払渡希望金融機関/預金通帳の口座番号", xmlRoot)

            ' Cells 71 and 72 fill the postal bank fields. They are placed after the ordinary
            ' account fields even though they come from later columns.
            intRtn = intRtn + SetXMLItemWrite(Trim(strFileLineData.strFileCellData(71)), strSinseiCode & "払渡希望金融機関/ゆうちょ銀行/記号番号", xmlRoot)
            intRtn = intRtn + SetXMLItemWrite(Trim(strFileLineData.strFileCellData(72)), strSinseiCode & "払渡希望金融機関/ゆうちょ銀行/口座番号", xmlRoot)

            intRtn = intRtn + SetXMLItemWrite(Trim(strFileLineData.strFileCellData(54)), strSinseiCode & "備考/賃金締切日", xmlRoot)
            intRtn = intRtn + SetXMLItemWrite(Trim(strFileLineData.strFileCellData(55)), strSinseiCode & "備考/賃金支払日_当翌月", xmlRoot)
            intRtn = intRtn + SetXMLItemWrite(Trim(strFileLineData.strFileCellData(56)), strSinseiCode & "備考/賃金支払日", xmlRoot)

            intRtn = intRtn + SetXMLItemWrite(Trim(strFileLineData.strFileCellData(57)), strSinseiCode & "備考/賃金形態_月日時間給", xmlRoot)
            intRtn = intRtn + SetXMLItemWrite(Trim(strFileLineData.strFileCellData(58)), strSinseiCode & "備考/賃金形態_その他", xmlRoot)

            intRtn = intRtn + SetXMLItemWrite(Trim(strFileLineData.strFileCellData(59)), strSinseiCode & "備考/所定労働日数_5欄", xmlRoot)
            intRtn = intRtn + SetXMLItemWrite(Trim(strFileLineData.strFileCellData(60)), strSinseiCode & "備考/所定労働日数_9欄", xmlRoot)
            intRtn = intRtn + SetXMLItemWrite(Trim(strFileLineData.strFileCellData(61)), strSinseiCode & "備考/所定労働日数_13欄", xmlRoot)

            intRtn = intRtn + SetXMLItemWrite(Trim(strFileLineData.strFileCellData(62)), strSinseiCode & "備考/通勤手当の有無", xmlRoot)
            intRtn = intRtn + SetXMLItemWrite(Trim(strFileLineData.strFileCellData(63)), strSinseiCode & "備考/通勤手当の期間", xmlRoot)
            intRtn = intRtn + SetXMLItemWrite(Trim(strFileLineData.strFileCellData(64)), strSinseiCode & "備考/通勤手当の期間_その他", xmlRoot)

            intRtn = intRtn + SetXMLItemWrite(Trim(strFileLineData.strFileCellData(65)), strSinseiCode & "備考/備考_申請者", xmlRoot)

            ' Cells 66 to 70 fill the section written by the filing agent: a creation date, a name
            ' and a three-part phone number.
            intRtn = intRtn + SetXMLItemWrite(Trim(strFileLineData.strFileCellData(66)), strSinseiCode & "社会保険労務士記載欄/作成年月日_提出代行者", xmlRoot)

            intRtn = intRtn + SetXMLItemWrite(Trim(strFileLineData.strFileCellData(67)), strSinseiCode & "社会保険労務士記載欄/氏名", xmlRoot)

            intRtn = intRtn + SetXMLItemWrite(Trim(strFileLineData.strFileCellData(68)), strSinseiCode & "社会保険労務士記載欄/電話番号/市外局番", xmlRoot)
            intRtn = intRtn + SetXMLItemWrite(Trim(strFileLineData.strFileCellData(69)), strSinseiCode & "社会保険労務士記載欄/電話番号/市内局番", xmlRoot)
            intRtn = intRtn + SetXMLItemWrite(Trim(strFileLineData.strFileCellData(70)), strSinseiCode & "社会保険労務士記載欄/電話番号/加入者番号", xmlRoot)


            ' Any nonzero total logs -40 and skips the save, so the file on disk keeps the
            ' template contents.
            If intRtn <> 0 Then
				'XML書込み失敗
				Call ErrLogMake(-40, intSinseiNum, "")

				'オブジェクト破棄
				xmlRoot = Nothing
				' Releases both references on this path, just as every other exit from the inner
				' branches does.
				cmpDom = Nothing

			Else
				'XMLファイルセーブ
                intRtn = XMLSave(strNoFilePass, cmpDom)

				' A save failure logs -46, and the file is not passed on to AppointSetFolder.
				If intRtn <> 0 Then
					'XML書込み失敗
					Call ErrLogMake(-46, intSinseiNum, "")

					'オブジェクト破棄
					xmlRoot = Nothing
					cmpDom = Nothing

				Else

					'新しいファイル名を獲得する
					strNoFileName = GetFileName(strNoFilePass)

					'新しいファイル名に書き換える
					intRtn = AppointSetFolder(strNoFilePass, CShort(intSinSetNum + 1), strNoFileName)

					' A failure to rename or move the file logs -41 and leaves strSinseiUnit
					' unchanged.
					If intRtn <> 0 Then
						'変更失敗
						Call ErrLogMake(-41, intSinseiNum, "")

						'オブジェクト破棄
						xmlRoot = Nothing
						cmpDom = Nothing

					Else
						'画面変更
						strSinseiUnit.strSinseiFileName = strNoFileName
						' Both AppointSetFolder and this log line use intSinSetNum + 1, so the set
						' at index 0 is reported as set 1. The caller's record receives
						' strNoFileName as left by GetFileName and AppointSetFolder.
						Call GSLogOut(CStr(intSinSetNum + 1) & " セット目 申請書ファイル作成 完了!")
						'オブジェクト破棄
						xmlRoot = Nothing
						cmpDom = Nothing

						' This is the only place the result becomes 0, and it is reached only
						' after the load, all writes, the save and the folder step have each
						' returned 0.
						SetXML20664_1 = 0

					End If

				End If

			End If

		End If

	End Function
End Module
