' Produces the application XML file for one input row by copying the template selected by FileID
' to a fixed "_01" working file. It loads that copy at node DataRoot/G00005-A-330338-001_1 and
' writes each form field from the row's cells. It then saves the file, registers it through
' AppointSetFolder and reports the file name back through strSinseiUnit. The cell-to-element
' mapping and node paths match basSetXML20562; only the template chosen by FileID differs. The
' result is 0 on success and -1 on any failure, with -42, -40, -46 or -41 logged for load, field
' writes, save and folder placement.
Option Strict Off
Option Explicit On

Imports VB = Microsoft.VisualBasic
Imports MSXML2

''' <summary>
''' FileID supplies both "&lt;FileID&gt;.xml", the source that is copied, and
''' "&lt;FileID&gt;_01.xml", which is loaded, edited and saved. Repeated calls therefore reuse one
''' working file name.
''' </summary>
Module basSetXML20563

	'------------------------------------------------------------------
	'   機能：一括申請書XMLファイル(5号(5-Ⅱ)取得届（短時間労働者）)セット処理
	'
	'   返回：0*********   正常終了
	'             0以外*   異常終了
	'
	'------------------------------------------------------------------
	Private Const FileID As String = "495000020563030122"

	''' <summary>
	''' strFileLineData is read by fixed cell index. intSinSetNum appears in the folder call and the
	''' log as intSinSetNum + 1, and strSinseiUnit.strSinseiFileName is assigned only after every
	''' step has succeeded.
	''' </summary>
	Public Function SetXML20563(ByRef strFileLineData As 一括申請処理2.basIkkatuRun.T_FileData, ByVal intSinSetNum As Short, ByRef strSinseiUnit As 一括申請処理2.basIkkatuRun.ikkatuSinFileUnit) As Short

		'XMLオブジェクト変数
		Dim docXml As DOMDocument60 = New DOMDocument60Class

		'XMLオブジェクトノード変数
		Dim objXMLNode As IXMLDOMNode = Nothing

		'処理区分
		Dim intOptSyoriKbn As Short = -1

		' Accumulates the return codes of all SetXMLItemWrite calls. No write is skipped when an
		' earlier one fails, and a nonzero sum at the end aborts the file.
		Dim intSetCtrl As Short
		Dim intRet As Short                             'Return Code

		Dim strLog As String                            'LOG用テキスト
		Dim strSampleXML As String                      'サンプルXMLファイルパス
		Dim strOutputXML As String                      'テンプレートXMLファイルパス
		Dim strSinseiNameStr As String                  '申請仕様名
		Dim strSetXMLStr As String
		Dim strMyNo As String                           '個人番号及び基礎年金番号対応2015/09/30

		'**------------------------------------------------------------------
		'**  開始処理
		'**------------------------------------------------------------------
		'変数を初期化する
		intSetCtrl = 0
		' Receives a value from GetFileName only after the XML has been saved.
		strSinseiNameStr = ""

		'**------------------------------------------------------------------
		'**  基本情報セット
		'**------------------------------------------------------------------
		'LOG出力
		basIkkatu.GSLogOut("====> " & FileID)

		'*********************************************************************************
		'* テンプレートXMLファイル複写
		'*********************************************************************************
		'サンプルXMLファイル取得
		strSampleXML = My.Application.Info.DirectoryPath & "\XML\" & FileID & ".xml"

		'サンプルXMLファイル複写してセットする
		FileCopy(strSampleXML, My.Application.Info.DirectoryPath & "\XML\" & FileID & "_01" & ".xml")

		'テンプレートXMLファイル取得
		strOutputXML = My.Application.Info.DirectoryPath & "\XML\" & FileID & "_01" & ".xml"

		'XMLファイルのロード
		intRet = 一括申請処理2.basXMLAccess.XMLLoad(strOutputXML, "DataRoot/" & "G00005-A-330338-001_1", docXml, objXMLNode)
		' A nonzero load result ends processing here, and the freshly copied "_01" file is left in
		' place. Any error raised by FileCopy propagates as an exception rather than as -1.
		If intRet <> 0 Then
			'XMLファイルロード失敗
			Call 一括申請処理2.basErrLogMake.ErrLogMake(-42, 一括申請処理2.basIkkatuRun.intSinseiNum, "")
			' intOptSyoriKbn is never reassigned, so all failure paths return -1.
			Return intOptSyoriKbn
		End If

		'申請ファイルデータセット

		'標題（1）
		strSetXMLStr = "P1_" & "G00005-A-330338-001_1/"

		' Every field is trimmed and written to the prefix plus the element name. Cell 3, for
		' instance, goes to "P1_G00005-A-330338-001_1/P1_標題x健康保険" relative to objXMLNode.
		intSetCtrl = intSetCtrl + basSetXMLCom.SetXMLItemWrite(VB.Trim(strFileLineData.strFileCellData(3)), strSetXMLStr & "P1_標題x健康保険", objXMLNode)
		intSetCtrl = intSetCtrl + basSetXMLCom.SetXMLItemWrite(VB.Trim(strFileLineData.strFileCellData(4)), strSetXMLStr & "P1_標題x厚生年金保険", objXMLNode)
		' The write order differs from cell order: cells 14–19 (submission date, office codes)
		' come before cells 5–13 (office address, name, phone, agent).
		intSetCtrl = intSetCtrl + basSetXMLCom.SetXMLItemWrite(VB.Trim(strFileLineData.strFileCellData(14)), strSetXMLStr & "P1_提出年月日/P1_年", objXMLNode)
		intSetCtrl = intSetCtrl + basSetXMLCom.SetXMLItemWrite(VB.Trim(strFileLineData.strFileCellData(15)), strSetXMLStr & "P1_提出年月日/P1_月", objXMLNode)
		intSetCtrl = intSetCtrl + basSetXMLCom.SetXMLItemWrite(VB.Trim(strFileLineData.strFileCellData(16)), strSetXMLStr & "P1_提出年月日/P1_日", objXMLNode)
		intSetCtrl = intSetCtrl + basSetXMLCom.SetXMLItemWrite(VB.Trim(strFileLineData.strFileCellData(17)), strSetXMLStr & "P1_事業所整理記号x郡市区記号", objXMLNode)
		intSetCtrl = intSetCtrl + basSetXMLCom.SetXMLItemWrite(VB.Trim(strFileLineData.strFileCellData(18)), strSetXMLStr & "P1_事業所整理記号x事業所記号", objXMLNode)
		intSetCtrl = intSetCtrl + basSetXMLCom.SetXMLItemWrite(VB.Trim(strFileLineData.strFileCellData(19)), strSetXMLStr & "P1_事業所番号", objXMLNode)

		intSetCtrl = intSetCtrl + basSetXMLCom.SetXMLItemWrite(VB.Trim(strFileLineData.strFileCellData(5)), strSetXMLStr & "P1_事業所所在地x郵便番号x親番号", objXMLNode)
		intSetCtrl = intSetCtrl + basSetXMLCom.SetXMLItemWrite(VB.Trim(strFileLineData.strFileCellData(6)), strSetXMLStr & "P1_事業所所在地x郵便番号x子番号", objXMLNode)
		intSetCtrl = intSetCtrl + basSetXMLCom.SetXMLItemWrite(VB.Trim(strFileLineData.strFileCellData(7)), strSetXMLStr & "P1_事業所所在地", objXMLNode)
		intSetCtrl = intSetCtrl + basSetXMLCom.SetXMLItemWrite(VB.Trim(strFileLineData.strFileCellData(8)), strSetXMLStr & "P1_事業所名称", objXMLNode)
		intSetCtrl = intSetCtrl + basSetXMLCom.SetXMLItemWrite(VB.Trim(strFileLineData.strFileCellData(9)), strSetXMLStr & "P1_事業主氏名", objXMLNode)
		intSetCtrl = intSetCtrl + basSetXMLCom.SetXMLItemWrite(VB.Trim(strFileLineData.strFileCellData(10)), strSetXMLStr & "P1_電話番号/P1_市外局番", objXMLNode)
		intSetCtrl = intSetCtrl + basSetXMLCom.SetXMLItemWrite(VB.Trim(strFileLineData.strFileCellData(11)), strSetXMLStr & "P1_電話番号/P1_局番", objXMLNode)
		intSetCtrl = intSetCtrl + basSetXMLCom.SetXMLItemWrite(VB.Trim(strFileLineData.strFileCellData(12)), strSetXMLStr & "P1_電話番号/P1_番号", objXMLNode)
		intSetCtrl = intSetCtrl + basSetXMLCom.SetXMLItemWrite(VB.Trim(strFileLineData.strFileCellData(13)), strSetXMLStr & "P1_社会保険労務士の提出代行者名", objXMLNode)

		intSetCtrl = intSetCtrl + basSetXMLCom.SetXMLItemWrite(VB.Trim(strFileLineData.strFileCellData(20)), strSetXMLStr & "P1_氏名xカナ氏名", objXMLNode)
		intSetCtrl = intSetCtrl + basSetXMLCom.SetXMLItemWrite(VB.Trim(strFileLineData.strFileCellData(21)), strSetXMLStr & "P1_氏名x漢字氏名", objXMLNode)

		' Cells 22–25 supply the birth date as era, year, month and day.
		intSetCtrl = intSetCtrl + basSetXMLCom.SetXMLItemWrite(VB.Trim(strFileLineData.strFileCellData(22)), strSetXMLStr & "P1_生年月日/P1_元号", objXMLNode)
		intSetCtrl = intSetCtrl + basSetXMLCom.SetXMLItemWrite(VB.Trim(strFileLineData.strFileCellData(23)), strSetXMLStr & "P1_生年月日/P1_年", objXMLNode)
		intSetCtrl = intSetCtrl + basSetXMLCom.SetXMLItemWrite(VB.Trim(strFileLineData.strFileCellData(24)), strSetXMLStr & "P1_生年月日/P1_月", objXMLNode)
		intSetCtrl = intSetCtrl + basSetXMLCom.SetXMLItemWrite(VB.Trim(strFileLineData.strFileCellData(25)), strSetXMLStr & "P1_生年月日/P1_日", objXMLNode)

		intSetCtrl = intSetCtrl + basSetXMLCom.SetXMLItemWrite(VB.Trim(strFileLineData.strFileCellData(26)), strSetXMLStr & "P1_種別", objXMLNode)
		intSetCtrl = intSetCtrl + basSetXMLCom.SetXMLItemWrite(VB.Trim(strFileLineData.strFileCellData(27)), strSetXMLStr & "P1_取得区分", objXMLNode)

		'---------------------------------------------------------------------------------------
		'個人番号及び基礎年金番号対応2015/09/30
		If VB.Trim(strFileLineData.strFileCellData(50)) <> "" Or VB.Trim(strFileLineData.strFileCellData(51)) <> "" Then
			' If either cell 50 or cell 51 has non-blank trimmed text, both raw cells go through
			' MyNoEnDec.MyNoDec and are concatenated. This happens even when only one of the two
			' is filled.
			strMyNo = MyNoEnDec.MyNoDec(strFileLineData.strFileCellData(50)) & MyNoEnDec.MyNoDec(strFileLineData.strFileCellData(51))
		Else
			' With cells 50 and 51 both blank, the untrimmed cells 28 and 29 are concatenated
			' instead.
			strMyNo = strFileLineData.strFileCellData(28) & strFileLineData.strFileCellData(29)
		End If
		' The combined value is written without Trim, unlike every other field here.
		intSetCtrl = intSetCtrl + basSetXMLCom.SetXMLItemWrite(strMyNo, strSetXMLStr & "P1_個人番号または基礎年金番号", objXMLNode)
		'---------------------------------------------------------------------------------------

		intSetCtrl = intSetCtrl + basSetXMLCom.SetXMLItemWrite(VB.Trim(strFileLineData.strFileCellData(52)), strSetXMLStr & "P1_取得x該当年月日/P1_元号", objXMLNode)
		' The acquisition date's era is read from cell 52, while its year, month and day are read
		' from cells 30 to 32.
		intSetCtrl = intSetCtrl + basSetXMLCom.SetXMLItemWrite(VB.Trim(strFileLineData.strFileCellData(30)), strSetXMLStr & "P1_取得x該当年月日/P1_年", objXMLNode)
		intSetCtrl = intSetCtrl + basSetXMLCom.SetXMLItemWrite(VB.Trim(strFileLineData.strFileCellData(31)), strSetXMLStr & "P1_取得x該当年月日/P1_月", objXMLNode)
		intSetCtrl = intSetCtrl + basSetXMLCom.SetXMLItemWrite(VB.Trim(strFileLineData.strFileCellData(32)), strSetXMLStr & "P1_取得x該当年月日/P1_日", objXMLNode)

		intSetCtrl = intSetCtrl + basSetXMLCom.SetXMLItemWrite(VB.Trim(strFileLineData.strFileCellData(36)), strSetXMLStr & "P1_被扶養者区分", objXMLNode)

		' Cells 33, 34 and 35 fill cash, in-kind and total remuneration. The total is not derived
		' from the first two.
		intSetCtrl = intSetCtrl + basSetXMLCom.SetXMLItemWrite(VB.Trim(strFileLineData.strFileCellData(33)), strSetXMLStr & "P1_報酬月額x通貨", objXMLNode)
		intSetCtrl = intSetCtrl + basSetXMLCom.SetXMLItemWrite(VB.Trim(strFileLineData.strFileCellData(34)), strSetXMLStr & "P1_報酬月額x現物", objXMLNode)
		intSetCtrl = intSetCtrl + basSetXMLCom.SetXMLItemWrite(VB.Trim(strFileLineData.strFileCellData(35)), strSetXMLStr & "P1_報酬月額x合計額", objXMLNode)

		' Cells 53–57 fill the remark flags, including the short-time worker flag from cell 55,
		' and cell 58 fills the free-text remark.
		intSetCtrl = intSetCtrl + basSetXMLCom.SetXMLItemWrite(VB.Trim(strFileLineData.strFileCellData(53)), strSetXMLStr & "P1_備考x該当x70歳以上被用者該当", objXMLNode)
		intSetCtrl = intSetCtrl + basSetXMLCom.SetXMLItemWrite(VB.Trim(strFileLineData.strFileCellData(54)), strSetXMLStr & "P1_備考x該当x二以上事業所勤務者の取得", objXMLNode)
		intSetCtrl = intSetCtrl + basSetXMLCom.SetXMLItemWrite(VB.Trim(strFileLineData.strFileCellData(55)), strSetXMLStr & "P1_備考x該当x短時間労働者の取得", objXMLNode)

		intSetCtrl = intSetCtrl + basSetXMLCom.SetXMLItemWrite(VB.Trim(strFileLineData.strFileCellData(56)), strSetXMLStr & "P1_備考x該当x退職後の継続再雇用者の取得", objXMLNode)
		intSetCtrl = intSetCtrl + basSetXMLCom.SetXMLItemWrite(VB.Trim(strFileLineData.strFileCellData(57)), strSetXMLStr & "P1_備考x該当xその他", objXMLNode)
		intSetCtrl = intSetCtrl + basSetXMLCom.SetXMLItemWrite(VB.Trim(strFileLineData.strFileCellData(58)), strSetXMLStr & "P1_備考xその他", objXMLNode)

		' The postal code parts come from cells 37 and 38, with the address from cell 40.
		intSetCtrl = intSetCtrl + basSetXMLCom.SetXMLItemWrite(VB.Trim(strFileLineData.strFileCellData(37)), strSetXMLStr & "P1_被保険者x被用者住所x郵便番号x親番号", objXMLNode)
		intSetCtrl = intSetCtrl + basSetXMLCom.SetXMLItemWrite(VB.Trim(strFileLineData.strFileCellData(38)), strSetXMLStr & "P1_被保険者x被用者住所x郵便番号x子番号", objXMLNode)

		intSetCtrl = intSetCtrl + basSetXMLCom.SetXMLItemWrite(VB.Trim(strFileLineData.strFileCellData(40)), strSetXMLStr & "P1_被保険者x被用者住所", objXMLNode)

		' Cells 59 and 60 hold the reason code and its "other" text.
		intSetCtrl = intSetCtrl + basSetXMLCom.SetXMLItemWrite(VB.Trim(strFileLineData.strFileCellData(59)), strSetXMLStr & "P1_理由", objXMLNode)
		intSetCtrl = intSetCtrl + basSetXMLCom.SetXMLItemWrite(VB.Trim(strFileLineData.strFileCellData(60)), strSetXMLStr & "P1_理由xその他", objXMLNode)

		'標題（2/2）
		strSetXMLStr = "P2_" & "G00005-A-330338-001_2/"

		' The second-section prefix is used with the unchanged objXMLNode, so its paths resolve
		' from the first section's node. Cells are read in the order 48, 47, 46.
		intSetCtrl = intSetCtrl + basSetXMLCom.SetXMLItemWrite(VB.Trim(strFileLineData.strFileCellData(48)), strSetXMLStr & "P2_通知書希望形式", objXMLNode)
		intSetCtrl = intSetCtrl + basSetXMLCom.SetXMLItemWrite(VB.Trim(strFileLineData.strFileCellData(47)), strSetXMLStr & "P2_添付書類/P2_区分", objXMLNode)
		intSetCtrl = intSetCtrl + basSetXMLCom.SetXMLItemWrite(VB.Trim(strFileLineData.strFileCellData(46)), strSetXMLStr & "P2_添付書類/P2_名称", objXMLNode)

		'XMLにデータセット失敗
		If intSetCtrl <> 0 Then
			' The error is logged with basIkkatuRun.intSinseiNum rather than intSinSetNum. No save
			' happens on this path, so the working copy on disk keeps the template content.
			Call 一括申請処理2.basErrLogMake.ErrLogMake(-40, 一括申請処理2.basIkkatuRun.intSinseiNum, "")

			objXMLNode = Nothing
			docXml = Nothing

			Return intOptSyoriKbn
		End If

		'XMLファイルの保存
		intRet = 一括申請処理2.basXMLAccess.XMLSave(strOutputXML, docXml)
		' XMLSave overwrites the loaded "_01" file, so only FileCopy reads the template, and
		' nothing writes to it.
		If intRet <> 0 Then
			'XMLファイル保存失敗
			Call 一括申請処理2.basErrLogMake.ErrLogMake(-46, 一括申請処理2.basIkkatuRun.intSinseiNum, "")

			objXMLNode = Nothing
			docXml = Nothing

			Return intOptSyoriKbn
		End If

		'ファイル名の取得
		strSinseiNameStr = 一括申請処理2.basIkkatuRun.GetFileName(strOutputXML)

		'セットフォルダの指定
		intRet = 一括申請処理2.basIkkatuRun.AppointSetFolder(strOutputXML, intSinSetNum + 1, strSinseiNameStr)
		' A nonzero AppointSetFolder result logs -41 and returns before strSinseiUnit is updated.
		If intRet <> 0 Then
			Call 一括申請処理2.basErrLogMake.ErrLogMake(-41, 一括申請処理2.basIkkatuRun.intSinseiNum, "")

			objXMLNode = Nothing
			docXml = Nothing

			Return intOptSyoriKbn
		End If

		'ファイル名の返値
		strSinseiUnit.strSinseiFileName = strSinseiNameStr

		'LOG出力
		strLog = CStr(intSinSetNum + 1) & " セット目 申請書ファイル作成 完了!"
		' The log counts sets from one, so intSinSetNum = 2 produces "3 セット目".
		basIkkatu.GSLogOut(strLog)

		objXMLNode = Nothing
		docXml = Nothing

		'XMLファイル作成成功
		Return 0
	End Function
End Module
