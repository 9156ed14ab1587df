' Fills one application-form XML from a single row of cell data and files it under a numbered set
' folder. SetXML20793_1 copies a template XML named by FileID in the application's XML folder to a
' "_01" copy and loads that copy with XMLLoad. It then writes each trimmed cell to an element
' addressed by RenCha plus a slash-separated item path through SetXMLItemWrite, and checks the
' summed results once after the last write. The document is saved with XMLSave and handed to
' AppointSetFolder for the set given by intSinSetNum. Load, item-write, save and folder failures
' each log their own code through ErrLogMake and return -1; only a full run records the file name
' in strSinseiUnit and returns 0.
Option Strict Off
Option Explicit On

Imports VB = Microsoft.VisualBasic
Imports Scripting
Imports MSXML2

Module basSetXML20793_1
    'XMLファイルに記録
    Private Const FileID As String = "495000020793030541" '申請書ID（変更の可能性あり）

    ''' <summary>
    ''' Returns 0 when the copy is filled, saved and filed, and -1 after logging on any checked
    ''' failure. strFileLineData is only read here, while strSinseiUnit receives the file name on
    ''' success. The code adds one to intSinSetNum before passing it on, so a value of 0 is reported
    ''' as set 1.
    ''' </summary>
    Public Function SetXML20793_1(ByRef strFileLineData As T_FileData, ByVal intSinSetNum As Short, _
                             ByRef strSinseiUnit As ikkatuSinFileUnit) As Short
        'XMLファイル新規作成＆保存

        Dim cDOMDoc As New DOMDocument60
        ' Starts as Nothing and is passed to XMLLoad together with the root name DataRoot;
        ' afterwards it is the base node for every SetXMLItemWrite call, so the load must come
        ' before any item write.
        Dim cDOMNode As IXMLDOMNode = Nothing

        ' Holds the result of one stage at a time (load, save, folder placement) and is reused for
        ' each; any nonzero value ends the function.
        Dim ErrorChk As Short
        ' Accumulates the return values of all SetXMLItemWrite calls; a failing item does not stop
        ' the later writes, because the check comes only once after the last item.
        Dim XMLFrmErrChk As Short

        ' Holds the joined MyNoDec results for cells 73 and 74 and is used only for the 個人番号 item.
        Dim MyNo As String
        ' First holds the template path, then is reassigned to the copy's path, which is the one
        ' used for load, save, GetFileName and AppointSetFolder.
        Dim XMLFilePath As String
        ' Used twice: passed to AppointSetFolder and stored in strSinseiUnit once everything has
        ' succeeded.
        Dim FileName As String
        ' Prefixed to every item path, so all items land under the same parent; an item such as
        ' "被保険者番号/被保険者番号4桁" is addressed as RenCha followed by that text.
        Const RenCha As String = _
    "A-250240-001_1/"

        ' The result stays -1 on every early exit; only the last statement sets 0. The template at
        ' the application folder's XML\<FileID>.xml is copied to XML\<FileID>_01.xml, and only the
        ' copy is loaded and changed, so the template stays untouched; with FileID
        ' 495000020793030541 the working file is 495000020793030541_01.xml. If the template is
        ' missing, FileCopy raises an exception instead of returning a code.
        SetXML20793_1 = -1

        'エラー検知領域初期化
        XMLFrmErrChk = 0
        'ディレクトリのフルパスを作成する
        XMLFilePath = My.Application.Info.DirectoryPath + "\XML\" + FileID + ".xml"
        'ファイルを複製して通し名をつける
        FileCopy(XMLFilePath, My.Application.Info.DirectoryPath + "\XML\" + FileID + "_01" + ".xml")
        '新しいパスに値を渡す
        XMLFilePath = My.Application.Info.DirectoryPath + "\XML\" + FileID + "_01" + ".xml"
        'ＸＭＬファイルをロードする
        ErrorChk = XMLLoad(XMLFilePath, "DataRoot", cDOMDoc, cDOMNode)
        'エラーなら終了
        If ErrorChk <> 0 Then
            ' Reached when XMLLoad returns nonzero; code -42 is logged and the function returns -1
            ' without writing any item, and the copy already made stays on disk.
            Call ErrLogMake(-42, intSinseiNum, "")
            Exit Function
        End If

        'XMLファイルに記録
        '個人番号
        If Trim(strFileLineData.strFileCellData(73)) <> "" Or Trim(strFileLineData.strFileCellData(74)) <> "" Then

            ' Runs only if at least one of cells 73 and 74 is non-blank after Trim; both raw cells
            ' go through MyNoDec and the results are joined in the order 73 then 74. When both are
            ' blank the item is not written at all, so the template's content for it is left as it
            ' was.
            MyNo = MyNoDec(strFileLineData.strFileCellData(73)) + MyNoDec(strFileLineData.strFileCellData(74))

            ' Unlike the other items, this value is passed without Trim; it is exactly what the
            ' two MyNoDec calls return.
            XMLFrmErrChk = XMLFrmErrChk + SetXMLItemWrite(MyNo, _
                                                          RenCha + "個人番号", _
                                                          cDOMNode)
        End If

        ' Every following call writes Trim of one cell. Cells are not taken in index order (76 and
        ' 77 come after 9, 75 after 45, 71 and 72 after 53), so a cell index and its item path
        ' must be changed together. Blank cells are still passed, as an empty string after Trim;
        ' what gets written for them is up to SetXMLItemWrite.
        XMLFrmErrChk = XMLFrmErrChk + SetXMLItemWrite(Trim(strFileLineData.strFileCellData(3)), _
                                                      RenCha + "被保険者番号/被保険者番号4桁", _
                                                      cDOMNode)
        ' Cells 3, 4 and 5 fill the 4桁, 6桁 and CD parts of the insured number, one element each.
        XMLFrmErrChk = XMLFrmErrChk + SetXMLItemWrite(Trim(strFileLineData.strFileCellData(4)), _
                                                      RenCha + "被保険者番号/被保険者番号6桁", _
                                                      cDOMNode)
        XMLFrmErrChk = XMLFrmErrChk + SetXMLItemWrite(Trim(strFileLineData.strFileCellData(5)), _
                                                      RenCha + "被保険者番号/被保険者番号CD", _
                                                      cDOMNode)
        ' Cells 6 to 9 hold the era, year, month and day of 資格取得年月日 as separate elements; the code
        ' neither combines nor checks them.
        XMLFrmErrChk = XMLFrmErrChk + SetXMLItemWrite(Trim(strFileLineData.strFileCellData(6)), _
                                                      RenCha + "資格取得年月日/年号", _
                                                      cDOMNode)
        XMLFrmErrChk = XMLFrmErrChk + SetXMLItemWrite(Trim(strFileLineData.strFileCellData(7)), _
                                                      RenCha + "資格取得年月日/年", _
                                                      cDOMNode)
        XMLFrmErrChk = XMLFrmErrChk + SetXMLItemWrite(Trim(strFileLineData.strFileCellData(8)), _
                                                      RenCha + "資格取得年月日/月", _
                                                      cDOMNode)
        XMLFrmErrChk = XMLFrmErrChk + SetXMLItemWrite(Trim(strFileLineData.strFileCellData(9)), _
                                                      RenCha + "資格取得年月日/日", _
                                                      cDOMNode)

        ' Cells 76 and 77, the name and its フリガナ, are written here, between the acquisition date
        ' and the office number, even though their indices come much later.
        XMLFrmErrChk = XMLFrmErrChk + SetXMLItemWrite(Trim(strFileLineData.strFileCellData(76)), _
                                                      RenCha + "被保険者氏名", _
                                                      cDOMNode)
        XMLFrmErrChk = XMLFrmErrChk + SetXMLItemWrite(Trim(strFileLineData.strFileCellData(77)), _
                                                      RenCha + "被保険者氏名フリガナ", _
                                                      cDOMNode)
        ' Cells 10 to 12 fill the office number in the same 4桁/6桁/CD layout as the insured number.
        XMLFrmErrChk = XMLFrmErrChk + SetXMLItemWrite(Trim(strFileLineData.strFileCellData(10)), _
                                                      RenCha + "事業所番号/事業所番号4桁", _
                                                      cDOMNode)
        XMLFrmErrChk = XMLFrmErrChk + SetXMLItemWrite(Trim(strFileLineData.strFileCellData(11)), _
                                                      RenCha + "事業所番号/事業所番号6桁", _
                                                      cDOMNode)
        XMLFrmErrChk = XMLFrmErrChk + SetXMLItemWrite(Trim(strFileLineData.strFileCellData(12)), _
                                                      RenCha + "事業所番号/事業所番号CD", _
                                                      cDOMNode)

        XMLFrmErrChk = XMLFrmErrChk + SetXMLItemWrite(Trim(strFileLineData.strFileCellData(13)), _
                                                      RenCha + "給付金の種類", _
                                                      cDOMNode)

        ' Wage months come in blocks of five cells: era, year, month, amount paid and days
        ' reduced. Block 1 uses cells 14 to 18, block 2 cells 19 to 23 and block 3 cells 24 to 28,
        ' so block n starts at cell 9 + 5n; for example, n = 2 gives 19.
        XMLFrmErrChk = XMLFrmErrChk + SetXMLItemWrite(Trim(strFileLineData.strFileCellData(14)), _
                                                      RenCha + "賃金支払状況/賃金支払状況_支給対象年月1/年号", _
                                                      cDOMNode)
        XMLFrmErrChk = XMLFrmErrChk + SetXMLItemWrite(Trim(strFileLineData.strFileCellData(15)), _
                                                      RenCha + "賃金支払状況/賃金支払状況_支給対象年月1/年", _
                                                      cDOMNode)
        XMLFrmErrChk = XMLFrmErrChk + SetXMLItemWrite(Trim(strFileLineData.strFileCellData(16)), _
                                                      RenCha + "賃金支払状況/賃金支払状況_支給対象年月1/月", _
                                                      cDOMNode)
        '20150907合同会社対応　STR
        XMLFrmErrChk = XMLFrmErrChk + SetXMLItemWrite(Trim(strFileLineData.strFileCellData(17)), _
                                                      RenCha + "賃金支払状況/支給対象月に支払われた賃金額1", _
                                                      cDOMNode)
        ' The amount (cell 17) and reduced-day (cell 18) items sit directly under 賃金支払状況 and not
        ' inside the 支給対象年月1 element, so they are siblings of the month group rather than its
        ' children.
        XMLFrmErrChk = XMLFrmErrChk + SetXMLItemWrite(Trim(strFileLineData.strFileCellData(18)), _
                                                      RenCha + "賃金支払状況/賃金の減額のあった日数1", _
                                                      cDOMNode)
        '20150907合同会社対応　END
        XMLFrmErrChk = XMLFrmErrChk + SetXMLItemWrite(Trim(strFileLineData.strFileCellData(19)), _
                                                      RenCha + "賃金支払状況/賃金支払状況_支給対象年月2/年号", _
                                                      cDOMNode)
        XMLFrmErrChk = XMLFrmErrChk + SetXMLItemWrite(Trim(strFileLineData.strFileCellData(20)), _
                                                      RenCha + "賃金支払状況/賃金支払状況_支給対象年月2/年", _
                                                      cDOMNode)
        XMLFrmErrChk = XMLFrmErrChk + SetXMLItemWrite(Trim(strFileLineData.strFileCellData(21)), _
                                                     RenCha + "賃金支払状況/賃金支払状況_支給対象年月2/月", _
                                                     cDOMNode)
        '20150907合同会社対応　STR
        XMLFrmErrChk = XMLFrmErrChk + SetXMLItemWrite(Trim(strFileLineData.strFileCellData(22)), _
                                                      RenCha + "賃金支払状況/支給対象月に支払われた賃金額2", _
                                                      cDOMNode)
        XMLFrmErrChk = XMLFrmErrChk + SetXMLItemWrite(Trim(strFileLineData.strFileCellData(23)), _
                                                      RenCha + "賃金支払状況/賃金の減額のあった日数2", _
                                                      cDOMNode)
        '20150907合同会社対応　END
        XMLFrmErrChk = XMLFrmErrChk + SetXMLItemWrite(Trim(strFileLineData.strFileCellData(24)), _
                                                      RenCha + "賃金支払状況/賃金支払状況_支給対象年月3/年号", _
                                                      cDOMNode)
        XMLFrmErrChk = XMLFrmErrChk + SetXMLItemWrite(Trim(strFileLineData.strFileCellData(25)), _
                                                      RenCha + "賃金支払状況/賃金支払状況_支給対象年月3/年", _
                                                      cDOMNode)
        XMLFrmErrChk = XMLFrmErrChk + SetXMLItemWrite(Trim(strFileLineData.strFileCellData(26)), _
                                                     RenCha + "賃金支払状況/賃金支払状況_支給対象年月3/月", _
                                                     cDOMNode)
        '20150907合同会社対応　STR
        XMLFrmErrChk = XMLFrmErrChk + SetXMLItemWrite(Trim(strFileLineData.strFileCellData(27)), _
                                                      RenCha + "賃金支払状況/支給対象月に支払われた賃金額3", _
                                                      cDOMNode)
        XMLFrmErrChk = XMLFrmErrChk + SetXMLItemWrite(Trim(strFileLineData.strFileCellData(28)), _
                                                      RenCha + "賃金支払状況/賃金の減額のあった日数3", _
                                                      cDOMNode)
        '20150907合同会社対応　END
        XMLFrmErrChk = XMLFrmErrChk + SetXMLItemWrite(Trim(strFileLineData.strFileCellData(29)), _
                                                      RenCha + "その他賃金に関する特記事項1", _
                                                      cDOMNode)
        ' Cells 29 to 31 fill three separate remark lines; text is written to each line as given
        ' and is not split or carried over between them.
        XMLFrmErrChk = XMLFrmErrChk + SetXMLItemWrite(Trim(strFileLineData.strFileCellData(30)), _
                                                      RenCha + "その他賃金に関する特記事項2", _
                                                      cDOMNode)
        XMLFrmErrChk = XMLFrmErrChk + SetXMLItemWrite(Trim(strFileLineData.strFileCellData(31)), _
                                                      RenCha + "その他賃金に関する特記事項3", _
                                                      cDOMNode)
        ' The certification date in cells 32 to 35 follows the same era/year/month/day split as
        ' the other dates.
        XMLFrmErrChk = XMLFrmErrChk + SetXMLItemWrite(Trim(strFileLineData.strFileCellData(32)), _
                                                      RenCha + "証明年月日/年号", _
                                                      cDOMNode)
        XMLFrmErrChk = XMLFrmErrChk + SetXMLItemWrite(Trim(strFileLineData.strFileCellData(33)), _
                                                      RenCha + "証明年月日/年", _
                                                      cDOMNode)
        XMLFrmErrChk = XMLFrmErrChk + SetXMLItemWrite(Trim(strFileLineData.strFileCellData(34)), _
                                                      RenCha + "証明年月日/月", _
                                                      cDOMNode)
        XMLFrmErrChk = XMLFrmErrChk + SetXMLItemWrite(Trim(strFileLineData.strFileCellData(35)), _
                                                      RenCha + "証明年月日/日", _
                                                      cDOMNode)
        XMLFrmErrChk = XMLFrmErrChk + SetXMLItemWrite(Trim(strFileLineData.strFileCellData(36)), _
                                                      RenCha + "事業所名_所在地", _
                                                      cDOMNode)
        ' The office phone is written in three parts from cells 37 to 39 (市外局番, 市内局番, 加入者番号), none
        ' of them joined or formatted here.
        XMLFrmErrChk = XMLFrmErrChk + SetXMLItemWrite(Trim(strFileLineData.strFileCellData(37)), _
                                                      RenCha + "事業所名_電話番号/市外局番", _
                                                      cDOMNode)
        XMLFrmErrChk = XMLFrmErrChk + SetXMLItemWrite(Trim(strFileLineData.strFileCellData(38)), _
                                                      RenCha + "事業所名_電話番号/市内局番", _
                                                      cDOMNode)
        XMLFrmErrChk = XMLFrmErrChk + SetXMLItemWrite(Trim(strFileLineData.strFileCellData(39)), _
                                                      RenCha + "事業所名_電話番号/加入者番号", _
                                                      cDOMNode)
        XMLFrmErrChk = XMLFrmErrChk + SetXMLItemWrite(Trim(strFileLineData.strFileCellData(40)), _
                                                      RenCha + "事業主氏名", _
                                                      cDOMNode)
        ' The application date comes from cells 41 to 44, again one element per part.
        XMLFrmErrChk = XMLFrmErrChk + SetXMLItemWrite(Trim(strFileLineData.strFileCellData(41)), _
                                                      RenCha + "申請年月日/年号", _
                                                      cDOMNode)
        XMLFrmErrChk = XMLFrmErrChk + SetXMLItemWrite(Trim(strFileLineData.strFileCellData(42)), _
                                                      RenCha + "申請年月日/年", _
                                                      cDOMNode)
        XMLFrmErrChk = XMLFrmErrChk + SetXMLItemWrite(Trim(strFileLineData.strFileCellData(43)), _
                                                      RenCha + "申請年月日/月", _
                                                      cDOMNode)
        XMLFrmErrChk = XMLFrmErrChk + SetXMLItemWrite(Trim(strFileLineData.strFileCellData(44)), _
                                                      RenCha + "申請年月日/日", _
                                                      cDOMNode)
        XMLFrmErrChk = XMLFrmErrChk + SetXMLItemWrite(Trim(strFileLineData.strFileCellData(45)), _
                                                      RenCha + "あて先", _
                                                      cDOMNode)
        ' Cell 75, the applicant address, is placed between あて先 (cell 45) and the applicant name
        ' cells; note that the フリガナ (cell 46) is written before the name (cell 47).
        XMLFrmErrChk = XMLFrmErrChk + SetXMLItemWrite(Trim(strFileLineData.strFileCellData(75)), _
                                                      RenCha + "申請者住所", _
                                                      cDOMNode)
        XMLFrmErrChk = XMLFrmErrChk + SetXMLItemWrite(Trim(strFileLineData.strFileCellData(46)), _
                                                      RenCha + "申請者氏名_フリガナ", _
                                                      cDOMNode)
        XMLFrmErrChk = XMLFrmErrChk + SetXMLItemWrite(Trim(strFileLineData.strFileCellData(47)), _
                                                      RenCha + "申請者氏名", _
                                                      cDOMNode)
        ' Bank cells 48 to 53 follow in index order. The ゆうちょ銀行 items after them use cells 71 and
        ' 72 and are written whether or not cells 48 to 53 are filled, so both sets can appear in
        ' the output.
        XMLFrmErrChk = XMLFrmErrChk + SetXMLItemWrite(Trim(strFileLineData.strFileCellData(48)), _
                                                      RenCha + "払渡希望金融機関/金融機関フリガナ", _
                                                      cDOMNode)
        XMLFrmErrChk = XMLFrmErrChk + SetXMLItemWrite(Trim(strFileLineData.strFileCellData(49)), _
                                                      RenCha + "払渡希望金融機関/金融機関名", _
                                                      cDOMNode)
        XMLFrmErrChk = XMLFrmErrChk + SetXMLItemWrite(Trim(strFileLineData.strFileCellData(50)), _
                                                      RenCha + "払渡希望金融機関/本店支店区分", _
                                                      cDOMNode)
        XMLFrmErrChk = XMLFrmErrChk + SetXMLItemWrite(Trim(strFileLineData.strFileCellData(51)), _
                                                      RenCha + "払渡希望金融機関/金融機関コード", _
                                                      cDOMNode)
        XMLFrmErrChk = XMLFrmErrChk + SetXMLItemWrite(Trim(strFileLineData.strFileCellData(52)), _
                                                      RenCha + "払渡希望金融機関/店舗コード", _
                                                      cDOMNode)
        XMLFrmErrChk = XMLFrmErrChk + SetXMLItemWrite(Trim(strFileLineData.strFileCellData(53)), _
                                                      RenCha + "払渡希望金融機関/預金通帳の口座番号", _
                                                      cDOMNode)

        XMLFrmErrChk = XMLFrmErrChk + SetXMLItemWrite(Trim(strFileLineData.strFileCellData(71)), _
                                                      RenCha + "払渡希望金融機関/ゆうちょ銀行/記号番号", _
                                                      cDOMNode)
        XMLFrmErrChk = XMLFrmErrChk + SetXMLItemWrite(Trim(strFileLineData.strFileCellData(72)), _
                                                      RenCha + "払渡希望金融機関/ゆうちょ銀行/口座番号", _
                                                      cDOMNode)

        ' Cells 54 to 65 fill the 備考 group in index order, one element per cell.
        XMLFrmErrChk = XMLFrmErrChk + SetXMLItemWrite(Trim(strFileLineData.strFileCellData(54)), _
                                                      RenCha + "備考/賃金締切日", _
                                                      cDOMNode)
        XMLFrmErrChk = XMLFrmErrChk + SetXMLItemWrite(Trim(strFileLineData.strFileCellData(55)), _
                                                      RenCha + "備考/賃金支払日_当翌月", _
                                                      cDOMNode)
        XMLFrmErrChk = XMLFrmErrChk + SetXMLItemWrite(Trim(strFileLineData.strFileCellData(56)), _
                                                      RenCha + "備考/賃金支払日", _
                                                      cDOMNode)
        XMLFrmErrChk = XMLFrmErrChk + SetXMLItemWrite(Trim(strFileLineData.strFileCellData(57)), _
                                                      RenCha + "備考/賃金形態_月日時間給", _
                                                      cDOMNode)
        XMLFrmErrChk = XMLFrmErrChk + SetXMLItemWrite(Trim(strFileLineData.strFileCellData(58)), _
                                                      RenCha + "備考/賃金形態_その他", _
                                                      cDOMNode)
        XMLFrmErrChk = XMLFrmErrChk + SetXMLItemWrite(Trim(strFileLineData.strFileCellData(59)), _
                                                      RenCha + "備考/所定労働日数1", _
                                                      cDOMNode)
        XMLFrmErrChk = XMLFrmErrChk + SetXMLItemWrite(Trim(strFileLineData.strFileCellData(60)), _
                                                      RenCha + "備考/所定労働日数2", _
                                                      cDOMNode)
        XMLFrmErrChk = XMLFrmErrChk + SetXMLItemWrite(Trim(strFileLineData.strFileCellData(61)), _
                                                      RenCha + "備考/所定労働日数3", _
                                                      cDOMNode)
        XMLFrmErrChk = XMLFrmErrChk + SetXMLItemWrite(Trim(strFileLineData.strFileCellData(62)), _
                                                      RenCha + "備考/通勤手当の有無", _
                                                      cDOMNode)
        XMLFrmErrChk = XMLFrmErrChk + SetXMLItemWrite(Trim(strFileLineData.strFileCellData(63)), _
                                                      RenCha + "備考/通勤手当の期間", _
                                                      cDOMNode)
        XMLFrmErrChk = XMLFrmErrChk + SetXMLItemWrite(Trim(strFileLineData.strFileCellData(64)), _
                                                      RenCha + "備考/通勤手当の期間_その他", _
                                                      cDOMNode)
        XMLFrmErrChk = XMLFrmErrChk + SetXMLItemWrite(Trim(strFileLineData.strFileCellData(65)), _
                                                      RenCha + "備考/備考_申請者", _
                                                      cDOMNode)
        ' Cells 66 to 70 fill the 社会保険労務士記載欄 group; its phone number is split into three cells in
        ' the same way as the office phone.
        XMLFrmErrChk = XMLFrmErrChk + SetXMLItemWrite(Trim(strFileLineData.strFileCellData(66)), _
                                                      RenCha + "社会保険労務士記載欄/作成年月日_提出代行者", _
                                                      cDOMNode)
        XMLFrmErrChk = XMLFrmErrChk + SetXMLItemWrite(Trim(strFileLineData.strFileCellData(67)), _
                                                      RenCha + "社会保険労務士記載欄/氏名", _
                                                      cDOMNode)
        XMLFrmErrChk = XMLFrmErrChk + SetXMLItemWrite(Trim(strFileLineData.strFileCellData(68)), _
                                                      RenCha + "社会保険労務士記載欄/電話番号/市外局番", _
                                                      cDOMNode)
        XMLFrmErrChk = XMLFrmErrChk + SetXMLItemWrite(Trim(strFileLineData.strFileCellData(69)), _
                                                      RenCha + "社会保険労務士記載欄/電話番号/市内局番", _
                                                      cDOMNode)
        XMLFrmErrChk = XMLFrmErrChk + SetXMLItemWrite(Trim(strFileLineData.strFileCellData(70)), _
                                                      RenCha + "社会保険労務士記載欄/電話番号/加入者番号", _
                                                      cDOMNode)

        ' Because the results are summed, any nonzero total triggers this branch. The document is
        ' then never saved, so the "_01" copy on disk keeps the template content, and code -40 is
        ' logged.
        If XMLFrmErrChk <> 0 Then
            Call ErrLogMake(-40, intSinseiNum, "")
            ' Setting both references to Nothing releases the DOM objects before leaving; the same
            ' release is repeated at every later exit.
            cDOMNode = Nothing
            cDOMDoc = Nothing
            Exit Function
        End If

        'XMLファイルを保存する
        ErrorChk = XMLSave(XMLFilePath, cDOMDoc)
        ' XMLSave writes the filled document back over the "_01" copy, the same path that was
        ' loaded; a nonzero result logs -46.
        If ErrorChk <> 0 Then
            Call ErrLogMake(-46, intSinseiNum, "")
            cDOMNode = Nothing
            cDOMDoc = Nothing
            Exit Function
        End If

        'ファイル名を取得する
        FileName = GetFileName(XMLFilePath)

        'ディレクトリの作成と申請書格納
        ErrorChk = AppointSetFolder(XMLFilePath, intSinSetNum + 1, FileName)
        ' A nonzero result from AppointSetFolder logs -41. The saved file stays where XMLSave
        ' wrote it, and strSinseiUnit is left unchanged.
        If ErrorChk <> 0 Then
            Call ErrLogMake(-41, intSinseiNum, "")
            cDOMNode = Nothing
            cDOMDoc = Nothing
            Exit Function
        End If

        ' The file name is recorded only after both the save and the folder placement have
        ' succeeded, so strSinseiFileName is set only on the path that returns 0.
        strSinseiUnit.strSinseiFileName = FileName

        ' The progress message uses the same one-based number; intSinSetNum 0 logs "1 セット目
        ' 申請書ファイル作成 完了!".
        GSLogOut(CStr(intSinSetNum + 1) + " セット目 " + "申請書ファイル作成 完了!")
        cDOMNode = Nothing
        cDOMDoc = Nothing
        ' 0 is set last, after logging and releasing the references, so every earlier exit keeps
        ' the -1 set at the start.
        SetXML20793_1 = 0

    End Function

End Module
