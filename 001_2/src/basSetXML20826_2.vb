' Fills one copy of an XML form template with a single input row's spouse, insured-person,
' employer and submission fields, then places the filled file into the batch application folder.
' The template named by FileID is copied to an "_01" file, which XMLLoad opens with objnode
' positioned at DataRoot/A-330448-002_1. Cells 77 to 103 are written through SetXMLItemWrite, and
' the document is saved back to the copy. AppointSetFolder then stores the file, and its name is
' recorded in the caller's unit. Each step needs the one before it, and any failure logs a
' distinct error code and returns -1.
Option Strict Off
Option Explicit On
Imports VB = Microsoft.VisualBasic
Module basSetXML20826_2
    Private Const FileID As String = "495000020826030629"

    '******************************************************************************
    '処理名  :  XMLセット処理
    '
    '機能    :  XMLファイルに申請データを設定する
    '******************************************************************************
    Public Function SetXML20826_2(ByRef strFileLineData As basIkkatuRun.T_FileData, ByVal intSinSetNum As Short, ByRef strSinseiUnit As basIkkatuRun.ikkatuFileSetUnit) As Short

        Dim intWriteCell As Short
        Dim objDom As MSXML2.DOMDocument60 = New MSXML2.DOMDocument60
        Dim objnode As MSXML2.IXMLDOMNode = Nothing

        Dim strTmpSecndPath As String
        'DOM'
        Dim strWrite As String
        Dim intRtn As Short

        Dim strTempFileName As String
        'DOM'

        Dim strFileName As String
        Dim strStclassCode As String
        Dim strNinsyoCode As String
        Dim strTokeiCode As String
        Dim strPath As String

        Dim strSecndPath As String
        'DOM'
        Dim strKetugouCHK As String


        Dim strFileIDTemp As String            'ファイル作成用'

        ' Preset to failure so that every early Exit Function returns -1; only the final line
        ' reports success.
        SetXML20826_2 = -1

        GSLogOut("====> " & FileID)

        'ファイル名の生成処理開始'----------------------------------------

        strFileName = My.Application.Info.DirectoryPath & "\XML\" & FileID & ".xml"
        ' Only the copy is edited, which leaves the template as a clean base for the next set;
        ' each run writes over the same "_01" file.
        FileCopy(strFileName, My.Application.Info.DirectoryPath & "\XML\" & FileID & "_01.xml")
        strTmpSecndPath = My.Application.Info.DirectoryPath & "\XML\" & FileID & "_01.xml"
        ' On success, objnode points at the form's root element, and every SetXMLItemWrite call
        ' below writes relative to it; a nonzero return is logged as -42.
        intRtn = XMLLoad(strTmpSecndPath, "DataRoot/A-330448-002_1", objDom, objnode)
        If intRtn <> 0 Then
            Call ErrLogMake(-42, intSinseiNum, "")
            Exit Function
        End If

        ' Each write's return value is added here, so the total stays 0 only if every item
        ' returned 0. The prefix is empty, so item paths are used exactly as written.
        intWriteCell = 0
        strKetugouCHK = ""

        '******************************************************************
        '区分「１」の項目を編集
        '******************************************************************

        'データセット'
        If Trim(strFileLineData.strFileCellData(78)) <> "" Then
            ' A non-blank cell 78 takes precedence and is converted by MyNoDec. Otherwise cell 77
            ' is used as is, without Trim. For example, if cell 78 holds only spaces, the
            ' untrimmed value of cell 77 is written.
            strTempFileName = MyNoDec(strFileLineData.strFileCellData(78))
        Else
            strTempFileName = strFileLineData.strFileCellData(77)
        End If
        ' 配偶者の個人番号または基礎年金番号
        intWriteCell = intWriteCell + SetXMLItemWrite(strTempFileName, strKetugouCHK & "配偶者の個人番号または基礎年金番号", objnode)

        ' 配偶者の氏名
        intWriteCell = intWriteCell + SetXMLItemWrite(Trim(strFileLineData.strFileCellData(79)), strKetugouCHK & "配偶者の氏名", objnode)

        ' 配偶者の生年月日/元号
        intWriteCell = intWriteCell + SetXMLItemWrite(Trim(strFileLineData.strFileCellData(80)), strKetugouCHK & "配偶者の生年月日/元号", objnode)

        ' 配偶者の生年月日/年
        intWriteCell = intWriteCell + SetXMLItemWrite(Trim(strFileLineData.strFileCellData(81)), strKetugouCHK & "配偶者の生年月日/年", objnode)

        ' 配偶者の生年月日/月
        intWriteCell = intWriteCell + SetXMLItemWrite(Trim(strFileLineData.strFileCellData(82)), strKetugouCHK & "配偶者の生年月日/月", objnode)

        ' 配偶者の生年月日/日
        intWriteCell = intWriteCell + SetXMLItemWrite(Trim(strFileLineData.strFileCellData(83)), strKetugouCHK & "配偶者の生年月日/日", objnode)

        'データセット'
        If Trim(strFileLineData.strFileCellData(85)) <> "" Then
            ' Same rule for the insured person: a non-blank cell 85 goes through MyNoDec,
            ' otherwise cell 84 is used untrimmed.
            strTempFileName = MyNoDec(strFileLineData.strFileCellData(85))
        Else
            strTempFileName = strFileLineData.strFileCellData(84)
        End If
        ' 個人番号または基礎年金番号
        intWriteCell = intWriteCell + SetXMLItemWrite(strTempFileName, strKetugouCHK & "個人番号または基礎年金番号", objnode)

        ' 被保険者氏名xカナx
        intWriteCell = intWriteCell + SetXMLItemWrite(Trim(strFileLineData.strFileCellData(86)), strKetugouCHK & "被保険者氏名xカナx", objnode)

        ' 被保険者氏名x漢字x
        intWriteCell = intWriteCell + SetXMLItemWrite(Trim(strFileLineData.strFileCellData(87)), strKetugouCHK & "被保険者氏名x漢字x", objnode)

        ' 被保険者の生年月日/元号
        intWriteCell = intWriteCell + SetXMLItemWrite(Trim(strFileLineData.strFileCellData(88)), strKetugouCHK & "被保険者の生年月日/元号", objnode)

        ' 被保険者の生年月日/年
        intWriteCell = intWriteCell + SetXMLItemWrite(Trim(strFileLineData.strFileCellData(89)), strKetugouCHK & "被保険者の生年月日/年", objnode)

        ' 被保険者の生年月日/月
        intWriteCell = intWriteCell + SetXMLItemWrite(Trim(strFileLineData.strFileCellData(90)), strKetugouCHK & "被保険者の生年月日/月", objnode)

        ' 被保険者の生年月日/日
        intWriteCell = intWriteCell + SetXMLItemWrite(Trim(strFileLineData.strFileCellData(91)), strKetugouCHK & "被保険者の生年月日/日", objnode)


        ' 郵便番号x親番号x
        intWriteCell = intWriteCell + SetXMLItemWrite(Trim(strFileLineData.strFileCellData(92)), strKetugouCHK & "郵便番号x親番号x", objnode)

        ' 郵便番号x子番号x
        intWriteCell = intWriteCell + SetXMLItemWrite(Trim(strFileLineData.strFileCellData(93)), strKetugouCHK & "郵便番号x子番号x", objnode)

        ' 所在地
        intWriteCell = intWriteCell + SetXMLItemWrite(Trim(strFileLineData.strFileCellData(94)), strKetugouCHK & "所在地", objnode)

        ' 名称
        intWriteCell = intWriteCell + SetXMLItemWrite(Trim(strFileLineData.strFileCellData(95)), strKetugouCHK & "名称", objnode)

        ' 事業主氏名
        intWriteCell = intWriteCell + SetXMLItemWrite(Trim(strFileLineData.strFileCellData(96)), strKetugouCHK & "事業主氏名", objnode)

        ' 電話番号/市外局番
        intWriteCell = intWriteCell + SetXMLItemWrite(Trim(strFileLineData.strFileCellData(97)), strKetugouCHK & "電話番号/市外局番", objnode)

        ' 電話番号/局番
        intWriteCell = intWriteCell + SetXMLItemWrite(Trim(strFileLineData.strFileCellData(98)), strKetugouCHK & "電話番号/局番", objnode)

        ' 電話番号/番号
        intWriteCell = intWriteCell + SetXMLItemWrite(Trim(strFileLineData.strFileCellData(99)), strKetugouCHK & "電話番号/番号", objnode)

        ' 提出年月日/年
        intWriteCell = intWriteCell + SetXMLItemWrite(Trim(strFileLineData.strFileCellData(100)), strKetugouCHK & "提出年月日/年", objnode)

        ' 提出年月日/月
        intWriteCell = intWriteCell + SetXMLItemWrite(Trim(strFileLineData.strFileCellData(101)), strKetugouCHK & "提出年月日/月", objnode)

        ' 提出年月日/日
        intWriteCell = intWriteCell + SetXMLItemWrite(Trim(strFileLineData.strFileCellData(102)), strKetugouCHK & "提出年月日/日", objnode)

        ' 社会保険労務士の提出代行者名記載欄
        intWriteCell = intWriteCell + SetXMLItemWrite(Trim(strFileLineData.strFileCellData(103)), strKetugouCHK & "社会保険労務士の提出代行者名記載欄", objnode)


        'データ書き込みエラー'
        If intWriteCell <> 0 Then
            ' Every item is attempted before this check runs, so one failed item still lets the
            ' rest be written. The edited document is then dropped unsaved and error -40 is
            ' logged.
            Call ErrLogMake(-40, intSinseiNum, "")
            objnode = Nothing
            objDom = Nothing
            Exit Function

        End If


        'XMLファイルセーブ'
        intRtn = XMLSave(strTmpSecndPath, objDom)
        ' XMLSave writes the DOM back to the same "_01" path that was loaded, so the folder step
        ' below picks up the filled content.
        If intRtn <> 0 Then
            Call ErrLogMake(-46, intSinseiNum, "")
            objnode = Nothing
            objDom = Nothing
            Exit Function
        End If

        '一括申請用フォルダに格納'

        '申請書ID,XMLファイル名～生成'
        strFileName = GetFileName(strTmpSecndPath)

        'ファイルをフォルダに導入'
        intRtn = AppointSetFolder(strTmpSecndPath, intSinSetNum + 1, strFileName)
        ' The set number is zero-based, so the folder index is one higher; for example,
        ' intSinSetNum 0 targets set 1. A nonzero return is logged as -41.
        If intRtn <> 0 Then
            Call ErrLogMake(-41, intSinseiNum, "")
            objnode = Nothing
            objDom = Nothing
            Exit Function
        End If

        ' The name from GetFileName is written to slot 0 only, which is how the caller learns
        ' which file this form produced.
        strSinseiUnit.strTempFileName(0) = strFileName

        ' The log uses the same one-based set number that was passed to AppointSetFolder.
        GSLogOut(CStr(intSinSetNum + 1) & " セット目 申請書ファイル作成 完了!")

        objnode = Nothing
        objDom = Nothing

        ' This is reached only after the load, all writes, the save and the folder placement have
        ' returned 0.
        SetXML20826_2 = 0

    End Function

End Module
