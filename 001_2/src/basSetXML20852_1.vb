' Builds one XML application file from a single parsed input row and places it into a numbered
' application set. A template XML next to the executable is copied to a fixed working file and
' loaded. The working file is then filled item by item from the row's cells, with every item path
' under one message-name prefix. The write results are summed and checked once. Only when every
' write succeeds is the file saved, its name taken and the file handed to the set-folder placement
' step, after which the caller's unit record gets the file name. Each failure stage logs its own
' error code and returns -1, and success returns 0.
Option Strict Off
Option Explicit On

Module basSetXML20852_1
	'
	'   給付金支給申請書(XML申請用)の編集処理を行うモジュール
	'
	'   機能：入力されたファイル番号、行番号、セット番号の各情報をもとに
	'           XMLファイルの編集処理を行い、AppointSetFolder関数まで呼び出す処理
	'

	Private Const FileID As String = "495000020852030677"
	
	''' <summary>
	''' Returns 0 only when load, all item writes, save and placement succeed, and -1 otherwise.
	''' intSinSetNum is zero-based: it is passed on and logged as intSinSetNum + 1, so 0 becomes set
	''' 1. strSinseiUnit is ByRef and is changed only on the success path.
	''' </summary>
	Public Function SetXML20852_1(ByRef strFileLineData As basIkkatuRun.T_FileData, ByVal intSinSetNum As Short, ByRef strSinseiUnit As basIkkatuRun.ikkatuSinFileUnit) As Short
        '給付金支給申請書(XML)の編集処理を行う
        '
        '   機能：入力されたファイル番号、行番号、セット番号の各情報をもとに
        '           XMLファイルの編集処理を行い、AppointSetFolder関数まで呼び出す処理
        '
        Dim XMLDoc As MSXML2.DOMDocument60
		Dim objnode As MSXML2.IXMLDOMNode
		Dim intRtn As Short
		' Starts at 0 by language default and adds up every SetXMLItemWrite result. The code
		' treats any nonzero total after all the writes as a failure.
		Dim SetNodeCount As Short
		Dim strSinseiFile As String
		
		Dim strSinseiMsgName As String
		Dim strMyNo As String
		Dim FilePass As String
		
		Dim FileName As String
		
		XMLDoc = New MSXML2.DOMDocument60Class
		
		objnode = Nothing
		' Pessimistic default: every Exit Function below leaves -1, and only the last step of the
		' success path replaces it with 0.
		SetXML20852_1 = -1
		intRtn = 0
		
		'雛型XMLファイルのコピー
        FilePass = My.Application.Info.DirectoryPath & "\XML\495000020852030677.xml"
        ' The template itself is never edited, because all work happens on the _01 copy. That
        ' copy's path is fixed, so every call, whatever the set number, works on the same working
        ' file path.
        FileCopy(FilePass, My.Application.Info.DirectoryPath & "\XML\495000020852030677_01.xml")
        strSinseiFile = My.Application.Info.DirectoryPath & "\XML\495000020852030677_01.xml"
		
		'XMLファイルの読み込み
		intRtn = XMLLoad(strSinseiFile, "DataRoot", XMLDoc, objnode)
		' A nonzero result from XMLLoad logs -42 and stops before any item is written. After a
		' successful load, objnode is the base node passed to every item write below.
		If intRtn <> 0 Then
            Call ErrLogMake(-42, intSinseiNum, "")
            Exit Function
		End If
		
		' Prefix for every item path. For example, cell 3 is written to
		' "A-250073-101_1/被保険者番号/被保険者番号4桁".
		strSinseiMsgName = "A-250073-101_1/"
		
        '個人番号と被保険者番号は、どちらかがOKなら、申請書への出力対象とする
        If Trim(strFileLineData.strFileCellData(73)) <> "" Or Trim(strFileLineData.strFileCellData(74)) <> "" Then
            ' Both raw cells go through MyNoEnDec.MyNoDec and are joined into one value for the
            ' single 個人番号 item. Unlike the blank test, they are not trimmed first. When both cells
            ' are blank, the item is not written at all and adds nothing to SetNodeCount.
            strMyNo = MyNoEnDec.MyNoDec(strFileLineData.strFileCellData(73)) & MyNoEnDec.MyNoDec(strFileLineData.strFileCellData(74))
            SetNodeCount = SetNodeCount + SetXMLItemWrite(strMyNo, strSinseiMsgName & "個人番号", objnode)
        End If
		' Every item from here on is written unconditionally, even for blank cells, using the
		' trimmed cell text. How a blank value appears in the XML depends on SetXMLItemWrite.
		SetNodeCount = SetNodeCount + SetXMLItemWrite(Trim(strFileLineData.strFileCellData(  3)), strSinseiMsgName & "被保険者番号/被保険者番号4桁", objnode)
		SetNodeCount = SetNodeCount + SetXMLItemWrite(Trim((strFileLineData.strFileCellData(  4))), strSinseiMsgName & "被保険者番号/被保険者番号6桁", objnode)
        SetNodeCount = SetNodeCount + SetXMLItemWrite(Trim((strFileLineData.strFileCellData(5))), strSinseiMsgName & "被保険者番号/被保険者番号CD", objnode)
        SetNodeCount = SetNodeCount + SetXMLItemWrite(Trim(strFileLineData.strFileCellData(6)), strSinseiMsgName & "資格取得年月日/年号", objnode)
		SetNodeCount = SetNodeCount + SetXMLItemWrite(Trim(strFileLineData.strFileCellData(  7)), strSinseiMsgName & "資格取得年月日/年", objnode)
		SetNodeCount = SetNodeCount + SetXMLItemWrite(Trim(strFileLineData.strFileCellData(  8)), strSinseiMsgName & "資格取得年月日/月", objnode)
		SetNodeCount = SetNodeCount + SetXMLItemWrite(Trim(strFileLineData.strFileCellData(  9)), strSinseiMsgName & "資格取得年月日/日", objnode)
		' Cell indexes do not run in sequence: 76 and 77 follow 9 here, 75 follows 45, 71 and 72
		' follow 53, and 78 and 79 end the list. Adding or moving an item means matching the cell
		' index and the path by hand.
		SetNodeCount = SetNodeCount + SetXMLItemWrite(Trim(strFileLineData.strFileCellData( 76)), strSinseiMsgName & "被保険者氏名", objnode)
		SetNodeCount = SetNodeCount + SetXMLItemWrite(Trim(strFileLineData.strFileCellData( 77)), strSinseiMsgName & "被保険者氏名フリガナ", objnode)
		SetNodeCount = SetNodeCount + SetXMLItemWrite(Trim(strFileLineData.strFileCellData( 10)), strSinseiMsgName & "事業所番号/事業所番号4桁", objnode)
		SetNodeCount = SetNodeCount + SetXMLItemWrite(Trim(strFileLineData.strFileCellData( 11)), strSinseiMsgName & "事業所番号/事業所番号6桁", objnode)
		SetNodeCount = SetNodeCount + SetXMLItemWrite(Trim(strFileLineData.strFileCellData( 12)), strSinseiMsgName & "事業所番号/事業所番号CD", objnode)
		SetNodeCount = SetNodeCount + SetXMLItemWrite(Trim(strFileLineData.strFileCellData( 13)), strSinseiMsgName & "給付金の種類", objnode)
		SetNodeCount = SetNodeCount + SetXMLItemWrite(Trim(strFileLineData.strFileCellData( 14)), strSinseiMsgName & "賃金支払状況/賃金支払状況_支給対象年月1/年号", objnode)
		SetNodeCount = SetNodeCount + SetXMLItemWrite(Trim(strFileLineData.strFileCellData( 15)), strSinseiMsgName & "賃金支払状況/賃金支払状況_支給対象年月1/年", objnode)
		SetNodeCount = SetNodeCount + SetXMLItemWrite(Trim(strFileLineData.strFileCellData( 16)), strSinseiMsgName & "賃金支払状況/賃金支払状況_支給対象年月1/月", objnode)
		SetNodeCount = SetNodeCount + SetXMLItemWrite(Trim(strFileLineData.strFileCellData( 17)), strSinseiMsgName & "賃金支払状況/支給対象月に支払われた賃金額1", objnode)
		SetNodeCount = SetNodeCount + SetXMLItemWrite(Trim(strFileLineData.strFileCellData( 18)), strSinseiMsgName & "賃金支払状況/賃金の減額のあった日数1", objnode)
		SetNodeCount = SetNodeCount + SetXMLItemWrite(Trim(strFileLineData.strFileCellData( 19)), strSinseiMsgName & "賃金支払状況/賃金支払状況_支給対象年月2/年号", objnode)
		SetNodeCount = SetNodeCount + SetXMLItemWrite(Trim(strFileLineData.strFileCellData( 20)), strSinseiMsgName & "賃金支払状況/賃金支払状況_支給対象年月2/年", objnode)
		SetNodeCount = SetNodeCount + SetXMLItemWrite(Trim(strFileLineData.strFileCellData( 21)), strSinseiMsgName & "賃金支払状況/賃金支払状況_支給対象年月2/月", objnode)
		SetNodeCount = SetNodeCount + SetXMLItemWrite(Trim(strFileLineData.strFileCellData( 22)), strSinseiMsgName & "賃金支払状況/支給対象月に支払われた賃金額2", objnode)
		SetNodeCount = SetNodeCount + SetXMLItemWrite(Trim(strFileLineData.strFileCellData( 23)), strSinseiMsgName & "賃金支払状況/賃金の減額のあった日数2", objnode)
		SetNodeCount = SetNodeCount + SetXMLItemWrite(Trim(strFileLineData.strFileCellData( 24)), strSinseiMsgName & "賃金支払状況/賃金支払状況_支給対象年月3/年号", objnode)
		SetNodeCount = SetNodeCount + SetXMLItemWrite(Trim(strFileLineData.strFileCellData( 25)), strSinseiMsgName & "賃金支払状況/賃金支払状況_支給対象年月3/年", objnode)
		SetNodeCount = SetNodeCount + SetXMLItemWrite(Trim(strFileLineData.strFileCellData( 26)), strSinseiMsgName & "賃金支払状況/賃金支払状況_支給対象年月3/月", objnode)
		SetNodeCount = SetNodeCount + SetXMLItemWrite(Trim(strFileLineData.strFileCellData( 27)), strSinseiMsgName & "賃金支払状況/支給対象月に支払われた賃金額3", objnode)
		SetNodeCount = SetNodeCount + SetXMLItemWrite(Trim(strFileLineData.strFileCellData( 28)), strSinseiMsgName & "賃金支払状況/賃金の減額のあった日数3", objnode)
		SetNodeCount = SetNodeCount + SetXMLItemWrite(Trim(strFileLineData.strFileCellData( 29)), strSinseiMsgName & "その他賃金に関する特記事項1", objnode)
		SetNodeCount = SetNodeCount + SetXMLItemWrite(Trim(strFileLineData.strFileCellData( 30)), strSinseiMsgName & "その他賃金に関する特記事項2", objnode)
		SetNodeCount = SetNodeCount + SetXMLItemWrite(Trim(strFileLineData.strFileCellData( 31)), strSinseiMsgName & "その他賃金に関する特記事項3", objnode)
		SetNodeCount = SetNodeCount + SetXMLItemWrite(Trim(strFileLineData.strFileCellData( 32)), strSinseiMsgName & "証明年月日/年号", objnode)
		SetNodeCount = SetNodeCount + SetXMLItemWrite(Trim(strFileLineData.strFileCellData( 33)), strSinseiMsgName & "証明年月日/年", objnode)
		SetNodeCount = SetNodeCount + SetXMLItemWrite(Trim(strFileLineData.strFileCellData( 34)), strSinseiMsgName & "証明年月日/月", objnode)
		SetNodeCount = SetNodeCount + SetXMLItemWrite(Trim(strFileLineData.strFileCellData( 35)), strSinseiMsgName & "証明年月日/日", objnode)
		SetNodeCount = SetNodeCount + SetXMLItemWrite(Trim(strFileLineData.strFileCellData( 36)), strSinseiMsgName & "事業所名_所在地", objnode)
		SetNodeCount = SetNodeCount + SetXMLItemWrite(Trim(strFileLineData.strFileCellData( 37)), strSinseiMsgName & "事業所名_電話番号/市外局番", objnode)
		SetNodeCount = SetNodeCount + SetXMLItemWrite(Trim(strFileLineData.strFileCellData( 38)), strSinseiMsgName & "事業所名_電話番号/市内局番", objnode)
		SetNodeCount = SetNodeCount + SetXMLItemWrite(Trim(strFileLineData.strFileCellData( 39)), strSinseiMsgName & "事業所名_電話番号/加入者番号", objnode)
		SetNodeCount = SetNodeCount + SetXMLItemWrite(Trim(strFileLineData.strFileCellData( 40)), strSinseiMsgName & "事業主氏名", objnode)
		SetNodeCount = SetNodeCount + SetXMLItemWrite(Trim(strFileLineData.strFileCellData( 41)), strSinseiMsgName & "申請年月日/年号", objnode)
		SetNodeCount = SetNodeCount + SetXMLItemWrite(Trim(strFileLineData.strFileCellData( 42)), strSinseiMsgName & "申請年月日/年", objnode)
		SetNodeCount = SetNodeCount + SetXMLItemWrite(Trim(strFileLineData.strFileCellData( 43)), strSinseiMsgName & "申請年月日/月", objnode)
		SetNodeCount = SetNodeCount + SetXMLItemWrite(Trim(strFileLineData.strFileCellData( 44)), strSinseiMsgName & "申請年月日/日", objnode)
		SetNodeCount = SetNodeCount + SetXMLItemWrite(Trim(strFileLineData.strFileCellData( 45)), strSinseiMsgName & "あて先", objnode)
		' The applicant address comes from cell 75, out of sequence between cells 45 and 46.
		SetNodeCount = SetNodeCount + SetXMLItemWrite(Trim(strFileLineData.strFileCellData( 75)), strSinseiMsgName & "申請者住所", objnode)
		SetNodeCount = SetNodeCount + SetXMLItemWrite(Trim(strFileLineData.strFileCellData( 46)), strSinseiMsgName & "申請者氏名_フリガナ", objnode)
		SetNodeCount = SetNodeCount + SetXMLItemWrite(Trim(strFileLineData.strFileCellData( 47)), strSinseiMsgName & "申請者氏名", objnode)
		SetNodeCount = SetNodeCount + SetXMLItemWrite(Trim(strFileLineData.strFileCellData( 48)), strSinseiMsgName & "払渡希望金融機関/金融機関フリガナ", objnode)
		SetNodeCount = SetNodeCount + SetXMLItemWrite(Trim(strFileLineData.strFileCellData( 49)), strSinseiMsgName & "払渡希望金融機関/金融機関名", objnode)
		SetNodeCount = SetNodeCount + SetXMLItemWrite(Trim(strFileLineData.strFileCellData( 50)), strSinseiMsgName & "払渡希望金融機関/本店支店区分", objnode)
		SetNodeCount = SetNodeCount + SetXMLItemWrite(Trim(strFileLineData.strFileCellData( 51)), strSinseiMsgName & "払渡希望金融機関/金融機関コード", objnode)
		SetNodeCount = SetNodeCount + SetXMLItemWrite(Trim(strFileLineData.strFileCellData( 52)), strSinseiMsgName & "払渡希望金融機関/店舗コード", objnode)
		SetNodeCount = SetNodeCount + SetXMLItemWrite(Trim(strFileLineData.strFileCellData( 53)), strSinseiMsgName & "払渡希望金融機関/預金通帳の口座番号", objnode)
		' The two ゆうちょ銀行 items come from cells 71 and 72. They are written right after the regular
		' account fields from cells 48 to 53.
		SetNodeCount = SetNodeCount + SetXMLItemWrite(Trim(strFileLineData.strFileCellData( 71)), strSinseiMsgName & "払渡希望金融機関/ゆうちょ銀行/記号番号", objnode)
		SetNodeCount = SetNodeCount + SetXMLItemWrite(Trim(strFileLineData.strFileCellData( 72)), strSinseiMsgName & "払渡希望金融機関/ゆうちょ銀行/口座番号", objnode)
		SetNodeCount = SetNodeCount + SetXMLItemWrite(Trim(strFileLineData.strFileCellData( 54)), strSinseiMsgName & "備考/賃金締切日", objnode)
		SetNodeCount = SetNodeCount + SetXMLItemWrite(Trim(strFileLineData.strFileCellData( 55)), strSinseiMsgName & "備考/賃金支払日_当翌月", objnode)
		SetNodeCount = SetNodeCount + SetXMLItemWrite(Trim(strFileLineData.strFileCellData( 56)), strSinseiMsgName & "備考/賃金支払日", objnode)
		SetNodeCount = SetNodeCount + SetXMLItemWrite(Trim(strFileLineData.strFileCellData( 57)), strSinseiMsgName & "備考/賃金形態_月日時間給", objnode)
		SetNodeCount = SetNodeCount + SetXMLItemWrite(Trim(strFileLineData.strFileCellData( 58)), strSinseiMsgName & "備考/賃金形態_その他", objnode)
		SetNodeCount = SetNodeCount + SetXMLItemWrite(Trim(strFileLineData.strFileCellData( 59)), strSinseiMsgName & "備考/所定労働日数1", objnode)
		SetNodeCount = SetNodeCount + SetXMLItemWrite(Trim(strFileLineData.strFileCellData( 60)), strSinseiMsgName & "備考/所定労働日数2", objnode)
		SetNodeCount = SetNodeCount + SetXMLItemWrite(Trim(strFileLineData.strFileCellData( 61)), strSinseiMsgName & "備考/所定労働日数3", objnode)
		SetNodeCount = SetNodeCount + SetXMLItemWrite(Trim(strFileLineData.strFileCellData( 62)), strSinseiMsgName & "備考/通勤手当の有無", objnode)
		SetNodeCount = SetNodeCount + SetXMLItemWrite(Trim(strFileLineData.strFileCellData( 63)), strSinseiMsgName & "備考/通勤手当の期間", objnode)
		SetNodeCount = SetNodeCount + SetXMLItemWrite(Trim(strFileLineData.strFileCellData( 64)), strSinseiMsgName & "備考/通勤手当の期間_その他", objnode)
		SetNodeCount = SetNodeCount + SetXMLItemWrite(Trim(strFileLineData.strFileCellData( 65)), strSinseiMsgName & "備考/備考_申請者", objnode)
		SetNodeCount = SetNodeCount + SetXMLItemWrite(Trim(strFileLineData.strFileCellData( 66)), strSinseiMsgName & "社会保険労務士記載欄/作成年月日_提出代行者", objnode)
		SetNodeCount = SetNodeCount + SetXMLItemWrite(Trim(strFileLineData.strFileCellData( 67)), strSinseiMsgName & "社会保険労務士記載欄/氏名", objnode)
		SetNodeCount = SetNodeCount + SetXMLItemWrite(Trim(strFileLineData.strFileCellData( 68)), strSinseiMsgName & "社会保険労務士記載欄/電話番号/市外局番", objnode)
		SetNodeCount = SetNodeCount + SetXMLItemWrite(Trim(strFileLineData.strFileCellData( 69)), strSinseiMsgName & "社会保険労務士記載欄/電話番号/市内局番", objnode)
		SetNodeCount = SetNodeCount + SetXMLItemWrite(Trim(strFileLineData.strFileCellData( 70)), strSinseiMsgName & "社会保険労務士記載欄/電話番号/加入者番号", objnode)
		' Cells 78 and 79 finish the write list. A new item must be added before the check below,
		' or its result is not counted.
		SetNodeCount = SetNodeCount + SetXMLItemWrite(Trim(strFileLineData.strFileCellData( 78)), strSinseiMsgName & "公文書XML返戻希望の有無", objnode)
		SetNodeCount = SetNodeCount + SetXMLItemWrite(Trim(strFileLineData.strFileCellData( 79)), strSinseiMsgName & "申請者用自由入力欄", objnode)
		
		'一項目でも失敗した場合は処理終了
		If SetNodeCount <> 0 Then
            ' One combined check follows all the writes. A failed item does not stop the later
            ' writes, but then nothing is saved. Error -40 is logged and both COM references are
            ' released before returning -1.
            Call ErrLogMake(-40, intSinseiNum, "")
            objnode = Nothing
            XMLDoc = Nothing
            Exit Function
		End If
		
		'出来上がったXMLファイルの保存
        intRtn = XMLSave(strSinseiFile, XMLDoc)
		' XMLSave writes the edited document back to the working path it was loaded from. A
		' nonzero result logs -46, and the file is then neither named nor placed.
		If intRtn <> 0 Then
            Call ErrLogMake(-46, intSinseiNum, "")
            objnode = Nothing
            XMLDoc = Nothing
            Exit Function
		End If
		
		'XMLファイル名称の取得
		FileName = GetFileName(strSinseiFile)
		
		'申請書セットフォルダへの配置
		intRtn = AppointSetFolder(strSinseiFile, intSinSetNum + 1, FileName)
        ' The working file's name from GetFileName is passed along with the one-based set number.
        ' A placement failure logs -41 and leaves strSinseiUnit unchanged.
        If intRtn <> 0 Then
            Call ErrLogMake(-41, intSinseiNum, "")
            objnode = Nothing
            XMLDoc = Nothing
            Exit Function
        End If

		' Set only on the success path, after placement has returned 0.
		strSinseiUnit.strSinseiFileName = FileName
        ' Example: intSinSetNum 2 logs "3 セット目 申請書ファイル作成 完了!".
        Call GSLogOut(CStr(intSinSetNum + 1) & " セット目 申請書ファイル作成 完了!")

		' Releases the node and document references on the success path, just as each failure path
		' after loading does.
		objnode = Nothing
		XMLDoc = Nothing
		
		' The only point that reports success to the caller.
		SetXML20852_1 = 0
		
	End Function

End Module
