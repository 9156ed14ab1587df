''' <summary>
''' Turns one row of input cells into a filled copy of a fixed XML template and files that copy into
''' a folder for the current set. The function copies the template to a working file, loads it,
''' writes cells 3 through 22 to paths under one fixed element, saves the file, and then hands it to
''' basIkkatuRun.AppointSetFolder. Each stage that fails logs its own code through ErrLogMake and
''' returns -1 at once. On success the file name is stored in strSinseiUnit and a completion line is
''' logged. The order is required: the writes need the loaded node, and the move takes the saved
''' file.
''' </summary>
Module basSetXML80037_1
    'XMLファイルのフォーマット固有定数
    Private Const FileID = "495008680037800370"

    '******************************************************************************
    '機能      : 一行分の情報を申請書XMLファイルに設定する関数
    '
    '返り値    :   0      ： 正常
    '              上記以外 ： 異常
    '
    '機能説明  :   セルごとのデータをXMLの各項目に書込み、案件別フォルダに移動する
    '
    '備考      : 80037-1　
    '
    '作成      : 2007/09/09
    '******************************************************************************
    Public Function SetXML80037_1(ByRef strFileLineData As basIkkatuRun.T_FileData, _
                                    ByVal intSinSetNum As Short, _
                                    ByRef strSinseiUnit As basIkkatuRun.ikkatuSinFileUnit) As Short
        '戻り値
        Dim intRtn As Short
        Dim intRet As Short
        Dim domDoc As MSXML2.DOMDocument60 = New MSXML2.DOMDocument60Class
        Dim objFreeNode As MSXML2.IXMLDOMNode = Nothing
        Dim strFoldName As String
        Dim strFileName As String
        Dim strFullPath As String
        Dim strCopyTo As String

        intRtn = 0

        '─────────────────────────────────
        'XMLファイルOPEN
        '─────────────────────────────────
        '保存ファイル設定
        strFullPath = My.Application.Info.DirectoryPath & "\XML\" & FileID & ".xml"
        ' Every call reuses this one working path, so the template itself is never loaded or
        ' changed and each row starts from a fresh copy.
        strCopyTo = My.Application.Info.DirectoryPath & "\XML\" & FileID & "_01.xml"
        Call FileCopy(strFullPath, strCopyTo)

        ' This equals strCopyTo; the load, the save and the move all act on this working path.
        strFileName = My.Application.Info.DirectoryPath & "\XML\" & FileID & "_01.xml"

        ' domDoc and objFreeNode are passed by reference, and objFreeNode is then the base node
        ' for every item write below.
        intRet = basXMLAccess.XMLLoad(strFileName, "DataRoot", domDoc, objFreeNode)

        If intRet <> 0 Then
            ' Code -42 marks a load failure; intSinseiNum is read from basIkkatuRun module state,
            ' not from a parameter.
            Call basErrLogMake.ErrLogMake(-42, basIkkatuRun.intSinseiNum, "")
            Return -1
        End If

        ' Every item path gets this prefix, so cell 9 goes to "A-250999-002_1/離職者氏名".
        strFoldName = "A-250999-002_1" & "/"

        '───────────────────────────────
        '　XML設定処理
        '───────────────────────────────
        intRtn = intRtn + basSetXMLCom.SetXMLItemWrite(Trim(strFileLineData.strFileCellData(3)), strFoldName & "事業所番号/事業所番号4桁", objFreeNode)
        ' Cells 3 to 22 map in fixed order, and each value is trimmed of spaces; results are
        ' summed and checked only after all twenty writes have run.
        intRtn = intRtn + basSetXMLCom.SetXMLItemWrite(Trim(strFileLineData.strFileCellData(4)), strFoldName & "事業所番号/事業所番号6桁", objFreeNode)
        intRtn = intRtn + basSetXMLCom.SetXMLItemWrite(Trim(strFileLineData.strFileCellData(5)), strFoldName & "事業所番号/事業所番号CD", objFreeNode)
        intRtn = intRtn + basSetXMLCom.SetXMLItemWrite(Trim(strFileLineData.strFileCellData(6)), strFoldName & "被保険者番号/被保険者番号4桁", objFreeNode)
        intRtn = intRtn + basSetXMLCom.SetXMLItemWrite(Trim(strFileLineData.strFileCellData(7)), strFoldName & "被保険者番号/被保険者番号6桁", objFreeNode)
        intRtn = intRtn + basSetXMLCom.SetXMLItemWrite(Trim(strFileLineData.strFileCellData(8)), strFoldName & "被保険者番号/被保険者番号CD", objFreeNode)
        intRtn = intRtn + basSetXMLCom.SetXMLItemWrite(Trim(strFileLineData.strFileCellData(9)), strFoldName & "離職者氏名", objFreeNode)
        ' Each date is split over four cells (era, year, month, day); cells 10 to 13 hold the
        ' acquisition date and cells 14 to 17 the separation date.
        intRtn = intRtn + basSetXMLCom.SetXMLItemWrite(Trim(strFileLineData.strFileCellData(10)), strFoldName & "資格取得年月日/年号", objFreeNode)
        intRtn = intRtn + basSetXMLCom.SetXMLItemWrite(Trim(strFileLineData.strFileCellData(11)), strFoldName & "資格取得年月日/年", objFreeNode)
        intRtn = intRtn + basSetXMLCom.SetXMLItemWrite(Trim(strFileLineData.strFileCellData(12)), strFoldName & "資格取得年月日/月", objFreeNode)
        intRtn = intRtn + basSetXMLCom.SetXMLItemWrite(Trim(strFileLineData.strFileCellData(13)), strFoldName & "資格取得年月日/日", objFreeNode)
        intRtn = intRtn + basSetXMLCom.SetXMLItemWrite(Trim(strFileLineData.strFileCellData(14)), strFoldName & "離職年月日/年号", objFreeNode)
        intRtn = intRtn + basSetXMLCom.SetXMLItemWrite(Trim(strFileLineData.strFileCellData(15)), strFoldName & "離職年月日/年", objFreeNode)
        intRtn = intRtn + basSetXMLCom.SetXMLItemWrite(Trim(strFileLineData.strFileCellData(16)), strFoldName & "離職年月日/月", objFreeNode)
        intRtn = intRtn + basSetXMLCom.SetXMLItemWrite(Trim(strFileLineData.strFileCellData(17)), strFoldName & "離職年月日/日", objFreeNode)
        ' Working time is split into hours (cell 18) and minutes (cell 19).
        intRtn = intRtn + basSetXMLCom.SetXMLItemWrite(Trim(strFileLineData.strFileCellData(18)), strFoldName & "所定労働時間/時間", objFreeNode)
        intRtn = intRtn + basSetXMLCom.SetXMLItemWrite(Trim(strFileLineData.strFileCellData(19)), strFoldName & "所定労働時間/分", objFreeNode)
        intRtn = intRtn + basSetXMLCom.SetXMLItemWrite(Trim(strFileLineData.strFileCellData(20)), strFoldName & "資格喪失届出チェック", objFreeNode)
        intRtn = intRtn + basSetXMLCom.SetXMLItemWrite(Trim(strFileLineData.strFileCellData(21)), strFoldName & "公文書XML返戻希望の有無", objFreeNode)
        intRtn = intRtn + basSetXMLCom.SetXMLItemWrite(Trim(strFileLineData.strFileCellData(22)), strFoldName & "申請者用自由入力欄", objFreeNode)

        '─────────────────────────────────
        '戻り値が0以外の場合
        '─────────────────────────────────
        If intRtn <> 0 Then
            ' Code -40 marks a write failure; the unsaved document is dropped and nothing is
            ' moved.
            Call basErrLogMake.ErrLogMake(-40, basIkkatuRun.intSinseiNum, "")
            objFreeNode = Nothing
            domDoc = Nothing
            Return -1
        End If

        '─────────────────────────────────
        'XMLファイル保存
        '─────────────────────────────────
        intRet = basXMLAccess.XMLSave(strFileName, domDoc)

        If intRet <> 0 Then
            ' Code -46 marks a save failure.
            Call basErrLogMake.ErrLogMake(-46, basIkkatuRun.intSinseiNum, "")
            objFreeNode = Nothing
            domDoc = Nothing
            Return -1
        End If

        '案件別フォルダに移動
        strFoldName = basIkkatuRun.GetFileName(strFileName)
        ' intSinSetNum counts from zero, so set 0 is passed as 1, the same number used in the log
        ' line below.
        intRet = basIkkatuRun.AppointSetFolder(strFileName, intSinSetNum + 1, strFoldName)
        If intRet <> 0 Then
            ' Code -41 marks a move failure; strSinseiUnit is left untouched.
            Call basErrLogMake.ErrLogMake(-41, basIkkatuRun.intSinseiNum, "")
            objFreeNode = Nothing
            domDoc = Nothing
            Return -1
        End If
        ' This is reached only after the write, the save and the move have all succeeded, so the
        ' caller gets a file name only for a complete file.
        strSinseiUnit.strSinseiFileName = strFoldName

        Call basIkkatu.GSLogOut(CStr(intSinSetNum + 1) & " セット目 申請書ファイル作成 完了!")

        ' Drops the references to the DOM objects on the success path, as each error path does.
        objFreeNode = Nothing
        domDoc = Nothing

        Return 0

    End Function
End Module
