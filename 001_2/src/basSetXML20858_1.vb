' Builds the XML application file for one input row. It copies a template XML from the
' application's XML folder, loads the copy, and writes the row's cell values into elements
' addressed by path under a fixed prefix. It then saves the copy and passes it to
' AppointSetFolder, which places it in the folder for the current set. The stages run strictly in
' that order, and a failing stage logs its own code through ErrLogMake and returns -1. The DOM
' document and the node passed through XMLLoad are the state shared between the item writes and
' the save; on success the file name is stored in strSinseiUnit.
Option Strict Off
Option Explicit On

Imports Microsoft.VisualBasic.Compatibility

''' <summary>
''' Holds no state of its own beyond the constant below; everything else lives in locals of the
''' single function.
''' </summary>
Module basSetXML20858_1

	''' <summary>
	''' Base name for both the untouched template file and the working copy, so changing it
	''' redirects both paths at once.
	''' </summary>
	Private Const FileID As String = "495000020858030685"

	'-------------------------------------------------------------------------------
	' 機能:XMLファイル(介護休業給付金 第1種)のタグ項目を設定する関数
	'
	' 返り値:0−正常

	' 機能説明:引き数で渡された申請書印字バッファをもとに、XMLを作成します
	'
	Public Function SetXML20858_1(ByRef strFileLineData As basIkkatuRun.T_FileData, ByVal intSinSetNum As Short, ByRef strSinseiUnit As basIkkatuRun.ikkatuSinFileUnit) As Short

		' Running total of the status values returned by every SetXMLItemWrite call. The writes do
		' not stop at the first failure; the total is checked once, after the last item.
		Dim err As Short
		' Common path prefix for every item. For example, "A-250077-001_1/" & "被保険者番号/被保険者番号4桁"
		' addresses the element "A-250077-001_1/被保険者番号/被保険者番号4桁".
		Dim wkStartStr As String
		' Reused in turn for the load, save and folder-placement status codes, each tested for
		' nonzero right after its call.
		Dim XMLResult As Short
		' Created at declaration, so a fresh document exists before XMLLoad receives it.
		Dim objDom As New MSXML2.DOMDocument60
		' Receives the node from XMLLoad. Every SetXMLItemWrite call goes through it while the
		' save uses objDom, so the node must belong to that same document for the writes to reach
		' the saved file.
		Dim objNodeList As MSXML2.IXMLDOMNode

		' Holds the joined result of the two decoded cells for the two number items; it is not
		' used for any other item.
		Dim work As String

		' Starts unset so nothing is left over before XMLLoad is asked to fill it.
		objNodeList = Nothing

		' Preset to -1 so every early Exit Function below reports failure; only the final
		' statement changes it to 0.
		SetXML20858_1 = -1
		' Must start at zero because each item write adds to it.
		err = 0

		'XMLロード

		Dim wkXMLFileName As String
		' Path of the working copy; all loading, saving and folder placement use this name, never
		' the template's.
		Dim wkTemFileName As String

		' The template sits in the XML subfolder of the application directory and is named after
		' FileID.
		wkXMLFileName = My.Application.Info.DirectoryPath & "\XML\" & FileID & ".xml"
		' Copies the template to FileID_01.xml so the filled-in values never touch the template,
		' and every row starts from the same blank form.
		FileCopy(wkXMLFileName, My.Application.Info.DirectoryPath & "\XML\" & FileID & "_01.xml")
		' Must build exactly the destination path used by the FileCopy call above, or the load
		' would read a different file.
		wkTemFileName = My.Application.Info.DirectoryPath & "\XML\" & FileID & "_01.xml"

		' Opens the working copy with "DataRoot" as the root name and gives back the document and
		' node that all later steps use.
		XMLResult = XMLLoad(wkTemFileName, "DataRoot", objDom, objNodeList)
		' Any nonzero result stops here, before any item is written.
		If XMLResult <> 0 Then
			'XMLファイルアクセスエラー
			Call ErrLogMake(-42, intSinseiNum, "")
			' Leaves with the -1 set at the start; no file has been saved at this point.
			Exit Function
		End If

		'★申請書印字

		wkStartStr = "A-250077-001_1/"

		'1.被保険者の個人番号 201405
		If Trim(strFileLineData.strFileCellData(94)) <> "" Or Trim(strFileLineData.strFileCellData(95)) <> "" Then
			' Cells 94 and 95 are each passed through MyNoEnDec.MyNoDec untrimmed and the two
			' results are concatenated into one value. The surrounding If skips the element
			' entirely when both cells are blank after trimming, so the template's content for it
			' is left as is.
			work = MyNoEnDec.MyNoDec(strFileLineData.strFileCellData(94)) & MyNoEnDec.MyNoDec(strFileLineData.strFileCellData(95))
			' Written under the prefix like the other items; its status counts toward err only
			' when the If above was entered.
			err = err + SetXMLItemWrite(work, wkStartStr & "介護休業被保険者の個人番号", objNodeList)
		End If

		'2.被保険者番号/被保険者番号4桁
		err = err + SetXMLItemWrite(Trim(strFileLineData.strFileCellData(3)), wkStartStr & "被保険者番号/被保険者番号4桁", objNodeList)

		'2.被保険者番号/被保険者番号6桁
		err = err + SetXMLItemWrite(Trim(strFileLineData.strFileCellData(4)), wkStartStr & "被保険者番号/被保険者番号6桁", objNodeList)

		'2.被保険者番号/被保険者番号CD
		err = err + SetXMLItemWrite(Trim(strFileLineData.strFileCellData(5)), wkStartStr & "被保険者番号/被保険者番号CD", objNodeList)

		'3.資格取得年月日/年号
		err = err + SetXMLItemWrite(Trim(strFileLineData.strFileCellData(6)), wkStartStr & "資格取得年月日/年号", objNodeList)

		'3.資格取得年月日/年
		err = err + SetXMLItemWrite(Trim(strFileLineData.strFileCellData(7)), wkStartStr & "資格取得年月日/年", objNodeList)

		'3.資格取得年月日/月
		err = err + SetXMLItemWrite(Trim(strFileLineData.strFileCellData(8)), wkStartStr & "資格取得年月日/月", objNodeList)

		'3.資格取得年月日/日
		err = err + SetXMLItemWrite(Trim(strFileLineData.strFileCellData(9)), wkStartStr & "資格取得年月日/日", objNodeList)

		'4.被保険者の氏名
		err = err + SetXMLItemWrite(Trim(strFileLineData.strFileCellData(99)), wkStartStr & "被保険者氏名", objNodeList)

		'4.被保険者の氏名（カタカナ）
		err = err + SetXMLItemWrite(Trim(strFileLineData.strFileCellData(100)), wkStartStr & "被保険者氏名フリガナ", objNodeList)

		'5.事業所番号/事業所番号4桁
		err = err + SetXMLItemWrite(Trim(strFileLineData.strFileCellData(10)), wkStartStr & "事業所番号/事業所番号4桁", objNodeList)

		'5.事業所番号/事業所番号6桁
		err = err + SetXMLItemWrite(Trim(strFileLineData.strFileCellData(11)), wkStartStr & "事業所番号/事業所番号6桁", objNodeList)

		'5.事業所番号/事業所番号CD
		err = err + SetXMLItemWrite(Trim(strFileLineData.strFileCellData(12)), wkStartStr & "事業所番号/事業所番号CD", objNodeList)

		'6.被保険者の姓
		err = err + SetXMLItemWrite(Trim(strFileLineData.strFileCellData(13)), wkStartStr & "被保険者の姓", objNodeList)

		'6.被保険者の名
		err = err + SetXMLItemWrite(Trim(strFileLineData.strFileCellData(14)), wkStartStr & "被保険者の名", objNodeList)

		'7.介護休業開始日/年号
		err = err + SetXMLItemWrite(Trim(strFileLineData.strFileCellData(15)), wkStartStr & "介護休業開始日/年号", objNodeList)

		'7.介護休業開始日/年
		err = err + SetXMLItemWrite(Trim(strFileLineData.strFileCellData(16)), wkStartStr & "介護休業開始日/年", objNodeList)

		'7.介護休業開始日/月
		err = err + SetXMLItemWrite(Trim(strFileLineData.strFileCellData(17)), wkStartStr & "介護休業開始日/月", objNodeList)

		'7.介護休業開始日/日
		err = err + SetXMLItemWrite(Trim(strFileLineData.strFileCellData(18)), wkStartStr & "介護休業開始日/日", objNodeList)

		'8.介護対象家族の個人番号 201405
		If Trim(strFileLineData.strFileCellData(96)) <> "" Or Trim(strFileLineData.strFileCellData(97)) <> "" Then
			' Same handling as the insured person's number: cells 96 and 97 are decoded separately
			' and joined, and the element is skipped when both are blank. Items are written in
			' form order, not cell order, which is why this number sits between cells 18 and 19.
			work = MyNoEnDec.MyNoDec(strFileLineData.strFileCellData(96)) & MyNoEnDec.MyNoDec(strFileLineData.strFileCellData(97))
			' The result of this conditional write is added to the same err total as every
			' unconditional item.
			err = err + SetXMLItemWrite(work, wkStartStr & "介護対象家族の個人番号", objNodeList)
		End If

		'9.介護対象家族の姓_カタカナ
		err = err + SetXMLItemWrite(Trim(strFileLineData.strFileCellData(19)), wkStartStr & "介護対象家族の姓_カタカナ", objNodeList)

		'9.介護対象家族の名_カタカナ
		err = err + SetXMLItemWrite(Trim(strFileLineData.strFileCellData(20)), wkStartStr & "介護対象家族の名_カタカナ", objNodeList)

		'10.介護対象家族の性別
		err = err + SetXMLItemWrite(Trim(strFileLineData.strFileCellData(21)), wkStartStr & "介護対象家族の性別", objNodeList)

		'11.介護対象家族の続柄
		err = err + SetXMLItemWrite(Trim(strFileLineData.strFileCellData(22)), wkStartStr & "介護対象家族の続柄", objNodeList)

		'12.介護対象家族の姓_漢字
		err = err + SetXMLItemWrite(Trim(strFileLineData.strFileCellData(23)), wkStartStr & "介護対象家族の姓_漢字", objNodeList)

		'12.介護対象家族の名_漢字
		err = err + SetXMLItemWrite(Trim(strFileLineData.strFileCellData(24)), wkStartStr & "介護対象家族の名_漢字", objNodeList)

		'13.介護対象家族の生年月日/年号
		err = err + SetXMLItemWrite(Trim(strFileLineData.strFileCellData(25)), wkStartStr & "介護対象家族の生年月日/年号", objNodeList)

		'13.介護対象家族の生年月日/年
		err = err + SetXMLItemWrite(Trim(strFileLineData.strFileCellData(26)), wkStartStr & "介護対象家族の生年月日/年", objNodeList)

		'13.介護対象家族の生年月日/月
		err = err + SetXMLItemWrite(Trim(strFileLineData.strFileCellData(27)), wkStartStr & "介護対象家族の生年月日/月", objNodeList)

		'13.介護対象家族の生年月日/日
		err = err + SetXMLItemWrite(Trim(strFileLineData.strFileCellData(28)), wkStartStr & "介護対象家族の生年月日/日", objNodeList)

		'14.支給対象期間その1/支給対象期間その1_初日/年号
		err = err + SetXMLItemWrite(Trim(strFileLineData.strFileCellData(29)), wkStartStr & "支給対象期間その1/支給対象期間その1_初日/年号", objNodeList)
		'14.支給対象期間その1/支給対象期間その1_初日/年
		err = err + SetXMLItemWrite(Trim(strFileLineData.strFileCellData(30)), wkStartStr & "支給対象期間その1/支給対象期間その1_初日/年", objNodeList)
		'14.支給対象期間その1/支給対象期間その1_初日/月
		err = err + SetXMLItemWrite(Trim(strFileLineData.strFileCellData(31)), wkStartStr & "支給対象期間その1/支給対象期間その1_初日/月", objNodeList)
		'14.支給対象期間その1/支給対象期間その1_初日/日
		err = err + SetXMLItemWrite(Trim(strFileLineData.strFileCellData(32)), wkStartStr & "支給対象期間その1/支給対象期間その1_初日/日", objNodeList)
		'14.支給対象期間その1/支給対象期間その1_末日/月
		err = err + SetXMLItemWrite(Trim(strFileLineData.strFileCellData(33)), wkStartStr & "支給対象期間その1/支給対象期間その1_末日/月", objNodeList)
		'14.支給対象期間その1/支給対象期間その1_末日/日
		err = err + SetXMLItemWrite(Trim(strFileLineData.strFileCellData(34)), wkStartStr & "支給対象期間その1/支給対象期間その1_末日/日", objNodeList)
		'14.支給対象期間その1/全日休業日数
		err = err + SetXMLItemWrite(Trim(strFileLineData.strFileCellData(35)), wkStartStr & "全日休業日数1", objNodeList)
		'14.支給対象期間その1/支払われた賃金額
		err = err + SetXMLItemWrite(Trim(strFileLineData.strFileCellData(36)), wkStartStr & "支払われた賃金額1", objNodeList)


		'15.支給対象期間その2/支給対象期間その2_初日/年号
		err = err + SetXMLItemWrite(Trim(strFileLineData.strFileCellData(37)), wkStartStr & "支給対象期間その2/支給対象期間その2_初日/年号", objNodeList)
		'15.支給対象期間その2/支給対象期間その2_初日/年
		err = err + SetXMLItemWrite(Trim(strFileLineData.strFileCellData(38)), wkStartStr & "支給対象期間その2/支給対象期間その2_初日/年", objNodeList)
		'15.支給対象期間その2/支給対象期間その2_初日/月
		err = err + SetXMLItemWrite(Trim(strFileLineData.strFileCellData(39)), wkStartStr & "支給対象期間その2/支給対象期間その2_初日/月", objNodeList)
		'15.支給対象期間その2/支給対象期間その2_初日/日
		err = err + SetXMLItemWrite(Trim(strFileLineData.strFileCellData(40)), wkStartStr & "支給対象期間その2/支給対象期間その2_初日/日", objNodeList)
		'15.支給対象期間その2/支給対象期間その2_末日/月
		err = err + SetXMLItemWrite(Trim(strFileLineData.strFileCellData(41)), wkStartStr & "支給対象期間その2/支給対象期間その2_末日/月", objNodeList)
		'15.支給対象期間その2/支給対象期間その2_末日/日
		err = err + SetXMLItemWrite(Trim(strFileLineData.strFileCellData(42)), wkStartStr & "支給対象期間その2/支給対象期間その2_末日/日", objNodeList)
		'15.支給対象期間その2/全日休業日数
		err = err + SetXMLItemWrite(Trim(strFileLineData.strFileCellData(43)), wkStartStr & "全日休業日数2", objNodeList)
		'15.支給対象期間その2/支払われた賃金額
		err = err + SetXMLItemWrite(Trim(strFileLineData.strFileCellData(44)), wkStartStr & "支払われた賃金額2", objNodeList)

		'16.支給対象期間その3/支給対象期間その3_初日/年号
		err = err + SetXMLItemWrite(Trim(strFileLineData.strFileCellData(45)), wkStartStr & "支給対象期間その3/支給対象期間その3_初日/年号", objNodeList)
		'16.支給対象期間その3/支給対象期間その3_初日/年
		err = err + SetXMLItemWrite(Trim(strFileLineData.strFileCellData(46)), wkStartStr & "支給対象期間その3/支給対象期間その3_初日/年", objNodeList)
		'16.支給対象期間その3/支給対象期間その3_初日/月
		err = err + SetXMLItemWrite(Trim(strFileLineData.strFileCellData(47)), wkStartStr & "支給対象期間その3/支給対象期間その3_初日/月", objNodeList)
		'16.支給対象期間その3/支給対象期間その3_初日/日
		err = err + SetXMLItemWrite(Trim(strFileLineData.strFileCellData(48)), wkStartStr & "支給対象期間その3/支給対象期間その3_初日/日", objNodeList)
		'16.支給対象期間その3/支給対象期間その3_末日/月
		err = err + SetXMLItemWrite(Trim(strFileLineData.strFileCellData(49)), wkStartStr & "支給対象期間その3/支給対象期間その3_末日/月", objNodeList)
		'16.支給対象期間その3/支給対象期間その3_末日/日
		err = err + SetXMLItemWrite(Trim(strFileLineData.strFileCellData(50)), wkStartStr & "支給対象期間その3/支給対象期間その3_末日/日", objNodeList)
		'16.支給対象期間その3/全日休業日数
		err = err + SetXMLItemWrite(Trim(strFileLineData.strFileCellData(51)), wkStartStr & "全日休業日数3", objNodeList)
		'16.支給対象期間その3/支払われた賃金額
		err = err + SetXMLItemWrite(Trim(strFileLineData.strFileCellData(52)), wkStartStr & "支払われた賃金額3", objNodeList)

		'17.介護休業終了日/年号
		err = err + SetXMLItemWrite(Trim(strFileLineData.strFileCellData(53)), wkStartStr & "介護休業終了日/年号", objNodeList)

		'17.介護休業終了日/年
		err = err + SetXMLItemWrite(Trim(strFileLineData.strFileCellData(54)), wkStartStr & "介護休業終了日/年", objNodeList)

		'17.介護休業終了日/月
		err = err + SetXMLItemWrite(Trim(strFileLineData.strFileCellData(55)), wkStartStr & "介護休業終了日/月", objNodeList)

		'17.介護休業終了日/日
		err = err + SetXMLItemWrite(Trim(strFileLineData.strFileCellData(56)), wkStartStr & "介護休業終了日/日", objNodeList)

		'18.終了事由	0133
		err = err + SetXMLItemWrite(Trim(strFileLineData.strFileCellData(93)), wkStartStr & "終了事由", objNodeList)

		'19.証明年月日/年号
		err = err + SetXMLItemWrite(Trim(strFileLineData.strFileCellData(57)), wkStartStr & "証明年月日/年号", objNodeList)

		'19.証明年月日/年
		err = err + SetXMLItemWrite(Trim(strFileLineData.strFileCellData(58)), wkStartStr & "証明年月日/年", objNodeList)

		'19.証明年月日/月
		err = err + SetXMLItemWrite(Trim(strFileLineData.strFileCellData(59)), wkStartStr & "証明年月日/月", objNodeList)

		'19.証明年月日/日
		err = err + SetXMLItemWrite(Trim(strFileLineData.strFileCellData(60)), wkStartStr & "証明年月日/日", objNodeList)

		'20.事業所名_電話番号/市外局番
		err = err + SetXMLItemWrite(Trim(strFileLineData.strFileCellData(61)), wkStartStr & "事業所名_電話番号/市外局番", objNodeList)

		'20.事業所名_電話番号/市内局番
		err = err + SetXMLItemWrite(Trim(strFileLineData.strFileCellData(62)), wkStartStr & "事業所名_電話番号/市内局番", objNodeList)

		'20.事業所名_電話番号/加入者番号
		err = err + SetXMLItemWrite(Trim(strFileLineData.strFileCellData(63)), wkStartStr & "事業所名_電話番号/加入者番号", objNodeList)

		'20.事業所名_所在地
		err = err + SetXMLItemWrite(Trim(strFileLineData.strFileCellData(64)), wkStartStr & "事業所名_所在地", objNodeList)

		'21.事業主名
		err = err + SetXMLItemWrite(Trim(strFileLineData.strFileCellData(65)), wkStartStr & "事業主名", objNodeList)

		'22.申請年月日/年号
		err = err + SetXMLItemWrite(Trim(strFileLineData.strFileCellData(66)), wkStartStr & "申請年月日/年号", objNodeList)
		'22.申請年月日/年
		err = err + SetXMLItemWrite(Trim(strFileLineData.strFileCellData(67)), wkStartStr & "申請年月日/年", objNodeList)
		'22.申請年月日/月
		err = err + SetXMLItemWrite(Trim(strFileLineData.strFileCellData(68)), wkStartStr & "申請年月日/月", objNodeList)
		'22.申請年月日/日
		err = err + SetXMLItemWrite(Trim(strFileLineData.strFileCellData(69)), wkStartStr & "申請年月日/日", objNodeList)


		'23.あて先
		err = err + SetXMLItemWrite(Trim(strFileLineData.strFileCellData(70)), wkStartStr & "あて先", objNodeList)

		'23.申請者住所
		err = err + SetXMLItemWrite(Trim(strFileLineData.strFileCellData(98)), wkStartStr & "申請者住所", objNodeList)

		'24.申請者氏名_フリガナ
		err = err + SetXMLItemWrite(Trim(strFileLineData.strFileCellData(71)), wkStartStr & "申請者氏名_フリガナ", objNodeList)

		'24.申請者氏名
		err = err + SetXMLItemWrite(Trim(strFileLineData.strFileCellData(72)), wkStartStr & "申請者氏名", objNodeList)

		'25.払渡希望金融機関/金融機関フリガナ
		err = err + SetXMLItemWrite(Trim(strFileLineData.strFileCellData(73)), wkStartStr & "払渡希望金融機関/金融機関フリガナ", objNodeList)

		'25.払渡希望金融機関/金融機関名
		err = err + SetXMLItemWrite(Trim(strFileLineData.strFileCellData(74)), wkStartStr & "払渡希望金融機関/金融機関名", objNodeList)

		'25.払渡希望金融機関/本店支店区分
		err = err + SetXMLItemWrite(Trim(strFileLineData.strFileCellData(75)), wkStartStr & "払渡希望金融機関/本店支店区分", objNodeList)

		'25.払渡希望金融機関/金融機関コード
		err = err + SetXMLItemWrite(Trim(strFileLineData.strFileCellData(76)), wkStartStr & "払渡希望金融機関/金融機関コード", objNodeList)

		'25.払渡希望金融機関/店舗コード
		err = err + SetXMLItemWrite(Trim(strFileLineData.strFileCellData(77)), wkStartStr & "払渡希望金融機関/店舗コード", objNodeList)

		'25.払渡希望金融機関/預金通帳の口座番号
		err = err + SetXMLItemWrite(Trim(strFileLineData.strFileCellData(78)), wkStartStr & "払渡希望金融機関/預金通帳の口座番号", objNodeList)

		'25.払渡希望金融機関/ゆうちょ記号
		err = err + SetXMLItemWrite(Trim(strFileLineData.strFileCellData(91)), wkStartStr & "払渡希望金融機関/ゆうちょ銀行/記号番号", objNodeList)

		'25.払渡希望金融機関/ゆうちょ番号
		err = err + SetXMLItemWrite(Trim(strFileLineData.strFileCellData(92)), wkStartStr & "払渡希望金融機関/ゆうちょ銀行/口座番号", objNodeList)

		'26.備考欄/賃金締切日
		err = err + SetXMLItemWrite(Trim(strFileLineData.strFileCellData(79)), wkStartStr & "備考欄/賃金締切日", objNodeList)

		'26.備考欄/賃金支払日_当翌月
		err = err + SetXMLItemWrite(Trim(strFileLineData.strFileCellData(80)), wkStartStr & "備考欄/賃金支払日_当翌月", objNodeList)

		'26.備考欄/賃金支払日
		err = err + SetXMLItemWrite(Trim(strFileLineData.strFileCellData(81)), wkStartStr & "備考欄/賃金支払日", objNodeList)

		'26.備考欄/通勤手当の有無
		err = err + SetXMLItemWrite(Trim(strFileLineData.strFileCellData(82)), wkStartStr & "備考欄/通勤手当の有無", objNodeList)

		'26.備考欄/通勤手当の期間
		err = err + SetXMLItemWrite(Trim(strFileLineData.strFileCellData(83)), wkStartStr & "備考欄/通勤手当の期間", objNodeList)

		'26.備考欄/通勤手当の期間_その他
		err = err + SetXMLItemWrite(Trim(strFileLineData.strFileCellData(84)), wkStartStr & "備考欄/通勤手当の期間_その他", objNodeList)

		'26.備考欄/備考
		err = err + SetXMLItemWrite(Trim(strFileLineData.strFileCellData(85)), wkStartStr & "備考欄/備考", objNodeList)

		'27.社会保険労務士記載欄/作成年月日_提出代行者
		err = err + SetXMLItemWrite(Trim(strFileLineData.strFileCellData(86)), wkStartStr & "社会保険労務士記載欄/作成年月日_提出代行者", objNodeList)

		'27.社会保険労務士記載欄/社会保険労務士氏名
		err = err + SetXMLItemWrite(Trim(strFileLineData.strFileCellData(87)), wkStartStr & "社会保険労務士記載欄/氏名", objNodeList)

		'27.社会保険労務士記載欄/電話番号/市外局番
		err = err + SetXMLItemWrite(Trim(strFileLineData.strFileCellData(88)), wkStartStr & "社会保険労務士記載欄/電話番号/市外局番", objNodeList)

		'27.社会保険労務士記載欄/電話番号/市内局番
		err = err + SetXMLItemWrite(Trim(strFileLineData.strFileCellData(89)), wkStartStr & "社会保険労務士記載欄/電話番号/市内局番", objNodeList)

		'27.社会保険労務士記載欄/電話番号/加入者番号
		err = err + SetXMLItemWrite(Trim(strFileLineData.strFileCellData(90)), wkStartStr & "社会保険労務士記載欄/電話番号/加入者番号", objNodeList)

		'28.公文書XML要否
		err = err + SetXMLItemWrite(Trim(strFileLineData.strFileCellData(101)), wkStartStr & "公文書XML返戻希望の有無", objNodeList)

		'29.申請者任意項目
		err = err + SetXMLItemWrite(Trim(strFileLineData.strFileCellData(102)), wkStartStr & "申請者用自由入力欄", objNodeList)


		' Checked once after all items, so a nonzero total prevents saving even though the later
		' writes were still attempted.
		If err <> 0 Then
			' The log code here differs from the load, save and folder failures, so the log shows
			' which stage stopped the row.
			Call ErrLogMake(-40, intSinseiNum, "")
			' Both COM references are dropped on this exit and on every later exit so the document
			' is not kept alive after the function returns.
			objNodeList = Nothing
			' Releases the document together with its node; the working copy on disk stays as it
			' was last saved, and the filled values were never saved.
			objDom = Nothing
			' Returns -1, and strSinseiUnit is left unchanged.
			Exit Function
		End If

		'XMLファイル作成(アクセスチェック)
		XMLResult = XMLSave(wkTemFileName, objDom)
		' The save writes back to the working copy's own path, so the template is still unchanged
		' afterwards.
		If XMLResult <> 0 Then
			' Reached only after every item wrote successfully; the file on disk may be absent or
			' incomplete.
			Call ErrLogMake(-46, intSinseiNum, "")
			' Same release as on the item-error path.
			objNodeList = Nothing
			' Drops the document before leaving.
			objDom = Nothing
			' Returns -1 without recording a file name.
			Exit Function
		End If

		'XMLで作成したファイルの申請書格納先設定

		Dim strSinseiFile As String

		' The name is taken from the working copy's path, so it is built from FileID as well.
		strSinseiFile = GetFileName(wkTemFileName)
		' Passes a one-based set number, so intSinSetNum = 0 selects set 1. This matches the
		' number shown in the completion log.
		XMLResult = AppointSetFolder(wkTemFileName, intSinSetNum + 1, strSinseiFile)
		' A nonzero status from the placement call stops the row before its file name is recorded.
		If XMLResult <> 0 Then
			'指定フォルダが無い
			Call ErrLogMake(-41, intSinseiNum, "")
			' Same release as on the other failure paths.
			objNodeList = Nothing
			' Drops the document before leaving.
			objDom = Nothing
			' Returns -1, so the caller never sees a file name for a file that was not placed.
			Exit Function
		End If

		'申請書ファイル名取得
		strSinseiUnit.strSinseiFileName = strSinseiFile

		' Logs the same one-based set number given to AppointSetFolder, e.g. "1 セット目" when
		' intSinSetNum is 0.
		Call GSLogOut(CStr(intSinSetNum + 1) & " セット目 申請書ファイル作成 完了!")

		' Release on the success path, done after the file name has already been stored.
		objNodeList = Nothing
		' Frees the document; the finished file exists only on disk from here on.
		objDom = Nothing

		' The only place a success value is returned; every other exit keeps the -1 from the
		' start.
		SetXML20858_1 = 0

	End Function

End Module
