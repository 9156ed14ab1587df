' Fills in one application form as XML from a single input row and registers the resulting file
' for a numbered set. A fixed template is copied to a working file, which is loaded, filled item
' by item under one path prefix, saved, and then passed to the folder-placement routine. The steps
' must run in that order, because each one works on the file the previous step produced. Every
' failure path logs a distinct negative code against basIkkatuRun.intSinseiNum and leaves the
' result at -1; only a full pass returns 0 and writes the output file name.
Option Strict Off
Option Explicit On

Imports VB = Microsoft.VisualBasic
Module basSetXML20851_1
    '   機能　：　XML申請書データ設定
    '   引数　：　申請書データ（Input)
    '   　　　　：　申請書ファイルセット数（Input)
    '   　　　　：　申請書データ（Output)
    '   戻値　：　True   --> 設定成功
    '   　　　　：　False  --> 設定失敗
    '   備考　：　
    '   作成日：　06/4/26
    '   変更日：　08/3/4 20851の新様式のため全面改修
    '   　　　　：　　21023の修正ロジックにより移植
    Private Const FileID As String = "495000020851030675"
    ''' <summary>
    ''' Returns 0 on success and -1 on any failure. strFileLineData is only read. strSinseiUnit is
    ''' changed only on full success, and intSinSetNum is treated as zero-based, so 1 is added
    ''' wherever a set number is shown or passed on.
    ''' </summary>
    Public Function SetXML20851_1(ByRef strFileLineData As basIkkatuRun.T_FileData, ByVal intSinSetNum As Short, ByRef strSinseiUnit As basIkkatuRun.ikkatuSinFileUnit) As Short

        Dim objRoot As MSXML2.DOMDocument60
        Dim objNode As MSXML2.IXMLDOMNode
        Dim SetCnt As Short
        Dim intRet As Short
        Dim strMyNo As String
        Dim strSinseiFileName As String
        Dim strFileName As String
        Dim strSrcFile As String
        Dim strDestFile As String
        Dim ritem As String

        objRoot = New MSXML2.DOMDocument60Class
        objNode = Nothing
        ' The result is preset to -1 so that every early Exit Function reports failure without
        ' setting it again; only the last statement turns it into 0.
        SetXML20851_1 = -1
        SetCnt = 0

        'テンプレートファイルの展開

        strSrcFile = My.Application.Info.DirectoryPath + "\XML\" & FileID & ".xml"
        strDestFile = My.Application.Info.DirectoryPath + "\XML\" & FileID & "_01" & ".xml"
        ' Edits go to the copy, so the template itself is never modified and stays ready for the
        ' next call.
        FileCopy(strSrcFile, strDestFile)

        'XMLテンプレート読込み
        strSinseiFileName = My.Application.Info.DirectoryPath + "\XML\" & FileID & "_01" & ".xml"
        ' A nonzero return means the load failed. objNode, as returned here, is the node that
        ' every item write below is given.
        intRet = basXMLAccess.XMLLoad(strSinseiFileName, "DataRoot", objRoot, objNode)
        If intRet <> 0 Then
            ' Code -42 marks a load failure. This branch leaves the objects to go out of scope
            ' instead of clearing them as the later branches do.
            Call basErrLogMake.ErrLogMake(-42, basIkkatuRun.intSinseiNum, "")
            'XMLファイル読込失敗
            Exit Function
        End If

        ' Each item path is this prefix joined to an item name, e.g. ritem & "証明年月日/年" becomes
        ' "A-250240-001_1/証明年月日/年".
        ritem = "A-250240-001_1/"
        'マイナンバー個人番号の設定
        With strFileLineData
            ' The personal number is written only when at least one of cells 73 and 74 is
            ' non-blank; when both are blank, the template's value for that item is left as is.
            If Trim(.strFileCellData(73)) <> "" Or Trim(.strFileCellData(74)) <> "" Then
                ' Cells 73 and 74 are decoded separately and concatenated with 73 first. Unlike
                ' the other items, they reach the decoder untrimmed.
                strMyNo = MyNoEnDec.MyNoDec(.strFileCellData(73)) & MyNoEnDec.MyNoDec(.strFileCellData(74))
                SetCnt = SetCnt + basSetXMLCom.SetXMLItemWrite(strMyNo, ritem & "個人番号", objNode)
            End If

            ' Each write's return value is added to SetCnt, so a run in which every write returns
            ' 0 leaves SetCnt at 0. All items are attempted before the single check after the last
            ' write.
            SetCnt = SetCnt + basSetXMLCom.SetXMLItemWrite(Trim(.strFileCellData(3)), ritem & "被保険者番号/被保険者番号4桁", objNode)
            SetCnt = SetCnt + basSetXMLCom.SetXMLItemWrite(Trim(.strFileCellData(4)), ritem & "被保険者番号/被保険者番号6桁", objNode)
            SetCnt = SetCnt + basSetXMLCom.SetXMLItemWrite(Trim(.strFileCellData(5)), ritem & "被保険者番号/被保険者番号CD", objNode)
            SetCnt = SetCnt + basSetXMLCom.SetXMLItemWrite(Trim(.strFileCellData(6)), ritem & "資格取得年月日/年号", objNode)
            SetCnt = SetCnt + basSetXMLCom.SetXMLItemWrite(Trim(.strFileCellData(7)), ritem & "資格取得年月日/年", objNode)
            SetCnt = SetCnt + basSetXMLCom.SetXMLItemWrite(Trim(.strFileCellData(8)), ritem & "資格取得年月日/月", objNode)
            SetCnt = SetCnt + basSetXMLCom.SetXMLItemWrite(Trim(.strFileCellData(9)), ritem & "資格取得年月日/日", objNode)
            ' Cells are not read in column order: the names come from 76 and 77 between cells 9
            ' and 10, so the mapping is fixed by index, not by position in the row.
            SetCnt = SetCnt + basSetXMLCom.SetXMLItemWrite(Trim(.strFileCellData(76)), ritem & "被保険者氏名", objNode)
            SetCnt = SetCnt + basSetXMLCom.SetXMLItemWrite(Trim(.strFileCellData(77)), ritem & "被保険者氏名フリガナ", objNode)
            SetCnt = SetCnt + basSetXMLCom.SetXMLItemWrite(Trim(.strFileCellData(10)), ritem & "事業所番号/事業所番号4桁", objNode)
            SetCnt = SetCnt + basSetXMLCom.SetXMLItemWrite(Trim(.strFileCellData(11)), ritem & "事業所番号/事業所番号6桁", objNode)
            SetCnt = SetCnt + basSetXMLCom.SetXMLItemWrite(Trim(.strFileCellData(12)), ritem & "事業所番号/事業所番号CD", objNode)
            SetCnt = SetCnt + basSetXMLCom.SetXMLItemWrite(Trim(.strFileCellData(13)), ritem & "給付金の種類", objNode)
            SetCnt = SetCnt + basSetXMLCom.SetXMLItemWrite(Trim(.strFileCellData(14)), ritem & "賃金支払状況/賃金支払状況_支給対象年月1/年号", objNode)
            SetCnt = SetCnt + basSetXMLCom.SetXMLItemWrite(Trim(.strFileCellData(15)), ritem & "賃金支払状況/賃金支払状況_支給対象年月1/年", objNode)
            SetCnt = SetCnt + basSetXMLCom.SetXMLItemWrite(Trim(.strFileCellData(16)), ritem & "賃金支払状況/賃金支払状況_支給対象年月1/月", objNode)
            SetCnt = SetCnt + basSetXMLCom.SetXMLItemWrite(Trim(.strFileCellData(17)), ritem & "賃金支払状況/支給対象月に支払われた賃金額1", objNode)
            SetCnt = SetCnt + basSetXMLCom.SetXMLItemWrite(Trim(.strFileCellData(18)), ritem & "賃金支払状況/賃金の減額のあった日数1", objNode)
            SetCnt = SetCnt + basSetXMLCom.SetXMLItemWrite(Trim(.strFileCellData(19)), ritem & "賃金支払状況/賃金支払状況_支給対象年月2/年号", objNode)
            SetCnt = SetCnt + basSetXMLCom.SetXMLItemWrite(Trim(.strFileCellData(20)), ritem & "賃金支払状況/賃金支払状況_支給対象年月2/年", objNode)
            SetCnt = SetCnt + basSetXMLCom.SetXMLItemWrite(Trim(.strFileCellData(21)), ritem & "賃金支払状況/賃金支払状況_支給対象年月2/月", objNode)
            SetCnt = SetCnt + basSetXMLCom.SetXMLItemWrite(Trim(.strFileCellData(22)), ritem & "賃金支払状況/支給対象月に支払われた賃金額2", objNode)
            SetCnt = SetCnt + basSetXMLCom.SetXMLItemWrite(Trim(.strFileCellData(23)), ritem & "賃金支払状況/賃金の減額のあった日数2", objNode)
            SetCnt = SetCnt + basSetXMLCom.SetXMLItemWrite(Trim(.strFileCellData(24)), ritem & "賃金支払状況/賃金支払状況_支給対象年月3/年号", objNode)
            SetCnt = SetCnt + basSetXMLCom.SetXMLItemWrite(Trim(.strFileCellData(25)), ritem & "賃金支払状況/賃金支払状況_支給対象年月3/年", objNode)
            SetCnt = SetCnt + basSetXMLCom.SetXMLItemWrite(Trim(.strFileCellData(26)), ritem & "賃金支払状況/賃金支払状況_支給対象年月3/月", objNode)
            SetCnt = SetCnt + basSetXMLCom.SetXMLItemWrite(Trim(.strFileCellData(27)), ritem & "賃金支払状況/支給対象月に支払われた賃金額3", objNode)
            SetCnt = SetCnt + basSetXMLCom.SetXMLItemWrite(Trim(.strFileCellData(28)), ritem & "賃金支払状況/賃金の減額のあった日数3", objNode)
            SetCnt = SetCnt + basSetXMLCom.SetXMLItemWrite(Trim(.strFileCellData(29)), ritem & "その他賃金に関する特記事項1", objNode)
            SetCnt = SetCnt + basSetXMLCom.SetXMLItemWrite(Trim(.strFileCellData(30)), ritem & "その他賃金に関する特記事項2", objNode)
            SetCnt = SetCnt + basSetXMLCom.SetXMLItemWrite(Trim(.strFileCellData(31)), ritem & "その他賃金に関する特記事項3", objNode)
            SetCnt = SetCnt + basSetXMLCom.SetXMLItemWrite(Trim(.strFileCellData(32)), ritem & "証明年月日/年号", objNode)
            SetCnt = SetCnt + basSetXMLCom.SetXMLItemWrite(Trim(.strFileCellData(33)), ritem & "証明年月日/年", objNode)
            SetCnt = SetCnt + basSetXMLCom.SetXMLItemWrite(Trim(.strFileCellData(34)), ritem & "証明年月日/月", objNode)
            SetCnt = SetCnt + basSetXMLCom.SetXMLItemWrite(Trim(.strFileCellData(35)), ritem & "証明年月日/日", objNode)
            SetCnt = SetCnt + basSetXMLCom.SetXMLItemWrite(Trim(.strFileCellData(36)), ritem & "事業所名_所在地", objNode)
            SetCnt = SetCnt + basSetXMLCom.SetXMLItemWrite(Trim(.strFileCellData(37)), ritem & "事業所名_電話番号/市外局番", objNode)
            SetCnt = SetCnt + basSetXMLCom.SetXMLItemWrite(Trim(.strFileCellData(38)), ritem & "事業所名_電話番号/市内局番", objNode)
            SetCnt = SetCnt + basSetXMLCom.SetXMLItemWrite(Trim(.strFileCellData(39)), ritem & "事業所名_電話番号/加入者番号", objNode)
            SetCnt = SetCnt + basSetXMLCom.SetXMLItemWrite(Trim(.strFileCellData(40)), ritem & "事業主氏名", objNode)
            SetCnt = SetCnt + basSetXMLCom.SetXMLItemWrite(Trim(.strFileCellData(41)), ritem & "申請年月日/年号", objNode)
            SetCnt = SetCnt + basSetXMLCom.SetXMLItemWrite(Trim(.strFileCellData(42)), ritem & "申請年月日/年", objNode)
            SetCnt = SetCnt + basSetXMLCom.SetXMLItemWrite(Trim(.strFileCellData(43)), ritem & "申請年月日/月", objNode)
            SetCnt = SetCnt + basSetXMLCom.SetXMLItemWrite(Trim(.strFileCellData(44)), ritem & "申請年月日/日", objNode)
            SetCnt = SetCnt + basSetXMLCom.SetXMLItemWrite(Trim(.strFileCellData(45)), ritem & "あて先", objNode)
            ' The applicant address comes from cell 75, out of sequence between cells 45 and 46.
            SetCnt = SetCnt + basSetXMLCom.SetXMLItemWrite(Trim(.strFileCellData(75)), ritem & "申請者住所", objNode)
            SetCnt = SetCnt + basSetXMLCom.SetXMLItemWrite(Trim(.strFileCellData(46)), ritem & "申請者氏名_フリガナ", objNode)
            SetCnt = SetCnt + basSetXMLCom.SetXMLItemWrite(Trim(.strFileCellData(47)), ritem & "申請者氏名", objNode)
            SetCnt = SetCnt + basSetXMLCom.SetXMLItemWrite(Trim(.strFileCellData(48)), ritem & "払渡希望金融機関/金融機関フリガナ", objNode)
            SetCnt = SetCnt + basSetXMLCom.SetXMLItemWrite(Trim(.strFileCellData(49)), ritem & "払渡希望金融機関/金融機関名", objNode)
            SetCnt = SetCnt + basSetXMLCom.SetXMLItemWrite(Trim(.strFileCellData(50)), ritem & "払渡希望金融機関/本店支店区分", objNode)
            SetCnt = SetCnt + basSetXMLCom.SetXMLItemWrite(Trim(.strFileCellData(51)), ritem & "払渡希望金融機関/金融機関コード", objNode)
            SetCnt = SetCnt + basSetXMLCom.SetXMLItemWrite(Trim(.strFileCellData(52)), ritem & "払渡希望金融機関/店舗コード", objNode)
            SetCnt = SetCnt + basSetXMLCom.SetXMLItemWrite(Trim(.strFileCellData(53)), ritem & "払渡希望金融機関/預金通帳の口座番号", objNode)
            ' The postal-bank symbol and account number come from cells 71 and 72, placed after
            ' the ordinary bank account from cell 53.
            SetCnt = SetCnt + basSetXMLCom.SetXMLItemWrite(Trim(.strFileCellData(71)), ritem & "払渡希望金融機関/ゆうちょ銀行/記号番号", objNode)
            SetCnt = SetCnt + basSetXMLCom.SetXMLItemWrite(Trim(.strFileCellData(72)), ritem & "払渡希望金融機関/ゆうちょ銀行/口座番号", objNode)
            SetCnt = SetCnt + basSetXMLCom.SetXMLItemWrite(Trim(.strFileCellData(54)), ritem & "備考/賃金締切日", objNode)
            SetCnt = SetCnt + basSetXMLCom.SetXMLItemWrite(Trim(.strFileCellData(55)), ritem & "備考/賃金支払日_当翌月", objNode)
            SetCnt = SetCnt + basSetXMLCom.SetXMLItemWrite(Trim(.strFileCellData(56)), ritem & "備考/賃金支払日", objNode)
            SetCnt = SetCnt + basSetXMLCom.SetXMLItemWrite(Trim(.strFileCellData(57)), ritem & "備考/賃金形態_月日時間給", objNode)
            SetCnt = SetCnt + basSetXMLCom.SetXMLItemWrite(Trim(.strFileCellData(58)), ritem & "備考/賃金形態_その他", objNode)
            SetCnt = SetCnt + basSetXMLCom.SetXMLItemWrite(Trim(.strFileCellData(59)), ritem & "備考/所定労働日数1", objNode)
            SetCnt = SetCnt + basSetXMLCom.SetXMLItemWrite(Trim(.strFileCellData(60)), ritem & "備考/所定労働日数2", objNode)
            SetCnt = SetCnt + basSetXMLCom.SetXMLItemWrite(Trim(.strFileCellData(61)), ritem & "備考/所定労働日数3", objNode)
            SetCnt = SetCnt + basSetXMLCom.SetXMLItemWrite(Trim(.strFileCellData(62)), ritem & "備考/通勤手当の有無", objNode)
            SetCnt = SetCnt + basSetXMLCom.SetXMLItemWrite(Trim(.strFileCellData(63)), ritem & "備考/通勤手当の期間", objNode)
            SetCnt = SetCnt + basSetXMLCom.SetXMLItemWrite(Trim(.strFileCellData(64)), ritem & "備考/通勤手当の期間_その他", objNode)
            SetCnt = SetCnt + basSetXMLCom.SetXMLItemWrite(Trim(.strFileCellData(65)), ritem & "備考/備考_申請者", objNode)
            SetCnt = SetCnt + basSetXMLCom.SetXMLItemWrite(Trim(.strFileCellData(66)), ritem & "社会保険労務士記載欄/作成年月日_提出代行者", objNode)
            SetCnt = SetCnt + basSetXMLCom.SetXMLItemWrite(Trim(.strFileCellData(67)), ritem & "社会保険労務士記載欄/氏名", objNode)
            SetCnt = SetCnt + basSetXMLCom.SetXMLItemWrite(Trim(.strFileCellData(68)), ritem & "社会保険労務士記載欄/電話番号/市外局番", objNode)
            SetCnt = SetCnt + basSetXMLCom.SetXMLItemWrite(Trim(.strFileCellData(69)), ritem & "社会保険労務士記載欄/電話番号/市内局番", objNode)
            SetCnt = SetCnt + basSetXMLCom.SetXMLItemWrite(Trim(.strFileCellData(70)), ritem & "社会保険労務士記載欄/電話番号/加入者番号", objNode)

            ' Cells 78 and 79 are the last columns used. They are written after the
            ' labour-consultant block.
            SetCnt = SetCnt + basSetXMLCom.SetXMLItemWrite(Trim(.strFileCellData(78)), ritem & "公文書XML返戻希望の有無", objNode)
            SetCnt = SetCnt + basSetXMLCom.SetXMLItemWrite(Trim(.strFileCellData(79)), ritem & "申請者用自由入力欄", objNode)
            ' Any nonzero total counts as a failure (code -40). The working copy was never saved,
            ' so it still holds the template contents.
            If SetCnt <> 0 Then
                'データ設定失敗
                Call basErrLogMake.ErrLogMake(-40, basIkkatuRun.intSinseiNum, "")
                ' Clearing both references drops the DOM objects before leaving the function; the
                ' same pattern is repeated on each later exit.
                objNode = Nothing
                objRoot = Nothing
                Exit Function
            End If
        End With

        'XMLファイル保存
        intRet = basXMLAccess.XMLSave(strSinseiFileName, objRoot)
        If intRet <> 0 Then
            'XMLファイル保存失敗
            Call basErrLogMake.ErrLogMake(-46, basIkkatuRun.intSinseiNum, "")
            objNode = Nothing
            objRoot = Nothing
            Exit Function
        End If

        ' Only the file-name part of the working path is taken here. The value that gets recorded
        ' is strFileName as it stands after AppointSetFolder returns.
        strFileName = basIkkatuRun.GetFileName(strSinseiFileName)

        'ファイル名の付け変え
        intRet = basIkkatuRun.AppointSetFolder(strSinseiFileName, intSinSetNum + 1, strFileName)
        If intRet <> 0 Then
            ' ディレクトリ・ファイル 作成エラー
            Call basErrLogMake.ErrLogMake(-41, basIkkatuRun.intSinseiNum, "")
            objNode = Nothing
            objRoot = Nothing
            Exit Function
        End If

        ' The output unit is written only at this point, after load, fill, save and placement have
        ' all succeeded.
        strSinseiUnit.strSinseiFileName = strFileName '申請書ファイル
        ' The progress log line uses the same one-based set number that was passed to
        ' AppointSetFolder.
        Call basIkkatu.GSLogOut(CStr(intSinSetNum + 1) & " セット目 申請書ファイル作成 完了!")

        objNode = Nothing
        objRoot = Nothing

        ' This is the only place the result becomes 0, so a 0 result means every step above
        ' completed.
        SetXML20851_1 = 0
    End Function
End Module
