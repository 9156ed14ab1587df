' Builds one application-form XML file from a single parsed input row. It copies a template XML to
' a fixed working file, loads it, and writes each trimmed cell of the row into a node path under
' the root node. An encrypted personal number is decrypted and written only when present. It then
' saves the file, assigns it to a folder for the current set, and stores the file name on the
' caller's unit. The function returns 0 on success and -1 on any failure, logging a distinct code
' for each failure: -42 load, -40 item write, -46 save, -41 folder.
Option Strict Off
Option Explicit On

Imports VB = Microsoft.VisualBasic
Module basSetXML20629_1

    ''' <summary>
    ''' Identifier that matches the template and working file names built below from literals.
    ''' </summary>
    Private Const FileID As String = "495000020629030277"

    ' コンポーネント分類コード
    '***************************************************************************************
    '*  機能：申請書XMLをセットする
    '*
    '*  備考：
    '*
    '***************************************************************************************
    Public Function SetXML20629_1(ByRef strFileLineData As basIkkatuRun.T_FileData, ByVal intSinSetNum As Short, ByRef strSinseiUnit As basIkkatuRun.ikkatuSinFileUnit) As Short
        '========================================================================================
        '   機能：申請書XMLをセットする
        '
        '　 引数：strFileLineData()   -  I  : ファイルの各行確定データ
        '         intSinSetNum        -  I  : 申請書セット数
        '         strSinseiUnit       -  I  : XMLオブジェクト
        ' 　戻値：0:正常　0以外：異常
        '
        '   備考：
        '           XMLファイルのセット
        '========================================================================================
        Dim objXmlDom As New MSXML2.DOMDocument60  'XMLドキュメントオブジェクト
        ' Set by XMLLoad to the DataRoot/A-250073-101_1 node; every item path written below is
        ' relative to this node.
        Dim objRootNode As MSXML2.IXMLDOMNode   'ルートノード
        ' Despite its name, this is the running sum of the write helpers' return codes. The form
        ' is treated as failed unless the sum is zero after all writes.
        Dim intNodeType As Short                '処理対象ノードの種類
        Dim strFileName As String               '申請書ファイル名（パスなし）
        Dim strFilePath As String               '申請書ファイルパス
        Dim intWkRtn As Short
        Dim strWkKojin As String
        Dim strSrcFile As String    ' テンプレートパス
        Dim strDestFile As String    ' コピー先ファイルパス

        '4.　変数を初期化する
        objRootNode = Nothing

        '5.　返り値を初期化する
        SetXML20629_1 = -1

        '7.　XMLの雛形をコピー
        strSrcFile = My.Application.Info.DirectoryPath & "\XML\495000020629030277.xml"
        strDestFile = My.Application.Info.DirectoryPath & "\XML\495000020629030277_01.xml"

        ' The working copy is rebuilt from the template on every call, so values from an earlier
        ' set never carry over. FileCopy replaces an existing destination. An error it raises,
        ' such as a missing template, is not handled here and propagates to the caller.
        FileCopy(strSrcFile, strDestFile)

        ' Same path as strDestFile. The load, the save and the folder assignment all work on this
        ' working copy, never on the template.
        strFilePath = My.Application.Info.DirectoryPath & "\XML\495000020629030277_01.xml"

        '8.　XMLファイルを読込む
        intWkRtn = XMLLoad(strFilePath, "DataRoot/A-250073-101_1", objXmlDom, objRootNode)

        '9.　読込失敗の場合
        If intWkRtn <> 0 Then
            '9.1.　エラーログを出力する
            ErrLogMake(-42, basIkkatuRun.intSinseiNum, "")
            ' The return value is still the -1 set above, so the caller sees a failure.
            Exit Function
        End If

        '11.　XMLデータを設定する

        '被保険者番号
        intNodeType = 0
        ' Cells 0 to 2 are not used by this form. Field data starts at cell 3, where the insured
        ' number is split into its 4-digit, 6-digit and check-digit parts. Each cell is trimmed,
        ' and each write result is added into intNodeType rather than checked at once.
        intNodeType = intNodeType + SetXMLItemWrite(Trim(strFileLineData.strFileCellData(3)), "被保険者番号/被保険者番号4桁", objRootNode)
        intNodeType = intNodeType + SetXMLItemWrite(Trim(strFileLineData.strFileCellData(4)), "被保険者番号/被保険者番号6桁", objRootNode)
        intNodeType = intNodeType + SetXMLItemWrite(Trim(strFileLineData.strFileCellData(5)), "被保険者番号/被保険者番号CD", objRootNode)

        ' Dates are written as four separate nodes: era, year, month and day. The same pattern
        ' repeats for the certification date at cells 32–35 and the application date at cells
        ' 41–44.
        intNodeType = intNodeType + SetXMLItemWrite(Trim(strFileLineData.strFileCellData(6)), "資格取得年月日/年号", objRootNode)
        intNodeType = intNodeType + SetXMLItemWrite(Trim(strFileLineData.strFileCellData(7)), "資格取得年月日/年", objRootNode)
        intNodeType = intNodeType + SetXMLItemWrite(Trim(strFileLineData.strFileCellData(8)), "資格取得年月日/月", objRootNode)
        intNodeType = intNodeType + SetXMLItemWrite(Trim(strFileLineData.strFileCellData(9)), "資格取得年月日/日", objRootNode)


        ' 事業所番号
        intNodeType = intNodeType + SetXMLItemWrite(Trim(strFileLineData.strFileCellData(10)), "事業所番号/事業所番号4桁", objRootNode)
        intNodeType = intNodeType + SetXMLItemWrite(Trim(strFileLineData.strFileCellData(11)), "事業所番号/事業所番号6桁", objRootNode)
        intNodeType = intNodeType + SetXMLItemWrite(Trim(strFileLineData.strFileCellData(12)), "事業所番号/事業所番号CD", objRootNode)


        intNodeType = intNodeType + SetXMLItemWrite(Trim(strFileLineData.strFileCellData(13)), "給付金の種類", objRootNode)

        ' Wage payment status covers three target months, five cells each: era, year, month, wages
        ' paid and days with reduced wages. Month n starts at cell 14 + 5×(n−1), so month 2 starts
        ' at cell 19 and month 3 at cell 24.
        intNodeType = intNodeType + SetXMLItemWrite(Trim(strFileLineData.strFileCellData(14)), "賃金支払状況/賃金支払状況_支給対象年月1/年号", objRootNode)
        intNodeType = intNodeType + SetXMLItemWrite(Trim(strFileLineData.strFileCellData(15)), "賃金支払状況/賃金支払状況_支給対象年月1/年", objRootNode)
        intNodeType = intNodeType + SetXMLItemWrite(Trim(strFileLineData.strFileCellData(16)), "賃金支払状況/賃金支払状況_支給対象年月1/月", objRootNode)
        intNodeType = intNodeType + SetXMLItemWrite(Trim(strFileLineData.strFileCellData(17)), "賃金支払状況/支給対象月に支払われた賃金額1", objRootNode)
        intNodeType = intNodeType + SetXMLItemWrite(Trim(strFileLineData.strFileCellData(18)), "賃金支払状況/賃金の減額のあった日数1", objRootNode)
        intNodeType = intNodeType + SetXMLItemWrite(Trim(strFileLineData.strFileCellData(19)), "賃金支払状況/賃金支払状況_支給対象年月2/年号", objRootNode)
        intNodeType = intNodeType + SetXMLItemWrite(Trim(strFileLineData.strFileCellData(20)), "賃金支払状況/賃金支払状況_支給対象年月2/年", objRootNode)
        intNodeType = intNodeType + SetXMLItemWrite(Trim(strFileLineData.strFileCellData(21)), "賃金支払状況/賃金支払状況_支給対象年月2/月", objRootNode)
        intNodeType = intNodeType + SetXMLItemWrite(Trim(strFileLineData.strFileCellData(22)), "賃金支払状況/支給対象月に支払われた賃金額2", objRootNode)
        intNodeType = intNodeType + SetXMLItemWrite(Trim(strFileLineData.strFileCellData(23)), "賃金支払状況/賃金の減額のあった日数2", objRootNode)
        intNodeType = intNodeType + SetXMLItemWrite(Trim(strFileLineData.strFileCellData(24)), "賃金支払状況/賃金支払状況_支給対象年月3/年号", objRootNode)
        intNodeType = intNodeType + SetXMLItemWrite(Trim(strFileLineData.strFileCellData(25)), "賃金支払状況/賃金支払状況_支給対象年月3/年", objRootNode)
        intNodeType = intNodeType + SetXMLItemWrite(Trim(strFileLineData.strFileCellData(26)), "賃金支払状況/賃金支払状況_支給対象年月3/月", objRootNode)
        intNodeType = intNodeType + SetXMLItemWrite(Trim(strFileLineData.strFileCellData(27)), "賃金支払状況/支給対象月に支払われた賃金額3", objRootNode)
        intNodeType = intNodeType + SetXMLItemWrite(Trim(strFileLineData.strFileCellData(28)), "賃金支払状況/賃金の減額のあった日数3", objRootNode)

        ' The other wage notes occupy three consecutive nodes, one per cell.
        intNodeType = intNodeType + SetXMLItemWrite(Trim(strFileLineData.strFileCellData(29)), "その他賃金に関する特記事項1", objRootNode)
        intNodeType = intNodeType + SetXMLItemWrite(Trim(strFileLineData.strFileCellData(30)), "その他賃金に関する特記事項2", objRootNode)
        intNodeType = intNodeType + SetXMLItemWrite(Trim(strFileLineData.strFileCellData(31)), "その他賃金に関する特記事項3", objRootNode)

        intNodeType = intNodeType + SetXMLItemWrite(Trim(strFileLineData.strFileCellData(32)), "証明年月日/年号", objRootNode)
        intNodeType = intNodeType + SetXMLItemWrite(Trim(strFileLineData.strFileCellData(33)), "証明年月日/年", objRootNode)
        intNodeType = intNodeType + SetXMLItemWrite(Trim(strFileLineData.strFileCellData(34)), "証明年月日/月", objRootNode)
        intNodeType = intNodeType + SetXMLItemWrite(Trim(strFileLineData.strFileCellData(35)), "証明年月日/日", objRootNode)

        intNodeType = intNodeType + SetXMLItemWrite(Trim(strFileLineData.strFileCellData(36)), "事業所名_所在地", objRootNode)

        ' The phone number is split into area code, local exchange and subscriber parts. The same
        ' split is repeated under the labor-consultant section at cells 68–70.
        intNodeType = intNodeType + SetXMLItemWrite(Trim(strFileLineData.strFileCellData(37)), "事業所名_電話番号/市外局番", objRootNode)
        intNodeType = intNodeType + SetXMLItemWrite(Trim(strFileLineData.strFileCellData(38)), "事業所名_電話番号/市内局番", objRootNode)
        intNodeType = intNodeType + SetXMLItemWrite(Trim(strFileLineData.strFileCellData(39)), "事業所名_電話番号/加入者番号", objRootNode)

        intNodeType = intNodeType + SetXMLItemWrite(Trim(strFileLineData.strFileCellData(40)), "事業主氏名", objRootNode)

        intNodeType = intNodeType + SetXMLItemWrite(Trim(strFileLineData.strFileCellData(41)), "申請年月日/年号", objRootNode)
        intNodeType = intNodeType + SetXMLItemWrite(Trim(strFileLineData.strFileCellData(42)), "申請年月日/年", objRootNode)
        intNodeType = intNodeType + SetXMLItemWrite(Trim(strFileLineData.strFileCellData(43)), "申請年月日/月", objRootNode)
        intNodeType = intNodeType + SetXMLItemWrite(Trim(strFileLineData.strFileCellData(44)), "申請年月日/日", objRootNode)

        intNodeType = intNodeType + SetXMLItemWrite(Trim(strFileLineData.strFileCellData(45)), "あて先", objRootNode)

        intNodeType = intNodeType + SetXMLItemWrite(Trim(strFileLineData.strFileCellData(46)), "申請者氏名_フリガナ", objRootNode)

        intNodeType = intNodeType + SetXMLItemWrite(Trim(strFileLineData.strFileCellData(47)), "申請者氏名", objRootNode)

        ' Cells 48–53 hold the bank transfer details in a fixed order: reading, name, head/branch
        ' kind, bank code, branch code and account number.
        intNodeType = intNodeType + SetXMLItemWrite(Trim(strFileLineData.strFileCellData(48)), "払渡希望金融機関/金融機関フリガナ", objRootNode)

        intNodeType = intNodeType + SetXMLItemWrite(Trim(strFileLineData.strFileCellData(49)), "払渡希望金融機関/金融機関名", objRootNode)

        intNodeType = intNodeType + SetXMLItemWrite(Trim(strFileLineData.strFileCellData(50)), "払渡希望金融機関/本店支店区分", objRootNode)

        intNodeType = intNodeType + SetXMLItemWrite(Trim(strFileLineData.strFileCellData(51)), "払渡希望金融機関/金融機関コード", objRootNode)

        intNodeType = intNodeType + SetXMLItemWrite(Trim(strFileLineData.strFileCellData(52)), "払渡希望金融機関/店舗コード", objRootNode)

        intNodeType = intNodeType + SetXMLItemWrite(Trim(strFileLineData.strFileCellData(53)), "払渡希望金融機関/預金通帳の口座番号", objRootNode)

        ' Cells 54–65 fill the remarks group, covering wage cutoff, pay day, wage form, scheduled
        ' working days, commuting allowance and the applicant's note.
        intNodeType = intNodeType + SetXMLItemWrite(Trim(strFileLineData.strFileCellData(54)), "備考/賃金締切日", objRootNode)

        intNodeType = intNodeType + SetXMLItemWrite(Trim(strFileLineData.strFileCellData(55)), "備考/賃金支払日_当翌月", objRootNode)

        intNodeType = intNodeType + SetXMLItemWrite(Trim(strFileLineData.strFileCellData(56)), "備考/賃金支払日", objRootNode)

        intNodeType = intNodeType + SetXMLItemWrite(Trim(strFileLineData.strFileCellData(57)), "備考/賃金形態_月日時間給", objRootNode)

        intNodeType = intNodeType + SetXMLItemWrite(Trim(strFileLineData.strFileCellData(58)), "備考/賃金形態_その他", objRootNode)


        intNodeType = intNodeType + SetXMLItemWrite(Trim(strFileLineData.strFileCellData(59)), "備考/所定労働日数_5欄", objRootNode)

        intNodeType = intNodeType + SetXMLItemWrite(Trim(strFileLineData.strFileCellData(60)), "備考/所定労働日数_9欄", objRootNode)

        intNodeType = intNodeType + SetXMLItemWrite(Trim(strFileLineData.strFileCellData(61)), "備考/所定労働日数_13欄", objRootNode)

        intNodeType = intNodeType + SetXMLItemWrite(Trim(strFileLineData.strFileCellData(62)), "備考/通勤手当の有無", objRootNode)

        intNodeType = intNodeType + SetXMLItemWrite(Trim(strFileLineData.strFileCellData(63)), "備考/通勤手当の期間", objRootNode)


        intNodeType = intNodeType + SetXMLItemWrite(Trim(strFileLineData.strFileCellData(64)), "備考/通勤手当の期間_その他", objRootNode)


        intNodeType = intNodeType + SetXMLItemWrite(Trim(strFileLineData.strFileCellData(65)), "備考/備考_申請者", objRootNode)

        intNodeType = intNodeType + SetXMLItemWrite(Trim(strFileLineData.strFileCellData(66)), "社会保険労務士記載欄/作成年月日_提出代行者", objRootNode)

        intNodeType = intNodeType + SetXMLItemWrite(Trim(strFileLineData.strFileCellData(67)), "社会保険労務士記載欄/氏名", objRootNode)

        intNodeType = intNodeType + SetXMLItemWrite(Trim(strFileLineData.strFileCellData(68)), "社会保険労務士記載欄/電話番号/市外局番", objRootNode)

        intNodeType = intNodeType + SetXMLItemWrite(Trim(strFileLineData.strFileCellData(69)), "社会保険労務士記載欄/電話番号/市内局番", objRootNode)

        intNodeType = intNodeType + SetXMLItemWrite(Trim(strFileLineData.strFileCellData(70)), "社会保険労務士記載欄/電話番号/加入者番号", objRootNode)


        ' Postal bank symbol and account number use separate nodes from the ordinary bank fields
        ' above.
        intNodeType = intNodeType + SetXMLItemWrite(Trim(strFileLineData.strFileCellData(71)), "払渡希望金融機関/ゆうちょ銀行/記号番号", objRootNode)

        intNodeType = intNodeType + SetXMLItemWrite(Trim(strFileLineData.strFileCellData(72)), "払渡希望金融機関/ゆうちょ銀行/口座番号", objRootNode)


        ' Cell 75 is written before cells 73 and 74. Those two hold the personal number and are
        ' handled separately below.
        intNodeType = intNodeType + SetXMLItemWrite(Trim(strFileLineData.strFileCellData(75)), "申請者住所", objRootNode)

        ' 2016/04/13　マイナンバー対応
        ''個人番号を暗号化して渡されるデータを復号化
        If Not (Trim(strFileLineData.strFileCellData(73)) = "") Or Not (Trim(strFileLineData.strFileCellData(74)) = "") Then
            ' Runs when either half is non-blank, and both halves are decrypted and joined in
            ' order 73 then 74. A blank half is still passed to MyNoDec. This write uses
            ' XMLItemWrite instead of SetXMLItemWrite, and its result is added to the same sum.
            strWkKojin = MyNoEnDec.MyNoDec(strFileLineData.strFileCellData(73)) & MyNoEnDec.MyNoDec(strFileLineData.strFileCellData(74))

            intWkRtn = XMLItemWrite(strWkKojin, "個人番号", objRootNode)
            intNodeType = intNodeType + intWkRtn

        End If

        '12.　エラーチェックを行う
        If intNodeType <> 0 Then
            ' This check runs only after every write has been attempted, so one failed item does
            ' not stop later items. Nothing is saved, and the working file keeps the unmodified
            ' template content.
            ErrLogMake(-40, basIkkatuRun.intSinseiNum, "")
            GoTo TentaiError
        End If

        '13.　XMLオブジェクトを更新
        intWkRtn = XMLSave(strFilePath, objXmlDom)

        '14.　更新失敗の場合
        If intWkRtn <> 0 Then
            '14.1.　エラーログを出力する
            ErrLogMake(-46, basIkkatuRun.intSinseiNum, "")
            ' Save failed. The working file on disk may not hold the filled-in values.
            GoTo TentaiError
        End If

        '15.　申請書ファイル名（パスなし）を取得
        strFileName = GetFileName(strFilePath)

        '17.　申請書ファイルに対応したフォルダを取得し、申請書オブジェクトへ格納
        intWkRtn = AppointSetFolder(strFilePath, CShort(intSinSetNum + 1), strFileName)
        '18.　失敗の場合
        If intWkRtn <> 0 Then
            ' Folder assignment failed. strSinseiUnit.strSinseiFileName is left unchanged, so the
            ' caller's unit only receives a name after full success.
            ErrLogMake(-41, basIkkatuRun.intSinseiNum, "")
            GoTo TentaiError
        Else
            '19.　成功の場合

            '19.1.　XML作成の完了をログ出力
            strSinseiUnit.strSinseiFileName = strFileName
            ' intSinSetNum is zero-based. Both the folder call above and this log line use it plus
            ' one, so set 0 is logged as set 1. The file name stored on the unit has no directory
            ' part.
            GSLogOut(intSinSetNum + 1 & " セット目 申請書ファイル作成 完了!")

        End If

        ' References are dropped before returning, the same as on the error path.
        objRootNode = Nothing
        objXmlDom = Nothing

        '21.　戻り値を設定する
        SetXML20629_1 = 0

        ' Needed so the success path, with its return value of 0, does not fall through into the
        ' TentaiError cleanup.
        Exit Function

' Shared exit for item, save and folder failures. It only drops the references and leaves the
' return value at -1.
TentaiError:

        objRootNode = Nothing
        objXmlDom = Nothing

    End Function

End Module
