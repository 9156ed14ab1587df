' Builds one application form as XML from a single parsed input row, then saves it and hands it on
' for output. SetXML20630 copies a fixed template from the application's XML folder to a working
' file and loads it, which yields the form's root node. It then writes the trimmed cells 3 through
' 98 of the row into named fields under that node, saves the document and passes the file to
' AppointSetFolder. Each failing stage logs its own code through ErrLogMake and returns -1. On
' success the file name is stored in the caller's unit record, completion is logged and 0 is
' returned.
Option Strict Off
Option Explicit On

Imports MSXML2

''' <summary>
''' The template and working file names are fixed strings, so every call reads the same template and
''' writes the same working path, whatever an earlier call left there.
''' </summary>
Module basSetXML20630
	
	'UPGRADE_NOTE: DataRoot は更新されました。 をクリックしてください。
	'UPGRADE_NOTE: A-250075-008_1 は更新されました。 をクリックしてください。
	'-------------------------------------------------------------------------------
	' モジュール名 : basSetXML20630
	'
	' 処理概要     : XMLファイルクラス変数に値を設定するモジュール
	'
	' 备考         :
	'
	'-------------------------------------------------
	Const FileID As String = "495000020630030279" '帳票ID
	
	
	'-------------------------------------------------------------------------------
	' 関数名       : SetXML20630
	'
	' 処理概要     : XMLファイルクラス変数に値を設定する
	'
	' 返り値       : 0 ---> 正常
	'                0 < ---> エラー
	'
	' 备考         :
	'
	'-------------------------------------------------------------------------------
	Function SetXML20630(ByRef strFileLineData As basIkkatuRun.T_FileData, ByVal intSinSetNum As Short, ByRef strSinseiUnit As basIkkatuRun.ikkatuSinFileUnit) As Short
		'-------------------------------------------------
		' 変数定義
		'-------------------------------------------------
		Dim intInputErrNum As Short 'エラー数
		
		
		' Status of each helper call, where 0 means success. The same variable is reused for the
		' load, the save and the folder placement.
		Dim intRet As Short 'リターン値
		
		' Owns the loaded working document. Edits made through xmlNode live only in this object
		' until XMLSave writes it to disk.
		Dim xmlDoc As MSXML2.DOMDocument60 '読込ファイルのオブジェクト型参照
		' XMLLoad receives this and leaves it at the form element. Every field path written below
		' is resolved relative to it.
		Dim xmlNode As MSXML2.IXMLDOMNode 'IXMLDOMNode インターフェイスのオブジェクト型参照
		
		' Starts at -1 and becomes 0 only on the last success step, so every early Exit Function
		' returns -1.
		Dim intReturn As Short 'リターン値
		
		' Name taken from the working path. It is stored in strSinseiUnit only after placement
		' succeeds.
		Dim strName As String '読み込みもしくは作成したファイル名
		' Template path. It is only read by FileCopy, so the template itself is never edited.
		Dim xmlFullPath As String '作成したXMLファイルのパス
		' Working copy path. It is loaded, edited, saved and then handed to AppointSetFolder.
		Dim xmlNowPath As String '作成したXMLファイルのパス
		
		'-------------------------------------------------
		' 変数初期化
		'-------------------------------------------------
		intInputErrNum = 0
		intRet = 0
		' The document object must exist before XMLLoad fills it.
		xmlDoc = New MSXML2.DOMDocument60Class
		xmlNode = Nothing
		intReturn = -1
		
		' The template is copied to the "_01" working file so that all edits and the save land on
		' the copy and the template stays reusable for the next row.
		xmlFullPath = My.Application.Info.DirectoryPath & "\XML\495000020630030279.xml"
		FileCopy(xmlFullPath, My.Application.Info.DirectoryPath & "\XML\495000020630030279_01.xml")
		'-------------------------------------------------
		' XMLのロード
		'-------------------------------------------------
		xmlNowPath = My.Application.Info.DirectoryPath & "\XML\495000020630030279_01.xml"
		' The second argument names the element path inside the document that becomes xmlNode. A
		' nonzero result means either the file or that element could not be obtained.
		intRet = XMLLoad(xmlNowPath, "DataRoot/A-250075-008_1", xmlDoc, xmlNode)
		If intRet <> 0 Then
			' Code -42 identifies a load failure. Nothing has been written to the document yet.
			Call ErrLogMake(-42, intSinseiNum, "")
			
			' intReturn is still -1 at this point.
			SetXML20630 = intReturn
			Exit Function
		End If
		
		
		'-------------------------------------------------
		' XMLファイルクラス変数に値を設定する
		'-------------------------------------------------
		
		
		
		intInputErrNum = intInputErrNum + SetXMLItemWrite(Trim(strFileLineData.strFileCellData(3)), "氏名", xmlNode)
		' Each cell is trimmed of leading and trailing spaces and written to a path relative to
		' xmlNode, where slashes descend into nested elements; for example, cell 5 goes to the 6桁
		' child of 被保険者番号. Each return value is added to intInputErrNum and no call is skipped, so
		' all fields are still attempted after one fails. If two calls each return 1, the total is
		' 2, and the single check after the last write aborts with -1.
		intInputErrNum = intInputErrNum + SetXMLItemWrite(Trim(strFileLineData.strFileCellData(4)), "被保険者番号/被保険者番号4桁", xmlNode)
		intInputErrNum = intInputErrNum + SetXMLItemWrite(Trim(strFileLineData.strFileCellData(5)), "被保険者番号/被保険者番号6桁", xmlNode)
		intInputErrNum = intInputErrNum + SetXMLItemWrite(Trim(strFileLineData.strFileCellData(6)), "被保険者番号/被保険者番号CD", xmlNode)
		intInputErrNum = intInputErrNum + SetXMLItemWrite(Trim(strFileLineData.strFileCellData(7)), "資格取得年月日/年号", xmlNode)
		intInputErrNum = intInputErrNum + SetXMLItemWrite(Trim(strFileLineData.strFileCellData(8)), "資格取得年月日/年", xmlNode)
		intInputErrNum = intInputErrNum + SetXMLItemWrite(Trim(strFileLineData.strFileCellData(9)), "資格取得年月日/月", xmlNode)
		intInputErrNum = intInputErrNum + SetXMLItemWrite(Trim(strFileLineData.strFileCellData(10)), "資格取得年月日/日", xmlNode)
		intInputErrNum = intInputErrNum + SetXMLItemWrite(Trim(strFileLineData.strFileCellData(11)), "育児休業開始年月日/年号", xmlNode)
		intInputErrNum = intInputErrNum + SetXMLItemWrite(Trim(strFileLineData.strFileCellData(12)), "育児休業開始年月日/年", xmlNode)
		intInputErrNum = intInputErrNum + SetXMLItemWrite(Trim(strFileLineData.strFileCellData(13)), "育児休業開始年月日/月", xmlNode)
		intInputErrNum = intInputErrNum + SetXMLItemWrite(Trim(strFileLineData.strFileCellData(14)), "育児休業開始年月日/日", xmlNode)
		intInputErrNum = intInputErrNum + SetXMLItemWrite(Trim(strFileLineData.strFileCellData(15)), "事業所番号/事業所番号4桁", xmlNode)
		intInputErrNum = intInputErrNum + SetXMLItemWrite(Trim(strFileLineData.strFileCellData(16)), "事業所番号/事業所番号6桁", xmlNode)
		intInputErrNum = intInputErrNum + SetXMLItemWrite(Trim(strFileLineData.strFileCellData(17)), "事業所番号/事業所番号CD", xmlNode)
		intInputErrNum = intInputErrNum + SetXMLItemWrite(Trim(strFileLineData.strFileCellData(18)), "管轄区分", xmlNode)
		intInputErrNum = intInputErrNum + SetXMLItemWrite(Trim(strFileLineData.strFileCellData(19)), "出産年月日/年号", xmlNode)
		intInputErrNum = intInputErrNum + SetXMLItemWrite(Trim(strFileLineData.strFileCellData(20)), "出産年月日/年", xmlNode)
		intInputErrNum = intInputErrNum + SetXMLItemWrite(Trim(strFileLineData.strFileCellData(21)), "出産年月日/月", xmlNode)
		intInputErrNum = intInputErrNum + SetXMLItemWrite(Trim(strFileLineData.strFileCellData(22)), "出産年月日/日", xmlNode)
		' Dates are split into era, year, month and day elements. The end date (末日) of each
		' payment unit period gets only month and day cells.
		intInputErrNum = intInputErrNum + SetXMLItemWrite(Trim(strFileLineData.strFileCellData(23)), "支給単位期間1/支給単位期間1_初日/年号", xmlNode)
		intInputErrNum = intInputErrNum + SetXMLItemWrite(Trim(strFileLineData.strFileCellData(24)), "支給単位期間1/支給単位期間1_初日/年", xmlNode)
		intInputErrNum = intInputErrNum + SetXMLItemWrite(Trim(strFileLineData.strFileCellData(25)), "支給単位期間1/支給単位期間1_初日/月", xmlNode)
		intInputErrNum = intInputErrNum + SetXMLItemWrite(Trim(strFileLineData.strFileCellData(26)), "支給単位期間1/支給単位期間1_初日/日", xmlNode)
		intInputErrNum = intInputErrNum + SetXMLItemWrite(Trim(strFileLineData.strFileCellData(27)), "支給単位期間1/支給単位期間1_末日/月", xmlNode)
		intInputErrNum = intInputErrNum + SetXMLItemWrite(Trim(strFileLineData.strFileCellData(28)), "支給単位期間1/支給単位期間1_末日/日", xmlNode)
		intInputErrNum = intInputErrNum + SetXMLItemWrite(Trim(strFileLineData.strFileCellData(29)), "就業日数1", xmlNode)
		intInputErrNum = intInputErrNum + SetXMLItemWrite(Trim(strFileLineData.strFileCellData(30)), "支払われた賃金額1", xmlNode)
		intInputErrNum = intInputErrNum + SetXMLItemWrite(Trim(strFileLineData.strFileCellData(31)), "支給単位期間2/支給単位期間2_初日/年号", xmlNode)
		intInputErrNum = intInputErrNum + SetXMLItemWrite(Trim(strFileLineData.strFileCellData(32)), "支給単位期間2/支給単位期間2_初日/年", xmlNode)
		intInputErrNum = intInputErrNum + SetXMLItemWrite(Trim(strFileLineData.strFileCellData(33)), "支給単位期間2/支給単位期間2_初日/月", xmlNode)
		intInputErrNum = intInputErrNum + SetXMLItemWrite(Trim(strFileLineData.strFileCellData(34)), "支給単位期間2/支給単位期間2_初日/日", xmlNode)
		intInputErrNum = intInputErrNum + SetXMLItemWrite(Trim(strFileLineData.strFileCellData(35)), "支給単位期間2/支給単位期間2_末日/月", xmlNode)
		intInputErrNum = intInputErrNum + SetXMLItemWrite(Trim(strFileLineData.strFileCellData(36)), "支給単位期間2/支給単位期間2_末日/日", xmlNode)
		intInputErrNum = intInputErrNum + SetXMLItemWrite(Trim(strFileLineData.strFileCellData(37)), "就業日数2", xmlNode)
		intInputErrNum = intInputErrNum + SetXMLItemWrite(Trim(strFileLineData.strFileCellData(38)), "支払われた賃金額2", xmlNode)
		' The final period's fields sit under 最終支給単位期間, although their element names carry the
		' number 3.
		intInputErrNum = intInputErrNum + SetXMLItemWrite(Trim(strFileLineData.strFileCellData(39)), "最終支給単位期間/支給単位期間3_初日/年号", xmlNode)
		intInputErrNum = intInputErrNum + SetXMLItemWrite(Trim(strFileLineData.strFileCellData(40)), "最終支給単位期間/支給単位期間3_初日/年", xmlNode)
		intInputErrNum = intInputErrNum + SetXMLItemWrite(Trim(strFileLineData.strFileCellData(41)), "最終支給単位期間/支給単位期間3_初日/月", xmlNode)
		intInputErrNum = intInputErrNum + SetXMLItemWrite(Trim(strFileLineData.strFileCellData(42)), "最終支給単位期間/支給単位期間3_初日/日", xmlNode)
		intInputErrNum = intInputErrNum + SetXMLItemWrite(Trim(strFileLineData.strFileCellData(43)), "最終支給単位期間/支給単位期間3_末日/月", xmlNode)
		intInputErrNum = intInputErrNum + SetXMLItemWrite(Trim(strFileLineData.strFileCellData(44)), "最終支給単位期間/支給単位期間3_末日/日", xmlNode)
		intInputErrNum = intInputErrNum + SetXMLItemWrite(Trim(strFileLineData.strFileCellData(45)), "就業日数3", xmlNode)
		intInputErrNum = intInputErrNum + SetXMLItemWrite(Trim(strFileLineData.strFileCellData(46)), "支払われた賃金額3", xmlNode)
		intInputErrNum = intInputErrNum + SetXMLItemWrite(Trim(strFileLineData.strFileCellData(47)), "職場復帰年月日_申請/年号", xmlNode)
		intInputErrNum = intInputErrNum + SetXMLItemWrite(Trim(strFileLineData.strFileCellData(48)), "職場復帰年月日_申請/年", xmlNode)
		intInputErrNum = intInputErrNum + SetXMLItemWrite(Trim(strFileLineData.strFileCellData(49)), "職場復帰年月日_申請/月", xmlNode)
		intInputErrNum = intInputErrNum + SetXMLItemWrite(Trim(strFileLineData.strFileCellData(50)), "職場復帰年月日_申請/日", xmlNode)
		intInputErrNum = intInputErrNum + SetXMLItemWrite(Trim(strFileLineData.strFileCellData(51)), "支給対象期間延長事由_期間/事由", xmlNode)
		intInputErrNum = intInputErrNum + SetXMLItemWrite(Trim(strFileLineData.strFileCellData(53)), "支給対象期間延長事由_期間/延長期間_初日/年", xmlNode)
		intInputErrNum = intInputErrNum + SetXMLItemWrite(Trim(strFileLineData.strFileCellData(54)), "支給対象期間延長事由_期間/延長期間_初日/月", xmlNode)
		intInputErrNum = intInputErrNum + SetXMLItemWrite(Trim(strFileLineData.strFileCellData(55)), "支給対象期間延長事由_期間/延長期間_初日/日", xmlNode)
		intInputErrNum = intInputErrNum + SetXMLItemWrite(Trim(strFileLineData.strFileCellData(56)), "支給対象期間延長事由_期間/延長期間_末日/月", xmlNode)
		intInputErrNum = intInputErrNum + SetXMLItemWrite(Trim(strFileLineData.strFileCellData(57)), "支給対象期間延長事由_期間/延長期間_末日/日", xmlNode)
		'被保険者の配偶者が育休取得(有時追加)
		intInputErrNum = intInputErrNum + SetXMLItemWrite(Trim(strFileLineData.strFileCellData(58)), "配偶者育休取得", xmlNode)
		'被保険者の配偶者が育休取得(有時追加)
		intInputErrNum = intInputErrNum + SetXMLItemWrite(Trim(strFileLineData.strFileCellData(59)), "配偶者の被保険者番号/被保険者番号4桁", xmlNode)
		intInputErrNum = intInputErrNum + SetXMLItemWrite(Trim(strFileLineData.strFileCellData(60)), "配偶者の被保険者番号/被保険者番号6桁", xmlNode)
		intInputErrNum = intInputErrNum + SetXMLItemWrite(Trim(strFileLineData.strFileCellData(61)), "配偶者の被保険者番号/被保険者番号CD", xmlNode)
		intInputErrNum = intInputErrNum + SetXMLItemWrite(Trim(strFileLineData.strFileCellData(62)), "事業主証明欄/事業主証明年月日/年号", xmlNode)
		intInputErrNum = intInputErrNum + SetXMLItemWrite(Trim(strFileLineData.strFileCellData(63)), "事業主証明欄/事業主証明年月日/年", xmlNode)
		intInputErrNum = intInputErrNum + SetXMLItemWrite(Trim(strFileLineData.strFileCellData(64)), "事業主証明欄/事業主証明年月日/月", xmlNode)
		intInputErrNum = intInputErrNum + SetXMLItemWrite(Trim(strFileLineData.strFileCellData(65)), "事業主証明欄/事業主証明年月日/日", xmlNode)
		intInputErrNum = intInputErrNum + SetXMLItemWrite(Trim(strFileLineData.strFileCellData(66)), "事業主証明欄/事業所名_所在地", xmlNode)
		' The phone number is split into three elements, each filled from its own cell (67 to 69).
		intInputErrNum = intInputErrNum + SetXMLItemWrite(Trim(strFileLineData.strFileCellData(67)), "事業主証明欄/事業所_電話番号/市外局番", xmlNode)
		intInputErrNum = intInputErrNum + SetXMLItemWrite(Trim(strFileLineData.strFileCellData(68)), "事業主証明欄/事業所_電話番号/市内局番", xmlNode)
		intInputErrNum = intInputErrNum + SetXMLItemWrite(Trim(strFileLineData.strFileCellData(69)), "事業主証明欄/事業所_電話番号/加入者番号", xmlNode)
		intInputErrNum = intInputErrNum + SetXMLItemWrite(Trim(strFileLineData.strFileCellData(70)), "事業主証明欄/事業主氏名", xmlNode)
		intInputErrNum = intInputErrNum + SetXMLItemWrite(Trim(strFileLineData.strFileCellData(71)), "申請欄/申請年月日/年号", xmlNode)
		intInputErrNum = intInputErrNum + SetXMLItemWrite(Trim(strFileLineData.strFileCellData(72)), "申請欄/申請年月日/年", xmlNode)
		intInputErrNum = intInputErrNum + SetXMLItemWrite(Trim(strFileLineData.strFileCellData(73)), "申請欄/申請年月日/月", xmlNode)
		intInputErrNum = intInputErrNum + SetXMLItemWrite(Trim(strFileLineData.strFileCellData(74)), "申請欄/申請年月日/日", xmlNode)
		intInputErrNum = intInputErrNum + SetXMLItemWrite(Trim(strFileLineData.strFileCellData(75)), "申請欄/あて先", xmlNode)
		intInputErrNum = intInputErrNum + SetXMLItemWrite(Trim(strFileLineData.strFileCellData(76)), "申請欄/申請者氏名", xmlNode)
		intInputErrNum = intInputErrNum + SetXMLItemWrite(Trim(strFileLineData.strFileCellData(77)), "その他賃金に関する特記事項1", xmlNode)
		intInputErrNum = intInputErrNum + SetXMLItemWrite(Trim(strFileLineData.strFileCellData(78)), "その他賃金に関する特記事項2", xmlNode)
		intInputErrNum = intInputErrNum + SetXMLItemWrite(Trim(strFileLineData.strFileCellData(79)), "社会保険労務士記載欄/作成年月日_提出代行者_事務代理者", xmlNode)
		intInputErrNum = intInputErrNum + SetXMLItemWrite(Trim(strFileLineData.strFileCellData(80)), "社会保険労務士記載欄/社会保険労務士_氏名", xmlNode)
		
		intInputErrNum = intInputErrNum + SetXMLItemWrite(Trim(strFileLineData.strFileCellData(81)), "社会保険労務士記載欄/電話番号/市外局番", xmlNode)
		intInputErrNum = intInputErrNum + SetXMLItemWrite(Trim(strFileLineData.strFileCellData(82)), "社会保険労務士記載欄/電話番号/市内局番", xmlNode)
		intInputErrNum = intInputErrNum + SetXMLItemWrite(Trim(strFileLineData.strFileCellData(83)), "社会保険労務士記載欄/電話番号/加入者番号", xmlNode)
		intInputErrNum = intInputErrNum + SetXMLItemWrite(Trim(strFileLineData.strFileCellData(84)), "備考欄/賃金締切日", xmlNode)

        ' The remaining remark, working-hour and employment-period fields follow the same pattern.
        ' Cell 98 is the last cell read from the row.
        intInputErrNum = intInputErrNum + SetXMLItemWrite(Trim(strFileLineData.strFileCellData(85)), "備考欄/賃金支払日_当翌月", xmlNode)
        intInputErrNum = intInputErrNum + SetXMLItemWrite(Trim(strFileLineData.strFileCellData(86)), "備考欄/賃金支払日", xmlNode)
        intInputErrNum = intInputErrNum + SetXMLItemWrite(Trim(strFileLineData.strFileCellData(87)), "備考欄/通勤手当の有無", xmlNode)
        intInputErrNum = intInputErrNum + SetXMLItemWrite(Trim(strFileLineData.strFileCellData(88)), "備考欄/通勤手当の期間", xmlNode)
        intInputErrNum = intInputErrNum + SetXMLItemWrite(Trim(strFileLineData.strFileCellData(89)), "備考欄/通勤手当の期間_その他", xmlNode)
        intInputErrNum = intInputErrNum + SetXMLItemWrite(Trim(strFileLineData.strFileCellData(90)), "備考欄/備考", xmlNode)
        intInputErrNum = intInputErrNum + SetXMLItemWrite(Trim(strFileLineData.strFileCellData(91)), "就業時間1", xmlNode)
        intInputErrNum = intInputErrNum + SetXMLItemWrite(Trim(strFileLineData.strFileCellData(92)), "就業時間2", xmlNode)
        intInputErrNum = intInputErrNum + SetXMLItemWrite(Trim(strFileLineData.strFileCellData(93)), "就業時間3", xmlNode)
        intInputErrNum = intInputErrNum + SetXMLItemWrite(Trim(strFileLineData.strFileCellData(94)), "備考欄/雇用期間/雇用期間の定め", xmlNode)
        intInputErrNum = intInputErrNum + SetXMLItemWrite(Trim(strFileLineData.strFileCellData(95)), "備考欄/雇用期間/雇用期間_終了/年号", xmlNode)
        intInputErrNum = intInputErrNum + SetXMLItemWrite(Trim(strFileLineData.strFileCellData(96)), "備考欄/雇用期間/雇用期間_終了/年", xmlNode)
        intInputErrNum = intInputErrNum + SetXMLItemWrite(Trim(strFileLineData.strFileCellData(97)), "備考欄/雇用期間/雇用期間_終了/月", xmlNode)
        intInputErrNum = intInputErrNum + SetXMLItemWrite(Trim(strFileLineData.strFileCellData(98)), "備考欄/雇用期間/雇用期間_終了/日", xmlNode)


		
		
		
		'-------------------------------------------------
		' エラー時の処理
		'-------------------------------------------------
		If intInputErrNum <> 0 Then
			' Code -40 means at least one field write reported an error. No save happens, so the
			' working file on disk stays an untouched template copy.
			Call ErrLogMake(-40, intSinseiNum, "")
			
			' References are released before leaving. Each later failure exit repeats the same
			' release.
			xmlNode = Nothing
			xmlDoc = Nothing
			' Returns -1, because intReturn has not been changed.
			SetXML20630 = intReturn
			Exit Function
		End If


        ' Writes the in-memory document back over the working copy. Before this call none of the
        ' field values exist on disk.
        intRet = XMLSave(xmlNowPath, xmlDoc)
		If intRet <> 0 Then
			' Code -46 identifies a save failure. The working file then holds whatever the save
			' left.
			Call ErrLogMake(-46, intSinseiNum, "")
			
			xmlNode = Nothing
			xmlDoc = Nothing
			SetXML20630 = intReturn
			Exit Function
		End If
		
		'-------------------------------------------------
		' 出力ファイル名、パスの保存、設定
		'-------------------------------------------------
		strName = GetFileName(xmlNowPath)
        ' This must follow XMLSave so that the file handed on contains the written fields. The set
        ' number is passed 1-based: an intSinSetNum of 0 is passed as 1.
        intRet = AppointSetFolder(xmlNowPath, intSinSetNum + 1, strName)
		If intRet <> 0 Then
			' Code -41 identifies a placement failure. strSinseiUnit is left without a file name.
			Call ErrLogMake(-41, intSinseiNum, "")
			
			xmlNode = Nothing
			xmlDoc = Nothing
			SetXML20630 = intReturn
			Exit Function
		End If
		' Set only after save and placement have both succeeded, so the caller sees a name only
		' for a file that reached that point.
		strSinseiUnit.strSinseiFileName = strName
		
		' The log uses the same 1-based count: an intSinSetNum of 2 logs "3 セット目 申請書ファイル作成 完了!".
		Call GSLogOut(CStr(intSinSetNum + 1) & " セット目 申請書ファイル作成 完了!")
		
		'-------------------------------------------------
		' オブジェクト開放
		'-------------------------------------------------
		xmlNode = Nothing
		' Same release as on the failure paths, now done on success.
		xmlDoc = Nothing
		
		' Only the path that passed load, all field writes, save and placement reaches here.
		intReturn = 0 'リターン値
		
		' 0 tells the caller the form file was created and registered.
		SetXML20630 = intReturn
		
	End Function
	
End Module
