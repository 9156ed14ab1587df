' Builds one application XML file from one row of input cells. It copies a template to a working
' file, loads that file, writes each trimmed cell to a named item path, saves it, and passes it to
' AppointSetFolder with the 1-based set number. The stages run strictly in that order. Each stage
' that fails logs its own error code through ErrLogMake and returns -1, so the later stages never
' run. The template path and the working-file path both come from FileID under the application's
' XML folder, so every call reuses the same working-file path. On success the resulting file name
' is stored in the caller's ikkatuSinFileUnit and a completion line is logged.
Option Strict Off
Option Explicit On

Imports VB = Microsoft.VisualBasic
''' <summary>
''' Holds a single entry point, SetXML0029, and the FileID constant it uses to name both the
''' template and its working copy.
''' </summary>
Module basSetXML0029
	
	'*******************************************************************************
	'モジュール名 : 全formからのXMLセットモジュール
	'
	'作成日       : 2013/01/10
	'更新日       : 2013/06/01  法人番号・事業一般拠出金率  変更対応
	'*******************************************************************************
	'********************************************************************************
	'*                  ユーザー定数
	'********************************************************************************

	Private Const FileID As String = "495001902901810004"

	'********************************************************************************
	'*  機能   :  全formから.xmlファイル作成（デフォルトテンプレート使用）
	'*            書き込みPG
	'*
	'********************************************************************************
	Public Function SetXML0029(ByRef strFileLineData As T_FileData, ByVal intSinSetNum As Short, ByRef strSinseiUnit As ikkatuSinFileUnit) As Short
		'返り値         0:正常終了  -1:エラー
		Dim shtRet As Short
		' Passed to XMLLoad along with the root name "DataRoot", then to every SetXMLItemWrite
		' call, so all item paths below are written through this one node reference.
		Dim itmXMLNode As MSXML2.IXMLDOMNode 'データ項目ノード


		' DOM document that holds the loaded working copy in memory until XMLSave writes it back.
		' It is set to Nothing on every exit path after loading.
		Dim tmpSinXMLFiledate As MSXML2.DOMDocument60
		tmpSinXMLFiledate = New MSXML2.DOMDocument60Class

		itmXMLNode = Nothing

		' The result is preset to -1 so that every early Exit Function reports failure. Only the
		' last statement sets 0, after the save and folder steps have both succeeded.
		SetXML0029 = -1 'XML書込み完了フラグ（0:完了 -1:未完了)

		'テンプレートからデフォルトファイルを作成する
		Dim tmpFileName As String
		' The template itself is never loaded or written. Each call copies it afresh to the "_01"
		' file, so each row starts from the template's default values rather than from the
		' previous row's output.
		tmpFileName = My.Application.Info.DirectoryPath & "\XML\" & FileID & ".xml"
		FileCopy(tmpFileName, My.Application.Info.DirectoryPath & "\XML\" & FileID & "_01.xml")

		Dim ThisFileName As String
		' Rebuilds the same working-copy path used as the FileCopy destination. This is the file
		' that is loaded, saved and then handed to AppointSetFolder.
		ThisFileName = My.Application.Info.DirectoryPath & "\XML\" & FileID & "_01.xml"

		'デフォルトのXMLファイルをロード
		shtRet = XMLLoad(ThisFileName, "DataRoot", tmpSinXMLFiledate, itmXMLNode)

		'ロード失敗でnothingの場合
		If shtRet <> 0 Then
			' Code -42 marks a load failure. It returns before any item is written, and the
			' working copy is left as a plain template copy.
			Call ErrLogMake(-42, intSinseiNum, "")
			Exit Function
		End If

        '項目編集  ---------------------------------------
        Dim strBaseItemName As String
        ' Every item path is this prefix plus a slash-separated element path, so each field is
        ' addressed under the same form element. For example, cell 3 goes to the prefix followed
        ' by "申請年月日/年号".
        strBaseItemName = "A-810004-001_1/"
        ' shtRet is 0 here because a nonzero load result already returned. Each write's result is
        ' added to it, so after the block a nonzero total marks a write failure. A failing write
        ' does not stop the block: every remaining field is still attempted. Dates are split
        ' across four cells (era, year, month, day); here cells 3 to 6 are one date.
        shtRet = shtRet + SetXMLItemWrite(Trim(strFileLineData.strFileCellData(3)), strBaseItemName & "申請年月日/年号", itmXMLNode)
        shtRet = shtRet + SetXMLItemWrite(Trim(strFileLineData.strFileCellData(4)), strBaseItemName & "申請年月日/年", itmXMLNode)
        shtRet = shtRet + SetXMLItemWrite(Trim(strFileLineData.strFileCellData(5)), strBaseItemName & "申請年月日/月", itmXMLNode)
        shtRet = shtRet + SetXMLItemWrite(Trim(strFileLineData.strFileCellData(6)), strBaseItemName & "申請年月日/日", itmXMLNode)
        shtRet = shtRet + SetXMLItemWrite(Trim(strFileLineData.strFileCellData(7)), strBaseItemName & "あて先郵便番号/配達局番号", itmXMLNode)
        shtRet = shtRet + SetXMLItemWrite(Trim(strFileLineData.strFileCellData(8)), strBaseItemName & "あて先郵便番号/町域番号", itmXMLNode)
        shtRet = shtRet + SetXMLItemWrite(Trim(strFileLineData.strFileCellData(9)), strBaseItemName & "あて先住所", itmXMLNode)
        shtRet = shtRet + SetXMLItemWrite(Trim(strFileLineData.strFileCellData(10)), strBaseItemName & "あて先", itmXMLNode)
        ' The labour insurance number takes five consecutive cells (11 to 15), one per
        ' sub-element. The same five-part layout is repeated under 事業 at cells 101 to 105.
        shtRet = shtRet + SetXMLItemWrite(Trim(strFileLineData.strFileCellData(11)), strBaseItemName & "労働保険番号/府県", itmXMLNode)
        shtRet = shtRet + SetXMLItemWrite(Trim(strFileLineData.strFileCellData(12)), strBaseItemName & "労働保険番号/所掌", itmXMLNode)
        shtRet = shtRet + SetXMLItemWrite(Trim(strFileLineData.strFileCellData(13)), strBaseItemName & "労働保険番号/管轄", itmXMLNode)
        shtRet = shtRet + SetXMLItemWrite(Trim(strFileLineData.strFileCellData(14)), strBaseItemName & "労働保険番号/基幹番号", itmXMLNode)
        shtRet = shtRet + SetXMLItemWrite(Trim(strFileLineData.strFileCellData(15)), strBaseItemName & "労働保険番号/枝番号", itmXMLNode)
        shtRet = shtRet + SetXMLItemWrite(Trim(strFileLineData.strFileCellData(16)), strBaseItemName & "各種区分/管轄_2", itmXMLNode)
        shtRet = shtRet + SetXMLItemWrite(Trim(strFileLineData.strFileCellData(17)), strBaseItemName & "各種区分/保険関係", itmXMLNode)
        shtRet = shtRet + SetXMLItemWrite(Trim(strFileLineData.strFileCellData(18)), strBaseItemName & "各種区分/業種", itmXMLNode)
        shtRet = shtRet + SetXMLItemWrite(Trim(strFileLineData.strFileCellData(19)), strBaseItemName & "各種区分/産業分類", itmXMLNode)
        shtRet = shtRet + SetXMLItemWrite(Trim(strFileLineData.strFileCellData(20)), strBaseItemName & "事業廃止等年月日/年号", itmXMLNode)
        shtRet = shtRet + SetXMLItemWrite(Trim(strFileLineData.strFileCellData(21)), strBaseItemName & "事業廃止等年月日/年", itmXMLNode)
        shtRet = shtRet + SetXMLItemWrite(Trim(strFileLineData.strFileCellData(22)), strBaseItemName & "事業廃止等年月日/月", itmXMLNode)
        shtRet = shtRet + SetXMLItemWrite(Trim(strFileLineData.strFileCellData(23)), strBaseItemName & "事業廃止等年月日/日", itmXMLNode)
        shtRet = shtRet + SetXMLItemWrite(Trim(strFileLineData.strFileCellData(24)), strBaseItemName & "常時使用労働者数", itmXMLNode)
        shtRet = shtRet + SetXMLItemWrite(Trim(strFileLineData.strFileCellData(25)), strBaseItemName & "雇用保険被保険者数", itmXMLNode)
        shtRet = shtRet + SetXMLItemWrite(Trim(strFileLineData.strFileCellData(26)), strBaseItemName & "免除対象高年齢労働者数", itmXMLNode)
        ' The confirmed-premium breakdown takes cells 27 to 48: a start date, an end date, then
        ' amount, rate and premium groups. The merit flag for this section is read only at the
        ' optional cell 135 further down.
        shtRet = shtRet + SetXMLItemWrite(Trim(strFileLineData.strFileCellData(27)), strBaseItemName & "確定保険料算定内訳/算定開始年月日/年号", itmXMLNode)
        shtRet = shtRet + SetXMLItemWrite(Trim(strFileLineData.strFileCellData(28)), strBaseItemName & "確定保険料算定内訳/算定開始年月日/年", itmXMLNode)
        shtRet = shtRet + SetXMLItemWrite(Trim(strFileLineData.strFileCellData(29)), strBaseItemName & "確定保険料算定内訳/算定開始年月日/月", itmXMLNode)
        shtRet = shtRet + SetXMLItemWrite(Trim(strFileLineData.strFileCellData(30)), strBaseItemName & "確定保険料算定内訳/算定開始年月日/日", itmXMLNode)
        shtRet = shtRet + SetXMLItemWrite(Trim(strFileLineData.strFileCellData(31)), strBaseItemName & "確定保険料算定内訳/算定終了年月日/年号", itmXMLNode)
        shtRet = shtRet + SetXMLItemWrite(Trim(strFileLineData.strFileCellData(32)), strBaseItemName & "確定保険料算定内訳/算定終了年月日/年", itmXMLNode)
        shtRet = shtRet + SetXMLItemWrite(Trim(strFileLineData.strFileCellData(33)), strBaseItemName & "確定保険料算定内訳/算定終了年月日/月", itmXMLNode)
        shtRet = shtRet + SetXMLItemWrite(Trim(strFileLineData.strFileCellData(34)), strBaseItemName & "確定保険料算定内訳/算定終了年月日/日", itmXMLNode)
        shtRet = shtRet + SetXMLItemWrite(Trim(strFileLineData.strFileCellData(35)), strBaseItemName & "確定保険料算定内訳/労働算定額", itmXMLNode)
        shtRet = shtRet + SetXMLItemWrite(Trim(strFileLineData.strFileCellData(36)), strBaseItemName & "確定保険料算定内訳/労働保険料率", itmXMLNode)
        shtRet = shtRet + SetXMLItemWrite(Trim(strFileLineData.strFileCellData(37)), strBaseItemName & "確定保険料算定内訳/労働保険料額", itmXMLNode)
        shtRet = shtRet + SetXMLItemWrite(Trim(strFileLineData.strFileCellData(38)), strBaseItemName & "確定保険料算定内訳/労災算定額", itmXMLNode)
        shtRet = shtRet + SetXMLItemWrite(Trim(strFileLineData.strFileCellData(39)), strBaseItemName & "確定保険料算定内訳/労災保険料率", itmXMLNode)
        shtRet = shtRet + SetXMLItemWrite(Trim(strFileLineData.strFileCellData(40)), strBaseItemName & "確定保険料算定内訳/労災保険料額", itmXMLNode)
        shtRet = shtRet + SetXMLItemWrite(Trim(strFileLineData.strFileCellData(41)), strBaseItemName & "確定保険料算定内訳/雇用適用算定額", itmXMLNode)
        shtRet = shtRet + SetXMLItemWrite(Trim(strFileLineData.strFileCellData(42)), strBaseItemName & "確定保険料算定内訳/未申告区分", itmXMLNode)
        shtRet = shtRet + SetXMLItemWrite(Trim(strFileLineData.strFileCellData(43)), strBaseItemName & "確定保険料算定内訳/高年齢算定額", itmXMLNode)
        shtRet = shtRet + SetXMLItemWrite(Trim(strFileLineData.strFileCellData(44)), strBaseItemName & "確定保険料算定内訳/高年齢保険料率", itmXMLNode)
        shtRet = shtRet + SetXMLItemWrite(Trim(strFileLineData.strFileCellData(45)), strBaseItemName & "確定保険料算定内訳/高年齢保険料額", itmXMLNode)
        shtRet = shtRet + SetXMLItemWrite(Trim(strFileLineData.strFileCellData(46)), strBaseItemName & "確定保険料算定内訳/対象者算定額", itmXMLNode)
        shtRet = shtRet + SetXMLItemWrite(Trim(strFileLineData.strFileCellData(47)), strBaseItemName & "確定保険料算定内訳/対象者保険料率", itmXMLNode)
        shtRet = shtRet + SetXMLItemWrite(Trim(strFileLineData.strFileCellData(48)), strBaseItemName & "確定保険料算定内訳/対象者保険料額", itmXMLNode)
        shtRet = shtRet + SetXMLItemWrite(Trim(strFileLineData.strFileCellData(49)), strBaseItemName & "拠出金/一般拠出金算定額", itmXMLNode)
        shtRet = shtRet + SetXMLItemWrite(Trim(strFileLineData.strFileCellData(50)), strBaseItemName & "拠出金/一般拠出金率", itmXMLNode)
        shtRet = shtRet + SetXMLItemWrite(Trim(strFileLineData.strFileCellData(51)), strBaseItemName & "拠出金/一般拠出金額", itmXMLNode)
        ' The estimated-premium breakdown mirrors the confirmed section over cells 52 to 71. It
        ' places its own merit flag (cell 60) inline and adds the employment amount, rate and
        ' premium at cells 69 to 71.
        shtRet = shtRet + SetXMLItemWrite(Trim(strFileLineData.strFileCellData(52)), strBaseItemName & "概算保険料算定内訳/算定開始年月日/年号", itmXMLNode)
        shtRet = shtRet + SetXMLItemWrite(Trim(strFileLineData.strFileCellData(53)), strBaseItemName & "概算保険料算定内訳/算定開始年月日/年", itmXMLNode)
        shtRet = shtRet + SetXMLItemWrite(Trim(strFileLineData.strFileCellData(54)), strBaseItemName & "概算保険料算定内訳/算定開始年月日/月", itmXMLNode)
        shtRet = shtRet + SetXMLItemWrite(Trim(strFileLineData.strFileCellData(55)), strBaseItemName & "概算保険料算定内訳/算定開始年月日/日", itmXMLNode)
        shtRet = shtRet + SetXMLItemWrite(Trim(strFileLineData.strFileCellData(56)), strBaseItemName & "概算保険料算定内訳/算定終了年月日/年号", itmXMLNode)
        shtRet = shtRet + SetXMLItemWrite(Trim(strFileLineData.strFileCellData(57)), strBaseItemName & "概算保険料算定内訳/算定終了年月日/年", itmXMLNode)
        shtRet = shtRet + SetXMLItemWrite(Trim(strFileLineData.strFileCellData(58)), strBaseItemName & "概算保険料算定内訳/算定終了年月日/月", itmXMLNode)
        shtRet = shtRet + SetXMLItemWrite(Trim(strFileLineData.strFileCellData(59)), strBaseItemName & "概算保険料算定内訳/算定終了年月日/日", itmXMLNode)
        shtRet = shtRet + SetXMLItemWrite(Trim(strFileLineData.strFileCellData(60)), strBaseItemName & "概算保険料算定内訳/メリット区分", itmXMLNode)
        shtRet = shtRet + SetXMLItemWrite(Trim(strFileLineData.strFileCellData(61)), strBaseItemName & "概算保険料算定内訳/労働算定額", itmXMLNode)
        shtRet = shtRet + SetXMLItemWrite(Trim(strFileLineData.strFileCellData(62)), strBaseItemName & "概算保険料算定内訳/労働保険料率", itmXMLNode)
        shtRet = shtRet + SetXMLItemWrite(Trim(strFileLineData.strFileCellData(63)), strBaseItemName & "概算保険料算定内訳/労働保険料額", itmXMLNode)
        shtRet = shtRet + SetXMLItemWrite(Trim(strFileLineData.strFileCellData(64)), strBaseItemName & "概算保険料算定内訳/労災算定額", itmXMLNode)
        shtRet = shtRet + SetXMLItemWrite(Trim(strFileLineData.strFileCellData(65)), strBaseItemName & "概算保険料算定内訳/労災保険料率", itmXMLNode)
        shtRet = shtRet + SetXMLItemWrite(Trim(strFileLineData.strFileCellData(66)), strBaseItemName & "概算保険料算定内訳/労災保険料額", itmXMLNode)
        shtRet = shtRet + SetXMLItemWrite(Trim(strFileLineData.strFileCellData(67)), strBaseItemName & "概算保険料算定内訳/雇用適用算定額", itmXMLNode)
        shtRet = shtRet + SetXMLItemWrite(Trim(strFileLineData.strFileCellData(68)), strBaseItemName & "概算保険料算定内訳/高年齢算定額", itmXMLNode)
        shtRet = shtRet + SetXMLItemWrite(Trim(strFileLineData.strFileCellData(69)), strBaseItemName & "概算保険料算定内訳/雇用算定額", itmXMLNode)
        shtRet = shtRet + SetXMLItemWrite(Trim(strFileLineData.strFileCellData(70)), strBaseItemName & "概算保険料算定内訳/雇用保険料率", itmXMLNode)
        shtRet = shtRet + SetXMLItemWrite(Trim(strFileLineData.strFileCellData(71)), strBaseItemName & "概算保険料算定内訳/雇用保険料額", itmXMLNode)
        shtRet = shtRet + SetXMLItemWrite(Trim(strFileLineData.strFileCellData(72)), strBaseItemName & "郵便番号/配達局番号", itmXMLNode)
        shtRet = shtRet + SetXMLItemWrite(Trim(strFileLineData.strFileCellData(73)), strBaseItemName & "郵便番号/町域番号", itmXMLNode)
        shtRet = shtRet + SetXMLItemWrite(Trim(strFileLineData.strFileCellData(74)), strBaseItemName & "電話番号/市外局番", itmXMLNode)
        shtRet = shtRet + SetXMLItemWrite(Trim(strFileLineData.strFileCellData(75)), strBaseItemName & "電話番号/市内局番", itmXMLNode)
        shtRet = shtRet + SetXMLItemWrite(Trim(strFileLineData.strFileCellData(76)), strBaseItemName & "電話番号/加入者番号", itmXMLNode)
        shtRet = shtRet + SetXMLItemWrite(Trim(strFileLineData.strFileCellData(77)), strBaseItemName & "納付回数", itmXMLNode)
        shtRet = shtRet + SetXMLItemWrite(Trim(strFileLineData.strFileCellData(78)), strBaseItemName & "申告済保険料額", itmXMLNode)
        shtRet = shtRet + SetXMLItemWrite(Trim(strFileLineData.strFileCellData(79)), strBaseItemName & "充当額", itmXMLNode)
        shtRet = shtRet + SetXMLItemWrite(Trim(strFileLineData.strFileCellData(80)), strBaseItemName & "還付額", itmXMLNode)
        shtRet = shtRet + SetXMLItemWrite(Trim(strFileLineData.strFileCellData(81)), strBaseItemName & "不足額", itmXMLNode)
        shtRet = shtRet + SetXMLItemWrite(Trim(strFileLineData.strFileCellData(82)), strBaseItemName & "第1期/概算保険料額", itmXMLNode)
        shtRet = shtRet + SetXMLItemWrite(Trim(strFileLineData.strFileCellData(83)), strBaseItemName & "第1期/労働保険料充当額", itmXMLNode)
        shtRet = shtRet + SetXMLItemWrite(Trim(strFileLineData.strFileCellData(84)), strBaseItemName & "第1期/不足額", itmXMLNode)
        shtRet = shtRet + SetXMLItemWrite(Trim(strFileLineData.strFileCellData(85)), strBaseItemName & "第1期/今期労働保険料", itmXMLNode)
        ' Cells are written in template item order, not in cell-index order. Cell 131 belongs to
        ' the first instalment group, so it is written between cells 85 and 86 even though it sits
        ' much later in the row.
        shtRet = shtRet + SetXMLItemWrite(Trim(strFileLineData.strFileCellData(131)), strBaseItemName & "第1期/一般拠出金充当額", itmXMLNode)
        shtRet = shtRet + SetXMLItemWrite(Trim(strFileLineData.strFileCellData(86)), strBaseItemName & "第1期/一般拠出金額", itmXMLNode)
        shtRet = shtRet + SetXMLItemWrite(Trim(strFileLineData.strFileCellData(87)), strBaseItemName & "第1期/今期納付額", itmXMLNode)
        shtRet = shtRet + SetXMLItemWrite(Trim(strFileLineData.strFileCellData(88)), strBaseItemName & "第2期/概算保険料額", itmXMLNode)
        shtRet = shtRet + SetXMLItemWrite(Trim(strFileLineData.strFileCellData(89)), strBaseItemName & "第2期/労働保険料充当額", itmXMLNode)
        ' The second and third instalments each have only three fields (cells 88 to 90 and 91 to
        ' 93), against the seven written for the first instalment.
        shtRet = shtRet + SetXMLItemWrite(Trim(strFileLineData.strFileCellData(90)), strBaseItemName & "第2期/納付額", itmXMLNode)
        shtRet = shtRet + SetXMLItemWrite(Trim(strFileLineData.strFileCellData(91)), strBaseItemName & "第3期/概算保険料額", itmXMLNode)
        shtRet = shtRet + SetXMLItemWrite(Trim(strFileLineData.strFileCellData(92)), strBaseItemName & "第3期/労働保険料充当額", itmXMLNode)
        shtRet = shtRet + SetXMLItemWrite(Trim(strFileLineData.strFileCellData(93)), strBaseItemName & "第3期/納付額", itmXMLNode)
        shtRet = shtRet + SetXMLItemWrite(Trim(strFileLineData.strFileCellData(94)), strBaseItemName & "事業廃止等理由2", itmXMLNode)
        shtRet = shtRet + SetXMLItemWrite(Trim(strFileLineData.strFileCellData(95)), strBaseItemName & "事業の種類", itmXMLNode)
        shtRet = shtRet + SetXMLItemWrite(Trim(strFileLineData.strFileCellData(96)), strBaseItemName & "加入保険_労災", itmXMLNode)
        shtRet = shtRet + SetXMLItemWrite(Trim(strFileLineData.strFileCellData(97)), strBaseItemName & "加入保険_雇用", itmXMLNode)
        shtRet = shtRet + SetXMLItemWrite(Trim(strFileLineData.strFileCellData(98)), strBaseItemName & "特掲事業", itmXMLNode)
        shtRet = shtRet + SetXMLItemWrite(Trim(strFileLineData.strFileCellData(99)), strBaseItemName & "事業/住所", itmXMLNode)
        shtRet = shtRet + SetXMLItemWrite(Trim(strFileLineData.strFileCellData(100)), strBaseItemName & "事業/名称", itmXMLNode)
        shtRet = shtRet + SetXMLItemWrite(Trim(strFileLineData.strFileCellData(101)), strBaseItemName & "事業/労働保険番号/府県", itmXMLNode)
        shtRet = shtRet + SetXMLItemWrite(Trim(strFileLineData.strFileCellData(102)), strBaseItemName & "事業/労働保険番号/所掌", itmXMLNode)
        shtRet = shtRet + SetXMLItemWrite(Trim(strFileLineData.strFileCellData(103)), strBaseItemName & "事業/労働保険番号/管轄", itmXMLNode)
        shtRet = shtRet + SetXMLItemWrite(Trim(strFileLineData.strFileCellData(104)), strBaseItemName & "事業/労働保険番号/基幹番号", itmXMLNode)
        shtRet = shtRet + SetXMLItemWrite(Trim(strFileLineData.strFileCellData(105)), strBaseItemName & "事業/労働保険番号/枝番号", itmXMLNode)
        shtRet = shtRet + SetXMLItemWrite(Trim(strFileLineData.strFileCellData(106)), strBaseItemName & "事業/分割コード", itmXMLNode)
        shtRet = shtRet + SetXMLItemWrite(Trim(strFileLineData.strFileCellData(107)), strBaseItemName & "事業主/郵便番号/配達局番号", itmXMLNode)
        shtRet = shtRet + SetXMLItemWrite(Trim(strFileLineData.strFileCellData(108)), strBaseItemName & "事業主/郵便番号/町域番号", itmXMLNode)
        shtRet = shtRet + SetXMLItemWrite(Trim(strFileLineData.strFileCellData(109)), strBaseItemName & "事業主/電話番号/市外局番", itmXMLNode)
        shtRet = shtRet + SetXMLItemWrite(Trim(strFileLineData.strFileCellData(110)), strBaseItemName & "事業主/電話番号/市内局番", itmXMLNode)
        shtRet = shtRet + SetXMLItemWrite(Trim(strFileLineData.strFileCellData(111)), strBaseItemName & "事業主/電話番号/加入者番号", itmXMLNode)
        shtRet = shtRet + SetXMLItemWrite(Trim(strFileLineData.strFileCellData(112)), strBaseItemName & "事業主/住所", itmXMLNode)
        shtRet = shtRet + SetXMLItemWrite(Trim(strFileLineData.strFileCellData(113)), strBaseItemName & "事業主/名称", itmXMLNode)
        shtRet = shtRet + SetXMLItemWrite(Trim(strFileLineData.strFileCellData(114)), strBaseItemName & "事業主/氏名", itmXMLNode)
        ' The preparer section uses cells 115 to 123: a four-cell date, a display field, a name,
        ' and a three-part phone number.
        shtRet = shtRet + SetXMLItemWrite(Trim(strFileLineData.strFileCellData(115)), strBaseItemName & "社会保険労務士/作成年月日/年号", itmXMLNode)
        shtRet = shtRet + SetXMLItemWrite(Trim(strFileLineData.strFileCellData(116)), strBaseItemName & "社会保険労務士/作成年月日/年", itmXMLNode)
        shtRet = shtRet + SetXMLItemWrite(Trim(strFileLineData.strFileCellData(117)), strBaseItemName & "社会保険労務士/作成年月日/月", itmXMLNode)
        shtRet = shtRet + SetXMLItemWrite(Trim(strFileLineData.strFileCellData(118)), strBaseItemName & "社会保険労務士/作成年月日/日", itmXMLNode)
        shtRet = shtRet + SetXMLItemWrite(Trim(strFileLineData.strFileCellData(119)), strBaseItemName & "社会保険労務士/表示", itmXMLNode)
        shtRet = shtRet + SetXMLItemWrite(Trim(strFileLineData.strFileCellData(120)), strBaseItemName & "社会保険労務士/氏名", itmXMLNode)
        shtRet = shtRet + SetXMLItemWrite(Trim(strFileLineData.strFileCellData(121)), strBaseItemName & "社会保険労務士/電話番号/市外局番", itmXMLNode)
        shtRet = shtRet + SetXMLItemWrite(Trim(strFileLineData.strFileCellData(122)), strBaseItemName & "社会保険労務士/電話番号/市内局番", itmXMLNode)
        shtRet = shtRet + SetXMLItemWrite(Trim(strFileLineData.strFileCellData(123)), strBaseItemName & "社会保険労務士/電話番号/加入者番号", itmXMLNode)
        shtRet = shtRet + SetXMLItemWrite(Trim(strFileLineData.strFileCellData(124)), strBaseItemName & "納付/納付額", itmXMLNode)
        shtRet = shtRet + SetXMLItemWrite(Trim(strFileLineData.strFileCellData(125)), strBaseItemName & "納付/労働保険料", itmXMLNode)
        shtRet = shtRet + SetXMLItemWrite(Trim(strFileLineData.strFileCellData(126)), strBaseItemName & "納付/一般拠出金", itmXMLNode)
        shtRet = shtRet + SetXMLItemWrite(Trim(strFileLineData.strFileCellData(127)), strBaseItemName & "拠出金判定年月日/年号", itmXMLNode)
        shtRet = shtRet + SetXMLItemWrite(Trim(strFileLineData.strFileCellData(128)), strBaseItemName & "拠出金判定年月日/年", itmXMLNode)
        shtRet = shtRet + SetXMLItemWrite(Trim(strFileLineData.strFileCellData(129)), strBaseItemName & "拠出金判定年月日/月", itmXMLNode)
        shtRet = shtRet + SetXMLItemWrite(Trim(strFileLineData.strFileCellData(130)), strBaseItemName & "拠出金判定年月日/日", itmXMLNode)
        ' After cell 132 the next cell read is 134; cell 133 is not written to any item. Cells up
        ' to 134 are read without a length check, so every row must have at least 135 cells or the
        ' array access throws.
        shtRet = shtRet + SetXMLItemWrite(Trim(strFileLineData.strFileCellData(132)), strBaseItemName & "充当意思", itmXMLNode)
        shtRet = shtRet + SetXMLItemWrite(Trim(strFileLineData.strFileCellData(134)), strBaseItemName & "法人番号", itmXMLNode)
        ' Length above 135 means index 135 exists. Shorter rows skip this field, and the
        ' template's default value stays in the output. For example, a row of exactly 135 cells
        ' writes nothing here or at cell 136.
        If strFileLineData.strFileCellData.Length > 135 Then
            shtRet = shtRet + SetXMLItemWrite(Trim(strFileLineData.strFileCellData(135)), strBaseItemName & "確定保険料算定内訳/メリット区分", itmXMLNode)
        End If
        ' The comment field is optional in the same way. It needs at least 137 cells, so a row of
        ' 136 cells writes the merit flag above but leaves the comment at its template value.
        If strFileLineData.strFileCellData.Length > 136 Then
            shtRet = shtRet + SetXMLItemWrite(Trim(strFileLineData.strFileCellData(136)), strBaseItemName & "コメント欄", itmXMLNode)
        End If

        '項目編集  --------------------------------------終了------
        If shtRet <> 0 Then
			' Code -40 marks a failure in one or more item writes. The partly edited document is
			' discarded without saving, so the working copy on disk still holds the unmodified
			' template copy.
			Call ErrLogMake(-40, intSinseiNum, "")
			' References to the node and the document are released before returning, the same way
			' as on the other failure paths and on success.
			itmXMLNode = Nothing
			tmpSinXMLFiledate = Nothing
			Exit Function
		End If


		'端数入力書き込み
		shtRet = XMLSave(ThisFileName, tmpSinXMLFiledate)
		' XMLSave writes the in-memory document back to ThisFileName, the working copy. A failure
		' is logged as -46, and the folder step is skipped.
		If shtRet <> 0 Then
			' Distinct codes (-42 load, -40 item writes, -46 save, -41 folder) let the log show
			' which stage failed for this row.
			Call ErrLogMake(-46, intSinseiNum, "")
			itmXMLNode = Nothing
			tmpSinXMLFiledate = Nothing
			Exit Function
		End If

		Dim tmpFile As String

		'***** XMLファイル作成先を設定する *****
		tmpFile = GetFileName(ThisFileName)
        ' The set number is passed as intSinSetNum + 1, so a caller counting from 0 yields 1 for
        ' the first set. tmpFile, the name returned by GetFileName for the working copy, is then
        ' stored in strSinseiUnit.strSinseiFileName once this step succeeds.
        shtRet = AppointSetFolder(ThisFileName, intSinSetNum + 1, tmpFile)
        If shtRet <> 0 Then
            ' Code -41 marks a failure in AppointSetFolder. The file name is not recorded in
            ' strSinseiUnit in that case, because the assignment comes after this check.
            Call ErrLogMake(-41, intSinseiNum, "")
            itmXMLNode = Nothing
            tmpSinXMLFiledate = Nothing
            Exit Function
        End If

        '何セット目かカウントアップ
        strSinseiUnit.strSinseiFileName = tmpFile 'ファイル名セット

        ' The logged set count uses the same +1 offset as AppointSetFolder. For example,
        ' intSinSetNum = 2 logs "3 セット目".
        Call GSLogOut(CStr(intSinSetNum + 1) & " セット目 申請書ファイル作成 完了!")

		' The COM document and node references are cleared on success too, before the function
		' reports completion.
		itmXMLNode = Nothing
		tmpSinXMLFiledate = Nothing

		' Success is reported only after load, every item write, the save and the folder step have
		' all returned 0.
		SetXML0029 = 0

	End Function
End Module
