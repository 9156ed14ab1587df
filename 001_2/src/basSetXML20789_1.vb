' Turns one row of user-format cell data into one XML application file built from a fixed
' template. The single function copies the template to a working file in the application's XML
' folder and loads it. It then writes each trimmed cell into a node under the "A-250046-003_1/"
' branch and adds up the results of those writes. Only when that total is zero does it save the
' working file, copy it under a generated name into the folder for the current set, and hand that
' name back in the caller's unit record. Each failing step logs its own code and returns -1, while
' success returns 0.
Option Strict Off
Option Explicit On
Imports VB = Microsoft.VisualBasic

''' <summary>
''' Holds only the form ID constant and the function. No state is kept between calls, so each call
''' starts again from a fresh copy of the template.
''' </summary>
Module basSetXML20789_1
	
	''' <summary>
	''' Builds both the template name (ID.xml) and the working copy name (ID_01.xml) in the same XML
	''' folder, so the template must exist there under exactly this name.
	''' </summary>
	Private Const FileID As String = "495000020789030535" '雇用保険被保険者資格取得届の届書ID
	
	'********************************************************************************
	'*  処理概要
	'*
	'*  使用概要
	'*      Public Function SetXML20789_1(strFileLineData As T_FileData, _
	'*                                    intSinSetNum As Short, _
	'*                                    strSinseiUnit As ikkatuSinFileUnit) _
	'*                      As Short
	'*          strFileLineData     I   M   読み込んだ行のデータ(ユーザーフォーマットの配列)
	'*          intSinSetNum        I   M   申請数
	'*          strSinseiUnit       I/O M   XMLファイルに設定した情報
	'*          戻り値              I   M   関数が正常終了すれば0を返す。
	'*                                      エラーの場合は0以外を返す。
	'*      雇用保険被保険者資格取得届のＸＭＬファイル作成
	'*
	'*  備考
	'*
	'*********************************************************************************
	Public Function SetXML20789_1(ByRef strFileLineData As basIkkatuRun.T_FileData, _
	                             ByVal intSinSetNum As Short, _
	                             ByRef strSinseiUnit As basIkkatuRun.ikkatuSinFileUnit) _
	                    As Short
		
		'XMLファイル、XMLテンプレートファイルのルートノード用変数定義
		Dim XMLDoc As MSXML2.DOMDocument60 = New MSXML2.DOMDocument60Class
		' Every item path is resolved against this node. It is Nothing until the load step sets
		' it, so all writes below depend on that load having succeeded.
		Dim TempXMLRoot As MSXML2.IXMLDOMNode
		
		' Reused for the status of the load, save and folder-copy steps. Each status is tested for
		' nonzero right after its call, before it is overwritten.
		Dim shrResult As Short
		' This name is used twice: as the destination name of the folder copy and as the file name
		' returned through strSinseiUnit.
		Dim strNewFileName As String
		' Receives the two decoded values joined in cell order 72 then 78. It is assigned only
		' when at least one of those cells is non-blank.
		Dim strMynoWork As String
		' This prefix is prepended to every item path, for example "A-250046-003_1/" &
		' "被保険者番号/被保険者番号4桁".
		Dim strTree As String
		' Sum of all SetXMLItemWrite results. Any nonzero total is treated as a failed item check,
		' and the function stops before saving.
		Dim shrErrCount As Short '出力時のエラー個数
        ' Only read, as the source of the copy, and never written, so it stays unchanged across
        ' calls.
        Dim strTemplateXMLFilePath As String 'ＸＭＬテンプレートファイルパス
        ' The file that is loaded, edited and saved. Because its name is fixed, every call
        ' overwrites the working copy left by the previous call.
        Dim strOutputXMLFilePath As String '出力するＸＭＬファイルパス

		'変数初期化
		TempXMLRoot = Nothing
		' Default failure result. Every jump to the exit label leaves this -1 in place, and only
		' the final success path replaces it.
		SetXML20789_1 = -1
		' Starts at zero so that a row whose items all write with a zero result leaves the total
		' at zero.
		shrErrCount = 0
		
		'テンプレートXMLファイルパス設定
		strTemplateXMLFilePath = My.Application.Info.DirectoryPath & "\XML\" & FileID & ".xml"
		
		'テンプレートファイルコピー
		FileSystem.FileCopy(strTemplateXMLFilePath, My.Application.Info.DirectoryPath & "\XML\" & FileID & "_01.xml")
		
		'ＸＭＬファイルパス設定
		strOutputXMLFilePath = My.Application.Info.DirectoryPath & "\XML\" & FileID & "_01.xml"
		
		'ＸＭＬファイルの読み込み
        shrResult = basXMLAccess.XMLLoad(strOutputXMLFilePath, "DataRoot", XMLDoc, TempXMLRoot)
		' A load failure stops the function before any item is written. It logs code -42 with the
		' current application number.
		If shrResult <> 0 Then
			Call basErrLogMake.ErrLogMake(-42, basIkkatuRun.intSinseiNum)
			GoTo SetXML495000020789_1_Exit
		End If
		
		'ツリーポイントを設定
		strTree = "A-250046-003_1/"
		
		'被保険者番号4桁
		shrErrCount = shrErrCount + basSetXMLCom.SetXMLItemWrite(Trim(strFileLineData.strFileCellData(5)), strTree & "被保険者番号/被保険者番号4桁", TempXMLRoot)
		
		'被保険者番号6桁
		shrErrCount = shrErrCount + basSetXMLCom.SetXMLItemWrite(Trim(strFileLineData.strFileCellData(6)), strTree & "被保険者番号/被保険者番号6桁", TempXMLRoot)
		
		'被保険者番号CD
		shrErrCount = shrErrCount + basSetXMLCom.SetXMLItemWrite(Trim(strFileLineData.strFileCellData(7)), strTree & "被保険者番号/被保険者番号CD", TempXMLRoot)
		
		'事業所番号4桁
		shrErrCount = shrErrCount + basSetXMLCom.SetXMLItemWrite(Trim(strFileLineData.strFileCellData(8)), strTree & "事業所番号/事業所番号4桁", TempXMLRoot)
		
		'事業所番号6桁
		shrErrCount = shrErrCount + basSetXMLCom.SetXMLItemWrite(Trim(strFileLineData.strFileCellData(9)), strTree & "事業所番号/事業所番号6桁", TempXMLRoot)
		
		'事業所番号CD
		shrErrCount = shrErrCount + basSetXMLCom.SetXMLItemWrite(Trim(strFileLineData.strFileCellData(10)), strTree & "事業所番号/事業所番号CD", TempXMLRoot)
		
		'資格取得年月日 年号
		shrErrCount = shrErrCount + basSetXMLCom.SetXMLItemWrite(Trim(strFileLineData.strFileCellData(11)), strTree & "資格取得年月日/年号", TempXMLRoot)
		
		'資格取得年月日 年
		shrErrCount = shrErrCount + basSetXMLCom.SetXMLItemWrite(Trim(strFileLineData.strFileCellData(12)), strTree & "資格取得年月日/年", TempXMLRoot)
		
		'資格取得年月日 月
		shrErrCount = shrErrCount + basSetXMLCom.SetXMLItemWrite(Trim(strFileLineData.strFileCellData(13)), strTree & "資格取得年月日/月", TempXMLRoot)
		
		'資格取得年月日 日
		shrErrCount = shrErrCount + basSetXMLCom.SetXMLItemWrite(Trim(strFileLineData.strFileCellData(14)), strTree & "資格取得年月日/日", TempXMLRoot)
		
		'離職年月日 年号
		shrErrCount = shrErrCount + basSetXMLCom.SetXMLItemWrite(Trim(strFileLineData.strFileCellData(15)), strTree & "離職年月日/年号", TempXMLRoot)
		
		'離職年月日 年
		shrErrCount = shrErrCount + basSetXMLCom.SetXMLItemWrite(Trim(strFileLineData.strFileCellData(16)), strTree & "離職年月日/年", TempXMLRoot)
		
		'離職年月日 月
		shrErrCount = shrErrCount + basSetXMLCom.SetXMLItemWrite(Trim(strFileLineData.strFileCellData(17)), strTree & "離職年月日/月", TempXMLRoot)
		
		'離職年月日 日
		shrErrCount = shrErrCount + basSetXMLCom.SetXMLItemWrite(Trim(strFileLineData.strFileCellData(18)), strTree & "離職年月日/日", TempXMLRoot)
		
		'喪失原因
		shrErrCount = shrErrCount + basSetXMLCom.SetXMLItemWrite(Trim(strFileLineData.strFileCellData(19)), strTree & "喪失原因", TempXMLRoot)
		
		'離職票交付希望
		shrErrCount = shrErrCount + basSetXMLCom.SetXMLItemWrite(Trim(strFileLineData.strFileCellData(20)), strTree & "離職票交付希望", TempXMLRoot)
		
		'所定労働時間 時間
		shrErrCount = shrErrCount + basSetXMLCom.SetXMLItemWrite(Trim(strFileLineData.strFileCellData(32)), strTree & "所定労働時間/時間", TempXMLRoot)
		
		'所定労働時間 分
		shrErrCount = shrErrCount + basSetXMLCom.SetXMLItemWrite(Trim(strFileLineData.strFileCellData(33)), strTree & "所定労働時間/分", TempXMLRoot)
		
		'補充採用予定の有無
		shrErrCount = shrErrCount + basSetXMLCom.SetXMLItemWrite(Trim(strFileLineData.strFileCellData(23)), strTree & "補充採用予定の有無", TempXMLRoot)
		
		'変更後漢字氏名 変更後漢字氏名
		shrErrCount = shrErrCount + basSetXMLCom.SetXMLItemWrite(Trim(strFileLineData.strFileCellData(21)), strTree & "変更後漢字氏名", TempXMLRoot)
		
		'変更後カナ氏名 変更後カナ氏名
		shrErrCount = shrErrCount + basSetXMLCom.SetXMLItemWrite(Trim(strFileLineData.strFileCellData(22)), strTree & "変更後カナ氏名", TempXMLRoot)
		
		'個人番号
        If (Trim(strFileLineData.strFileCellData(72)) <> "" Or Trim(strFileLineData.strFileCellData(78)) <> "") Then
			
			'復号
			strMynoWork = MyNoEnDec.MyNoDec(strFileLineData.strFileCellData(72)) & MyNoEnDec.MyNoDec(strFileLineData.strFileCellData(78))
			
			' The two cells are decoded separately and without trimming, then joined. When both
			' cells are blank after trimming, this node is not written at all and keeps whatever
			' the template holds.
			shrErrCount = shrErrCount + basSetXMLCom.SetXMLItemWrite(strMynoWork, strTree & "個人番号", TempXMLRoot)
		End If
		
		'被保険者氏名
		shrErrCount = shrErrCount + basSetXMLCom.SetXMLItemWrite(Trim(strFileLineData.strFileCellData(24)), strTree & "被保険者氏名", TempXMLRoot)
		'性別
		shrErrCount = shrErrCount + basSetXMLCom.SetXMLItemWrite(Trim(strFileLineData.strFileCellData(25)), strTree & "性別", TempXMLRoot)
		'生年月日 第一元号
		shrErrCount = shrErrCount + basSetXMLCom.SetXMLItemWrite(Trim(strFileLineData.strFileCellData(51)), strTree & "生年月日/年号", TempXMLRoot)
		'生年月日 第一年
		shrErrCount = shrErrCount + basSetXMLCom.SetXMLItemWrite(Trim(strFileLineData.strFileCellData(52)), strTree & "生年月日/年", TempXMLRoot)
		'生年月日 第一月
		shrErrCount = shrErrCount + basSetXMLCom.SetXMLItemWrite(Trim(strFileLineData.strFileCellData(53)), strTree & "生年月日/月", TempXMLRoot)
		'生年月日 第一日
		shrErrCount = shrErrCount + basSetXMLCom.SetXMLItemWrite(Trim(strFileLineData.strFileCellData(54)), strTree & "生年月日/日", TempXMLRoot)
		'資格取得時被保険者種類
		shrErrCount = shrErrCount + basSetXMLCom.SetXMLItemWrite(Trim(strFileLineData.strFileCellData(71)), strTree & "取得時被保険者種類", TempXMLRoot)
		'_管轄安定所番号
		shrErrCount = shrErrCount + basSetXMLCom.SetXMLItemWrite(Trim(strFileLineData.strFileCellData(73)), strTree & "管轄安定所番号", TempXMLRoot)
		'雇用形態
		shrErrCount = shrErrCount + basSetXMLCom.SetXMLItemWrite(Trim(strFileLineData.strFileCellData(74)), strTree & "雇用形態", TempXMLRoot)
		'事業所名略称
		shrErrCount = shrErrCount + basSetXMLCom.SetXMLItemWrite(Trim(strFileLineData.strFileCellData(55)), strTree & "事業所名略称", TempXMLRoot)
		
		'住所又は居所
		shrErrCount = shrErrCount + basSetXMLCom.SetXMLItemWrite(Trim(strFileLineData.strFileCellData(26)), strTree & "住所又は居所", TempXMLRoot)
		
		'被保険者でなくなったことの原因
		shrErrCount = shrErrCount + basSetXMLCom.SetXMLItemWrite(Trim(strFileLineData.strFileCellData(31)), strTree & "被保険者でなくなったことの原因", TempXMLRoot)
		'被保険者氏名ローマ字
		shrErrCount = shrErrCount + basSetXMLCom.SetXMLItemWrite(Trim(strFileLineData.strFileCellData(75)), strTree & "被保険者氏名ローマ字", TempXMLRoot)
		'在留期間_年
		shrErrCount = shrErrCount + basSetXMLCom.SetXMLItemWrite(Trim(strFileLineData.strFileCellData(66)), strTree & "在留期間/年", TempXMLRoot)
		'在留期間_月
		shrErrCount = shrErrCount + basSetXMLCom.SetXMLItemWrite(Trim(strFileLineData.strFileCellData(67)), strTree & "在留期間/月", TempXMLRoot)
		'在留期間_日
		shrErrCount = shrErrCount + basSetXMLCom.SetXMLItemWrite(Trim(strFileLineData.strFileCellData(68)), strTree & "在留期間/日", TempXMLRoot)
		'派遣_請負就労区分
		shrErrCount = shrErrCount + basSetXMLCom.SetXMLItemWrite(Trim(strFileLineData.strFileCellData(76)), strTree & "派遣_請負就労区分", TempXMLRoot)
		'国籍_地域
		shrErrCount = shrErrCount + basSetXMLCom.SetXMLItemWrite(Trim(strFileLineData.strFileCellData(64)), strTree & "国籍_地域", TempXMLRoot)
		'在留資格
		shrErrCount = shrErrCount + basSetXMLCom.SetXMLItemWrite(Trim(strFileLineData.strFileCellData(65)), strTree & "在留資格", TempXMLRoot)
		'在留資格_不明理由
		shrErrCount = shrErrCount + basSetXMLCom.SetXMLItemWrite(Trim(strFileLineData.strFileCellData(77)), strTree & "在留資格_不明理由", TempXMLRoot) '170425
		
		'届出年月日 年号
		shrErrCount = shrErrCount + basSetXMLCom.SetXMLItemWrite(Trim(strFileLineData.strFileCellData(60)), strTree & "届出年月日/年号", TempXMLRoot)
		
		'届出年月日 年
		shrErrCount = shrErrCount + basSetXMLCom.SetXMLItemWrite(Trim(strFileLineData.strFileCellData(61)), strTree & "届出年月日/年", TempXMLRoot)
		
		'届出年月日 月
		shrErrCount = shrErrCount + basSetXMLCom.SetXMLItemWrite(Trim(strFileLineData.strFileCellData(62)), strTree & "届出年月日/月", TempXMLRoot)
		
		'届出年月日 日
		shrErrCount = shrErrCount + basSetXMLCom.SetXMLItemWrite(Trim(strFileLineData.strFileCellData(63)), strTree & "届出年月日/日", TempXMLRoot)
		
		'住所 所在地
		shrErrCount = shrErrCount + basSetXMLCom.SetXMLItemWrite(Trim(strFileLineData.strFileCellData(36)), strTree & "事業主/住所", TempXMLRoot)
		
		'事業主名
		shrErrCount = shrErrCount + basSetXMLCom.SetXMLItemWrite(Trim(strFileLineData.strFileCellData(56)), strTree & "事業主/氏名", TempXMLRoot)
		
		'事業主 電話番号 市外局番
		shrErrCount = shrErrCount + basSetXMLCom.SetXMLItemWrite(Trim(strFileLineData.strFileCellData(57)), strTree & "事業主/電話番号/市外局番", TempXMLRoot)
		
		'事業主 電話番号 市内局番
		shrErrCount = shrErrCount + basSetXMLCom.SetXMLItemWrite(Trim(strFileLineData.strFileCellData(58)), strTree & "事業主/電話番号/市内局番", TempXMLRoot)
		
		'事業主 電話番号 加入者番号
		shrErrCount = shrErrCount + basSetXMLCom.SetXMLItemWrite(Trim(strFileLineData.strFileCellData(59)), strTree & "事業主/電話番号/加入者番号", TempXMLRoot)
		
		'所在地又はあて先
		shrErrCount = shrErrCount + basSetXMLCom.SetXMLItemWrite(Trim(strFileLineData.strFileCellData(38)), strTree & "事業主/あて先", TempXMLRoot)
		
		'作成年月日 年号
		shrErrCount = shrErrCount + basSetXMLCom.SetXMLItemWrite(Trim(strFileLineData.strFileCellData(39)), strTree & "社会保険労務士記載欄/作成年月日/年号", TempXMLRoot)
		
		'作成年月日 年
		shrErrCount = shrErrCount + basSetXMLCom.SetXMLItemWrite(Trim(strFileLineData.strFileCellData(40)), strTree & "社会保険労務士記載欄/作成年月日/年", TempXMLRoot)
		
		'作成年月日 月
		shrErrCount = shrErrCount + basSetXMLCom.SetXMLItemWrite(Trim(strFileLineData.strFileCellData(41)), strTree & "社会保険労務士記載欄/作成年月日/月", TempXMLRoot)
		
		'作成年月日 日
		shrErrCount = shrErrCount + basSetXMLCom.SetXMLItemWrite(Trim(strFileLineData.strFileCellData(42)), strTree & "社会保険労務士記載欄/作成年月日/日", TempXMLRoot)
		
		'提出代行者事務代理者の表示
		shrErrCount = shrErrCount + basSetXMLCom.SetXMLItemWrite(Trim(strFileLineData.strFileCellData(43)), strTree & "社会保険労務士記載欄/提出代行者事務代理者の表示", TempXMLRoot)
		
		'電子申請
		shrErrCount = shrErrCount + basSetXMLCom.SetXMLItemWrite(Trim(strFileLineData.strFileCellData(44)), strTree & "社会保険労務士記載欄/氏名", TempXMLRoot)
		
		'社会保険労務士 電話番号 市外局番
		shrErrCount = shrErrCount + basSetXMLCom.SetXMLItemWrite(Trim(strFileLineData.strFileCellData(45)), strTree & "社会保険労務士記載欄/電話番号/市外局番", TempXMLRoot)
		
		'社会保険労務士 電話番号 市内局番
		shrErrCount = shrErrCount + basSetXMLCom.SetXMLItemWrite(Trim(strFileLineData.strFileCellData(46)), strTree & "社会保険労務士記載欄/電話番号/市内局番", TempXMLRoot)
		
		'社会保険労務士 電話番号 加入者番号
		shrErrCount = shrErrCount + basSetXMLCom.SetXMLItemWrite(Trim(strFileLineData.strFileCellData(47)), strTree & "社会保険労務士記載欄/電話番号/加入者番号", TempXMLRoot)
		
		'摘要等
		shrErrCount = shrErrCount + basSetXMLCom.SetXMLItemWrite(Trim(strFileLineData.strFileCellData(48)), strTree & "社会保険労務士記載欄/付記欄", TempXMLRoot)
		
		'エラーカウントのチェック
		If shrErrCount <> 0 Then
			
			'XML出力項目チェックエラーログ出力
			Call basErrLogMake.ErrLogMake(-40, basIkkatuRun.intSinseiNum)
			
			'リリース
			TempXMLRoot = Nothing
			' Reached only after every item has been attempted, so one -40 log entry covers any
			' number of failed items. The working file is left unsaved and nothing is copied to
			' the set folder.
			XMLDoc = Nothing
			GoTo SetXML495000020789_1_Exit
		End If
		
		
		'エラーがない場合は上書き保存
		shrResult = basXMLAccess.XMLSave(strOutputXMLFilePath, XMLDoc)
		' Reached only with a zero error total. The save goes to the working copy path, never to
		' the template. A failure logs -46 and leaves strSinseiUnit untouched.
		If shrResult <> 0 Then
			
			'XMLファイル保存失敗エラーログ出力
			Call basErrLogMake.ErrLogMake(-46, basIkkatuRun.intSinseiNum)
			
			'リリース
			TempXMLRoot = Nothing
			XMLDoc = Nothing
			
			GoTo SetXML495000020789_1_Exit
		End If
		
		
		'ファイル名の命名規約に従ったファイル名取得
		strNewFileName = basIkkatuRun.GetFileName(strOutputXMLFilePath)
		
		'規定のフォルダにコピー
		shrResult = basIkkatuRun.AppointSetFolder(strOutputXMLFilePath, _
		                                              CShort(intSinSetNum + 1), _
		                                             strNewFileName)
		' The set number passed here is one-based: intSinSetNum 0 gives set 1, which matches the
		' "1 セット目" log line written later. CShort is needed because a Short plus the literal 1
		' yields an Integer. A copy failure logs -41 and skips storing the file name.
		If shrResult <> 0 Then
			
			'コピー失敗エラーログ出力
			Call basErrLogMake.ErrLogMake(-41, basIkkatuRun.intSinseiNum)
			
			'リリース
			TempXMLRoot = Nothing
			XMLDoc = Nothing
			
			GoTo SetXML495000020789_1_Exit
		End If
		
		'申請IDの作成に必要な「申請書ファイル名」の設定
		strSinseiUnit.strSinseiFileName = strNewFileName
		
		'共通ログにファイル作成をログ出力
		Call basIkkatu.GSLogOut(CStr(intSinSetNum + 1) & _
		                                    " セット目 申請書ファイル作成 完了!")
		
		'リリース
		TempXMLRoot = Nothing
		' Reached only after the file name has been stored in strSinseiUnit and the completion
		' line logged. The caller therefore sees a new name only when the save and the folder copy
		' both succeeded.
		XMLDoc = Nothing
		
		' The only place the result becomes 0.
		SetXML20789_1 = 0
		
		' Skips the error label. The label is followed by nothing, so reaching it simply ends the
		' function with the -1 set at the start.
		Exit Function
		
		'エラー時処理
SetXML495000020789_1_Exit: 
		
	End Function
End Module
