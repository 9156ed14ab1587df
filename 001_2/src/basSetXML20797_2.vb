' Builds one XML application file from a single row of cell data. It first copies the template
' named by FileID to a "_01" file in the application's XML folder, loads that copy, and writes
' each cell into a node found by a path under the "DataRoot" node. It then saves the copy, passes
' it to AppointSetFolder and records its file name in the caller's unit record. The writer calls
' share objRootNode and add their return codes into ret, which is checked once after all writes.
' The steps must run in order: copy, load, write, save, hand-off.
Option Strict Off
Option Explicit On

Imports MSXML2
''' <summary>
''' The module holds only the template id constant and one public function, so nothing is kept
''' between calls except the files written to disk.
''' </summary>
Module basSetXML20797_2

    '   複数データを１つのファイルにして返します

    Private Const FileID As String = "495000020797030548"

    ''' <summary>
    ''' Returns 0 only when load, every write, save and hand-off all succeed, and -1 otherwise. Cell
    ''' indices read from strFileLineData run from 3 to 495, so its strFileCellData array must reach
    ''' index 495. On success, strSinseiUnit.strTempFileName(0) receives the saved file's name.
    ''' </summary>
    Public Function SetXML20797_2(ByRef strFileLineData As basIkkatuRun.T_FileData, ByVal intSinSetNum As Short, ByRef strSinseiUnit As basIkkatuRun.ikkatuFileSetUnit) As Short

        ' Holds the sum of the return codes of every writer call. A failed write does not stop
        ' later writes; only the total is tested, once all writes are done.
        Dim ret As Short        '返り値
        ' Row counter from 0 to 14 in both loops. It gives the cell offset (i * 14) and the
        ' 1-based row number (i + 1) passed to SetXMLItemAcc2.
        Dim i As Short
        ' File-name part of the saved path. It is passed to AppointSetFolder and stored in slot 0
        ' of strSinseiUnit.strTempFileName.
        Dim strName As String


        ' XMLLoad fills the document and sets objRootNode. Every writer call edits the tree
        ' through objRootNode, and XMLSave writes DOMDoc back to disk.
        Dim DOMDoc As New DOMDocument60
        Dim objRootNode As IXMLDOMNode = Nothing

        ' The failure value is set before any work, so each Exit Function below returns -1 without
        ' assigning it again.
        SetXML20797_2 = -1
        ret = 0
        ' Prefix joined to every item path. It is set for the first sheet and later replaced for
        ' the second, so where it is assigned decides which sheet a write lands in.
        Dim strSerchText As String
        '処理                        

        '65 様式コピー
        Dim strFileName As String
        ' Path of the working copy; the template itself is never loaded or saved here.
        Dim strCopyFileName As String

        ' Template path: application directory, "XML" subfolder, FileID and ".xml".
        strFileName = My.Application.Info.DirectoryPath & "\XML\" & FileID & ".xml"
        ' The copy adds "_01" before the extension. All edits and the save go to this file, so the
        ' template stays as it was.
        strCopyFileName = My.Application.Info.DirectoryPath & "\XML\" & FileID & "_" & "01.xml"
        ' The copy must exist before loading, since the load below reads the "_01" file, not the
        ' template.
        FileCopy(strFileName, strCopyFileName)

        '1. XML読込み
        strFileName = My.Application.Info.DirectoryPath & "\XML\" & FileID & "_" & "01.xml"      '**** 20060118
        ' A nonzero result means load failed, and objRootNode cannot be used for writes. No write
        ' has run yet at this point.
        ret = basXMLAccess.XMLLoad(strFileName, "DataRoot", DOMDoc, objRootNode)
        If ret <> 0 Then
            ' Each failing step logs its own code: -42 load, -40 writes, -46 save, -41 hand-off.
            ' The log shows which step stopped the run.
            Call ErrLogMake(-42, intSinseiNum, "")
            ' Returns the -1 set at the start.
            Exit Function
        End If

        ' 本則２(共通)
        strSerchText = "A-250075-107_1/"

        ' 9. 休業開始時賃金月額証明書  
        ret = ret + basSetXMLCom.SetXMLItemWrite(Trim(strFileLineData.strFileCellData(3)), _
                                        strSerchText & "休業開始時賃金月額証明書", objRootNode)
        ' 10.所定労働時間短縮開始時賃金証明書 
        ret = ret + basSetXMLCom.SetXMLItemWrite(Trim(strFileLineData.strFileCellData(4)), _
                                        strSerchText & "所定労働時間短縮開始時賃金証明書", objRootNode)
        ' 11.被保険者番号4桁
        ret = ret + basSetXMLCom.SetXMLItemWrite(Trim(strFileLineData.strFileCellData(5)), _
                                        strSerchText & "被保険者番号/被保険者番号4桁", objRootNode)
        ' 12.被保険者番号6桁
        ret = ret + basSetXMLCom.SetXMLItemWrite(Trim(strFileLineData.strFileCellData(6)), _
                                        strSerchText & "被保険者番号/被保険者番号6桁", objRootNode)
        ' 13.被保険者番号CD
        ret = ret + basSetXMLCom.SetXMLItemWrite(Trim(strFileLineData.strFileCellData(7)), _
                                        strSerchText & "被保険者番号/被保険者番号CD", objRootNode)
        ' 14.事業所4桁
        ret = ret + basSetXMLCom.SetXMLItemWrite(Trim(strFileLineData.strFileCellData(8)), _
                                        strSerchText & "事業所番号/事業所番号4桁", objRootNode)
        ' 15.事業所6桁
        ret = ret + basSetXMLCom.SetXMLItemWrite(Trim(strFileLineData.strFileCellData(9)), _
                                        strSerchText & "事業所番号/事業所番号6桁", objRootNode)
        ' 16.事業所CD
        ret = ret + basSetXMLCom.SetXMLItemWrite(Trim(strFileLineData.strFileCellData(10)), _
                                        strSerchText & "事業所番号/事業所番号CD", objRootNode)
        ' 17.フリガナ
        ret = ret + basSetXMLCom.SetXMLItemWrite(Trim(strFileLineData.strFileCellData(11)), _
                                        strSerchText & "フリガナ", objRootNode)
        ' 18.氏名
        ret = ret + basSetXMLCom.SetXMLItemWrite(Trim(strFileLineData.strFileCellData(12)), _
                                        strSerchText & "休業等を開始した者の氏名", objRootNode)
        ' 19.年号     
        ret = ret + basSetXMLCom.SetXMLItemWrite(Trim(strFileLineData.strFileCellData(13)), _
                                        strSerchText & "休業等を開始した日の年月日/年号", objRootNode)
        ' 20.年     
        ret = ret + basSetXMLCom.SetXMLItemWrite(Trim(strFileLineData.strFileCellData(14)), _
                                        strSerchText & "休業等を開始した日の年月日/年", objRootNode)
        ' 21.月     
        ret = ret + basSetXMLCom.SetXMLItemWrite(Trim(strFileLineData.strFileCellData(15)), _
                                        strSerchText & "休業等を開始した日の年月日/月", objRootNode)
        ' 22.日     
        ret = ret + basSetXMLCom.SetXMLItemWrite(Trim(strFileLineData.strFileCellData(16)), _
                                        strSerchText & "休業等を開始した日の年月日/日", objRootNode)

        ' 23.事業所・名称
        ret = ret + basSetXMLCom.SetXMLItemWrite(Trim(strFileLineData.strFileCellData(17)), _
                                        strSerchText & "事業所/名称", objRootNode)
        ' 24.事業所・所在地
        ret = ret + basSetXMLCom.SetXMLItemWrite(Trim(strFileLineData.strFileCellData(18)), _
                                        strSerchText & "事業所/所在地", objRootNode)
        ' 26.電話番号/市外局番
        ret = ret + basSetXMLCom.SetXMLItemWrite(Trim(strFileLineData.strFileCellData(19)), _
                                        strSerchText & "事業所/電話番号/市外局番", objRootNode)
        ' 26.電話番号/市内局番
        ret = ret + basSetXMLCom.SetXMLItemWrite(Trim(strFileLineData.strFileCellData(20)), _
                                        strSerchText & "事業所/電話番号/市内局番", objRootNode)
        ' 27.電話番号/加入者番号
        ret = ret + basSetXMLCom.SetXMLItemWrite(Trim(strFileLineData.strFileCellData(21)), _
                                        strSerchText & "事業所/電話番号/加入者番号", objRootNode)
        ' 23.休業等を開始した者の郵便番号/配達局番号
        ret = ret + basSetXMLCom.SetXMLItemWrite(Trim(strFileLineData.strFileCellData(22)), _
                                        strSerchText & "休業等を開始した者の住所又は居所/郵便番号/配達局番号", objRootNode)
        ' 24.休業等を開始した者の郵便番号/町域番号
        ret = ret + basSetXMLCom.SetXMLItemWrite(Trim(strFileLineData.strFileCellData(23)), _
                                        strSerchText & "休業等を開始した者の住所又は居所/郵便番号/町域番号", objRootNode)
        ' 24.休業等を開始した者の住所
        ret = ret + basSetXMLCom.SetXMLItemWrite(Trim(strFileLineData.strFileCellData(24)), _
                                        strSerchText & "休業等を開始した者の住所又は居所/住所", objRootNode)
        ' 26.電話番号２/市外局番     
        ret = ret + basSetXMLCom.SetXMLItemWrite(Trim(strFileLineData.strFileCellData(25)), _
                                        strSerchText & "休業等を開始した者の住所又は居所/電話番号/市外局番", objRootNode)
        ' 26.電話番号２/市内局番     
        ret = ret + basSetXMLCom.SetXMLItemWrite(Trim(strFileLineData.strFileCellData(26)), _
                                        strSerchText & "休業等を開始した者の住所又は居所/電話番号/市内局番", objRootNode)
        ' 27.電話番号２/加入者番号     
        ret = ret + basSetXMLCom.SetXMLItemWrite(Trim(strFileLineData.strFileCellData(27)), _
                                        strSerchText & "休業等を開始した者の住所又は居所/電話番号/加入者番号", objRootNode)
        ' 28.事業主住所
        ret = ret + basSetXMLCom.SetXMLItemWrite(Trim(strFileLineData.strFileCellData(28)), _
                                        strSerchText & "事業主/住所", objRootNode)
        '29.事業主氏名
        ret = ret + basSetXMLCom.SetXMLItemWrite(Trim(strFileLineData.strFileCellData(29)), _
                                        strSerchText & "事業主/氏名", objRootNode)
        ' 33.確認印又は自筆による署名
        ret = ret + basSetXMLCom.SetXMLItemWrite(Trim(strFileLineData.strFileCellData(495)), _
                                        strSerchText & "確認印又は自筆による署名", objRootNode)
        ' 33.休業等を開始した日/月
        ret = ret + basSetXMLCom.SetXMLItemWrite(Trim(strFileLineData.strFileCellData(30)), _
                                        strSerchText & "休業等を開始した日/月", objRootNode)
        ' 33.休業等を開始した日/日
        ret = ret + basSetXMLCom.SetXMLItemWrite(Trim(strFileLineData.strFileCellData(31)), _
                                        strSerchText & "休業等を開始した日/日", objRootNode)

        '賃金支払状況等１
        '最初の行
        ' 30.被保険者期間算定対象期間_開始  
        ret = ret + basSetXMLCom.SetXMLItemWrite(Trim(strFileLineData.strFileCellData(32)), _
        strSerchText & "休業等を開始した日前の賃金支払状況等1/被保険者期間算定対象期間_開始/月", objRootNode)
        ' Day of the same start date, taken from cell 33, right after the month in cell 32. Month
        ' and day are separate cells and separate nodes.
        ret = ret + basSetXMLCom.SetXMLItemWrite(Trim(strFileLineData.strFileCellData(33)), _
        strSerchText & "休業等を開始した日前の賃金支払状況等1/被保険者期間算定対象期間_開始/日", objRootNode)
        ' 32.被保険者期間算定対象期間_基礎日数     
        ret = ret + basSetXMLCom.SetXMLItemWrite(Trim(strFileLineData.strFileCellData(34)), _
        strSerchText & "休業等を開始した日前の賃金支払状況等1/被保険者期間算定対象期間_基礎日数", objRootNode)
        ' 33.賃金支払対象期間_開始    
        ret = ret + basSetXMLCom.SetXMLItemWrite(Trim(strFileLineData.strFileCellData(35)), _
        strSerchText & "休業等を開始した日前の賃金支払状況等1/賃金支払対象期間_開始/月", objRootNode)
        ' Day of the wage-payment start, cell 36, following the month in cell 35.
        ret = ret + basSetXMLCom.SetXMLItemWrite(Trim(strFileLineData.strFileCellData(36)), _
        strSerchText & "休業等を開始した日前の賃金支払状況等1/賃金支払対象期間_開始/日", objRootNode)
        ' 36.賃金支払対象期間_基礎日数     
        ret = ret + basSetXMLCom.SetXMLItemWrite(Trim(strFileLineData.strFileCellData(37)), _
        strSerchText & "休業等を開始した日前の賃金支払状況等1/賃金支払対象期間_基礎日数", objRootNode)
        ' 37.賃金額A 
        ret = ret + basSetXMLCom.SetXMLItemWrite(Trim(strFileLineData.strFileCellData(38)), _
       strSerchText & "休業等を開始した日前の賃金支払状況等1/賃金額A", objRootNode)
        ' 38.賃金額B 
        ret = ret + basSetXMLCom.SetXMLItemWrite(Trim(strFileLineData.strFileCellData(39)), _
         strSerchText & "休業等を開始した日前の賃金支払状況等1/賃金額B", objRootNode)
        ' 39.賃金額計 
        ret = ret + basSetXMLCom.SetXMLItemWrite(Trim(strFileLineData.strFileCellData(40)), _
        strSerchText & "休業等を開始した日前の賃金支払状況等1/賃金額計", objRootNode)
        ' 40.備考 
        ret = ret + basSetXMLCom.SetXMLItemWrite(Trim(strFileLineData.strFileCellData(41)), _
       strSerchText & "休業等を開始した日前の賃金支払状況等1/備考", objRootNode)

        '賃金支払状況２
        For i = 0 To 14 Step 1
            ' 41.被保険者期間算定対象期間_開始
            ret = ret + basSetXMLCom.SetXMLItemAcc2(2, Trim(strFileLineData.strFileCellData(42 + i * 14)), strSerchText & "休業等を開始した日前の賃金支払状況等2/被保険者期間算定対象期間_開始", (i + 1), "月", objRootNode)
            ' Each row uses 14 cells starting at 42 + i * 14, and this call is offset 1, the start
            ' day. For i = 2, the month cell is 70 and this day cell is 71, both written as row 3.
            ' The last pass, i = 14, uses cells 238 to 251, just before the note in cell 252.
            ret = ret + basSetXMLCom.SetXMLItemAcc2(2, Trim(strFileLineData.strFileCellData(43 + i * 14)), strSerchText & "休業等を開始した日前の賃金支払状況等2/被保険者期間算定対象期間_開始", (i + 1), "日", objRootNode)

            ' Offsets 2 and 3 of the row give the end month and day of the insured-period range.
            ret = ret + basSetXMLCom.SetXMLItemAcc2(2, Trim(strFileLineData.strFileCellData(44 + i * 14)), strSerchText & "休業等を開始した日前の賃金支払状況等2/被保険者期間算定対象期間_終了", (i + 1), "月", objRootNode)
            ' Day of the insured-period end, offset 3 of the row.
            ret = ret + basSetXMLCom.SetXMLItemAcc2(2, Trim(strFileLineData.strFileCellData(45 + i * 14)), strSerchText & "休業等を開始した日前の賃金支払状況等2/被保険者期間算定対象期間_終了", (i + 1), "日", objRootNode)

            ' 43.被保険者期間算定対象期間_基礎日数
            ret = ret + basSetXMLCom.SetXMLItemAcc2(2, Trim(strFileLineData.strFileCellData(46 + i * 14)), strSerchText & "休業等を開始した日前の賃金支払状況等2", (i + 1), "被保険者期間算定対象期間_基礎日数", objRootNode)

            ' 44.賃金支払対象期間_開始     
            ret = ret + basSetXMLCom.SetXMLItemAcc2(2, Trim(strFileLineData.strFileCellData(47 + i * 14)), strSerchText & "休業等を開始した日前の賃金支払状況等2/賃金支払対象期間_開始", (i + 1), "月", objRootNode)
            ' Offset 6 of the row is the day of the wage-payment start. Offset 7, the end month,
            ' follows.
            ret = ret + basSetXMLCom.SetXMLItemAcc2(2, Trim(strFileLineData.strFileCellData(48 + i * 14)), strSerchText & "休業等を開始した日前の賃金支払状況等2/賃金支払対象期間_開始", (i + 1), "日", objRootNode)
            ' 45.賃金支払対象期間_終了  
            ret = ret + basSetXMLCom.SetXMLItemAcc2(2, Trim(strFileLineData.strFileCellData(49 + i * 14)), strSerchText & "休業等を開始した日前の賃金支払状況等2/賃金支払対象期間_終了", (i + 1), "月", objRootNode)
            ' Offset 8 of the row is the day of the wage-payment end. Offsets 9 to 13 then fill
            ' days, amounts A and B, total and remark.
            ret = ret + basSetXMLCom.SetXMLItemAcc2(2, Trim(strFileLineData.strFileCellData(50 + i * 14)), strSerchText & "休業等を開始した日前の賃金支払状況等2/賃金支払対象期間_終了", (i + 1), "日", objRootNode)
            ' 46.賃金支払対象期間_基礎日数
            ret = ret + basSetXMLCom.SetXMLItemAcc2(2, Trim(strFileLineData.strFileCellData(51 + i * 14)), strSerchText & "休業等を開始した日前の賃金支払状況等2", (i + 1), "賃金支払対象期間_基礎日数", objRootNode)
            ' 37.賃金額A 
            ret = ret + basSetXMLCom.SetXMLItemAcc2(2, Trim(strFileLineData.strFileCellData(52 + i * 14)), strSerchText & "休業等を開始した日前の賃金支払状況等2", (i + 1), "賃金額A", objRootNode)
            ' 38.賃金額B 
            ret = ret + basSetXMLCom.SetXMLItemAcc2(2, Trim(strFileLineData.strFileCellData(53 + i * 14)), strSerchText & "休業等を開始した日前の賃金支払状況等2", (i + 1), "賃金額B", objRootNode)
            ' 39.賃金額計 
            ret = ret + basSetXMLCom.SetXMLItemAcc2(2, Trim(strFileLineData.strFileCellData(54 + i * 14)), strSerchText & "休業等を開始した日前の賃金支払状況等2", (i + 1), "賃金額計", objRootNode)
            ' 40.備考 
            ret = ret + basSetXMLCom.SetXMLItemAcc2(2, Trim(strFileLineData.strFileCellData(55 + i * 14)), strSerchText & "休業等を開始した日前の賃金支払状況等2", (i + 1), "備考", objRootNode)
        Next

        '賃金に関する特記事項
        ' 41.賃金に関する特記事項
        ret = ret + basSetXMLCom.SetXMLItemWrite(Trim(strFileLineData.strFileCellData(252)), _
        strSerchText & "賃金に関する特記事項", objRootNode)
        ' 92.休業開始時賃金月額証明書受理
        ret = ret + basSetXMLCom.SetXMLItemWrite(Trim(strFileLineData.strFileCellData(3)), _
         strSerchText & "休業開始時賃金月額証明書受理", objRootNode)
        ' 93.所定労働時間短縮開始時賃金証明書受理
        ret = ret + basSetXMLCom.SetXMLItemWrite(Trim(strFileLineData.strFileCellData(4)), _
         strSerchText & "所定労働時間短縮開始時賃金証明書受理", objRootNode)

        '雇用期間
        ' 41.雇用期間の定め
        ret = ret + basSetXMLCom.SetXMLItemWrite(Trim(strFileLineData.strFileCellData(253)), _
        strSerchText & "休業開始時における雇用期間/雇用期間の定め", objRootNode)
        '雇用期間_終了
        ret = ret + basSetXMLCom.SetXMLItemWrite(Trim(strFileLineData.strFileCellData(254)), _
        strSerchText & "休業開始時における雇用期間/雇用期間_終了/年号", objRootNode)
        ' The employment end date is split over four cells: era in 254, year in 255, month in 256
        ' and day in 257, each going to its own node.
        ret = ret + basSetXMLCom.SetXMLItemWrite(Trim(strFileLineData.strFileCellData(255)), _
        strSerchText & "休業開始時における雇用期間/雇用期間_終了/年", objRootNode)
        ' Month of the employment end date, cell 256.
        ret = ret + basSetXMLCom.SetXMLItemWrite(Trim(strFileLineData.strFileCellData(256)), _
        strSerchText & "休業開始時における雇用期間/雇用期間_終了/月", objRootNode)
        ' Day of the employment end date, cell 257.
        ret = ret + basSetXMLCom.SetXMLItemWrite(Trim(strFileLineData.strFileCellData(257)), _
        strSerchText & "休業開始時における雇用期間/雇用期間_終了/日", objRootNode)
        '雇用期間_年月数
        ret = ret + basSetXMLCom.SetXMLItemWrite(Trim(strFileLineData.strFileCellData(258)), _
        strSerchText & "休業開始時における雇用期間/雇用期間_年月数/年", objRootNode)
        ' Month count of the employment length, paired with the year count from cell 258.
        ret = ret + basSetXMLCom.SetXMLItemWrite(Trim(strFileLineData.strFileCellData(259)), _
        strSerchText & "休業開始時における雇用期間/雇用期間_年月数/月", objRootNode)

        ' 44.社会保険労務士記載欄/作成年月日/年号
        ret = ret + basSetXMLCom.SetXMLItemWrite(Trim(strFileLineData.strFileCellData(260)), _
        strSerchText & "社会保険労務士記載欄/作成年月日/年号", objRootNode)
        ' 45.社会保険労務士記載欄/作成年月日/年
        ret = ret + basSetXMLCom.SetXMLItemWrite(Trim(strFileLineData.strFileCellData(261)), _
        strSerchText & "社会保険労務士記載欄/作成年月日/年", objRootNode)
        ' 46.社会保険労務士記載欄/作成年月日/月
        ret = ret + basSetXMLCom.SetXMLItemWrite(Trim(strFileLineData.strFileCellData(262)), _
        strSerchText & "社会保険労務士記載欄/作成年月日/月", objRootNode)
        ' 47.社会保険労務士記載欄/作成年月日/日
        ret = ret + basSetXMLCom.SetXMLItemWrite(Trim(strFileLineData.strFileCellData(263)), _
        strSerchText & "社会保険労務士記載欄/作成年月日/日", objRootNode)
        ' 47.社会保険労務士記載欄/提出代行者_事務代理者の表示
        ret = ret + basSetXMLCom.SetXMLItemWrite(Trim(strFileLineData.strFileCellData(264)), _
        strSerchText & "社会保険労務士記載欄/提出代行者_事務代理者の表示", objRootNode)
        ' 48.社会保険労務士記載欄/氏名
        ret = ret + basSetXMLCom.SetXMLItemWrite(Trim(strFileLineData.strFileCellData(265)), _
        strSerchText & "社会保険労務士記載欄/氏名", objRootNode)
        '社会保険労務士記載欄/電話番号
        ret = ret + basSetXMLCom.SetXMLItemWrite(Trim(strFileLineData.strFileCellData(266)), _
        strSerchText & "社会保険労務士記載欄/電話番号/市外局番", objRootNode)
        ' The phone number is split into three cells, 266 to 268, matching three child nodes.
        ret = ret + basSetXMLCom.SetXMLItemWrite(Trim(strFileLineData.strFileCellData(267)), _
        strSerchText & "社会保険労務士記載欄/電話番号/市内局番", objRootNode)
        ' Last part of the phone number, cell 268.
        ret = ret + basSetXMLCom.SetXMLItemWrite(Trim(strFileLineData.strFileCellData(268)), _
        strSerchText & "社会保険労務士記載欄/電話番号/加入者番号", objRootNode)
        ' 48.社会保険労務士記載欄/付記欄
        ret = ret + basSetXMLCom.SetXMLItemWrite(Trim(strFileLineData.strFileCellData(269)), _
        strSerchText & "社会保険労務士記載欄/付記欄", objRootNode)

        ' Every write below goes under the second-sheet prefix, including the continuation rows,
        ' the second note and both check flags.
        strSerchText = "A-250075-107_2/"
        '２枚目

        '賃金支払状況２
        For i = 0 To 14 Step 1
            ' 41.被保険者期間算定対象期間_開始
            ret = ret + basSetXMLCom.SetXMLItemAcc2(2, Trim(strFileLineData.strFileCellData(282 + i * 14)), strSerchText & "続紙/休業等を開始した日前の賃金支払状況等2/被保険者期間算定対象期間_開始", (i + 1), "月", objRootNode)
            ' The second-sheet loop keeps the 14-cell row layout but starts at cell 282, 240 cells
            ' after the first sheet. For i = 0 it reads 282 to 295, and for i = 14 it reads 478 to
            ' 491, right before the note in cell 492. Row numbers again run from 1 to 15.
            ret = ret + basSetXMLCom.SetXMLItemAcc2(2, Trim(strFileLineData.strFileCellData(283 + i * 14)), strSerchText & "続紙/休業等を開始した日前の賃金支払状況等2/被保険者期間算定対象期間_開始", (i + 1), "日", objRootNode)

            ' Offsets 2 and 3 give the end month and day for the continuation row.
            ret = ret + basSetXMLCom.SetXMLItemAcc2(2, Trim(strFileLineData.strFileCellData(284 + i * 14)), strSerchText & "続紙/休業等を開始した日前の賃金支払状況等2/被保険者期間算定対象期間_終了", (i + 1), "月", objRootNode)
            ' Day of the insured-period end on the continuation row.
            ret = ret + basSetXMLCom.SetXMLItemAcc2(2, Trim(strFileLineData.strFileCellData(285 + i * 14)), strSerchText & "続紙/休業等を開始した日前の賃金支払状況等2/被保険者期間算定対象期間_終了", (i + 1), "日", objRootNode)

            ' 43.被保険者期間算定対象期間_基礎日数
            ret = ret + basSetXMLCom.SetXMLItemAcc2(2, Trim(strFileLineData.strFileCellData(286 + i * 14)), strSerchText & "続紙/休業等を開始した日前の賃金支払状況等2", (i + 1), "被保険者期間算定対象期間_基礎日数", objRootNode)

            ' 44.賃金支払対象期間_開始     
            ret = ret + basSetXMLCom.SetXMLItemAcc2(2, Trim(strFileLineData.strFileCellData(287 + i * 14)), strSerchText & "続紙/休業等を開始した日前の賃金支払状況等2/賃金支払対象期間_開始", (i + 1), "月", objRootNode)
            ' Day of the wage-payment start on the continuation row, offset 6.
            ret = ret + basSetXMLCom.SetXMLItemAcc2(2, Trim(strFileLineData.strFileCellData(288 + i * 14)), strSerchText & "続紙/休業等を開始した日前の賃金支払状況等2/賃金支払対象期間_開始", (i + 1), "日", objRootNode)
            ' 45.賃金支払対象期間_終了  
            ret = ret + basSetXMLCom.SetXMLItemAcc2(2, Trim(strFileLineData.strFileCellData(289 + i * 14)), strSerchText & "続紙/休業等を開始した日前の賃金支払状況等2/賃金支払対象期間_終了", (i + 1), "月", objRootNode)
            ' Day of the wage-payment end on the continuation row, offset 8.
            ret = ret + basSetXMLCom.SetXMLItemAcc2(2, Trim(strFileLineData.strFileCellData(290 + i * 14)), strSerchText & "続紙/休業等を開始した日前の賃金支払状況等2/賃金支払対象期間_終了", (i + 1), "日", objRootNode)
            ' 46.賃金支払対象期間_基礎日数
            ret = ret + basSetXMLCom.SetXMLItemAcc2(2, Trim(strFileLineData.strFileCellData(291 + i * 14)), strSerchText & "続紙/休業等を開始した日前の賃金支払状況等2", (i + 1), "賃金支払対象期間_基礎日数", objRootNode)
            ' 37.賃金額A 
            ret = ret + basSetXMLCom.SetXMLItemAcc2(2, Trim(strFileLineData.strFileCellData(292 + i * 14)), strSerchText & "続紙/休業等を開始した日前の賃金支払状況等2", (i + 1), "賃金額A", objRootNode)
            ' 38.賃金額B 
            ret = ret + basSetXMLCom.SetXMLItemAcc2(2, Trim(strFileLineData.strFileCellData(293 + i * 14)), strSerchText & "続紙/休業等を開始した日前の賃金支払状況等2", (i + 1), "賃金額B", objRootNode)
            ' 39.賃金額計 
            ret = ret + basSetXMLCom.SetXMLItemAcc2(2, Trim(strFileLineData.strFileCellData(294 + i * 14)), strSerchText & "続紙/休業等を開始した日前の賃金支払状況等2", (i + 1), "賃金額計", objRootNode)
            ' 40.備考 
            ret = ret + basSetXMLCom.SetXMLItemAcc2(2, Trim(strFileLineData.strFileCellData(295 + i * 14)), strSerchText & "続紙/休業等を開始した日前の賃金支払状況等2", (i + 1), "備考", objRootNode)
        Next

        '賃金に関する特記事項
        ' 41.賃金に関する特記事項
        ret = ret + basSetXMLCom.SetXMLItemWrite(Trim(strFileLineData.strFileCellData(492)), _
        strSerchText & "続紙/賃金に関する特記事項", objRootNode)

        'check_flg
        ret = ret + basSetXMLCom.SetXMLItemWrite(Trim(strFileLineData.strFileCellData(493)), _
        strSerchText & "check_flg", objRootNode)


        'check_flg2
        ret = ret + basSetXMLCom.SetXMLItemWrite(Trim(strFileLineData.strFileCellData(494)), _
        strSerchText & "check_flg2", objRootNode)

        ' A nonzero total from any of the writes above ends the run before saving. The "_01" file
        ' on disk is then still the unedited copy made at the start.
        If ret <> 0 Then
            ' Code -40 covers every write together; the total does not show which item failed.
            Call ErrLogMake(-40, intSinseiNum, "")
            ' References to the root node and the document are dropped before each early return,
            ' as on the success path.
            objRootNode = Nothing
            DOMDoc = Nothing
            ' Returns -1.
            Exit Function
        End If

        '2.XML保存
        ret = basXMLAccess.XMLSave(strFileName, DOMDoc)
        ' Save writes DOMDoc over the "_01" copy. A nonzero result is logged as -46.
        If ret <> 0 Then
            Call ErrLogMake(-46, intSinseiNum, "")
            ' Same release of the document references as on the write-failure path.
            objRootNode = Nothing
            DOMDoc = Nothing
            Exit Function
        End If

        '3.ファイルコピー
        strName = GetFileName(strFileName)
        ' The saved path, the 1-based set number and the bare file name go to AppointSetFolder.
        ' For intSinSetNum = 0, it receives set number 1.
        ret = AppointSetFolder(strFileName, intSinSetNum + 1, strName)
        ' A nonzero hand-off result is logged as -41. The saved "_01" file stays in the XML
        ' folder.
        If ret <> 0 Then
            Call ErrLogMake(-41, intSinseiNum, "")
            objRootNode = Nothing
            DOMDoc = Nothing
            Exit Function
        End If

        'Copy File Name -> Key Item
        strSinseiUnit.strTempFileName(0) = strName

        ' Slot 0 of strTempFileName already holds the file name at this point. The log line uses
        ' the same 1-based set number given to AppointSetFolder, so intSinSetNum = 2 logs "3
        ' セット目".
        GSLogOut(CStr(intSinSetNum + 1) & " セット目 申請書ファイル作成 完了!")
        ' The document references are released on success too, before the return value is set.
        objRootNode = Nothing
        DOMDoc = Nothing

        ' The only line that replaces the -1 from the start, reached after save and hand-off both
        ' returned 0.
        SetXML20797_2 = 0

    End Function


End Module
