' Fills one copy of an XML application template from a single row of input cells and hands the
' finished file on as that set's application file. The template file named by FileID is copied to
' a working file with "_01" appended, and that copy is loaded with its DataRoot node. Each value
' is then written under a fixed prefix plus a slash-separated element path. The copy is then
' saved, and its name is taken from the saved path. Last, it is passed to AppointSetFolder for the
' set folder, and the name is returned through the caller's unit record. Any failed stage logs its
' own error code and returns -1; only the full run returns 0.
Option Strict Off
Option Explicit On

Imports Microsoft.VisualBasic
Module basSetXML80044_1
	'------------------------------------------------------------------------------------
	'   ＸＭＬ作成
	'   ※　一括クラスから呼ばれる
	'------------------------------------------------------------------------------------
	
	Private Const FileID As String = "495008680044800440"
	
	''' <summary>
	''' Reads cells from strFileLineData and writes the resulting file name into strSinseiUnit.
	''' intSinSetNum is the set index the caller passes, and the code uses it plus one for the
	''' folder and the log. Returns 0 on success and -1 on any early exit.
	''' </summary>
	Function SetXML80044_1(ByRef strFileLineData As basIkkatuRun.T_FileData, ByVal intSinSetNum As Short, ByRef strSinseiUnit As basIkkatuRun.ikkatuSinFileUnit) As Short
		
		' The document is loaded from the working copy, edited in memory, and only reaches disk
		' through XMLSave, so nothing done before the save changes the file.
		Dim XMLDoc As New MSXML2.DOMDocument60
		
		' Starts as Nothing and is passed to XMLLoad along with the name "DataRoot". Every
		' SetXMLItemWrite call after that uses it as the node its path starts from.
		Dim objRootNode As MSXML2.IXMLDOMNode
		Dim intRtn As Short
		Dim inti As Short
		
		Dim intReturn As Short '戻り値
		Dim intXMLRetCD As Short
		
		Dim strExpFileName As String '帳票エクスポート名称
		Dim strFilePathName1 As String 'ファイル名フルパス
		Dim strFilePathName2 As String 'ファイル名フルパス
		
		Dim strSinseiFileSet As String
		
		Dim strWork1 As String
		
		objRootNode = Nothing
		' Set to -1 first so that every Exit Function before the last assignment returns failure
		' without setting the value again.
		SetXML80044_1 = -1
		' Running total of the SetXMLItemWrite results. It is checked only once, after all fields
		' have been written.
		intRtn = 0
		
		'XMLファイルの設定
		strFilePathName1 = My.Application.Info.DirectoryPath & "\XML\" & FileID & ".xml"
		' The template is copied rather than edited, so it stays unchanged for the next call.
		' Every call uses the same "_01" file name, so two calls running at the same time would
		' share one working file.
		FileCopy(strFilePathName1, My.Application.Info.DirectoryPath & "\XML\" & FileID & "_01.xml")
		strFilePathName2 = My.Application.Info.DirectoryPath & "\XML\" & FileID & "_01.xml"
		
		'XMLファイル読込み（Load）
		intReturn = XMLLoad(strFilePathName2, "DataRoot", XMLDoc, objRootNode)
		
		' If the working copy cannot be loaded, no fields are written. Error code -42 is logged
		' and the function returns -1.
		If intReturn <> 0 Then
			Call ErrLogMake(-42, intSinseiNum, "")
			Exit Function
		End If
		
        '*** ここからXML要素の設定
        strSinseiFileSet = "A-250240-001_1/"

        ' Cells are mapped by index and not in order. For example, 76 and 77 follow 9, 75 comes
        ' between 45 and 46, and 71 and 72 follow 53. To move or add a field, find its index here
        ' rather than assume a sequence.
        With strFileLineData
            ' Cells 73 and 74 are written only when at least one of them is non-blank after
            ' trimming. When both are blank, that element gets no write at all.
            If Trim(.strFileCellData(73)) <> "" Or Trim(.strFileCellData(74)) <> "" Then
                ' Each cell is passed untrimmed to MyNoEnDec.MyNoDec, and the two results are
                ' joined in order, 73 then 74, into one value.
                strWork1 = MyNoEnDec.MyNoDec(.strFileCellData(73)) & MyNoEnDec.MyNoDec(.strFileCellData(74))
                intRtn = intRtn + SetXMLItemWrite(strWork1, strSinseiFileSet & "個人番号", objRootNode)
            End If
            ' Each path is the prefix strSinseiFileSet followed by the element path. For example,
            ' cell 3 goes to "A-250240-001_1/被保険者番号/被保険者番号4桁". Each value is trimmed before it is
            ' written.
            intRtn = intRtn + SetXMLItemWrite((Trim(.strFileCellData(3))), (strSinseiFileSet & "被保険者番号/被保険者番号4桁"), objRootNode) '被保険者番号
            intRtn = intRtn + SetXMLItemWrite((Trim(.strFileCellData(4))), (strSinseiFileSet & "被保険者番号/被保険者番号6桁"), objRootNode) '被保険者番号
            intRtn = intRtn + SetXMLItemWrite((Trim(.strFileCellData(5))), (strSinseiFileSet & "被保険者番号/被保険者番号CD"), objRootNode) '被保険者番号
            intRtn = intRtn + SetXMLItemWrite((Trim(.strFileCellData(6))), (strSinseiFileSet & "資格取得年月日/年号"), objRootNode) '資格取得日(年号)
            intRtn = intRtn + SetXMLItemWrite((Trim(.strFileCellData(7))), (strSinseiFileSet & "資格取得年月日/年"), objRootNode) '資格取得日(年)
            intRtn = intRtn + SetXMLItemWrite((Trim(.strFileCellData(8))), (strSinseiFileSet & "資格取得年月日/月"), objRootNode) '資格取得日(月)
            intRtn = intRtn + SetXMLItemWrite((Trim(.strFileCellData(9))), (strSinseiFileSet & "資格取得年月日/日"), objRootNode) '資格取得日(日)
            intRtn = intRtn + SetXMLItemWrite((Trim(.strFileCellData(76))), (strSinseiFileSet & "被保険者氏名"), objRootNode) '被保険者氏名 
            intRtn = intRtn + SetXMLItemWrite((Trim(.strFileCellData(77))), (strSinseiFileSet & "被保険者氏名フリガナ"), objRootNode) '被保険者氏名ふりがな
            intRtn = intRtn + SetXMLItemWrite((Trim(.strFileCellData(10))), (strSinseiFileSet & "事業所番号/事業所番号4桁"), objRootNode) '事業所番号
            intRtn = intRtn + SetXMLItemWrite((Trim(.strFileCellData(11))), (strSinseiFileSet & "事業所番号/事業所番号6桁"), objRootNode) '事業所番号
            intRtn = intRtn + SetXMLItemWrite((Trim(.strFileCellData(12))), (strSinseiFileSet & "事業所番号/事業所番号CD"), objRootNode) '事業所番号
            intRtn = intRtn + SetXMLItemWrite((Trim(.strFileCellData(13))), (strSinseiFileSet & "給付金の種類"), objRootNode) '給付金の種類	  
            ' The three payment rows use the same layout. Each takes five cells for era, year,
            ' month, amount and days, so row 1 uses cells 14–18, row 2 uses 19–23 and row 3 uses
            ' 24–28.
            intRtn = intRtn + SetXMLItemWrite((Trim(.strFileCellData(14))), (strSinseiFileSet & "賃金支払状況/賃金支払状況_支給対象年月1/年号"), objRootNode) '賃金支払状況(年号)
            intRtn = intRtn + SetXMLItemWrite((Trim(.strFileCellData(15))), (strSinseiFileSet & "賃金支払状況/賃金支払状況_支給対象年月1/年"), objRootNode) '賃金支払状況(年)
            intRtn = intRtn + SetXMLItemWrite((Trim(.strFileCellData(16))), (strSinseiFileSet & "賃金支払状況/賃金支払状況_支給対象年月1/月"), objRootNode) '賃金支払状況(月)
            intRtn = intRtn + SetXMLItemWrite((Trim(.strFileCellData(17))), (strSinseiFileSet & "賃金支払状況/支給対象月に支払われた賃金額1"), objRootNode) '支給対象月に支払われた賃金額１
            intRtn = intRtn + SetXMLItemWrite((Trim(.strFileCellData(18))), (strSinseiFileSet & "賃金支払状況/賃金の減額のあった日数1"), objRootNode) '賃金の減額のあった日数１
            intRtn = intRtn + SetXMLItemWrite((Trim(.strFileCellData(19))), (strSinseiFileSet & "賃金支払状況/賃金支払状況_支給対象年月2/年号"), objRootNode) '賃金支払状況(年号)
            intRtn = intRtn + SetXMLItemWrite((Trim(.strFileCellData(20))), (strSinseiFileSet & "賃金支払状況/賃金支払状況_支給対象年月2/年"), objRootNode) '賃金支払状況(年)
            intRtn = intRtn + SetXMLItemWrite((Trim(.strFileCellData(21))), (strSinseiFileSet & "賃金支払状況/賃金支払状況_支給対象年月2/月"), objRootNode) '賃金支払状況(月)
            intRtn = intRtn + SetXMLItemWrite((Trim(.strFileCellData(22))), (strSinseiFileSet & "賃金支払状況/支給対象月に支払われた賃金額2"), objRootNode) '支給対象月に支払われた賃金額２
            intRtn = intRtn + SetXMLItemWrite((Trim(.strFileCellData(23))), (strSinseiFileSet & "賃金支払状況/賃金の減額のあった日数2"), objRootNode) '賃金の減額のあった日数２
            intRtn = intRtn + SetXMLItemWrite((Trim(.strFileCellData(24))), (strSinseiFileSet & "賃金支払状況/賃金支払状況_支給対象年月3/年号"), objRootNode) '賃金支払状況(年号)
            intRtn = intRtn + SetXMLItemWrite((Trim(.strFileCellData(25))), (strSinseiFileSet & "賃金支払状況/賃金支払状況_支給対象年月3/年"), objRootNode) '賃金支払状況(年)
            intRtn = intRtn + SetXMLItemWrite((Trim(.strFileCellData(26))), (strSinseiFileSet & "賃金支払状況/賃金支払状況_支給対象年月3/月"), objRootNode) '賃金支払状況(月)
            intRtn = intRtn + SetXMLItemWrite((Trim(.strFileCellData(27))), (strSinseiFileSet & "賃金支払状況/支給対象月に支払われた賃金額3"), objRootNode) '支給対象月に支払われた賃金額３
            intRtn = intRtn + SetXMLItemWrite((Trim(.strFileCellData(28))), (strSinseiFileSet & "賃金支払状況/賃金の減額のあった日数3"), objRootNode) '賃金の減額のあった日数３
            ' Cells 29–31 fill the three numbered note elements in order.
            intRtn = intRtn + SetXMLItemWrite((Trim(.strFileCellData(29))), (strSinseiFileSet & "その他賃金に関する特記事項1"), objRootNode)
            intRtn = intRtn + SetXMLItemWrite((Trim(.strFileCellData(30))), (strSinseiFileSet & "その他賃金に関する特記事項2"), objRootNode)
            intRtn = intRtn + SetXMLItemWrite((Trim(.strFileCellData(31))), (strSinseiFileSet & "その他賃金に関する特記事項3"), objRootNode)
            intRtn = intRtn + SetXMLItemWrite((Trim(.strFileCellData(32))), (strSinseiFileSet & "証明年月日/年号"), objRootNode) '提出年月日(年号)
            intRtn = intRtn + SetXMLItemWrite((Trim(.strFileCellData(33))), (strSinseiFileSet & "証明年月日/年"), objRootNode) '提出年月日(年)
            intRtn = intRtn + SetXMLItemWrite((Trim(.strFileCellData(34))), (strSinseiFileSet & "証明年月日/月"), objRootNode) '提出年月日(月)
            intRtn = intRtn + SetXMLItemWrite((Trim(.strFileCellData(35))), (strSinseiFileSet & "証明年月日/日"), objRootNode) '提出年月日(日)
            intRtn = intRtn + SetXMLItemWrite((Trim(.strFileCellData(36))), (strSinseiFileSet & "事業所名_所在地"), objRootNode) '事業所所在地
            intRtn = intRtn + SetXMLItemWrite((Trim(.strFileCellData(37))), (strSinseiFileSet & "事業所名_電話番号/市外局番"), objRootNode) '事業所電話番号(市外局番)
            intRtn = intRtn + SetXMLItemWrite((Trim(.strFileCellData(38))), (strSinseiFileSet & "事業所名_電話番号/市内局番"), objRootNode) '事業所電話番号(市内局番)
            intRtn = intRtn + SetXMLItemWrite((Trim(.strFileCellData(39))), (strSinseiFileSet & "事業所名_電話番号/加入者番号"), objRootNode) '事業所電話番号(加入者番号)
            intRtn = intRtn + SetXMLItemWrite((Trim(.strFileCellData(40))), (strSinseiFileSet & "事業主氏名"), objRootNode) '事業主氏名
            intRtn = intRtn + SetXMLItemWrite((Trim(.strFileCellData(41))), (strSinseiFileSet & "申請年月日/年号"), objRootNode) '申請年月日
            intRtn = intRtn + SetXMLItemWrite((Trim(.strFileCellData(42))), (strSinseiFileSet & "申請年月日/年"), objRootNode) '申請年月日
            intRtn = intRtn + SetXMLItemWrite((Trim(.strFileCellData(43))), (strSinseiFileSet & "申請年月日/月"), objRootNode) '申請年月日
            intRtn = intRtn + SetXMLItemWrite((Trim(.strFileCellData(44))), (strSinseiFileSet & "申請年月日/日"), objRootNode) '申請年月日
            intRtn = intRtn + SetXMLItemWrite((Trim(.strFileCellData(45))), (strSinseiFileSet & "あて先"), objRootNode) 'あて先
            intRtn = intRtn + SetXMLItemWrite((Trim(.strFileCellData(75))), (strSinseiFileSet & "申請者住所"), objRootNode) '住所
            intRtn = intRtn + SetXMLItemWrite((Trim(.strFileCellData(46))), (strSinseiFileSet & "申請者氏名_フリガナ"), objRootNode) '申請者氏名フリガナ
            intRtn = intRtn + SetXMLItemWrite((Trim(.strFileCellData(47))), (strSinseiFileSet & "申請者氏名"), objRootNode) '申請者氏名
            intRtn = intRtn + SetXMLItemWrite((Trim(.strFileCellData(48))), (strSinseiFileSet & "払渡希望金融機関/金融機関フリガナ"), objRootNode) '払渡希望金融機関（フリガナ）
            intRtn = intRtn + SetXMLItemWrite((Trim(.strFileCellData(49))), (strSinseiFileSet & "払渡希望金融機関/金融機関名"), objRootNode) '払渡希望銀行（銀行名）
            intRtn = intRtn + SetXMLItemWrite((Trim(.strFileCellData(50))), (strSinseiFileSet & "払渡希望金融機関/本店支店区分"), objRootNode) '払渡希望金融機関（本店支店区分）
            intRtn = intRtn + SetXMLItemWrite((Trim(.strFileCellData(51))), (strSinseiFileSet & "払渡希望金融機関/金融機関コード"), objRootNode) '払渡希望銀行（銀行コード）
            intRtn = intRtn + SetXMLItemWrite((Trim(.strFileCellData(52))), (strSinseiFileSet & "払渡希望金融機関/店舗コード"), objRootNode) '払渡希望銀行（支店コード）
            intRtn = intRtn + SetXMLItemWrite((Trim(.strFileCellData(53))), (strSinseiFileSet & "払渡希望金融機関/預金通帳の口座番号"), objRootNode) '払渡希望銀行（口座番号）
            ' Cells 71 and 72 fill two deeper elements under the same bank group, and sit between
            ' cells 53 and 54 in the write order.
            intRtn = intRtn + SetXMLItemWrite((Trim(.strFileCellData(71))), (strSinseiFileSet & "払渡希望金融機関/ゆうちょ銀行/記号番号"), objRootNode) '払渡希望銀行（記号番号）
            intRtn = intRtn + SetXMLItemWrite((Trim(.strFileCellData(72))), (strSinseiFileSet & "払渡希望金融機関/ゆうちょ銀行/口座番号"), objRootNode) '払渡希望銀行（口座番号）
            intRtn = intRtn + SetXMLItemWrite((Trim(.strFileCellData(54))), (strSinseiFileSet & "備考/賃金締切日"), objRootNode) '＜賃金支払状況補足＞	105（Ｄ）	賃金締切日
            intRtn = intRtn + SetXMLItemWrite((Trim(.strFileCellData(55))), (strSinseiFileSet & "備考/賃金支払日_当翌月"), objRootNode) '＜賃金支払状況補足＞	104（Ｂ）	賃金支払日（当翌月）
            intRtn = intRtn + SetXMLItemWrite((Trim(.strFileCellData(56))), (strSinseiFileSet & "備考/賃金支払日"), objRootNode) '＜賃金支払状況補足＞	104（Ａ）	賃金支払日
            intRtn = intRtn + SetXMLItemWrite((Trim(.strFileCellData(57))), (strSinseiFileSet & "備考/賃金形態_月日時間給"), objRootNode) '＜賃金支払状況補足＞	107（Ａ）	月日時間給
            intRtn = intRtn + SetXMLItemWrite((Trim(.strFileCellData(58))), (strSinseiFileSet & "備考/賃金形態_その他"), objRootNode) '＜賃金支払状況補足＞	107（Ｂ）	その他
            intRtn = intRtn + SetXMLItemWrite((Trim(.strFileCellData(59))), (strSinseiFileSet & "備考/所定労働日数1"), objRootNode) '＜賃金支払状況補足＞	109（Ｂ）	所定労働日数１
            intRtn = intRtn + SetXMLItemWrite((Trim(.strFileCellData(60))), (strSinseiFileSet & "備考/所定労働日数2"), objRootNode) '＜賃金支払状況補足＞	109（Ｂ）	所定労働日数２
            intRtn = intRtn + SetXMLItemWrite((Trim(.strFileCellData(61))), (strSinseiFileSet & "備考/所定労働日数3"), objRootNode) '＜賃金支払状況補足＞	109（Ｂ）	所定労働日数３
            intRtn = intRtn + SetXMLItemWrite((Trim(.strFileCellData(62))), (strSinseiFileSet & "備考/通勤手当の有無"), objRootNode) '＜賃金支払状況補足＞	110（Ａ）	通勤手当の有無
            intRtn = intRtn + SetXMLItemWrite((Trim(.strFileCellData(63))), (strSinseiFileSet & "備考/通勤手当の期間"), objRootNode) '＜賃金支払状況補足＞	110（Ｂ）	通勤手当の期間
            intRtn = intRtn + SetXMLItemWrite((Trim(.strFileCellData(64))), (strSinseiFileSet & "備考/通勤手当の期間_その他"), objRootNode) '＜賃金支払状況補足＞	110（Ｂ）	その他
            intRtn = intRtn + SetXMLItemWrite((Trim(.strFileCellData(65))), (strSinseiFileSet & "備考/備考_申請者"), objRootNode) '＜賃金支払状況補足＞	111（Ｄ）	備考（被保険者）
            ' Cells 66–70 fill one group of elements, with the phone number split into three parts
            ' in the same way as cells 37–39.
            intRtn = intRtn + SetXMLItemWrite((Trim(.strFileCellData(66))), (strSinseiFileSet & "社会保険労務士記載欄/作成年月日_提出代行者"), objRootNode)
            intRtn = intRtn + SetXMLItemWrite((Trim(.strFileCellData(67))), (strSinseiFileSet & "社会保険労務士記載欄/氏名"), objRootNode)
            intRtn = intRtn + SetXMLItemWrite((Trim(.strFileCellData(68))), (strSinseiFileSet & "社会保険労務士記載欄/電話番号/市外局番"), objRootNode)
            intRtn = intRtn + SetXMLItemWrite((Trim(.strFileCellData(69))), (strSinseiFileSet & "社会保険労務士記載欄/電話番号/市内局番"), objRootNode)
            intRtn = intRtn + SetXMLItemWrite((Trim(.strFileCellData(70))), (strSinseiFileSet & "社会保険労務士記載欄/電話番号/加入者番号"), objRootNode)
            ' Cells 78 and 79 are the last two writes. They are checked together with all the
            ' others by the single total below.
            intRtn = intRtn + SetXMLItemWrite((Trim(.strFileCellData(78))), (strSinseiFileSet & "公文書XML返戻希望の有無"), objRootNode)
            intRtn = intRtn + SetXMLItemWrite((Trim(.strFileCellData(79))), (strSinseiFileSet & "申請者用自由入力欄"), objRootNode)
            ' Because only the total is tested, every field is attempted even after an earlier
            ' write fails. A non-zero total logs -40 and returns -1 before the save, so the
            ' working file on disk stays as it was when copied.
            If intRtn <> 0 Then
                Call ErrLogMake(-40, intSinseiNum, "")
                objRootNode = Nothing
                XMLDoc = Nothing
                Exit Function
            End If
        End With
        '*** XML要素の設定 ここまで

        'XMLファイルの保存（Save）
        intReturn = XMLSave(strFilePathName2, XMLDoc)
        ' A failed save logs -46 and returns -1. The file name is then never taken and the folder
        ' step is skipped.
        If intReturn <> 0 Then
            Call ErrLogMake(-46, intSinseiNum, "")
            objRootNode = Nothing
            XMLDoc = Nothing
            Exit Function
        End If

        '申請書ファイル名作成
        strExpFileName = GetFileName(strFilePathName2)

        '申請書用フォルダ作成と申請書ファイル移動
        intReturn = AppointSetFolder(strFilePathName2, intSinSetNum + 1, strExpFileName)
        ' The file name is taken from the working path only after the save. AppointSetFolder then
        ' gets that path, the one-based set number and the name. For a set index of 0, it receives
        ' 1. If this step fails, -41 is logged and the unit record is left unchanged.
        If intReturn <> 0 Then
            Call ErrLogMake(-41, intSinseiNum, "")
            objRootNode = Nothing
            XMLDoc = Nothing
            Exit Function
        End If

        ' The caller's unit record gets the file name only on this path, so a failed call leaves
        ' strSinseiFileName as it was.
        strSinseiUnit.strSinseiFileName = strExpFileName

        ' The progress log counts sets from one. For example, intSinSetNum = 2 writes "3 セット目
        ' 申請書ファイル作成 完了!".
        GSLogOut(CStr(intSinSetNum + 1) & " セット目 申請書ファイル作成 完了!")

        'オブジェクト開放
        objRootNode = Nothing
        ' The DOM objects are released on success just as on the failure exits that come after the
        ' load.
        XMLDoc = Nothing

        ' Zero is the only success value. Every path that exits earlier keeps the -1 set at the
        ' start.
        SetXML80044_1 = 0

        Exit Function

    End Function

End Module
