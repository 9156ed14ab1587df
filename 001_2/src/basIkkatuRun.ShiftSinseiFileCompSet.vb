Option Strict Off
Option Explicit On

Partial Module basIkkatuRun

    ''********************************************************************************
    '' 処　理　　：申請書ファイル一式設定処理移行
    '' 処理概要　：申請書ファイル一式設定処理
    ''********************************************************************************
    Private Function ShiftSinseiFileCompSet(ByRef strKanriFileData As T_FileData, ByRef strSinseiFileData_1 As T_FileData, ByRef strSinseiFileData_2 As T_FileData, ByRef strSinseiFileDatas() As T_FileData, ByVal intSinSetNum As Short, ByRef strKouseiUnit As ikkatuFileSetUnit, ByRef strSinseiUnit As ikkatuSinFileUnit) As Short
        ' Builds one application set: creates its numbered working folder, writes the signature
        ' XML chosen by the management file's form code, then writes the form XML chosen by the
        ' first application file's form code. Returns 0 only when every step succeeds. Any earlier
        ' exit, including through the error handler, leaves the return value at -1.
        On Error GoTo ErrorHandler
        ' sRtn holds the result of the latest step only. It is first read after GFlngCreateFolder
        ' sets it, and each later check looks at whatever the most recent assignment left there.
        ' Because it is a Short, each callee result is converted on assignment, and a value
        ' outside -32768 to 32767 raises an overflow that the handler logs as -997.
        Dim sRtn As Short

        ' Preset the failure value so each Exit Function below returns -1 without setting it
        ' again. The value becomes 0 only at the end.
        ShiftSinseiFileCompSet = -1

        ' The start marker goes to GSDebugLogOut, while the completion message and the handler's
        ' message go to GSLogOut. No end marker is written to the debug log, so a set that stops
        ' early leaves only this start line there.
        Call GSDebugLogOut("ShiftSinseiFileCompSet START !!")

        '申請ファイルセット用ディレクトリ作成
        Dim strDirName As String
        ' The folder number is the one-based set number. For example, intSinSetNum = 3 gives
        ' "<application folder>\RootData(3)". Every builder below is given intSinSetNum - 1
        ' instead, which is 2 for this set.
        strDirName = My.Application.Info.DirectoryPath & "\" & "RootData" & "(" & intSinSetNum & ")"

        ' The folder has to exist before any XML is written. A nonzero result stops this set with
        ' error -50, and nothing further is built.
        sRtn = GFlngCreateFolder(strDirName)
        ' Only 0 counts as success from GFlngCreateFolder, and any other value, positive or
        ' negative, is a failure. Nothing here checks the range of intSinSetNum. With 0, for
        ' example, the folder is RootData(0) and every builder below is handed -1.
        If sRtn <> 0 Then
            'フォルダの作成に失敗しました。
            Call ErrLogMake(-50, intSinseiNum)
            ' No signature or form builder has been called yet for this set, so leaving here
            ' returns the preset -1 before strKouseiUnit or strSinseiUnit has been handed to
            ' anything.
            Exit Function
        End If

        ' The signature layout is chosen from the management file's form code in cell 1. The
        ' branches are tested in order, so a code that appears in more than one list only reaches
        ' the first one. A code found in no list builds no signature. In that case sRtn keeps the
        ' 0 from the folder step and processing carries on to the form XML.
        If strKanriFileData.strFileCellData(1) = "4950000005895000" Or _
        strKanriFileData.strFileCellData(1) = "4950000020520000" Or _
        strKanriFileData.strFileCellData(1) = "4950000005896000" Or _
        strKanriFileData.strFileCellData(1) = "4950000005898000" Or _
        strKanriFileData.strFileCellData(1) = "4950000005894000" Or _
        strKanriFileData.strFileCellData(1) = "4950000005893000" Or _
        strKanriFileData.strFileCellData(1) = "4950000005897000" Or _
        strKanriFileData.strFileCellData(1) = "4950000010528000" Or _
        strKanriFileData.strFileCellData(1) = "4950000010534000" Or _
        strKanriFileData.strFileCellData(1) = "4950000010532000" Or _
        strKanriFileData.strFileCellData(1) = "4950000020325000" Or _
        strKanriFileData.strFileCellData(1) = "4950000020447000" Or _
        strKanriFileData.strFileCellData(1) = "4950000020326000" Or _
        strKanriFileData.strFileCellData(1) = "4950000020448000" Or _
        strKanriFileData.strFileCellData(1) = "4950000020328000" Or _
        strKanriFileData.strFileCellData(1) = "4950000020332000" Or _
        strKanriFileData.strFileCellData(1) = "4950000020431000" Or _
        strKanriFileData.strFileCellData(1) = "4950000020456000" Or _
        strKanriFileData.strFileCellData(1) = "4950000020456000" Or _
        strKanriFileData.strFileCellData(1) = "4950000020338000" Or _
        strKanriFileData.strFileCellData(1) = "4950000020433000" Or _
        strKanriFileData.strFileCellData(1) = "4950000020455000" Or _
        strKanriFileData.strFileCellData(1) = "4950000020451000" Or _
        strKanriFileData.strFileCellData(1) = "4950000020628000" Or _
        strKanriFileData.strFileCellData(1) = "4950000020629000" Or _
        strKanriFileData.strFileCellData(1) = "9990000000000003" Or _
        strKanriFileData.strFileCellData(1) = "9990000000000008" Or _
        strKanriFileData.strFileCellData(1) = "4950000020562000" Or _
        strKanriFileData.strFileCellData(1) = "4950000020565000" Or _
        strKanriFileData.strFileCellData(1) = "4950000020663000" Or _
        strKanriFileData.strFileCellData(1) = "4950000020664000" Or _
        strKanriFileData.strFileCellData(1) = "4950000020711000" Or _
        strKanriFileData.strFileCellData(1) = "4950000020714000" Or _
        strKanriFileData.strFileCellData(1) = "4950000020788000" Or _
        strKanriFileData.strFileCellData(1) = "4950000020791000" Or _
        strKanriFileData.strFileCellData(1) = "4950000020793000" Or _
        strKanriFileData.strFileCellData(1) = "4950000020794000" Or _
        strKanriFileData.strFileCellData(1) = "4950000020837000" Or _
        strKanriFileData.strFileCellData(1) = "4950000020838000" Or _
        strKanriFileData.strFileCellData(1) = "4950000020845000" Or _
        strKanriFileData.strFileCellData(1) = "4950000020846000" Or _
        strKanriFileData.strFileCellData(1) = "4950000020850000" Or _
        strKanriFileData.strFileCellData(1) = "4950000020851000" Or _
        strKanriFileData.strFileCellData(1) = "4950000020852000" Or _
        strKanriFileData.strFileCellData(1) = "4950008680033000" Or _
        strKanriFileData.strFileCellData(1) = "4950008680034000" Or _
        strKanriFileData.strFileCellData(1) = "4950008680040000" Or _
        strKanriFileData.strFileCellData(1) = "4950008680044000" Or _
        strKanriFileData.strFileCellData(1) = "4950008680045000" Or _
        strKanriFileData.strFileCellData(1) = "4950013520711000" Or _
        strKanriFileData.strFileCellData(1) = "4950013520714000" Or _
        strKanriFileData.strFileCellData(1) = "9999999999999999" Then

            ' Single-signature layout. This branch gets only the management file and the set
            ' index, not the application files.
            sRtn = SetSingleSignXML(strKanriFileData, intSinSetNum - 1, strKouseiUnit)

        ElseIf strKanriFileData.strFileCellData(1) = "4950000020415000" Or _
        strKanriFileData.strFileCellData(1) = "4950000020416000" Or _
        strKanriFileData.strFileCellData(1) = "4950000020417000" Or _
        strKanriFileData.strFileCellData(1) = "4950000020418000" Or _
        strKanriFileData.strFileCellData(1) = "4950000005634000" Or _
        strKanriFileData.strFileCellData(1) = "4950000020419000" Or _
        strKanriFileData.strFileCellData(1) = "4950000020420000" Or _
        strKanriFileData.strFileCellData(1) = "4950000020423000" Or _
        strKanriFileData.strFileCellData(1) = "4950000012373000" Or _
        strKanriFileData.strFileCellData(1) = "4950000020327000" Or _
        strKanriFileData.strFileCellData(1) = "4950000020329000" Or _
        strKanriFileData.strFileCellData(1) = "4950000020333000" Or _
        strKanriFileData.strFileCellData(1) = "4950000020334000" Or _
        strKanriFileData.strFileCellData(1) = "4950000020376000" Or _
        strKanriFileData.strFileCellData(1) = "4950000020457000" Or _
        strKanriFileData.strFileCellData(1) = "4950000020377000" Or _
        strKanriFileData.strFileCellData(1) = "4950000020337000" Or _
        strKanriFileData.strFileCellData(1) = "4950000020432000" Or _
        strKanriFileData.strFileCellData(1) = "4950000020458000" Or _
        strKanriFileData.strFileCellData(1) = "4950000020370000" Or _
        strKanriFileData.strFileCellData(1) = "4950000020449000" Or _
        strKanriFileData.strFileCellData(1) = "4950000020372000" Or _
        strKanriFileData.strFileCellData(1) = "4950000020626000" Or _
        strKanriFileData.strFileCellData(1) = "4950000020627000" Or _
        strKanriFileData.strFileCellData(1) = "4950000020630000" Or _
        strKanriFileData.strFileCellData(1) = "4950000020631000" Or _
        strKanriFileData.strFileCellData(1) = "4950000020582000" Or _
        strKanriFileData.strFileCellData(1) = "4950000020583000" Or _
        strKanriFileData.strFileCellData(1) = "4950000020584000" Or _
        strKanriFileData.strFileCellData(1) = "4950000020585000" Or _
        strKanriFileData.strFileCellData(1) = "4950000020586000" Or _
        strKanriFileData.strFileCellData(1) = "4950000020587000" Or _
        strKanriFileData.strFileCellData(1) = "4950000020588000" Or _
        strKanriFileData.strFileCellData(1) = "4950000020563000" Or _
        strKanriFileData.strFileCellData(1) = "4950000020566000" Or _
        strKanriFileData.strFileCellData(1) = "4950000020581000" Or _
        strKanriFileData.strFileCellData(1) = "4950000020646000" Or _
        strKanriFileData.strFileCellData(1) = "4950000020660000" Or _
        strKanriFileData.strFileCellData(1) = "4950000020661000" Or _
        strKanriFileData.strFileCellData(1) = "4950000020665000" Or _
        strKanriFileData.strFileCellData(1) = "4950000020666000" Or _
        strKanriFileData.strFileCellData(1) = "4950000020667000" Or _
        strKanriFileData.strFileCellData(1) = "4950000020685000" Or _
        strKanriFileData.strFileCellData(1) = "4950000020647000" Or _
        strKanriFileData.strFileCellData(1) = "4950000020648000" Or _
        strKanriFileData.strFileCellData(1) = "4950000020649000" Or _
        strKanriFileData.strFileCellData(1) = "4950000020650000" Or _
        strKanriFileData.strFileCellData(1) = "4950000020651000" Or _
        strKanriFileData.strFileCellData(1) = "4950000020652000" Or _
        strKanriFileData.strFileCellData(1) = "4950000020653000" Or _
        strKanriFileData.strFileCellData(1) = "4950000020712000" Or _
        strKanriFileData.strFileCellData(1) = "4950000020715000" Or _
        strKanriFileData.strFileCellData(1) = "4950000020718000" Or _
        strKanriFileData.strFileCellData(1) = "4950000020721000" Or _
        strKanriFileData.strFileCellData(1) = "4950000020722000" Or _
        strKanriFileData.strFileCellData(1) = "4950000020723000" Or _
        strKanriFileData.strFileCellData(1) = "4950000020724000" Or _
        strKanriFileData.strFileCellData(1) = "4950000020725000" Or _
        strKanriFileData.strFileCellData(1) = "4950000020726000" Or _
        strKanriFileData.strFileCellData(1) = "4950000020727000" Or _
        strKanriFileData.strFileCellData(1) = "4950000020728000" Or _
        strKanriFileData.strFileCellData(1) = "4950000020789000" Or _
        strKanriFileData.strFileCellData(1) = "4950000020790000" Or _
        strKanriFileData.strFileCellData(1) = "4950000020792000" Or _
        strKanriFileData.strFileCellData(1) = "4950000020795000" Or _
        strKanriFileData.strFileCellData(1) = "4950000020796000" Or _
        strKanriFileData.strFileCellData(1) = "4950000020797000" Or _
        strKanriFileData.strFileCellData(1) = "4950000020798000" Or _
        strKanriFileData.strFileCellData(1) = "4950000020799000" Or _
        strKanriFileData.strFileCellData(1) = "4950019900032000" Or _
        strKanriFileData.strFileCellData(1) = "4950000020826000" Or _
        strKanriFileData.strFileCellData(1) = "4950000020827000" Or _
        strKanriFileData.strFileCellData(1) = "4950000020828000" Or _
        strKanriFileData.strFileCellData(1) = "4950000020829000" Or _
        strKanriFileData.strFileCellData(1) = "4950000020830000" Or _
        strKanriFileData.strFileCellData(1) = "4950000020831000" Or _
        strKanriFileData.strFileCellData(1) = "4950000020832000" Or _
        strKanriFileData.strFileCellData(1) = "4950000020833000" Or _
        strKanriFileData.strFileCellData(1) = "4950000020834000" Or _
        strKanriFileData.strFileCellData(1) = "4950000020839000" Or _
        strKanriFileData.strFileCellData(1) = "4950000020840000" Or _
        strKanriFileData.strFileCellData(1) = "4950000020847000" Or _
        strKanriFileData.strFileCellData(1) = "4950000020849000" Or _
        strKanriFileData.strFileCellData(1) = "4950000020853000" Or _
        strKanriFileData.strFileCellData(1) = "4950000020854000" Or _
        strKanriFileData.strFileCellData(1) = "4950000020855000" Or _
        strKanriFileData.strFileCellData(1) = "4950000020856000" Or _
        strKanriFileData.strFileCellData(1) = "4950000020857000" Or _
        strKanriFileData.strFileCellData(1) = "4950000020858000" Or _
        strKanriFileData.strFileCellData(1) = "4950008680035000" Or _
        strKanriFileData.strFileCellData(1) = "4950008680037000" Or _
        strKanriFileData.strFileCellData(1) = "4950008680046000" Or _
        strKanriFileData.strFileCellData(1) = "4950008680047000" Or _
        strKanriFileData.strFileCellData(1) = "4950008680048000" Or _
        strKanriFileData.strFileCellData(1) = "4950008680049000" Or _
        strKanriFileData.strFileCellData(1) = "4950008680050000" Or _
        strKanriFileData.strFileCellData(1) = "4950008680051000" Or _
        strKanriFileData.strFileCellData(1) = "4950013520712000" Or _
        strKanriFileData.strFileCellData(1) = "4950013520715000" Or _
        strKanriFileData.strFileCellData(1) = "4950013520826000" Or _
        strKanriFileData.strFileCellData(1) = "4950013520827000" Or _
        strKanriFileData.strFileCellData(1) = "4950013520828000" Or _
        strKanriFileData.strFileCellData(1) = "4950013520829000" Or _
        strKanriFileData.strFileCellData(1) = "4950013520830000" Or _
        strKanriFileData.strFileCellData(1) = "4950013520831000" Or _
        strKanriFileData.strFileCellData(1) = "4950013520832000" Or _
        strKanriFileData.strFileCellData(1) = "4950013520833000" Or _
        strKanriFileData.strFileCellData(1) = "4950013520834000" Or _
        strKanriFileData.strFileCellData(1) = "9999999999999999" Then

            ' Separate-signature layout. This is the only signature builder that also receives the
            ' full array of application files.
            sRtn = SetSeparateSignXML(strKanriFileData, intSinSetNum - 1, strKouseiUnit, strSinseiFileDatas)

        ElseIf strKanriFileData.strFileCellData(1) = "4950019900028000" Or _
        strKanriFileData.strFileCellData(1) = "4950019900029000" Then

            ' Separate-signature beta layout for its two codes. Like the single layout, it
            ' receives no application files.
            sRtn = SetSeparateSignBetaXML(strKanriFileData, intSinSetNum - 1, strKouseiUnit)

        End If

        ' Any nonzero result from the signature step stops the set with error -9 before any form
        ' XML is written.
        If sRtn <> 0 Then
            ' ErrLogMake is tagged with intSinseiNum, which is declared outside this function, and
            ' not with the intSinSetNum parameter. Every error path in this function passes that
            ' same variable, for -50, -9, -10, -12 and -997 alike.
            Call ErrLogMake(-9, intSinseiNum)
            ' The return value alone does not say which step failed, because folder, signature,
            ' form and runtime failures all return -1. Only the code given to ErrLogMake tells
            ' them apart. The RootData folder for this set already exists by now and is left as it
            ' is.
            Exit Function
        End If

        ' Accumulator for the two-part forms. Only one branch runs per call, so it is still 0 when
        ' that branch starts.
        Dim lngKouType As Short
        ' Each summing branch relies on this 0 start. For example, with code 4950000020327000,
        ' part results of 0 and 0 give lngKouType = 0 and the set succeeds, while 0 and -1 give -1
        ' and stop the set with error -10 after End If.
        lngKouType = 0
        'まず処理対象様式の情報を取得する
        If "4950000020415000" = strSinseiFileData_1.strFileCellData(1) Then 'UPDATE 2017/11/28
            ' Form XML dispatch. The key is the form code of the first application file, not the
            ' management file's code. Single-part forms write into strSinseiUnit only. A code
            ' found in no branch writes no form XML, and sRtn keeps the 0 from the signature step.
            sRtn = SetXML20415(strSinseiFileData_1, (intSinSetNum - 1), strSinseiUnit)

        ElseIf "4950000020416000" = strSinseiFileData_1.strFileCellData(1) Then 'UPDATE 2017/11/28
            ' Single-part branches hand over only strSinseiUnit. So strKouseiUnit, which the
            ' signature builder received earlier, is passed to no form builder in these branches.
            sRtn = SetXML20416(strSinseiFileData_1, (intSinSetNum - 1), strSinseiUnit)

        ElseIf "4950000005895000" = strSinseiFileData_1.strFileCellData(1) Then
            ' The parentheses around intSinSetNum - 1 make no difference, because an expression is
            ' passed as a temporary value either way. For set 1 the builder receives 0.
            sRtn = SetXML5895(strSinseiFileData_1, (intSinSetNum - 1), strSinseiUnit)

        ElseIf "4950000020520000" = strSinseiFileData_1.strFileCellData(1) Then
            ' This assignment replaces sRtn instead of adding to it. The value it overwrites can
            ' only be 0, since any other signature result has already left the function, so
            ' nothing is lost.
            sRtn = SetXML20520(strSinseiFileData_1, (intSinSetNum - 1), strSinseiUnit)

        ElseIf "4950000020417000" = strSinseiFileData_1.strFileCellData(1) Then 'UPDATE 2017/11/28
            ' 4950000020417000 is a separate-signature code and 4950000005895000 a
            ' single-signature one, but the form step never reads the management file. A set whose
            ' two files carry different codes therefore gets the signature layout of one code and
            ' the form of the other.
            sRtn = SetXML20417(strSinseiFileData_1, (intSinSetNum - 1), strSinseiUnit)

        ElseIf "4950000005896000" = strSinseiFileData_1.strFileCellData(1) Then
            ' If this builder raises a runtime error instead of returning a code, control jumps
            ' straight to ErrorHandler. The -10 check after End If is skipped, and the set is
            ' logged as -12 or -997 instead.
            sRtn = SetXML5896(strSinseiFileData_1, (intSinSetNum - 1), strSinseiUnit)


        ElseIf "4950000020418000" = strSinseiFileData_1.strFileCellData(1) Then 'UPDATE 2017/11/28
            ' The branches are not in numeric order, so finding where a code is handled means
            ' searching the whole chain. The first matching ElseIf wins, and no later branch is
            ' tried.
            sRtn = SetXML20418(strSinseiFileData_1, (intSinSetNum - 1), strSinseiUnit)

        ElseIf "4950000005898000" = strSinseiFileData_1.strFileCellData(1) Then
            sRtn = SetXML5898(strSinseiFileData_1, (intSinSetNum - 1), strSinseiUnit)

        ElseIf "4950000005634000" = strSinseiFileData_1.strFileCellData(1) Then
            ' 4950000005634000 is in the separate-signature list. When the management file carries
            ' it, SetSeparateSignXML has been given the full application file array, while this
            ' form builder gets only the first file.
            sRtn = SetXML5634(strSinseiFileData_1, (intSinSetNum - 1), strSinseiUnit)

        ElseIf "4950000020419000" = strSinseiFileData_1.strFileCellData(1) Then 'UPDATE 2017/11/28
            sRtn = SetXML20419(strSinseiFileData_1, (intSinSetNum - 1), strSinseiUnit)

        ElseIf "4950000020420000" = strSinseiFileData_1.strFileCellData(1) Then
            sRtn = SetXML20420(strSinseiFileData_1, (intSinSetNum - 1), strSinseiUnit)

        ElseIf "4950000020423000" = strSinseiFileData_1.strFileCellData(1) Then
            ' Two-part form. Part 1 goes to strSinseiUnit and part 2 goes to strKouseiUnit. Both
            ' parts always run even when part 1 fails, and any nonzero sum counts as failure
            ' below.
            sRtn = SetXML20423_1(strSinseiFileData_1, (intSinSetNum - 1), strSinseiUnit)
            ' lngKouType is a Short, so this addition is overflow-checked. Part results that add
            ' past 32767 or below -32768 raise an overflow, and the set then ends through the
            ' handler as -997 instead of -10.
            lngKouType = lngKouType + sRtn
            ' For this code the second part reads strSinseiFileData_1 again, not
            ' strSinseiFileData_2.
            sRtn = SetXML20423_2(strSinseiFileData_1, (intSinSetNum - 1), strKouseiUnit)
            ' With part 1 at -1 and part 2 at 0, the total is -1 and the set fails with -10. By
            ' then part 2 has already been handed strKouseiUnit.
            lngKouType = lngKouType + sRtn
            ' Copying the total back into sRtn is what lets the single check after End If treat
            ' this branch like a single-part one.
            sRtn = lngKouType

        ElseIf "4950000005894000" = strSinseiFileData_1.strFileCellData(1) Then
            ' 5894, 5893 and 5897, like 5895, 5896 and 5898 above, are single-signature codes
            ' whose forms take one builder and strSinseiUnit only.
            sRtn = SetXML5894(strSinseiFileData_1, (intSinSetNum - 1), strSinseiUnit)

        ElseIf "4950000005893000" = strSinseiFileData_1.strFileCellData(1) Then
            sRtn = SetXML5893(strSinseiFileData_1, (intSinSetNum - 1), strSinseiUnit)

        ElseIf "4950000005897000" = strSinseiFileData_1.strFileCellData(1) Then
            sRtn = SetXML5897(strSinseiFileData_1, (intSinSetNum - 1), strSinseiUnit)

        ElseIf "4950000010528000" = strSinseiFileData_1.strFileCellData(1) Then 'UPDATE 2017/11/28
            ' The 10528, 10534 and 10532 codes are also single-signature codes with one-part
            ' forms. Their builders get the first file and the zero-based index, nothing more.
            sRtn = SetXML10528(strSinseiFileData_1, (intSinSetNum - 1), strSinseiUnit)

        ElseIf "4950000010534000" = strSinseiFileData_1.strFileCellData(1) Then 'UPDATE 2017/11/28
            sRtn = SetXML10534(strSinseiFileData_1, (intSinSetNum - 1), strSinseiUnit)

        ElseIf "4950000010532000" = strSinseiFileData_1.strFileCellData(1) Then 'UPDATE 2017/11/28
            sRtn = SetXML10532(strSinseiFileData_1, (intSinSetNum - 1), strSinseiUnit)

        ElseIf "4950019900028000" = strSinseiFileData_1.strFileCellData(1) Then 'UPDATE 2017/11/28
            ' 4950019900028000 is also one of the two management codes that select
            ' SetSeparateSignBetaXML above. This branch keys on the first application file
            ' instead, so the two match only when both files carry that code.
            sRtn = SetXML0028(strSinseiFileData_1, (intSinSetNum - 1), strSinseiUnit)


        ElseIf "4950000012373000" = strSinseiFileData_1.strFileCellData(1) Then 'UPDATE 2017/11/28
            sRtn = SetXML12373(strSinseiFileData_1, (intSinSetNum - 1), strSinseiUnit)

        ElseIf "4950000020325000" = strSinseiFileData_1.strFileCellData(1) Then
            ' 20325, 20447, 20326 and 20448 are single-signature codes with one-part forms, so for
            ' them strKouseiUnit is handed only to SetSingleSignXML.
            sRtn = SetXML20325(strSinseiFileData_1, (intSinSetNum - 1), strSinseiUnit)

        ElseIf "4950000020447000" = strSinseiFileData_1.strFileCellData(1) Then
            sRtn = SetXML20447(strSinseiFileData_1, (intSinSetNum - 1), strSinseiUnit)

        ElseIf "4950000020326000" = strSinseiFileData_1.strFileCellData(1) Then 'UPDATE 2017/11/28
            sRtn = SetXML20326(strSinseiFileData_1, (intSinSetNum - 1), strSinseiUnit)

        ElseIf "4950000020448000" = strSinseiFileData_1.strFileCellData(1) Then 'UPDATE 2017/11/28
            sRtn = SetXML20448(strSinseiFileData_1, (intSinSetNum - 1), strSinseiUnit)


        ElseIf "4950000020327000" = strSinseiFileData_1.strFileCellData(1) Then 'UPDATE 2017/05/31
            ' Two-part form. Part 1 reads the first application file into strSinseiUnit. Part 2
            ' reads the second application file into strKouseiUnit. The two results are summed, so
            ' the branch reports 0 only when the sum is 0.
            sRtn = SetXML20327_1(strSinseiFileData_1, (intSinSetNum - 1), strSinseiUnit)
            ' If part 1 raises a runtime error, part 2 is never called. Control leaves for the
            ' handler, and the sum is never formed.
            lngKouType = lngKouType + sRtn
            ' Most two-part codes below follow this pattern: the second part reads
            ' strSinseiFileData_2.
            sRtn = SetXML20327_2(strSinseiFileData_2, (intSinSetNum - 1), strKouseiUnit)
            ' Part 2 reads strSinseiFileData_2, whose own cell 1 is never compared with anything
            ' in this function. Only the first file's code picks the branch.
            lngKouType = lngKouType + sRtn
            ' From here on, sRtn holds the sum and not either part's own result, so error -10 does
            ' not say which part failed.
            sRtn = lngKouType

        ElseIf "4950000020328000" = strSinseiFileData_1.strFileCellData(1) Then 'UPDATE 2017/05/31
            ' 20328 is a single-signature code with a one-part form, while 20327 just above is a
            ' separate-signature code with two parts. The signature layout and the number of form
            ' parts are chosen independently.
            sRtn = SetXML20328(strSinseiFileData_1, (intSinSetNum - 1), strSinseiUnit)

        ElseIf "4950000020329000" = strSinseiFileData_1.strFileCellData(1) Then 'UPDATE 2017/05/31
            ' 20329 is a separate-signature code with a single-part form, so strKouseiUnit is not
            ' passed to its form builder.
            sRtn = SetXML20329(strSinseiFileData_1, (intSinSetNum - 1), strSinseiUnit)

        ElseIf "4950000020332000" = strSinseiFileData_1.strFileCellData(1) Then 'UPDATE 2017/05/31
            ' 4950000020332000 is in the single-signature list, yet its form has two parts. Part 2
            ' writes strKouseiUnit, the same unit SetSingleSignXML was given earlier.
            sRtn = SetXML20332_1(strSinseiFileData_1, (intSinSetNum - 1), strSinseiUnit)
            lngKouType = lngKouType + sRtn
            sRtn = SetXML20332_2(strSinseiFileData_2, (intSinSetNum - 1), strKouseiUnit)
            lngKouType = lngKouType + sRtn
            sRtn = lngKouType

        ElseIf "4950000020431000" = strSinseiFileData_1.strFileCellData(1) Then 'UPDATE 2017/05/31
            ' 4950000020431000 is another two-part form whose code sits in the single-signature
            ' list rather than the separate one.
            sRtn = SetXML20431_1(strSinseiFileData_1, (intSinSetNum - 1), strSinseiUnit)
            lngKouType = lngKouType + sRtn
            sRtn = SetXML20431_2(strSinseiFileData_2, (intSinSetNum - 1), strKouseiUnit)
            lngKouType = lngKouType + sRtn
            sRtn = lngKouType

        ElseIf "4950000020456000" = strSinseiFileData_1.strFileCellData(1) Then 'UPDATE 2017/05/31
            sRtn = SetXML20456_1(strSinseiFileData_1, (intSinSetNum - 1), strSinseiUnit)
            lngKouType = lngKouType + sRtn
            sRtn = SetXML20456_2(strSinseiFileData_2, (intSinSetNum - 1), strKouseiUnit)
            lngKouType = lngKouType + sRtn
            sRtn = lngKouType

        ElseIf "4950000020333000" = strSinseiFileData_1.strFileCellData(1) Then 'UPDATE 2017/05/31
            ' 20333 and 20334 are separate-signature codes with one-part forms, between the
            ' two-part 20456 and 20376.
            sRtn = SetXML20333(strSinseiFileData_1, (intSinSetNum - 1), strSinseiUnit)

        ElseIf "4950000020334000" = strSinseiFileData_1.strFileCellData(1) Then 'UPDATE 2017/05/31
            sRtn = SetXML20334(strSinseiFileData_1, (intSinSetNum - 1), strSinseiUnit)

        ElseIf "4950000020376000" = strSinseiFileData_1.strFileCellData(1) Then 'UPDATE 2017/05/31
            ' 20376 and 20457 are separate-signature codes. Their part 2 builders receive
            ' strKouseiUnit, the unit that SetSeparateSignXML was given together with the full
            ' file array.
            sRtn = SetXML20376_1(strSinseiFileData_1, (intSinSetNum - 1), strSinseiUnit)
            lngKouType = lngKouType + sRtn
            sRtn = SetXML20376_2(strSinseiFileData_2, (intSinSetNum - 1), strKouseiUnit)
            lngKouType = lngKouType + sRtn
            sRtn = lngKouType

        ElseIf "4950000020457000" = strSinseiFileData_1.strFileCellData(1) Then 'UPDATE 2017/05/31
            sRtn = SetXML20457_1(strSinseiFileData_1, (intSinSetNum - 1), strSinseiUnit)
            lngKouType = lngKouType + sRtn
            sRtn = SetXML20457_2(strSinseiFileData_2, (intSinSetNum - 1), strKouseiUnit)
            lngKouType = lngKouType + sRtn
            sRtn = lngKouType

        ElseIf "4950000020377000" = strSinseiFileData_1.strFileCellData(1) Then 'UPDATE 2017/05/31
            ' 20377 sits among two-part codes but is single-part. Only strSinseiUnit is passed,
            ' although it is a separate-signature code.
            sRtn = SetXML20377(strSinseiFileData_1, (intSinSetNum - 1), strSinseiUnit)

        ElseIf "4950000020337000" = strSinseiFileData_1.strFileCellData(1) Then
            ' The 20337, 20432 and 20458 codes are separate-signature codes, and 20338, 20433 and
            ' 20455 are single-signature codes. All six take the two-file, two-part path.
            sRtn = SetXML20337_1(strSinseiFileData_1, (intSinSetNum - 1), strSinseiUnit)
            lngKouType = lngKouType + sRtn
            sRtn = SetXML20337_2(strSinseiFileData_2, (intSinSetNum - 1), strKouseiUnit)
            lngKouType = lngKouType + sRtn
            sRtn = lngKouType

        ElseIf "4950000020432000" = strSinseiFileData_1.strFileCellData(1) Then 'UPDATE 2017/05/31
            sRtn = SetXML20432_1(strSinseiFileData_1, (intSinSetNum - 1), strSinseiUnit)
            lngKouType = lngKouType + sRtn
            sRtn = SetXML20432_2(strSinseiFileData_2, (intSinSetNum - 1), strKouseiUnit)
            lngKouType = lngKouType + sRtn
            sRtn = lngKouType

        ElseIf "4950000020458000" = strSinseiFileData_1.strFileCellData(1) Then 'UPDATE 2017/05/31
            sRtn = SetXML20458_1(strSinseiFileData_1, (intSinSetNum - 1), strSinseiUnit)
            lngKouType = lngKouType + sRtn
            sRtn = SetXML20458_2(strSinseiFileData_2, (intSinSetNum - 1), strKouseiUnit)
            lngKouType = lngKouType + sRtn
            sRtn = lngKouType

        ElseIf "4950000020338000" = strSinseiFileData_1.strFileCellData(1) Then 'UPDATE 2017/05/31
            sRtn = SetXML20338_1(strSinseiFileData_1, (intSinSetNum - 1), strSinseiUnit)
            lngKouType = lngKouType + sRtn
            sRtn = SetXML20338_2(strSinseiFileData_2, (intSinSetNum - 1), strKouseiUnit)
            lngKouType = lngKouType + sRtn
            sRtn = lngKouType

        ElseIf "4950000020433000" = strSinseiFileData_1.strFileCellData(1) Then 'UPDATE 2017/05/31
            sRtn = SetXML20433_1(strSinseiFileData_1, (intSinSetNum - 1), strSinseiUnit)
            lngKouType = lngKouType + sRtn
            sRtn = SetXML20433_2(strSinseiFileData_2, (intSinSetNum - 1), strKouseiUnit)
            lngKouType = lngKouType + sRtn
            sRtn = lngKouType

        ElseIf "4950000020455000" = strSinseiFileData_1.strFileCellData(1) Then 'UPDATE 2017/05/31
            sRtn = SetXML20455_1(strSinseiFileData_1, (intSinSetNum - 1), strSinseiUnit)
            lngKouType = lngKouType + sRtn
            sRtn = SetXML20455_2(strSinseiFileData_2, (intSinSetNum - 1), strKouseiUnit)
            lngKouType = lngKouType + sRtn
            sRtn = lngKouType

        ElseIf "4950000020370000" = strSinseiFileData_1.strFileCellData(1) Then 'UPDATE 2017/05/31
            ' 20370, 20449 and 20372 are separate-signature codes with the usual two-part path,
            ' where part 2 reads the second application file into strKouseiUnit.
            sRtn = SetXML20370_1(strSinseiFileData_1, (intSinSetNum - 1), strSinseiUnit)
            lngKouType = lngKouType + sRtn
            sRtn = SetXML20370_2(strSinseiFileData_2, (intSinSetNum - 1), strKouseiUnit)
            lngKouType = lngKouType + sRtn
            sRtn = lngKouType

        ElseIf "4950000020449000" = strSinseiFileData_1.strFileCellData(1) Then 'UPDATE 2017/05/31
            sRtn = SetXML20449_1(strSinseiFileData_1, (intSinSetNum - 1), strSinseiUnit)
            lngKouType = lngKouType + sRtn
            sRtn = SetXML20449_2(strSinseiFileData_2, (intSinSetNum - 1), strKouseiUnit)
            lngKouType = lngKouType + sRtn
            sRtn = lngKouType

        ElseIf "4950000020372000" = strSinseiFileData_1.strFileCellData(1) Then 'UPDATE 2017/05/31
            sRtn = SetXML20372_1(strSinseiFileData_1, (intSinSetNum - 1), strSinseiUnit)
            lngKouType = lngKouType + sRtn
            sRtn = SetXML20372_2(strSinseiFileData_2, (intSinSetNum - 1), strKouseiUnit)
            lngKouType = lngKouType + sRtn
            sRtn = lngKouType

        ElseIf "9990000000000003" = strSinseiFileData_1.strFileCellData(1) Then
            ' Single builder routed through the accumulator. The result is the same as assigning
            ' sRtn directly, because lngKouType starts at 0.
            sRtn = SetXMLToriIrai(strSinseiFileData_1, (intSinSetNum - 1), strSinseiUnit)
            ' With lngKouType at 0, this is 0 + sRtn. A builder result of -1 leaves sRtn at -1 and
            ' stops the set with error -10.
            lngKouType = lngKouType + sRtn
            sRtn = lngKouType

        ElseIf "9990000000000008" = strSinseiFileData_1.strFileCellData(1) Then
            ' SetXMLToriShinsei is chosen by code 9990000000000008, which is also in the
            ' single-signature list. Like SetXMLToriIrai above, it goes through the accumulator
            ' and has no second part.
            sRtn = SetXMLToriShinsei(strSinseiFileData_1, (intSinSetNum - 1), strSinseiUnit)
            lngKouType = lngKouType + sRtn
            sRtn = lngKouType

        ElseIf "4950000020451000" = strSinseiFileData_1.strFileCellData(1) Then 'UPDATE 2017/05/31
            ' Set2XML20451 takes the same three arguments as the SetXML builders, and its result
            ' is used directly, with no accumulator. 20451 is a single-signature code.
            sRtn = Set2XML20451(strSinseiFileData_1, (intSinSetNum - 1), strSinseiUnit)

        ElseIf "4950000020626000" = strSinseiFileData_1.strFileCellData(1) Then 'UPDATE 2017/05/31
            ' 20628 and 20629 are in the single-signature list, and 20626 and 20627 are in the
            ' separate-signature list. All four take the same two-file, two-unit path here.
            sRtn = SetXML20626_1(strSinseiFileData_1, (intSinSetNum - 1), strSinseiUnit)
            lngKouType = lngKouType + sRtn
            sRtn = SetXML20626_2(strSinseiFileData_2, (intSinSetNum - 1), strKouseiUnit)
            lngKouType = lngKouType + sRtn
            sRtn = lngKouType

        ElseIf "4950000020627000" = strSinseiFileData_1.strFileCellData(1) Then 'UPDATE 2017/05/31
            sRtn = SetXML20627_1(strSinseiFileData_1, (intSinSetNum - 1), strSinseiUnit)
            lngKouType = lngKouType + sRtn
            sRtn = SetXML20627_2(strSinseiFileData_2, (intSinSetNum - 1), strKouseiUnit)
            lngKouType = lngKouType + sRtn
            sRtn = lngKouType

        ElseIf "4950000020628000" = strSinseiFileData_1.strFileCellData(1) Then 'UPDATE 2017/05/31
            sRtn = SetXML20628_1(strSinseiFileData_1, (intSinSetNum - 1), strSinseiUnit)
            lngKouType = lngKouType + sRtn
            sRtn = SetXML20628_2(strSinseiFileData_2, (intSinSetNum - 1), strKouseiUnit)
            lngKouType = lngKouType + sRtn
            sRtn = lngKouType

        ElseIf "4950000020629000" = strSinseiFileData_1.strFileCellData(1) Then 'UPDATE 2017/05/31
            sRtn = SetXML20629_1(strSinseiFileData_1, (intSinSetNum - 1), strSinseiUnit)
            lngKouType = lngKouType + sRtn
            sRtn = SetXML20629_2(strSinseiFileData_2, (intSinSetNum - 1), strKouseiUnit)
            lngKouType = lngKouType + sRtn
            sRtn = lngKouType

        ElseIf "4950000020630000" = strSinseiFileData_1.strFileCellData(1) Then
            ' 4950000020630000 is the one single-part code between 20629 and 20631, both of which
            ' have two parts.
            sRtn = SetXML20630(strSinseiFileData_1, (intSinSetNum - 1), strSinseiUnit)

        ElseIf "4950000020631000" = strSinseiFileData_1.strFileCellData(1) Then 'UPDATE 2017/05/31
            sRtn = SetXML20631_1(strSinseiFileData_1, (intSinSetNum - 1), strSinseiUnit)
            lngKouType = lngKouType + sRtn
            sRtn = SetXML20631_2(strSinseiFileData_2, (intSinSetNum - 1), strKouseiUnit)
            lngKouType = lngKouType + sRtn
            sRtn = lngKouType

        ElseIf "4950000020582000" = strSinseiFileData_1.strFileCellData(1) Then 'UPDATE 2017/11/28
            ' The single-part branches for 20582 to 20588 appear in the order 582, 583, 587, 588,
            ' 584, 585, 586. Each of these codes appears once, so the order does not change which
            ' builder runs.
            sRtn = SetXML20582(strSinseiFileData_1, (intSinSetNum - 1), strSinseiUnit)

        ElseIf "4950000020583000" = strSinseiFileData_1.strFileCellData(1) Then 'UPDATE 2017/11/28
            sRtn = SetXML20583(strSinseiFileData_1, (intSinSetNum - 1), strSinseiUnit)

        ElseIf "4950000020587000" = strSinseiFileData_1.strFileCellData(1) Then 'UPDATE 2017/11/28
            sRtn = SetXML20587(strSinseiFileData_1, (intSinSetNum - 1), strSinseiUnit)

        ElseIf "4950000020588000" = strSinseiFileData_1.strFileCellData(1) Then 'UPDATE 2017/11/28
            sRtn = SetXML20588(strSinseiFileData_1, (intSinSetNum - 1), strSinseiUnit)

        ElseIf "4950000020584000" = strSinseiFileData_1.strFileCellData(1) Then 'UPDATE 2017/11/28
            sRtn = SetXML20584(strSinseiFileData_1, (intSinSetNum - 1), strSinseiUnit)

        ElseIf "4950000020585000" = strSinseiFileData_1.strFileCellData(1) Then 'UPDATE 2017/11/28
            sRtn = SetXML20585(strSinseiFileData_1, (intSinSetNum - 1), strSinseiUnit)

        ElseIf "4950000020586000" = strSinseiFileData_1.strFileCellData(1) Then 'UPDATE 2017/11/28
            sRtn = SetXML20586(strSinseiFileData_1, (intSinSetNum - 1), strSinseiUnit)

        ElseIf "4950000020562000" = strSinseiFileData_1.strFileCellData(1) Then
            ' 20562 and 20565 are single-signature codes, and 20563 and 20566 are
            ' separate-signature codes. All four take one part.
            sRtn = SetXML20562(strSinseiFileData_1, (intSinSetNum - 1), strSinseiUnit)

        ElseIf "4950000020563000" = strSinseiFileData_1.strFileCellData(1) Then
            sRtn = SetXML20563(strSinseiFileData_1, (intSinSetNum - 1), strSinseiUnit)

        ElseIf "4950000020565000" = strSinseiFileData_1.strFileCellData(1) Then
            sRtn = SetXML20565(strSinseiFileData_1, (intSinSetNum - 1), strSinseiUnit)

        ElseIf "4950000020566000" = strSinseiFileData_1.strFileCellData(1) Then 'UPDATE 2017/11/28
            sRtn = SetXML20566(strSinseiFileData_1, (intSinSetNum - 1), strSinseiUnit)

        ElseIf "4950000020581000" = strSinseiFileData_1.strFileCellData(1) Then 'UPDATE 2017/11/28
            ' This two-part code reads strSinseiFileData_1 for both parts.
            sRtn = SetXML20581_1(strSinseiFileData_1, (intSinSetNum - 1), strSinseiUnit)
            lngKouType = lngKouType + sRtn
            ' Passing strSinseiFileData_1 again means this branch reads nothing from
            ' strSinseiFileData_2.
            sRtn = SetXML20581_2(strSinseiFileData_1, (intSinSetNum - 1), strKouseiUnit)
            lngKouType = lngKouType + sRtn
            sRtn = lngKouType

        ElseIf "4950000020646000" = strSinseiFileData_1.strFileCellData(1) Then 'UPDATE 2017/11/28
            ' This two-part code also reads strSinseiFileData_1 for both parts.
            sRtn = SetXML20646_1(strSinseiFileData_1, (intSinSetNum - 1), strSinseiUnit)
            lngKouType = lngKouType + sRtn
            sRtn = SetXML20646_2(strSinseiFileData_1, (intSinSetNum - 1), strKouseiUnit)
            lngKouType = lngKouType + sRtn
            sRtn = lngKouType

        ElseIf "4950000020660000" = strSinseiFileData_1.strFileCellData(1) Then 'UPDATE 2017/11/28
            ' 20660 and 20661 are separate-signature codes whose part 2 reads strSinseiFileData_2
            ' again, unlike 20581 and 20646 just above.
            sRtn = SetXML20660_1(strSinseiFileData_1, (intSinSetNum - 1), strSinseiUnit)
            lngKouType = lngKouType + sRtn
            sRtn = SetXML20660_2(strSinseiFileData_2, (intSinSetNum - 1), strKouseiUnit)
            lngKouType = lngKouType + sRtn
            sRtn = lngKouType

        ElseIf "4950000020661000" = strSinseiFileData_1.strFileCellData(1) Then 'UPDATE 2017/11/28
            sRtn = SetXML20661_1(strSinseiFileData_1, (intSinSetNum - 1), strSinseiUnit)
            lngKouType = lngKouType + sRtn
            sRtn = SetXML20661_2(strSinseiFileData_2, (intSinSetNum - 1), strKouseiUnit)
            lngKouType = lngKouType + sRtn
            sRtn = lngKouType

        ElseIf "4950000020663000" = strSinseiFileData_1.strFileCellData(1) Then 'UPDATE 2017/11/28
            ' 20663 and 20664 are single-signature codes with two-part forms that read both
            ' application files.
            sRtn = SetXML20663_1(strSinseiFileData_1, (intSinSetNum - 1), strSinseiUnit)
            lngKouType = lngKouType + sRtn
            sRtn = SetXML20663_2(strSinseiFileData_2, (intSinSetNum - 1), strKouseiUnit)
            lngKouType = lngKouType + sRtn
            sRtn = lngKouType

        ElseIf "4950000020664000" = strSinseiFileData_1.strFileCellData(1) Then 'UPDATE 2017/11/28
            sRtn = SetXML20664_1(strSinseiFileData_1, (intSinSetNum - 1), strSinseiUnit)
            lngKouType = lngKouType + sRtn
            sRtn = SetXML20664_2(strSinseiFileData_2, (intSinSetNum - 1), strKouseiUnit)
            lngKouType = lngKouType + sRtn
            sRtn = lngKouType

        ElseIf "4950000020665000" = strSinseiFileData_1.strFileCellData(1) Then
            ' 20665 is single-part, while 20663, 20664, 20666 and 20667 around it all have two
            ' parts.
            sRtn = SetXML20665(strSinseiFileData_1, (intSinSetNum - 1), strSinseiUnit)

        ElseIf "4950000020666000" = strSinseiFileData_1.strFileCellData(1) Then
            sRtn = SetXML20666_1(strSinseiFileData_1, (intSinSetNum - 1), strSinseiUnit)
            lngKouType = lngKouType + sRtn
            sRtn = SetXML20666_2(strSinseiFileData_2, (intSinSetNum - 1), strKouseiUnit)
            lngKouType = lngKouType + sRtn
            sRtn = lngKouType

        ElseIf "4950000020667000" = strSinseiFileData_1.strFileCellData(1) Then
            sRtn = SetXML20667_1(strSinseiFileData_1, (intSinSetNum - 1), strSinseiUnit)
            lngKouType = lngKouType + sRtn
            sRtn = SetXML20667_2(strSinseiFileData_2, (intSinSetNum - 1), strKouseiUnit)
            lngKouType = lngKouType + sRtn
            sRtn = lngKouType

        ElseIf "4950000020685000" = strSinseiFileData_1.strFileCellData(1) Then
            sRtn = SetXML20685(strSinseiFileData_1, (intSinSetNum - 1), strSinseiUnit)

        ElseIf "4950000020647000" = strSinseiFileData_1.strFileCellData(1) Then 'UPDATE 2014/05/29
            ' 20647 to 20653 and 20685 are separate-signature codes with one-part forms. For these
            ' codes the signature step and the form step are given different units.
            sRtn = SetXML20647(strSinseiFileData_1, (intSinSetNum - 1), strSinseiUnit)


        ElseIf "4950000020648000" = strSinseiFileData_1.strFileCellData(1) Then 'UPDATE
            sRtn = SetXML20648(strSinseiFileData_1, (intSinSetNum - 1), strSinseiUnit)


        ElseIf "4950000020649000" = strSinseiFileData_1.strFileCellData(1) Then 'UPDATE
            sRtn = SetXML20649(strSinseiFileData_1, (intSinSetNum - 1), strSinseiUnit)


        ElseIf "4950000020650000" = strSinseiFileData_1.strFileCellData(1) Then 'UPDATE
            sRtn = SetXML20650(strSinseiFileData_1, (intSinSetNum - 1), strSinseiUnit)


        ElseIf "4950000020651000" = strSinseiFileData_1.strFileCellData(1) Then 'UPDATE 2016/11/30
            sRtn = SetXML20651(strSinseiFileData_1, (intSinSetNum - 1), strSinseiUnit)


        ElseIf "4950000020652000" = strSinseiFileData_1.strFileCellData(1) Then 'UPDATE
            sRtn = SetXML20652(strSinseiFileData_1, (intSinSetNum - 1), strSinseiUnit)

        ElseIf "4950000020653000" = strSinseiFileData_1.strFileCellData(1) Then 'UPDATE
            sRtn = SetXML20653(strSinseiFileData_1, (intSinSetNum - 1), strSinseiUnit)

        ElseIf "4950000020711000" = strSinseiFileData_1.strFileCellData(1) Then 'UPDATE 2016/05/31
            ' 20711 and 20714 are single-signature codes, and 20712 and 20715 are
            ' separate-signature codes. All four are single-part forms.
            sRtn = SetXML20711(strSinseiFileData_1, (intSinSetNum - 1), strSinseiUnit)


        ElseIf "4950000020712000" = strSinseiFileData_1.strFileCellData(1) Then
            sRtn = SetXML20712(strSinseiFileData_1, (intSinSetNum - 1), strSinseiUnit)

        ElseIf "4950000020714000" = strSinseiFileData_1.strFileCellData(1) Then
            sRtn = SetXML20714(strSinseiFileData_1, (intSinSetNum - 1), strSinseiUnit)

        ElseIf "4950000020715000" = strSinseiFileData_1.strFileCellData(1) Then
            sRtn = SetXML20715(strSinseiFileData_1, (intSinSetNum - 1), strSinseiUnit)

        ElseIf "4950000020718000" = strSinseiFileData_1.strFileCellData(1) Then
            ' Both parts read strSinseiFileData_1 here, with part 2 writing into strKouseiUnit.
            sRtn = SetXML20718_1(strSinseiFileData_1, (intSinSetNum - 1), strSinseiUnit)
            lngKouType = lngKouType + sRtn
            ' Both parts run before the sum is checked. So even when part 1 has already returned
            ' nonzero, this part 2 is still handed strKouseiUnit.
            sRtn = SetXML20718_2(strSinseiFileData_1, (intSinSetNum - 1), strKouseiUnit) 'UPDATE 2017/08/31
            lngKouType = lngKouType + sRtn
            sRtn = lngKouType

        ElseIf "4950000020721000" = strSinseiFileData_1.strFileCellData(1) Then
            ' Both parts read strSinseiFileData_1 here, with part 2 writing into strKouseiUnit.
            sRtn = SetXML20721_1(strSinseiFileData_1, (intSinSetNum - 1), strSinseiUnit)
            lngKouType = lngKouType + sRtn
            sRtn = SetXML20721_2(strSinseiFileData_1, (intSinSetNum - 1), strKouseiUnit) 'UPDATE 2017/08/31
            lngKouType = lngKouType + sRtn
            sRtn = lngKouType

        ElseIf "4950000020722000" = strSinseiFileData_1.strFileCellData(1) Then
            ' 20722 to 20728 are separate-signature codes with one-part forms. They follow the
            ' two-part 20718 and 20721.
            sRtn = SetXML20722(strSinseiFileData_1, (intSinSetNum - 1), strSinseiUnit)

        ElseIf "4950000020723000" = strSinseiFileData_1.strFileCellData(1) Then
            sRtn = SetXML20723(strSinseiFileData_1, (intSinSetNum - 1), strSinseiUnit)

        ElseIf "4950000020724000" = strSinseiFileData_1.strFileCellData(1) Then
            sRtn = SetXML20724(strSinseiFileData_1, (intSinSetNum - 1), strSinseiUnit)

        ElseIf "4950000020725000" = strSinseiFileData_1.strFileCellData(1) Then
            sRtn = SetXML20725(strSinseiFileData_1, (intSinSetNum - 1), strSinseiUnit)

        ElseIf "4950000020726000" = strSinseiFileData_1.strFileCellData(1) Then
            sRtn = SetXML20726(strSinseiFileData_1, (intSinSetNum - 1), strSinseiUnit)

        ElseIf "4950000020727000" = strSinseiFileData_1.strFileCellData(1) Then
            sRtn = SetXML20727(strSinseiFileData_1, (intSinSetNum - 1), strSinseiUnit)

        ElseIf "4950000020728000" = strSinseiFileData_1.strFileCellData(1) Then
            sRtn = SetXML20728(strSinseiFileData_1, (intSinSetNum - 1), strSinseiUnit)

        ElseIf "4950000020788000" = strSinseiFileData_1.strFileCellData(1) Then
            ' 20788 is a single-signature code with a one-part form. Its neighbours 20789 and
            ' 20790 are separate-signature codes with two-part forms.
            sRtn = SetXML20788(strSinseiFileData_1, (intSinSetNum - 1), strSinseiUnit)
        ElseIf "4950000020789000" = strSinseiFileData_1.strFileCellData(1) Then
            sRtn = SetXML20789_1(strSinseiFileData_1, (intSinSetNum - 1), strSinseiUnit)
            lngKouType = lngKouType + sRtn
            sRtn = SetXML20789_2(strSinseiFileData_2, (intSinSetNum - 1), strKouseiUnit)
            lngKouType = lngKouType + sRtn
            sRtn = lngKouType
        ElseIf "4950000020790000" = strSinseiFileData_1.strFileCellData(1) Then 'UPDATE 2017/08/31
            sRtn = SetXML20790_1(strSinseiFileData_1, (intSinSetNum - 1), strSinseiUnit)
            lngKouType = lngKouType + sRtn
            sRtn = SetXML20790_2(strSinseiFileData_2, (intSinSetNum - 1), strKouseiUnit)
            lngKouType = lngKouType + sRtn
            sRtn = lngKouType
        ElseIf "4950000020791000" = strSinseiFileData_1.strFileCellData(1) Then
            ' 20791 is a single-signature code and 20792 a separate-signature one, and both take
            ' the single-part path here.
            sRtn = SetXML20791(strSinseiFileData_1, (intSinSetNum - 1), strSinseiUnit)

        ElseIf "4950000020792000" = strSinseiFileData_1.strFileCellData(1) Then
            sRtn = SetXML20792(strSinseiFileData_1, (intSinSetNum - 1), strSinseiUnit)

        ElseIf "4950000020793000" = strSinseiFileData_1.strFileCellData(1) Then 'UPDATE 2017/04/30
            ' 20793 and 20794 are single-signature codes with two-part forms. For them,
            ' strKouseiUnit is shared by SetSingleSignXML and these part 2 builders.
            sRtn = SetXML20793_1(strSinseiFileData_1, (intSinSetNum - 1), strSinseiUnit)
            lngKouType = lngKouType + sRtn
            sRtn = SetXML20793_2(strSinseiFileData_2, (intSinSetNum - 1), strKouseiUnit)
            lngKouType = lngKouType + sRtn
            sRtn = lngKouType

        ElseIf "4950000020794000" = strSinseiFileData_1.strFileCellData(1) Then 'UPDATE 2017/04/30
            sRtn = SetXML20794_1(strSinseiFileData_1, (intSinSetNum - 1), strSinseiUnit)
            lngKouType = lngKouType + sRtn
            sRtn = SetXML20794_2(strSinseiFileData_2, (intSinSetNum - 1), strKouseiUnit)
            lngKouType = lngKouType + sRtn
            sRtn = lngKouType

        ElseIf "4950000020795000" = strSinseiFileData_1.strFileCellData(1) Then
            ' 20795 and 20796 are separate-signature codes with single-part forms, sitting between
            ' the two-part codes 20794 and 20797.
            sRtn = SetXML20795(strSinseiFileData_1, (intSinSetNum - 1), strSinseiUnit)

        ElseIf "4950000020796000" = strSinseiFileData_1.strFileCellData(1) Then
            sRtn = SetXML20796(strSinseiFileData_1, (intSinSetNum - 1), strSinseiUnit)

        ElseIf "4950000020797000" = strSinseiFileData_1.strFileCellData(1) Then 'UPDATE 2017/04/30
            ' 20797 and 20799 take two parts, while 20798 between them takes one. All three are
            ' separate-signature codes.
            sRtn = SetXML20797_1(strSinseiFileData_1, (intSinSetNum - 1), strSinseiUnit)
            lngKouType = lngKouType + sRtn
            sRtn = SetXML20797_2(strSinseiFileData_2, (intSinSetNum - 1), strKouseiUnit)
            lngKouType = lngKouType + sRtn
            sRtn = lngKouType

        ElseIf "4950000020798000" = strSinseiFileData_1.strFileCellData(1) Then '2019/03/08 追加
            sRtn = SetXML20798(strSinseiFileData_1, (intSinSetNum - 1), strSinseiUnit)

        ElseIf "4950000020799000" = strSinseiFileData_1.strFileCellData(1) Then 'UPDATE 2017/04/30
            sRtn = SetXML20799_1(strSinseiFileData_1, (intSinSetNum - 1), strSinseiUnit)
            lngKouType = lngKouType + sRtn
            sRtn = SetXML20799_2(strSinseiFileData_2, (intSinSetNum - 1), strKouseiUnit)
            lngKouType = lngKouType + sRtn
            sRtn = lngKouType

        ElseIf "4950019900029000" = strSinseiFileData_1.strFileCellData(1) Then
            ' SetXML0029 serves the second of the two beta-signature codes. Unlike 0028, which is
            ' also single-part, it is reached only by this code, and it takes strSinseiUnit only.
            sRtn = SetXML0029(strSinseiFileData_1, (intSinSetNum - 1), strSinseiUnit)

        ElseIf "4950019900032000" = strSinseiFileData_1.strFileCellData(1) Then
            ' This branch adds straight onto sRtn instead of lngKouType. That works because sRtn
            ' is 0 on arrival: a nonzero signature result has already left the function.
            sRtn = sRtn + SetXML0032_1(strSinseiFileData_1, (intSinSetNum - 1), strSinseiUnit)
            ' Part 2 reads the second application file into strKouseiUnit.
            sRtn = sRtn + SetXML0032_2(strSinseiFileData_2, (intSinSetNum - 1), strKouseiUnit)
            ' lngEndRow stays 0 unless both guards for part 4 pass. It is used only as the second
            ' argument to CnvFileData for part 4.
            Dim lngEndRow As Integer
            ' strFileData is reused. It first holds the result of CnvFileData with 4 for part 3,
            ' then is replaced by the result with lngEndRow for part 4.
            Dim strFileData() As T_FileData
            ' Part 3 is built from CnvFileData over the whole file array, called with 4.
            strFileData = CnvFileData(strSinseiFileDatas, 4)
            ' Part 3 writes strKouseiUnit after part 2 did, so parts 2, 3 and 4 of this code all
            ' act on one unit, in that fixed order. 4950019900032000 is a separate-signature code,
            ' so SetSeparateSignXML has already been given the same full array that is converted
            ' here.
            sRtn = sRtn + SetXML0032_3(strFileData, (intSinSetNum - 1), strKouseiUnit)
            ' Part 4 needs a fourth application file (index 3). With three or fewer files, part 4
            ' is skipped and the set can still succeed on parts 1 to 3 alone.
            If strSinseiFileDatas.Length > 3 Then
                ' Cell 3 of the fourth file must be numeric, or part 4 is skipped without an
                ' error.
                If IsNumeric(strSinseiFileDatas(3).strFileCellData(3)) Then
                    ' The end row is that cell's value plus 4. For example, "12" gives 16. A value
                    ' outside the Integer range raises an overflow, which the handler logs as
                    ' -997.
                    lngEndRow = CInt(strSinseiFileDatas(3).strFileCellData(3)) + 4
                    ' IsNumeric also accepts a value such as "2.5". CInt then rounds half to even,
                    ' which gives 2 and an end row of 6 for this CnvFileData call.
                    strFileData = CnvFileData(strSinseiFileDatas, lngEndRow)
                    ' Part 4 is given one more than GetPageMax0032_3 returns for the same offset 4
                    ' that part 3 used.
                    sRtn = sRtn + SetXML0032_4(strFileData, intSinSetNum - 1, strKouseiUnit, (GetPageMax0032_3(strSinseiFileDatas, 4) + 1))
                End If
            End If

        ElseIf "4950000020826000" = strSinseiFileData_1.strFileCellData(1) Then 'UPDATE 2017/04/30
            ' Both parts read strSinseiFileData_1 for this code.
            sRtn = SetXML20826_1(strSinseiFileData_1, (intSinSetNum - 1), strSinseiUnit)
            lngKouType = lngKouType + sRtn
            sRtn = SetXML20826_2(strSinseiFileData_1, (intSinSetNum - 1), strKouseiUnit)
            lngKouType = lngKouType + sRtn
            sRtn = lngKouType

        ElseIf "4950000020827000" = strSinseiFileData_1.strFileCellData(1) Then 'UPDATE 2017/04/30
            ' Both parts read strSinseiFileData_1 for this code.
            sRtn = SetXML20827_1(strSinseiFileData_1, (intSinSetNum - 1), strSinseiUnit)
            lngKouType = lngKouType + sRtn
            sRtn = SetXML20827_2(strSinseiFileData_1, (intSinSetNum - 1), strKouseiUnit)
            lngKouType = lngKouType + sRtn
            sRtn = lngKouType

        ElseIf "4950000020828000" = strSinseiFileData_1.strFileCellData(1) Then
            ' 20828 to 20834 are separate-signature codes with single-part forms. Only 20826 and
            ' 20827 just above have a second part.
            sRtn = SetXML20828(strSinseiFileData_1, (intSinSetNum - 1), strSinseiUnit)

        ElseIf "4950000020829000" = strSinseiFileData_1.strFileCellData(1) Then
            sRtn = SetXML20829(strSinseiFileData_1, (intSinSetNum - 1), strSinseiUnit)

        ElseIf "4950000020830000" = strSinseiFileData_1.strFileCellData(1) Then
            sRtn = SetXML20830(strSinseiFileData_1, (intSinSetNum - 1), strSinseiUnit)

        ElseIf "4950000020831000" = strSinseiFileData_1.strFileCellData(1) Then
            sRtn = SetXML20831(strSinseiFileData_1, (intSinSetNum - 1), strSinseiUnit)

        ElseIf "4950000020832000" = strSinseiFileData_1.strFileCellData(1) Then
            sRtn = SetXML20832(strSinseiFileData_1, (intSinSetNum - 1), strSinseiUnit)

        ElseIf "4950000020833000" = strSinseiFileData_1.strFileCellData(1) Then
            sRtn = SetXML20833(strSinseiFileData_1, (intSinSetNum - 1), strSinseiUnit)

        ElseIf "4950000020834000" = strSinseiFileData_1.strFileCellData(1) Then
            sRtn = SetXML20834(strSinseiFileData_1, (intSinSetNum - 1), strSinseiUnit)

        ElseIf "4950000020837000" = strSinseiFileData_1.strFileCellData(1) Then 'UPDATE 2017/08/31
            ' 20837 and 20838 are single-signature codes with single-part forms.
            sRtn = SetXML20837(strSinseiFileData_1, (intSinSetNum - 1), strSinseiUnit)

        ElseIf "4950000020838000" = strSinseiFileData_1.strFileCellData(1) Then
            sRtn = SetXML20838(strSinseiFileData_1, (intSinSetNum - 1), strSinseiUnit)

        ElseIf "4950000020839000" = strSinseiFileData_1.strFileCellData(1) Then '2018/09/30
            ' 20839 is a separate-signature code with the two-file, two-part path.
            sRtn = SetXML20839_1(strSinseiFileData_1, (intSinSetNum - 1), strSinseiUnit)
            lngKouType = lngKouType + sRtn
            sRtn = SetXML20839_2(strSinseiFileData_2, (intSinSetNum - 1), strKouseiUnit)
            lngKouType = lngKouType + sRtn
            sRtn = lngKouType

        ElseIf "4950000020840000" = strSinseiFileData_1.strFileCellData(1) Then '2018/09/30


        ElseIf "4950000020845000" = strSinseiFileData_1.strFileCellData(1) Then
            ' 20845, 20846 and 20850 are single-signature codes with one part each.
            sRtn = SetXML20845(strSinseiFileData_1, (intSinSetNum - 1), strSinseiUnit)

        ElseIf "4950000020846000" = strSinseiFileData_1.strFileCellData(1) Then 'UPDATE 2017/08/31
            sRtn = SetXML20846(strSinseiFileData_1, (intSinSetNum - 1), strSinseiUnit)

        ElseIf "4950000020847000" = strSinseiFileData_1.strFileCellData(1) Then 'UPDATE 2017/05/31
            ' 20847 and 20849 are separate-signature codes whose two parts read both application
            ' files.
            sRtn = SetXML20847_1(strSinseiFileData_1, (intSinSetNum - 1), strSinseiUnit)
            lngKouType = lngKouType + sRtn
            sRtn = SetXML20847_2(strSinseiFileData_2, (intSinSetNum - 1), strKouseiUnit)
            lngKouType = lngKouType + sRtn
            sRtn = lngKouType

        ElseIf "4950000020849000" = strSinseiFileData_1.strFileCellData(1) Then 'UPDATE 2017/05/31
            sRtn = SetXML20849_1(strSinseiFileData_1, (intSinSetNum - 1), strSinseiUnit)
            lngKouType = lngKouType + sRtn
            sRtn = SetXML20849_2(strSinseiFileData_2, (intSinSetNum - 1), strKouseiUnit)
            lngKouType = lngKouType + sRtn
            sRtn = lngKouType

        ElseIf "4950000020850000" = strSinseiFileData_1.strFileCellData(1) Then
            sRtn = SetXML20850(strSinseiFileData_1, (intSinSetNum - 1), strSinseiUnit)

        ElseIf "4950000020851000" = strSinseiFileData_1.strFileCellData(1) Then 'UPDATE 2017/04/30
            ' 20851 and 20852 are single-signature codes with two-part forms, so their part 2
            ' shares strKouseiUnit with SetSingleSignXML.
            sRtn = SetXML20851_1(strSinseiFileData_1, (intSinSetNum - 1), strSinseiUnit)
            lngKouType = lngKouType + sRtn
            sRtn = SetXML20851_2(strSinseiFileData_2, (intSinSetNum - 1), strKouseiUnit)
            lngKouType = lngKouType + sRtn
            sRtn = lngKouType

        ElseIf "4950000020852000" = strSinseiFileData_1.strFileCellData(1) Then 'UPDATE 2017/05/31
            sRtn = SetXML20852_1(strSinseiFileData_1, (intSinSetNum - 1), strSinseiUnit)
            lngKouType = lngKouType + sRtn
            sRtn = SetXML20852_2(strSinseiFileData_2, (intSinSetNum - 1), strKouseiUnit)
            lngKouType = lngKouType + sRtn
            sRtn = lngKouType

        ElseIf "4950000020853000" = strSinseiFileData_1.strFileCellData(1) Then
            ' 20853, 20854, 20855 and 20857 are separate-signature codes with one part, while
            ' 20856 and 20858 in the same run have two.
            sRtn = SetXML20853(strSinseiFileData_1, (intSinSetNum - 1), strSinseiUnit)

        ElseIf "4950000020854000" = strSinseiFileData_1.strFileCellData(1) Then 'UPDATE 2017/08/31
            sRtn = SetXML20854(strSinseiFileData_1, (intSinSetNum - 1), strSinseiUnit)

        ElseIf "4950000020855000" = strSinseiFileData_1.strFileCellData(1) Then
            sRtn = SetXML20855(strSinseiFileData_1, (intSinSetNum - 1), strSinseiUnit)

        ElseIf "4950000020856000" = strSinseiFileData_1.strFileCellData(1) Then 'UPDATE 2017/04/30
            sRtn = SetXML20856_1(strSinseiFileData_1, (intSinSetNum - 1), strSinseiUnit)
            lngKouType = lngKouType + sRtn
            sRtn = SetXML20856_2(strSinseiFileData_2, (intSinSetNum - 1), strKouseiUnit)
            lngKouType = lngKouType + sRtn
            sRtn = lngKouType

        ElseIf "4950000020857000" = strSinseiFileData_1.strFileCellData(1) Then 'UPDATE 2017/08/31
            sRtn = SetXML20857(strSinseiFileData_1, (intSinSetNum - 1), strSinseiUnit)

        ElseIf "4950000020858000" = strSinseiFileData_1.strFileCellData(1) Then 'UPDATE 2017/08/31
            sRtn = SetXML20858_1(strSinseiFileData_1, (intSinSetNum - 1), strSinseiUnit)
            lngKouType = lngKouType + sRtn
            sRtn = SetXML20858_2(strSinseiFileData_2, (intSinSetNum - 1), strKouseiUnit)
            lngKouType = lngKouType + sRtn
            sRtn = lngKouType


        ElseIf "4950008680033000" = strSinseiFileData_1.strFileCellData(1) Then
            ' 8680033 and 8680034 are single-signature codes with one-part forms.
            sRtn = SetXML80033(strSinseiFileData_1, (intSinSetNum - 1), strSinseiUnit)

        ElseIf "4950008680034000" = strSinseiFileData_1.strFileCellData(1) Then
            sRtn = SetXML80034(strSinseiFileData_1, (intSinSetNum - 1), strSinseiUnit)

        ElseIf "4950008680035000" = strSinseiFileData_1.strFileCellData(1) Then 'UPDATE 2017/04/30
            ' 8680035 and 8680037 are separate-signature codes with two-part forms.
            sRtn = SetXML80035_1(strSinseiFileData_1, (intSinSetNum - 1), strSinseiUnit)
            lngKouType = lngKouType + sRtn
            sRtn = SetXML80035_2(strSinseiFileData_2, (intSinSetNum - 1), strKouseiUnit)
            lngKouType = lngKouType + sRtn
            sRtn = lngKouType

        ElseIf "4950008680037000" = strSinseiFileData_1.strFileCellData(1) Then 'UPDATE 2017/04/30
            sRtn = SetXML80037_1(strSinseiFileData_1, (intSinSetNum - 1), strSinseiUnit)
            lngKouType = lngKouType + sRtn
            sRtn = SetXML80037_2(strSinseiFileData_2, (intSinSetNum - 1), strKouseiUnit)
            lngKouType = lngKouType + sRtn
            sRtn = lngKouType


        ElseIf "4950008680040000" = strSinseiFileData_1.strFileCellData(1) Then 'UPDATE 2018/08/30
            ' 8680040 is a single-signature code with a one-part form.
            sRtn = SetXML80040(strSinseiFileData_1, (intSinSetNum - 1), strSinseiUnit) '2018/09/30

        ElseIf "4950008680044000" = strSinseiFileData_1.strFileCellData(1) Then
            ' 8680044 and 8680045 are single-signature codes with two parts.
            sRtn = SetXML80044_1(strSinseiFileData_1, (intSinSetNum - 1), strSinseiUnit)
            lngKouType = lngKouType + sRtn
            sRtn = SetXML80044_2(strSinseiFileData_2, (intSinSetNum - 1), strKouseiUnit)
            lngKouType = lngKouType + sRtn
            sRtn = lngKouType

        ElseIf "4950008680045000" = strSinseiFileData_1.strFileCellData(1) Then
            sRtn = SetXML80045_1(strSinseiFileData_1, (intSinSetNum - 1), strSinseiUnit)
            lngKouType = lngKouType + sRtn
            sRtn = SetXML80045_2(strSinseiFileData_2, (intSinSetNum - 1), strKouseiUnit)
            lngKouType = lngKouType + sRtn
            sRtn = lngKouType

        ElseIf "4950008680046000" = strSinseiFileData_1.strFileCellData(1) Then
            ' 8680046 to 8680048 and 8680050 are separate-signature codes with one part, while
            ' 8680049 and 8680051 have two.
            sRtn = SetXML80046(strSinseiFileData_1, (intSinSetNum - 1), strSinseiUnit)

        ElseIf "4950008680047000" = strSinseiFileData_1.strFileCellData(1) Then
            sRtn = SetXML80047(strSinseiFileData_1, (intSinSetNum - 1), strSinseiUnit)

        ElseIf "4950008680048000" = strSinseiFileData_1.strFileCellData(1) Then 'UPDATE
            sRtn = SetXML80048(strSinseiFileData_1, (intSinSetNum - 1), strSinseiUnit)


        ElseIf "4950008680049000" = strSinseiFileData_1.strFileCellData(1) Then 'UPDATE
            sRtn = SetXML80049_1(strSinseiFileData_1, (intSinSetNum - 1), strSinseiUnit)
            lngKouType = lngKouType + sRtn
            sRtn = SetXML80049_2(strSinseiFileData_2, (intSinSetNum - 1), strKouseiUnit)
            lngKouType = lngKouType + sRtn
            sRtn = lngKouType


        ElseIf "4950008680050000" = strSinseiFileData_1.strFileCellData(1) Then
            sRtn = SetXML80050(strSinseiFileData_1, (intSinSetNum - 1), strSinseiUnit)

        ElseIf "4950008680051000" = strSinseiFileData_1.strFileCellData(1) Then
            sRtn = SetXML80051_1(strSinseiFileData_1, (intSinSetNum - 1), strSinseiUnit)
            lngKouType = lngKouType + sRtn
            sRtn = SetXML80051_2(strSinseiFileData_2, (intSinSetNum - 1), strKouseiUnit)
            lngKouType = lngKouType + sRtn
            sRtn = lngKouType


        ElseIf "4950013520711000" = strSinseiFileData_1.strFileCellData(1) Then ' add start 2018/11/27
            ' 13520711 and 13520714 are in the single-signature list, and 13520712 and 13520715
            ' are in the separate one. All four are single-part forms.
            sRtn = SetXML13520711(strSinseiFileData_1, (intSinSetNum - 1), strSinseiUnit)

        ElseIf "4950013520712000" = strSinseiFileData_1.strFileCellData(1) Then
            sRtn = SetXML13520712(strSinseiFileData_1, (intSinSetNum - 1), strSinseiUnit)

        ElseIf "4950013520714000" = strSinseiFileData_1.strFileCellData(1) Then
            sRtn = SetXML13520714(strSinseiFileData_1, (intSinSetNum - 1), strSinseiUnit)

        ElseIf "4950013520715000" = strSinseiFileData_1.strFileCellData(1) Then
            sRtn = SetXML13520715(strSinseiFileData_1, (intSinSetNum - 1), strSinseiUnit)

        ElseIf "4950013520826000" = strSinseiFileData_1.strFileCellData(1) Then
            ' These two-part codes sum directly into sRtn, and both parts read
            ' strSinseiFileData_1.
            sRtn = SetXML13520826_1(strSinseiFileData_1, (intSinSetNum - 1), strSinseiUnit)
            ' With part results of -1 and 0, the sum is -1 and the -10 check fires. No lngKouType
            ' is involved, because sRtn itself is the accumulator.
            sRtn = sRtn + SetXML13520826_2(strSinseiFileData_1, (intSinSetNum - 1), strKouseiUnit)

        ElseIf "4950013520827000" = strSinseiFileData_1.strFileCellData(1) Then
            ' Same pattern as the previous code: sum into sRtn, with both parts reading the first
            ' file.
            sRtn = SetXML13520827_1(strSinseiFileData_1, (intSinSetNum - 1), strSinseiUnit)
            sRtn = sRtn + SetXML13520827_2(strSinseiFileData_1, (intSinSetNum - 1), strKouseiUnit)

        ElseIf "4950013520828000" = strSinseiFileData_1.strFileCellData(1) Then
            ' 13520828 to 13520834 are separate-signature codes with single-part forms. In this
            ' group, only 13520826 and 13520827 have a second part.
            sRtn = SetXML13520828(strSinseiFileData_1, (intSinSetNum - 1), strSinseiUnit)

        ElseIf "4950013520829000" = strSinseiFileData_1.strFileCellData(1) Then
            sRtn = SetXML13520829(strSinseiFileData_1, (intSinSetNum - 1), strSinseiUnit)

        ElseIf "4950013520830000" = strSinseiFileData_1.strFileCellData(1) Then
            sRtn = SetXML13520830(strSinseiFileData_1, (intSinSetNum - 1), strSinseiUnit)

        ElseIf "4950013520831000" = strSinseiFileData_1.strFileCellData(1) Then
            sRtn = SetXML13520831(strSinseiFileData_1, (intSinSetNum - 1), strSinseiUnit)

        ElseIf "4950013520832000" = strSinseiFileData_1.strFileCellData(1) Then
            sRtn = SetXML13520832(strSinseiFileData_1, (intSinSetNum - 1), strSinseiUnit)

        ElseIf "4950013520833000" = strSinseiFileData_1.strFileCellData(1) Then
            sRtn = SetXML13520833(strSinseiFileData_1, (intSinSetNum - 1), strSinseiUnit)

        ElseIf "4950013520834000" = strSinseiFileData_1.strFileCellData(1) Then
            ' This is the last branch. A first-file code with no branch, such as 9999999999999999,
            ' which is in both signature lists, reaches End If with sRtn still 0.
            sRtn = SetXML13520834(strSinseiFileData_1, (intSinSetNum - 1), strSinseiUnit)

            ' add end 2018/11/27
        End If
        ' A nonzero form result, whether single or summed, stops the set with error -10. The
        ' signature XML already written in the folder is left in place.
        If sRtn <> 0 Then
            ' For a two-part form, -10 is logged only after both parts have run. By this point,
            ' each builder called in the chosen branch has already been handed its unit.
            Call ErrLogMake(-10, intSinseiNum)
            Exit Function
        End If

        ' Logged only after both the signature step and the form step have returned 0.
        Call GSLogOut(intSinSetNum & " セット目 申請書一式作成 完了!")

        ' This is the only place the function returns success.
        ShiftSinseiFileCompSet = 0

        ' Exit here so a successful run does not fall into the handler.
        Exit Function
' Any runtime error in the steps above lands here. The return value is still -1, so the caller
' sees a failure.
ErrorHandler:
        ' The error number and description are joined with a full-width colon. This line is
        ' written for every runtime error, before the code-specific ErrLogMake call.
        Call GSLogOut("ShiftSinseiFileCompSet(申請書ファイル一式設定処理移行) でエラーが発生しました。" & Err.Number & "：" & Err.Description)
        ' Error 9 is the runtime's subscript-out-of-range error. It is raised, for example, when a
        ' file's cell array or the application file array is shorter than an index read above. It
        ' gets its own code, -12.
        If Err.Number = 9 Then
            ' -12 is logged without Err.Description, so for index errors the text appears only in
            ' the GSLogOut line above.
            Call ErrLogMake(-12, intSinseiNum)
        Else
            ' Every other runtime error is logged as -997, together with the error description.
            Call ErrLogMake(-997, intSinseiNum, Err.Description)
        End If

    End Function
End Module
