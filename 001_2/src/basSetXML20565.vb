' Builds one application form as XML from a single parsed input line and registers it as the
' application file of one set. SetXML20565 copies the template named by FileID to a working file
' and loads it. It then writes each form item from a numbered cell of strFileLineData under a
' first and then a second subgroup path, saves the file and passes it to AppointSetFolder. The
' code treats a result of 0 from each helper as success. On any failure it logs an error code and
' returns -1, and only a full run stores the file name in strSinseiUnit and returns 0.
Option Strict Off
Option Explicit On

Imports VB = Microsoft.VisualBasic
Imports Microsoft.VisualBasic.Compatibility
Imports System
Imports MSXML2

Module basSetXML20565

    '**********************************************************************************
    '   処理概要    XMLデータ設定モジュール（資格喪失届）
    '
    '   機能        申請書出力
    '
    '   備考        
    '**********************************************************************************

    Private Const FileID As String = "495000020565030124"
    ' 495000020565030124  資格喪失届
    '**********************************************************************************
    '   処理概要    データを設定する
    '
    '   機能        設定形式に直して、XMLファイルに書き込む
    '
    '   備考        
    '**********************************************************************************
    Public Function SetXML20565(ByRef strFileLineData As basIkkatuRun.T_FileData, ByVal intSinSetNum As Short, ByRef strSinseiUnit As ikkatuSinFileUnit) As Short

        ' Ret holds the results of XMLLoad, XMLSave and AppointSetFolder in turn, and each one is
        ' checked right after its call.
        Dim Ret As Short
        Dim HenkanXML As MSXML2.DOMDocument60
        Dim Node As MSXML2.IXMLDOMNode
        ' Agret adds up every SetXMLItemWrite result and is checked only once, after the last
        ' item, so every item is attempted even when an earlier write fails; a total of 0 is taken
        ' as success.
        Dim Agret As Short
        Dim SubNodeName As String
        'Dimに宣言を追加
        Dim strMyNo As String
        Dim SrcFileName As String
        Dim strProgDir As String
        Dim strFilePath As String
        Dim strFileName As String


        ' A fresh DOM document on each call, so nothing written for one input line carries over
        ' into the next.
        HenkanXML = New MSXML2.DOMDocument60
        Node = Nothing
        ' The result is preset to -1, so each early Exit Function reports failure without setting
        ' it again; only the last line sets 0.
        SetXML20565 = -1

        '申請書ファイル名
        GSLogOut("====> 495000020565030124")

        strProgDir = My.Application.Info.DirectoryPath
        ' The template path is built as the program folder, then \XML\, then FileID with .xml, and
        ' this is the file that is copied next.
        SrcFileName = strProgDir & "\XML\" & FileID & ".xml"
        ' Edits go to the _01 copy rather than the template, so the template stays as it is for
        ' later calls; every call writes to the same working name.
        FileCopy(SrcFileName, My.Application.Info.DirectoryPath & "\XML\" & FileID & "_01.xml")
        strFilePath = My.Application.Info.DirectoryPath & "\XML\" & FileID & "_01.xml"

        ' The working copy is loaded together with the subgroup path, and the Node passed here is
        ' given to every SetXMLItemWrite below, so all item paths are relative to it.
        Ret = XMLLoad(strFilePath, "DataRoot/G00006-A-330341-001_1", HenkanXML, Node)
        If Ret <> 0 Then
            ' A load failure exits before any item is written, with no file name recorded and the
            ' function returning -1.
            Call ErrLogMake(-42, intSinseiNum, "")
            Exit Function
        End If

        'P1
        SubNodeName = "P1_G00006-A-330341-001_1/"

        '0）標題
        '　⑦被保険者整理番号

        Agret = SetXMLItemWrite(Trim(strFileLineData.strFileCellData(3)), SubNodeName & "P1_標題x健康保険", Node)

        ' The cell index on each line picks the input column for the named item, and the indexes
        ' do not follow the form order; changing an index changes which column fills that item.
        Agret = Agret + SetXMLItemWrite(Trim(strFileLineData.strFileCellData(4)), SubNodeName & "P1_標題x厚生年金保険", Node)

        '1）申請書提出者事業所の情報（当該事業所の情報）
        Agret = Agret + SetXMLItemWrite(Trim(strFileLineData.strFileCellData(14)), SubNodeName & "P1_提出年月日/P1_年", Node)

        Agret = Agret + SetXMLItemWrite(Trim(strFileLineData.strFileCellData(15)), SubNodeName & "P1_提出年月日/P1_月", Node)

        Agret = Agret + SetXMLItemWrite(Trim(strFileLineData.strFileCellData(16)), SubNodeName & "P1_提出年月日/P1_日", Node)

        Agret = Agret + SetXMLItemWrite(Trim(strFileLineData.strFileCellData(17)), SubNodeName & "P1_事業所整理記号x郡市区記号", Node)

        Agret = Agret + SetXMLItemWrite(Trim(strFileLineData.strFileCellData(18)), SubNodeName & "P1_事業所整理記号x事業所記号", Node)

        ' The office number is read from cell 44, out of sequence with its neighbours, which come
        ' from cells 17, 18 and 5.
        Agret = Agret + SetXMLItemWrite(Trim(strFileLineData.strFileCellData(44)), SubNodeName & "P1_事業所番号", Node)

        Agret = Agret + SetXMLItemWrite(Trim(strFileLineData.strFileCellData(5)), SubNodeName & "P1_事業所所在地x郵便番号x親番号", Node)

        Agret = Agret + SetXMLItemWrite(Trim(strFileLineData.strFileCellData(6)), SubNodeName & "P1_事業所所在地x郵便番号x子番号", Node)

        Agret = Agret + SetXMLItemWrite(Trim(strFileLineData.strFileCellData(7)), SubNodeName & "P1_事業所所在地", Node)

        Agret = Agret + SetXMLItemWrite(Trim(strFileLineData.strFileCellData(8)), SubNodeName & "P1_事業所名称", Node)

        Agret = Agret + SetXMLItemWrite(Trim(strFileLineData.strFileCellData(9)), SubNodeName & "P1_事業主氏名", Node)


        Agret = Agret + SetXMLItemWrite(Trim(strFileLineData.strFileCellData(10)), SubNodeName & "P1_電話番号/P1_市外局番", Node)

        Agret = Agret + SetXMLItemWrite(Trim(strFileLineData.strFileCellData(11)), SubNodeName & "P1_電話番号/P1_局番", Node)

        Agret = Agret + SetXMLItemWrite(Trim(strFileLineData.strFileCellData(12)), SubNodeName & "P1_電話番号/P1_番号", Node)

        Agret = Agret + SetXMLItemWrite(Trim(strFileLineData.strFileCellData(13)), SubNodeName & "P1_社会保険労務士の提出代行者名", Node)

        Agret = Agret + SetXMLItemWrite(Trim(strFileLineData.strFileCellData(19)), SubNodeName & "P1_被保険者整理番号", Node)

        ' The kana name comes from cell 45 and the kanji name from cell 20.
        Agret = Agret + SetXMLItemWrite(Trim(strFileLineData.strFileCellData(45)), SubNodeName & "P1_氏名xカナ氏名", Node)

        Agret = Agret + SetXMLItemWrite(Trim(strFileLineData.strFileCellData(20)), SubNodeName & "P1_氏名x漢字氏名", Node)

        Agret = Agret + SetXMLItemWrite(Trim(strFileLineData.strFileCellData(23)), SubNodeName & "P1_生年月日/P1_元号", Node)

        Agret = Agret + SetXMLItemWrite(Trim(strFileLineData.strFileCellData(24)), SubNodeName & "P1_生年月日/P1_年", Node)

        Agret = Agret + SetXMLItemWrite(Trim(strFileLineData.strFileCellData(25)), SubNodeName & "P1_生年月日/P1_月", Node)

        Agret = Agret + SetXMLItemWrite(Trim(strFileLineData.strFileCellData(26)), SubNodeName & "P1_生年月日/P1_日", Node)

        ' If either cell 46 or 47 is non-blank after trimming, both go through MyNoDec and are
        ' joined. For example, with 46 blank and 47 filled, this branch still runs and MyNoDec
        ' also receives the blank cell 46. Only when both are blank are cells 21 and 22 used
        ' instead.
        If Trim(strFileLineData.strFileCellData(46)) <> "" Or Trim(strFileLineData.strFileCellData(47)) <> "" Then
            ' The cells are handed to MyNoDec exactly as read, without Trim.
            strMyNo = MyNoDec(strFileLineData.strFileCellData(46)) & MyNoDec(strFileLineData.strFileCellData(47))
        Else
            ' The fallback joins cells 21 and 22 exactly as read, without Trim.
            strMyNo = strFileLineData.strFileCellData(21) & strFileLineData.strFileCellData(22)
        End If
        ' Unlike the other items, the joined value is written as built, with no Trim around it.
        Agret = Agret + SetXMLItemWrite(strMyNo, SubNodeName & "P1_個人番号または基礎年金番号", Node)

        ' The era of the loss date comes from cell 48, while its year, month and day come from
        ' cells 28 to 30.
        Agret = Agret + SetXMLItemWrite(Trim(strFileLineData.strFileCellData(48)), SubNodeName & "P1_喪失年月日/P1_元号", Node)

        Agret = Agret + SetXMLItemWrite(Trim(strFileLineData.strFileCellData(28)), SubNodeName & "P1_喪失年月日/P1_年", Node)

        Agret = Agret + SetXMLItemWrite(Trim(strFileLineData.strFileCellData(29)), SubNodeName & "P1_喪失年月日/P1_月", Node)

        Agret = Agret + SetXMLItemWrite(Trim(strFileLineData.strFileCellData(30)), SubNodeName & "P1_喪失年月日/P1_日", Node)

        Agret = Agret + SetXMLItemWrite(Trim(strFileLineData.strFileCellData(31)), SubNodeName & "P1_喪失原因", Node)

        ' The retirement date uses cells 49 to 52 and the death date uses cells 53 to 56, each in
        ' era, year, month, day order.
        Agret = Agret + SetXMLItemWrite(Trim(strFileLineData.strFileCellData(49)), SubNodeName & "P1_退職年月日/P1_元号", Node)

        Agret = Agret + SetXMLItemWrite(Trim(strFileLineData.strFileCellData(50)), SubNodeName & "P1_退職年月日/P1_年", Node)

        Agret = Agret + SetXMLItemWrite(Trim(strFileLineData.strFileCellData(51)), SubNodeName & "P1_退職年月日/P1_月", Node)

        Agret = Agret + SetXMLItemWrite(Trim(strFileLineData.strFileCellData(52)), SubNodeName & "P1_退職年月日/P1_日", Node)
        Agret = Agret + SetXMLItemWrite(Trim(strFileLineData.strFileCellData(53)), SubNodeName & "P1_死亡年月日/P1_元号", Node)

        Agret = Agret + SetXMLItemWrite(Trim(strFileLineData.strFileCellData(54)), SubNodeName & "P1_死亡年月日/P1_年", Node)

        Agret = Agret + SetXMLItemWrite(Trim(strFileLineData.strFileCellData(55)), SubNodeName & "P1_死亡年月日/P1_月", Node)

        Agret = Agret + SetXMLItemWrite(Trim(strFileLineData.strFileCellData(56)), SubNodeName & "P1_死亡年月日/P1_日", Node)

        ' The remarks items take cells 57 to 60 in sequence.
        Agret = Agret + SetXMLItemWrite(Trim(strFileLineData.strFileCellData(57)), SubNodeName & "P1_備考x該当x二以上事業所勤務者喪失", Node)

        Agret = Agret + SetXMLItemWrite(Trim(strFileLineData.strFileCellData(58)), SubNodeName & "P1_備考x該当x退職後継続再雇用喪失", Node)

        Agret = Agret + SetXMLItemWrite(Trim(strFileLineData.strFileCellData(59)), SubNodeName & "P1_備考x該当xその他", Node)

        Agret = Agret + SetXMLItemWrite(Trim(strFileLineData.strFileCellData(60)), SubNodeName & "P1_備考xその他", Node)

        Agret = Agret + SetXMLItemWrite(Trim(strFileLineData.strFileCellData(61)), SubNodeName & "P1_保険証回収添付", Node)

        Agret = Agret + SetXMLItemWrite(Trim(strFileLineData.strFileCellData(62)), SubNodeName & "P1_保険証回収返不能", Node)

        Agret = Agret + SetXMLItemWrite(Trim(strFileLineData.strFileCellData(63)), SubNodeName & "P1_七十歳以上被用者不該当", Node)

        ' The date for the item above comes from cells 64 to 67 in era, year, month, day order.
        Agret = Agret + SetXMLItemWrite(Trim(strFileLineData.strFileCellData(64)), SubNodeName & "P1_不該当年月日/P1_元号", Node)

        Agret = Agret + SetXMLItemWrite(Trim(strFileLineData.strFileCellData(65)), SubNodeName & "P1_不該当年月日/P1_年", Node)

        Agret = Agret + SetXMLItemWrite(Trim(strFileLineData.strFileCellData(66)), SubNodeName & "P1_不該当年月日/P1_月", Node)

        Agret = Agret + SetXMLItemWrite(Trim(strFileLineData.strFileCellData(67)), SubNodeName & "P1_不該当年月日/P1_日", Node)

        ' The notice format preference is read from cell 43, which sits between the attachment
        ' cells and the office number.
        Agret = Agret + SetXMLItemWrite(Trim(strFileLineData.strFileCellData(43)), SubNodeName & "P1_通知書希望形式", Node)

        'P2
        SubNodeName = "P2_G00006-A-330341-001_2/"

        ' SubNodeName now points at the second subgroup while Node stays the same, so these paths
        ' resolve from the same base as the first group.
        Agret = Agret + SetXMLItemWrite(Trim(strFileLineData.strFileCellData(38)), SubNodeName & "P2_添付書類/P2_被保険者証", Node)
        '適用拡張100616
        Agret = Agret + SetXMLItemWrite(Trim(strFileLineData.strFileCellData(39)), SubNodeName & "P2_添付書類/P2_被扶養者証", Node)

        Agret = Agret + SetXMLItemWrite(Trim(strFileLineData.strFileCellData(40)), SubNodeName & "P2_添付書類/P2_遠隔地被扶養者証", Node)
        '適用拡張100616
        Agret = Agret + SetXMLItemWrite(Trim(strFileLineData.strFileCellData(42)), SubNodeName & "P2_添付書類/P2_その他", Node)
        ' The name for the other attachment comes from cell 41 and is written after its flag from
        ' cell 42.
        Agret = Agret + SetXMLItemWrite(Trim(strFileLineData.strFileCellData(41)), SubNodeName & "P2_添付書類/P2_その他名称", Node)

        ' Any write that did not return 0 stops the run here, before the file is saved.
        If Agret <> 0 Then
            'XMLﾃﾞｰﾀ設定ＮＧ
            Call ErrLogMake(-40, intSinseiNum, "")
            ' Both COM references are dropped before the early return, as they are on the later
            ' failure paths and on success.
            Node = Nothing
            HenkanXML = Nothing
            Exit Function
        End If


        'XML保存
        Ret = XMLSave(strFilePath, HenkanXML)
        ' A save failure exits with -1 after all items were written, and no file name is recorded.
        If Ret <> 0 Then
            'XMLﾃﾞｰﾀ保存ＮＧ
            Call ErrLogMake(-46, intSinseiNum, "")
            Node = Nothing
            HenkanXML = Nothing
            Exit Function
        End If
        ' The bare file name comes from the working path through GetFileName, is passed to
        ' AppointSetFolder and is stored only if that call succeeds.
        strFileName = GetFileName(strFilePath)

        '申請書出力フォルダ（申請書添付ファイルフォルダ）を設定する
        Ret = AppointSetFolder(strFilePath, intSinSetNum + 1, strFileName)
        ' AppointSetFolder receives the set number plus one, so for intSinSetNum 0 it gets 1.
        If Ret <> 0 Then
            'XMLデータ設定エラー
            Call ErrLogMake(-41, intSinseiNum, "")
            Node = Nothing
            HenkanXML = Nothing
            Exit Function
        End If

        ' The caller gets the file name only on this path, after the save and the folder step have
        ' both succeeded.
        strSinseiUnit.strSinseiFileName = strFileName

        ' The log uses the same one-based number, so intSinSetNum 2 logs the text for set 3.
        GSLogOut(CStr(intSinSetNum + 1) & " セット目 申請書ファイル作成 完了!")
        Node = Nothing
        HenkanXML = Nothing

        ' Reached only when the load, every item write, the save and the folder step have all
        ' returned 0.
        SetXML20565 = 0
    End Function
End Module
