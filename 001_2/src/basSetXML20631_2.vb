' Builds one XML application file from a single row of input cells. A template named after FileID
' is copied to a working file, loaded into an MSXML DOM, filled field by field, saved, and passed
' to AppointSetFolder. Each non-blank cell goes to a fixed element path, through
' basXMLAccess.XMLItemWrite for single fields or XMLItemAcc2 for the fifteen-row wage tables, and
' every helper return code is added into one running total. The steps must run in the order load,
' write, check total, save, move; any failure logs an error code and the function returns -1. On
' success the resulting file name is handed back in strSinseiUnit and the function returns 0.
Option Strict Off
Option Explicit On

''' <summary>
''' The module keeps no state between calls apart from the FileID constant; each call creates its
''' own DOM but always works on the same working-file name derived from FileID.
''' </summary>
Module basSetXML20631_2

    '要素(ITEM)の内容説明
    'ITEMタグの内容規定

    '各帳票単位でのZ01レコードファイル作成単位を１として、このファイルへの個別ファイル作成処理の記述をおこなう。

    Const FileID As String = "495000020631030281"           '45:5 80:63 3:010 2:30 2:10


    '機能：１行分のデータを基に、１つのファイルを作成する
    '   ：Kjoho2007版

    '・・・その際の戻り値については、以下のようになります。
    '       戻り値        ：電算処理コード
    '       該当なし      ： 0 SUB_NORMAL
    '       対象人数０人  ：-2 SUB_WARNING
    '       エラー終了    ：-1 SUB_ERROR

    'パラメータ：strFileLineData            I   T_FileData          1セット分のデータ構造
    '          ：intSinSetNum              I   Short               申請書のセット目
    '          ：strSinseiUnit             O   ikkatuFileSetUnit   1個分の申請書をXML出力するのに必要なデータ構造
    '戻り値    ：0=正常終了、0以外=異常終了
    '備考      ：

    Function SetXML20631_2(ByRef strFileLineData As basIkkatuRun.T_FileData, ByVal intSinSetNum As Short, ByRef strSinseiUnit As basIkkatuRun.ikkatuFileSetUnit) As Short

        ' Row counter for the two table loops, running 0 to 14 and passed on as the 1-based row
        ' number i + 1.
        Dim i As Short
        ' Holds only the latest helper return code; it is reused for the load, each write, the
        ' save and the folder move.
        Dim intSubRet As Short
        ' Running total of every write result. As a Short local it starts at 0 by the language
        ' default, and it is compared with SUB_NORMAL once after all writes instead of checking
        ' each call.
        Dim intMojiRet As Short
        ' Receives the document element from XMLLoad; every write call passes its path string
        ' together with this node.
        Dim objIXMLDOMNode As MSXML2.IXMLDOMNode
        ' Name taken from GetFileName, passed to AppointSetFolder, and finally returned to the
        ' caller in strTempFileName(0).
        Dim output_data As String
        ' Created here with New, filled by XMLLoad and written out by XMLSave; each exit after a
        ' successful load sets it to Nothing.
        Dim objXMLDOM As New MSXML2.DOMDocument60

        'XMLロード時に、ドキュメント要素へのポインタを得る事が出来るので、それを受け取るための変数定義
        objIXMLDOMNode = Nothing

        '戻り値初期化
        SetXML20631_2 = -1

        '最初にテンプレートファイルをロードする
        Dim strXMLFileName As String
        ' The template is never edited; only this copy is loaded, saved and then handed to
        ' AppointSetFolder.
        Dim strOutPutTempFileXMLName As String                '検索日時分追加

        ' Template path is the application folder plus "\XML\" plus FileID plus ".xml", so the
        ' template must sit beside the executable before the call.
        strXMLFileName = My.Application.Info.DirectoryPath & "\XML\" & FileID & ".xml"
        ' Copying first makes each call start from the blank template rather than from a file left
        ' by an earlier set; the copy always has the same "_01" name, so two calls running at once
        ' would share one working file.
        FileCopy(strXMLFileName, My.Application.Info.DirectoryPath & "\XML\" & FileID & "_01.xml")

        ''２００７年２月追加返戻対応----------------------------------------------------------------------
        strOutPutTempFileXMLName = My.Application.Info.DirectoryPath & "\XML\" & FileID & "_01.xml"
        ''-------------------------------------------------------------------------------------------------

        'XML文書のロード
        intSubRet = basXMLAccess.XMLLoad(strOutPutTempFileXMLName, "DataRoot", objXMLDOM, objIXMLDOMNode)

        'XML読み込みエラー
        If intSubRet <> SUB_NORMAL Then
            ' A failed load returns -1, set before the copy, so the caller sees an error before
            ' any field has been written.
            Call basErrLogMake.ErrLogMake(-42, intSinseiNum, "")          '-42:XMLロード失敗
            Exit Function
        End If

        '様式コードを追加-----------------------------------------------------------------------------------
        Dim y As String
        ' Second prefix, rebuilt from y for each nested group so that paths read as y, then group,
        ' then "/" and the leaf.
        Dim y2 As String

        ' Root path of the first form; every single-field path in the first part starts here, so y
        ' & "フリガナ" becomes "A-250077-002_1/フリガナ".
        y = "A-250077-002_1/"

        '-------------------------------------------------------------------------------------------
        If Trim(strFileLineData.strFileCellData(3)) <> "" Then
            ' Cell 3 is written to two elements, the certificate element and its acceptance
            ' element, so one input value fills both and both results go into the total. A cell
            ' holding only spaces writes neither, since Trim removes the spaces before the
            ' comparison.
            intSubRet = basXMLAccess.XMLItemWrite(strFileLineData.strFileCellData(3), y & "休業開始時賃金月額証明書", objIXMLDOMNode)
            intMojiRet += intSubRet
            intSubRet = basXMLAccess.XMLItemWrite(strFileLineData.strFileCellData(3), y & "休業開始時賃金月額証明書受理", objIXMLDOMNode)
            intMojiRet += intSubRet
        End If
        '-------------------------------------------------------------------------------------------
        If Trim(strFileLineData.strFileCellData(4)) <> "" Then
            ' Cell 4 follows the same two-element pattern as cell 3, for the reduced-hours
            ' certificate and its acceptance element.
            intSubRet = basXMLAccess.XMLItemWrite(strFileLineData.strFileCellData(4), y & "所定労働時間短縮開始時賃金証明書", objIXMLDOMNode)
            intMojiRet += intSubRet
            intSubRet = basXMLAccess.XMLItemWrite(strFileLineData.strFileCellData(4), y & "所定労働時間短縮開始時賃金証明書受理", objIXMLDOMNode)
            intMojiRet += intSubRet
        End If
        '-------------------------------------------------------------------------------------------

        '-------------------------------------------------------------------------------------------
        If Trim(strFileLineData.strFileCellData(5)) <> "" Then
            ' Cells 5 to 7 are the three parts of one number, each written to its own child under
            ' the same parent; a blank part leaves that child as the template has it.
            intSubRet = basXMLAccess.XMLItemWrite(strFileLineData.strFileCellData(5), y & "被保険者番号/被保険者番号4桁", objIXMLDOMNode)
            intMojiRet += intSubRet
        End If

        If Trim(strFileLineData.strFileCellData(6)) <> "" Then
            ' Skipping blank parts independently means a row may fill the six-digit part while
            ' leaving the four-digit part untouched.
            intSubRet = basXMLAccess.XMLItemWrite(strFileLineData.strFileCellData(6), y & "被保険者番号/被保険者番号6桁", objIXMLDOMNode)
            intMojiRet += intSubRet
        End If

        If Trim(strFileLineData.strFileCellData(7)) <> "" Then
            intSubRet = basXMLAccess.XMLItemWrite(strFileLineData.strFileCellData(7), y & "被保険者番号/被保険者番号CD", objIXMLDOMNode)
            intMojiRet += intSubRet
        End If

        If Trim(strFileLineData.strFileCellData(8)) <> "" Then
            ' Cells 8 to 10 split the office number the same way cells 5 to 7 split the insured
            ' person's number.
            intSubRet = basXMLAccess.XMLItemWrite(strFileLineData.strFileCellData(8), y & "事業所番号/事業所番号4桁", objIXMLDOMNode)
            intMojiRet += intSubRet
        End If

        If Trim(strFileLineData.strFileCellData(9)) <> "" Then
            intSubRet = basXMLAccess.XMLItemWrite(strFileLineData.strFileCellData(9), y & "事業所番号/事業所番号6桁", objIXMLDOMNode)
            intMojiRet += intSubRet
        End If

        If Trim(strFileLineData.strFileCellData(10)) <> "" Then
            intSubRet = basXMLAccess.XMLItemWrite(strFileLineData.strFileCellData(10), y & "事業所番号/事業所番号CD", objIXMLDOMNode)
            intMojiRet += intSubRet
        End If

        If Trim(strFileLineData.strFileCellData(11)) <> "" Then
            ' Reading and name come from separate cells, 11 and 12, and are written independently
            ' of each other.
            intSubRet = basXMLAccess.XMLItemWrite(strFileLineData.strFileCellData(11), y & "フリガナ", objIXMLDOMNode)
            intMojiRet += intSubRet
        End If


        If Trim(strFileLineData.strFileCellData(12)) <> "" Then
            ' Cell 13 is not read anywhere in this function, so the next group starts at cell 14.
            intSubRet = basXMLAccess.XMLItemWrite(strFileLineData.strFileCellData(12), y & "休業等を開始した者の氏名", objIXMLDOMNode)
            intMojiRet += intSubRet
        End If

        '--------------------------------------------------------------------------------------------
        If Trim(strFileLineData.strFileCellData(14)) <> "" Then
            ' Year, month and day arrive as three cells, 14, 15 and 16, and are written as
            ' separate children rather than joined into one date string.
            intSubRet = basXMLAccess.XMLItemWrite(strFileLineData.strFileCellData(14), y & "休業等を開始した日の年月日/年", objIXMLDOMNode)
            intMojiRet += intSubRet
        End If

        If Trim(strFileLineData.strFileCellData(15)) <> "" Then
            intSubRet = basXMLAccess.XMLItemWrite(strFileLineData.strFileCellData(15), y & "休業等を開始した日の年月日/月", objIXMLDOMNode)
            intMojiRet += intSubRet
        End If

        If Trim(strFileLineData.strFileCellData(16)) <> "" Then
            intSubRet = basXMLAccess.XMLItemWrite(strFileLineData.strFileCellData(16), y & "休業等を開始した日の年月日/日", objIXMLDOMNode)
            intMojiRet += intSubRet
        End If
        '--------------------------------------------------------------------------------------------

        If Trim(strFileLineData.strFileCellData(17)) <> "" Then
            ' Cells 17 to 21 fill the office block; name and address come first, then the phone
            ' number in three parts.
            intSubRet = basXMLAccess.XMLItemWrite(strFileLineData.strFileCellData(17), y & "事業所/名称", objIXMLDOMNode)
            intMojiRet += intSubRet
        End If

        If Trim(strFileLineData.strFileCellData(18)) <> "" Then
            intSubRet = basXMLAccess.XMLItemWrite(strFileLineData.strFileCellData(18), y & "事業所/所在地", objIXMLDOMNode)
            intMojiRet += intSubRet
        End If

        If Trim(strFileLineData.strFileCellData(19)) <> "" Then
            ' The phone number is never joined: area code, exchange and subscriber number each go
            ' to their own child.
            intSubRet = basXMLAccess.XMLItemWrite(strFileLineData.strFileCellData(19), y & "事業所/電話番号/市外局番", objIXMLDOMNode)
            intMojiRet += intSubRet
        End If

        If Trim(strFileLineData.strFileCellData(20)) <> "" Then
            intSubRet = basXMLAccess.XMLItemWrite(strFileLineData.strFileCellData(20), y & "事業所/電話番号/市内局番", objIXMLDOMNode)
            intMojiRet += intSubRet
        End If

        If Trim(strFileLineData.strFileCellData(21)) <> "" Then
            intSubRet = basXMLAccess.XMLItemWrite(strFileLineData.strFileCellData(21), y & "事業所/電話番号/加入者番号", objIXMLDOMNode)
            intMojiRet += intSubRet
        End If

        '---------------------------------------------------------------------------------------------------
        If Trim(strFileLineData.strFileCellData(22)) <> "" Then
            ' Cells 22 to 27 fill the address block of the person starting leave, with postal code
            ' and phone again split into parts.
            intSubRet = basXMLAccess.XMLItemWrite(strFileLineData.strFileCellData(22), y & "休業等を開始した者の住所又は居所/郵便番号/配達局番号", objIXMLDOMNode)
            intMojiRet += intSubRet
        End If

        If Trim(strFileLineData.strFileCellData(23)) <> "" Then
            intSubRet = basXMLAccess.XMLItemWrite(strFileLineData.strFileCellData(23), y & "休業等を開始した者の住所又は居所/郵便番号/町域番号", objIXMLDOMNode)
            intMojiRet += intSubRet
        End If

        If Trim(strFileLineData.strFileCellData(24)) <> "" Then
            intSubRet = basXMLAccess.XMLItemWrite(strFileLineData.strFileCellData(24), y & "休業等を開始した者の住所又は居所/住所", objIXMLDOMNode)
            intMojiRet += intSubRet
        End If

        If Trim(strFileLineData.strFileCellData(25)) <> "" Then
            intSubRet = basXMLAccess.XMLItemWrite(strFileLineData.strFileCellData(25), y & "休業等を開始した者の住所又は居所/電話番号/市外局番", objIXMLDOMNode)
            intMojiRet += intSubRet
        End If

        If Trim(strFileLineData.strFileCellData(26)) <> "" Then
            intSubRet = basXMLAccess.XMLItemWrite(strFileLineData.strFileCellData(26), y & "休業等を開始した者の住所又は居所/電話番号/市内局番", objIXMLDOMNode)
            intMojiRet += intSubRet
        End If

        If Trim(strFileLineData.strFileCellData(27)) <> "" Then
            intSubRet = basXMLAccess.XMLItemWrite(strFileLineData.strFileCellData(27), y & "休業等を開始した者の住所又は居所/電話番号/加入者番号", objIXMLDOMNode)
            intMojiRet += intSubRet
        End If
        ''--------------------------------------------------------------------------------------------------------

        If Trim(strFileLineData.strFileCellData(28)) <> "" Then
            ' Cells 28 and 29 fill the employer's address and name.
            intSubRet = basXMLAccess.XMLItemWrite(strFileLineData.strFileCellData(28), y & "事業主/住所", objIXMLDOMNode)
            intMojiRet += intSubRet
        End If

        If Trim(strFileLineData.strFileCellData(29)) <> "" Then
            intSubRet = basXMLAccess.XMLItemWrite(strFileLineData.strFileCellData(29), y & "事業主/氏名", objIXMLDOMNode)
            intMojiRet += intSubRet
        End If

        '-------------------------------------------------------------------------------------------
        If Trim(strFileLineData.strFileCellData(30)) <> "" Then
            ' Cells 30 and 31 give only month and day, under a different parent from the full date
            ' written from cells 14 to 16.
            intSubRet = basXMLAccess.XMLItemWrite(strFileLineData.strFileCellData(30), y & "休業等を開始した日/月", objIXMLDOMNode)
            intMojiRet += intSubRet
        End If

        If Trim(strFileLineData.strFileCellData(31)) <> "" Then
            intSubRet = basXMLAccess.XMLItemWrite(strFileLineData.strFileCellData(31), y & "休業等を開始した日/日", objIXMLDOMNode)
            intMojiRet += intSubRet
        End If
        '-------------------------------------------------------------------------------------------

        ''-------------------------------------------------------------------------------------------
        y2 = y & "休業等を開始した日前の賃金支払状況等1/"

        ' y2 now points at the first wage table group, which is a single element, so plain
        ' XMLItemWrite paths are used instead of the row-numbered calls further down.
        If Trim(strFileLineData.strFileCellData(32)) <> "" Then
            intSubRet = basXMLAccess.XMLItemWrite(strFileLineData.strFileCellData(32), y2 & "被保険者期間算定対象期間_開始/月", objIXMLDOMNode)
            intMojiRet += intSubRet
        End If

        If Trim(strFileLineData.strFileCellData(33)) <> "" Then
            intSubRet = basXMLAccess.XMLItemWrite(strFileLineData.strFileCellData(33), y2 & "被保険者期間算定対象期間_開始/日", objIXMLDOMNode)
            intMojiRet += intSubRet
        End If

        If Trim(strFileLineData.strFileCellData(34)) <> "" Then
            ' Each period has its start month, start day and day count in three consecutive cells,
            ' 32 to 34 here and 35 to 37 for the payment period.
            intSubRet = basXMLAccess.XMLItemWrite(strFileLineData.strFileCellData(34), y2 & "被保険者期間算定対象期間_基礎日数", objIXMLDOMNode)
            intMojiRet += intSubRet
        End If
        '''-------------------------------------------------------------------------------------------

        '''-------------------------------------------------------------------------------------------

        If Trim(strFileLineData.strFileCellData(35)) <> "" Then
            intSubRet = basXMLAccess.XMLItemWrite(strFileLineData.strFileCellData(35), y2 & "賃金支払対象期間_開始/月", objIXMLDOMNode)
            intMojiRet += intSubRet
        End If

        If Trim(strFileLineData.strFileCellData(36)) <> "" Then
            intSubRet = basXMLAccess.XMLItemWrite(strFileLineData.strFileCellData(36), y2 & "賃金支払対象期間_開始/日", objIXMLDOMNode)
            intMojiRet += intSubRet
        End If

        If Trim(strFileLineData.strFileCellData(37)) <> "" Then
            intSubRet = basXMLAccess.XMLItemWrite(strFileLineData.strFileCellData(37), y2 & "賃金支払対象期間_基礎日数", objIXMLDOMNode)
            intMojiRet += intSubRet
        End If
        '''-------------------------------------------------------------------------------------------

        '''-------------------------------------------------------------------------------------------
        If Trim(strFileLineData.strFileCellData(38)) <> "" Then
            ' Amounts A, B and the total are copied as given; nothing here adds A and B or
            ' compares them with the total.
            intSubRet = basXMLAccess.XMLItemWrite(strFileLineData.strFileCellData(38), y2 & "賃金額A", objIXMLDOMNode)
            intMojiRet += intSubRet
        End If

        If Trim(strFileLineData.strFileCellData(39)) <> "" Then
            intSubRet = basXMLAccess.XMLItemWrite(strFileLineData.strFileCellData(39), y2 & "賃金額B", objIXMLDOMNode)
            intMojiRet += intSubRet
        End If

        If Trim(strFileLineData.strFileCellData(40)) <> "" Then
            intSubRet = basXMLAccess.XMLItemWrite(strFileLineData.strFileCellData(40), y2 & "賃金額計", objIXMLDOMNode)
            intMojiRet += intSubRet
        End If
        '''-------------------------------------------------------------------------------------------

        '''-------------------------------------------------------------------------------------------
        If Trim(strFileLineData.strFileCellData(41)) <> "" Then
            ' Remarks in cell 41 close the single-row group; cell 42 begins the repeating rows.
            intSubRet = basXMLAccess.XMLItemWrite(strFileLineData.strFileCellData(41), y2 & "備考", objIXMLDOMNode)
            intMojiRet += intSubRet
        End If

        '2行目-----------------------------------------------------------------------
        '''-------------------------------------------------------------------------------------------
        y2 = y & "休業等を開始した日前の賃金支払状況等2/"
        ' Fifteen rows of fourteen cells each: row i starts at cell 42 + i * 14 and ends at 55 + i
        ' * 14. For i = 0 that is cells 42 to 55; for i = 14 it is 238 to 251, which is why the
        ' next single field reads cell 252.
        For i = 0 To 14
            If Trim(strFileLineData.strFileCellData(42 + i * 14)) <> "" Then
                ' XMLItemAcc2 gets the parent path, the 1-based row number and the leaf name "月"
                ' as separate arguments, so the same leaf in row 1 and row 15 differs only by that
                ' number.
                intSubRet = basXMLAccess.XMLItemAcc2(2, strFileLineData.strFileCellData(42 + i * 14), y2 & "被保険者期間算定対象期間_開始", CShort(i + 1), "月", objIXMLDOMNode)
                intMojiRet += intSubRet
            End If


            If Trim(strFileLineData.strFileCellData(43 + i * 14)) <> "" Then
                ' Start day sits one cell after start month; for row 2 (i = 1) these are cells 56
                ' and 57.
                intSubRet = basXMLAccess.XMLItemAcc2(2, strFileLineData.strFileCellData(43 + i * 14), y2 & "被保険者期間算定対象期間_開始", CShort(i + 1), "日", objIXMLDOMNode)
                intMojiRet += intSubRet
            End If
            '''-------------------------------------------------------------------------------------------

            '''-------------------------------------------------------------------------------------------
            If Trim(strFileLineData.strFileCellData(44 + i * 14)) <> "" Then
                ' End month and day use the "_終了" parent, mirroring the start pair written just
                ' above.
                intSubRet = basXMLAccess.XMLItemAcc2(2, strFileLineData.strFileCellData(44 + i * 14), y2 & "被保険者期間算定対象期間_終了", CShort(i + 1), "月", objIXMLDOMNode)
                intMojiRet += intSubRet
            End If

            If Trim(strFileLineData.strFileCellData(45 + i * 14)) <> "" Then
                intSubRet = basXMLAccess.XMLItemAcc2(2, strFileLineData.strFileCellData(45 + i * 14), y2 & "被保険者期間算定対象期間_終了", CShort(i + 1), "日", objIXMLDOMNode)
                intMojiRet += intSubRet
            End If
            '''-------------------------------------------------------------------------------------------

            '''-------------------------------------------------------------------------------------------
            If Trim(strFileLineData.strFileCellData(46 + i * 14)) <> "" Then
                ' Day counts, amounts and remarks pass the group itself, without y2's trailing
                ' slash, as the parent and the field name as the leaf, unlike the date parts,
                ' which pass a period element and "月" or "日".
                intSubRet = basXMLAccess.XMLItemAcc2(2, strFileLineData.strFileCellData(46 + i * 14), y & "休業等を開始した日前の賃金支払状況等2", CShort(i + 1), "被保険者期間算定対象期間_基礎日数", objIXMLDOMNode)
                intMojiRet += intSubRet
            End If
            '''-------------------------------------------------------------------------------------------

            '''-------------------------------------------------------------------------------------------
            If Trim(strFileLineData.strFileCellData(47 + i * 14)) <> "" Then
                ' The payment period repeats the insured-period layout four cells later in the
                ' row: start month at offset 5, start day at 6, end at 7 and 8.
                intSubRet = basXMLAccess.XMLItemAcc2(2, strFileLineData.strFileCellData(47 + i * 14), y2 & "賃金支払対象期間_開始", CShort(i + 1), "月", objIXMLDOMNode)
                intMojiRet += intSubRet
            End If

            If Trim(strFileLineData.strFileCellData(48 + i * 14)) <> "" Then
                intSubRet = basXMLAccess.XMLItemAcc2(2, strFileLineData.strFileCellData(48 + i * 14), y2 & "賃金支払対象期間_開始", CShort(i + 1), "日", objIXMLDOMNode)
                intMojiRet += intSubRet
            End If
            '''-------------------------------------------------------------------------------------------

            '''-------------------------------------------------------------------------------------------
            If Trim(strFileLineData.strFileCellData(49 + i * 14)) <> "" Then
                intSubRet = basXMLAccess.XMLItemAcc2(2, strFileLineData.strFileCellData(49 + i * 14), y2 & "賃金支払対象期間_終了", CShort(i + 1), "月", objIXMLDOMNode)
                intMojiRet += intSubRet
            End If

            If Trim(strFileLineData.strFileCellData(50 + i * 14)) <> "" Then
                intSubRet = basXMLAccess.XMLItemAcc2(2, strFileLineData.strFileCellData(50 + i * 14), y2 & "賃金支払対象期間_終了", CShort(i + 1), "日", objIXMLDOMNode)
                intMojiRet += intSubRet
            End If

            '''-------------------------------------------------------------------------------------------
            If Trim(strFileLineData.strFileCellData(51 + i * 14)) <> "" Then
                ' Cell 51 + i * 14 holds the day count for the payment period; for row 3 (i = 2)
                ' that is cell 79.
                intSubRet = basXMLAccess.XMLItemAcc2(2, strFileLineData.strFileCellData(51 + i * 14), y & "休業等を開始した日前の賃金支払状況等2", CShort(i + 1), "賃金支払対象期間_基礎日数", objIXMLDOMNode)
                intMojiRet += intSubRet
            End If

            '''-------------------------------------------------------------------------------------------
            If Trim(strFileLineData.strFileCellData(52 + i * 14)) <> "" Then
                ' Amount A, amount B and the total occupy offsets 10, 11 and 12 of each row and,
                ' as in the first group, are written without any arithmetic.
                intSubRet = basXMLAccess.XMLItemAcc2(2, strFileLineData.strFileCellData(52 + i * 14), y & "休業等を開始した日前の賃金支払状況等2", CShort(i + 1), "賃金額A", objIXMLDOMNode)
                intMojiRet += intSubRet
            End If

            If Trim(strFileLineData.strFileCellData(53 + i * 14)) <> "" Then
                intSubRet = basXMLAccess.XMLItemAcc2(2, strFileLineData.strFileCellData(53 + i * 14), y & "休業等を開始した日前の賃金支払状況等2", CShort(i + 1), "賃金額B", objIXMLDOMNode)
                intMojiRet += intSubRet
            End If

            If Trim(strFileLineData.strFileCellData(54 + i * 14)) <> "" Then
                intSubRet = basXMLAccess.XMLItemAcc2(2, strFileLineData.strFileCellData(54 + i * 14), y & "休業等を開始した日前の賃金支払状況等2", CShort(i + 1), "賃金額計", objIXMLDOMNode)
                intMojiRet += intSubRet
            End If

            ''--------------------------------------------------------------------------------------------
            If Trim(strFileLineData.strFileCellData(55 + i * 14)) <> "" Then
                ' Cell 55 + i * 14 is the last cell of row i; for i = 14 it is 251.
                intSubRet = basXMLAccess.XMLItemAcc2(2, strFileLineData.strFileCellData(55 + i * 14), y & "休業等を開始した日前の賃金支払状況等2", CShort(i + 1), "備考", objIXMLDOMNode)
                intMojiRet += intSubRet
            End If

        Next i


        '3行目-----------------------------------------------------------------------
        '''-------------------------------------------------------------------------------------------
        If Trim(strFileLineData.strFileCellData(252)) <> "" Then
            ' Cell 252 is the first cell after the fifteen rows, since 42 + 15 * 14 = 252.
            intSubRet = basXMLAccess.XMLItemWrite(strFileLineData.strFileCellData(252), y & "賃金に関する特記事項", objIXMLDOMNode)
            intMojiRet += intSubRet
        End If
        '''-------------------------------------------------------------------------------------------

        '''-------------------------------------------------------------------------------------------
        y2 = y & "休業開始時における雇用期間/"

        If Trim(strFileLineData.strFileCellData(253)) <> "" Then
            ' y2 now names the employment-period block; cell 254 is not read, so the end date
            ' starts at cell 255.
            intSubRet = basXMLAccess.XMLItemWrite(strFileLineData.strFileCellData(253), y2 & "雇用期間の定め", objIXMLDOMNode)
            intMojiRet += intSubRet
        End If
        '''-------------------------------------------------------------------------------------------

        '''-------------------------------------------------------------------------------------------
        If Trim(strFileLineData.strFileCellData(255)) <> "" Then
            ' The end date again arrives as separate year, month and day cells, 255 to 257.
            intSubRet = basXMLAccess.XMLItemWrite(strFileLineData.strFileCellData(255), y2 & "雇用期間_終了/年", objIXMLDOMNode)
            intMojiRet += intSubRet
        End If

        If Trim(strFileLineData.strFileCellData(256)) <> "" Then
            intSubRet = basXMLAccess.XMLItemWrite(strFileLineData.strFileCellData(256), y2 & "雇用期間_終了/月", objIXMLDOMNode)
            intMojiRet += intSubRet
        End If

        If Trim(strFileLineData.strFileCellData(257)) <> "" Then
            intSubRet = basXMLAccess.XMLItemWrite(strFileLineData.strFileCellData(257), y2 & "雇用期間_終了/日", objIXMLDOMNode)
            intMojiRet += intSubRet
        End If

        '''-------------------------------------------------------------------------------------------
        If Trim(strFileLineData.strFileCellData(258)) <> "" Then
            ' Cells 258 and 259 carry the length of the period as years and months, each written
            ' separately.
            intSubRet = basXMLAccess.XMLItemWrite(strFileLineData.strFileCellData(258), y2 & "雇用期間_年月数/年", objIXMLDOMNode)
            intMojiRet += intSubRet
        End If

        If Trim(strFileLineData.strFileCellData(259)) <> "" Then
            intSubRet = basXMLAccess.XMLItemWrite(strFileLineData.strFileCellData(259), y2 & "雇用期間_年月数/月", objIXMLDOMNode)
            intMojiRet += intSubRet
        End If
        '''-------------------------------------------------------------------------------------------

        '''-------------------------------------------------------------------------------------------
        y2 = y & "社会保険労務士記載欄/"
        ' Cell 260 is skipped; cells 261 to 269 fill the preparer block, beginning with the
        ' preparation date.
        If Trim(strFileLineData.strFileCellData(261)) <> "" Then
            intSubRet = basXMLAccess.XMLItemWrite(strFileLineData.strFileCellData(261), y2 & "作成年月日/年", objIXMLDOMNode)
            intMojiRet += intSubRet
        End If

        If Trim(strFileLineData.strFileCellData(262)) <> "" Then
            intSubRet = basXMLAccess.XMLItemWrite(strFileLineData.strFileCellData(262), y2 & "作成年月日/月", objIXMLDOMNode)
            intMojiRet += intSubRet
        End If

        If Trim(strFileLineData.strFileCellData(263)) <> "" Then
            intSubRet = basXMLAccess.XMLItemWrite(strFileLineData.strFileCellData(263), y2 & "作成年月日/日", objIXMLDOMNode)
            intMojiRet += intSubRet
        End If

        '''-------------------------------------------------------------------------------------------
        If Trim(strFileLineData.strFileCellData(264)) <> "" Then
            ' The submitter indication in cell 264 and the name in cell 265 are written
            ' independently, so either may be present alone.
            intSubRet = basXMLAccess.XMLItemWrite(strFileLineData.strFileCellData(264), y2 & "提出代行者_事務代理者の表示", objIXMLDOMNode)
            intMojiRet += intSubRet
        End If

        If Trim(strFileLineData.strFileCellData(265)) <> "" Then
            intSubRet = basXMLAccess.XMLItemWrite(strFileLineData.strFileCellData(265), y2 & "氏名", objIXMLDOMNode)
            intMojiRet += intSubRet
        End If

        '''-------------------------------------------------------------------------------------------
        If Trim(strFileLineData.strFileCellData(266)) <> "" Then
            ' The preparer's phone number is split into three cells, 266 to 268, like the other
            ' phone numbers in this form.
            intSubRet = basXMLAccess.XMLItemWrite(strFileLineData.strFileCellData(266), y2 & "電話番号/市外局番", objIXMLDOMNode)
            intMojiRet += intSubRet
        End If

        If Trim(strFileLineData.strFileCellData(267)) <> "" Then
            intSubRet = basXMLAccess.XMLItemWrite(strFileLineData.strFileCellData(267), y2 & "電話番号/市内局番", objIXMLDOMNode)
            intMojiRet += intSubRet
        End If

        If Trim(strFileLineData.strFileCellData(268)) <> "" Then
            intSubRet = basXMLAccess.XMLItemWrite(strFileLineData.strFileCellData(268), y2 & "電話番号/加入者番号", objIXMLDOMNode)
            intMojiRet += intSubRet
        End If

        ''-------------------------------------------------------------------------------------------
        If Trim(strFileLineData.strFileCellData(269)) <> "" Then
            ' Cell 269 is the last field of the first form; cells 270 to 281 are not read, and the
            ' continuation sheet starts at cell 282.
            intSubRet = basXMLAccess.XMLItemWrite(strFileLineData.strFileCellData(269), y2 & "付記欄", objIXMLDOMNode)
            intMojiRet += intSubRet
        End If


        '2教示続紙---------------------------------------------------------------------------

        '2行目-----------------------------------------------------------------------

        '''-------------------------------------------------------------------------------------------
        y = "A-250077-002_2/続紙/"
        ' y now names the continuation sheet under the second form, so every table path below
        ' falls under "A-250077-002_2/続紙/" instead of the first form.
        y2 = y & "休業等を開始した日前の賃金支払状況等2/"
        ' Same fifteen-by-fourteen layout as the first table, shifted by 240 cells: row i starts
        ' at 282 + i * 14, so i = 0 covers 282 to 295 and i = 14 covers 478 to 491.
        For i = 0 To 14
            If Trim(strFileLineData.strFileCellData(282 + i * 14)) <> "" Then
                intSubRet = basXMLAccess.XMLItemAcc2(2, strFileLineData.strFileCellData(282 + i * 14), y2 & "被保険者期間算定対象期間_開始", CShort(i + 1), "月", objIXMLDOMNode)
                intMojiRet += intSubRet
            End If


            ' Offsets inside a row match the first table exactly; for row 1 (i = 0) start month
            ' and day are cells 282 and 283.
            If Trim(strFileLineData.strFileCellData(283 + i * 14)) <> "" Then
                intSubRet = basXMLAccess.XMLItemAcc2(2, strFileLineData.strFileCellData(283 + i * 14), y2 & "被保険者期間算定対象期間_開始", CShort(i + 1), "日", objIXMLDOMNode)
                intMojiRet += intSubRet
            End If
            '''-------------------------------------------------------------------------------------------

            '''-------------------------------------------------------------------------------------------
            If Trim(strFileLineData.strFileCellData(284 + i * 14)) <> "" Then
                intSubRet = basXMLAccess.XMLItemAcc2(2, strFileLineData.strFileCellData(284 + i * 14), y2 & "被保険者期間算定対象期間_終了", CShort(i + 1), "月", objIXMLDOMNode)
                intMojiRet += intSubRet
            End If

            If Trim(strFileLineData.strFileCellData(285 + i * 14)) <> "" Then
                intSubRet = basXMLAccess.XMLItemAcc2(2, strFileLineData.strFileCellData(285 + i * 14), y2 & "被保険者期間算定対象期間_終了", CShort(i + 1), "日", objIXMLDOMNode)
                intMojiRet += intSubRet
            End If
            '''-------------------------------------------------------------------------------------------

            '''-------------------------------------------------------------------------------------------
            If Trim(strFileLineData.strFileCellData(286 + i * 14)) <> "" Then
                ' As in the first table, day counts use the group name plus a leaf name; the group
                ' now resolves under the continuation sheet because y was changed above.
                intSubRet = basXMLAccess.XMLItemAcc2(2, strFileLineData.strFileCellData(286 + i * 14), y & "休業等を開始した日前の賃金支払状況等2", CShort(i + 1), "被保険者期間算定対象期間_基礎日数", objIXMLDOMNode)
                intMojiRet += intSubRet
            End If
            '''-------------------------------------------------------------------------------------------

            '''-------------------------------------------------------------------------------------------
            If Trim(strFileLineData.strFileCellData(287 + i * 14)) <> "" Then
                ' Payment-period dates follow at offsets 5 to 8; for the last row (i = 14) they
                ' are cells 483 to 486.
                intSubRet = basXMLAccess.XMLItemAcc2(2, strFileLineData.strFileCellData(287 + i * 14), y2 & "賃金支払対象期間_開始", CShort(i + 1), "月", objIXMLDOMNode)
                intMojiRet += intSubRet
            End If

            If Trim(strFileLineData.strFileCellData(288 + i * 14)) <> "" Then
                intSubRet = basXMLAccess.XMLItemAcc2(2, strFileLineData.strFileCellData(288 + i * 14), y2 & "賃金支払対象期間_開始", CShort(i + 1), "日", objIXMLDOMNode)
                intMojiRet += intSubRet
            End If
            '''-------------------------------------------------------------------------------------------

            '''-------------------------------------------------------------------------------------------
            If Trim(strFileLineData.strFileCellData(289 + i * 14)) <> "" Then
                intSubRet = basXMLAccess.XMLItemAcc2(2, strFileLineData.strFileCellData(289 + i * 14), y2 & "賃金支払対象期間_終了", CShort(i + 1), "月", objIXMLDOMNode)
                intMojiRet += intSubRet
            End If

            If Trim(strFileLineData.strFileCellData(290 + i * 14)) <> "" Then
                intSubRet = basXMLAccess.XMLItemAcc2(2, strFileLineData.strFileCellData(290 + i * 14), y2 & "賃金支払対象期間_終了", CShort(i + 1), "日", objIXMLDOMNode)
                intMojiRet += intSubRet
            End If

            '''-------------------------------------------------------------------------------------------
            If Trim(strFileLineData.strFileCellData(291 + i * 14)) <> "" Then
                intSubRet = basXMLAccess.XMLItemAcc2(2, strFileLineData.strFileCellData(291 + i * 14), y & "休業等を開始した日前の賃金支払状況等2", CShort(i + 1), "賃金支払対象期間_基礎日数", objIXMLDOMNode)
                intMojiRet += intSubRet
            End If

            '''-------------------------------------------------------------------------------------------
            If Trim(strFileLineData.strFileCellData(292 + i * 14)) <> "" Then
                ' Amounts sit at offsets 10 to 12; for i = 0 these are cells 292, 293 and 294.
                intSubRet = basXMLAccess.XMLItemAcc2(2, strFileLineData.strFileCellData(292 + i * 14), y & "休業等を開始した日前の賃金支払状況等2", CShort(i + 1), "賃金額A", objIXMLDOMNode)
                intMojiRet += intSubRet
            End If

            If Trim(strFileLineData.strFileCellData(293 + i * 14)) <> "" Then
                intSubRet = basXMLAccess.XMLItemAcc2(2, strFileLineData.strFileCellData(293 + i * 14), y & "休業等を開始した日前の賃金支払状況等2", CShort(i + 1), "賃金額B", objIXMLDOMNode)
                intMojiRet += intSubRet
            End If

            If Trim(strFileLineData.strFileCellData(294 + i * 14)) <> "" Then
                intSubRet = basXMLAccess.XMLItemAcc2(2, strFileLineData.strFileCellData(294 + i * 14), y & "休業等を開始した日前の賃金支払状況等2", CShort(i + 1), "賃金額計", objIXMLDOMNode)
                intMojiRet += intSubRet
            End If

            ''--------------------------------------------------------------------------------------------
            If Trim(strFileLineData.strFileCellData(295 + i * 14)) <> "" Then
                ' Remarks are the last cell of each row; for i = 14 that is cell 491, directly
                ' before the notes cell read next.
                intSubRet = basXMLAccess.XMLItemAcc2(2, strFileLineData.strFileCellData(295 + i * 14), y & "休業等を開始した日前の賃金支払状況等2", CShort(i + 1), "備考", objIXMLDOMNode)
                intMojiRet += intSubRet
            End If

        Next i


        '3行目-----------------------------------------------------------------------
        '''-------------------------------------------------------------------------------------------
        If Trim(strFileLineData.strFileCellData(492)) <> "" Then
            ' y still holds the continuation-sheet prefix here, so this notes field lands under
            ' "続紙", not under the first form as cell 252 did.
            intSubRet = basXMLAccess.XMLItemWrite(strFileLineData.strFileCellData(492), y & "賃金に関する特記事項", objIXMLDOMNode)
            intMojiRet += intSubRet
        End If

        ' Reset to the second form's root so the two flags are written beside the continuation
        ' sheet rather than inside it.
        y = "A-250077-002_2/"
        If Trim(strFileLineData.strFileCellData(493)) <> "" Then
            ' Cells 493 and 494 are the last cells read; 493 follows directly after the
            ' continuation table's notes cell 492.
            intSubRet = basXMLAccess.XMLItemWrite(strFileLineData.strFileCellData(493), y & "check_flg", objIXMLDOMNode)
            intMojiRet += intSubRet
        End If

        If Trim(strFileLineData.strFileCellData(494)) <> "" Then
            intSubRet = basXMLAccess.XMLItemWrite(strFileLineData.strFileCellData(494), y & "check_flg2", objIXMLDOMNode)
            intMojiRet += intSubRet
        End If


        '文字種チェック等でエラー
        If intMojiRet <> SUB_NORMAL Then
            ' Checked once after all writes: a non-zero total means at least one write returned a
            ' non-zero code, and the document is then neither saved nor moved.
            Call basErrLogMake.ErrLogMake(-40, intSinseiNum, "")          '-40:文字種違反
            ' Releasing both references before leaving frees the DOM objects on this path; the
            ' same pair of lines repeats on each later exit.
            objIXMLDOMNode = Nothing
            objXMLDOM = Nothing
            Exit Function
        End If

        ' Saves to the working-file path, not the template path, so the template stays as it was
        ' copied from.
        intSubRet = basXMLAccess.XMLSave(strOutPutTempFileXMLName, objXMLDOM)
        If intSubRet <> SUB_NORMAL Then
            ' A failed save stops before AppointSetFolder, so no file is handed on and the return
            ' value stays -1.
            Call basErrLogMake.ErrLogMake(-46, intSinseiNum, "")          '-46:XMLセーブ処理失敗
            objIXMLDOMNode = Nothing
            objXMLDOM = Nothing
            Exit Function
        End If

        '出来上がったXMLファイルを、所定のフォルダに移動し、
        '返り値に現在のファイル名を設定する
        output_data = basIkkatuRun.GetFileName(strOutPutTempFileXMLName)
        ' intSinSetNum is passed as intSinSetNum + 1, so set 0 becomes 1; the same +1 appears in
        ' the log message below, keeping the folder number and the logged set number equal.
        intSubRet = basIkkatuRun.AppointSetFolder(strOutPutTempFileXMLName, CShort(intSinSetNum + 1), output_data)
        If intSubRet <> SUB_NORMAL Then
            ' A failure here leaves strSinseiUnit untouched, because the file name is stored only
            ' after this check passes.
            Call basErrLogMake.ErrLogMake(-41, intSinseiNum, "")          '-41:申請書別フォルダ作成・ファイル移動・ファイル名取得・書式変換処理失敗
            objIXMLDOMNode = Nothing
            objXMLDOM = Nothing
            Exit Function
        End If

        ' Only index 0 of strTempFileName is filled; this function produces one file per call.
        strSinseiUnit.strTempFileName(0) = output_data
        Call basIkkatu.GSLogOut(CStr(intSinSetNum + 1) & " セット目 申請書ファイル作成 完了!")
        objIXMLDOMNode = Nothing
        objXMLDOM = Nothing
        ' Reached only when the load, the write total, the save and the move all passed; every
        ' earlier exit keeps the -1 set at the start.
        SetXML20631_2 = 0
    End Function

End Module
