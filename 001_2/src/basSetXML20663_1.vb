' Fills one application-form XML file from a single parsed input record and registers it as the
' numbered set's output file. A bundled template is copied to a "_01" working file, which XMLLoad
' opens and resolves to a node. Roughly seventy trimmed cells are then written into element paths
' under one fixed parent node. Each write's return value is added to a running total, and a
' nonzero total discards the form before anything is saved. Otherwise the document is saved,
' passed to AppointSetFolder with a 1-based set number, and its bare file name is returned through
' strSinseiUnit. Each failing stage logs its own negative code and the function returns -1; full
' success returns 0.
Option Strict Off
Option Explicit On

Imports VB = Microsoft.VisualBasic
Imports MSXML2
Module basSetXML20663_1
    
    '------------------------------------------------------------------------------------------
    '   機能：　申請書(20663)変換 XMLセット
    '
    '   機能：　SetXML20663_1
    '       入力：  T_FileData          ファイルデータ
    '               intSinSetNum        申請書セット数
    '       出力：  ikkatuSinFileUnit   申請書ファイル単位
    '       戻値：  0:ｾｯﾄOK  -1:ｾｯﾄNG
    '     備考：　XMLにデータセット
    '------------------------------------------------------------------------------------------
    
    Private Const FileID As String = "495000020663030315"
    
    ''' <summary>
    ''' Returns -1 until the last statement, so every early exit reports failure. The record arrives
    ''' ByRef but is only read, and only strSinseiFileName of strSinseiUnit is assigned.
    ''' intSinSetNum is treated as zero-based, since it is always passed on or logged as
    ''' intSinSetNum + 1.
    ''' </summary>
    Public Function SetXML20663_1(ByRef strFileLineData As basIkkatuRun.T_FileData, ByVal intSinSetNum As Short, ByRef strSinseiUnit As basIkkatuRun.ikkatuSinFileUnit) As Short
        
        ' In VB.NET both names are Short. previous_ret starts at 0 and is never reset, so it ends
        ' as the sum of every SetXMLItemWrite return. For example, writes returning 0, 0 and -1
        ' leave -1, and the form is abandoned at the check after the last item.
        Dim previous_ret, ret As Short
        Dim insertedNode As MSXML2.IXMLDOMNode
        ' The DOM document that XMLLoad fills and XMLSave writes back. insertedNode is handed to
        ' XMLLoad with it, and every item write targets insertedNode, so the writes depend on a
        ' successful load.
        Dim uid As MSXML2.DOMDocument60 = New MSXML2.DOMDocument60Class
        Dim strOrg, strOutFile As String
        Dim strFilename As String
        Dim strParent As String
        Dim strMynumber As String

        insertedNode = Nothing
        ' Failure is the default. The GoTo and Exit Function paths below never assign the return
        ' value, so they leave this -1 in place.
        SetXML20663_1 = -1

        strOrg = My.Application.Info.DirectoryPath & "\XML\495000020663030315.xml"
        ' The template is only read. Every record's values go into this copy, so the template
        ' stays unfilled for the next record. The copy always gets the same "_01" name. If
        ' FileCopy raises an exception, nothing here catches it, so it reaches the caller.
        FileCopy(strOrg, My.Application.Info.DirectoryPath & "\XML\495000020663030315_01.xml")
        '２次元目ではファイル名を連番にする。
        strOutFile = My.Application.Info.DirectoryPath & "\XML\495000020663030315_01.xml"

        '読込xmlファイルロード
        ret = basXMLAccess.XMLLoad(strOutFile, "DataRoot", uid, insertedNode)
        ' A load failure logs -42 and jumps to the exit label before any item is written. The
        ' copied file stays on disk unchanged.
        If ret <> 0 Then
            Call basErrLogMake.ErrLogMake(-42, basIkkatuRun.intSinseiNum)
            GoTo SetXML_Exit
        End If

        ' Every item path is this prefix followed by a child path relative to insertedNode. For
        ' example, cell 3 goes to "A-250240-001_1/被保険者番号/被保険者番号4桁".
        strParent = "A-250240-001_1" & "/"

        '------------------------------------------------------------------------------------------
        '   個人番号
        '------------------------------------------------------------------------------------------

        If Trim(strFileLineData.strFileCellData(73)) <> "" Or Trim(strFileLineData.strFileCellData(74)) <> "" Then
            ' The two cells are decoded one at a time and the results are joined in the order 73
            ' then 74. They are not trimmed here, unlike every other cell. When both cells are
            ' blank after Trim, the whole block is skipped, no 個人番号 write happens, and the node
            ' keeps whatever the template holds.
            strMynumber = MyNoEnDec.MyNoDec(strFileLineData.strFileCellData(73)) & MyNoEnDec.MyNoDec(strFileLineData.strFileCellData(74))
            previous_ret = previous_ret + basSetXMLCom.SetXMLItemWrite((strMynumber), strParent & "個人番号", insertedNode)
        End If

        '------------------------------------------------------------------------------------------
        '   被保険者番号
        '------------------------------------------------------------------------------------------

        previous_ret = previous_ret + basSetXMLCom.SetXMLItemWrite(Trim(strFileLineData.strFileCellData(3)), strParent & "被保険者番号/被保険者番号4桁", insertedNode)
        ' Every other item follows one pattern: trim a cell, write it to a path, and add the
        ' helper's return to previous_ret. The cells run in ascending order from 3, except for the
        ' out-of-order ones noted below.
        previous_ret = previous_ret + basSetXMLCom.SetXMLItemWrite(Trim(strFileLineData.strFileCellData(4)), strParent & "被保険者番号/被保険者番号6桁", insertedNode)
        previous_ret = previous_ret + basSetXMLCom.SetXMLItemWrite(Trim(strFileLineData.strFileCellData(5)), strParent & "被保険者番号/被保険者番号CD", insertedNode)

        '------------------------------------------------------------------------------------------
        '   資格取得年月日
        '------------------------------------------------------------------------------------------

        previous_ret = previous_ret + basSetXMLCom.SetXMLItemWrite(Trim(strFileLineData.strFileCellData(6)), strParent & "資格取得年月日/年号", insertedNode)
        ' Each date is spread over four consecutive cells (era, year, month, day) and written as
        ' four separate child elements. Here those are cells 6 to 9, and the same layout appears
        ' for 証明年月日 (32 to 35) and 申請年月日 (41 to 44).
        previous_ret = previous_ret + basSetXMLCom.SetXMLItemWrite(Trim(strFileLineData.strFileCellData(7)), strParent & "資格取得年月日/年", insertedNode)
        previous_ret = previous_ret + basSetXMLCom.SetXMLItemWrite(Trim(strFileLineData.strFileCellData(8)), strParent & "資格取得年月日/月", insertedNode)
        previous_ret = previous_ret + basSetXMLCom.SetXMLItemWrite(Trim(strFileLineData.strFileCellData(9)), strParent & "資格取得年月日/日", insertedNode)

        '------------------------------------------------------------------------------------------
        '   事業所番号
        '------------------------------------------------------------------------------------------

        previous_ret = previous_ret + basSetXMLCom.SetXMLItemWrite(Trim(strFileLineData.strFileCellData(10)), strParent & "事業所番号/事業所番号4桁", insertedNode)
        ' The office number mirrors the insured number: three cells (10 to 12) are written as
        ' three sibling elements under one parent.
        previous_ret = previous_ret + basSetXMLCom.SetXMLItemWrite(Trim(strFileLineData.strFileCellData(11)), strParent & "事業所番号/事業所番号6桁", insertedNode)
        previous_ret = previous_ret + basSetXMLCom.SetXMLItemWrite(Trim(strFileLineData.strFileCellData(12)), strParent & "事業所番号/事業所番号CD", insertedNode)

        '------------------------------------------------------------------------------------------
        '   種類
        '------------------------------------------------------------------------------------------

        previous_ret = previous_ret + basSetXMLCom.SetXMLItemWrite(Trim(strFileLineData.strFileCellData(13)), strParent & "給付金の種類", insertedNode)

        '------------------------------------------------------------------------------------------
        '   賃金支払状況  ※枠が１～３まである
        '------------------------------------------------------------------------------------------

        '支給対象年月(1)
        previous_ret = previous_ret + basSetXMLCom.SetXMLItemWrite(Trim(strFileLineData.strFileCellData(14)), strParent & "賃金支払状況/賃金支払状況_支給対象年月1/年号", insertedNode)
        ' The three wage-payment frames each take five consecutive cells: era, year, month, wage
        ' amount and reduced days. Frame n starts at cell 14 + 5 × (n − 1), so frame 2 uses 19 to
        ' 23 and frame 3 uses 24 to 28. The element names differ only by the trailing digit.
        previous_ret = previous_ret + basSetXMLCom.SetXMLItemWrite(Trim(strFileLineData.strFileCellData(15)), strParent & "賃金支払状況/賃金支払状況_支給対象年月1/年", insertedNode)
        previous_ret = previous_ret + basSetXMLCom.SetXMLItemWrite(Trim(strFileLineData.strFileCellData(16)), strParent & "賃金支払状況/賃金支払状況_支給対象年月1/月", insertedNode)

        '支給対象月に支払われた賃金額(1)
        previous_ret = previous_ret + basSetXMLCom.SetXMLItemWrite(Trim(strFileLineData.strFileCellData(17)), strParent & "賃金支払状況/支給対象月に支払われた賃金額1", insertedNode)

        '賃金の減額のあった日数(1)
        previous_ret = previous_ret + basSetXMLCom.SetXMLItemWrite(Trim(strFileLineData.strFileCellData(18)), strParent & "賃金支払状況/賃金の減額のあった日数1", insertedNode)


        '支給対象年月(2)
        previous_ret = previous_ret + basSetXMLCom.SetXMLItemWrite(Trim(strFileLineData.strFileCellData(19)), strParent & "賃金支払状況/賃金支払状況_支給対象年月2/年号", insertedNode)
        previous_ret = previous_ret + basSetXMLCom.SetXMLItemWrite(Trim(strFileLineData.strFileCellData(20)), strParent & "賃金支払状況/賃金支払状況_支給対象年月2/年", insertedNode)
        previous_ret = previous_ret + basSetXMLCom.SetXMLItemWrite(Trim(strFileLineData.strFileCellData(21)), strParent & "賃金支払状況/賃金支払状況_支給対象年月2/月", insertedNode)

        '支給対象月に支払われた賃金額(2)
        previous_ret = previous_ret + basSetXMLCom.SetXMLItemWrite(Trim(strFileLineData.strFileCellData(22)), strParent & "賃金支払状況/支給対象月に支払われた賃金額2", insertedNode)

        '賃金の減額のあった日数(2)
        previous_ret = previous_ret + basSetXMLCom.SetXMLItemWrite(Trim(strFileLineData.strFileCellData(23)), strParent & "賃金支払状況/賃金の減額のあった日数2", insertedNode)


        '支給対象年月(3)
        previous_ret = previous_ret + basSetXMLCom.SetXMLItemWrite(Trim(strFileLineData.strFileCellData(24)), strParent & "賃金支払状況/賃金支払状況_支給対象年月3/年号", insertedNode)
        ' The third frame is written unconditionally, like the first two. A record that uses fewer
        ' frames still sends its blank cells through SetXMLItemWrite.
        previous_ret = previous_ret + basSetXMLCom.SetXMLItemWrite(Trim(strFileLineData.strFileCellData(25)), strParent & "賃金支払状況/賃金支払状況_支給対象年月3/年", insertedNode)
        previous_ret = previous_ret + basSetXMLCom.SetXMLItemWrite(Trim(strFileLineData.strFileCellData(26)), strParent & "賃金支払状況/賃金支払状況_支給対象年月3/月", insertedNode)

        '支給対象月に支払われた賃金額(3)
        previous_ret = previous_ret + basSetXMLCom.SetXMLItemWrite(Trim(strFileLineData.strFileCellData(27)), strParent & "賃金支払状況/支給対象月に支払われた賃金額3", insertedNode)

        '賃金の減額のあった日数(3)
        previous_ret = previous_ret + basSetXMLCom.SetXMLItemWrite(Trim(strFileLineData.strFileCellData(28)), strParent & "賃金支払状況/賃金の減額のあった日数3", insertedNode)

        '------------------------------------------------------------------------------------------
        '   その他賃金に関する特記事項 ※１～３まである
        '------------------------------------------------------------------------------------------

        previous_ret = previous_ret + basSetXMLCom.SetXMLItemWrite(Trim(strFileLineData.strFileCellData(29)), strParent & "その他賃金に関する特記事項1", insertedNode)
        ' Three free-text note cells (29 to 31) go to three separately numbered elements, not to
        ' one repeated element.
        previous_ret = previous_ret + basSetXMLCom.SetXMLItemWrite(Trim(strFileLineData.strFileCellData(30)), strParent & "その他賃金に関する特記事項2", insertedNode)
        previous_ret = previous_ret + basSetXMLCom.SetXMLItemWrite(Trim(strFileLineData.strFileCellData(31)), strParent & "その他賃金に関する特記事項3", insertedNode)

        '------------------------------------------------------------------------------------------
        '   証明年月日
        '------------------------------------------------------------------------------------------

        previous_ret = previous_ret + basSetXMLCom.SetXMLItemWrite(Trim(strFileLineData.strFileCellData(32)), strParent & "証明年月日/年号", insertedNode)
        previous_ret = previous_ret + basSetXMLCom.SetXMLItemWrite(Trim(strFileLineData.strFileCellData(33)), strParent & "証明年月日/年", insertedNode)
        previous_ret = previous_ret + basSetXMLCom.SetXMLItemWrite(Trim(strFileLineData.strFileCellData(34)), strParent & "証明年月日/月", insertedNode)
        previous_ret = previous_ret + basSetXMLCom.SetXMLItemWrite(Trim(strFileLineData.strFileCellData(35)), strParent & "証明年月日/日", insertedNode)

        '------------------------------------------------------------------------------------------
        '   事業所名・所在地
        '------------------------------------------------------------------------------------------

        previous_ret = previous_ret + basSetXMLCom.SetXMLItemWrite(Trim(strFileLineData.strFileCellData(36)), strParent & "事業所名_所在地", insertedNode)
        ' The office telephone number comes as three cells (37 to 39), one per element: area code,
        ' local exchange and subscriber number.
        previous_ret = previous_ret + basSetXMLCom.SetXMLItemWrite(Trim(strFileLineData.strFileCellData(37)), strParent & "事業所名_電話番号/市外局番", insertedNode)
        previous_ret = previous_ret + basSetXMLCom.SetXMLItemWrite(Trim(strFileLineData.strFileCellData(38)), strParent & "事業所名_電話番号/市内局番", insertedNode)
        previous_ret = previous_ret + basSetXMLCom.SetXMLItemWrite(Trim(strFileLineData.strFileCellData(39)), strParent & "事業所名_電話番号/加入者番号", insertedNode)

        '------------------------------------------------------------------------------------------
        '   事業主氏名
        '------------------------------------------------------------------------------------------

        previous_ret = previous_ret + basSetXMLCom.SetXMLItemWrite(Trim(strFileLineData.strFileCellData(40)), strParent & "事業主氏名", insertedNode)

        '------------------------------------------------------------------------------------------
        '   申請年月日
        '------------------------------------------------------------------------------------------

        previous_ret = previous_ret + basSetXMLCom.SetXMLItemWrite(Trim(strFileLineData.strFileCellData(41)), strParent & "申請年月日/年号", insertedNode)
        previous_ret = previous_ret + basSetXMLCom.SetXMLItemWrite(Trim(strFileLineData.strFileCellData(42)), strParent & "申請年月日/年", insertedNode)
        previous_ret = previous_ret + basSetXMLCom.SetXMLItemWrite(Trim(strFileLineData.strFileCellData(43)), strParent & "申請年月日/月", insertedNode)
        previous_ret = previous_ret + basSetXMLCom.SetXMLItemWrite(Trim(strFileLineData.strFileCellData(44)), strParent & "申請年月日/日", insertedNode)

        '------------------------------------------------------------------------------------------
        '   あて先、申請者住所、申請者氏名（フリガナ）、申請者氏名
        '------------------------------------------------------------------------------------------


        previous_ret = previous_ret + basSetXMLCom.SetXMLItemWrite(Trim(strFileLineData.strFileCellData(45)), strParent & "あて先", insertedNode)
        ' The applicant address comes from cell 75, out of sequence, while the neighbouring items
        ' use 45, 46 and 47. The file's write order still follows the form, not the cell numbers.
        previous_ret = previous_ret + basSetXMLCom.SetXMLItemWrite(Trim(strFileLineData.strFileCellData(75)), strParent & "申請者住所", insertedNode)
        previous_ret = previous_ret + basSetXMLCom.SetXMLItemWrite(Trim(strFileLineData.strFileCellData(46)), strParent & "申請者氏名_フリガナ", insertedNode)
        previous_ret = previous_ret + basSetXMLCom.SetXMLItemWrite(Trim(strFileLineData.strFileCellData(47)), strParent & "申請者氏名", insertedNode)

        '------------------------------------------------------------------------------------------
        '   払渡希望金融機関・預金通帳の口座番号
        '------------------------------------------------------------------------------------------

        previous_ret = previous_ret + basSetXMLCom.SetXMLItemWrite(Trim(strFileLineData.strFileCellData(48)), strParent & "払渡希望金融機関/金融機関フリガナ", insertedNode)
        ' Bank details use cells 48 to 53 in order. All of them are written whether or not the
        ' Japan Post fields below are also filled.
        previous_ret = previous_ret + basSetXMLCom.SetXMLItemWrite(Trim(strFileLineData.strFileCellData(49)), strParent & "払渡希望金融機関/金融機関名", insertedNode)
        previous_ret = previous_ret + basSetXMLCom.SetXMLItemWrite(Trim(strFileLineData.strFileCellData(50)), strParent & "払渡希望金融機関/本店支店区分", insertedNode)
        previous_ret = previous_ret + basSetXMLCom.SetXMLItemWrite(Trim(strFileLineData.strFileCellData(51)), strParent & "払渡希望金融機関/金融機関コード", insertedNode)
        previous_ret = previous_ret + basSetXMLCom.SetXMLItemWrite(Trim(strFileLineData.strFileCellData(52)), strParent & "払渡希望金融機関/店舗コード", insertedNode)
        previous_ret = previous_ret + basSetXMLCom.SetXMLItemWrite(Trim(strFileLineData.strFileCellData(53)), strParent & "払渡希望金融機関/預金通帳の口座番号", insertedNode)
        '--ﾕｳﾁｮ銀行対応20090223
        previous_ret = previous_ret + basSetXMLCom.SetXMLItemWrite(Trim(strFileLineData.strFileCellData(71)), strParent & "払渡希望金融機関/ゆうちょ銀行/記号番号", insertedNode)
        ' The Japan Post symbol and account number come from cells 71 and 72, out of sequence,
        ' after the ordinary account number. Together with 73 to 75 above, the record must hold at
        ' least 76 cells (index 0 to 75).
        previous_ret = previous_ret + basSetXMLCom.SetXMLItemWrite(Trim(strFileLineData.strFileCellData(72)), strParent & "払渡希望金融機関/ゆうちょ銀行/口座番号", insertedNode)

        '------------------------------------------------------------------------------------------
        '   備考
        '------------------------------------------------------------------------------------------

        '賃金締切日
        previous_ret = previous_ret + basSetXMLCom.SetXMLItemWrite(Trim(strFileLineData.strFileCellData(54)), strParent & "備考/賃金締切日", insertedNode)

        '賃金支払日（当月、翌月）
        previous_ret = previous_ret + basSetXMLCom.SetXMLItemWrite(Trim(strFileLineData.strFileCellData(55)), strParent & "備考/賃金支払日_当翌月", insertedNode)

        '賃金支払日
        previous_ret = previous_ret + basSetXMLCom.SetXMLItemWrite(Trim(strFileLineData.strFileCellData(56)), strParent & "備考/賃金支払日", insertedNode)

        '賃金形態 月日時間給
        previous_ret = previous_ret + basSetXMLCom.SetXMLItemWrite(Trim(strFileLineData.strFileCellData(57)), strParent & "備考/賃金形態_月日時間給", insertedNode)

        '賃金形態 その他
        previous_ret = previous_ret + basSetXMLCom.SetXMLItemWrite(Trim(strFileLineData.strFileCellData(58)), strParent & "備考/賃金形態_その他", insertedNode)

        '所定労働日数(5)
        previous_ret = previous_ret + basSetXMLCom.SetXMLItemWrite(Trim(strFileLineData.strFileCellData(59)), strParent & "備考/所定労働日数_5欄", insertedNode)

        '所定労働日数(9)
        previous_ret = previous_ret + basSetXMLCom.SetXMLItemWrite(Trim(strFileLineData.strFileCellData(60)), strParent & "備考/所定労働日数_9欄", insertedNode)

        '所定労働日数(13)
        previous_ret = previous_ret + basSetXMLCom.SetXMLItemWrite(Trim(strFileLineData.strFileCellData(61)), strParent & "備考/所定労働日数_13欄", insertedNode)

        '通勤手当の有無
        previous_ret = previous_ret + basSetXMLCom.SetXMLItemWrite(Trim(strFileLineData.strFileCellData(62)), strParent & "備考/通勤手当の有無", insertedNode)

        '通勤手当の適用期間
        previous_ret = previous_ret + basSetXMLCom.SetXMLItemWrite(Trim(strFileLineData.strFileCellData(63)), strParent & "備考/通勤手当の期間", insertedNode)

        '通勤手当の適用期間 そのた
        previous_ret = previous_ret + basSetXMLCom.SetXMLItemWrite(Trim(strFileLineData.strFileCellData(64)), strParent & "備考/通勤手当の期間_その他", insertedNode)

        '備考(申請者)
        previous_ret = previous_ret + basSetXMLCom.SetXMLItemWrite(Trim(strFileLineData.strFileCellData(65)), strParent & "備考/備考_申請者", insertedNode)

        '------------------------------------------------------------------------------------------
        '　社会保険労務士記載欄
        '------------------------------------------------------------------------------------------

        '作成年月日_提出代行者記入欄
        previous_ret = previous_ret + basSetXMLCom.SetXMLItemWrite(Trim(strFileLineData.strFileCellData(66)), strParent & "社会保険労務士記載欄/作成年月日_提出代行者", insertedNode)

        '氏名(社会保険労務士)
        previous_ret = previous_ret + basSetXMLCom.SetXMLItemWrite(Trim(strFileLineData.strFileCellData(67)), strParent & "社会保険労務士記載欄/氏名", insertedNode)

        '電話番号(社会保険労務士)
        previous_ret = previous_ret + basSetXMLCom.SetXMLItemWrite(Trim(strFileLineData.strFileCellData(68)), strParent & "社会保険労務士記載欄/電話番号/市外局番", insertedNode)
        ' The labour and social security attorney's telephone number follows the same three-part
        ' split as the office number, using cells 68 to 70. This is the last item write, so the
        ' total below covers every item.
        previous_ret = previous_ret + basSetXMLCom.SetXMLItemWrite(Trim(strFileLineData.strFileCellData(69)), strParent & "社会保険労務士記載欄/電話番号/市内局番", insertedNode)
        previous_ret = previous_ret + basSetXMLCom.SetXMLItemWrite(Trim(strFileLineData.strFileCellData(70)), strParent & "社会保険労務士記載欄/電話番号/加入者番号", insertedNode)

        ' A single check after all writes: the form is saved only when the total is still 0. On
        ' failure the code logs -40, drops its references and jumps to the exit label. The _01
        ' copy on disk then still holds template content.
        If previous_ret <> 0 Then
            Call basErrLogMake.ErrLogMake(-40, basIkkatuRun.intSinseiNum)
            insertedNode = Nothing
            uid = Nothing
            GoTo SetXML_Exit
        End If

        ' Saves back to the same working path that was loaded, so the filled form replaces the
        ' copied template.
        ret = basXMLAccess.XMLSave(strOutFile, uid)
        ' A save failure logs -46 and leaves with Exit Function instead of the label. The return
        ' value is still -1, so the result is the same.
        If ret <> 0 Then
            Call basErrLogMake.ErrLogMake(-46, basIkkatuRun.intSinseiNum)
            insertedNode = Nothing
            uid = Nothing
            Exit Function
        End If

        strFilename = basIkkatuRun.GetFileName(strOutFile)
        ' The name is taken from the path before AppointSetFolder is called, so the unit below
        ' gets the bare name. The path, the 1-based set number and the name are passed separately.
        ' For example, intSinSetNum = 0 is passed as set 1.
        ret = basIkkatuRun.AppointSetFolder(strOutFile, intSinSetNum + 1, strFilename)

        ' A failure here logs -41 and returns -1. strSinseiUnit.strSinseiFileName is then left as
        ' the caller passed it in.
        If ret <> 0 Then
            Call basErrLogMake.ErrLogMake(-41, basIkkatuRun.intSinseiNum)
            insertedNode = Nothing
            uid = Nothing
            Exit Function
        End If

        ' Unitに設定
        strSinseiUnit.strSinseiFileName = strFilename

        ' The log uses the same 1-based number as the folder call. For example, intSinSetNum = 2
        ' logs "3 セット目 申請書ファイル作成 完了!".
        Call basIkkatu.GSLogOut(CStr(intSinSetNum + 1) & " セット目 申請書ファイル作成 完了!")
        insertedNode = Nothing
        uid = Nothing

        ' Reached only after the load, every item write, the save and the folder step have all
        ' succeeded, and after the file name has been stored in the unit.
        SetXML20663_1 = 0


' The jump target for the load failure and the write failure. Execution falls straight to End
' Function and returns the -1 set at the top.
SetXML_Exit:


    End Function

End Module
