' Builds one filled-in request XML file from a single input row. SetXML20581_1 copies the template
' named by FileID to a working file with the suffix _01. It loads that copy with XMLLoad,
' positioned at the DataRoot/A-330365-001_1 node. It then writes selected cells of strFileLineData
' into child elements through SetXMLItemWrite, adding each return code to rtn, so every field is
' attempted before a nonzero total stops the run. On success the file is saved with XMLSave,
' passed to AppointSetFolder for set number intSinSetNum + 1, and its name is stored in
' strSinseiUnit.strSinseiFileName.
Option Strict Off
Option Explicit On
Imports VB = Microsoft.VisualBasic
Imports MSXML2
Module basSetXML20581_1
    '********************************************************************************
    '機能：XML登録符号閲覧・訂正等請求書ファイル作成
    '
    '返り値:  0=正常終了、0以外=エラー
    '
    '機能説明
    '
    '備考
    '********************************************************************************
    Private Const FileID As String = "495000020581030134"

    ''' <summary>
    ''' Returns 0 only when load, field writes, save and folder placement all succeed. Each failure
    ''' logs its own code (-42 load, -40 field writes, -46 save, -41 folder placement) and leaves
    ''' the result at -1; strSinseiUnit is changed only on success.
    ''' </summary>
    Public Function SetXML20581_1(ByRef strFileLineData As T_FileData, ByVal intSinSetNum As Short, ByRef strSinseiUnit As ikkatuSinFileUnit) As Short
        Dim objXMLDoc As New DOMDocument60 ' XMLファイル読込オブジェクト
        Dim objXMLNod As IXMLDOMNode
        Dim strXMLDocFile As String
        Dim strDirName As String
        Dim strCopyFile As String

        Dim rtn As Short
        Dim strAtenaName As String
        Dim wrkMNo As String

        objXMLNod = Nothing
        ' Set first so that every Exit Function below returns -1 without assigning it again.
        SetXML20581_1 = -1

        GSLogOut("====> " & FileID)

        ' The template itself is never loaded: it is copied to the _01 working file, and only that
        ' copy is filled and saved, so this function leaves the template unchanged.
        strCopyFile = My.Application.Info.DirectoryPath & "\XML\" & FileID & ".xml"
        FileCopy(strCopyFile, My.Application.Info.DirectoryPath & "\XML\" & FileID & "_01.xml")
        strXMLDocFile = My.Application.Info.DirectoryPath & "\XML\" & FileID & "_01.xml"

        ' XMLLoad fills objXMLDoc and returns in objXMLNod the node at DataRoot/A-330365-001_1;
        ' every item path below is relative to that node. A nonzero result stops the run before
        ' any field is written.
        rtn = XMLLoad(strXMLDocFile, "DataRoot/A-330365-001_1", objXMLDoc, objXMLNod)
        If rtn <> 0 Then
            ErrLogMake(-42, intSinseiNum, "")
            Exit Function
        End If


        ' Reset here because rtn now serves as a running total of the SetXMLItemWrite return codes
        ' rather than the load result.
        rtn = 0
        ' Prefix for the first page's elements; each path is this prefix plus the element path,
        ' for example P1_A-330365-001_1/P1_提出年月日/P1_年 for the submission year taken from cell 67.
        strAtenaName = "P1_A-330365-001_1/"

        '******************************************************************************
        'タグ毎にデータ設定関数をコールする
        'データを設定する場合に、内容に分割編集などが発生する場合には、先にデータ分割関数
        'などでデータ編集を行い、編集データをセーブ関数に渡して出力を行う。
        '******************************************************************************
        'PG表現修正 VS2005
        rtn = rtn + SetXMLItemWrite(Trim(strFileLineData.strFileCellData(67)), strAtenaName & "P1_提出年月日/P1_年", objXMLNod)
        rtn = rtn + SetXMLItemWrite(Trim(strFileLineData.strFileCellData(68)), strAtenaName & "P1_提出年月日/P1_月", objXMLNod)
        rtn = rtn + SetXMLItemWrite(Trim(strFileLineData.strFileCellData(69)), strAtenaName & "P1_提出年月日/P1_日", objXMLNod)
        ' Cells are taken by their position in the input row, not in index order; the sequence of
        ' writes follows the XML layout, so cell 104 (business name) sits between cells 62 and 63.
        rtn = rtn + SetXMLItemWrite(Trim(strFileLineData.strFileCellData(60)), strAtenaName & "P1_事業所所在地x郵便番号x親番号", objXMLNod)
        rtn = rtn + SetXMLItemWrite(Trim(strFileLineData.strFileCellData(61)), strAtenaName & "P1_事業所所在地x郵便番号x子番号", objXMLNod)
        rtn = rtn + SetXMLItemWrite(Trim(strFileLineData.strFileCellData(62)), strAtenaName & "P1_事業所所在地", objXMLNod)
        rtn = rtn + SetXMLItemWrite(Trim(strFileLineData.strFileCellData(104)), strAtenaName & "P1_事業所名称", objXMLNod)
        rtn = rtn + SetXMLItemWrite(Trim(strFileLineData.strFileCellData(63)), strAtenaName & "P1_事業主氏名", objXMLNod)
        rtn = rtn + SetXMLItemWrite(Trim(strFileLineData.strFileCellData(64)), strAtenaName & "P1_電話番号/P1_市外局番", objXMLNod)
        rtn = rtn + SetXMLItemWrite(Trim(strFileLineData.strFileCellData(65)), strAtenaName & "P1_電話番号/P1_局番", objXMLNod)
        rtn = rtn + SetXMLItemWrite(Trim(strFileLineData.strFileCellData(66)), strAtenaName & "P1_電話番号/P1_番号", objXMLNod)

        ' The era comes from cell 105 while year, month and day come from cells 57 to 59, so the
        ' parts of one date are not adjacent in the row.
        rtn = rtn + SetXMLItemWrite(Trim(strFileLineData.strFileCellData(105)), strAtenaName & "P1_事業主等受付年月日/P1_元号", objXMLNod)
        rtn = rtn + SetXMLItemWrite(Trim(strFileLineData.strFileCellData(57)), strAtenaName & "P1_事業主等受付年月日/P1_年", objXMLNod)
        rtn = rtn + SetXMLItemWrite(Trim(strFileLineData.strFileCellData(58)), strAtenaName & "P1_事業主等受付年月日/P1_月", objXMLNod)
        rtn = rtn + SetXMLItemWrite(Trim(strFileLineData.strFileCellData(59)), strAtenaName & "P1_事業主等受付年月日/P1_日", objXMLNod)

        rtn = rtn + SetXMLItemWrite(Trim(strFileLineData.strFileCellData(70)), strAtenaName & "P1_社会保険労務士の提出代行者名", objXMLNod)

        rtn = rtn + SetXMLItemWrite(Trim(strFileLineData.strFileCellData(106)), strAtenaName & "P1_配偶者x氏名xカナ氏名", objXMLNod)
        rtn = rtn + SetXMLItemWrite(Trim(strFileLineData.strFileCellData(5)), strAtenaName & "P1_配偶者x氏名x漢字氏名", objXMLNod)
        rtn = rtn + SetXMLItemWrite(Trim(strFileLineData.strFileCellData(6)), strAtenaName & "P1_配偶者x生年月日/P1_元号", objXMLNod)
        rtn = rtn + SetXMLItemWrite(Trim(strFileLineData.strFileCellData(7)), strAtenaName & "P1_配偶者x生年月日/P1_年", objXMLNod)
        rtn = rtn + SetXMLItemWrite(Trim(strFileLineData.strFileCellData(8)), strAtenaName & "P1_配偶者x生年月日/P1_月", objXMLNod)
        rtn = rtn + SetXMLItemWrite(Trim(strFileLineData.strFileCellData(9)), strAtenaName & "P1_配偶者x生年月日/P1_日", objXMLNod)

        rtn = rtn + SetXMLItemWrite(Trim(strFileLineData.strFileCellData(107)), strAtenaName & "P1_配偶者x性別", objXMLNod)

        ' The spouse's number prefers the encoded value in cell 4, decoded by MyNoEnDec.MyNoDec;
        ' cell 3 is used only when cell 4 is blank after trimming. For example, with cell 4 empty
        ' and cell 3 holding a pension number, cell 3 is written as it stands, without Trim, while
        ' a filled cell 4 is decoded from its untrimmed value.
        If Trim(strFileLineData.strFileCellData(4)) <> "" Then
            wrkMNo = MyNoEnDec.MyNoDec(strFileLineData.strFileCellData(4))
        Else
            wrkMNo = strFileLineData.strFileCellData(3)
        End If
        rtn = rtn + SetXMLItemWrite(wrkMNo, strAtenaName & "P1_配偶者x個人番号または基礎年金番号", objXMLNod)

        rtn = rtn + SetXMLItemWrite(Trim(strFileLineData.strFileCellData(10)), strAtenaName & "P1_配偶者x郵便番号x親番号", objXMLNod)
        rtn = rtn + SetXMLItemWrite(Trim(strFileLineData.strFileCellData(11)), strAtenaName & "P1_配偶者x郵便番号x子番号", objXMLNod)
        rtn = rtn + SetXMLItemWrite(Trim(strFileLineData.strFileCellData(13)), strAtenaName & "P1_配偶者x住所", objXMLNod)

        rtn = rtn + SetXMLItemWrite(Trim(strFileLineData.strFileCellData(108)), strAtenaName & "P1_第3号被保険者x届出年月日/P1_年", objXMLNod)
        rtn = rtn + SetXMLItemWrite(Trim(strFileLineData.strFileCellData(109)), strAtenaName & "P1_第3号被保険者x届出年月日/P1_月", objXMLNod)
        rtn = rtn + SetXMLItemWrite(Trim(strFileLineData.strFileCellData(110)), strAtenaName & "P1_第3号被保険者x届出年月日/P1_日", objXMLNod)
        rtn = rtn + SetXMLItemWrite(Trim(strFileLineData.strFileCellData(19)), strAtenaName & "P1_第3号被保険者x氏名xカナ氏名", objXMLNod)
        rtn = rtn + SetXMLItemWrite(Trim(strFileLineData.strFileCellData(20)), strAtenaName & "P1_第3号被保険者x氏名x漢字氏名", objXMLNod)

        rtn = rtn + SetXMLItemWrite(Trim(strFileLineData.strFileCellData(111)), strAtenaName & "P1_第3号被保険者x提出届委任区分", objXMLNod)

        rtn = rtn + SetXMLItemWrite(Trim(strFileLineData.strFileCellData(21)), strAtenaName & "P1_第3号被保険者x生年月日/P1_元号", objXMLNod)
        rtn = rtn + SetXMLItemWrite(Trim(strFileLineData.strFileCellData(22)), strAtenaName & "P1_第3号被保険者x生年月日/P1_年", objXMLNod)
        rtn = rtn + SetXMLItemWrite(Trim(strFileLineData.strFileCellData(23)), strAtenaName & "P1_第3号被保険者x生年月日/P1_月", objXMLNod)
        rtn = rtn + SetXMLItemWrite(Trim(strFileLineData.strFileCellData(24)), strAtenaName & "P1_第3号被保険者x生年月日/P1_日", objXMLNod)

        rtn = rtn + SetXMLItemWrite(Trim(strFileLineData.strFileCellData(31)), strAtenaName & "P1_第3号被保険者x性別", objXMLNod)

        ' Same rule for the insured person: encoded cell 18 wins when it is non-blank, otherwise
        ' cell 17 is written untrimmed.
        If Trim(strFileLineData.strFileCellData(18)) <> "" Then
            wrkMNo = MyNoEnDec.MyNoDec(strFileLineData.strFileCellData(18))
        Else
            wrkMNo = strFileLineData.strFileCellData(17)
        End If
        rtn = rtn + SetXMLItemWrite(wrkMNo, strAtenaName & "P1_第3号被保険者x個人番号または基礎年金番号", objXMLNod)

        rtn = rtn + SetXMLItemWrite(Trim(strFileLineData.strFileCellData(112)), strAtenaName & "P1_第3号被保険者x外国籍入力欄", objXMLNod)
        rtn = rtn + SetXMLItemWrite(Trim(strFileLineData.strFileCellData(53)), strAtenaName & "P1_外国籍の第3号被保険者x通称名", objXMLNod)

        rtn = rtn + SetXMLItemWrite(Trim(strFileLineData.strFileCellData(113)), strAtenaName & "P1_同居別居区分", objXMLNod)

        rtn = rtn + SetXMLItemWrite(Trim(strFileLineData.strFileCellData(44)), strAtenaName & "P1_第3号被保険者x郵便番号x親番号", objXMLNod)
        rtn = rtn + SetXMLItemWrite(Trim(strFileLineData.strFileCellData(45)), strAtenaName & "P1_第3号被保険者x郵便番号x子番号", objXMLNod)
        rtn = rtn + SetXMLItemWrite(Trim(strFileLineData.strFileCellData(47)), strAtenaName & "P1_第3号被保険者x住所", objXMLNod)

        rtn = rtn + SetXMLItemWrite(Trim(strFileLineData.strFileCellData(114)), strAtenaName & "P1_電話番号区分", objXMLNod)
        rtn = rtn + SetXMLItemWrite(Trim(strFileLineData.strFileCellData(115)), strAtenaName & "P1_第3号被保険者x電話番号/P1_市外局番", objXMLNod)
        rtn = rtn + SetXMLItemWrite(Trim(strFileLineData.strFileCellData(116)), strAtenaName & "P1_第3号被保険者x電話番号/P1_局番", objXMLNod)
        rtn = rtn + SetXMLItemWrite(Trim(strFileLineData.strFileCellData(117)), strAtenaName & "P1_第3号被保険者x電話番号/P1_番号", objXMLNod)

        rtn = rtn + SetXMLItemWrite(Trim(strFileLineData.strFileCellData(14)), strAtenaName & "P1_第3号被保険者x該当非該当区分", objXMLNod)

        rtn = rtn + SetXMLItemWrite(Trim(strFileLineData.strFileCellData(118)), strAtenaName & "P1_第3号被保険者x該当年月日/P1_元号", objXMLNod)
        rtn = rtn + SetXMLItemWrite(Trim(strFileLineData.strFileCellData(34)), strAtenaName & "P1_第3号被保険者x該当年月日/P1_年", objXMLNod)
        rtn = rtn + SetXMLItemWrite(Trim(strFileLineData.strFileCellData(35)), strAtenaName & "P1_第3号被保険者x該当年月日/P1_月", objXMLNod)
        rtn = rtn + SetXMLItemWrite(Trim(strFileLineData.strFileCellData(36)), strAtenaName & "P1_第3号被保険者x該当年月日/P1_日", objXMLNod)

        rtn = rtn + SetXMLItemWrite(Trim(strFileLineData.strFileCellData(54)), strAtenaName & "P1_第3号被保険者x配偶者x加入制度", objXMLNod)

        rtn = rtn + SetXMLItemWrite(Trim(strFileLineData.strFileCellData(119)), strAtenaName & "P1_第3号被保険者x非該当年月日/P1_元号", objXMLNod)
        rtn = rtn + SetXMLItemWrite(Trim(strFileLineData.strFileCellData(120)), strAtenaName & "P1_第3号被保険者x非該当年月日/P1_年", objXMLNod)
        rtn = rtn + SetXMLItemWrite(Trim(strFileLineData.strFileCellData(121)), strAtenaName & "P1_第3号被保険者x非該当年月日/P1_月", objXMLNod)
        rtn = rtn + SetXMLItemWrite(Trim(strFileLineData.strFileCellData(122)), strAtenaName & "P1_第3号被保険者x非該当年月日/P1_日", objXMLNod)

        rtn = rtn + SetXMLItemWrite(Trim(strFileLineData.strFileCellData(32)), strAtenaName & "P1_第3号被保険者x理由", objXMLNod)

        rtn = rtn + SetXMLItemWrite(Trim(strFileLineData.strFileCellData(37)), strAtenaName & "P1_第3号被保険者x死亡年月日/P1_年", objXMLNod)
        rtn = rtn + SetXMLItemWrite(Trim(strFileLineData.strFileCellData(38)), strAtenaName & "P1_第3号被保険者x死亡年月日/P1_月", objXMLNod)
        rtn = rtn + SetXMLItemWrite(Trim(strFileLineData.strFileCellData(39)), strAtenaName & "P1_第3号被保険者x死亡年月日/P1_日", objXMLNod)

        rtn = rtn + SetXMLItemWrite(Trim(strFileLineData.strFileCellData(33)), strAtenaName & "P1_第3号被保険者x理由xその他", objXMLNod)

        rtn = rtn + SetXMLItemWrite(Trim(strFileLineData.strFileCellData(16)), strAtenaName & "P1_第3号被保険者x備考", objXMLNod)


        ' The second page uses its own prefix under the same loaded node, so only the prefix
        ' changes; these six elements take the attachment entries and the other-attachment name
        ' from cells 71 to 76.
        strAtenaName = "P2_A-330365-001_2/"
        rtn = rtn + SetXMLItemWrite(Trim(strFileLineData.strFileCellData(71)), strAtenaName & "P2_添付書類/P2_年金手帳", objXMLNod)

        rtn = rtn + SetXMLItemWrite(Trim(strFileLineData.strFileCellData(72)), strAtenaName & "P2_添付書類/P2_生計維持を確認できる書類", objXMLNod)

        rtn = rtn + SetXMLItemWrite(Trim(strFileLineData.strFileCellData(73)), strAtenaName & "P2_添付書類/P2_事業主等証明書", objXMLNod)

        rtn = rtn + SetXMLItemWrite(Trim(strFileLineData.strFileCellData(74)), strAtenaName & "P2_添付書類/P2_医療保険者証明書", objXMLNod)

        rtn = rtn + SetXMLItemWrite(Trim(strFileLineData.strFileCellData(75)), strAtenaName & "P2_添付書類/P2_その他", objXMLNod)

        rtn = rtn + SetXMLItemWrite(Trim(strFileLineData.strFileCellData(76)), strAtenaName & "P2_添付書類/P2_その他名称", objXMLNod)

        '******************************************************************************

        'パラメータチェックエラー
        If rtn <> 0 Then
            ' Any nonzero total from the writes stops the run here, before XMLSave, so the filled
            ' document is neither saved nor placed into a set folder.
            Call ErrLogMake(-40, intSinseiNum, "")
            ' Releases the node and document references before leaving; the same release precedes
            ' every later exit.
            objXMLNod = Nothing
            objXMLDoc = Nothing

            Exit Function
        End If

        'ファイルを保存する
        rtn = XMLSave(strXMLDocFile, objXMLDoc)
        ' XMLSave writes the filled document back to the _01 working path; a failure is logged as
        ' -46.
        If rtn <> 0 Then
            Call ErrLogMake(-46, intSinseiNum, "")
            objXMLNod = Nothing
            objXMLDoc = Nothing

            Exit Function
        End If

        'XMLファイル名生成
        strDirName = GetFileName(strXMLDocFile)

        ' The set number passed on is one-based, so intSinSetNum 0 becomes set 1. strDirName,
        ' obtained from GetFileName of the working path, is passed along with it.
        rtn = AppointSetFolder(strXMLDocFile, intSinSetNum + 1, strDirName)
        If rtn <> 0 Then
            Call ErrLogMake(-41, intSinseiNum, "")

            objXMLNod = Nothing
            objXMLDoc = Nothing

            Exit Function
        End If

        ' Records strDirName as it stands after AppointSetFolder returns; for intSinSetNum 0 the
        ' log line below reads 1 セット目.
        strSinseiUnit.strSinseiFileName = strDirName
        GSLogOut(CStr(intSinSetNum + 1) & " " & "セット目 申請書ファイル作成 完了!")


        objXMLNod = Nothing
        objXMLDoc = Nothing
        ' Reached only when every earlier step returned 0.
        SetXML20581_1 = 0
    End Function

End Module
