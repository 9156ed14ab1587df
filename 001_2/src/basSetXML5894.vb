' Builds one application XML file from a single parsed input line by filling a copy of a fixed
' template. The template is copied to a working file with an _01 suffix and loaded at the
' DataRoot/G00003-A-360008-001_1 node. Each non-blank cell from index 3 to 66 is then written to a
' named item under that node. Write results are checked once, after all cells. The document is
' then saved, the file is placed into the folder for the current set, and its name is stored in
' the caller's unit record. Every failure logs an error code and returns -1, and success returns
' 0.
Option Strict Off
Option Explicit On

Imports VB = Microsoft.VisualBasic
Module basSetXML5894

    ''' <summary>
    ''' Returns 0 on success and -1 on any failure, logging a different code at each stage: -42 for
    ''' load, -40 for item writes, -46 for save and -41 for folder placement. strFileLineData is
    ''' only read. strSinseiUnit.strSinseiFileName is assigned only on the success path, so after -1
    ''' the caller's unit keeps whatever it held before. intSinSetNum is zero-based and is shifted
    ''' by one wherever it leaves the method.
    ''' </summary>
    Function SetXML5894(ByRef strFileLineData As basIkkatuRun.T_FileData, ByVal intSinSetNum As Short, ByRef strSinseiUnit As basIkkatuRun.ikkatuSinFileUnit) As Short
        ' Short locals start at 0, so the running sum of write results begins clean on each call.
        Dim intXMLErr As Short
        Dim intXMLRtn As Short
        Dim objXMLDoc As MSXML2.DOMDocument60
        Dim objXMLNode As MSXML2.IXMLDOMNode
        Dim intRetMakeXML As Short
        Dim strSetText As String
        Dim strSetFileName As String
        Dim strNewFileName As String
        objXMLDoc = New MSXML2.DOMDocument60
        objXMLNode = Nothing
        ' intRetMakeXML stays -1 until the final lines; every early exit assigns -1 to the result
        ' directly instead of reading it.
        intRetMakeXML = -1
        '雛形ファイル名
        strNewFileName = My.Application.Info.DirectoryPath & "\XML\" & "495000005894005591.xml"
        ' Edits go to a copy, so the template file itself is never written. Every call uses the
        ' same working name. There is no error handler here, so an exception from FileCopy, such
        ' as a missing template, reaches the caller instead of producing -1.
        FileCopy(strNewFileName, My.Application.Info.DirectoryPath & "\XML\" & "495000005894005591_01.xml")
        ' This one working path is shared by the load, the save, GetFileName and AppointSetFolder,
        ' so all later steps act on the copy.
        strSetFileName = My.Application.Info.DirectoryPath & "\XML\" & "495000005894005591_01.xml"

        '雛形ファイルロード
        intXMLRtn = basXMLAccess.XMLLoad(strSetFileName, "DataRoot/G00003-A-360008-001_1", objXMLDoc, objXMLNode)
        ' With Option Strict Off the Short result is tested as a Boolean, so any nonzero value
        ' counts as failure, not only -1. The error is logged against the shared
        ' basIkkatuRun.intSinseiNum rather than a parameter of this method.
        If intXMLRtn Then
            Call basErrLogMake.ErrLogMake(-42, basIkkatuRun.intSinseiNum, "")
            SetXML5894 = -1
            Exit Function
        End If

        ' Cells are mapped by position, index 3 through 66, each to one fixed item name, and
        ' indices below 3 are not read here. Inserting or removing an input column shifts every
        ' later field onto the wrong item.
        With strFileLineData
            ' Trim serves only the blank test. A cell of spaces is skipped, and the template's
            ' existing value for that item remains. A non-blank cell such as " 5 " is passed
            ' untrimmed, spaces included. Each result is added to intXMLErr instead of exiting, so
            ' later cells are still attempted after a failed write.
            If Trim(.strFileCellData(3)) <> "" Then
                intXMLRtn = basXMLAccess.XMLItemWrite(.strFileCellData(3), "事業所の記号x郡市区記号", objXMLNode)
                intXMLErr += intXMLRtn
            End If

            If Trim(.strFileCellData(4)) <> "" Then
                intXMLRtn = basXMLAccess.XMLItemWrite(.strFileCellData(4), "事業所の記号x事業所記号", objXMLNode)
                intXMLErr += intXMLRtn
            End If

            If Trim(.strFileCellData(5)) <> "" Then
                intXMLRtn = basXMLAccess.XMLItemWrite(.strFileCellData(5), "事業所の番号", objXMLNode)
                intXMLErr += intXMLRtn
            End If

            If Trim(.strFileCellData(6)) <> "" Then
                intXMLRtn = basXMLAccess.XMLItemWrite(.strFileCellData(6), "変更後の事業所電話番号", objXMLNode)
                intXMLErr += intXMLRtn
            End If

            If Trim(.strFileCellData(7)) <> "" Then
                intXMLRtn = basXMLAccess.XMLItemWrite(.strFileCellData(7), "変更後x事業主氏名xカナ", objXMLNode)
                intXMLErr += intXMLRtn
            End If

            If Trim(.strFileCellData(8)) <> "" Then
                intXMLRtn = basXMLAccess.XMLItemWrite(.strFileCellData(8), "変更後x事業主氏名x漢字", objXMLNode)
                intXMLErr += intXMLRtn
            End If

            ' Postal codes arrive as two adjacent cells, 親番号 then 子番号, each written to its own
            ' item: here 9 and 10. The same pairing repeats at 13 and 14, 34 and 35, 41 and 42,
            ' and 55 and 56.
            If Trim(.strFileCellData(9)) <> "" Then
                intXMLRtn = basXMLAccess.XMLItemWrite(.strFileCellData(9), "変更後x事業主住所x郵便番号x親番号", objXMLNode)
                intXMLErr += intXMLRtn
            End If

            If Trim(.strFileCellData(10)) <> "" Then
                intXMLRtn = basXMLAccess.XMLItemWrite(.strFileCellData(10), "変更後x事業主住所x郵便番号x子番号", objXMLNode)
                intXMLErr += intXMLRtn
            End If

            If Trim(.strFileCellData(11)) <> "" Then
                intXMLRtn = basXMLAccess.XMLItemWrite(.strFileCellData(11), "変更後x事業主住所", objXMLNode)
                intXMLErr += intXMLRtn
            End If

            If Trim(.strFileCellData(12)) <> "" Then
                intXMLRtn = basXMLAccess.XMLItemWrite(.strFileCellData(12), "変更前x事業主氏名", objXMLNode)
                intXMLErr += intXMLRtn
            End If

            If Trim(.strFileCellData(13)) <> "" Then
                intXMLRtn = basXMLAccess.XMLItemWrite(.strFileCellData(13), "変更前x事業主住所x郵便番号x親番号", objXMLNode)
                intXMLErr += intXMLRtn
            End If

            If Trim(.strFileCellData(14)) <> "" Then
                intXMLRtn = basXMLAccess.XMLItemWrite(.strFileCellData(14), "変更前x事業主住所x郵便番号x子番号", objXMLNode)
                intXMLErr += intXMLRtn
            End If

            If Trim(.strFileCellData(15)) <> "" Then
                intXMLRtn = basXMLAccess.XMLItemWrite(.strFileCellData(15), "変更前x事業主住所", objXMLNode)
                intXMLErr += intXMLRtn
            End If

            ' Cells 16 to 19 fill 昇給月 slots 1回目 to 4回目, and cells 20 to 23 fill the matching
            ' 賞与支払予定月 slots. A blank cell leaves that slot as the template has it, so slots need
            ' not be filled in order.
            If Trim(.strFileCellData(16)) <> "" Then
                intXMLRtn = basXMLAccess.XMLItemWrite(.strFileCellData(16), "昇給月x1回目", objXMLNode)
                intXMLErr += intXMLRtn
            End If

            If Trim(.strFileCellData(17)) <> "" Then
                intXMLRtn = basXMLAccess.XMLItemWrite(.strFileCellData(17), "昇給月x2回目", objXMLNode)
                intXMLErr += intXMLRtn
            End If

            If Trim(.strFileCellData(18)) <> "" Then
                intXMLRtn = basXMLAccess.XMLItemWrite(.strFileCellData(18), "昇給月x3回目", objXMLNode)
                intXMLErr += intXMLRtn
            End If

            If Trim(.strFileCellData(19)) <> "" Then
                intXMLRtn = basXMLAccess.XMLItemWrite(.strFileCellData(19), "昇給月x4回目", objXMLNode)
                intXMLErr += intXMLRtn
            End If

            If Trim(.strFileCellData(20)) <> "" Then
                intXMLRtn = basXMLAccess.XMLItemWrite(.strFileCellData(20), "賞与支払予定月x1回目", objXMLNode)
                intXMLErr += intXMLRtn
            End If

            If Trim(.strFileCellData(21)) <> "" Then
                intXMLRtn = basXMLAccess.XMLItemWrite(.strFileCellData(21), "賞与支払予定月x2回目", objXMLNode)
                intXMLErr += intXMLRtn
            End If

            If Trim(.strFileCellData(22)) <> "" Then
                intXMLRtn = basXMLAccess.XMLItemWrite(.strFileCellData(22), "賞与支払予定月x3回目", objXMLNode)
                intXMLErr += intXMLRtn
            End If

            If Trim(.strFileCellData(23)) <> "" Then
                intXMLRtn = basXMLAccess.XMLItemWrite(.strFileCellData(23), "賞与支払予定月x4回目", objXMLNode)
                intXMLErr += intXMLRtn
            End If

            ' Cells 24 to 28 each set one 現物給与の種類 item independently. The free-text name in cell
            ' 29 is written whether or not the その他 cell is filled.
            If Trim(.strFileCellData(24)) <> "" Then
                intXMLRtn = basXMLAccess.XMLItemWrite(.strFileCellData(24), "現物給与の種類x食事", objXMLNode)
                intXMLErr += intXMLRtn
            End If

            If Trim(.strFileCellData(25)) <> "" Then
                intXMLRtn = basXMLAccess.XMLItemWrite(.strFileCellData(25), "現物給与の種類x住宅", objXMLNode)
                intXMLErr += intXMLRtn
            End If

            If Trim(.strFileCellData(26)) <> "" Then
                intXMLRtn = basXMLAccess.XMLItemWrite(.strFileCellData(26), "現物給与の種類x被服", objXMLNode)
                intXMLErr += intXMLRtn
            End If

            If Trim(.strFileCellData(27)) <> "" Then
                intXMLRtn = basXMLAccess.XMLItemWrite(.strFileCellData(27), "現物給与の種類x定期券", objXMLNode)
                intXMLErr += intXMLRtn
            End If

            If Trim(.strFileCellData(28)) <> "" Then
                intXMLRtn = basXMLAccess.XMLItemWrite(.strFileCellData(28), "現物給与の種類xその他", objXMLNode)
                intXMLErr += intXMLRtn
            End If

            If Trim(.strFileCellData(29)) <> "" Then
                intXMLRtn = basXMLAccess.XMLItemWrite(.strFileCellData(29), "現物給与の種類xその他名称", objXMLNode)
                intXMLErr += intXMLRtn
            End If

            If Trim(.strFileCellData(30)) <> "" Then
                intXMLRtn = basXMLAccess.XMLItemWrite(.strFileCellData(30), "事業主代理人", objXMLNode)
                intXMLErr += intXMLRtn
            End If

            If Trim(.strFileCellData(31)) <> "" Then
                intXMLRtn = basXMLAccess.XMLItemWrite(.strFileCellData(31), "算定届用紙作成", objXMLNode)
                intXMLErr += intXMLRtn
            End If

            If Trim(.strFileCellData(32)) <> "" Then
                intXMLRtn = basXMLAccess.XMLItemWrite(.strFileCellData(32), "賞与届用紙作成", objXMLNode)
                intXMLErr += intXMLRtn
            End If

            If Trim(.strFileCellData(33)) <> "" Then
                intXMLRtn = basXMLAccess.XMLItemWrite(.strFileCellData(33), "選任代理人の氏名", objXMLNode)
                intXMLErr += intXMLRtn
            End If

            If Trim(.strFileCellData(34)) <> "" Then
                intXMLRtn = basXMLAccess.XMLItemWrite(.strFileCellData(34), "変更後x代理人住所x郵便番号x親番号", objXMLNode)
                intXMLErr += intXMLRtn
            End If

            If Trim(.strFileCellData(35)) <> "" Then
                intXMLRtn = basXMLAccess.XMLItemWrite(.strFileCellData(35), "変更後x代理人住所x郵便番号x子番号", objXMLNode)
                intXMLErr += intXMLRtn
            End If

            If Trim(.strFileCellData(36)) <> "" Then
                intXMLRtn = basXMLAccess.XMLItemWrite(.strFileCellData(36), "変更後x代理人住所", objXMLNode)
                intXMLErr += intXMLRtn
            End If

            ' Dates come as three cells written to items sharing a prefix with /年, /月 and /日, here
            ' cells 37 to 39. A partly filled date writes only its non-blank parts. 解任年月日 uses
            ' cells 44 to 46 and 提出年月日 uses 63 to 65 the same way.
            If Trim(.strFileCellData(37)) <> "" Then
                intXMLRtn = basXMLAccess.XMLItemWrite(.strFileCellData(37), "選任年月日/年", objXMLNode)
                intXMLErr += intXMLRtn
            End If

            If Trim(.strFileCellData(38)) <> "" Then
                intXMLRtn = basXMLAccess.XMLItemWrite(.strFileCellData(38), "選任年月日/月", objXMLNode)
                intXMLErr += intXMLRtn
            End If

            If Trim(.strFileCellData(39)) <> "" Then
                intXMLRtn = basXMLAccess.XMLItemWrite(.strFileCellData(39), "選任年月日/日", objXMLNode)
                intXMLErr += intXMLRtn
            End If

            If Trim(.strFileCellData(40)) <> "" Then
                intXMLRtn = basXMLAccess.XMLItemWrite(.strFileCellData(40), "解任代理人の氏名", objXMLNode)
                intXMLErr += intXMLRtn
            End If

            If Trim(.strFileCellData(41)) <> "" Then
                intXMLRtn = basXMLAccess.XMLItemWrite(.strFileCellData(41), "変更前x代理人住所x郵便番号x親番号", objXMLNode)
                intXMLErr += intXMLRtn
            End If

            If Trim(.strFileCellData(42)) <> "" Then
                intXMLRtn = basXMLAccess.XMLItemWrite(.strFileCellData(42), "変更前x代理人住所x郵便番号x子番号", objXMLNode)
                intXMLErr += intXMLRtn
            End If

            If Trim(.strFileCellData(43)) <> "" Then
                intXMLRtn = basXMLAccess.XMLItemWrite(.strFileCellData(43), "変更前x代理人住所", objXMLNode)
                intXMLErr += intXMLRtn
            End If

            If Trim(.strFileCellData(44)) <> "" Then
                intXMLRtn = basXMLAccess.XMLItemWrite(.strFileCellData(44), "解任年月日/年", objXMLNode)
                intXMLErr += intXMLRtn
            End If

            If Trim(.strFileCellData(45)) <> "" Then
                intXMLRtn = basXMLAccess.XMLItemWrite(.strFileCellData(45), "解任年月日/月", objXMLNode)
                intXMLErr += intXMLRtn
            End If

            If Trim(.strFileCellData(46)) <> "" Then
                intXMLRtn = basXMLAccess.XMLItemWrite(.strFileCellData(46), "解任年月日/日", objXMLNode)
                intXMLErr += intXMLRtn
            End If

            If Trim(.strFileCellData(47)) <> "" Then
                intXMLRtn = basXMLAccess.XMLItemWrite(.strFileCellData(47), "年金委員名1xカナ", objXMLNode)
                intXMLErr += intXMLRtn
            End If

            If Trim(.strFileCellData(48)) <> "" Then
                intXMLRtn = basXMLAccess.XMLItemWrite(.strFileCellData(48), "年金委員名1x漢字", objXMLNode)
                intXMLErr += intXMLRtn
            End If

            If Trim(.strFileCellData(49)) <> "" Then
                intXMLRtn = basXMLAccess.XMLItemWrite(.strFileCellData(49), "年金委員名2xカナ", objXMLNode)
                intXMLErr += intXMLRtn
            End If

            If Trim(.strFileCellData(50)) <> "" Then
                intXMLRtn = basXMLAccess.XMLItemWrite(.strFileCellData(50), "年金委員名2x漢字", objXMLNode)
                intXMLErr += intXMLRtn
            End If

            If Trim(.strFileCellData(51)) <> "" Then
                intXMLRtn = basXMLAccess.XMLItemWrite(.strFileCellData(51), "社会保険労務士名", objXMLNode)
                intXMLErr += intXMLRtn
            End If

            If Trim(.strFileCellData(52)) <> "" Then
                intXMLRtn = basXMLAccess.XMLItemWrite(.strFileCellData(52), "健康保険組合名xカナ", objXMLNode)
                intXMLErr += intXMLRtn
            End If

            If Trim(.strFileCellData(53)) <> "" Then
                intXMLRtn = basXMLAccess.XMLItemWrite(.strFileCellData(53), "健康保険組合名x漢字", objXMLNode)
                intXMLErr += intXMLRtn
            End If

            If Trim(.strFileCellData(54)) <> "" Then
                intXMLRtn = basXMLAccess.XMLItemWrite(.strFileCellData(54), "備考", objXMLNode)
                intXMLErr += intXMLRtn
            End If

            If Trim(.strFileCellData(55)) <> "" Then
                intXMLRtn = basXMLAccess.XMLItemWrite(.strFileCellData(55), "事業所所在地x郵便番号x親番号", objXMLNode)
                intXMLErr += intXMLRtn
            End If

            If Trim(.strFileCellData(56)) <> "" Then
                intXMLRtn = basXMLAccess.XMLItemWrite(.strFileCellData(56), "事業所所在地x郵便番号x子番号", objXMLNode)
                intXMLErr += intXMLRtn
            End If

            If Trim(.strFileCellData(57)) <> "" Then
                intXMLRtn = basXMLAccess.XMLItemWrite(.strFileCellData(57), "選任又は解任に係る事業場又は事業所所在地", objXMLNode)
                intXMLErr += intXMLRtn
            End If

            If Trim(.strFileCellData(58)) <> "" Then
                intXMLRtn = basXMLAccess.XMLItemWrite(.strFileCellData(58), "選任又は解任に係る事業場又は事業所名称", objXMLNode)
                intXMLErr += intXMLRtn
            End If

            If Trim(.strFileCellData(59)) <> "" Then
                intXMLRtn = basXMLAccess.XMLItemWrite(.strFileCellData(59), "事業主氏名", objXMLNode)
                intXMLErr += intXMLRtn
            End If

            ' The telephone number is split across cells 60, 61 and 62, each written separately,
            ' so a blank middle cell leaves that part as the template has it.
            If Trim(.strFileCellData(60)) <> "" Then
                intXMLRtn = basXMLAccess.XMLItemWrite(.strFileCellData(60), "電話番号x市外局番", objXMLNode)
                intXMLErr += intXMLRtn
            End If

            If Trim(.strFileCellData(61)) <> "" Then
                intXMLRtn = basXMLAccess.XMLItemWrite(.strFileCellData(61), "電話番号x局番", objXMLNode)
                intXMLErr += intXMLRtn
            End If

            If Trim(.strFileCellData(62)) <> "" Then
                intXMLRtn = basXMLAccess.XMLItemWrite(.strFileCellData(62), "電話番号x番号", objXMLNode)
                intXMLErr += intXMLRtn
            End If

            If Trim(.strFileCellData(63)) <> "" Then
                intXMLRtn = basXMLAccess.XMLItemWrite(.strFileCellData(63), "提出年月日/年", objXMLNode)
                intXMLErr += intXMLRtn
            End If

            If Trim(.strFileCellData(64)) <> "" Then
                intXMLRtn = basXMLAccess.XMLItemWrite(.strFileCellData(64), "提出年月日/月", objXMLNode)
                intXMLErr += intXMLRtn
            End If

            If Trim(.strFileCellData(65)) <> "" Then
                intXMLRtn = basXMLAccess.XMLItemWrite(.strFileCellData(65), "提出年月日/日", objXMLNode)
                intXMLErr += intXMLRtn
            End If

            If Trim(.strFileCellData(66)) <> "" Then
                intXMLRtn = basXMLAccess.XMLItemWrite(.strFileCellData(66), "社会保険労務士の提出代行者名", objXMLNode)
                intXMLErr += intXMLRtn
            End If

            ' This is the single check on the writes. intXMLErr, the sum of every write's return
            ' value, is tested as a Boolean. A nonzero total aborts with -40 before XMLSave is
            ' reached, so no later step runs for this line.
            If intXMLErr Then
                Call basErrLogMake.ErrLogMake(-40, basIkkatuRun.intSinseiNum, "")
                ' Both references are dropped on this and each later failure path, matching the
                ' success path at the end.
                objXMLNode = Nothing
                objXMLDoc = Nothing
                SetXML5894 = -1
                Exit Function
            End If

            ' The save targets the working path, so only the _01 copy carries the written values.
            ' A nonzero return aborts with -46 before the file is placed or its name recorded.
            intXMLRtn = basXMLAccess.XMLSave(strSetFileName, objXMLDoc)
            If intXMLRtn Then
                Call basErrLogMake.ErrLogMake(-46, basIkkatuRun.intSinseiNum, "")
                objXMLNode = Nothing
                objXMLDoc = Nothing
                SetXML5894 = -1
                Exit Function
            End If

            ' strSetText receives the name GetFileName derives from the working path. It is handed
            ' to AppointSetFolder with the one-based set number, so intSinSetNum 0 places the file
            ' for set 1.
            strSetText = basIkkatuRun.GetFileName(strSetFileName)
            intXMLRtn = basIkkatuRun.AppointSetFolder(strSetFileName, intSinSetNum + 1, strSetText)
            If intXMLRtn Then
                Call basErrLogMake.ErrLogMake(-41, basIkkatuRun.intSinseiNum, "")
                objXMLNode = Nothing
                objXMLDoc = Nothing
                SetXML5894 = -1
                Exit Function
            End If
            ' Reached only when load, writes, save and placement all returned zero. The caller
            ' receives strSetText as it stands after AppointSetFolder.
            strSinseiUnit.strSinseiFileName = strSetText

            ' The progress message uses the same one-based number, so intSinSetNum 2 logs "3 セット目
            ' 申請書ファイル作成 完了!".
            Call basIkkatu.GSLogOut(CStr(intSinSetNum + 1) & " セット目 申請書ファイル作成 完了!")
        End With
        ' On success the references are released only after the file is saved, placed and its name
        ' recorded.
        objXMLNode = Nothing
        objXMLDoc = Nothing
        ' Setting intRetMakeXML to 0 here is the only way the function returns success.
        intRetMakeXML = 0
        SetXML5894 = intRetMakeXML

    End Function
End Module
