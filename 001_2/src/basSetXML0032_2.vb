' Fills one application-form XML for form A-810017 from a single parsed input line, then hands the
' finished file to the folder for one output set. SetXML0032_2 copies the template named by FileID
' to a working copy and loads it. It writes cells 3 to 171 of the line, plus cell 172 when
' present, into fixed element paths under A-810017-001_1. It then saves the file, copies it into
' the set folder and records its name in the caller's unit record. Each step works on the file the
' step before produced, so the order cannot change. Any failure logs an error code and the
' function returns -1.
Option Strict Off
Option Explicit On

Imports MSXML2

''' <summary>
''' Every call copies the template onto the same working file name, FileID followed by _01.xml, in
''' the XML folder, so each call starts again from the template content.
''' </summary>
Module basSetXML0032_2
    '
    '********************************************************************************
    '*  機能：　申請書ファイル作成(A-810017)
    '*
    '*　I/OLB：　なし
    '*　I/OOB：　なし
    '*  引数：　strFileLineData(In)  処理対象行データ
    '*      intSinSetNum(In)     処理対象申請書セット位置
    '*      strSinseiUnit(Out)   申請書セット単位情報
    '*　戻り値：　 0     ：　正常終了
    '*　     0以外：　エラー
    '********************************************************************************
    '*　作成日付／時刻：　2003/04/17 15:09
    '*　最終更新日時：　2005/03/29
    '********************************************************************************

    Const FileID As String = "495001903202810017"      ' 帳票ファイルID

    '******************************************************************************
    'コメント：　Ａ－810017
    Public Function SetXML0032_2(ByRef strFileLineData As basIkkatuRun.T_FileData, _
                               ByVal intSinSetNum As Short, _
                               ByRef strSinseiUnit As basIkkatuRun.ikkatuFileSetUnit) As Short
        '
        '　DB、及びXML操作関連
        Dim DomDoc As New DOMDocument60               ' XML DOMドキュメントの宣言
        ' Base node for all item writes; it is only used after XMLLoad has returned 0.
        Dim DomItem As MSXML2.IXMLDOMNode           ' XML アイテムノード保持用
        ' intRtn holds four things in turn: the XMLLoad result, then the running sum of every item
        ' write, then the XMLSave result, then the AppointSetFolder result.
        Dim intRtn As Short                            ' リターンコード
        ' intCol is set before each write, so the source column of every element can be read off
        ' the line above its write.
        Dim intCol As Short                            ' 処理対象列番号
        ' Path of the working copy, shared by the load, the save and the transfer to the set
        ' folder.
        Dim strFileFullName As String
        ' The bare file name taken from the working copy path; it is both the name passed to
        ' AppointSetFolder and the name stored for printing.
        Dim strSetFileName As String
        ' Holds the path prefix shared by every item write below.
        Dim strTemp As String                          '

        ' Path of the blank template in the XML subfolder of the application directory; it is only
        ' read, never written.
        Dim strPreFileNm As String ' テンプレートファイル

        ' DomItem starts empty; it only becomes the base node for the writes once XMLLoad has run.
        DomItem = Nothing                               ' XML アイテムノード保持クリア
        ' -1 is the result on every early exit; only the end of the success path sets 0, so none
        ' of the GoTo branches needs to set the return value itself.
        SetXML0032_2 = -1                              ' リターンコード初期化

        '**************************
        '  テンプレートファイルコピー
        '**************************
        strPreFileNm = My.Application.Info.DirectoryPath & "\XML\" & FileID & ".xml"
        ' All edits go to the _01 copy, not the template, so the template stays blank for the next
        ' line and the next set.
        Call FileCopy(strPreFileNm, My.Application.Info.DirectoryPath & "\XML\" & FileID & "_01.xml")

        '*****************************
        '　XMLファイルをロードする。
        '*****************************
        strFileFullName = My.Application.Info.DirectoryPath & "\XML\" & FileID & "_01.xml"

        ' Loads the working copy with DataRoot as the root element name; the writes below pass
        ' DomItem together with a path relative to it.
        intRtn = XMLLoad(strFileFullName, "DataRoot", DomDoc, DomItem)

        ' A nonzero load result skips every write, the save and the transfer; the function returns
        ' -1 with code -42 logged.
        If intRtn <> 0 Then
            Call ErrLogMake(-42, intSinseiNum, "")     ' XMLファイルが存在しなければ、エラーログファイルを作成して終了。
            GoTo SetXML0032_2_Exit
        End If

        ' Every element path starts with this prefix; for example, column 3 goes to
        ' A-810017-001_1/労働保険番号/府県.
        strTemp = "A-810017-001_1/"

        '********************************
        '　各項目のXMLドキュメント書き込み
        '********************************
        intCol = 3
        ' Each write passes the trimmed text of one cell and adds the SetXMLItemWrite result to
        ' intRtn. A failed write does not stop the later ones, because the sum is only checked
        ' after the last write. Columns 0 to 2 of the line are not read here. Columns 3 to 7 fill
        ' the five parts of 労働保険番号.
        intRtn = intRtn + SetXMLItemWrite(CStr(Trim(strFileLineData.strFileCellData(intCol))), strTemp & "労働保険番号/府県", DomItem)
        intCol = 4
        intRtn = intRtn + SetXMLItemWrite(CStr(Trim(strFileLineData.strFileCellData(intCol))), strTemp & "労働保険番号/所掌", DomItem)
        intCol = 5
        intRtn = intRtn + SetXMLItemWrite(CStr(Trim(strFileLineData.strFileCellData(intCol))), strTemp & "労働保険番号/管轄", DomItem)
        intCol = 6
        intRtn = intRtn + SetXMLItemWrite(CStr(Trim(strFileLineData.strFileCellData(intCol))), strTemp & "労働保険番号/基幹番号", DomItem)
        intCol = 7
        intRtn = intRtn + SetXMLItemWrite(CStr(Trim(strFileLineData.strFileCellData(intCol))), strTemp & "労働保険番号/枝番号", DomItem)
        intCol = 8
        ' Columns 8 to 135 form sixteen 日額 bands of eight cells each, from 25000 down to 3500.
        ' Within a band, offsets 0 to 3 are the 上段 row and offsets 4 to 7 are the 下段 row. Each row
        ' holds the 確定保険料 count and base, then the 概算保険料 count and base. The band at position k (0
        ' for 25000) starts at column 8 + 8k.
        intRtn = intRtn + SetXMLItemWrite(CStr(Trim(strFileLineData.strFileCellData(intCol))), strTemp & "日額25000円/上段/確定保険料/特別加入者数", DomItem)
        intCol = 9
        intRtn = intRtn + SetXMLItemWrite(CStr(Trim(strFileLineData.strFileCellData(intCol))), strTemp & "日額25000円/上段/確定保険料/算定基礎額計", DomItem)
        intCol = 10
        intRtn = intRtn + SetXMLItemWrite(CStr(Trim(strFileLineData.strFileCellData(intCol))), strTemp & "日額25000円/上段/概算保険料/特別加入者数", DomItem)
        intCol = 11
        intRtn = intRtn + SetXMLItemWrite(CStr(Trim(strFileLineData.strFileCellData(intCol))), strTemp & "日額25000円/上段/概算保険料/算定基礎額計", DomItem)
        intCol = 12
        ' 下段 of the 25000 band begins at offset 4, which is column 8 + 4 = 12.
        intRtn = intRtn + SetXMLItemWrite(CStr(Trim(strFileLineData.strFileCellData(intCol))), strTemp & "日額25000円/下段/確定保険料/特別加入者数", DomItem)
        intCol = 13
        intRtn = intRtn + SetXMLItemWrite(CStr(Trim(strFileLineData.strFileCellData(intCol))), strTemp & "日額25000円/下段/確定保険料/算定基礎額計", DomItem)
        intCol = 14
        intRtn = intRtn + SetXMLItemWrite(CStr(Trim(strFileLineData.strFileCellData(intCol))), strTemp & "日額25000円/下段/概算保険料/特別加入者数", DomItem)
        intCol = 15
        intRtn = intRtn + SetXMLItemWrite(CStr(Trim(strFileLineData.strFileCellData(intCol))), strTemp & "日額25000円/下段/概算保険料/算定基礎額計", DomItem)
        intCol = 16
        ' 24000 band, k = 1, columns 16 to 23.
        intRtn = intRtn + SetXMLItemWrite(CStr(Trim(strFileLineData.strFileCellData(intCol))), strTemp & "日額24000円/上段/確定保険料/特別加入者数", DomItem)
        intCol = 17
        intRtn = intRtn + SetXMLItemWrite(CStr(Trim(strFileLineData.strFileCellData(intCol))), strTemp & "日額24000円/上段/確定保険料/算定基礎額計", DomItem)
        intCol = 18
        intRtn = intRtn + SetXMLItemWrite(CStr(Trim(strFileLineData.strFileCellData(intCol))), strTemp & "日額24000円/上段/概算保険料/特別加入者数", DomItem)
        intCol = 19
        intRtn = intRtn + SetXMLItemWrite(CStr(Trim(strFileLineData.strFileCellData(intCol))), strTemp & "日額24000円/上段/概算保険料/算定基礎額計", DomItem)
        intCol = 20
        intRtn = intRtn + SetXMLItemWrite(CStr(Trim(strFileLineData.strFileCellData(intCol))), strTemp & "日額24000円/下段/確定保険料/特別加入者数", DomItem)
        intCol = 21
        intRtn = intRtn + SetXMLItemWrite(CStr(Trim(strFileLineData.strFileCellData(intCol))), strTemp & "日額24000円/下段/確定保険料/算定基礎額計", DomItem)
        intCol = 22
        intRtn = intRtn + SetXMLItemWrite(CStr(Trim(strFileLineData.strFileCellData(intCol))), strTemp & "日額24000円/下段/概算保険料/特別加入者数", DomItem)
        intCol = 23
        intRtn = intRtn + SetXMLItemWrite(CStr(Trim(strFileLineData.strFileCellData(intCol))), strTemp & "日額24000円/下段/概算保険料/算定基礎額計", DomItem)
        intCol = 24
        ' 22000 band, k = 2, columns 24 to 31.
        intRtn = intRtn + SetXMLItemWrite(CStr(Trim(strFileLineData.strFileCellData(intCol))), strTemp & "日額22000円/上段/確定保険料/特別加入者数", DomItem)
        intCol = 25
        intRtn = intRtn + SetXMLItemWrite(CStr(Trim(strFileLineData.strFileCellData(intCol))), strTemp & "日額22000円/上段/確定保険料/算定基礎額計", DomItem)
        intCol = 26
        intRtn = intRtn + SetXMLItemWrite(CStr(Trim(strFileLineData.strFileCellData(intCol))), strTemp & "日額22000円/上段/概算保険料/特別加入者数", DomItem)
        intCol = 27
        intRtn = intRtn + SetXMLItemWrite(CStr(Trim(strFileLineData.strFileCellData(intCol))), strTemp & "日額22000円/上段/概算保険料/算定基礎額計", DomItem)
        intCol = 28
        intRtn = intRtn + SetXMLItemWrite(CStr(Trim(strFileLineData.strFileCellData(intCol))), strTemp & "日額22000円/下段/確定保険料/特別加入者数", DomItem)
        intCol = 29
        intRtn = intRtn + SetXMLItemWrite(CStr(Trim(strFileLineData.strFileCellData(intCol))), strTemp & "日額22000円/下段/確定保険料/算定基礎額計", DomItem)
        intCol = 30
        intRtn = intRtn + SetXMLItemWrite(CStr(Trim(strFileLineData.strFileCellData(intCol))), strTemp & "日額22000円/下段/概算保険料/特別加入者数", DomItem)
        intCol = 31
        intRtn = intRtn + SetXMLItemWrite(CStr(Trim(strFileLineData.strFileCellData(intCol))), strTemp & "日額22000円/下段/概算保険料/算定基礎額計", DomItem)
        intCol = 32
        ' 20000 band, k = 3, columns 32 to 39.
        intRtn = intRtn + SetXMLItemWrite(CStr(Trim(strFileLineData.strFileCellData(intCol))), strTemp & "日額20000円/上段/確定保険料/特別加入者数", DomItem)
        intCol = 33
        intRtn = intRtn + SetXMLItemWrite(CStr(Trim(strFileLineData.strFileCellData(intCol))), strTemp & "日額20000円/上段/確定保険料/算定基礎額計", DomItem)
        intCol = 34
        intRtn = intRtn + SetXMLItemWrite(CStr(Trim(strFileLineData.strFileCellData(intCol))), strTemp & "日額20000円/上段/概算保険料/特別加入者数", DomItem)
        intCol = 35
        intRtn = intRtn + SetXMLItemWrite(CStr(Trim(strFileLineData.strFileCellData(intCol))), strTemp & "日額20000円/上段/概算保険料/算定基礎額計", DomItem)
        intCol = 36
        intRtn = intRtn + SetXMLItemWrite(CStr(Trim(strFileLineData.strFileCellData(intCol))), strTemp & "日額20000円/下段/確定保険料/特別加入者数", DomItem)
        intCol = 37
        intRtn = intRtn + SetXMLItemWrite(CStr(Trim(strFileLineData.strFileCellData(intCol))), strTemp & "日額20000円/下段/確定保険料/算定基礎額計", DomItem)
        intCol = 38
        intRtn = intRtn + SetXMLItemWrite(CStr(Trim(strFileLineData.strFileCellData(intCol))), strTemp & "日額20000円/下段/概算保険料/特別加入者数", DomItem)
        intCol = 39
        intRtn = intRtn + SetXMLItemWrite(CStr(Trim(strFileLineData.strFileCellData(intCol))), strTemp & "日額20000円/下段/概算保険料/算定基礎額計", DomItem)
        intCol = 40
        ' 18000 band, k = 4, columns 40 to 47. If the input layout moves, the column number and
        ' the element path of each write must change together.
        intRtn = intRtn + SetXMLItemWrite(CStr(Trim(strFileLineData.strFileCellData(intCol))), strTemp & "日額18000円/上段/確定保険料/特別加入者数", DomItem)
        intCol = 41
        intRtn = intRtn + SetXMLItemWrite(CStr(Trim(strFileLineData.strFileCellData(intCol))), strTemp & "日額18000円/上段/確定保険料/算定基礎額計", DomItem)
        intCol = 42
        intRtn = intRtn + SetXMLItemWrite(CStr(Trim(strFileLineData.strFileCellData(intCol))), strTemp & "日額18000円/上段/概算保険料/特別加入者数", DomItem)
        intCol = 43
        intRtn = intRtn + SetXMLItemWrite(CStr(Trim(strFileLineData.strFileCellData(intCol))), strTemp & "日額18000円/上段/概算保険料/算定基礎額計", DomItem)
        intCol = 44
        intRtn = intRtn + SetXMLItemWrite(CStr(Trim(strFileLineData.strFileCellData(intCol))), strTemp & "日額18000円/下段/確定保険料/特別加入者数", DomItem)
        intCol = 45
        intRtn = intRtn + SetXMLItemWrite(CStr(Trim(strFileLineData.strFileCellData(intCol))), strTemp & "日額18000円/下段/確定保険料/算定基礎額計", DomItem)
        intCol = 46
        intRtn = intRtn + SetXMLItemWrite(CStr(Trim(strFileLineData.strFileCellData(intCol))), strTemp & "日額18000円/下段/概算保険料/特別加入者数", DomItem)
        intCol = 47
        intRtn = intRtn + SetXMLItemWrite(CStr(Trim(strFileLineData.strFileCellData(intCol))), strTemp & "日額18000円/下段/概算保険料/算定基礎額計", DomItem)
        intCol = 48
        ' 16000 band, k = 5, columns 48 to 55.
        intRtn = intRtn + SetXMLItemWrite(CStr(Trim(strFileLineData.strFileCellData(intCol))), strTemp & "日額16000円/上段/確定保険料/特別加入者数", DomItem)
        intCol = 49
        intRtn = intRtn + SetXMLItemWrite(CStr(Trim(strFileLineData.strFileCellData(intCol))), strTemp & "日額16000円/上段/確定保険料/算定基礎額計", DomItem)
        intCol = 50
        intRtn = intRtn + SetXMLItemWrite(CStr(Trim(strFileLineData.strFileCellData(intCol))), strTemp & "日額16000円/上段/概算保険料/特別加入者数", DomItem)
        intCol = 51
        intRtn = intRtn + SetXMLItemWrite(CStr(Trim(strFileLineData.strFileCellData(intCol))), strTemp & "日額16000円/上段/概算保険料/算定基礎額計", DomItem)
        intCol = 52
        intRtn = intRtn + SetXMLItemWrite(CStr(Trim(strFileLineData.strFileCellData(intCol))), strTemp & "日額16000円/下段/確定保険料/特別加入者数", DomItem)
        intCol = 53
        intRtn = intRtn + SetXMLItemWrite(CStr(Trim(strFileLineData.strFileCellData(intCol))), strTemp & "日額16000円/下段/確定保険料/算定基礎額計", DomItem)
        intCol = 54
        intRtn = intRtn + SetXMLItemWrite(CStr(Trim(strFileLineData.strFileCellData(intCol))), strTemp & "日額16000円/下段/概算保険料/特別加入者数", DomItem)
        intCol = 55
        intRtn = intRtn + SetXMLItemWrite(CStr(Trim(strFileLineData.strFileCellData(intCol))), strTemp & "日額16000円/下段/概算保険料/算定基礎額計", DomItem)
        intCol = 56
        ' 14000 band, k = 6, columns 56 to 63.
        intRtn = intRtn + SetXMLItemWrite(CStr(Trim(strFileLineData.strFileCellData(intCol))), strTemp & "日額14000円/上段/確定保険料/特別加入者数", DomItem)
        intCol = 57
        intRtn = intRtn + SetXMLItemWrite(CStr(Trim(strFileLineData.strFileCellData(intCol))), strTemp & "日額14000円/上段/確定保険料/算定基礎額計", DomItem)
        intCol = 58
        intRtn = intRtn + SetXMLItemWrite(CStr(Trim(strFileLineData.strFileCellData(intCol))), strTemp & "日額14000円/上段/概算保険料/特別加入者数", DomItem)
        intCol = 59
        intRtn = intRtn + SetXMLItemWrite(CStr(Trim(strFileLineData.strFileCellData(intCol))), strTemp & "日額14000円/上段/概算保険料/算定基礎額計", DomItem)
        intCol = 60
        intRtn = intRtn + SetXMLItemWrite(CStr(Trim(strFileLineData.strFileCellData(intCol))), strTemp & "日額14000円/下段/確定保険料/特別加入者数", DomItem)
        intCol = 61
        intRtn = intRtn + SetXMLItemWrite(CStr(Trim(strFileLineData.strFileCellData(intCol))), strTemp & "日額14000円/下段/確定保険料/算定基礎額計", DomItem)
        intCol = 62
        intRtn = intRtn + SetXMLItemWrite(CStr(Trim(strFileLineData.strFileCellData(intCol))), strTemp & "日額14000円/下段/概算保険料/特別加入者数", DomItem)
        intCol = 63
        intRtn = intRtn + SetXMLItemWrite(CStr(Trim(strFileLineData.strFileCellData(intCol))), strTemp & "日額14000円/下段/概算保険料/算定基礎額計", DomItem)
        intCol = 64
        ' 12000 band, k = 7, columns 64 to 71.
        intRtn = intRtn + SetXMLItemWrite(CStr(Trim(strFileLineData.strFileCellData(intCol))), strTemp & "日額12000円/上段/確定保険料/特別加入者数", DomItem)
        intCol = 65
        intRtn = intRtn + SetXMLItemWrite(CStr(Trim(strFileLineData.strFileCellData(intCol))), strTemp & "日額12000円/上段/確定保険料/算定基礎額計", DomItem)
        intCol = 66
        intRtn = intRtn + SetXMLItemWrite(CStr(Trim(strFileLineData.strFileCellData(intCol))), strTemp & "日額12000円/上段/概算保険料/特別加入者数", DomItem)
        intCol = 67
        intRtn = intRtn + SetXMLItemWrite(CStr(Trim(strFileLineData.strFileCellData(intCol))), strTemp & "日額12000円/上段/概算保険料/算定基礎額計", DomItem)
        intCol = 68
        intRtn = intRtn + SetXMLItemWrite(CStr(Trim(strFileLineData.strFileCellData(intCol))), strTemp & "日額12000円/下段/確定保険料/特別加入者数", DomItem)
        intCol = 69
        intRtn = intRtn + SetXMLItemWrite(CStr(Trim(strFileLineData.strFileCellData(intCol))), strTemp & "日額12000円/下段/確定保険料/算定基礎額計", DomItem)
        intCol = 70
        intRtn = intRtn + SetXMLItemWrite(CStr(Trim(strFileLineData.strFileCellData(intCol))), strTemp & "日額12000円/下段/概算保険料/特別加入者数", DomItem)
        intCol = 71
        intRtn = intRtn + SetXMLItemWrite(CStr(Trim(strFileLineData.strFileCellData(intCol))), strTemp & "日額12000円/下段/概算保険料/算定基礎額計", DomItem)
        intCol = 72
        ' 10000 band, k = 8: 8 + 8 × 8 = 72, so columns 72 to 79.
        intRtn = intRtn + SetXMLItemWrite(CStr(Trim(strFileLineData.strFileCellData(intCol))), strTemp & "日額10000円/上段/確定保険料/特別加入者数", DomItem)
        intCol = 73
        intRtn = intRtn + SetXMLItemWrite(CStr(Trim(strFileLineData.strFileCellData(intCol))), strTemp & "日額10000円/上段/確定保険料/算定基礎額計", DomItem)
        intCol = 74
        intRtn = intRtn + SetXMLItemWrite(CStr(Trim(strFileLineData.strFileCellData(intCol))), strTemp & "日額10000円/上段/概算保険料/特別加入者数", DomItem)
        intCol = 75
        intRtn = intRtn + SetXMLItemWrite(CStr(Trim(strFileLineData.strFileCellData(intCol))), strTemp & "日額10000円/上段/概算保険料/算定基礎額計", DomItem)
        intCol = 76
        intRtn = intRtn + SetXMLItemWrite(CStr(Trim(strFileLineData.strFileCellData(intCol))), strTemp & "日額10000円/下段/確定保険料/特別加入者数", DomItem)
        intCol = 77
        intRtn = intRtn + SetXMLItemWrite(CStr(Trim(strFileLineData.strFileCellData(intCol))), strTemp & "日額10000円/下段/確定保険料/算定基礎額計", DomItem)
        intCol = 78
        intRtn = intRtn + SetXMLItemWrite(CStr(Trim(strFileLineData.strFileCellData(intCol))), strTemp & "日額10000円/下段/概算保険料/特別加入者数", DomItem)
        intCol = 79
        intRtn = intRtn + SetXMLItemWrite(CStr(Trim(strFileLineData.strFileCellData(intCol))), strTemp & "日額10000円/下段/概算保険料/算定基礎額計", DomItem)
        intCol = 80
        ' 9000 band, k = 9, columns 80 to 87.
        intRtn = intRtn + SetXMLItemWrite(CStr(Trim(strFileLineData.strFileCellData(intCol))), strTemp & "日額9000円/上段/確定保険料/特別加入者数", DomItem)
        intCol = 81
        intRtn = intRtn + SetXMLItemWrite(CStr(Trim(strFileLineData.strFileCellData(intCol))), strTemp & "日額9000円/上段/確定保険料/算定基礎額計", DomItem)
        intCol = 82
        intRtn = intRtn + SetXMLItemWrite(CStr(Trim(strFileLineData.strFileCellData(intCol))), strTemp & "日額9000円/上段/概算保険料/特別加入者数", DomItem)
        intCol = 83
        intRtn = intRtn + SetXMLItemWrite(CStr(Trim(strFileLineData.strFileCellData(intCol))), strTemp & "日額9000円/上段/概算保険料/算定基礎額計", DomItem)
        intCol = 84
        intRtn = intRtn + SetXMLItemWrite(CStr(Trim(strFileLineData.strFileCellData(intCol))), strTemp & "日額9000円/下段/確定保険料/特別加入者数", DomItem)
        intCol = 85
        intRtn = intRtn + SetXMLItemWrite(CStr(Trim(strFileLineData.strFileCellData(intCol))), strTemp & "日額9000円/下段/確定保険料/算定基礎額計", DomItem)
        intCol = 86
        intRtn = intRtn + SetXMLItemWrite(CStr(Trim(strFileLineData.strFileCellData(intCol))), strTemp & "日額9000円/下段/概算保険料/特別加入者数", DomItem)
        intCol = 87
        intRtn = intRtn + SetXMLItemWrite(CStr(Trim(strFileLineData.strFileCellData(intCol))), strTemp & "日額9000円/下段/概算保険料/算定基礎額計", DomItem)
        intCol = 88
        ' 8000 band, k = 10, columns 88 to 95.
        intRtn = intRtn + SetXMLItemWrite(CStr(Trim(strFileLineData.strFileCellData(intCol))), strTemp & "日額8000円/上段/確定保険料/特別加入者数", DomItem)
        intCol = 89
        intRtn = intRtn + SetXMLItemWrite(CStr(Trim(strFileLineData.strFileCellData(intCol))), strTemp & "日額8000円/上段/確定保険料/算定基礎額計", DomItem)
        intCol = 90
        intRtn = intRtn + SetXMLItemWrite(CStr(Trim(strFileLineData.strFileCellData(intCol))), strTemp & "日額8000円/上段/概算保険料/特別加入者数", DomItem)
        intCol = 91
        intRtn = intRtn + SetXMLItemWrite(CStr(Trim(strFileLineData.strFileCellData(intCol))), strTemp & "日額8000円/上段/概算保険料/算定基礎額計", DomItem)
        intCol = 92
        intRtn = intRtn + SetXMLItemWrite(CStr(Trim(strFileLineData.strFileCellData(intCol))), strTemp & "日額8000円/下段/確定保険料/特別加入者数", DomItem)
        intCol = 93
        intRtn = intRtn + SetXMLItemWrite(CStr(Trim(strFileLineData.strFileCellData(intCol))), strTemp & "日額8000円/下段/確定保険料/算定基礎額計", DomItem)
        intCol = 94
        intRtn = intRtn + SetXMLItemWrite(CStr(Trim(strFileLineData.strFileCellData(intCol))), strTemp & "日額8000円/下段/概算保険料/特別加入者数", DomItem)
        intCol = 95
        intRtn = intRtn + SetXMLItemWrite(CStr(Trim(strFileLineData.strFileCellData(intCol))), strTemp & "日額8000円/下段/概算保険料/算定基礎額計", DomItem)
        intCol = 96
        ' 7000 band, k = 11, columns 96 to 103.
        intRtn = intRtn + SetXMLItemWrite(CStr(Trim(strFileLineData.strFileCellData(intCol))), strTemp & "日額7000円/上段/確定保険料/特別加入者数", DomItem)
        intCol = 97
        intRtn = intRtn + SetXMLItemWrite(CStr(Trim(strFileLineData.strFileCellData(intCol))), strTemp & "日額7000円/上段/確定保険料/算定基礎額計", DomItem)
        intCol = 98
        intRtn = intRtn + SetXMLItemWrite(CStr(Trim(strFileLineData.strFileCellData(intCol))), strTemp & "日額7000円/上段/概算保険料/特別加入者数", DomItem)
        intCol = 99
        intRtn = intRtn + SetXMLItemWrite(CStr(Trim(strFileLineData.strFileCellData(intCol))), strTemp & "日額7000円/上段/概算保険料/算定基礎額計", DomItem)
        intCol = 100
        intRtn = intRtn + SetXMLItemWrite(CStr(Trim(strFileLineData.strFileCellData(intCol))), strTemp & "日額7000円/下段/確定保険料/特別加入者数", DomItem)
        intCol = 101
        intRtn = intRtn + SetXMLItemWrite(CStr(Trim(strFileLineData.strFileCellData(intCol))), strTemp & "日額7000円/下段/確定保険料/算定基礎額計", DomItem)
        intCol = 102
        intRtn = intRtn + SetXMLItemWrite(CStr(Trim(strFileLineData.strFileCellData(intCol))), strTemp & "日額7000円/下段/概算保険料/特別加入者数", DomItem)
        intCol = 103
        intRtn = intRtn + SetXMLItemWrite(CStr(Trim(strFileLineData.strFileCellData(intCol))), strTemp & "日額7000円/下段/概算保険料/算定基礎額計", DomItem)
        intCol = 104
        ' 6000 band, k = 12, columns 104 to 111.
        intRtn = intRtn + SetXMLItemWrite(CStr(Trim(strFileLineData.strFileCellData(intCol))), strTemp & "日額6000円/上段/確定保険料/特別加入者数", DomItem)
        intCol = 105
        intRtn = intRtn + SetXMLItemWrite(CStr(Trim(strFileLineData.strFileCellData(intCol))), strTemp & "日額6000円/上段/確定保険料/算定基礎額計", DomItem)
        intCol = 106
        intRtn = intRtn + SetXMLItemWrite(CStr(Trim(strFileLineData.strFileCellData(intCol))), strTemp & "日額6000円/上段/概算保険料/特別加入者数", DomItem)
        intCol = 107
        intRtn = intRtn + SetXMLItemWrite(CStr(Trim(strFileLineData.strFileCellData(intCol))), strTemp & "日額6000円/上段/概算保険料/算定基礎額計", DomItem)
        intCol = 108
        intRtn = intRtn + SetXMLItemWrite(CStr(Trim(strFileLineData.strFileCellData(intCol))), strTemp & "日額6000円/下段/確定保険料/特別加入者数", DomItem)
        intCol = 109
        intRtn = intRtn + SetXMLItemWrite(CStr(Trim(strFileLineData.strFileCellData(intCol))), strTemp & "日額6000円/下段/確定保険料/算定基礎額計", DomItem)
        intCol = 110
        intRtn = intRtn + SetXMLItemWrite(CStr(Trim(strFileLineData.strFileCellData(intCol))), strTemp & "日額6000円/下段/概算保険料/特別加入者数", DomItem)
        intCol = 111
        intRtn = intRtn + SetXMLItemWrite(CStr(Trim(strFileLineData.strFileCellData(intCol))), strTemp & "日額6000円/下段/概算保険料/算定基礎額計", DomItem)
        intCol = 112
        ' 5000 band, k = 13, columns 112 to 119.
        intRtn = intRtn + SetXMLItemWrite(CStr(Trim(strFileLineData.strFileCellData(intCol))), strTemp & "日額5000円/上段/確定保険料/特別加入者数", DomItem)
        intCol = 113
        intRtn = intRtn + SetXMLItemWrite(CStr(Trim(strFileLineData.strFileCellData(intCol))), strTemp & "日額5000円/上段/確定保険料/算定基礎額計", DomItem)
        intCol = 114
        intRtn = intRtn + SetXMLItemWrite(CStr(Trim(strFileLineData.strFileCellData(intCol))), strTemp & "日額5000円/上段/概算保険料/特別加入者数", DomItem)
        intCol = 115
        intRtn = intRtn + SetXMLItemWrite(CStr(Trim(strFileLineData.strFileCellData(intCol))), strTemp & "日額5000円/上段/概算保険料/算定基礎額計", DomItem)
        intCol = 116
        intRtn = intRtn + SetXMLItemWrite(CStr(Trim(strFileLineData.strFileCellData(intCol))), strTemp & "日額5000円/下段/確定保険料/特別加入者数", DomItem)
        intCol = 117
        intRtn = intRtn + SetXMLItemWrite(CStr(Trim(strFileLineData.strFileCellData(intCol))), strTemp & "日額5000円/下段/確定保険料/算定基礎額計", DomItem)
        intCol = 118
        intRtn = intRtn + SetXMLItemWrite(CStr(Trim(strFileLineData.strFileCellData(intCol))), strTemp & "日額5000円/下段/概算保険料/特別加入者数", DomItem)
        intCol = 119
        intRtn = intRtn + SetXMLItemWrite(CStr(Trim(strFileLineData.strFileCellData(intCol))), strTemp & "日額5000円/下段/概算保険料/算定基礎額計", DomItem)
        intCol = 120
        ' 4000 band, k = 14, columns 120 to 127.
        intRtn = intRtn + SetXMLItemWrite(CStr(Trim(strFileLineData.strFileCellData(intCol))), strTemp & "日額4000円/上段/確定保険料/特別加入者数", DomItem)
        intCol = 121
        intRtn = intRtn + SetXMLItemWrite(CStr(Trim(strFileLineData.strFileCellData(intCol))), strTemp & "日額4000円/上段/確定保険料/算定基礎額計", DomItem)
        intCol = 122
        intRtn = intRtn + SetXMLItemWrite(CStr(Trim(strFileLineData.strFileCellData(intCol))), strTemp & "日額4000円/上段/概算保険料/特別加入者数", DomItem)
        intCol = 123
        intRtn = intRtn + SetXMLItemWrite(CStr(Trim(strFileLineData.strFileCellData(intCol))), strTemp & "日額4000円/上段/概算保険料/算定基礎額計", DomItem)
        intCol = 124
        intRtn = intRtn + SetXMLItemWrite(CStr(Trim(strFileLineData.strFileCellData(intCol))), strTemp & "日額4000円/下段/確定保険料/特別加入者数", DomItem)
        intCol = 125
        intRtn = intRtn + SetXMLItemWrite(CStr(Trim(strFileLineData.strFileCellData(intCol))), strTemp & "日額4000円/下段/確定保険料/算定基礎額計", DomItem)
        intCol = 126
        intRtn = intRtn + SetXMLItemWrite(CStr(Trim(strFileLineData.strFileCellData(intCol))), strTemp & "日額4000円/下段/概算保険料/特別加入者数", DomItem)
        intCol = 127
        intRtn = intRtn + SetXMLItemWrite(CStr(Trim(strFileLineData.strFileCellData(intCol))), strTemp & "日額4000円/下段/概算保険料/算定基礎額計", DomItem)
        intCol = 128
        ' 3500 is the last band, k = 15: 8 + 8 × 15 = 128, so columns 128 to 135.
        intRtn = intRtn + SetXMLItemWrite(CStr(Trim(strFileLineData.strFileCellData(intCol))), strTemp & "日額3500円/上段/確定保険料/特別加入者数", DomItem)
        intCol = 129
        intRtn = intRtn + SetXMLItemWrite(CStr(Trim(strFileLineData.strFileCellData(intCol))), strTemp & "日額3500円/上段/確定保険料/算定基礎額計", DomItem)
        intCol = 130
        intRtn = intRtn + SetXMLItemWrite(CStr(Trim(strFileLineData.strFileCellData(intCol))), strTemp & "日額3500円/上段/概算保険料/特別加入者数", DomItem)
        intCol = 131
        intRtn = intRtn + SetXMLItemWrite(CStr(Trim(strFileLineData.strFileCellData(intCol))), strTemp & "日額3500円/上段/概算保険料/算定基礎額計", DomItem)
        intCol = 132
        intRtn = intRtn + SetXMLItemWrite(CStr(Trim(strFileLineData.strFileCellData(intCol))), strTemp & "日額3500円/下段/確定保険料/特別加入者数", DomItem)
        intCol = 133
        intRtn = intRtn + SetXMLItemWrite(CStr(Trim(strFileLineData.strFileCellData(intCol))), strTemp & "日額3500円/下段/確定保険料/算定基礎額計", DomItem)
        intCol = 134
        intRtn = intRtn + SetXMLItemWrite(CStr(Trim(strFileLineData.strFileCellData(intCol))), strTemp & "日額3500円/下段/概算保険料/特別加入者数", DomItem)
        intCol = 135
        intRtn = intRtn + SetXMLItemWrite(CStr(Trim(strFileLineData.strFileCellData(intCol))), strTemp & "日額3500円/下段/概算保険料/算定基礎額計", DomItem)
        intCol = 136
        ' Columns 136 to 143 are the 小計 cells, 特例計算以外 first and then 特例計算. Each has the same four
        ' 確定/概算 count and base cells as a band row. The values are copied as given; nothing here
        ' adds up the band cells to check them.
        intRtn = intRtn + SetXMLItemWrite(CStr(Trim(strFileLineData.strFileCellData(intCol))), strTemp & "小計/特例計算以外/確定保険料/特別加入者数", DomItem)
        intCol = 137
        intRtn = intRtn + SetXMLItemWrite(CStr(Trim(strFileLineData.strFileCellData(intCol))), strTemp & "小計/特例計算以外/確定保険料/算定基礎額計", DomItem)
        intCol = 138
        intRtn = intRtn + SetXMLItemWrite(CStr(Trim(strFileLineData.strFileCellData(intCol))), strTemp & "小計/特例計算以外/概算保険料/特別加入者数", DomItem)
        intCol = 139
        intRtn = intRtn + SetXMLItemWrite(CStr(Trim(strFileLineData.strFileCellData(intCol))), strTemp & "小計/特例計算以外/概算保険料/算定基礎額計", DomItem)
        intCol = 140
        ' The 特例計算 subtotal starts at column 140, four columns after 特例計算以外.
        intRtn = intRtn + SetXMLItemWrite(CStr(Trim(strFileLineData.strFileCellData(intCol))), strTemp & "小計/特例計算/確定保険料/特別加入者数", DomItem)
        intCol = 141
        intRtn = intRtn + SetXMLItemWrite(CStr(Trim(strFileLineData.strFileCellData(intCol))), strTemp & "小計/特例計算/確定保険料/算定基礎額計", DomItem)
        intCol = 142
        intRtn = intRtn + SetXMLItemWrite(CStr(Trim(strFileLineData.strFileCellData(intCol))), strTemp & "小計/特例計算/概算保険料/特別加入者数", DomItem)
        intCol = 143
        intRtn = intRtn + SetXMLItemWrite(CStr(Trim(strFileLineData.strFileCellData(intCol))), strTemp & "小計/特例計算/概算保険料/算定基礎額計", DomItem)
        intCol = 144
        ' Columns 144 to 147 go to 合計, in the same count-then-base order for 確定 and then 概算.
        intRtn = intRtn + SetXMLItemWrite(CStr(Trim(strFileLineData.strFileCellData(intCol))), strTemp & "合計/確定保険料/特別加入者数", DomItem)
        intCol = 145
        intRtn = intRtn + SetXMLItemWrite(CStr(Trim(strFileLineData.strFileCellData(intCol))), strTemp & "合計/確定保険料/算定基礎額計", DomItem)
        intCol = 146
        intRtn = intRtn + SetXMLItemWrite(CStr(Trim(strFileLineData.strFileCellData(intCol))), strTemp & "合計/概算保険料/特別加入者数", DomItem)
        intCol = 147
        intRtn = intRtn + SetXMLItemWrite(CStr(Trim(strFileLineData.strFileCellData(intCol))), strTemp & "合計/概算保険料/算定基礎額計", DomItem)
        intCol = 148
        ' Columns 148 and 149 are the 算定基礎額総計 pair, again copied straight from the line.
        intRtn = intRtn + SetXMLItemWrite(CStr(Trim(strFileLineData.strFileCellData(intCol))), strTemp & "算定基礎額総計/確定保険料総計", DomItem)
        intCol = 149
        intRtn = intRtn + SetXMLItemWrite(CStr(Trim(strFileLineData.strFileCellData(intCol))), strTemp & "算定基礎額総計/概算保険料総計", DomItem)
        intCol = 150
        ' Columns 150 and 151 carry the premium amounts as given; this function does not compute
        ' them from the bases.
        intRtn = intRtn + SetXMLItemWrite(CStr(Trim(strFileLineData.strFileCellData(intCol))), strTemp & "保険料額/確定保険料額", DomItem)
        intCol = 151
        intRtn = intRtn + SetXMLItemWrite(CStr(Trim(strFileLineData.strFileCellData(intCol))), strTemp & "保険料額/概算保険料額", DomItem)
        intCol = 152
        ' Columns 152 to 155 hold the application date as four cells: era, year, month and day.
        ' They are written as text, with no date check.
        intRtn = intRtn + SetXMLItemWrite(CStr(Trim(strFileLineData.strFileCellData(intCol))), strTemp & "申請年月日/年号", DomItem)
        intCol = 153
        intRtn = intRtn + SetXMLItemWrite(CStr(Trim(strFileLineData.strFileCellData(intCol))), strTemp & "申請年月日/年", DomItem)
        intCol = 154
        intRtn = intRtn + SetXMLItemWrite(CStr(Trim(strFileLineData.strFileCellData(intCol))), strTemp & "申請年月日/月", DomItem)
        intCol = 155
        intRtn = intRtn + SetXMLItemWrite(CStr(Trim(strFileLineData.strFileCellData(intCol))), strTemp & "申請年月日/日", DomItem)
        intCol = 156
        ' Column 156 is the single あて先 field.
        intRtn = intRtn + SetXMLItemWrite(CStr(Trim(strFileLineData.strFileCellData(intCol))), strTemp & "あて先", DomItem)
        intCol = 157
        ' Columns 157 to 163 fill the 事業主 block: the postal code in two parts, the phone number in
        ' three parts, then the address and the name.
        intRtn = intRtn + SetXMLItemWrite(CStr(Trim(strFileLineData.strFileCellData(intCol))), strTemp & "事業主/郵便番号/配達局番号", DomItem)
        intCol = 158
        intRtn = intRtn + SetXMLItemWrite(CStr(Trim(strFileLineData.strFileCellData(intCol))), strTemp & "事業主/郵便番号/町域番号", DomItem)
        intCol = 159
        intRtn = intRtn + SetXMLItemWrite(CStr(Trim(strFileLineData.strFileCellData(intCol))), strTemp & "事業主/電話番号/市外局番", DomItem)
        intCol = 160
        intRtn = intRtn + SetXMLItemWrite(CStr(Trim(strFileLineData.strFileCellData(intCol))), strTemp & "事業主/電話番号/市内局番", DomItem)
        intCol = 161
        intRtn = intRtn + SetXMLItemWrite(CStr(Trim(strFileLineData.strFileCellData(intCol))), strTemp & "事業主/電話番号/加入者番号", DomItem)
        intCol = 162
        intRtn = intRtn + SetXMLItemWrite(CStr(Trim(strFileLineData.strFileCellData(intCol))), strTemp & "事業主/住所", DomItem)
        intCol = 163
        intRtn = intRtn + SetXMLItemWrite(CStr(Trim(strFileLineData.strFileCellData(intCol))), strTemp & "事業主/氏名", DomItem)
        intCol = 164
        ' Columns 164 to 171 fill the 事務組合 block in the same order as 事業主, with an extra 名称 cell
        ' before 氏名.
        intRtn = intRtn + SetXMLItemWrite(CStr(Trim(strFileLineData.strFileCellData(intCol))), strTemp & "事務組合/郵便番号/配達局番号", DomItem)
        intCol = 165
        intRtn = intRtn + SetXMLItemWrite(CStr(Trim(strFileLineData.strFileCellData(intCol))), strTemp & "事務組合/郵便番号/町域番号", DomItem)
        intCol = 166
        intRtn = intRtn + SetXMLItemWrite(CStr(Trim(strFileLineData.strFileCellData(intCol))), strTemp & "事務組合/電話番号/市外局番", DomItem)
        intCol = 167
        intRtn = intRtn + SetXMLItemWrite(CStr(Trim(strFileLineData.strFileCellData(intCol))), strTemp & "事務組合/電話番号/市内局番", DomItem)
        intCol = 168
        intRtn = intRtn + SetXMLItemWrite(CStr(Trim(strFileLineData.strFileCellData(intCol))), strTemp & "事務組合/電話番号/加入者番号", DomItem)
        intCol = 169
        intRtn = intRtn + SetXMLItemWrite(CStr(Trim(strFileLineData.strFileCellData(intCol))), strTemp & "事務組合/住所", DomItem)
        intCol = 170
        ' Reading up to index 171 needs at least 172 entries in strFileCellData. A shorter array
        ' raises an index exception, which this function does not catch.
        intRtn = intRtn + SetXMLItemWrite(CStr(Trim(strFileLineData.strFileCellData(intCol))), strTemp & "事務組合/名称", DomItem)
        intCol = 171
        intRtn = intRtn + SetXMLItemWrite(CStr(Trim(strFileLineData.strFileCellData(intCol))), strTemp & "事務組合/氏名", DomItem)
        ' コメント欄 is optional. With zero-based indexing, index 172 exists only when Length is at
        ' least 173. A line of exactly 172 cells (indexes 0 to 171) skips this write, and the
        ' template value for that element stays as it was.
        If strFileLineData.strFileCellData.Length > 172 Then
            intCol = 172
            ' This result joins the same sum, so a failed comment write is also reported through
            ' code -40.
            intRtn = intRtn + SetXMLItemWrite(CStr(Trim(strFileLineData.strFileCellData(intCol))), strTemp & "コメント欄", DomItem)
        End If

        '
        '   XMLへの書き込みに失敗した場合の対応
        '
        If intRtn <> 0 Then
            ' The file is not saved on this path, so the working copy on disk still holds the
            ' template content.
            Call ErrLogMake(-40, intSinseiNum, "")       ' 申請書ファイル作成エラー
            ' Both DOM references are released before the jump, so the loaded document is not held
            ' after the failure.
            DomItem = Nothing : DomDoc = Nothing
            GoTo SetXML0032_2_Exit
        End If

        '******************************
        '　XMLファイルを「保存」する
        '******************************
        intRtn = XMLSave(strFileFullName, DomDoc)
        '
        '   XMLファイルストア処理に失敗した場合の対応
        '
        If intRtn <> 0 Then
            ' At this point the edits exist only in memory because the save failed; nothing is
            ' copied to the set folder.
            Call ErrLogMake(-46, intSinseiNum, "")       ' 申請書ファイル保存エラー
            ' Releases the DOM objects, as on the write-failure path.
            DomItem = Nothing : DomDoc = Nothing
            GoTo SetXML0032_2_Exit
        End If

        '*********************************
        '　Ｗｏｒｋフォルダにファイルを転送
        '*********************************
        strSetFileName = GetFileName(strFileFullName)
        ' AppointSetFolder is given a one-based set number, hence intSinSetNum + 1; for the first
        ' set (0) it receives 1. The parentheses pass the sum as a plain value.
        intRtn = AppointSetFolder(strFileFullName, (intSinSetNum + 1), strSetFileName)
        ' A nonzero copy result logs -41; the saved working copy stays in the XML folder.
        If intRtn <> 0 Then
            Call ErrLogMake(-41, intSinseiNum, "")       ' 申請書ファイルコピーエラー＆アクセスエラー
            ' Released here as well, because the exit label does no cleanup.
            DomItem = Nothing : DomDoc = Nothing
            GoTo SetXML0032_2_Exit
        End If

        '  印刷対象ファイル名設定
        strSinseiUnit.strTempFileName(0) = strSetFileName

        ' The unit record now holds this file in slot 0 of strTempFileName as the file to print.
        ' The log uses the same one-based set number; for example, intSinSetNum 0 gives "1 セット目".
        Call GSLogOut(CStr(intSinSetNum + 1) & " セット目 申請書ファイル作成 完了!")

        ' On success, the DOM references are released only after the file has been saved and
        ' copied.
        DomItem = Nothing : DomDoc = Nothing
        ' Only this line sets 0; every GoTo above lands on the label below with -1 still in place.
        SetXML0032_2 = 0             ' リターンコード（正常終了）

' All exits share this label, and it does no cleanup of its own; the branches after the load
' release the DOM objects themselves before jumping here.
SetXML0032_2_Exit:

        ' The caller receives whatever was last assigned to SetXML0032_2: 0 on the success path
        ' and -1 on every branch that jumped here.
        Exit Function
    End Function
End Module
