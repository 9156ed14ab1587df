' Builds one submission XML file from one row of bulk-application input. It copies a fixed
' template to a working file, loads it, and writes the row's cell values into named elements under
' two sheet prefixes. It then saves the file, copies it into a numbered set folder and records the
' file name in the caller's unit. Control runs in a fixed order: copy, load, write all fields,
' check, save, place, record, log. Each failure logs its own negative code through ErrLogMake and
' returns -1. Only a run that finishes every step returns 0.
Option Strict Off
Option Explicit On

Imports Microsoft.VisualBasic.Compatibility
Module basSetXML20667_2
    ''' <summary>
    ''' The working copy's name is these digits followed by "_01.xml". That one path is loaded,
    ''' saved and handed to the set-folder step. The template's file name repeats the same digits.
    ''' </summary>
    Const FileID As String = "495000020667030323"

    ' == 処理概要 ======================================================================
    ' 一括申請処理 XML出力処理関数
    ' ==================================================================================
    Public Function SetXML20667_2(ByRef strFileLineData As basIkkatuRun.T_FileData, ByVal intSinSetNum As Short, ByRef strSinseiUnit As basIkkatuRun.ikkatuFileSetUnit) As Short

        ' 戻り値     0 ： 成功
        '                               0以外：エラー
        Dim i As Short
        Dim intRet As Short
        Dim strXMLFileName As String
        Dim strOringinalXMLFileName As String
        Dim objMsgXMLDOM As MSXML2.DOMDocument60
        Dim objHead As MSXML2.IXMLDOMNode
        Dim dblSeq As Double
        ' Running total of every write call's return value. As a VB local it starts at 0, so any
        ' nonzero total after all writes is treated as failure.
        Dim lngErrCode As Short
        Dim strWork As String
        Dim strTempFileName As String
        Dim strFileData As String
        Dim PathName As String
        Dim peStr As String

        ' A fresh DOM is created on each call, so nothing carries over from the previous row.
        objMsgXMLDOM = New MSXML2.DOMDocument60Class
        objHead = Nothing
        ' The function result is set to failure first, so every Exit Function below returns -1
        ' without setting it again.
        SetXML20667_2 = -1

        '●２．１ テンプレートから送信ＸＭＬファイル作成
        '-------------------------------------------------------------------------------
        strXMLFileName = My.Application.Info.DirectoryPath & "\XML\495000020667030323.xml"
        ' Only the copy is ever loaded and saved, and the template file is never written. Each row
        ' therefore starts from the same template content.
        FileCopy(strXMLFileName, My.Application.Info.DirectoryPath & "\XML\" & FileID & "_01.xml")
        ' This must be the same path as the FileCopy destination just above. Otherwise the load
        ' would read a file that was not freshly copied.
        strOringinalXMLFileName = My.Application.Info.DirectoryPath & "\XML\" & FileID & "_01.xml"

        ' XMLファイルのロード（テンプレートとして）
        intRet = XMLLoad(strOringinalXMLFileName, "DataRoot", objMsgXMLDOM, objHead)

        ' A load failure logs -42 and returns before any element is written.
        If intRet <> 0 Then
            Call ErrLogMake(-42, intSinseiNum, "")
            Exit Function
        End If

        '----- 個別処理部分（共通処理として用意されているもの以外を記述） -----

        PathName = "A-250077-002_1/"

        ' Each call trims one cell and writes it to a path relative to PathName, with objHead
        ' passed as well. Return values are summed rather than checked one by one, so a failed
        ' write does not stop the later writes. Cells 3 to 29 are written in index order.
        lngErrCode = lngErrCode + SetXMLItemWrite(Trim(strFileLineData.strFileCellData(3)), PathName & "休業開始時賃金月額証明書", objHead)
        lngErrCode = lngErrCode + SetXMLItemWrite(Trim(strFileLineData.strFileCellData(4)), PathName & "所定労働時間短縮開始時賃金証明書", objHead)
        lngErrCode = lngErrCode + SetXMLItemWrite(Trim(strFileLineData.strFileCellData(5)), PathName & "被保険者番号/被保険者番号4桁", objHead)
        lngErrCode = lngErrCode + SetXMLItemWrite(Trim(strFileLineData.strFileCellData(6)), PathName & "被保険者番号/被保険者番号6桁", objHead)
        lngErrCode = lngErrCode + SetXMLItemWrite(Trim(strFileLineData.strFileCellData(7)), PathName & "被保険者番号/被保険者番号CD", objHead)
        lngErrCode = lngErrCode + SetXMLItemWrite(Trim(strFileLineData.strFileCellData(8)), PathName & "事業所番号/事業所番号4桁", objHead)
        lngErrCode = lngErrCode + SetXMLItemWrite(Trim(strFileLineData.strFileCellData(9)), PathName & "事業所番号/事業所番号6桁", objHead)
        lngErrCode = lngErrCode + SetXMLItemWrite(Trim(strFileLineData.strFileCellData(10)), PathName & "事業所番号/事業所番号CD", objHead)
        lngErrCode = lngErrCode + SetXMLItemWrite(Trim(strFileLineData.strFileCellData(11)), PathName & "フリガナ", objHead)
        lngErrCode = lngErrCode + SetXMLItemWrite(Trim(strFileLineData.strFileCellData(12)), PathName & "休業等を開始した者の氏名", objHead)
        lngErrCode = lngErrCode + SetXMLItemWrite(Trim(strFileLineData.strFileCellData(13)), PathName & "休業等を開始した日の年月日/年号", objHead)
        lngErrCode = lngErrCode + SetXMLItemWrite(Trim(strFileLineData.strFileCellData(14)), PathName & "休業等を開始した日の年月日/年", objHead)
        lngErrCode = lngErrCode + SetXMLItemWrite(Trim(strFileLineData.strFileCellData(15)), PathName & "休業等を開始した日の年月日/月", objHead)
        lngErrCode = lngErrCode + SetXMLItemWrite(Trim(strFileLineData.strFileCellData(16)), PathName & "休業等を開始した日の年月日/日", objHead)
        lngErrCode = lngErrCode + SetXMLItemWrite(Trim(strFileLineData.strFileCellData(17)), PathName & "事業所/名称", objHead)
        lngErrCode = lngErrCode + SetXMLItemWrite(Trim(strFileLineData.strFileCellData(18)), PathName & "事業所/所在地", objHead)
        lngErrCode = lngErrCode + SetXMLItemWrite(Trim(strFileLineData.strFileCellData(19)), PathName & "事業所/電話番号/市外局番", objHead)
        lngErrCode = lngErrCode + SetXMLItemWrite(Trim(strFileLineData.strFileCellData(20)), PathName & "事業所/電話番号/市内局番", objHead)
        lngErrCode = lngErrCode + SetXMLItemWrite(Trim(strFileLineData.strFileCellData(21)), PathName & "事業所/電話番号/加入者番号", objHead)
        lngErrCode = lngErrCode + SetXMLItemWrite(Trim(strFileLineData.strFileCellData(22)), PathName & "休業等を開始した者の住所又は居所/郵便番号/配達局番号", objHead)
        lngErrCode = lngErrCode + SetXMLItemWrite(Trim(strFileLineData.strFileCellData(23)), PathName & "休業等を開始した者の住所又は居所/郵便番号/町域番号", objHead)
        lngErrCode = lngErrCode + SetXMLItemWrite(Trim(strFileLineData.strFileCellData(24)), PathName & "休業等を開始した者の住所又は居所/住所", objHead)
        lngErrCode = lngErrCode + SetXMLItemWrite(Trim(strFileLineData.strFileCellData(25)), PathName & "休業等を開始した者の住所又は居所/電話番号/市外局番", objHead)
        lngErrCode = lngErrCode + SetXMLItemWrite(Trim(strFileLineData.strFileCellData(26)), PathName & "休業等を開始した者の住所又は居所/電話番号/市内局番", objHead)
        lngErrCode = lngErrCode + SetXMLItemWrite(Trim(strFileLineData.strFileCellData(27)), PathName & "休業等を開始した者の住所又は居所/電話番号/加入者番号", objHead)
        lngErrCode = lngErrCode + SetXMLItemWrite(Trim(strFileLineData.strFileCellData(28)), PathName & "事業主/住所", objHead)
        lngErrCode = lngErrCode + SetXMLItemWrite(Trim(strFileLineData.strFileCellData(29)), PathName & "事業主/氏名", objHead)
        ' Cell 495, the highest index read, is written here between cells 29 and 30. This places
        ' that element at this point in the write order.
        lngErrCode = lngErrCode + SetXMLItemWrite(Trim(strFileLineData.strFileCellData(495)), PathName & "確認印又は自筆による署名", objHead)    'v4.1
        lngErrCode = lngErrCode + SetXMLItemWrite(Trim(strFileLineData.strFileCellData(30)), PathName & "休業等を開始した日/月", objHead)
        lngErrCode = lngErrCode + SetXMLItemWrite(Trim(strFileLineData.strFileCellData(31)), PathName & "休業等を開始した日/日", objHead)
        lngErrCode = lngErrCode + SetXMLItemWrite(Trim(strFileLineData.strFileCellData(32)), PathName & "休業等を開始した日前の賃金支払状況等1/被保険者期間算定対象期間_開始/月", objHead)
        lngErrCode = lngErrCode + SetXMLItemWrite(Trim(strFileLineData.strFileCellData(33)), PathName & "休業等を開始した日前の賃金支払状況等1/被保険者期間算定対象期間_開始/日", objHead)
        lngErrCode = lngErrCode + SetXMLItemWrite(Trim(strFileLineData.strFileCellData(34)), PathName & "休業等を開始した日前の賃金支払状況等1/被保険者期間算定対象期間_基礎日数", objHead)
        lngErrCode = lngErrCode + SetXMLItemWrite(Trim(strFileLineData.strFileCellData(35)), PathName & "休業等を開始した日前の賃金支払状況等1/賃金支払対象期間_開始/月", objHead)
        lngErrCode = lngErrCode + SetXMLItemWrite(Trim(strFileLineData.strFileCellData(36)), PathName & "休業等を開始した日前の賃金支払状況等1/賃金支払対象期間_開始/日", objHead)
        lngErrCode = lngErrCode + SetXMLItemWrite(Trim(strFileLineData.strFileCellData(37)), PathName & "休業等を開始した日前の賃金支払状況等1/賃金支払対象期間_基礎日数", objHead)
        lngErrCode = lngErrCode + SetXMLItemWrite(Trim(strFileLineData.strFileCellData(38)), PathName & "休業等を開始した日前の賃金支払状況等1/賃金額A", objHead)
        lngErrCode = lngErrCode + SetXMLItemWrite(Trim(strFileLineData.strFileCellData(39)), PathName & "休業等を開始した日前の賃金支払状況等1/賃金額B", objHead)
        lngErrCode = lngErrCode + SetXMLItemWrite(Trim(strFileLineData.strFileCellData(40)), PathName & "休業等を開始した日前の賃金支払状況等1/賃金額計", objHead)
        lngErrCode = lngErrCode + SetXMLItemWrite(Trim(strFileLineData.strFileCellData(41)), PathName & "休業等を開始した日前の賃金支払状況等1/備考", objHead)

        ' The sheet holds 15 repeated rows of 14 cells each, covering cells 42 through 251. Row i
        ' reads cells 42+i*14 to 55+i*14 and is written as entry i+1. For example, i=2 reads cells
        ' 70 to 83 into entry 3. Month and day items share a base path and differ only in the leaf
        ' name. Single-value items pass the group path and use the item name as the leaf.
        For i = 0 To 14
            lngErrCode = lngErrCode + SetXMLItemAcc2(2, Trim(strFileLineData.strFileCellData(42 + i * 14)), PathName & "休業等を開始した日前の賃金支払状況等2/被保険者期間算定対象期間_開始", i + 1, "月", objHead)
            lngErrCode = lngErrCode + SetXMLItemAcc2(2, Trim(strFileLineData.strFileCellData(43 + i * 14)), PathName & "休業等を開始した日前の賃金支払状況等2/被保険者期間算定対象期間_開始", i + 1, "日", objHead)
            lngErrCode = lngErrCode + SetXMLItemAcc2(2, Trim(strFileLineData.strFileCellData(44 + i * 14)), PathName & "休業等を開始した日前の賃金支払状況等2/被保険者期間算定対象期間_終了", i + 1, "月", objHead)
            lngErrCode = lngErrCode + SetXMLItemAcc2(2, Trim(strFileLineData.strFileCellData(45 + i * 14)), PathName & "休業等を開始した日前の賃金支払状況等2/被保険者期間算定対象期間_終了", i + 1, "日", objHead)
            lngErrCode = lngErrCode + SetXMLItemAcc2(2, Trim(strFileLineData.strFileCellData(46 + i * 14)), PathName & "休業等を開始した日前の賃金支払状況等2", i + 1, "被保険者期間算定対象期間_基礎日数", objHead)
            lngErrCode = lngErrCode + SetXMLItemAcc2(2, Trim(strFileLineData.strFileCellData(47 + i * 14)), PathName & "休業等を開始した日前の賃金支払状況等2/賃金支払対象期間_開始", i + 1, "月", objHead)
            lngErrCode = lngErrCode + SetXMLItemAcc2(2, Trim(strFileLineData.strFileCellData(48 + i * 14)), PathName & "休業等を開始した日前の賃金支払状況等2/賃金支払対象期間_開始", i + 1, "日", objHead)
            lngErrCode = lngErrCode + SetXMLItemAcc2(2, Trim(strFileLineData.strFileCellData(49 + i * 14)), PathName & "休業等を開始した日前の賃金支払状況等2/賃金支払対象期間_終了", i + 1, "月", objHead)
            lngErrCode = lngErrCode + SetXMLItemAcc2(2, Trim(strFileLineData.strFileCellData(50 + i * 14)), PathName & "休業等を開始した日前の賃金支払状況等2/賃金支払対象期間_終了", i + 1, "日", objHead)
            lngErrCode = lngErrCode + SetXMLItemAcc2(2, Trim(strFileLineData.strFileCellData(51 + i * 14)), PathName & "休業等を開始した日前の賃金支払状況等2", i + 1, "賃金支払対象期間_基礎日数", objHead)
            lngErrCode = lngErrCode + SetXMLItemAcc2(2, Trim(strFileLineData.strFileCellData(52 + i * 14)), PathName & "休業等を開始した日前の賃金支払状況等2", i + 1, "賃金額A", objHead)
            lngErrCode = lngErrCode + SetXMLItemAcc2(2, Trim(strFileLineData.strFileCellData(53 + i * 14)), PathName & "休業等を開始した日前の賃金支払状況等2", i + 1, "賃金額B", objHead)
            lngErrCode = lngErrCode + SetXMLItemAcc2(2, Trim(strFileLineData.strFileCellData(54 + i * 14)), PathName & "休業等を開始した日前の賃金支払状況等2", i + 1, "賃金額計", objHead)
            lngErrCode = lngErrCode + SetXMLItemAcc2(2, Trim(strFileLineData.strFileCellData(55 + i * 14)), PathName & "休業等を開始した日前の賃金支払状況等2", i + 1, "備考", objHead)
        Next

        ' Cell 252 continues directly after the last loop cell, 251.
        lngErrCode = lngErrCode + SetXMLItemWrite(Trim(strFileLineData.strFileCellData(252)), PathName & "賃金に関する特記事項", objHead)
        ' Cells 3 and 4 are read a second time and written to two more elements. Whatever the
        ' first two fields received is therefore repeated here.
        lngErrCode = lngErrCode + SetXMLItemWrite(Trim(strFileLineData.strFileCellData(3)), PathName & "休業開始時賃金月額証明書受理", objHead)
        lngErrCode = lngErrCode + SetXMLItemWrite(Trim(strFileLineData.strFileCellData(4)), PathName & "所定労働時間短縮開始時賃金証明書受理", objHead)
        ' Cells 253 to 269 are written in index order.
        lngErrCode = lngErrCode + SetXMLItemWrite(Trim(strFileLineData.strFileCellData(253)), PathName & "休業開始時における雇用期間/雇用期間の定め", objHead)
        lngErrCode = lngErrCode + SetXMLItemWrite(Trim(strFileLineData.strFileCellData(254)), PathName & "休業開始時における雇用期間/雇用期間_終了/年号", objHead)
        lngErrCode = lngErrCode + SetXMLItemWrite(Trim(strFileLineData.strFileCellData(255)), PathName & "休業開始時における雇用期間/雇用期間_終了/年", objHead)
        lngErrCode = lngErrCode + SetXMLItemWrite(Trim(strFileLineData.strFileCellData(256)), PathName & "休業開始時における雇用期間/雇用期間_終了/月", objHead)
        lngErrCode = lngErrCode + SetXMLItemWrite(Trim(strFileLineData.strFileCellData(257)), PathName & "休業開始時における雇用期間/雇用期間_終了/日", objHead)
        lngErrCode = lngErrCode + SetXMLItemWrite(Trim(strFileLineData.strFileCellData(258)), PathName & "休業開始時における雇用期間/雇用期間_年月数/年", objHead)
        lngErrCode = lngErrCode + SetXMLItemWrite(Trim(strFileLineData.strFileCellData(259)), PathName & "休業開始時における雇用期間/雇用期間_年月数/月", objHead)
        lngErrCode = lngErrCode + SetXMLItemWrite(Trim(strFileLineData.strFileCellData(260)), PathName & "社会保険労務士記載欄/作成年月日/年号", objHead)
        lngErrCode = lngErrCode + SetXMLItemWrite(Trim(strFileLineData.strFileCellData(261)), PathName & "社会保険労務士記載欄/作成年月日/年", objHead)
        lngErrCode = lngErrCode + SetXMLItemWrite(Trim(strFileLineData.strFileCellData(262)), PathName & "社会保険労務士記載欄/作成年月日/月", objHead)
        lngErrCode = lngErrCode + SetXMLItemWrite(Trim(strFileLineData.strFileCellData(263)), PathName & "社会保険労務士記載欄/作成年月日/日", objHead)
        lngErrCode = lngErrCode + SetXMLItemWrite(Trim(strFileLineData.strFileCellData(264)), PathName & "社会保険労務士記載欄/提出代行者_事務代理者の表示", objHead)
        lngErrCode = lngErrCode + SetXMLItemWrite(Trim(strFileLineData.strFileCellData(265)), PathName & "社会保険労務士記載欄/氏名", objHead)
        lngErrCode = lngErrCode + SetXMLItemWrite(Trim(strFileLineData.strFileCellData(266)), PathName & "社会保険労務士記載欄/電話番号/市外局番", objHead)
        lngErrCode = lngErrCode + SetXMLItemWrite(Trim(strFileLineData.strFileCellData(267)), PathName & "社会保険労務士記載欄/電話番号/市内局番", objHead)
        lngErrCode = lngErrCode + SetXMLItemWrite(Trim(strFileLineData.strFileCellData(268)), PathName & "社会保険労務士記載欄/電話番号/加入者番号", objHead)
        lngErrCode = lngErrCode + SetXMLItemWrite(Trim(strFileLineData.strFileCellData(269)), PathName & "社会保険労務士記載欄/付記欄", objHead)

        ' All paths from here on are relative to the second sheet's prefix.
        PathName = "A-250077-002_2/"

        ' This loop uses the same 14-cell row layout as the first sheet but reads cells 282
        ' through 491 into entries 1 to 15 under the continuation path. For example, i=0 reads
        ' cells 282 to 295 and i=14 reads cells 478 to 491.
        For i = 0 To 14
            lngErrCode = lngErrCode + SetXMLItemAcc2(2, Trim(strFileLineData.strFileCellData(282 + i * 14)), PathName & "続紙/休業等を開始した日前の賃金支払状況等2/被保険者期間算定対象期間_開始", i + 1, "月", objHead)
            lngErrCode = lngErrCode + SetXMLItemAcc2(2, Trim(strFileLineData.strFileCellData(283 + i * 14)), PathName & "続紙/休業等を開始した日前の賃金支払状況等2/被保険者期間算定対象期間_開始", i + 1, "日", objHead)
            lngErrCode = lngErrCode + SetXMLItemAcc2(2, Trim(strFileLineData.strFileCellData(284 + i * 14)), PathName & "続紙/休業等を開始した日前の賃金支払状況等2/被保険者期間算定対象期間_終了", i + 1, "月", objHead)
            lngErrCode = lngErrCode + SetXMLItemAcc2(2, Trim(strFileLineData.strFileCellData(285 + i * 14)), PathName & "続紙/休業等を開始した日前の賃金支払状況等2/被保険者期間算定対象期間_終了", i + 1, "日", objHead)
            lngErrCode = lngErrCode + SetXMLItemAcc2(2, Trim(strFileLineData.strFileCellData(286 + i * 14)), PathName & "続紙/休業等を開始した日前の賃金支払状況等2", i + 1, "被保険者期間算定対象期間_基礎日数", objHead)
            lngErrCode = lngErrCode + SetXMLItemAcc2(2, Trim(strFileLineData.strFileCellData(287 + i * 14)), PathName & "続紙/休業等を開始した日前の賃金支払状況等2/賃金支払対象期間_開始", i + 1, "月", objHead)
            lngErrCode = lngErrCode + SetXMLItemAcc2(2, Trim(strFileLineData.strFileCellData(288 + i * 14)), PathName & "続紙/休業等を開始した日前の賃金支払状況等2/賃金支払対象期間_開始", i + 1, "日", objHead)
            lngErrCode = lngErrCode + SetXMLItemAcc2(2, Trim(strFileLineData.strFileCellData(289 + i * 14)), PathName & "続紙/休業等を開始した日前の賃金支払状況等2/賃金支払対象期間_終了", i + 1, "月", objHead)
            lngErrCode = lngErrCode + SetXMLItemAcc2(2, Trim(strFileLineData.strFileCellData(290 + i * 14)), PathName & "続紙/休業等を開始した日前の賃金支払状況等2/賃金支払対象期間_終了", i + 1, "日", objHead)
            lngErrCode = lngErrCode + SetXMLItemAcc2(2, Trim(strFileLineData.strFileCellData(291 + i * 14)), PathName & "続紙/休業等を開始した日前の賃金支払状況等2", i + 1, "賃金支払対象期間_基礎日数", objHead)
            lngErrCode = lngErrCode + SetXMLItemAcc2(2, Trim(strFileLineData.strFileCellData(292 + i * 14)), PathName & "続紙/休業等を開始した日前の賃金支払状況等2", i + 1, "賃金額A", objHead)
            lngErrCode = lngErrCode + SetXMLItemAcc2(2, Trim(strFileLineData.strFileCellData(293 + i * 14)), PathName & "続紙/休業等を開始した日前の賃金支払状況等2", i + 1, "賃金額B", objHead)
            lngErrCode = lngErrCode + SetXMLItemAcc2(2, Trim(strFileLineData.strFileCellData(294 + i * 14)), PathName & "続紙/休業等を開始した日前の賃金支払状況等2", i + 1, "賃金額計", objHead)
            lngErrCode = lngErrCode + SetXMLItemAcc2(2, Trim(strFileLineData.strFileCellData(295 + i * 14)), PathName & "続紙/休業等を開始した日前の賃金支払状況等2", i + 1, "備考", objHead)
        Next
        ' Cell 492 follows directly after the last loop cell, 491.
        lngErrCode = lngErrCode + SetXMLItemWrite(Trim(strFileLineData.strFileCellData(492)), PathName & "続紙/賃金に関する特記事項", objHead)

        ' Cells 493 and 494 fill the two flag elements on the second sheet.
        lngErrCode = lngErrCode + SetXMLItemWrite(Trim(strFileLineData.strFileCellData(493)), PathName & "check_flg", objHead)
        lngErrCode = lngErrCode + SetXMLItemWrite(Trim(strFileLineData.strFileCellData(494)), PathName & "check_flg2", objHead)

        ' This is the only check on the writes. Any nonzero total logs -40, releases the DOM
        ' references and returns before saving, so the working copy on disk still holds the
        ' unmodified template content.
        If lngErrCode <> 0 Then
            Call ErrLogMake(-40, intSinseiNum, "")
            objHead = Nothing
            objMsgXMLDOM = Nothing
            Exit Function
        End If

        '----- 個別処理部分（共通処理として用意されているもの以外を記述）ここまで -----

        ' XMLファイルのセーブ
        intRet = XMLSave(strOringinalXMLFileName, objMsgXMLDOM)
        ' The document is saved back over the same working copy path. A save failure logs -46.
        If intRet <> 0 Then
            Call ErrLogMake(-46, intSinseiNum, "")
            objHead = Nothing
            objMsgXMLDOM = Nothing
            Exit Function
        End If

        '●２．２ データをｾｯﾄ・送信用にコピー
        '-------------------------------------------------------------------------------

        strFileData = GetFileName(strOringinalXMLFileName)

        ' The set number is passed 1-based, the same numbering used in the completion log message.
        ' strFileData holds the file name obtained from the working copy's path. A failure here
        ' logs -41.
        intRet = AppointSetFolder(strOringinalXMLFileName, intSinSetNum + 1, strFileData)
        If intRet <> 0 Then
            Call ErrLogMake(-41, intSinseiNum, "")
            objHead = Nothing
            objMsgXMLDOM = Nothing
            Exit Function
        End If

        ' strSinseiUnit is passed ByRef, so the caller sees this file name in slot 0 of its unit.
        strSinseiUnit.strTempFileName(0) = strFileData  '作成した申請書ファイル名へ退避

        ' タイムスタンプ追記
        Call GSLogOut(CStr(intSinSetNum + 1) & " セット目 申請書ファイル作成 完了!")

        ' The DOM references are released before the function reports success with 0.
        objHead = Nothing
        objMsgXMLDOM = Nothing
        SetXML20667_2 = 0

    End Function
End Module
