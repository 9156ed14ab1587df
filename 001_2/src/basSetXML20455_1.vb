' Builds one filled-in XML application form from a single parsed input line and files it into a
' numbered set folder. A fixed template is copied to a working file, XMLLoad opens it and hands
' back the node under DataRoot/A-250240-001_1, and each non-blank input cell is written through
' XMLItemWrite to a child path relative to that node. Every write result is added to one error
' counter. Only if that counter ends at zero is the document saved, placed by AppointSetFolder and
' its name recorded in the caller's unit. Each failure stage logs its own ErrLogMake code and
' returns -1.
Option Strict Off
Option Explicit On

Imports VB = Microsoft.VisualBasic
Module basSetXML20455_1
    ''' <summary>
    ''' Returns 0 only when the load, every item write, the save and the folder placement all
    ''' succeed; otherwise returns -1 with strSinseiUnit left unchanged. strFileLineData supplies
    ''' values by fixed cell index. intSinSetNum is treated as zero-based, because the folder
    ''' placement and the log both use intSinSetNum + 1. The instance number given to ErrLogMake
    ''' comes from basIkkatuRun.intSinseiNum, not from intSinSetNum.
    ''' </summary>
    Public Function SetXML20455_1(ByRef strFileLineData As T_FileData, ByVal intSinSetNum As Short, ByRef strSinseiUnit As ikkatuSinFileUnit) As Short
        '    機能      :XMLから数値のセットを行う
        '
        '    返り値    :0  処理成功
        '              :-1 処理失敗
        '
        '    機能説明  :書式に基づきXMLへデータをセットする
        '
        '    備考      :
        '
        '   作成日     :2002/09/10
        '-------------------------------------------------------------------
        Dim rtn As Short
        ' Running sum of every XMLItemWrite result. It starts at the Short default of 0, so it
        ' stays 0 only while the writes return 0, and any nonzero total blocks the save below.
        Dim errcnt As Short
        Dim strFileName As String
        ' The whole document, which is what XMLSave writes back; nodeValue only points to a node
        ' inside it, so the writes made through nodeValue reach the saved file through this
        ' object.
        Dim rsXML As MSXML2.DOMDocument60
        Dim fileXMLSave As String
        ' Base node that XMLLoad hands back; every item path below is resolved relative to it.
        Dim nodeValue As MSXML2.IXMLDOMNode
        Dim strTemp As String
        ' Joined result of the two cells that make up the personal number, built only when one of
        ' those cells is filled.
        Dim strKojinNo As String

        ' The instance is created before the load so XMLLoad has a document object to fill.
        rsXML = New MSXML2.DOMDocument60

        nodeValue = Nothing

        ' Failure is set first so every early Exit Function below returns -1 with no further
        ' assignment; only the last line of the method switches the result to 0.
        SetXML20455_1 = -1

        ' The template path is fixed and sits in the XML folder under the application's own
        ' directory.
        fileXMLSave = My.Application.Info.DirectoryPath & "\XML\" & "495000020455029999.xml"
        ' All writes go to a copy, so the template itself stays unchanged for later calls. The
        ' copy has a fixed name, so every call reuses the same working path.
        FileSystem.FileCopy(fileXMLSave, My.Application.Info.DirectoryPath & "\XML\" & "495000020455029999_01.xml")

        strTemp = My.Application.Info.DirectoryPath & "\XML\" & "495000020455029999_01.xml"

        ' The second argument picks the form's root node; item paths such as "被保険者番号/被保険者番号4桁" are
        ' then looked up beneath it.
        rtn = basXMLAccess.XMLLoad(strTemp, "DataRoot/A-250240-001_1", rsXML, nodeValue)
        If rtn <> 0 Then
            ' XMLファイル読込時にエラーが発生しました。
            Call ErrLogMake(-42, basIkkatuRun.intSinseiNum, "")
            ' A load failure is logged with code -42 and returns the -1 set earlier, before any
            ' cell is read.
            Exit Function
        End If


        '各申請項目へ値のセット
        '   被保険者番号
        If (Trim(strFileLineData.strFileCellData(3)) <> "") Then
            '被保険者番号4桁
            rtn = XMLItemWrite(strFileLineData.strFileCellData(3), "被保険者番号/被保険者番号4桁", nodeValue)
            ' A cell is written only when its trimmed text is non-empty, but the value passed on
            ' is the cell as read, not the trimmed text. A blank cell leaves whatever the template
            ' already holds at that path.
            errcnt = errcnt + rtn
        End If
        If (Trim(strFileLineData.strFileCellData(4)) <> "") Then
            '被保険者番号6桁
            rtn = XMLItemWrite(strFileLineData.strFileCellData(4), "被保険者番号/被保険者番号6桁", nodeValue)
            errcnt = errcnt + rtn
        End If
        If (Trim(strFileLineData.strFileCellData(5)) <> "") Then
            '被保険者番号CD
            rtn = XMLItemWrite(strFileLineData.strFileCellData(5), "被保険者番号/被保険者番号CD", nodeValue)
            errcnt = errcnt + rtn
        End If

        '   資格取得年月日
        If (Trim(strFileLineData.strFileCellData(6)) <> "") Then
            ' Cells 6 to 9 split one date into four nodes: era, year, month and day, each written
            ' separately. The same four-way split is used for cells 32–35 and 41–44.
            rtn = XMLItemWrite(strFileLineData.strFileCellData(6), "資格取得年月日/年号", nodeValue)
            errcnt = errcnt + rtn
        End If
        If (Trim(strFileLineData.strFileCellData(7)) <> "") Then
            rtn = XMLItemWrite(strFileLineData.strFileCellData(7), "資格取得年月日/年", nodeValue)
            errcnt = errcnt + rtn
        End If
        If (Trim(strFileLineData.strFileCellData(8)) <> "") Then
            rtn = XMLItemWrite(strFileLineData.strFileCellData(8), "資格取得年月日/月", nodeValue)
            errcnt = errcnt + rtn
        End If
        If (Trim(strFileLineData.strFileCellData(9)) <> "") Then
            rtn = XMLItemWrite(strFileLineData.strFileCellData(9), "資格取得年月日/日", nodeValue)
            errcnt = errcnt + rtn
        End If


        '事業所番号
        If (Trim(strFileLineData.strFileCellData(10)) <> "") Then
            '事業所番号4桁
            rtn = XMLItemWrite(strFileLineData.strFileCellData(10), "事業所番号/事業所番号4桁", nodeValue)
            ' Cells 10 to 12 fill the three parts of the office number, in the same 4-digit,
            ' 6-digit, check-digit order that cells 3 to 5 use for the insured person's number.
            errcnt = errcnt + rtn
        End If
        If (Trim(strFileLineData.strFileCellData(11)) <> "") Then
            '事業所番号6桁
            rtn = XMLItemWrite(strFileLineData.strFileCellData(11), "事業所番号/事業所番号6桁", nodeValue)
            errcnt = errcnt + rtn
        End If
        If (Trim(strFileLineData.strFileCellData(12)) <> "") Then
            '事業所番号CD
            rtn = XMLItemWrite(strFileLineData.strFileCellData(12), "事業所番号/事業所番号CD", nodeValue)
            errcnt = errcnt + rtn
        End If

        ' Cell 13 is not read. Cells 14 to 28 come in three groups of five, one per target month:
        ' era, year, month, wage paid and days with reduced wages. Each group starts five cells
        ' after the previous one, for example 14, 19 and 24 for the era nodes of months 1, 2 and
        ' 3.
        If (Trim(strFileLineData.strFileCellData(14)) <> "") Then
            '賃金支払状況_支給対象年月1/年号
            rtn = XMLItemWrite(strFileLineData.strFileCellData(14), "賃金支払状況/賃金支払状況_支給対象年月1/年号", nodeValue)
            errcnt = errcnt + rtn
        End If
        If (Trim(strFileLineData.strFileCellData(15)) <> "") Then
            '賃金支払状況_支給対象年月1/年
            rtn = XMLItemWrite(strFileLineData.strFileCellData(15), "賃金支払状況/賃金支払状況_支給対象年月1/年", nodeValue)
            errcnt = errcnt + rtn
        End If
        If (Trim(strFileLineData.strFileCellData(16)) <> "") Then
            '賃金支払状況_支給対象年月1/月
            rtn = XMLItemWrite(strFileLineData.strFileCellData(16), "賃金支払状況/賃金支払状況_支給対象年月1/月", nodeValue)
            errcnt = errcnt + rtn
        End If
        If (Trim(strFileLineData.strFileCellData(17)) <> "") Then
            '支給対象月に支払われた賃金額1
            rtn = XMLItemWrite(strFileLineData.strFileCellData(17), "賃金支払状況/支給対象月に支払われた賃金額1", nodeValue)
            errcnt = errcnt + rtn
        End If
        If (Trim(strFileLineData.strFileCellData(18)) <> "") Then
            '賃金の減額のあった日数1
            rtn = XMLItemWrite(strFileLineData.strFileCellData(18), "賃金支払状況/賃金の減額のあった日数1", nodeValue)
            errcnt = errcnt + rtn
        End If
        If (Trim(strFileLineData.strFileCellData(19)) <> "") Then
            '賃金支払状況_支給対象年月2/年号
            rtn = XMLItemWrite(strFileLineData.strFileCellData(19), "賃金支払状況/賃金支払状況_支給対象年月2/年号", nodeValue)
            errcnt = errcnt + rtn
        End If
        If (Trim(strFileLineData.strFileCellData(20)) <> "") Then
            '賃金支払状況_支給対象年月2/年
            rtn = XMLItemWrite(strFileLineData.strFileCellData(20), "賃金支払状況/賃金支払状況_支給対象年月2/年", nodeValue)
            errcnt = errcnt + rtn
        End If
        If (Trim(strFileLineData.strFileCellData(21)) <> "") Then
            '賃金支払状況_支給対象年月2/月
            rtn = XMLItemWrite(strFileLineData.strFileCellData(21), "賃金支払状況/賃金支払状況_支給対象年月2/月", nodeValue)
            errcnt = errcnt + rtn
        End If
        If (Trim(strFileLineData.strFileCellData(22)) <> "") Then
            '支給対象月に支払われた賃金額2
            rtn = XMLItemWrite(strFileLineData.strFileCellData(22), "賃金支払状況/支給対象月に支払われた賃金額2", nodeValue)
            errcnt = errcnt + rtn
        End If
        If (Trim(strFileLineData.strFileCellData(23)) <> "") Then
            '賃金の減額のあった日数2
            rtn = XMLItemWrite(strFileLineData.strFileCellData(23), "賃金支払状況/賃金の減額のあった日数2", nodeValue)
            errcnt = errcnt + rtn
        End If
        If (Trim(strFileLineData.strFileCellData(24)) <> "") Then
            '賃金支払状況_支給対象年月3/年号
            rtn = XMLItemWrite(strFileLineData.strFileCellData(24), "賃金支払状況/賃金支払状況_支給対象年月3/年号", nodeValue)
            errcnt = errcnt + rtn
        End If
        If (Trim(strFileLineData.strFileCellData(25)) <> "") Then
            '賃金支払状況_支給対象年月3/年
            rtn = XMLItemWrite(strFileLineData.strFileCellData(25), "賃金支払状況/賃金支払状況_支給対象年月3/年", nodeValue)
            errcnt = errcnt + rtn
        End If
        If (Trim(strFileLineData.strFileCellData(26)) <> "") Then
            '賃金支払状況_支給対象年月3/月
            rtn = XMLItemWrite(strFileLineData.strFileCellData(26), "賃金支払状況/賃金支払状況_支給対象年月3/月", nodeValue)
            errcnt = errcnt + rtn
        End If
        If (Trim(strFileLineData.strFileCellData(27)) <> "") Then
            '支給対象月に支払われた賃金額3
            rtn = XMLItemWrite(strFileLineData.strFileCellData(27), "賃金支払状況/支給対象月に支払われた賃金額3", nodeValue)
            errcnt = errcnt + rtn
        End If
        If (Trim(strFileLineData.strFileCellData(28)) <> "") Then
            '賃金の減額のあった日数3
            rtn = XMLItemWrite(strFileLineData.strFileCellData(28), "賃金支払状況/賃金の減額のあった日数3", nodeValue)
            errcnt = errcnt + rtn
        End If
        ' Cells 29 to 31 go to three separate top-level note nodes, not to nodes under 賃金支払状況.
        If (Trim(strFileLineData.strFileCellData(29)) <> "") Then
            'その他賃金に関する特記事項1
            rtn = XMLItemWrite(strFileLineData.strFileCellData(29), "その他賃金に関する特記事項1", nodeValue)
            errcnt = errcnt + rtn
        End If
        If (Trim(strFileLineData.strFileCellData(30)) <> "") Then
            'その他賃金に関する特記事項2
            rtn = XMLItemWrite(strFileLineData.strFileCellData(30), "その他賃金に関する特記事項2", nodeValue)
            errcnt = errcnt + rtn
        End If
        If (Trim(strFileLineData.strFileCellData(31)) <> "") Then
            'その他賃金に関する特記事項3
            rtn = XMLItemWrite(strFileLineData.strFileCellData(31), "その他賃金に関する特記事項3", nodeValue)
            errcnt = errcnt + rtn
        End If
        ' Cells 32 to 35 hold the certification date, split into era, year, month and day.
        If (Trim(strFileLineData.strFileCellData(32)) <> "") Then
            '証明年月日/年号
            rtn = XMLItemWrite(strFileLineData.strFileCellData(32), "証明年月日/年号", nodeValue)
            errcnt = errcnt + rtn
        End If
        If (Trim(strFileLineData.strFileCellData(33)) <> "") Then
            '証明年月日/年
            rtn = XMLItemWrite(strFileLineData.strFileCellData(33), "証明年月日/年", nodeValue)
            errcnt = errcnt + rtn
        End If
        If (Trim(strFileLineData.strFileCellData(34)) <> "") Then
            '証明年月日/月
            rtn = XMLItemWrite(strFileLineData.strFileCellData(34), "証明年月日/月", nodeValue)
            errcnt = errcnt + rtn
        End If
        If (Trim(strFileLineData.strFileCellData(35)) <> "") Then
            '証明年月日/日
            rtn = XMLItemWrite(strFileLineData.strFileCellData(35), "証明年月日/日", nodeValue)
            errcnt = errcnt + rtn
        End If
        If (Trim(strFileLineData.strFileCellData(36)) <> "") Then
            '事業所名_所在地
            rtn = XMLItemWrite(strFileLineData.strFileCellData(36), "事業所名_所在地", nodeValue)
            errcnt = errcnt + rtn
        End If
        ' A telephone number is split over three nodes: area code, local exchange and subscriber
        ' number. Cells 68 to 70 use the same layout under the labour consultant section.
        If (Trim(strFileLineData.strFileCellData(37)) <> "") Then
            '事業所名_電話番号/市外局番
            rtn = XMLItemWrite(strFileLineData.strFileCellData(37), "事業所名_電話番号/市外局番", nodeValue)
            errcnt = errcnt + rtn
        End If
        If (Trim(strFileLineData.strFileCellData(38)) <> "") Then
            '事業所名_電話番号/市内局番
            rtn = XMLItemWrite(strFileLineData.strFileCellData(38), "事業所名_電話番号/市内局番", nodeValue)
            errcnt = errcnt + rtn
        End If
        If (Trim(strFileLineData.strFileCellData(39)) <> "") Then
            '事業所名_電話番号/加入者番号
            rtn = XMLItemWrite(strFileLineData.strFileCellData(39), "事業所名_電話番号/加入者番号", nodeValue)
            errcnt = errcnt + rtn
        End If
        ' Cell 40 is written to the node 事業主氏名 itself, not to a node with the _名称 suffix.
        If (Trim(strFileLineData.strFileCellData(40)) <> "") Then
            '事業主氏名_名称
            rtn = XMLItemWrite(strFileLineData.strFileCellData(40), "事業主氏名", nodeValue)
            errcnt = errcnt + rtn
        End If
        If (Trim(strFileLineData.strFileCellData(41)) <> "") Then
            '申請年月日/年号
            rtn = XMLItemWrite(strFileLineData.strFileCellData(41), "申請年月日/年号", nodeValue)
            errcnt = errcnt + rtn
        End If
        If (Trim(strFileLineData.strFileCellData(42)) <> "") Then
            '申請年月日/年
            rtn = XMLItemWrite(strFileLineData.strFileCellData(42), "申請年月日/年", nodeValue)
            errcnt = errcnt + rtn
        End If
        If (Trim(strFileLineData.strFileCellData(43)) <> "") Then
            '申請年月日/月
            rtn = XMLItemWrite(strFileLineData.strFileCellData(43), "申請年月日/月", nodeValue)
            errcnt = errcnt + rtn
        End If
        If (Trim(strFileLineData.strFileCellData(44)) <> "") Then
            '申請年月日/日
            rtn = XMLItemWrite(strFileLineData.strFileCellData(44), "申請年月日/日", nodeValue)
            errcnt = errcnt + rtn
        End If
        ' Cell 45 goes to a single top-level node, with no split.
        If (Trim(strFileLineData.strFileCellData(45)) <> "") Then
            'あて先
            rtn = XMLItemWrite(strFileLineData.strFileCellData(45), "あて先", nodeValue)
            errcnt = errcnt + rtn
        End If

        If (Trim(strFileLineData.strFileCellData(46)) <> "") Then
            '申請者氏名_フリガナ
            rtn = XMLItemWrite(strFileLineData.strFileCellData(46), "申請者氏名_フリガナ", nodeValue)
            errcnt = errcnt + rtn
        End If
        If (Trim(strFileLineData.strFileCellData(47)) <> "") Then
            '申請者氏名
            rtn = XMLItemWrite(strFileLineData.strFileCellData(47), "申請者氏名", nodeValue)
            errcnt = errcnt + rtn
        End If

        '払渡希望金融機関
        If (Trim(strFileLineData.strFileCellData(48)) <> "") Then
            '金融機関フリガナ
            rtn = XMLItemWrite(strFileLineData.strFileCellData(48), "払渡希望金融機関/金融機関フリガナ", nodeValue)
            errcnt = errcnt + rtn
        End If
        If (Trim(strFileLineData.strFileCellData(49)) <> "") Then
            '金融機関名
            rtn = XMLItemWrite(strFileLineData.strFileCellData(49), "払渡希望金融機関/金融機関名", nodeValue)
            errcnt = errcnt + rtn
        End If
        ' Cells 48 to 53 fill the ordinary bank details under 払渡希望金融機関. The postal-bank fields in
        ' cells 71 and 72 are written later, under the same parent but in the ゆうちょ銀行 sub-node.
        If (Trim(strFileLineData.strFileCellData(50)) <> "") Then
            '本店支店区分
            rtn = XMLItemWrite(strFileLineData.strFileCellData(50), "払渡希望金融機関/本店支店区分", nodeValue)
            errcnt = errcnt + rtn
        End If
        If (Trim(strFileLineData.strFileCellData(51)) <> "") Then
            '金融機関コード
            rtn = XMLItemWrite(strFileLineData.strFileCellData(51), "払渡希望金融機関/金融機関コード", nodeValue)
            errcnt = errcnt + rtn
        End If
        If (Trim(strFileLineData.strFileCellData(52)) <> "") Then
            '店舗コード
            rtn = XMLItemWrite(strFileLineData.strFileCellData(52), "払渡希望金融機関/店舗コード", nodeValue)
            errcnt = errcnt + rtn
        End If
        If (Trim(strFileLineData.strFileCellData(53)) <> "") Then
            '預金通帳の口座番号
            rtn = XMLItemWrite(strFileLineData.strFileCellData(53), "払渡希望金融機関/預金通帳の口座番号", nodeValue)
            errcnt = errcnt + rtn
        End If

        If (Trim(strFileLineData.strFileCellData(54)) <> "") Then
            '備考/賃金締切日
            rtn = XMLItemWrite(strFileLineData.strFileCellData(54), "備考/賃金締切日", nodeValue)
            errcnt = errcnt + rtn
        End If
        ' Cell 55 is written to the node 賃金支払日_当翌月, and cell 56 is written to 賃金支払日; they are two
        ' separate nodes under 備考.
        If (Trim(strFileLineData.strFileCellData(55)) <> "") Then
            '備考/賃金支払日コード
            rtn = XMLItemWrite(strFileLineData.strFileCellData(55), "備考/賃金支払日_当翌月", nodeValue)
            errcnt = errcnt + rtn
        End If
        '賃金支払日
        If (Trim(strFileLineData.strFileCellData(56)) <> "") Then
            rtn = XMLItemWrite(strFileLineData.strFileCellData(56), "備考/賃金支払日", nodeValue)
            errcnt = errcnt + rtn
        End If
        '賃金形態 (月日時間給）
        If (Trim(strFileLineData.strFileCellData(57)) <> "") Then
            ' Cells 57 and 58 fill two separate wage-form nodes, so both can be written when both
            ' cells are filled.
            rtn = XMLItemWrite(strFileLineData.strFileCellData(57), "備考/賃金形態_月日時間給", nodeValue)
            errcnt = errcnt + rtn
        End If
        '賃金形態 （その他）
        If (Trim(strFileLineData.strFileCellData(58)) <> "") Then
            rtn = XMLItemWrite(strFileLineData.strFileCellData(58), "備考/賃金形態_その他", nodeValue)
            errcnt = errcnt + rtn
        End If

        '所定労働日数 5欄
        If (Trim(strFileLineData.strFileCellData(59)) <> "") Then
            ' Cells 59 to 61 write the scheduled working days to three nodes under 備考, named after
            ' form columns 5, 9 and 13.
            rtn = XMLItemWrite(strFileLineData.strFileCellData(59), "備考/所定労働日数_5欄", nodeValue)
            errcnt = errcnt + rtn
        End If

        '所定労働日数 9欄
        If (Trim(strFileLineData.strFileCellData(60)) <> "") Then
            rtn = XMLItemWrite(strFileLineData.strFileCellData(60), "備考/所定労働日数_9欄", nodeValue)
            errcnt = errcnt + rtn
        End If

        '所定労働日数 13欄
        If (Trim(strFileLineData.strFileCellData(61)) <> "") Then
            rtn = XMLItemWrite(strFileLineData.strFileCellData(61), "備考/所定労働日数_13欄", nodeValue)
            errcnt = errcnt + rtn
        End If

        '通勤手当の有無
        If (Trim(strFileLineData.strFileCellData(62)) <> "") Then
            ' Cells 62 to 64 cover the commuting allowance: whether it is paid, its period, and a
            ' free-text period for other cases.
            rtn = XMLItemWrite(strFileLineData.strFileCellData(62), "備考/通勤手当の有無", nodeValue)
            errcnt = errcnt + rtn
        End If
        '通勤手当の期間
        If (Trim(strFileLineData.strFileCellData(63)) <> "") Then
            rtn = XMLItemWrite(strFileLineData.strFileCellData(63), "備考/通勤手当の期間", nodeValue)
            errcnt = errcnt + rtn
        End If
        '通勤手当の期間_その他
        If (Trim(strFileLineData.strFileCellData(64)) <> "") Then
            rtn = XMLItemWrite(strFileLineData.strFileCellData(64), "備考/通勤手当の期間_その他", nodeValue)
            errcnt = errcnt + rtn
        End If

        'その他備考
        If (Trim(strFileLineData.strFileCellData(65)) <> "") Then
            '備考/備考_申請者
            rtn = XMLItemWrite(strFileLineData.strFileCellData(65), "備考/備考_申請者", nodeValue)
            errcnt = errcnt + rtn
        End If

        ' Cells 66 to 70 fill the labour consultant section; the phone number uses the same
        ' three-part split as the office phone.
        If (Trim(strFileLineData.strFileCellData(66)) <> "") Then
            '社会保険労務士記載欄/作成年月日_提出代行者
            rtn = XMLItemWrite(strFileLineData.strFileCellData(66), "社会保険労務士記載欄/作成年月日_提出代行者", nodeValue)
            errcnt = errcnt + rtn
        End If
        If (Trim(strFileLineData.strFileCellData(67)) <> "") Then
            '社会保険労務士記載欄/氏名
            rtn = XMLItemWrite(strFileLineData.strFileCellData(67), "社会保険労務士記載欄/氏名", nodeValue)
            errcnt = errcnt + rtn
        End If
        If (Trim(strFileLineData.strFileCellData(68)) <> "") Then
            '社会保険労務士記載欄/電話番号/市外局番
            rtn = XMLItemWrite(strFileLineData.strFileCellData(68), "社会保険労務士記載欄/電話番号/市外局番", nodeValue)
            errcnt = errcnt + rtn
        End If
        If (Trim(strFileLineData.strFileCellData(69)) <> "") Then
            '社会保険労務士記載欄/電話番号/市内局番
            rtn = XMLItemWrite(strFileLineData.strFileCellData(69), "社会保険労務士記載欄/電話番号/市内局番", nodeValue)
            errcnt = errcnt + rtn
        End If
        If (Trim(strFileLineData.strFileCellData(70)) <> "") Then
            '社会保険労務士記載欄/電話番号/加入者番号
            rtn = XMLItemWrite(strFileLineData.strFileCellData(70), "社会保険労務士記載欄/電話番号/加入者番号", nodeValue)
            errcnt = errcnt + rtn
        End If

        '払渡希望金融機関
        If (Trim(strFileLineData.strFileCellData(71)) <> "") Then
            '記号番号
            rtn = XMLItemWrite(strFileLineData.strFileCellData(71), "払渡希望金融機関/ゆうちょ銀行/記号番号", nodeValue)
            ' Cells 71 and 72 are written under the ゆうちょ銀行 sub-node and are independent of the
            ' bank cells 48 to 53; both sets are written when both are filled.
            errcnt = errcnt + rtn
        End If
        If (Trim(strFileLineData.strFileCellData(72)) <> "") Then
            '口座番号
            rtn = XMLItemWrite(strFileLineData.strFileCellData(72), "払渡希望金融機関/ゆうちょ銀行/口座番号", nodeValue)
            errcnt = errcnt + rtn
        End If

        '個人番号
        If (Trim(strFileLineData.strFileCellData(73)) <> "") Or (Trim(strFileLineData.strFileCellData(74)) <> "") Then
            ' データが取れてないと正常に復号化されないため条件を修正
            strKojinNo = MyNoEnDec.MyNoDec(strFileLineData.strFileCellData(73)) & MyNoEnDec.MyNoDec(strFileLineData.strFileCellData(74))
            ' Each of cells 73 and 74 is passed through MyNoEnDec.MyNoDec, and the two results are
            ' joined in that order into one node. Because the test uses Or, a filled cell 73 with
            ' a blank cell 74 still calls MyNoDec on the blank cell and appends whatever it
            ' returns.
            rtn = XMLItemWrite(strKojinNo, "個人番号", nodeValue)
            errcnt = errcnt + rtn
        End If

        ' Any nonzero error total aborts before saving, so this method never writes a partly
        ' failed document to disk. The working file keeps the plain template contents that were
        ' copied in, and the failure is logged with code -40.
        If errcnt <> 0 Then
            Call ErrLogMake(-40, basIkkatuRun.intSinseiNum, "")
            ' References are cleared on every exit path after the load, matching the success path
            ' at the end.
            nodeValue = Nothing
            rsXML = Nothing
            Exit Function
        End If

        'XMLファイル保存
        rtn = XMLSave(strTemp, rsXML)
        ' A save failure is logged with code -46. Nothing has been placed in a set folder yet, and
        ' strSinseiUnit is still unchanged.
        If rtn <> 0 Then
            '申請書XMLファイル保存時にエラーが発生しました。
            Call ErrLogMake(-46, basIkkatuRun.intSinseiNum, "")
            nodeValue = Nothing
            rsXML = Nothing
            Exit Function
        End If

        strFileName = GetFileName(strTemp)
        ' The set number is one-based here. For example, intSinSetNum = 0 places the file for set
        ' 1 and logs "1 セット目 申請書ファイル作成 完了!".
        rtn = AppointSetFolder(strTemp, intSinSetNum + 1, strFileName)
        ' A placement failure is logged with code -41. The saved working file stays at its fixed
        ' path, and the caller's unit gets no file name.
        If rtn <> 0 Then
            ' 申請書ファイルコピー時にエラーが発生しました。
            Call ErrLogMake(-41, basIkkatuRun.intSinseiNum, "")
            nodeValue = Nothing
            rsXML = Nothing
            Exit Function
        Else
            ' The caller's unit receives the file name only on this success branch, so a unit
            ' whose name is set always belongs to a saved and placed form.
            strSinseiUnit.strSinseiFileName = strFileName
            Call GSLogOut(CStr(intSinSetNum + 1) & " セット目 申請書ファイル作成 完了!")
        End If

        ' Both references are cleared before the result is switched to success, so no path leaves
        ' the document or node held after return.
        nodeValue = Nothing
        rsXML = Nothing

        '正常終了
        SetXML20455_1 = 0

    End Function
End Module
