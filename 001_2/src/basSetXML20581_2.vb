' Builds the correction request XML for one input row, following the same sequence as the
' first-page builder. It copies template FileID.xml to FileID_01.xml and loads it at
' DataRoot/A-330365-002_1. It then writes cells 77 to 103 into elements through SetXMLItemWrite,
' summing their codes, and on a zero total saves the file, places it with AppointSetFolder and
' records its name in strTempFileName(0). Each failure logs its code and returns -1.
Option Strict Off
Option Explicit On
Imports VB = Microsoft.VisualBasic
Imports MSXML2
Module basSetXML20581_2
    '********************************************************************************
    '機能：XML訂正等請求書（住所変更、第3号被保険者全喪、死亡者複数）ファイル作成
    '
    '返り値:  0=正常終了、0以外=エラー
    '
    '機能説明
    '
    '備考
    '********************************************************************************
    Private Const FileID As String = "495000020581030135"

    ''' <summary>
    ''' strSinseiUnit here is an ikkatuFileSetUnit; on success, the first slot of strTempFileName,
    ''' rather than a main file name, receives the created file's name.
    ''' </summary>
    Public Function SetXML20581_2(ByRef strFileLineData As T_FileData, ByVal intSinSetNum As Short, ByRef strSinseiUnit As ikkatuFileSetUnit) As Short
        Dim objXMLDoc As New DOMDocument60 ' XMLファイル読込オブジェクト
        Dim objXMLNod As IXMLDOMNode
        Dim strXMLDocFile As String
        Dim strDirName As String
        Dim strCopyFile As String

        Dim rtn As Short
        Dim strAtenaName As String
        Dim wrkMNo As String

        objXMLNod = Nothing
        SetXML20581_2 = -1

        GSLogOut("====> " & FileID)

        strCopyFile = My.Application.Info.DirectoryPath & "\XML\" & FileID & ".xml"
        FileCopy(strCopyFile, My.Application.Info.DirectoryPath & "\XML\" & FileID & "_01.xml")
        strXMLDocFile = My.Application.Info.DirectoryPath & "\XML\" & FileID & "_01.xml"

        rtn = XMLLoad(strXMLDocFile, "DataRoot/A-330365-002_1", objXMLDoc, objXMLNod)
        If rtn <> 0 Then
            ErrLogMake(-42, intSinseiNum, "")
            Exit Function
        End If


        rtn = 0
        ' The prefix is empty because the loaded node is the fields' direct parent, so paths such
        ' as 電話番号/市外局番 are resolved relative to DataRoot/A-330365-002_1.
        strAtenaName = ""
        '配偶者
        If Trim(strFileLineData.strFileCellData(78)) <> "" Then
            wrkMNo = MyNoEnDec.MyNoDec(strFileLineData.strFileCellData(78))
        Else
            wrkMNo = strFileLineData.strFileCellData(77)
        End If
        rtn = rtn + SetXMLItemWrite(wrkMNo, strAtenaName & "配偶者の個人番号または基礎年金番号", objXMLNod)
        rtn = rtn + SetXMLItemWrite(Trim(strFileLineData.strFileCellData(79)), strAtenaName & "配偶者の氏名", objXMLNod)
        rtn = rtn + SetXMLItemWrite(Trim(strFileLineData.strFileCellData(80)), strAtenaName & "配偶者の生年月日/元号", objXMLNod)
        rtn = rtn + SetXMLItemWrite(Trim(strFileLineData.strFileCellData(81)), strAtenaName & "配偶者の生年月日/年", objXMLNod)
        rtn = rtn + SetXMLItemWrite(Trim(strFileLineData.strFileCellData(82)), strAtenaName & "配偶者の生年月日/月", objXMLNod)
        rtn = rtn + SetXMLItemWrite(Trim(strFileLineData.strFileCellData(83)), strAtenaName & "配偶者の生年月日/日", objXMLNod)

        '第3号被保険者
        If Trim(strFileLineData.strFileCellData(85)) <> "" Then
            wrkMNo = MyNoEnDec.MyNoDec(strFileLineData.strFileCellData(85))
        Else
            wrkMNo = strFileLineData.strFileCellData(84)
        End If
        rtn = rtn + SetXMLItemWrite(wrkMNo, strAtenaName & "個人番号または基礎年金番号", objXMLNod)

        rtn = rtn + SetXMLItemWrite(Trim(strFileLineData.strFileCellData(86)), strAtenaName & "被保険者氏名xカナx", objXMLNod)
        rtn = rtn + SetXMLItemWrite(Trim(strFileLineData.strFileCellData(87)), strAtenaName & "被保険者氏名x漢字x", objXMLNod)
        rtn = rtn + SetXMLItemWrite(Trim(strFileLineData.strFileCellData(88)), strAtenaName & "被保険者の生年月日/元号", objXMLNod)
        rtn = rtn + SetXMLItemWrite(Trim(strFileLineData.strFileCellData(89)), strAtenaName & "被保険者の生年月日/年", objXMLNod)
        rtn = rtn + SetXMLItemWrite(Trim(strFileLineData.strFileCellData(90)), strAtenaName & "被保険者の生年月日/月", objXMLNod)
        rtn = rtn + SetXMLItemWrite(Trim(strFileLineData.strFileCellData(91)), strAtenaName & "被保険者の生年月日/日", objXMLNod)

        rtn = rtn + SetXMLItemWrite(Trim(strFileLineData.strFileCellData(92)), strAtenaName & "郵便番号x親番号x", objXMLNod) '郵便番号
        rtn = rtn + SetXMLItemWrite(Trim(strFileLineData.strFileCellData(93)), strAtenaName & "郵便番号x子番号x", objXMLNod) '郵便番号

        rtn = rtn + SetXMLItemWrite(Trim(strFileLineData.strFileCellData(94)), strAtenaName & "所在地", objXMLNod) '住所
        rtn = rtn + SetXMLItemWrite(Trim(strFileLineData.strFileCellData(95)), strAtenaName & "名称", objXMLNod)

        rtn = rtn + SetXMLItemWrite(Trim(strFileLineData.strFileCellData(96)), strAtenaName & "事業主氏名", objXMLNod)

        '電話番号

        rtn = rtn + SetXMLItemWrite(Trim(strFileLineData.strFileCellData(97)), strAtenaName & "電話番号/市外局番", objXMLNod)
        rtn = rtn + SetXMLItemWrite(Trim(strFileLineData.strFileCellData(98)), strAtenaName & "電話番号/局番", objXMLNod)
        rtn = rtn + SetXMLItemWrite(Trim(strFileLineData.strFileCellData(99)), strAtenaName & "電話番号/番号", objXMLNod)

        rtn = rtn + SetXMLItemWrite(Trim(strFileLineData.strFileCellData(100)), strAtenaName & "提出年月日/年", objXMLNod)
        rtn = rtn + SetXMLItemWrite(Trim(strFileLineData.strFileCellData(101)), strAtenaName & "提出年月日/月", objXMLNod)
        rtn = rtn + SetXMLItemWrite(Trim(strFileLineData.strFileCellData(102)), strAtenaName & "提出年月日/日", objXMLNod)

        rtn = rtn + SetXMLItemWrite(Trim(strFileLineData.strFileCellData(103)), strAtenaName & "社会保険労務士の提出代行者名記載欄", objXMLNod)

        '******************************************************************************


        'パラメータチェックエラー
        If rtn <> 0 Then
            ' A nonzero total from any of the writes stops the run here, before XMLSave, so the
            ' filled document is not saved.
            Call ErrLogMake(-40, intSinseiNum, "")
            objXMLNod = Nothing
            objXMLDoc = Nothing

            Exit Function
        End If

        'ファイルを保存する
        rtn = XMLSave(strXMLDocFile, objXMLDoc)
        If rtn <> 0 Then
            Call ErrLogMake(-46, intSinseiNum, "")
            objXMLNod = Nothing
            objXMLDoc = Nothing

            Exit Function
        End If

        'XMLファイル名生成
        strDirName = GetFileName(strXMLDocFile)

        ' The set number is one-based: intSinSetNum 2 places the file in set 3.
        rtn = AppointSetFolder(strXMLDocFile, intSinSetNum + 1, strDirName)
        If rtn <> 0 Then
            Call ErrLogMake(-41, intSinseiNum, "")

            objXMLNod = Nothing
            objXMLDoc = Nothing

            Exit Function
        End If

        ' Only this slot is set; the rest of strTempFileName is left as it was.
        strSinseiUnit.strTempFileName(0) = strDirName
        GSLogOut(CStr(intSinSetNum + 1) & " " & "セット目 申請書ファイル作成 完了!")

        objXMLNod = Nothing
        objXMLDoc = Nothing
        ' Reached only after load, writes, save and placement have all returned 0.
        SetXML20581_2 = 0
    End Function

End Module
