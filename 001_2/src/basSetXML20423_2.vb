' Fills one set's application XML from a parsed input row and hands the finished file to the set
' folder. A fixed template under the application's XML folder is copied to an "_01" file, loaded
' with root "DataRoot", filled from cells 77 to 103 under one element path, saved, then placed
' through basIkkatuRun.AppointSetFolder. Each failing stage writes its own code to the error log
' and leaves the function. On success the placed file's name is recorded in the set's unit
' structure and a completion line goes to the run log.
Option Strict Off
Option Explicit On

Imports MSXML2
Module basSetXML20423_2
    ''' <summary>
    ''' Returns 0 on success and -1 on any failure. intSinSetNum is zero-based, so 0 becomes set 1
    ''' for folder placement and the log message. strSinseiUnit is ByRef because its first temp-file
    ''' slot is filled on success.
    ''' </summary>
    Public Function SetXML20423_2(ByRef strFileLineData As basIkkatuRun.T_FileData, ByVal intSinSetNum As Short, ByRef strSinseiUnit As basIkkatuRun.ikkatuFileSetUnit) As Short

        Dim intRow As Short
        Dim intCol As Short
        Dim i As Short
        Dim lngSetRowPos As Integer
        Dim XMLDoc As MSXML2.DOMDocument60
        Dim XMLNode As MSXML2.IXMLDOMNode

        Dim intRtn As Short
        Dim strErr As Short
        Dim strSetFullPath As String
        Dim strSetFldrPath As String
        Dim strTemp As String
        Dim strWork As String
        Dim strWorkCol As String
        Dim strWorkName As String

        XMLDoc = New MSXML2.DOMDocument60
        XMLNode = Nothing
        ' Set before any work, so every early Exit Function returns -1 without assigning it again.
        SetXML20423_2 = -1

        ' The template is never edited. Each call copies it again to the "_01" name, and all later
        ' loading, writing and saving target that copy.
        strWorkName = My.Application.Info.DirectoryPath & "\XML\495000020423029964.xml"

        FileCopy(strWorkName, My.Application.Info.DirectoryPath & "\XML\495000020423029964_01.xml")

        strSetFullPath = My.Application.Info.DirectoryPath & "\XML\495000020423029964_01.xml"

        ' Loads the copy and positions XMLNode at the "DataRoot" element. The XMLItemWrite calls
        ' below resolve their paths against this node. A nonzero result logs -42 and ends the
        ' function before any cell is read.
        intRtn = basXMLAccess.XMLLoad(strSetFullPath, "DataRoot", XMLDoc, XMLNode)
        If intRtn <> 0 Then
            Call basErrLogMake.ErrLogMake(-42, basIkkatuRun.intSinseiNum, "")
            Exit Function
        End If

        ' Accumulates the XMLItemWrite return codes. The write results are checked once, after all
        ' fields, rather than after each write.
        strErr = 0

        ' Prefix shared by all 27 element paths below. Each path is this prefix plus a field name.
        strWork = "A-330322-002_1/"

        ' Cells 77 through 103 map in order, one to one, to the 27 fields. The fields cover the
        ' spouse's and the insured person's pension numbers, names and birth dates, the employer's
        ' postal code, location, name and phone, and the submission date. A cell that is empty or
        ' only spaces after Trim is skipped. Its element keeps whatever the template holds, and
        ' its missing write adds nothing to strErr.
        If Trim(strFileLineData.strFileCellData(77)) <> "" Then
            intRtn = basXMLAccess.XMLItemWrite(strFileLineData.strFileCellData(77), strWork & "配偶者基礎年金番号又は手帳記号番号x記号", XMLNode)
            strErr = strErr + intRtn
        End If
        If Trim(strFileLineData.strFileCellData(78)) <> "" Then
            intRtn = basXMLAccess.XMLItemWrite(strFileLineData.strFileCellData(78), strWork & "配偶者基礎年金番号又は手帳記号番号x番号", XMLNode)
            strErr = strErr + intRtn
        End If
        If Trim(strFileLineData.strFileCellData(79)) <> "" Then
            intRtn = basXMLAccess.XMLItemWrite(strFileLineData.strFileCellData(79), strWork & "配偶者の氏名", XMLNode)
            strErr = strErr + intRtn
        End If
        If Trim(strFileLineData.strFileCellData(80)) <> "" Then
            intRtn = basXMLAccess.XMLItemWrite(strFileLineData.strFileCellData(80), strWork & "配偶者の生年月日x元号", XMLNode)
            strErr = strErr + intRtn
        End If
        If Trim(strFileLineData.strFileCellData(81)) <> "" Then
            intRtn = basXMLAccess.XMLItemWrite(strFileLineData.strFileCellData(81), strWork & "配偶者の生年月日x年", XMLNode)
            strErr = strErr + intRtn
        End If
        If Trim(strFileLineData.strFileCellData(82)) <> "" Then
            intRtn = basXMLAccess.XMLItemWrite(strFileLineData.strFileCellData(82), strWork & "配偶者の生年月日x月", XMLNode)
            strErr = strErr + intRtn
        End If
        If Trim(strFileLineData.strFileCellData(83)) <> "" Then
            intRtn = basXMLAccess.XMLItemWrite(strFileLineData.strFileCellData(83), strWork & "配偶者の生年月日x日", XMLNode)
            strErr = strErr + intRtn
        End If
        If Trim(strFileLineData.strFileCellData(84)) <> "" Then
            intRtn = basXMLAccess.XMLItemWrite(strFileLineData.strFileCellData(84), strWork & "基礎年金番号又は年金手帳記号番号x記号", XMLNode)
            strErr = strErr + intRtn
        End If
        If Trim(strFileLineData.strFileCellData(85)) <> "" Then
            intRtn = basXMLAccess.XMLItemWrite(strFileLineData.strFileCellData(85), strWork & "基礎年金番号又は年金手帳記号番号x番号", XMLNode)
            strErr = strErr + intRtn
        End If
        If Trim(strFileLineData.strFileCellData(86)) <> "" Then
            intRtn = basXMLAccess.XMLItemWrite(strFileLineData.strFileCellData(86), strWork & "被保険者氏名xカナx", XMLNode)
            strErr = strErr + intRtn
        End If
        If Trim(strFileLineData.strFileCellData(87)) <> "" Then
            intRtn = basXMLAccess.XMLItemWrite(strFileLineData.strFileCellData(87), strWork & "被保険者氏名x漢字x", XMLNode)
            strErr = strErr + intRtn
        End If
        If Trim(strFileLineData.strFileCellData(88)) <> "" Then
            intRtn = basXMLAccess.XMLItemWrite(strFileLineData.strFileCellData(88), strWork & "被保険者の生年月日x元号", XMLNode)
            strErr = strErr + intRtn
        End If
        If Trim(strFileLineData.strFileCellData(89)) <> "" Then
            intRtn = basXMLAccess.XMLItemWrite(strFileLineData.strFileCellData(89), strWork & "被保険者の生年月日x年", XMLNode)
            strErr = strErr + intRtn
        End If
        If Trim(strFileLineData.strFileCellData(90)) <> "" Then
            intRtn = basXMLAccess.XMLItemWrite(strFileLineData.strFileCellData(90), strWork & "被保険者の生年月日x月", XMLNode)
            strErr = strErr + intRtn
        End If
        If Trim(strFileLineData.strFileCellData(91)) <> "" Then
            intRtn = basXMLAccess.XMLItemWrite(strFileLineData.strFileCellData(91), strWork & "被保険者の生年月日x日", XMLNode)
            strErr = strErr + intRtn
        End If
        If Trim(strFileLineData.strFileCellData(92)) <> "" Then
            intRtn = basXMLAccess.XMLItemWrite(strFileLineData.strFileCellData(92), strWork & "郵便番号x親番号x", XMLNode)
            strErr = strErr + intRtn
        End If
        If Trim(strFileLineData.strFileCellData(93)) <> "" Then
            intRtn = basXMLAccess.XMLItemWrite(strFileLineData.strFileCellData(93), strWork & "郵便番号x子番号x", XMLNode)
            strErr = strErr + intRtn
        End If
        If Trim(strFileLineData.strFileCellData(94)) <> "" Then
            intRtn = basXMLAccess.XMLItemWrite(strFileLineData.strFileCellData(94), strWork & "所在地", XMLNode)
            strErr = strErr + intRtn
        End If
        If Trim(strFileLineData.strFileCellData(95)) <> "" Then
            intRtn = basXMLAccess.XMLItemWrite(strFileLineData.strFileCellData(95), strWork & "名称", XMLNode)
            strErr = strErr + intRtn
        End If
        If Trim(strFileLineData.strFileCellData(96)) <> "" Then
            intRtn = basXMLAccess.XMLItemWrite(strFileLineData.strFileCellData(96), strWork & "事業主氏名", XMLNode)
            strErr = strErr + intRtn
        End If
        If Trim(strFileLineData.strFileCellData(97)) <> "" Then
            intRtn = basXMLAccess.XMLItemWrite(strFileLineData.strFileCellData(97), strWork & "電話番号x市外局番x", XMLNode)
            strErr = strErr + intRtn
        End If
        If Trim(strFileLineData.strFileCellData(98)) <> "" Then
            intRtn = basXMLAccess.XMLItemWrite(strFileLineData.strFileCellData(98), strWork & "電話番号x局番x", XMLNode)
            strErr = strErr + intRtn
        End If
        If Trim(strFileLineData.strFileCellData(99)) <> "" Then
            intRtn = basXMLAccess.XMLItemWrite(strFileLineData.strFileCellData(99), strWork & "電話番号x番号x", XMLNode)
            strErr = strErr + intRtn
        End If
        If Trim(strFileLineData.strFileCellData(100)) <> "" Then
            intRtn = basXMLAccess.XMLItemWrite(strFileLineData.strFileCellData(100), strWork & "提出年月日x年", XMLNode)
            strErr = strErr + intRtn
        End If
        If Trim(strFileLineData.strFileCellData(101)) <> "" Then
            intRtn = basXMLAccess.XMLItemWrite(strFileLineData.strFileCellData(101), strWork & "提出年月日x月", XMLNode)
            strErr = strErr + intRtn
        End If
        If Trim(strFileLineData.strFileCellData(102)) <> "" Then
            intRtn = basXMLAccess.XMLItemWrite(strFileLineData.strFileCellData(102), strWork & "提出年月日x日", XMLNode)
            strErr = strErr + intRtn
        End If
        If Trim(strFileLineData.strFileCellData(103)) <> "" Then
            intRtn = basXMLAccess.XMLItemWrite(strFileLineData.strFileCellData(103), strWork & "社会保険労務士の提出代行者名記載欄", XMLNode)
            strErr = strErr + intRtn
        End If

        ' Any nonzero write result (for example, one failed write among 27) logs -40. The function
        ' then returns without saving, so the "_01" copy on disk stays as it was copied from the
        ' template.
        If strErr <> 0 Then
            Call basErrLogMake.ErrLogMake(-40, basIkkatuRun.intSinseiNum, "")
            XMLNode = Nothing
            XMLDoc = Nothing
            Exit Function
        End If

        ' Writes the filled document back over the "_01" copy. Failure logs -46.
        intRtn = basXMLAccess.XMLSave(strSetFullPath, XMLDoc)
        If intRtn <> 0 Then
            Call basErrLogMake.ErrLogMake(-46, basIkkatuRun.intSinseiNum, "")
            XMLNode = Nothing
            XMLDoc = Nothing
            Exit Function
        End If

        ' The bare file name is taken from the full path. It is passed to AppointSetFolder and
        ' also becomes the name stored for the set.
        strTemp = basIkkatuRun.GetFileName(strSetFullPath)

        ' Passes the one-based set number, e.g. intSinSetNum 2 gives set 3. A nonzero result logs
        ' -41, and strSinseiUnit is left unchanged.
        intRtn = basIkkatuRun.AppointSetFolder(strSetFullPath, intSinSetNum + 1, strTemp)
        If intRtn <> 0 Then
            Call basErrLogMake.ErrLogMake(-41, basIkkatuRun.intSinseiNum, "")
            XMLNode = Nothing
            XMLDoc = Nothing
            Exit Function
        End If

        ' Reached only after load, all writes, save and placement have succeeded. Slot 0 is filled
        ' with the file name alone, not the full path.
        strSinseiUnit.strTempFileName(0) = strTemp

        ' The log line uses the same one-based number as the folder placement, e.g. intSinSetNum 0
        ' logs "1 セット目 申請書ファイル作成 完了!".
        Call basIkkatu.GSLogOut(CStr(intSinSetNum + 1) & " セット目 申請書ファイル作成 完了!")

        ' The node and document references are cleared on this success path as well as on the
        ' three failure paths after loading.
        XMLNode = Nothing
        XMLDoc = Nothing

        ' The only place the result becomes 0. Every other exit keeps the -1 set at entry.
        SetXML20423_2 = 0

    End Function
End Module
