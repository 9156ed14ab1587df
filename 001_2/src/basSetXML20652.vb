' Fills in one application XML file for one set from a single input line. The template named by
' FileID is copied to a working file with an "_01" suffix in the application's XML folder. The
' working file is loaded and trimmed cells of the line are written into fixed child paths below
' the node found for "DataRoot". The file is saved, then copied into the folder for set
' intSinSetNum + 1, and its name is recorded in strSinseiUnit. Each step runs only if the one
' before it succeeded. A failure logs its own negative code and returns -1; only a complete run
' returns 0.
Option Strict Off
Option Explicit On

Imports VB = Microsoft.VisualBasic
Module basSetXML20652
	
	'    Module Name     : 資格取得確認等通知書送付支部経由分（届書表題部）
	'    XML File Name   : 495000020652030300
	'-------------------------------------------------------------------------------
	'処理概要：引数の情報を申請XMLイメージに設定して戻る
	'-------------------------------------------------------------------------------
	'引数：strFileLineData  - T_FileData       ,I,O,申請情報１行データ
	'　　　intSinSetNum   - Integer          ,I,O,セット番号
	'　　　strSinseiUnit   - ikkatuSinFileUnit ,I,O,申請書ファイル１収録単位分データ
	'
	'戻り値：０   = 正常
	'　　　：上記以外 = 異常
	'-------------------------------------------------------------------------------
	Private Const FileID As String = "495000020652030300"
	
	''' <summary>
	''' strFileLineData supplies cells 3 to 38 of strFileCellData, but cell 13 is never read.
	''' strSinseiUnit is changed only on the success path. intSinSetNum counts from zero here and is
	''' shifted by one for the set folder and the log. For example, 0 becomes set 1.
	''' </summary>
	Public Function SetXML20652(ByRef strFileLineData As basIkkatuRun.T_FileData, ByVal intSinSetNum As Short, ByRef strSinseiUnit As basIkkatuRun.ikkatuSinFileUnit) As Short

        ' A new document is created on every call, so nothing loaded by an earlier call carries
        ' over. It is set to Nothing before each exit that follows a successful load.
        Dim Dom As MSXML2.DOMDocument60
		Dim intRtn As Short
		' This node is passed to XMLLoad and is then the base node for every field write below.
		' That is why each write path is relative, beginning with "A-330371-001_1/".
		Dim NextNode As MSXML2.IXMLDOMNode
		' A Short starts at 0 in VB, so this running sum of write results needs no explicit
		' initialisation before the first addition.
		Dim intResult As Short
		' This holds the name taken from the working file path. The same value is given to
		' AppointSetFolder and stored in strSinseiUnit, so the recorded name matches the name used
		' for the copy.
		Dim strFomeName As String
		Dim strTemFileName As String
		Dim strWorkingDir As String
        ' This is reused for two results, first the save and then the copy into the set folder.
        ' Each result is tested before SW is overwritten.
        Dim SW As Short

		'リターン値初期化
		SetXML20652 = -1
		'変数初期化
        Dom = New MSXML2.DOMDocument60Class
		NextNode = Nothing
		' This is the XML subfolder of the executable's directory. The template and its working
		' copy both live here, so the working file sits beside its template.
		strWorkingDir = My.Application.Info.DirectoryPath & "\" & "XML"
		
		'ユーザーフォルダにコピー
        VB.FileSystem.FileCopy(strWorkingDir & "\" & FileID & ".xml", My.Application.Info.DirectoryPath & "\" & "XML" & "\" & FileID & "_" & "01" & ".xml")
		
		' This is built with exactly the same expression as the FileCopy destination. If the two
		' expressions drift apart, XMLLoad would open a file other than the fresh copy. FileCopy
		' raises an exception rather than returning a code, so a missing template leaves the
		' function that way instead of through the logged -1 path.
		strTemFileName = My.Application.Info.DirectoryPath & "\" & "XML" & "\" & FileID & "_" & "01" & ".xml"

		' A non-zero result means the working file could not be loaded or the "DataRoot" node
		' could not be obtained. In either case nothing is written.
		intRtn = basXMLAccess.XMLLoad(strTemFileName, "DataRoot", Dom, NextNode)
		If intRtn <> 0 Then
			' -42 marks a load failure. Every error path in this function passes
			' basIkkatuRun.intSinseiNum unchanged, and only the code differs: -42 for load, -40
			' for writes, -46 for save and -41 for the set-folder copy.
			Call basErrLogMake.ErrLogMake(- 42, basIkkatuRun.intSinseiNum, "")
			Exit Function
		End If
		' A-330371-001_1/識別情報x提出元ID
		intResult = intResult + basSetXMLCom.SetXMLItemWrite(Trim(strFileLineData.strFileCellData(3)), "A-330371-001_1/" & "識別情報x提出元ID", NextNode)
		' A-330371-001_1/識別情報x通番
		intResult = intResult + basSetXMLCom.SetXMLItemWrite(Trim(strFileLineData.strFileCellData(4)), "A-330371-001_1/" & "識別情報x通番", NextNode)
		' A-330371-001_1/作成年月日/年
		intResult = intResult + basSetXMLCom.SetXMLItemWrite(Trim(strFileLineData.strFileCellData(5)), "A-330371-001_1/" & "作成年月日/年", NextNode)
		' A-330371-001_1/作成年月日/月
		intResult = intResult + basSetXMLCom.SetXMLItemWrite(Trim(strFileLineData.strFileCellData(6)), "A-330371-001_1/" & "作成年月日/月", NextNode)
		' A-330371-001_1/作成年月日/日
		intResult = intResult + basSetXMLCom.SetXMLItemWrite(Trim(strFileLineData.strFileCellData(7)), "A-330371-001_1/" & "作成年月日/日", NextNode)
		' A-330371-001_1/事業所整理記号x都道府県コード
		intResult = intResult + basSetXMLCom.SetXMLItemWrite(Trim(strFileLineData.strFileCellData(38)), "A-330371-001_1/" & "事業所整理記号x都道府県コード", NextNode)
		' A-330371-001_1/事業所整理記号x郡市区記号
		intResult = intResult + basSetXMLCom.SetXMLItemWrite(Trim(strFileLineData.strFileCellData(8)), "A-330371-001_1/" & "事業所整理記号x郡市区記号", NextNode)
		' A-330371-001_1/事業所整理記号x事業所記号
		intResult = intResult + basSetXMLCom.SetXMLItemWrite(Trim(strFileLineData.strFileCellData(9)), "A-330371-001_1/" & "事業所整理記号x事業所記号", NextNode)
		' A-330371-001_1/事業所番号
		intResult = intResult + basSetXMLCom.SetXMLItemWrite(Trim(strFileLineData.strFileCellData(10)), "A-330371-001_1/" & "事業所番号", NextNode)
		' A-330371-001_1/届書総件数x資格取得届70歳以上被用者該当届
		intResult = intResult + basSetXMLCom.SetXMLItemWrite(Trim(strFileLineData.strFileCellData(11)), "A-330371-001_1/" & "届書総件数x資格取得届70歳以上被用者該当届", NextNode)
		
		' 国年3号保険者関係届用レイアウトの項目の追加対応
		' A-330371-001_1/届書数x被扶養者異動国年3号被保険者関係届
		intResult = intResult + basSetXMLCom.SetXMLItemWrite(Trim(strFileLineData.strFileCellData(35)), "A-330371-001_1/" & "届書数x被扶養者異動国年3号被保険者関係届", NextNode)
		
		' A-330371-001_1/届書数x資格喪失届70歳以上被用者不該当届
		intResult = intResult + basSetXMLCom.SetXMLItemWrite(Trim(strFileLineData.strFileCellData(12)), "A-330371-001_1/" & "届書数x資格喪失届70歳以上被用者不該当届", NextNode)
		
		' A-330371-001_1/届書数x月額変更届70歳以上被用者月額変更届
		intResult = intResult + basSetXMLCom.SetXMLItemWrite(Trim(strFileLineData.strFileCellData(14)), "A-330371-001_1/" & "届書数x月額変更届70歳以上被用者月額変更届", NextNode)
		' A-330371-001_1/届書数x算定基礎届70歳以上被用者算定基礎届
		intResult = intResult + basSetXMLCom.SetXMLItemWrite(Trim(strFileLineData.strFileCellData(15)), "A-330371-001_1/" & "届書数x算定基礎届70歳以上被用者算定基礎届", NextNode)
		' A-330371-001_1/届書数x賞与支払届70歳以上被用者賞与支払届
		intResult = intResult + basSetXMLCom.SetXMLItemWrite(Trim(strFileLineData.strFileCellData(16)), "A-330371-001_1/" & "届書数x賞与支払届70歳以上被用者賞与支払届", NextNode)

		'【修正】2007/07/30 COBOL変換時ソース変更漏れ
		' A-330371-001_1/届書総件数x届書合計
		intResult = intResult + basSetXMLCom.SetXMLItemWrite(Trim(strFileLineData.strFileCellData(17)), "A-330371-001_1/" & "届書総件数x届書合計", NextNode)
		
		' 国年3号保険者関係届用レイアウトの項目の追加対応
		' A-330371-001_1/届書総件数x国年x国民年金第3号被保険者関係届
		intResult = intResult + basSetXMLCom.SetXMLItemWrite(Trim(strFileLineData.strFileCellData(36)), "A-330371-001_1/" & "届書総件数x国年x国民年金第3号被保険者関係届", NextNode)

		'【修正】2007/07/30 COBOL変換時ソース変更漏れ
		' A-330371-001_1/届書総件数x国年x届書合計
		intResult = intResult + basSetXMLCom.SetXMLItemWrite(Trim(strFileLineData.strFileCellData(37)), "A-330371-001_1/" & "届書総件数x国年x届書合計", NextNode)

		' A-330371-001_1/備考
		intResult = intResult + basSetXMLCom.SetXMLItemWrite(Trim(strFileLineData.strFileCellData(18)), "A-330371-001_1/" & "備考", NextNode)

		' A-330371-001_1/事業所所在地x郵便番号x親番号
		intResult = intResult + basSetXMLCom.SetXMLItemWrite(Trim(strFileLineData.strFileCellData(19)), "A-330371-001_1/" & "事業所所在地x郵便番号x親番号", NextNode)
		' A-330371-001_1/事業所所在地x郵便番号x子番号
		intResult = intResult + basSetXMLCom.SetXMLItemWrite(Trim(strFileLineData.strFileCellData(20)), "A-330371-001_1/" & "事業所所在地x郵便番号x子番号", NextNode)
		' A-330371-001_1/事業所所在地
		intResult = intResult + basSetXMLCom.SetXMLItemWrite(Trim(strFileLineData.strFileCellData(21)), "A-330371-001_1/" & "事業所所在地", NextNode)
		' A-330371-001_1/事業所名称
		intResult = intResult + basSetXMLCom.SetXMLItemWrite(Trim(strFileLineData.strFileCellData(22)), "A-330371-001_1/" & "事業所名称", NextNode)
		' A-330371-001_1/事業主氏名
		intResult = intResult + basSetXMLCom.SetXMLItemWrite(Trim(strFileLineData.strFileCellData(23)), "A-330371-001_1/" & "事業主氏名", NextNode)
		' A-330371-001_1/電話番号/市外局番
		intResult = intResult + basSetXMLCom.SetXMLItemWrite(Trim(strFileLineData.strFileCellData(24)), "A-330371-001_1/" & "電話番号/市外局番", NextNode)
		' A-330371-001_1/電話番号/局番
		intResult = intResult + basSetXMLCom.SetXMLItemWrite(Trim(strFileLineData.strFileCellData(25)), "A-330371-001_1/" & "電話番号/局番", NextNode)
		' A-330371-001_1/電話番号/番号
		intResult = intResult + basSetXMLCom.SetXMLItemWrite(Trim(strFileLineData.strFileCellData(26)), "A-330371-001_1/" & "電話番号/番号", NextNode)
		' A-330371-001_1/提出年月日/年
		intResult = intResult + basSetXMLCom.SetXMLItemWrite(Trim(strFileLineData.strFileCellData(27)), "A-330371-001_1/" & "提出年月日/年", NextNode)
		' A-330371-001_1/提出年月日/月
		intResult = intResult + basSetXMLCom.SetXMLItemWrite(Trim(strFileLineData.strFileCellData(28)), "A-330371-001_1/" & "提出年月日/月", NextNode)
		' A-330371-001_1/提出年月日/日
		intResult = intResult + basSetXMLCom.SetXMLItemWrite(Trim(strFileLineData.strFileCellData(29)), "A-330371-001_1/" & "提出年月日/日", NextNode)
		' A-330371-001_1/社会保険労務士の提出代行者名
		intResult = intResult + basSetXMLCom.SetXMLItemWrite(Trim(strFileLineData.strFileCellData(30)), "A-330371-001_1/" & "社会保険労務士の提出代行者名", NextNode)

		'【修正】2007/07/11 COBOL変換時のソース変更漏れ
		' A-330371-001_1/通知書希望形式 
		intResult = intResult + basSetXMLCom.SetXMLItemWrite(Trim(strFileLineData.strFileCellData(31)), "A-330371-001_1/" & "通知書希望形式", NextNode)

        '【修正】2007/07/11 COBOL変換時のソース変更漏れ
        ' A-330371-001_1/添付書類/郵送
        intResult = intResult + basSetXMLCom.SetXMLItemWrite(Trim(strFileLineData.strFileCellData(32)), "A-330371-001_1/" & "添付書類/郵送", NextNode)
        ' A-330371-001_1/添付書類/電子
        intResult = intResult + basSetXMLCom.SetXMLItemWrite(Trim(strFileLineData.strFileCellData(33)), "A-330371-001_1/" & "添付書類/電子", NextNode)
        ' A-330371-001_1/添付書類/なし
        intResult = intResult + basSetXMLCom.SetXMLItemWrite(Trim(strFileLineData.strFileCellData(34)), "A-330371-001_1/" & "添付書類/なし", NextNode)

		' The writes above take cells by fixed index, not in index order. Cell 38 follows cell 7,
		' cell 35 sits between 11 and 12, and cells 36 and 37 come after 17. If a column in the
		' input layout moves, the matching index must change here. The sum is tested only once, so
		' every field is attempted before a failure is reported.
		If intResult <> 0 Then
            Call basErrLogMake.ErrLogMake(-40, basIkkatuRun.intSinseiNum, "")
            ' The node and the document are released before leaving, as they are on the later
            ' failure exits.
            NextNode = Nothing
            Dom = Nothing
            Exit Function
		End If

		' The save must come before AppointSetFolder. That call is given the working file path, so
		' the written values reach the set folder only once they are on disk.
		SW = basXMLAccess.XMLSave(strTemFileName, Dom)
		If SW <> 0 Then
			Call basErrLogMake.ErrLogMake(- 46, basIkkatuRun.intSinseiNum, "")
            NextNode = Nothing
            Dom = Nothing
			Exit Function
		End If
		' セットされた申請書側のファイル名は編集作業に使った一時作業用ファイル名を
		' 編集作業ファイルのパス中の申請書ファイル名の部分に上書きコピーして作成する
		'  編集終了後、編集作業ファイルは削除する
		'追加ここから 区分被保険者の制御 2007/06/07 申請書ファイル名に"_01"は不要
		' 申請書ファイル名の組立
		strFomeName = basIkkatuRun.GetFileName(strTemFileName)
		'追加ここまで
		'1セット単位のフォルダに申請書をコピーする
		SW = basIkkatuRun.AppointSetFolder(strTemFileName, intSinSetNum + 1, strFomeName)
		' The folder copy receives intSinSetNum + 1 and strFomeName. A non-zero result ends the
		' run before strSinseiUnit is touched.
		If SW <> 0 Then
			Call basErrLogMake.ErrLogMake(- 41, basIkkatuRun.intSinseiNum, "")
            NextNode = Nothing
            Dom = Nothing
			Exit Function
		End If

		' 申請書書式(様式)名
		strSinseiUnit.strSinseiFileName = strFomeName

		' The log counts sets from one. For example, intSinSetNum 2 produces "3 セット目 申請書ファイル作成
		' 完了!".
		Call basIkkatu.GSLogOut((intSinSetNum + 1) & " セット目 申請書ファイル作成 完了!")

        NextNode = Nothing
        Dom = Nothing

		' This is reached only after the load, all writes, the save and the folder copy have
		' succeeded. Every earlier exit keeps the preset -1.
		SetXML20652 = 0
	End Function
End Module
