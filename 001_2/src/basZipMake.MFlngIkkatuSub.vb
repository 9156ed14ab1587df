Option Strict Off
Option Explicit On

Imports VB = Microsoft.VisualBasic
Partial Module basZipMake
    '********************************************************************************
    '　機能　：　一括申請処理（個別）
    '
    '　機能説明　：
    '　　【一連の処理】　　　(1)　　申請書案件フォルダ作成
    '　　　　　　　　　　　(1.5)　構成管理ファイルを申請書案件フォルダに転送 
    '　　　　　　　　　　　(3)　　署名対象ファイル（signT.xml）作成
    '　　　　　　　　　　　(4)　　証明書データファイル（ssig.xml)作成
    '　　　　　　　　　　　(5)　　申請書ファイルを申請書案件フォルダに転送
    '　　　　　　　　　　　(6)　　ダイジェストファイル（dig.txt))、証明書ファイル(shou.txt)作成
    '　　　　　　　　　　　(7)　　署名値ファイル（sigdt.txt)作成
    '　　　　　　　　　　　(8)　　送信用構成管理ファイル（kousei??.xml)作成
    '　　　　　　　　　　　(9)　　送信用構成管理ファイルを申請書案件フォルダに転送
    '　　　　　　　　　　　(20)　申請書案件フォルダを圧縮
    '
    '　戻り値:　（０：正常終了　０以外：エラー）
    '********************************************************************************
    Private Function MFlngIkkatuSub(ByRef ptypIkkatuInfo As T_IkkatuInfo, ByVal plngIndex As Integer, ByRef ptypItem As T_IkkatuInfoItem, ByVal pstrWorkFolderName As String) As Integer
        ' lngRet holds the result of each checked call in turn: the folder check, crcuts, flmake,
        ' diflmk, xmlmk, SetAddOtherInfo and Zip32s. Each Select Case or If that reads it sits
        ' directly after the call or retry loop that set it. Putting another call that assigns
        ' lngRet between a call and its check would make the check read the wrong value.
        Dim lngRet As Integer
        ' lngTmpCount is filled only while attachments are copied into the application folder. It
        ' then becomes the upper bound of the signing loop, so it must be final before that loop
        ' starts, and nothing after the copy phase changes it.
        Dim lngTmpCount As Integer
        Dim strCurDir As String
        ' strErrMsg carries a short detail text for the step that failed. The flmake, diflmk,
        ' xmlmk and zip failure log lines append it, so those lines show the raw case or return
        ' value behind the logged error code.
        Dim strErrMsg As String
        ' strSaveSyoumeisyo keeps this set's certificate entry for the length of one pass. This
        ' lets the entry be replaced by the alternate one while the first attachment is signed,
        ' and then put back before the next document.
        Dim strSaveSyoumeisyo As String
        ' strFolderPath is the absolute path of the case folder. Every copy of a finished
        ' document, of kousei.xml and of each send structure file targets this path. The zip step
        ' reaches the same folder through its relative name.
        Dim strFolderPath As String
        ' objFso is used only in the cleanup block. There FileExists is tested before each Kill,
        ' so work files that are not present are skipped instead of being handed to Kill.
        Dim objFso As Scripting.FileSystemObject = New Scripting.FileSystemObject

        ' From here until EndProc, a Rename or Kill that fails, or any other runtime error,
        ' transfers control to ErrProc. Rename and Kill return no status, so this handler is the
        ' only thing that stops the set when one of them fails. Helpers that return a code are
        ' checked inline instead.
        On Error GoTo ErrProc

        Dim lngLoop As Integer
        ' lngWaitRet receives the result of every GFlngWaitTime call, but only the two retry loops
        ' read it. Everywhere else the wait result has no effect on what happens next.
        Dim lngWaitRet As Integer
        ' lngFileNo runs from 2 to 5 in the end-of-pass loops that remove the optional numbered
        ' shou and sigdt copies from WKdata.
        Dim lngFileNo As Integer
        ' lngRetry counts the failed calls of one retry loop. It is set to 0 right before the
        ' crcuts loop and again before each pass's flmake loop, so every pass gets a fresh
        ' allowance of three flmake calls.
        Dim lngRetry As Integer
        ' lngWait is assigned immediately before each GFlngWaitTime call. It is 20 inside the
        ' retry loops and lngWaitB everywhere else. Each call site sets the value afresh rather
        ' than relying on the value left by an earlier wait.
        Dim lngWait As Long
        ' strFileName is scratch space. It holds the full path given to GFlngFopenCk for each
        ' existence check and the null-terminated bare name given to crcuts, and it is overwritten
        ' before each use.
        Dim strFileName As String
        ' strWorkFile holds only the null-terminated name of the work file passed as the second
        ' argument to crcuts.
        Dim strWorkFile As String
        ' lngTmpIdx, lngKouseiIdx and lngDelIdx each walk the 257 entries, 0 to 256, of the 99
        ' arrays. One copies attachments, one copies their structure files, and one deletes both
        ' during cleanup, so the three scans never share a counter.
        Dim lngTmpIdx As Integer
        Dim lngKouseiIdx As Integer
        Dim lngDelIdx As Integer

        ' The result stays -1 unless the zip step succeeds at 1007, or the folder check at 69
        ' returns its own non-zero code. A failed copy, a missing file, a failed tool call and a
        ' runtime error all leave -1 in place.
        MFlngIkkatuSub = -1
        ' strErrMsg starts empty. A step that succeeds leaves it untouched, so when a failure line
        ' reads it, it holds the text set by the step that just failed.
        strErrMsg = vbNullString

        ' One call handles exactly one set. plngIndex selects that set's entries in
        ' ptypIkkatuInfo's per-set arrays and the numbered source folder, and ptypItem supplies
        ' the file names for it.
        GSLogOut("○一括申請処理（個別） 開始")
        ' plngIndex is zero-based, while the log and the source folder suffix are one-based. Index
        ' 0 therefore appears as set 1 here and reads its files from the folder whose name ends in
        ' "(1)".
        GSLogOut("・一括申請処理（個別） " & CStr(plngIndex + 1) & "セット目　処理開始")

        ' lngTmpCount can range from 0 to 289, which is 32 slots plus 257 array entries.
        lngTmpCount = 0
        lngLoop = 0
        ' The current directory is saved so it can be restored at 1367. The relative paths used by
        ' crcuts, the "WKdata\..." copies, the zip call and the cleanup check at 1027 all resolve
        ' against it.
        strCurDir = CurDir()

        ' The case folder is built under the application folder, while the zip step at 992 is
        ' given only the relative strFolderName2. Both refer to the same folder only when the
        ' current directory is the application folder.
        strFolderPath = My.Application.Info.DirectoryPath & "\" & ptypItem.strFolderName2
        GSLogOut("・一括申請処理（個別） 申請書案件フォルダ名：" & strFolderPath)

        GSLogOut("・一括申請処理（個別） (1) 申請書案件フォルダ作成および元データを実行フォルダに転送")
        ' The result of the create call is overwritten without being checked. Only the check that
        ' follows decides, so a folder that already exists passes.
        lngRet = GFlngCreateFolder(strFolderPath)
        lngRet = GFlngCheckFolder(strFolderPath)
        If lngRet <> 0 Then
            ' This is the only error entry in the function that passes a name as the third
            ' argument. GetFileName reduces the case folder path to its last component, and every
            ' later ErrLogMake call passes an empty string instead. All calls pass intSinseiNum,
            ' which this function reads but never sets.
            ErrLogMake(-61, intSinseiNum, GetFileName(strFolderPath))
            GSLogOut("×一括申請処理（個別） フォルダの確認エラー：" & strFolderPath & "、復帰値＝" & CStr(lngRet))
            ' This is the only failure path that returns a specific code: the folder check's own
            ' non-zero value rather than -1.
            MFlngIkkatuSub = lngRet
            GoTo EndProc
        End If

        ' Each transfer is logged before the copy is attempted. When a copy fails, the last
        ' transfer line therefore names the file involved, and no separate failure line follows
        ' apart from the closing abnormal-end line.
        GSLogOut("・一括申請処理（個別） 構成管理ファイルを実行フォルダに転送：" & mstrDataFolderName & "\kousei_01.xml → " & My.Application.Info.DirectoryPath & "\kousei_01.xml")
        ' The source folder is mstrDataFolderName with the set number in brackets: index 0 reads
        ' from "...(1)\". The log text above shows the path without that suffix. Any failed copy
        ' ends the set with the result still -1.
        If GFlngFCopy(mstrDataFolderName & "(" & CStr(plngIndex + 1) & ")\kousei_01.xml", My.Application.Info.DirectoryPath & "\kousei_01.xml") <> 0 Then GoTo EndProc

        GSLogOut("・一括申請処理（個別） 申請書ファイルを実行フォルダに転送：" & mstrDataFolderName & "\" & ptypItem.strFileName2 & " → " & My.Application.Info.DirectoryPath & "\" & ptypItem.strFileName2)
        ' At this point ptypItem.strFileName2 is the name that pass 0 signs. The signing loop
        ' keeps that name for pass 0, then overwrites the field with each attachment's name. It is
        ' reset from ptypItem.strFileName only after every pass has finished.
        If GFlngFCopy(mstrDataFolderName & "(" & CStr(plngIndex + 1) & ")\" & ptypItem.strFileName2, My.Application.Info.DirectoryPath & "\" & ptypItem.strFileName2) <> 0 Then GoTo EndProc

        GSLogOut("・一括申請処理（個別） 申請書ファイルの構成情報ファイルを実行フォルダに転送：" & mstrDataFolderName & "\" & ptypItem.strKouseiInfoFileName2 & " → " & My.Application.Info.DirectoryPath & "\" & ptypItem.strKouseiInfoFileName2)
        ' The main form's structure file is copied under its own name. Pass 0 renames it to
        ' kousei_01.xml, after first saving its original name, which later determines the name of
        ' the main form's send structure file.
        If GFlngFCopy(mstrDataFolderName & "(" & CStr(plngIndex + 1) & ")\" & ptypItem.strKouseiInfoFileName2, My.Application.Info.DirectoryPath & "\" & ptypItem.strKouseiInfoFileName2) <> 0 Then GoTo EndProc

        ' Whether a slot is present is tested on strTmpFileNameN, while the file actually copied
        ' is strTmpFileNameN_2. lngTmpCount rises once for each present slot and sets the number
        ' of signing passes.
        If Len(ptypItem.strTmpFileName1) > 0 Then
            GSLogOut("・一括申請処理（個別） 添付ファイル１を実行フォルダに転送：" & mstrDataFolderName & "\" & ptypItem.strTmpFileName1_2 & " → " & My.Application.Info.DirectoryPath & "\" & ptypItem.strTmpFileName1_2)
            ' The attachment keeps the same file name in the application folder as in the numbered
            ' source folder. If this copy fails, the set ends before lngTmpCount is raised, so the
            ' count reflects only attachments that actually reached the application folder.
            If GFlngFCopy(mstrDataFolderName & "(" & CStr(plngIndex + 1) & ")\" & ptypItem.strTmpFileName1_2, My.Application.Info.DirectoryPath & "\" & ptypItem.strTmpFileName1_2) <> 0 Then GoTo EndProc
            lngTmpCount = lngTmpCount + 1
        End If
        ' Each slot is tested on its own, so the count does not record which slots were filled.
        ' For example, with slots 1 and 3 filled and slot 2 empty, lngTmpCount ends at 2. The loop
        ' then runs passes 0, 1 and 2, and pass 2 takes its names from slot 2, not slot 3.
        If Len(ptypItem.strTmpFileName2) > 0 Then
            GSLogOut("・一括申請処理（個別） 添付ファイル２を実行フォルダに転送：" & mstrDataFolderName & "\" & ptypItem.strTmpFileName2_2 & " → " & My.Application.Info.DirectoryPath & "\" & ptypItem.strTmpFileName2_2)
            If GFlngFCopy(mstrDataFolderName & "(" & CStr(plngIndex + 1) & ")\" & ptypItem.strTmpFileName2_2, My.Application.Info.DirectoryPath & "\" & ptypItem.strTmpFileName2_2) <> 0 Then GoTo EndProc
            lngTmpCount = lngTmpCount + 1
        End If
        ' The blocks for slots 3 to 32 repeat the same test, copy and count. From block to block
        ' only the field names and the full-width digit in the log label change.
        If Len(ptypItem.strTmpFileName3) > 0 Then
            GSLogOut("・一括申請処理（個別） 添付ファイル３を実行フォルダに転送：" & mstrDataFolderName & "\" & ptypItem.strTmpFileName3_2 & " → " & My.Application.Info.DirectoryPath & "\" & ptypItem.strTmpFileName3_2)
            If GFlngFCopy(mstrDataFolderName & "(" & CStr(plngIndex + 1) & ")\" & ptypItem.strTmpFileName3_2, My.Application.Info.DirectoryPath & "\" & ptypItem.strTmpFileName3_2) <> 0 Then GoTo EndProc
            lngTmpCount = lngTmpCount + 1
        End If
        If Len(ptypItem.strTmpFileName4) > 0 Then
            GSLogOut("・一括申請処理（個別） 添付ファイル４を実行フォルダに転送：" & mstrDataFolderName & "\" & ptypItem.strTmpFileName4_2 & " → " & My.Application.Info.DirectoryPath & "\" & ptypItem.strTmpFileName4_2)
            If GFlngFCopy(mstrDataFolderName & "(" & CStr(plngIndex + 1) & ")\" & ptypItem.strTmpFileName4_2, My.Application.Info.DirectoryPath & "\" & ptypItem.strTmpFileName4_2) <> 0 Then GoTo EndProc
            lngTmpCount = lngTmpCount + 1
        End If
        If Len(ptypItem.strTmpFileName5) > 0 Then
            GSLogOut("・一括申請処理（個別） 添付ファイル５を実行フォルダに転送：" & mstrDataFolderName & "\" & ptypItem.strTmpFileName5_2 & " → " & My.Application.Info.DirectoryPath & "\" & ptypItem.strTmpFileName5_2)
            If GFlngFCopy(mstrDataFolderName & "(" & CStr(plngIndex + 1) & ")\" & ptypItem.strTmpFileName5_2, My.Application.Info.DirectoryPath & "\" & ptypItem.strTmpFileName5_2) <> 0 Then GoTo EndProc
            lngTmpCount = lngTmpCount + 1
        End If
        If Len(ptypItem.strTmpFileName6) > 0 Then
            GSLogOut("・一括申請処理（個別） 添付ファイル６を実行フォルダに転送：" & mstrDataFolderName & "\" & ptypItem.strTmpFileName6_2 & " → " & My.Application.Info.DirectoryPath & "\" & ptypItem.strTmpFileName6_2)
            If GFlngFCopy(mstrDataFolderName & "(" & CStr(plngIndex + 1) & ")\" & ptypItem.strTmpFileName6_2, My.Application.Info.DirectoryPath & "\" & ptypItem.strTmpFileName6_2) <> 0 Then GoTo EndProc
            lngTmpCount = lngTmpCount + 1
        End If
        If Len(ptypItem.strTmpFileName7) > 0 Then
            GSLogOut("・一括申請処理（個別） 添付ファイル７を実行フォルダに転送：" & mstrDataFolderName & "\" & ptypItem.strTmpFileName7_2 & " → " & My.Application.Info.DirectoryPath & "\" & ptypItem.strTmpFileName7_2)
            If GFlngFCopy(mstrDataFolderName & "(" & CStr(plngIndex + 1) & ")\" & ptypItem.strTmpFileName7_2, My.Application.Info.DirectoryPath & "\" & ptypItem.strTmpFileName7_2) <> 0 Then GoTo EndProc
            lngTmpCount = lngTmpCount + 1
        End If
        If Len(ptypItem.strTmpFileName8) > 0 Then
            GSLogOut("・一括申請処理（個別） 添付ファイル８を実行フォルダに転送：" & mstrDataFolderName & "\" & ptypItem.strTmpFileName8_2 & " → " & My.Application.Info.DirectoryPath & "\" & ptypItem.strTmpFileName8_2)
            If GFlngFCopy(mstrDataFolderName & "(" & CStr(plngIndex + 1) & ")\" & ptypItem.strTmpFileName8_2, My.Application.Info.DirectoryPath & "\" & ptypItem.strTmpFileName8_2) <> 0 Then GoTo EndProc
            lngTmpCount = lngTmpCount + 1
        End If
        If Len(ptypItem.strTmpFileName9) > 0 Then
            GSLogOut("・一括申請処理（個別） 添付ファイル９を実行フォルダに転送：" & mstrDataFolderName & "\" & ptypItem.strTmpFileName9_2 & " → " & My.Application.Info.DirectoryPath & "\" & ptypItem.strTmpFileName9_2)
            If GFlngFCopy(mstrDataFolderName & "(" & CStr(plngIndex + 1) & ")\" & ptypItem.strTmpFileName9_2, My.Application.Info.DirectoryPath & "\" & ptypItem.strTmpFileName9_2) <> 0 Then GoTo EndProc
            lngTmpCount = lngTmpCount + 1
        End If
        If Len(ptypItem.strTmpFileName10) > 0 Then
            GSLogOut("・一括申請処理（個別） 添付ファイル１０を実行フォルダに転送：" & mstrDataFolderName & "\" & ptypItem.strTmpFileName10_2 & " → " & My.Application.Info.DirectoryPath & "\" & ptypItem.strTmpFileName10_2)
            If GFlngFCopy(mstrDataFolderName & "(" & CStr(plngIndex + 1) & ")\" & ptypItem.strTmpFileName10_2, My.Application.Info.DirectoryPath & "\" & ptypItem.strTmpFileName10_2) <> 0 Then GoTo EndProc
            lngTmpCount = lngTmpCount + 1
        End If
        If Len(ptypItem.strTmpFileName11) > 0 Then
            GSLogOut("・一括申請処理（個別） 添付ファイル１１を実行フォルダに転送：" & mstrDataFolderName & "\" & ptypItem.strTmpFileName11_2 & " → " & My.Application.Info.DirectoryPath & "\" & ptypItem.strTmpFileName11_2)
            If GFlngFCopy(mstrDataFolderName & "(" & CStr(plngIndex + 1) & ")\" & ptypItem.strTmpFileName11_2, My.Application.Info.DirectoryPath & "\" & ptypItem.strTmpFileName11_2) <> 0 Then GoTo EndProc
            lngTmpCount = lngTmpCount + 1
        End If
        If Len(ptypItem.strTmpFileName12) > 0 Then
            GSLogOut("・一括申請処理（個別） 添付ファイル１２を実行フォルダに転送：" & mstrDataFolderName & "\" & ptypItem.strTmpFileName12_2 & " → " & My.Application.Info.DirectoryPath & "\" & ptypItem.strTmpFileName12_2)
            If GFlngFCopy(mstrDataFolderName & "(" & CStr(plngIndex + 1) & ")\" & ptypItem.strTmpFileName12_2, My.Application.Info.DirectoryPath & "\" & ptypItem.strTmpFileName12_2) <> 0 Then GoTo EndProc
            lngTmpCount = lngTmpCount + 1
        End If
        If Len(ptypItem.strTmpFileName13) > 0 Then
            GSLogOut("・一括申請処理（個別） 添付ファイル１３を実行フォルダに転送：" & mstrDataFolderName & "\" & ptypItem.strTmpFileName13_2 & " → " & My.Application.Info.DirectoryPath & "\" & ptypItem.strTmpFileName13_2)
            If GFlngFCopy(mstrDataFolderName & "(" & CStr(plngIndex + 1) & ")\" & ptypItem.strTmpFileName13_2, My.Application.Info.DirectoryPath & "\" & ptypItem.strTmpFileName13_2) <> 0 Then GoTo EndProc
            lngTmpCount = lngTmpCount + 1
        End If
        If Len(ptypItem.strTmpFileName14) > 0 Then
            GSLogOut("・一括申請処理（個別） 添付ファイル１４を実行フォルダに転送：" & mstrDataFolderName & "\" & ptypItem.strTmpFileName14_2 & " → " & My.Application.Info.DirectoryPath & "\" & ptypItem.strTmpFileName14_2)
            If GFlngFCopy(mstrDataFolderName & "(" & CStr(plngIndex + 1) & ")\" & ptypItem.strTmpFileName14_2, My.Application.Info.DirectoryPath & "\" & ptypItem.strTmpFileName14_2) <> 0 Then GoTo EndProc
            lngTmpCount = lngTmpCount + 1
        End If
        If Len(ptypItem.strTmpFileName15) > 0 Then
            GSLogOut("・一括申請処理（個別） 添付ファイル１５を実行フォルダに転送：" & mstrDataFolderName & "\" & ptypItem.strTmpFileName15_2 & " → " & My.Application.Info.DirectoryPath & "\" & ptypItem.strTmpFileName15_2)
            If GFlngFCopy(mstrDataFolderName & "(" & CStr(plngIndex + 1) & ")\" & ptypItem.strTmpFileName15_2, My.Application.Info.DirectoryPath & "\" & ptypItem.strTmpFileName15_2) <> 0 Then GoTo EndProc
            lngTmpCount = lngTmpCount + 1
        End If
        If Len(ptypItem.strTmpFileName16) > 0 Then
            GSLogOut("・一括申請処理（個別） 添付ファイル１６を実行フォルダに転送：" & mstrDataFolderName & "\" & ptypItem.strTmpFileName16_2 & " → " & My.Application.Info.DirectoryPath & "\" & ptypItem.strTmpFileName16_2)
            If GFlngFCopy(mstrDataFolderName & "(" & CStr(plngIndex + 1) & ")\" & ptypItem.strTmpFileName16_2, My.Application.Info.DirectoryPath & "\" & ptypItem.strTmpFileName16_2) <> 0 Then GoTo EndProc
            lngTmpCount = lngTmpCount + 1
        End If
        If Len(ptypItem.strTmpFileName17) > 0 Then
            GSLogOut("・一括申請処理（個別） 添付ファイル１７を実行フォルダに転送：" & mstrDataFolderName & "\" & ptypItem.strTmpFileName17_2 & " → " & My.Application.Info.DirectoryPath & "\" & ptypItem.strTmpFileName17_2)
            If GFlngFCopy(mstrDataFolderName & "(" & CStr(plngIndex + 1) & ")\" & ptypItem.strTmpFileName17_2, My.Application.Info.DirectoryPath & "\" & ptypItem.strTmpFileName17_2) <> 0 Then GoTo EndProc
            lngTmpCount = lngTmpCount + 1
        End If
        If Len(ptypItem.strTmpFileName18) > 0 Then
            GSLogOut("・一括申請処理（個別） 添付ファイル１８を実行フォルダに転送：" & mstrDataFolderName & "\" & ptypItem.strTmpFileName18_2 & " → " & My.Application.Info.DirectoryPath & "\" & ptypItem.strTmpFileName18_2)
            If GFlngFCopy(mstrDataFolderName & "(" & CStr(plngIndex + 1) & ")\" & ptypItem.strTmpFileName18_2, My.Application.Info.DirectoryPath & "\" & ptypItem.strTmpFileName18_2) <> 0 Then GoTo EndProc
            lngTmpCount = lngTmpCount + 1
        End If
        If Len(ptypItem.strTmpFileName19) > 0 Then
            GSLogOut("・一括申請処理（個別） 添付ファイル１９を実行フォルダに転送：" & mstrDataFolderName & "\" & ptypItem.strTmpFileName19_2 & " → " & My.Application.Info.DirectoryPath & "\" & ptypItem.strTmpFileName19_2)
            If GFlngFCopy(mstrDataFolderName & "(" & CStr(plngIndex + 1) & ")\" & ptypItem.strTmpFileName19_2, My.Application.Info.DirectoryPath & "\" & ptypItem.strTmpFileName19_2) <> 0 Then GoTo EndProc
            lngTmpCount = lngTmpCount + 1
        End If
        If Len(ptypItem.strTmpFileName20) > 0 Then
            GSLogOut("・一括申請処理（個別） 添付ファイル２０を実行フォルダに転送：" & mstrDataFolderName & "\" & ptypItem.strTmpFileName20_2 & " → " & My.Application.Info.DirectoryPath & "\" & ptypItem.strTmpFileName20_2)
            If GFlngFCopy(mstrDataFolderName & "(" & CStr(plngIndex + 1) & ")\" & ptypItem.strTmpFileName20_2, My.Application.Info.DirectoryPath & "\" & ptypItem.strTmpFileName20_2) <> 0 Then GoTo EndProc
            lngTmpCount = lngTmpCount + 1
        End If
        If Len(ptypItem.strTmpFileName21) > 0 Then
            GSLogOut("・一括申請処理（個別） 添付ファイル２１を実行フォルダに転送：" & mstrDataFolderName & "\" & ptypItem.strTmpFileName21_2 & " → " & My.Application.Info.DirectoryPath & "\" & ptypItem.strTmpFileName21_2)
            If GFlngFCopy(mstrDataFolderName & "(" & CStr(plngIndex + 1) & ")\" & ptypItem.strTmpFileName21_2, My.Application.Info.DirectoryPath & "\" & ptypItem.strTmpFileName21_2) <> 0 Then GoTo EndProc
            lngTmpCount = lngTmpCount + 1
        End If
        If Len(ptypItem.strTmpFileName22) > 0 Then
            GSLogOut("・一括申請処理（個別） 添付ファイル２２を実行フォルダに転送：" & mstrDataFolderName & "\" & ptypItem.strTmpFileName22_2 & " → " & My.Application.Info.DirectoryPath & "\" & ptypItem.strTmpFileName22_2)
            If GFlngFCopy(mstrDataFolderName & "(" & CStr(plngIndex + 1) & ")\" & ptypItem.strTmpFileName22_2, My.Application.Info.DirectoryPath & "\" & ptypItem.strTmpFileName22_2) <> 0 Then GoTo EndProc
            lngTmpCount = lngTmpCount + 1
        End If
        If Len(ptypItem.strTmpFileName23) > 0 Then
            GSLogOut("・一括申請処理（個別） 添付ファイル２３を実行フォルダに転送：" & mstrDataFolderName & "\" & ptypItem.strTmpFileName23_2 & " → " & My.Application.Info.DirectoryPath & "\" & ptypItem.strTmpFileName23_2)
            If GFlngFCopy(mstrDataFolderName & "(" & CStr(plngIndex + 1) & ")\" & ptypItem.strTmpFileName23_2, My.Application.Info.DirectoryPath & "\" & ptypItem.strTmpFileName23_2) <> 0 Then GoTo EndProc
            lngTmpCount = lngTmpCount + 1
        End If
        If Len(ptypItem.strTmpFileName24) > 0 Then
            GSLogOut("・一括申請処理（個別） 添付ファイル２４を実行フォルダに転送：" & mstrDataFolderName & "\" & ptypItem.strTmpFileName24_2 & " → " & My.Application.Info.DirectoryPath & "\" & ptypItem.strTmpFileName24_2)
            If GFlngFCopy(mstrDataFolderName & "(" & CStr(plngIndex + 1) & ")\" & ptypItem.strTmpFileName24_2, My.Application.Info.DirectoryPath & "\" & ptypItem.strTmpFileName24_2) <> 0 Then GoTo EndProc
            lngTmpCount = lngTmpCount + 1
        End If
        If Len(ptypItem.strTmpFileName25) > 0 Then
            GSLogOut("・一括申請処理（個別） 添付ファイル２５を実行フォルダに転送：" & mstrDataFolderName & "\" & ptypItem.strTmpFileName25_2 & " → " & My.Application.Info.DirectoryPath & "\" & ptypItem.strTmpFileName25_2)
            If GFlngFCopy(mstrDataFolderName & "(" & CStr(plngIndex + 1) & ")\" & ptypItem.strTmpFileName25_2, My.Application.Info.DirectoryPath & "\" & ptypItem.strTmpFileName25_2) <> 0 Then GoTo EndProc
            lngTmpCount = lngTmpCount + 1
        End If
        If Len(ptypItem.strTmpFileName26) > 0 Then
            GSLogOut("・一括申請処理（個別） 添付ファイル２６を実行フォルダに転送：" & mstrDataFolderName & "\" & ptypItem.strTmpFileName26_2 & " → " & My.Application.Info.DirectoryPath & "\" & ptypItem.strTmpFileName26_2)
            If GFlngFCopy(mstrDataFolderName & "(" & CStr(plngIndex + 1) & ")\" & ptypItem.strTmpFileName26_2, My.Application.Info.DirectoryPath & "\" & ptypItem.strTmpFileName26_2) <> 0 Then GoTo EndProc
            lngTmpCount = lngTmpCount + 1
        End If
        If Len(ptypItem.strTmpFileName27) > 0 Then
            GSLogOut("・一括申請処理（個別） 添付ファイル２７を実行フォルダに転送：" & mstrDataFolderName & "\" & ptypItem.strTmpFileName27_2 & " → " & My.Application.Info.DirectoryPath & "\" & ptypItem.strTmpFileName27_2)
            If GFlngFCopy(mstrDataFolderName & "(" & CStr(plngIndex + 1) & ")\" & ptypItem.strTmpFileName27_2, My.Application.Info.DirectoryPath & "\" & ptypItem.strTmpFileName27_2) <> 0 Then GoTo EndProc
            lngTmpCount = lngTmpCount + 1
        End If
        If Len(ptypItem.strTmpFileName28) > 0 Then
            GSLogOut("・一括申請処理（個別） 添付ファイル２８を実行フォルダに転送：" & mstrDataFolderName & "\" & ptypItem.strTmpFileName28_2 & " → " & My.Application.Info.DirectoryPath & "\" & ptypItem.strTmpFileName28_2)
            If GFlngFCopy(mstrDataFolderName & "(" & CStr(plngIndex + 1) & ")\" & ptypItem.strTmpFileName28_2, My.Application.Info.DirectoryPath & "\" & ptypItem.strTmpFileName28_2) <> 0 Then GoTo EndProc
            lngTmpCount = lngTmpCount + 1
        End If
        If Len(ptypItem.strTmpFileName29) > 0 Then
            GSLogOut("・一括申請処理（個別） 添付ファイル２９を実行フォルダに転送：" & mstrDataFolderName & "\" & ptypItem.strTmpFileName29_2 & " → " & My.Application.Info.DirectoryPath & "\" & ptypItem.strTmpFileName29_2)
            If GFlngFCopy(mstrDataFolderName & "(" & CStr(plngIndex + 1) & ")\" & ptypItem.strTmpFileName29_2, My.Application.Info.DirectoryPath & "\" & ptypItem.strTmpFileName29_2) <> 0 Then GoTo EndProc
            lngTmpCount = lngTmpCount + 1
        End If
        If Len(ptypItem.strTmpFileName30) > 0 Then
            GSLogOut("・一括申請処理（個別） 添付ファイル３０を実行フォルダに転送：" & mstrDataFolderName & "\" & ptypItem.strTmpFileName30_2 & " → " & My.Application.Info.DirectoryPath & "\" & ptypItem.strTmpFileName30_2)
            If GFlngFCopy(mstrDataFolderName & "(" & CStr(plngIndex + 1) & ")\" & ptypItem.strTmpFileName30_2, My.Application.Info.DirectoryPath & "\" & ptypItem.strTmpFileName30_2) <> 0 Then GoTo EndProc
            lngTmpCount = lngTmpCount + 1
        End If
        If Len(ptypItem.strTmpFileName31) > 0 Then
            GSLogOut("・一括申請処理（個別） 添付ファイル３１を実行フォルダに転送：" & mstrDataFolderName & "\" & ptypItem.strTmpFileName31_2 & " → " & My.Application.Info.DirectoryPath & "\" & ptypItem.strTmpFileName31_2)
            If GFlngFCopy(mstrDataFolderName & "(" & CStr(plngIndex + 1) & ")\" & ptypItem.strTmpFileName31_2, My.Application.Info.DirectoryPath & "\" & ptypItem.strTmpFileName31_2) <> 0 Then GoTo EndProc
            lngTmpCount = lngTmpCount + 1
        End If
        ' Slot 32 is the last fixed slot. After this block lngTmpCount is at most 32, so any pass
        ' number above 32 can only come from entries of the 99 arrays counted next.
        If Len(ptypItem.strTmpFileName32) > 0 Then
            GSLogOut("・一括申請処理（個別） 添付ファイル３２を実行フォルダに転送：" & mstrDataFolderName & "\" & ptypItem.strTmpFileName32_2 & " → " & My.Application.Info.DirectoryPath & "\" & ptypItem.strTmpFileName32_2)
            If GFlngFCopy(mstrDataFolderName & "(" & CStr(plngIndex + 1) & ")\" & ptypItem.strTmpFileName32_2, My.Application.Info.DirectoryPath & "\" & ptypItem.strTmpFileName32_2) <> 0 Then GoTo EndProc
            lngTmpCount = lngTmpCount + 1
        End If
        ' The 99 arrays hold 257 entries, indexes 0 to 256. Every entry is scanned even after an
        ' empty one, but the signing loop reaches an entry only if the total count covers its pass
        ' number, which is the index plus 33.
        For lngTmpIdx = 0 To 256
            If Len(ptypItem.strTmpFileName99(lngTmpIdx)) > 0 Then
                GSLogOut("・一括申請処理（個別） 添付ファイル９９(" & CStr(lngTmpIdx) & ")を実行フォルダに転送：" & mstrDataFolderName & "\" & ptypItem.strTmpFileName99_2(lngTmpIdx) & " → " & My.Application.Info.DirectoryPath & "\" & ptypItem.strTmpFileName99_2(lngTmpIdx))
                If GFlngFCopy(mstrDataFolderName & "(" & CStr(plngIndex + 1) & ")\" & ptypItem.strTmpFileName99_2(lngTmpIdx), My.Application.Info.DirectoryPath & "\" & ptypItem.strTmpFileName99_2(lngTmpIdx)) <> 0 Then GoTo EndProc
                ' The count is shared with the fixed slots, so the 99 entries line up with their
                ' passes only when all 32 fixed slots are filled. For example, with fixed slots 1
                ' to 3 filled and 99 entries 0 and 1 filled, the count is 5. Passes 4 and 5 then
                ' take their names from fixed slots 4 and 5.
                lngTmpCount = lngTmpCount + 1
            End If
        Next

        ' The structure files of attachments are copied but not counted. Each one is picked up by
        ' its slot number in the loop at 435.
        If Len(ptypItem.strTmpKouseiInfoFileName1) > 0 Then
            ' As with the attachments, presence is tested on the field without the suffix, while
            ' the log and the copy both use the _2 name.
            GSLogOut("・一括申請処理（個別） 添付ファイルの構成情報ファイル１を実行フォルダに転送：" & mstrDataFolderName & "\" & ptypItem.strTmpKouseiInfoFileName1_2 & " → " & My.Application.Info.DirectoryPath & "\" & ptypItem.strTmpKouseiInfoFileName1_2)
            strFileName = mstrDataFolderName & "(" & CStr(plngIndex + 1) & ")\" & ptypItem.strTmpKouseiInfoFileName1_2
            If GFlngFCopy(mstrDataFolderName & "(" & CStr(plngIndex + 1) & ")\" & ptypItem.strTmpKouseiInfoFileName1_2, My.Application.Info.DirectoryPath & "\" & ptypItem.strTmpKouseiInfoFileName1_2) <> 0 Then GoTo EndProc
        End If
        ' Each structure file is tested on its own field, independent of whether the attachment in
        ' the same slot is filled. A structure file can therefore be copied for a slot that the
        ' signing loop never reaches. Cleanup later removes such files from the application folder
        ' by their _2 names.
        If Len(ptypItem.strTmpKouseiInfoFileName2) > 0 Then
            GSLogOut("・一括申請処理（個別） 添付ファイルの構成情報ファイル２を実行フォルダに転送：" & mstrDataFolderName & "\" & ptypItem.strTmpKouseiInfoFileName2_2 & " → " & My.Application.Info.DirectoryPath & "\" & ptypItem.strTmpKouseiInfoFileName2_2)
            If GFlngFCopy(mstrDataFolderName & "(" & CStr(plngIndex + 1) & ")\" & ptypItem.strTmpKouseiInfoFileName2_2, My.Application.Info.DirectoryPath & "\" & ptypItem.strTmpKouseiInfoFileName2_2) <> 0 Then GoTo EndProc
        End If
        If Len(ptypItem.strTmpKouseiInfoFileName3) > 0 Then
            GSLogOut("・一括申請処理（個別） 添付ファイルの構成情報ファイル３を実行フォルダに転送：" & mstrDataFolderName & "\" & ptypItem.strTmpKouseiInfoFileName3_2 & " → " & My.Application.Info.DirectoryPath & "\" & ptypItem.strTmpKouseiInfoFileName3_2)
            If GFlngFCopy(mstrDataFolderName & "(" & CStr(plngIndex + 1) & ")\" & ptypItem.strTmpKouseiInfoFileName3_2, My.Application.Info.DirectoryPath & "\" & ptypItem.strTmpKouseiInfoFileName3_2) <> 0 Then GoTo EndProc
        End If
        If Len(ptypItem.strTmpKouseiInfoFileName4) > 0 Then
            GSLogOut("・一括申請処理（個別） 添付ファイルの構成情報ファイル４を実行フォルダに転送：" & mstrDataFolderName & "\" & ptypItem.strTmpKouseiInfoFileName4_2 & " → " & My.Application.Info.DirectoryPath & "\" & ptypItem.strTmpKouseiInfoFileName4_2)
            If GFlngFCopy(mstrDataFolderName & "(" & CStr(plngIndex + 1) & ")\" & ptypItem.strTmpKouseiInfoFileName4_2, My.Application.Info.DirectoryPath & "\" & ptypItem.strTmpKouseiInfoFileName4_2) <> 0 Then GoTo EndProc
        End If
        If Len(ptypItem.strTmpKouseiInfoFileName5) > 0 Then
            GSLogOut("・一括申請処理（個別） 添付ファイルの構成情報ファイル５を実行フォルダに転送：" & mstrDataFolderName & "\" & ptypItem.strTmpKouseiInfoFileName5_2 & " → " & My.Application.Info.DirectoryPath & "\" & ptypItem.strTmpKouseiInfoFileName5_2)
            If GFlngFCopy(mstrDataFolderName & "(" & CStr(plngIndex + 1) & ")\" & ptypItem.strTmpKouseiInfoFileName5_2, My.Application.Info.DirectoryPath & "\" & ptypItem.strTmpKouseiInfoFileName5_2) <> 0 Then GoTo EndProc
        End If
        If Len(ptypItem.strTmpKouseiInfoFileName6) > 0 Then
            GSLogOut("・一括申請処理（個別） 添付ファイルの構成情報ファイル６を実行フォルダに転送：" & mstrDataFolderName & "\" & ptypItem.strTmpKouseiInfoFileName6_2 & " → " & My.Application.Info.DirectoryPath & "\" & ptypItem.strTmpKouseiInfoFileName6_2)
            If GFlngFCopy(mstrDataFolderName & "(" & CStr(plngIndex + 1) & ")\" & ptypItem.strTmpKouseiInfoFileName6_2, My.Application.Info.DirectoryPath & "\" & ptypItem.strTmpKouseiInfoFileName6_2) <> 0 Then GoTo EndProc
        End If
        If Len(ptypItem.strTmpKouseiInfoFileName7) > 0 Then
            GSLogOut("・一括申請処理（個別） 添付ファイルの構成情報ファイル７を実行フォルダに転送：" & mstrDataFolderName & "\" & ptypItem.strTmpKouseiInfoFileName7_2 & " → " & My.Application.Info.DirectoryPath & "\" & ptypItem.strTmpKouseiInfoFileName7_2)
            If GFlngFCopy(mstrDataFolderName & "(" & CStr(plngIndex + 1) & ")\" & ptypItem.strTmpKouseiInfoFileName7_2, My.Application.Info.DirectoryPath & "\" & ptypItem.strTmpKouseiInfoFileName7_2) <> 0 Then GoTo EndProc
        End If
        If Len(ptypItem.strTmpKouseiInfoFileName8) > 0 Then
            GSLogOut("・一括申請処理（個別） 添付ファイルの構成情報ファイル８を実行フォルダに転送：" & mstrDataFolderName & "\" & ptypItem.strTmpKouseiInfoFileName8_2 & " → " & My.Application.Info.DirectoryPath & "\" & ptypItem.strTmpKouseiInfoFileName8_2)
            If GFlngFCopy(mstrDataFolderName & "(" & CStr(plngIndex + 1) & ")\" & ptypItem.strTmpKouseiInfoFileName8_2, My.Application.Info.DirectoryPath & "\" & ptypItem.strTmpKouseiInfoFileName8_2) <> 0 Then GoTo EndProc
        End If
        If Len(ptypItem.strTmpKouseiInfoFileName9) > 0 Then
            GSLogOut("・一括申請処理（個別） 添付ファイルの構成情報ファイル９を実行フォルダに転送：" & mstrDataFolderName & "\" & ptypItem.strTmpKouseiInfoFileName9_2 & " → " & My.Application.Info.DirectoryPath & "\" & ptypItem.strTmpKouseiInfoFileName9_2)
            If GFlngFCopy(mstrDataFolderName & "(" & CStr(plngIndex + 1) & ")\" & ptypItem.strTmpKouseiInfoFileName9_2, My.Application.Info.DirectoryPath & "\" & ptypItem.strTmpKouseiInfoFileName9_2) <> 0 Then GoTo EndProc
        End If
        If Len(ptypItem.strTmpKouseiInfoFileName10) > 0 Then
            GSLogOut("・一括申請処理（個別） 添付ファイルの構成情報ファイル１０を実行フォルダに転送：" & mstrDataFolderName & "\" & ptypItem.strTmpKouseiInfoFileName10_2 & " → " & My.Application.Info.DirectoryPath & "\" & ptypItem.strTmpKouseiInfoFileName10_2)
            If GFlngFCopy(mstrDataFolderName & "(" & CStr(plngIndex + 1) & ")\" & ptypItem.strTmpKouseiInfoFileName10_2, My.Application.Info.DirectoryPath & "\" & ptypItem.strTmpKouseiInfoFileName10_2) <> 0 Then GoTo EndProc
        End If
        If Len(ptypItem.strTmpKouseiInfoFileName11) > 0 Then
            GSLogOut("・一括申請処理（個別） 添付ファイルの構成情報ファイル１１を実行フォルダに転送：" & mstrDataFolderName & "\" & ptypItem.strTmpKouseiInfoFileName11_2 & " → " & My.Application.Info.DirectoryPath & "\" & ptypItem.strTmpKouseiInfoFileName11_2)
            If GFlngFCopy(mstrDataFolderName & "(" & CStr(plngIndex + 1) & ")\" & ptypItem.strTmpKouseiInfoFileName11_2, My.Application.Info.DirectoryPath & "\" & ptypItem.strTmpKouseiInfoFileName11_2) <> 0 Then GoTo EndProc
        End If
        If Len(ptypItem.strTmpKouseiInfoFileName12) > 0 Then
            GSLogOut("・一括申請処理（個別） 添付ファイルの構成情報ファイル１２を実行フォルダに転送：" & mstrDataFolderName & "\" & ptypItem.strTmpKouseiInfoFileName12_2 & " → " & My.Application.Info.DirectoryPath & "\" & ptypItem.strTmpKouseiInfoFileName12_2)
            If GFlngFCopy(mstrDataFolderName & "(" & CStr(plngIndex + 1) & ")\" & ptypItem.strTmpKouseiInfoFileName12_2, My.Application.Info.DirectoryPath & "\" & ptypItem.strTmpKouseiInfoFileName12_2) <> 0 Then GoTo EndProc
        End If
        If Len(ptypItem.strTmpKouseiInfoFileName13) > 0 Then
            GSLogOut("・一括申請処理（個別） 添付ファイルの構成情報ファイル１３を実行フォルダに転送：" & mstrDataFolderName & "\" & ptypItem.strTmpKouseiInfoFileName13_2 & " → " & My.Application.Info.DirectoryPath & "\" & ptypItem.strTmpKouseiInfoFileName13_2)
            If GFlngFCopy(mstrDataFolderName & "(" & CStr(plngIndex + 1) & ")\" & ptypItem.strTmpKouseiInfoFileName13_2, My.Application.Info.DirectoryPath & "\" & ptypItem.strTmpKouseiInfoFileName13_2) <> 0 Then GoTo EndProc
        End If
        If Len(ptypItem.strTmpKouseiInfoFileName14) > 0 Then
            GSLogOut("・一括申請処理（個別） 添付ファイルの構成情報ファイル１４を実行フォルダに転送：" & mstrDataFolderName & "\" & ptypItem.strTmpKouseiInfoFileName14_2 & " → " & My.Application.Info.DirectoryPath & "\" & ptypItem.strTmpKouseiInfoFileName14_2)
            If GFlngFCopy(mstrDataFolderName & "(" & CStr(plngIndex + 1) & ")\" & ptypItem.strTmpKouseiInfoFileName14_2, My.Application.Info.DirectoryPath & "\" & ptypItem.strTmpKouseiInfoFileName14_2) <> 0 Then GoTo EndProc
        End If
        If Len(ptypItem.strTmpKouseiInfoFileName15) > 0 Then
            GSLogOut("・一括申請処理（個別） 添付ファイルの構成情報ファイル１５を実行フォルダに転送：" & mstrDataFolderName & "\" & ptypItem.strTmpKouseiInfoFileName15_2 & " → " & My.Application.Info.DirectoryPath & "\" & ptypItem.strTmpKouseiInfoFileName15_2)
            If GFlngFCopy(mstrDataFolderName & "(" & CStr(plngIndex + 1) & ")\" & ptypItem.strTmpKouseiInfoFileName15_2, My.Application.Info.DirectoryPath & "\" & ptypItem.strTmpKouseiInfoFileName15_2) <> 0 Then GoTo EndProc
        End If
        If Len(ptypItem.strTmpKouseiInfoFileName16) > 0 Then
            GSLogOut("・一括申請処理（個別） 添付ファイルの構成情報ファイル１６を実行フォルダに転送：" & mstrDataFolderName & "\" & ptypItem.strTmpKouseiInfoFileName16_2 & " → " & My.Application.Info.DirectoryPath & "\" & ptypItem.strTmpKouseiInfoFileName16_2)
            If GFlngFCopy(mstrDataFolderName & "(" & CStr(plngIndex + 1) & ")\" & ptypItem.strTmpKouseiInfoFileName16_2, My.Application.Info.DirectoryPath & "\" & ptypItem.strTmpKouseiInfoFileName16_2) <> 0 Then GoTo EndProc
        End If
        If Len(ptypItem.strTmpKouseiInfoFileName17) > 0 Then
            GSLogOut("・一括申請処理（個別） 添付ファイルの構成情報ファイル１７を実行フォルダに転送：" & mstrDataFolderName & "\" & ptypItem.strTmpKouseiInfoFileName17_2 & " → " & My.Application.Info.DirectoryPath & "\" & ptypItem.strTmpKouseiInfoFileName17_2)
            If GFlngFCopy(mstrDataFolderName & "(" & CStr(plngIndex + 1) & ")\" & ptypItem.strTmpKouseiInfoFileName17_2, My.Application.Info.DirectoryPath & "\" & ptypItem.strTmpKouseiInfoFileName17_2) <> 0 Then GoTo EndProc
        End If
        If Len(ptypItem.strTmpKouseiInfoFileName18) > 0 Then
            GSLogOut("・一括申請処理（個別） 添付ファイルの構成情報ファイル１８を実行フォルダに転送：" & mstrDataFolderName & "\" & ptypItem.strTmpKouseiInfoFileName18_2 & " → " & My.Application.Info.DirectoryPath & "\" & ptypItem.strTmpKouseiInfoFileName18_2)
            If GFlngFCopy(mstrDataFolderName & "(" & CStr(plngIndex + 1) & ")\" & ptypItem.strTmpKouseiInfoFileName18_2, My.Application.Info.DirectoryPath & "\" & ptypItem.strTmpKouseiInfoFileName18_2) <> 0 Then GoTo EndProc
        End If
        If Len(ptypItem.strTmpKouseiInfoFileName19) > 0 Then
            GSLogOut("・一括申請処理（個別） 添付ファイルの構成情報ファイル１９を実行フォルダに転送：" & mstrDataFolderName & "\" & ptypItem.strTmpKouseiInfoFileName19_2 & " → " & My.Application.Info.DirectoryPath & "\" & ptypItem.strTmpKouseiInfoFileName19_2)
            If GFlngFCopy(mstrDataFolderName & "(" & CStr(plngIndex + 1) & ")\" & ptypItem.strTmpKouseiInfoFileName19_2, My.Application.Info.DirectoryPath & "\" & ptypItem.strTmpKouseiInfoFileName19_2) <> 0 Then GoTo EndProc
        End If
        If Len(ptypItem.strTmpKouseiInfoFileName20) > 0 Then
            GSLogOut("・一括申請処理（個別） 添付ファイルの構成情報ファイル２０を実行フォルダに転送：" & mstrDataFolderName & "\" & ptypItem.strTmpKouseiInfoFileName20_2 & " → " & My.Application.Info.DirectoryPath & "\" & ptypItem.strTmpKouseiInfoFileName20_2)
            If GFlngFCopy(mstrDataFolderName & "(" & CStr(plngIndex + 1) & ")\" & ptypItem.strTmpKouseiInfoFileName20_2, My.Application.Info.DirectoryPath & "\" & ptypItem.strTmpKouseiInfoFileName20_2) <> 0 Then GoTo EndProc
        End If
        If Len(ptypItem.strTmpKouseiInfoFileName21) > 0 Then
            GSLogOut("・一括申請処理（個別） 添付ファイルの構成情報ファイル２１を実行フォルダに転送：" & mstrDataFolderName & "\" & ptypItem.strTmpKouseiInfoFileName21_2 & " → " & My.Application.Info.DirectoryPath & "\" & ptypItem.strTmpKouseiInfoFileName21_2)
            If GFlngFCopy(mstrDataFolderName & "(" & CStr(plngIndex + 1) & ")\" & ptypItem.strTmpKouseiInfoFileName21_2, My.Application.Info.DirectoryPath & "\" & ptypItem.strTmpKouseiInfoFileName21_2) <> 0 Then GoTo EndProc
        End If
        If Len(ptypItem.strTmpKouseiInfoFileName22) > 0 Then
            GSLogOut("・一括申請処理（個別） 添付ファイルの構成情報ファイル２２を実行フォルダに転送：" & mstrDataFolderName & "\" & ptypItem.strTmpKouseiInfoFileName22_2 & " → " & My.Application.Info.DirectoryPath & "\" & ptypItem.strTmpKouseiInfoFileName22_2)
            If GFlngFCopy(mstrDataFolderName & "(" & CStr(plngIndex + 1) & ")\" & ptypItem.strTmpKouseiInfoFileName22_2, My.Application.Info.DirectoryPath & "\" & ptypItem.strTmpKouseiInfoFileName22_2) <> 0 Then GoTo EndProc
        End If
        If Len(ptypItem.strTmpKouseiInfoFileName23) > 0 Then
            GSLogOut("・一括申請処理（個別） 添付ファイルの構成情報ファイル２３を実行フォルダに転送：" & mstrDataFolderName & "\" & ptypItem.strTmpKouseiInfoFileName23_2 & " → " & My.Application.Info.DirectoryPath & "\" & ptypItem.strTmpKouseiInfoFileName23_2)
            If GFlngFCopy(mstrDataFolderName & "(" & CStr(plngIndex + 1) & ")\" & ptypItem.strTmpKouseiInfoFileName23_2, My.Application.Info.DirectoryPath & "\" & ptypItem.strTmpKouseiInfoFileName23_2) <> 0 Then GoTo EndProc
        End If
        If Len(ptypItem.strTmpKouseiInfoFileName24) > 0 Then
            GSLogOut("・一括申請処理（個別） 添付ファイルの構成情報ファイル２４を実行フォルダに転送：" & mstrDataFolderName & "\" & ptypItem.strTmpKouseiInfoFileName24_2 & " → " & My.Application.Info.DirectoryPath & "\" & ptypItem.strTmpKouseiInfoFileName24_2)
            If GFlngFCopy(mstrDataFolderName & "(" & CStr(plngIndex + 1) & ")\" & ptypItem.strTmpKouseiInfoFileName24_2, My.Application.Info.DirectoryPath & "\" & ptypItem.strTmpKouseiInfoFileName24_2) <> 0 Then GoTo EndProc
        End If
        If Len(ptypItem.strTmpKouseiInfoFileName25) > 0 Then
            GSLogOut("・一括申請処理（個別） 添付ファイルの構成情報ファイル２５を実行フォルダに転送：" & mstrDataFolderName & "\" & ptypItem.strTmpKouseiInfoFileName25_2 & " → " & My.Application.Info.DirectoryPath & "\" & ptypItem.strTmpKouseiInfoFileName25_2)
            If GFlngFCopy(mstrDataFolderName & "(" & CStr(plngIndex + 1) & ")\" & ptypItem.strTmpKouseiInfoFileName25_2, My.Application.Info.DirectoryPath & "\" & ptypItem.strTmpKouseiInfoFileName25_2) <> 0 Then GoTo EndProc
        End If
        If Len(ptypItem.strTmpKouseiInfoFileName26) > 0 Then
            GSLogOut("・一括申請処理（個別） 添付ファイルの構成情報ファイル２６を実行フォルダに転送：" & mstrDataFolderName & "\" & ptypItem.strTmpKouseiInfoFileName26_2 & " → " & My.Application.Info.DirectoryPath & "\" & ptypItem.strTmpKouseiInfoFileName26_2)
            If GFlngFCopy(mstrDataFolderName & "(" & CStr(plngIndex + 1) & ")\" & ptypItem.strTmpKouseiInfoFileName26_2, My.Application.Info.DirectoryPath & "\" & ptypItem.strTmpKouseiInfoFileName26_2) <> 0 Then GoTo EndProc
        End If
        If Len(ptypItem.strTmpKouseiInfoFileName27) > 0 Then
            GSLogOut("・一括申請処理（個別） 添付ファイルの構成情報ファイル２７を実行フォルダに転送：" & mstrDataFolderName & "\" & ptypItem.strTmpKouseiInfoFileName27_2 & " → " & My.Application.Info.DirectoryPath & "\" & ptypItem.strTmpKouseiInfoFileName27_2)
            If GFlngFCopy(mstrDataFolderName & "(" & CStr(plngIndex + 1) & ")\" & ptypItem.strTmpKouseiInfoFileName27_2, My.Application.Info.DirectoryPath & "\" & ptypItem.strTmpKouseiInfoFileName27_2) <> 0 Then GoTo EndProc
        End If
        If Len(ptypItem.strTmpKouseiInfoFileName28) > 0 Then
            GSLogOut("・一括申請処理（個別） 添付ファイルの構成情報ファイル２８を実行フォルダに転送：" & mstrDataFolderName & "\" & ptypItem.strTmpKouseiInfoFileName28_2 & " → " & My.Application.Info.DirectoryPath & "\" & ptypItem.strTmpKouseiInfoFileName28_2)
            If GFlngFCopy(mstrDataFolderName & "(" & CStr(plngIndex + 1) & ")\" & ptypItem.strTmpKouseiInfoFileName28_2, My.Application.Info.DirectoryPath & "\" & ptypItem.strTmpKouseiInfoFileName28_2) <> 0 Then GoTo EndProc
        End If
        If Len(ptypItem.strTmpKouseiInfoFileName29) > 0 Then
            GSLogOut("・一括申請処理（個別） 添付ファイルの構成情報ファイル２９を実行フォルダに転送：" & mstrDataFolderName & "\" & ptypItem.strTmpKouseiInfoFileName29_2 & " → " & My.Application.Info.DirectoryPath & "\" & ptypItem.strTmpKouseiInfoFileName29_2)
            If GFlngFCopy(mstrDataFolderName & "(" & CStr(plngIndex + 1) & ")\" & ptypItem.strTmpKouseiInfoFileName29_2, My.Application.Info.DirectoryPath & "\" & ptypItem.strTmpKouseiInfoFileName29_2) <> 0 Then GoTo EndProc
        End If
        If Len(ptypItem.strTmpKouseiInfoFileName30) > 0 Then
            GSLogOut("・一括申請処理（個別） 添付ファイルの構成情報ファイル３０を実行フォルダに転送：" & mstrDataFolderName & "\" & ptypItem.strTmpKouseiInfoFileName30_2 & " → " & My.Application.Info.DirectoryPath & "\" & ptypItem.strTmpKouseiInfoFileName30_2)
            If GFlngFCopy(mstrDataFolderName & "(" & CStr(plngIndex + 1) & ")\" & ptypItem.strTmpKouseiInfoFileName30_2, My.Application.Info.DirectoryPath & "\" & ptypItem.strTmpKouseiInfoFileName30_2) <> 0 Then GoTo EndProc
        End If
        If Len(ptypItem.strTmpKouseiInfoFileName31) > 0 Then
            GSLogOut("・一括申請処理（個別） 添付ファイルの構成情報ファイル３１を実行フォルダに転送：" & mstrDataFolderName & "\" & ptypItem.strTmpKouseiInfoFileName31_2 & " → " & My.Application.Info.DirectoryPath & "\" & ptypItem.strTmpKouseiInfoFileName31_2)
            If GFlngFCopy(mstrDataFolderName & "(" & CStr(plngIndex + 1) & ")\" & ptypItem.strTmpKouseiInfoFileName31_2, My.Application.Info.DirectoryPath & "\" & ptypItem.strTmpKouseiInfoFileName31_2) <> 0 Then GoTo EndProc
        End If
        If Len(ptypItem.strTmpKouseiInfoFileName32) > 0 Then
            GSLogOut("・一括申請処理（個別） 添付ファイルの構成情報ファイル３２を実行フォルダに転送：" & mstrDataFolderName & "\" & ptypItem.strTmpKouseiInfoFileName32_2 & " → " & My.Application.Info.DirectoryPath & "\" & ptypItem.strTmpKouseiInfoFileName32_2)
            If GFlngFCopy(mstrDataFolderName & "(" & CStr(plngIndex + 1) & ")\" & ptypItem.strTmpKouseiInfoFileName32_2, My.Application.Info.DirectoryPath & "\" & ptypItem.strTmpKouseiInfoFileName32_2) <> 0 Then GoTo EndProc
        End If
        ' All 257 structure entries are scanned. Every non-empty one is copied whether or not the
        ' attachment entry at the same index is filled, and these copies do not change
        ' lngTmpCount.
        For lngKouseiIdx = 0 To 256
            If Len(ptypItem.strTmpKouseiInfoFileName99(lngKouseiIdx)) > 0 Then
                GSLogOut("・一括申請処理（個別） 添付ファイルの構成情報ファイル９９(" & CStr(lngKouseiIdx) & ")を実行フォルダに転送：" & mstrDataFolderName & "\" & ptypItem.strTmpKouseiInfoFileName99_2(lngKouseiIdx) & " → " & My.Application.Info.DirectoryPath & "\" & ptypItem.strTmpKouseiInfoFileName99_2(lngKouseiIdx))
                If GFlngFCopy(mstrDataFolderName & "(" & CStr(plngIndex + 1) & ")\" & ptypItem.strTmpKouseiInfoFileName99_2(lngKouseiIdx), My.Application.Info.DirectoryPath & "\" & ptypItem.strTmpKouseiInfoFileName99_2(lngKouseiIdx)) <> 0 Then GoTo EndProc
            End If
        Next

        GSLogOut("・一括申請処理（個別） (2) 構成管理ファイルキャリッジリターン削除")
        ' The existence check uses the absolute path in the application folder, while crcuts below
        ' receives only the bare name. The two refer to the same file when the current directory
        ' is the application folder.
        strFileName = My.Application.Info.DirectoryPath & "\kousei_01.xml"
        ' The structure file must be in the application folder before crcuts runs. If it is
        ' missing, the set ends with the result -1 and no error code is logged.
        If GFlngFopenCk(strFileName) <> 0 Then
            GSLogOut("× 構成管理ファイル有無異常 " & strFileName)
            GoTo EndProc
        End If

        ' crcuts is retried only when it returns 1. Any other value ends the loop at once. At most
        ' three calls are made: the retry counter reaches 1 and 2 after the first two failures,
        ' each followed by a wait of 20, and the third failure stops the loop with 3. If a wait
        ' itself fails, the loop stops with lngRet still 1, which is then reported as an error.
        lngRetry = 0
        ' The loop has no exit condition of its own. It ends only through one of its Exit Do
        ' statements: a result other than 1, a third failed call, or a wait that returns non-zero.
        Do
            ' Both names have a trailing null character appended for the native call. They are
            ' bare file names, so they resolve against the current directory rather than the
            ' application folder checked at 388.
            strFileName = "kousei_01.xml" & vbNullChar
            strWorkFile = "crWork.xml" & vbNullChar
            ' crcuts receives the structure file and crWork.xml as its work file. A crWork.xml
            ' left in the application folder is removed during cleanup if deletion is enabled.
            lngRet = crcuts(strFileName, strWorkFile)
            ' Only result 1 leads to another attempt. Result 0 and every other value leave the
            ' loop on the first call, so an error other than 1 is never retried.
            If lngRet = 1 Then
                lngRetry = lngRetry + 1
                If lngRetry > 2 Then Exit Do
                lngWait = 20
                lngWaitRet = GFlngWaitTime(lngWait)
                If lngWaitRet <> 0 Then Exit Do
            Else
                Exit Do
            End If
        Loop
        ' A crcuts result of 1, meaning retries were used up, is logged as -62. Any other non-zero
        ' value is logged as -63.
        Select Case lngRet
            ' Result 0 means the carriage return step succeeded. Nothing is logged, and the If
            ' below lets execution continue to the rename.
            Case 0
            Case 1
                strErrMsg = "fopen error kousei_01"
                ErrLogMake(-62, intSinseiNum, "")
            Case Else
                strErrMsg = "その他のエラー（詳細不明）"
                ErrLogMake(-63, intSinseiNum, "")
        End Select
        If lngRet <> 0 Then
            ' Both failure codes end the set here. This line does not include strErrMsg, so the
            ' log separates the retry-exhausted case from others only through the error code
            ' written above.
            GSLogOut("×一括申請処理（個別） " & CStr(plngIndex + 1) & "セット目：構成管理ファイル（kousei_01.xml）キャリッジリターン削除エラー")
            GoTo EndProc
        End If

        ' From here the structure file's name is kousei.xml. Rename raises an error if kousei.xml
        ' already exists, which sends the set to ErrProc.
        GSLogOut("・一括申請処理（個別） (2) 構成管理ファイル名称変更：kousei_01.xml → kousei.xml")
        Rename(My.Application.Info.DirectoryPath & "\kousei_01.xml", My.Application.Info.DirectoryPath & "\kousei.xml")

        GSLogOut("・一括申請処理（個別） 構成管理ファイルを申請書案件フォルダに転送：" & My.Application.Info.DirectoryPath & "\kousei.xml → " & strFolderPath & "\kousei.xml")
        ' kousei.xml is copied into the case folder before any document is signed. It is therefore
        ' already in the folder even if a later pass fails, although the zip then never runs.
        If GFlngFCopy(My.Application.Info.DirectoryPath & "\kousei.xml", strFolderPath & "\kousei.xml") <> 0 Then GoTo EndProc

        GSLogOut("・一括申請処理（個別） 構成管理ファイル　削除：kousei.xml")
        ' The wait of lngWaitB comes before the Kill. If the delete fails, the error goes to
        ' ErrProc and ends the set.
        lngWait = lngWaitB
        lngWaitRet = GFlngWaitTime(lngWait)
        Kill(My.Application.Info.DirectoryPath & "\kousei.xml")

        ' The signing loop overwrites this field at the start of every pass before reading it.
        ' "Work.xml" therefore remains in the caller's item only when the set ends before the
        ' first pass begins.
        ptypItem.strSaveKouseiInfoFileName = "Work.xml"

        ' Pass 0 signs the main form and passes 1 to lngTmpCount sign one attachment each. A count
        ' of 3 gives passes 0, 1, 2 and 3. Passes 1 to 32 use attachment slots 1 to 32, and passes
        ' 33 to 289 use entries 0 to 256 of the 99 arrays. Because a count k always maps to slot
        ' k, attachments must fill the slots from 1 upward with no empty slot in between.
        For lngLoop = 0 To lngTmpCount
            ' Case 0 changes no names, so pass 0 works on the main form and its structure file
            ' under the names they were copied in with. Every other case replaces both working
            ' names.
            Select Case lngLoop
                Case 0
                    GSLogOut("・一括申請処理（個別） 申請書作成開始：" & ptypItem.strFileName2)
                Case 1
                    GSLogOut("・一括申請処理（個別） 添付ファイル１作成開始：" & ptypItem.strTmpFileName1_2)
                    ' Trim removes leading and trailing spaces from the slot's names before they
                    ' become this pass's working names. The rename to kousei_01.xml, the signing
                    ' helpers and the rename before the case-folder copy all use these working
                    ' names.
                    ptypItem.strFileName2 = Trim(ptypItem.strTmpFileName1_2)
                    ptypItem.strKouseiInfoFileName2 = Trim(ptypItem.strTmpKouseiInfoFileName1_2)
                ' Each later case assigns the names of the slot whose number equals the pass
                ' number. Pass 2 uses slot 2, pass 17 uses slot 17, and pass 32 uses slot 32,
                ' regardless of which slots were found filled.
                Case 2
                    GSLogOut("・一括申請処理（個別） 添付ファイル２作成開始：" & ptypItem.strTmpFileName2_2)
                    ptypItem.strFileName2 = Trim(ptypItem.strTmpFileName2_2)
                    ptypItem.strKouseiInfoFileName2 = Trim(ptypItem.strTmpKouseiInfoFileName2_2)
                Case 3
                    GSLogOut("・一括申請処理（個別） 添付ファイル３作成開始：" & ptypItem.strTmpFileName3_2)
                    ptypItem.strFileName2 = Trim(ptypItem.strTmpFileName3_2)
                    ptypItem.strKouseiInfoFileName2 = Trim(ptypItem.strTmpKouseiInfoFileName3_2)
                Case 4
                    GSLogOut("・一括申請処理（個別） 添付ファイル４作成開始：" & ptypItem.strTmpFileName4_2)
                    ptypItem.strFileName2 = Trim(ptypItem.strTmpFileName4_2)
                    ptypItem.strKouseiInfoFileName2 = Trim(ptypItem.strTmpKouseiInfoFileName4_2)
                Case 5
                    GSLogOut("・一括申請処理（個別） 添付ファイル５作成開始：" & ptypItem.strTmpFileName5_2)
                    ptypItem.strFileName2 = Trim(ptypItem.strTmpFileName5_2)
                    ptypItem.strKouseiInfoFileName2 = Trim(ptypItem.strTmpKouseiInfoFileName5_2)
                Case 6
                    GSLogOut("・一括申請処理（個別） 添付ファイル６作成開始：" & ptypItem.strTmpFileName6_2)
                    ptypItem.strFileName2 = Trim(ptypItem.strTmpFileName6_2)
                    ptypItem.strKouseiInfoFileName2 = Trim(ptypItem.strTmpKouseiInfoFileName6_2)
                Case 7
                    GSLogOut("・一括申請処理（個別） 添付ファイル７作成開始：" & ptypItem.strTmpFileName7_2)
                    ptypItem.strFileName2 = Trim(ptypItem.strTmpFileName7_2)
                    ptypItem.strKouseiInfoFileName2 = Trim(ptypItem.strTmpKouseiInfoFileName7_2)
                Case 8
                    GSLogOut("・一括申請処理（個別） 添付ファイル８作成開始：" & ptypItem.strTmpFileName8_2)
                    ptypItem.strFileName2 = Trim(ptypItem.strTmpFileName8_2)
                    ptypItem.strKouseiInfoFileName2 = Trim(ptypItem.strTmpKouseiInfoFileName8_2)
                Case 9
                    GSLogOut("・一括申請処理（個別） 添付ファイル９作成開始：" & ptypItem.strTmpFileName9_2)
                    ptypItem.strFileName2 = Trim(ptypItem.strTmpFileName9_2)
                    ptypItem.strKouseiInfoFileName2 = Trim(ptypItem.strTmpKouseiInfoFileName9_2)
                Case 10
                    GSLogOut("・一括申請処理（個別） 添付ファイル１０作成開始：" & ptypItem.strTmpFileName10_2)
                    ptypItem.strFileName2 = Trim(ptypItem.strTmpFileName10_2)
                    ptypItem.strKouseiInfoFileName2 = Trim(ptypItem.strTmpKouseiInfoFileName10_2)
                Case 11
                    GSLogOut("・一括申請処理（個別） 添付ファイル１１作成開始：" & ptypItem.strTmpFileName11_2)
                    ptypItem.strFileName2 = Trim(ptypItem.strTmpFileName11_2)
                    ptypItem.strKouseiInfoFileName2 = Trim(ptypItem.strTmpKouseiInfoFileName11_2)
                Case 12
                    GSLogOut("・一括申請処理（個別） 添付ファイル１２作成開始：" & ptypItem.strTmpFileName12_2)
                    ptypItem.strFileName2 = Trim(ptypItem.strTmpFileName12_2)
                    ptypItem.strKouseiInfoFileName2 = Trim(ptypItem.strTmpKouseiInfoFileName12_2)
                Case 13
                    GSLogOut("・一括申請処理（個別） 添付ファイル１３作成開始：" & ptypItem.strTmpFileName13_2)
                    ptypItem.strFileName2 = Trim(ptypItem.strTmpFileName13_2)
                    ptypItem.strKouseiInfoFileName2 = Trim(ptypItem.strTmpKouseiInfoFileName13_2)
                Case 14
                    GSLogOut("・一括申請処理（個別） 添付ファイル１４作成開始：" & ptypItem.strTmpFileName14_2)
                    ptypItem.strFileName2 = Trim(ptypItem.strTmpFileName14_2)
                    ptypItem.strKouseiInfoFileName2 = Trim(ptypItem.strTmpKouseiInfoFileName14_2)
                Case 15
                    GSLogOut("・一括申請処理（個別） 添付ファイル１５作成開始：" & ptypItem.strTmpFileName15_2)
                    ptypItem.strFileName2 = Trim(ptypItem.strTmpFileName15_2)
                    ptypItem.strKouseiInfoFileName2 = Trim(ptypItem.strTmpKouseiInfoFileName15_2)
                Case 16
                    GSLogOut("・一括申請処理（個別） 添付ファイル１６作成開始：" & ptypItem.strTmpFileName16_2)
                    ptypItem.strFileName2 = Trim(ptypItem.strTmpFileName16_2)
                    ptypItem.strKouseiInfoFileName2 = Trim(ptypItem.strTmpKouseiInfoFileName16_2)
                Case 17
                    GSLogOut("・一括申請処理（個別） 添付ファイル１７作成開始：" & ptypItem.strTmpFileName17_2)
                    ptypItem.strFileName2 = Trim(ptypItem.strTmpFileName17_2)
                    ptypItem.strKouseiInfoFileName2 = Trim(ptypItem.strTmpKouseiInfoFileName17_2)
                Case 18
                    GSLogOut("・一括申請処理（個別） 添付ファイル１８作成開始：" & ptypItem.strTmpFileName18_2)
                    ptypItem.strFileName2 = Trim(ptypItem.strTmpFileName18_2)
                    ptypItem.strKouseiInfoFileName2 = Trim(ptypItem.strTmpKouseiInfoFileName18_2)
                Case 19
                    GSLogOut("・一括申請処理（個別） 添付ファイル１９作成開始：" & ptypItem.strTmpFileName19_2)
                    ptypItem.strFileName2 = Trim(ptypItem.strTmpFileName19_2)
                    ptypItem.strKouseiInfoFileName2 = Trim(ptypItem.strTmpKouseiInfoFileName19_2)
                Case 20
                    GSLogOut("・一括申請処理（個別） 添付ファイル２０作成開始：" & ptypItem.strTmpFileName20_2)
                    ptypItem.strFileName2 = Trim(ptypItem.strTmpFileName20_2)
                    ptypItem.strKouseiInfoFileName2 = Trim(ptypItem.strTmpKouseiInfoFileName20_2)
                Case 21
                    GSLogOut("・一括申請処理（個別） 添付ファイル２１作成開始：" & ptypItem.strTmpFileName21_2)
                    ptypItem.strFileName2 = Trim(ptypItem.strTmpFileName21_2)
                    ptypItem.strKouseiInfoFileName2 = Trim(ptypItem.strTmpKouseiInfoFileName21_2)
                Case 22
                    GSLogOut("・一括申請処理（個別） 添付ファイル２２作成開始：" & ptypItem.strTmpFileName22_2)
                    ptypItem.strFileName2 = Trim(ptypItem.strTmpFileName22_2)
                    ptypItem.strKouseiInfoFileName2 = Trim(ptypItem.strTmpKouseiInfoFileName22_2)
                Case 23
                    GSLogOut("・一括申請処理（個別） 添付ファイル２３作成開始：" & ptypItem.strTmpFileName23_2)
                    ptypItem.strFileName2 = Trim(ptypItem.strTmpFileName23_2)
                    ptypItem.strKouseiInfoFileName2 = Trim(ptypItem.strTmpKouseiInfoFileName23_2)
                Case 24
                    GSLogOut("・一括申請処理（個別） 添付ファイル２４作成開始：" & ptypItem.strTmpFileName24_2)
                    ptypItem.strFileName2 = Trim(ptypItem.strTmpFileName24_2)
                    ptypItem.strKouseiInfoFileName2 = Trim(ptypItem.strTmpKouseiInfoFileName24_2)
                Case 25
                    GSLogOut("・一括申請処理（個別） 添付ファイル２５作成開始：" & ptypItem.strTmpFileName25_2)
                    ptypItem.strFileName2 = Trim(ptypItem.strTmpFileName25_2)
                    ptypItem.strKouseiInfoFileName2 = Trim(ptypItem.strTmpKouseiInfoFileName25_2)
                Case 26
                    GSLogOut("・一括申請処理（個別） 添付ファイル２６作成開始：" & ptypItem.strTmpFileName26_2)
                    ptypItem.strFileName2 = Trim(ptypItem.strTmpFileName26_2)
                    ptypItem.strKouseiInfoFileName2 = Trim(ptypItem.strTmpKouseiInfoFileName26_2)
                Case 27
                    GSLogOut("・一括申請処理（個別） 添付ファイル２７作成開始：" & ptypItem.strTmpFileName27_2)
                    ptypItem.strFileName2 = Trim(ptypItem.strTmpFileName27_2)
                    ptypItem.strKouseiInfoFileName2 = Trim(ptypItem.strTmpKouseiInfoFileName27_2)
                Case 28
                    GSLogOut("・一括申請処理（個別） 添付ファイル２８作成開始：" & ptypItem.strTmpFileName28_2)
                    ptypItem.strFileName2 = Trim(ptypItem.strTmpFileName28_2)
                    ptypItem.strKouseiInfoFileName2 = Trim(ptypItem.strTmpKouseiInfoFileName28_2)
                Case 29
                    GSLogOut("・一括申請処理（個別） 添付ファイル２９作成開始：" & ptypItem.strTmpFileName29_2)
                    ptypItem.strFileName2 = Trim(ptypItem.strTmpFileName29_2)
                    ptypItem.strKouseiInfoFileName2 = Trim(ptypItem.strTmpKouseiInfoFileName29_2)
                Case 30
                    GSLogOut("・一括申請処理（個別） 添付ファイル３０作成開始：" & ptypItem.strTmpFileName30_2)
                    ptypItem.strFileName2 = Trim(ptypItem.strTmpFileName30_2)
                    ptypItem.strKouseiInfoFileName2 = Trim(ptypItem.strTmpKouseiInfoFileName30_2)
                Case 31
                    GSLogOut("・一括申請処理（個別） 添付ファイル３１作成開始：" & ptypItem.strTmpFileName31_2)
                    ptypItem.strFileName2 = Trim(ptypItem.strTmpFileName31_2)
                    ptypItem.strKouseiInfoFileName2 = Trim(ptypItem.strTmpKouseiInfoFileName31_2)
                Case 32
                    GSLogOut("・一括申請処理（個別） 添付ファイル３２作成開始：" & ptypItem.strTmpFileName32_2)
                    ptypItem.strFileName2 = Trim(ptypItem.strTmpFileName32_2)
                    ptypItem.strKouseiInfoFileName2 = Trim(ptypItem.strTmpKouseiInfoFileName32_2)
                ' The range 33 to 289 matches the largest possible count: 32 slots plus 257 array
                ' entries.
                Case 33 To 289
                    ' The log shows the 99 index for this pass. Pass 33 logs index 0 and pass 289
                    ' logs index 256, the last element of each array.
                    GSLogOut("・一括申請処理（個別） 添付ファイル９９(" & CStr(lngLoop - 33) & ")作成開始：" & ptypItem.strTmpFileName99_2(lngLoop - 33))
                    ptypItem.strFileName2 = Trim(ptypItem.strTmpFileName99_2(lngLoop - 33))
                    ' The structure file name comes from the 99 structure array at the same index
                    ' as the attachment. An attachment entry and its structure file must therefore
                    ' share an index to be signed together.
                    ptypItem.strKouseiInfoFileName2 = Trim(ptypItem.strTmpKouseiInfoFileName99_2(lngLoop - 33))
            End Select

            ' The structure file name is saved before the rename at 576, because the send file
            ' name at 916 is built from the name the document had originally.
            ptypItem.strSaveKouseiInfoFileName = ptypItem.strKouseiInfoFileName2

            ' The log is written before the rename. If the rename raises an error, this line
            ' remains the last record of which structure file was involved.
            GSLogOut("・一括申請処理（個別） (3) 構成情報ファイル名称変更：" & ptypItem.strKouseiInfoFileName2 & " → kousei_01.xml")
            ' Each document's structure file is renamed to the fixed name kousei_01.xml, which the
            ' checks at 594 and the flmake error texts refer to. This rename raises an error if
            ' kousei_01.xml still exists, so the file must be deleted at 983 before the next pass
            ' begins.
            Rename(My.Application.Info.DirectoryPath & "\" & ptypItem.strKouseiInfoFileName2, My.Application.Info.DirectoryPath & "\kousei_01.xml")

            ' The save runs on every pass, just before any swap. On later passes it reads the
            ' value already put back at the end of the previous pass, not the alternate entry.
            strSaveSyoumeisyo = ptypIkkatuInfo.strSyoumeisyo(plngIndex)
            ' Only pass 1, the first attachment, is signed with the alternate certificate entry,
            ' and only when certificate 2 is filled. The main form and all later
            ' attachments use the entry saved at 578, which is put back at 892 once the signature
            ' value has been made.
            If lngLoop = 1 And Len(ptypIkkatuInfo.strSyoumeisyo_2(plngIndex)) > 0 Then
                ' The swap writes into ptypIkkatuInfo, which was passed ByRef, so the helpers
                ' called during this pass receive the structure with the alternate entry in place.
                ' For example, with strSyoumeisyo_2 filled for this set, pass 1 runs with it and
                ' pass 2 runs with the original strSyoumeisyo value again.
                ptypIkkatuInfo.strSyoumeisyo(plngIndex) = ptypIkkatuInfo.strSyoumeisyo_2(plngIndex)
            End If

            ' The linkage file for this document is written to WKdata\Xlink.txt. Its presence is
            ' checked at 589, and it is deleted at 964 at the end of every pass.
            If MFlngCreateLinkFile(ptypIkkatuInfo, plngIndex, ptypItem, pstrWorkFolderName) <> 0 Then
                GSLogOut("×一括申請処理（個別） " & CStr(plngIndex + 1) & "セット目：リンケージファイル（Xlink.txt）作成エラー")
                GoTo EndProc
            End If

            ' The check looks in WKdata under the application folder. A linkage helper that
            ' returns 0 without leaving this file still ends the set here, with the result left at
            ' -1.
            strFileName = My.Application.Info.DirectoryPath & "\WKdata\Xlink.txt"
            If GFlngFopenCk(strFileName) <> 0 Then
                GSLogOut("× リンケージファイル有無異常（" & strFileName & "）")
                GoTo EndProc
            End If

            ' The structure file must exist under the fixed name after the rename. flmake's result
            ' 1 is reported with the text "fopen error kousei_01", the case this check catches
            ' beforehand.
            strFileName = My.Application.Info.DirectoryPath & "\kousei_01.xml"
            If GFlngFopenCk(strFileName) <> 0 Then
                GSLogOut("× 構成管理ファイル有無異常（" & strFileName & "）")
                GoTo EndProc
            End If

            GSLogOut("・一括申請処理（個別） (5) flmake() にて構成管理ファイルより、署名対象ファイル（signT.xml）を作成")
            ' flmake uses the same retry rule as crcuts: only a result of 1 is retried, with at
            ' most three calls and a wait of 20 between them.
            lngRetry = 0
            Do
                ' flmake takes no arguments, so everything it needs must already be in place under
                ' fixed names. Its error texts name kousei_01 and signT.xml, and the pass later
                ' checks for and deletes signT.xml in the application folder.
                lngRet = flmake()
                If lngRet = 1 Then
                    lngRetry = lngRetry + 1
                    If lngRetry > 2 Then Exit Do
                    lngWait = 20
                    lngWaitRet = GFlngWaitTime(lngWait)
                    If lngWaitRet <> 0 Then Exit Do
                Else
                    Exit Do
                End If
            Loop
            ' flmake results 1, 2 and 3 are logged as -65, -66 and -67; any other non-zero value
            ' is logged as -68.
            Select Case lngRet
                ' Result 0 leaves strErrMsg unchanged and falls through to the If below, which
                ' acts only on non-zero results.
                Case 0
                Case 1
                    strErrMsg = "fopen error kousei_01"
                    ErrLogMake(-65, intSinseiNum, "")
                Case 2
                    strErrMsg = "fopen error signT.xml"
                    ErrLogMake(-66, intSinseiNum, "")
                Case 3
                    strErrMsg = "<構成情報> なし：コピー元ファイル不正"
                    ErrLogMake(-67, intSinseiNum, "")
                Case Else
                    strErrMsg = "その他のエラー（詳細不明）No = " & CStr(lngRet)
                    ErrLogMake(-68, intSinseiNum, "")
            End Select
            If lngRet <> 0 Then
                ' Unlike the crcuts failure line, this line appends strErrMsg. The log therefore
                ' shows which flmake case occurred, including the raw number for results outside 1
                ' to 3.
                GSLogOut("×一括申請処理（個別） " & CStr(plngIndex + 1) & "セット目：flmake() エラー。:" & strErrMsg)
                GoTo EndProc
            End If

            GSLogOut("・一括申請処理（個別） (6) Vc_sig.exe にて署名対象ファイル（signT.xml）・申請書ファイル・証明書より、")
            GSLogOut("・一括申請処理（個別）     証明データファイル（ssig.xml）を作成")
            ' MFlngVc_sig must leave ssig.xml in the application folder, because 852 copies it
            ' into WKdata for the next steps.
            If MFlngVc_sig(ptypIkkatuInfo, plngIndex, ptypItem, pstrWorkFolderName) <> 0 Then
                GSLogOut("×一括申請処理（個別） " & CStr(plngIndex + 1) & "セット目：証明データファイル（ssig.xml）作成エラー")
                GoTo EndProc
            End If

            GSLogOut("・一括申請処理（個別） (7) 申請書ファイルを申請書案件フォルダに転送")
            ' The case-folder step depends on the pass. The main form and pass 1 follow rules that
            ' involve BubunHoseiFlg, while passes 2 to 289 always copy their attachment and then
            ' delete the working file.
            Select Case lngLoop
                Case 0
                    ' When BubunHoseiFlg is non-zero, the main form is not copied into the case
                    ' folder. Its working copy in the application folder is never deleted inside
                    ' the loop; only cleanup removes it.
                    If BubunHoseiFlg = 0 Then
                        GSLogOut("・一括申請処理（個別） 申請書ファイル　コピー：" & My.Application.Info.DirectoryPath & "\" & ptypItem.strFileName2 & " → " & strFolderPath & "\" & ptypItem.strFileName2)
                        ' On pass 0, the main form is copied under ptypItem.strFileName2, which
                        ' still holds the name it was copied in with from the source folder.
                        If GFlngFCopy(My.Application.Info.DirectoryPath & "\" & ptypItem.strFileName2, strFolderPath & "\" & ptypItem.strFileName2) <> 0 Then GoTo EndProc
                    End If
                Case 1
                    ' For pass 1, the attachment is copied to the case folder unless its name ends
                    ' in ".xml" and BubunHoseiFlg is non-zero. When the copy is skipped, the
                    ' working file stays in place until cleanup.
                    If Right(ptypItem.strFileName2, 4) <> ".xml" Or BubunHoseiFlg = 0 Then
                        ' The working file is renamed from the trimmed name set at the start of
                        ' the pass to the slot's _2 name before it is copied. The case folder
                        ' therefore receives it under the _2 name.
                        Rename(My.Application.Info.DirectoryPath & "\" & ptypItem.strFileName2, My.Application.Info.DirectoryPath & "\" & ptypItem.strTmpFileName1_2)
                        GSLogOut("・一括申請処理（個別） 添付１ファイル　コピー：" & My.Application.Info.DirectoryPath & "\" & ptypItem.strTmpFileName1_2 & " → " & strFolderPath & "\" & ptypItem.strTmpFileName1_2)
                        ' If this copy fails, the working file keeps the _2 name in the
                        ' application folder. Cleanup checks for exactly that name in slot 1.
                        If GFlngFCopy(My.Application.Info.DirectoryPath & "\" & ptypItem.strTmpFileName1_2, strFolderPath & "\" & ptypItem.strTmpFileName1_2) <> 0 Then GoTo EndProc
                        lngWait = lngWaitB
                        lngWaitRet = GFlngWaitTime(lngWait)
                        ' The Kill runs whatever GFlngWaitTime returned, because lngWaitRet is not
                        ' tested here. If the delete fails, the set ends through ErrProc.
                        Kill(My.Application.Info.DirectoryPath & "\" & ptypItem.strTmpFileName1_2)
                    End If
                Case 2
                    ' The working file is copied into the case folder under the slot's _2 name and
                    ' then deleted after a wait of lngWaitB, so no attachment stays in the
                    ' application folder between passes.
                    Rename(My.Application.Info.DirectoryPath & "\" & ptypItem.strFileName2, My.Application.Info.DirectoryPath & "\" & ptypItem.strTmpFileName2_2)
                    If GFlngFCopy(My.Application.Info.DirectoryPath & "\" & ptypItem.strTmpFileName2_2, strFolderPath & "\" & ptypItem.strTmpFileName2_2) <> 0 Then GoTo EndProc
                    lngWait = lngWaitB
                    lngWaitRet = GFlngWaitTime(lngWait)
                    Kill(My.Application.Info.DirectoryPath & "\" & ptypItem.strTmpFileName2_2)
                ' Cases 3 to 32 repeat the slot 2 sequence, each with the _2 name of the slot
                ' whose number equals the pass. This pairing makes each file arrive in the case
                ' folder under the name it was copied in with.
                Case 3
                    Rename(My.Application.Info.DirectoryPath & "\" & ptypItem.strFileName2, My.Application.Info.DirectoryPath & "\" & ptypItem.strTmpFileName3_2)
                    If GFlngFCopy(My.Application.Info.DirectoryPath & "\" & ptypItem.strTmpFileName3_2, strFolderPath & "\" & ptypItem.strTmpFileName3_2) <> 0 Then GoTo EndProc
                    lngWait = lngWaitB
                    lngWaitRet = GFlngWaitTime(lngWait)
                    Kill(My.Application.Info.DirectoryPath & "\" & ptypItem.strTmpFileName3_2)
                Case 4
                    Rename(My.Application.Info.DirectoryPath & "\" & ptypItem.strFileName2, My.Application.Info.DirectoryPath & "\" & ptypItem.strTmpFileName4_2)
                    If GFlngFCopy(My.Application.Info.DirectoryPath & "\" & ptypItem.strTmpFileName4_2, strFolderPath & "\" & ptypItem.strTmpFileName4_2) <> 0 Then GoTo EndProc
                    lngWait = lngWaitB
                    lngWaitRet = GFlngWaitTime(lngWait)
                    Kill(My.Application.Info.DirectoryPath & "\" & ptypItem.strTmpFileName4_2)
                Case 5
                    Rename(My.Application.Info.DirectoryPath & "\" & ptypItem.strFileName2, My.Application.Info.DirectoryPath & "\" & ptypItem.strTmpFileName5_2)
                    If GFlngFCopy(My.Application.Info.DirectoryPath & "\" & ptypItem.strTmpFileName5_2, strFolderPath & "\" & ptypItem.strTmpFileName5_2) <> 0 Then GoTo EndProc
                    lngWait = lngWaitB
                    lngWaitRet = GFlngWaitTime(lngWait)
                    Kill(My.Application.Info.DirectoryPath & "\" & ptypItem.strTmpFileName5_2)
                Case 6
                    Rename(My.Application.Info.DirectoryPath & "\" & ptypItem.strFileName2, My.Application.Info.DirectoryPath & "\" & ptypItem.strTmpFileName6_2)
                    If GFlngFCopy(My.Application.Info.DirectoryPath & "\" & ptypItem.strTmpFileName6_2, strFolderPath & "\" & ptypItem.strTmpFileName6_2) <> 0 Then GoTo EndProc
                    lngWait = lngWaitB
                    lngWaitRet = GFlngWaitTime(lngWait)
                    Kill(My.Application.Info.DirectoryPath & "\" & ptypItem.strTmpFileName6_2)
                Case 7
                    Rename(My.Application.Info.DirectoryPath & "\" & ptypItem.strFileName2, My.Application.Info.DirectoryPath & "\" & ptypItem.strTmpFileName7_2)
                    If GFlngFCopy(My.Application.Info.DirectoryPath & "\" & ptypItem.strTmpFileName7_2, strFolderPath & "\" & ptypItem.strTmpFileName7_2) <> 0 Then GoTo EndProc
                    lngWait = lngWaitB
                    lngWaitRet = GFlngWaitTime(lngWait)
                    Kill(My.Application.Info.DirectoryPath & "\" & ptypItem.strTmpFileName7_2)
                Case 8
                    Rename(My.Application.Info.DirectoryPath & "\" & ptypItem.strFileName2, My.Application.Info.DirectoryPath & "\" & ptypItem.strTmpFileName8_2)
                    If GFlngFCopy(My.Application.Info.DirectoryPath & "\" & ptypItem.strTmpFileName8_2, strFolderPath & "\" & ptypItem.strTmpFileName8_2) <> 0 Then GoTo EndProc
                    lngWait = lngWaitB
                    lngWaitRet = GFlngWaitTime(lngWait)
                    Kill(My.Application.Info.DirectoryPath & "\" & ptypItem.strTmpFileName8_2)
                Case 9
                    Rename(My.Application.Info.DirectoryPath & "\" & ptypItem.strFileName2, My.Application.Info.DirectoryPath & "\" & ptypItem.strTmpFileName9_2)
                    If GFlngFCopy(My.Application.Info.DirectoryPath & "\" & ptypItem.strTmpFileName9_2, strFolderPath & "\" & ptypItem.strTmpFileName9_2) <> 0 Then GoTo EndProc
                    lngWait = lngWaitB
                    lngWaitRet = GFlngWaitTime(lngWait)
                    Kill(My.Application.Info.DirectoryPath & "\" & ptypItem.strTmpFileName9_2)
                Case 10
                    Rename(My.Application.Info.DirectoryPath & "\" & ptypItem.strFileName2, My.Application.Info.DirectoryPath & "\" & ptypItem.strTmpFileName10_2)
                    If GFlngFCopy(My.Application.Info.DirectoryPath & "\" & ptypItem.strTmpFileName10_2, strFolderPath & "\" & ptypItem.strTmpFileName10_2) <> 0 Then GoTo EndProc
                    lngWait = lngWaitB
                    lngWaitRet = GFlngWaitTime(lngWait)
                    Kill(My.Application.Info.DirectoryPath & "\" & ptypItem.strTmpFileName10_2)
                Case 11
                    Rename(My.Application.Info.DirectoryPath & "\" & ptypItem.strFileName2, My.Application.Info.DirectoryPath & "\" & ptypItem.strTmpFileName11_2)
                    If GFlngFCopy(My.Application.Info.DirectoryPath & "\" & ptypItem.strTmpFileName11_2, strFolderPath & "\" & ptypItem.strTmpFileName11_2) <> 0 Then GoTo EndProc
                    lngWait = lngWaitB
                    lngWaitRet = GFlngWaitTime(lngWait)
                    Kill(My.Application.Info.DirectoryPath & "\" & ptypItem.strTmpFileName11_2)
                Case 12
                    Rename(My.Application.Info.DirectoryPath & "\" & ptypItem.strFileName2, My.Application.Info.DirectoryPath & "\" & ptypItem.strTmpFileName12_2)
                    If GFlngFCopy(My.Application.Info.DirectoryPath & "\" & ptypItem.strTmpFileName12_2, strFolderPath & "\" & ptypItem.strTmpFileName12_2) <> 0 Then GoTo EndProc
                    lngWait = lngWaitB
                    lngWaitRet = GFlngWaitTime(lngWait)
                    Kill(My.Application.Info.DirectoryPath & "\" & ptypItem.strTmpFileName12_2)
                Case 13
                    Rename(My.Application.Info.DirectoryPath & "\" & ptypItem.strFileName2, My.Application.Info.DirectoryPath & "\" & ptypItem.strTmpFileName13_2)
                    If GFlngFCopy(My.Application.Info.DirectoryPath & "\" & ptypItem.strTmpFileName13_2, strFolderPath & "\" & ptypItem.strTmpFileName13_2) <> 0 Then GoTo EndProc
                    lngWait = lngWaitB
                    lngWaitRet = GFlngWaitTime(lngWait)
                    Kill(My.Application.Info.DirectoryPath & "\" & ptypItem.strTmpFileName13_2)
                Case 14
                    Rename(My.Application.Info.DirectoryPath & "\" & ptypItem.strFileName2, My.Application.Info.DirectoryPath & "\" & ptypItem.strTmpFileName14_2)
                    If GFlngFCopy(My.Application.Info.DirectoryPath & "\" & ptypItem.strTmpFileName14_2, strFolderPath & "\" & ptypItem.strTmpFileName14_2) <> 0 Then GoTo EndProc
                    lngWait = lngWaitB
                    lngWaitRet = GFlngWaitTime(lngWait)
                    Kill(My.Application.Info.DirectoryPath & "\" & ptypItem.strTmpFileName14_2)
                Case 15
                    Rename(My.Application.Info.DirectoryPath & "\" & ptypItem.strFileName2, My.Application.Info.DirectoryPath & "\" & ptypItem.strTmpFileName15_2)
                    If GFlngFCopy(My.Application.Info.DirectoryPath & "\" & ptypItem.strTmpFileName15_2, strFolderPath & "\" & ptypItem.strTmpFileName15_2) <> 0 Then GoTo EndProc
                    lngWait = lngWaitB
                    lngWaitRet = GFlngWaitTime(lngWait)
                    Kill(My.Application.Info.DirectoryPath & "\" & ptypItem.strTmpFileName15_2)
                Case 16
                    Rename(My.Application.Info.DirectoryPath & "\" & ptypItem.strFileName2, My.Application.Info.DirectoryPath & "\" & ptypItem.strTmpFileName16_2)
                    If GFlngFCopy(My.Application.Info.DirectoryPath & "\" & ptypItem.strTmpFileName16_2, strFolderPath & "\" & ptypItem.strTmpFileName16_2) <> 0 Then GoTo EndProc
                    lngWait = lngWaitB
                    lngWaitRet = GFlngWaitTime(lngWait)
                    Kill(My.Application.Info.DirectoryPath & "\" & ptypItem.strTmpFileName16_2)
                Case 17
                    Rename(My.Application.Info.DirectoryPath & "\" & ptypItem.strFileName2, My.Application.Info.DirectoryPath & "\" & ptypItem.strTmpFileName17_2)
                    If GFlngFCopy(My.Application.Info.DirectoryPath & "\" & ptypItem.strTmpFileName17_2, strFolderPath & "\" & ptypItem.strTmpFileName17_2) <> 0 Then GoTo EndProc
                    lngWait = lngWaitB
                    lngWaitRet = GFlngWaitTime(lngWait)
                    Kill(My.Application.Info.DirectoryPath & "\" & ptypItem.strTmpFileName17_2)
                Case 18
                    Rename(My.Application.Info.DirectoryPath & "\" & ptypItem.strFileName2, My.Application.Info.DirectoryPath & "\" & ptypItem.strTmpFileName18_2)
                    If GFlngFCopy(My.Application.Info.DirectoryPath & "\" & ptypItem.strTmpFileName18_2, strFolderPath & "\" & ptypItem.strTmpFileName18_2) <> 0 Then GoTo EndProc
                    lngWait = lngWaitB
                    lngWaitRet = GFlngWaitTime(lngWait)
                    Kill(My.Application.Info.DirectoryPath & "\" & ptypItem.strTmpFileName18_2)
                Case 19
                    Rename(My.Application.Info.DirectoryPath & "\" & ptypItem.strFileName2, My.Application.Info.DirectoryPath & "\" & ptypItem.strTmpFileName19_2)
                    If GFlngFCopy(My.Application.Info.DirectoryPath & "\" & ptypItem.strTmpFileName19_2, strFolderPath & "\" & ptypItem.strTmpFileName19_2) <> 0 Then GoTo EndProc
                    lngWait = lngWaitB
                    lngWaitRet = GFlngWaitTime(lngWait)
                    Kill(My.Application.Info.DirectoryPath & "\" & ptypItem.strTmpFileName19_2)
                Case 20
                    Rename(My.Application.Info.DirectoryPath & "\" & ptypItem.strFileName2, My.Application.Info.DirectoryPath & "\" & ptypItem.strTmpFileName20_2)
                    If GFlngFCopy(My.Application.Info.DirectoryPath & "\" & ptypItem.strTmpFileName20_2, strFolderPath & "\" & ptypItem.strTmpFileName20_2) <> 0 Then GoTo EndProc
                    lngWait = lngWaitB
                    lngWaitRet = GFlngWaitTime(lngWait)
                    Kill(My.Application.Info.DirectoryPath & "\" & ptypItem.strTmpFileName20_2)
                Case 21
                    Rename(My.Application.Info.DirectoryPath & "\" & ptypItem.strFileName2, My.Application.Info.DirectoryPath & "\" & ptypItem.strTmpFileName21_2)
                    If GFlngFCopy(My.Application.Info.DirectoryPath & "\" & ptypItem.strTmpFileName21_2, strFolderPath & "\" & ptypItem.strTmpFileName21_2) <> 0 Then GoTo EndProc
                    lngWait = lngWaitB
                    lngWaitRet = GFlngWaitTime(lngWait)
                    Kill(My.Application.Info.DirectoryPath & "\" & ptypItem.strTmpFileName21_2)
                Case 22
                    Rename(My.Application.Info.DirectoryPath & "\" & ptypItem.strFileName2, My.Application.Info.DirectoryPath & "\" & ptypItem.strTmpFileName22_2)
                    If GFlngFCopy(My.Application.Info.DirectoryPath & "\" & ptypItem.strTmpFileName22_2, strFolderPath & "\" & ptypItem.strTmpFileName22_2) <> 0 Then GoTo EndProc
                    lngWait = lngWaitB
                    lngWaitRet = GFlngWaitTime(lngWait)
                    Kill(My.Application.Info.DirectoryPath & "\" & ptypItem.strTmpFileName22_2)
                Case 23
                    Rename(My.Application.Info.DirectoryPath & "\" & ptypItem.strFileName2, My.Application.Info.DirectoryPath & "\" & ptypItem.strTmpFileName23_2)
                    If GFlngFCopy(My.Application.Info.DirectoryPath & "\" & ptypItem.strTmpFileName23_2, strFolderPath & "\" & ptypItem.strTmpFileName23_2) <> 0 Then GoTo EndProc
                    lngWait = lngWaitB
                    lngWaitRet = GFlngWaitTime(lngWait)
                    Kill(My.Application.Info.DirectoryPath & "\" & ptypItem.strTmpFileName23_2)
                Case 24
                    Rename(My.Application.Info.DirectoryPath & "\" & ptypItem.strFileName2, My.Application.Info.DirectoryPath & "\" & ptypItem.strTmpFileName24_2)
                    If GFlngFCopy(My.Application.Info.DirectoryPath & "\" & ptypItem.strTmpFileName24_2, strFolderPath & "\" & ptypItem.strTmpFileName24_2) <> 0 Then GoTo EndProc
                    lngWait = lngWaitB
                    lngWaitRet = GFlngWaitTime(lngWait)
                    Kill(My.Application.Info.DirectoryPath & "\" & ptypItem.strTmpFileName24_2)
                Case 25
                    Rename(My.Application.Info.DirectoryPath & "\" & ptypItem.strFileName2, My.Application.Info.DirectoryPath & "\" & ptypItem.strTmpFileName25_2)
                    If GFlngFCopy(My.Application.Info.DirectoryPath & "\" & ptypItem.strTmpFileName25_2, strFolderPath & "\" & ptypItem.strTmpFileName25_2) <> 0 Then GoTo EndProc
                    lngWait = lngWaitB
                    lngWaitRet = GFlngWaitTime(lngWait)
                    Kill(My.Application.Info.DirectoryPath & "\" & ptypItem.strTmpFileName25_2)
                Case 26
                    Rename(My.Application.Info.DirectoryPath & "\" & ptypItem.strFileName2, My.Application.Info.DirectoryPath & "\" & ptypItem.strTmpFileName26_2)
                    If GFlngFCopy(My.Application.Info.DirectoryPath & "\" & ptypItem.strTmpFileName26_2, strFolderPath & "\" & ptypItem.strTmpFileName26_2) <> 0 Then GoTo EndProc
                    lngWait = lngWaitB
                    lngWaitRet = GFlngWaitTime(lngWait)
                    Kill(My.Application.Info.DirectoryPath & "\" & ptypItem.strTmpFileName26_2)
                Case 27
                    Rename(My.Application.Info.DirectoryPath & "\" & ptypItem.strFileName2, My.Application.Info.DirectoryPath & "\" & ptypItem.strTmpFileName27_2)
                    If GFlngFCopy(My.Application.Info.DirectoryPath & "\" & ptypItem.strTmpFileName27_2, strFolderPath & "\" & ptypItem.strTmpFileName27_2) <> 0 Then GoTo EndProc
                    lngWait = lngWaitB
                    lngWaitRet = GFlngWaitTime(lngWait)
                    Kill(My.Application.Info.DirectoryPath & "\" & ptypItem.strTmpFileName27_2)
                Case 28
                    Rename(My.Application.Info.DirectoryPath & "\" & ptypItem.strFileName2, My.Application.Info.DirectoryPath & "\" & ptypItem.strTmpFileName28_2)
                    If GFlngFCopy(My.Application.Info.DirectoryPath & "\" & ptypItem.strTmpFileName28_2, strFolderPath & "\" & ptypItem.strTmpFileName28_2) <> 0 Then GoTo EndProc
                    lngWait = lngWaitB
                    lngWaitRet = GFlngWaitTime(lngWait)
                    Kill(My.Application.Info.DirectoryPath & "\" & ptypItem.strTmpFileName28_2)
                Case 29
                    Rename(My.Application.Info.DirectoryPath & "\" & ptypItem.strFileName2, My.Application.Info.DirectoryPath & "\" & ptypItem.strTmpFileName29_2)
                    If GFlngFCopy(My.Application.Info.DirectoryPath & "\" & ptypItem.strTmpFileName29_2, strFolderPath & "\" & ptypItem.strTmpFileName29_2) <> 0 Then GoTo EndProc
                    lngWait = lngWaitB
                    lngWaitRet = GFlngWaitTime(lngWait)
                    Kill(My.Application.Info.DirectoryPath & "\" & ptypItem.strTmpFileName29_2)
                Case 30
                    Rename(My.Application.Info.DirectoryPath & "\" & ptypItem.strFileName2, My.Application.Info.DirectoryPath & "\" & ptypItem.strTmpFileName30_2)
                    If GFlngFCopy(My.Application.Info.DirectoryPath & "\" & ptypItem.strTmpFileName30_2, strFolderPath & "\" & ptypItem.strTmpFileName30_2) <> 0 Then GoTo EndProc
                    lngWait = lngWaitB
                    lngWaitRet = GFlngWaitTime(lngWait)
                    Kill(My.Application.Info.DirectoryPath & "\" & ptypItem.strTmpFileName30_2)
                Case 31
                    Rename(My.Application.Info.DirectoryPath & "\" & ptypItem.strFileName2, My.Application.Info.DirectoryPath & "\" & ptypItem.strTmpFileName31_2)
                    If GFlngFCopy(My.Application.Info.DirectoryPath & "\" & ptypItem.strTmpFileName31_2, strFolderPath & "\" & ptypItem.strTmpFileName31_2) <> 0 Then GoTo EndProc
                    lngWait = lngWaitB
                    lngWaitRet = GFlngWaitTime(lngWait)
                    Kill(My.Application.Info.DirectoryPath & "\" & ptypItem.strTmpFileName31_2)
                Case 32
                    Rename(My.Application.Info.DirectoryPath & "\" & ptypItem.strFileName2, My.Application.Info.DirectoryPath & "\" & ptypItem.strTmpFileName32_2)
                    If GFlngFCopy(My.Application.Info.DirectoryPath & "\" & ptypItem.strTmpFileName32_2, strFolderPath & "\" & ptypItem.strTmpFileName32_2) <> 0 Then GoTo EndProc
                    lngWait = lngWaitB
                    lngWaitRet = GFlngWaitTime(lngWait)
                    Kill(My.Application.Info.DirectoryPath & "\" & ptypItem.strTmpFileName32_2)
                Case 33 To 289
                    ' Pass numbers 33 to 289 map to 99-array indexes 0 to 256 by subtracting 33;
                    ' pass 40, for example, uses index 7.
                    Rename(My.Application.Info.DirectoryPath & "\" & ptypItem.strFileName2, My.Application.Info.DirectoryPath & "\" & ptypItem.strTmpFileName99_2(lngLoop - 33))
                    If GFlngFCopy(My.Application.Info.DirectoryPath & "\" & ptypItem.strTmpFileName99_2(lngLoop - 33), strFolderPath & "\" & ptypItem.strTmpFileName99_2(lngLoop - 33)) <> 0 Then GoTo EndProc
                    lngWait = lngWaitB
                    lngWaitRet = GFlngWaitTime(lngWait)
                    ' After this Kill, the attachment exists only in the case folder. Cleanup's
                    ' scan of the 99 entries then finds nothing for it in the application folder.
                    Kill(My.Application.Info.DirectoryPath & "\" & ptypItem.strTmpFileName99_2(lngLoop - 33))
            End Select

            GSLogOut("・一括申請処理（個別） 証明データファイル　コピー：" & My.Application.Info.DirectoryPath & "\ssig.xml → WKdata\ssig.xml")
            ' The target is relative, so WKdata here means the WKdata folder under the current
            ' directory.
            If GFlngFCopy(My.Application.Info.DirectoryPath & "\ssig.xml", "WKdata\ssig.xml") <> 0 Then GoTo EndProc

            GSLogOut("・一括申請処理（個別） 署名対象ファイル　削除：signT.xml")
            ' signT.xml must still exist after signing. If it is missing, the set ends. It is
            ' deleted before diflmk runs.
            strFileName = My.Application.Info.DirectoryPath & "\signT.xml"
            If GFlngFopenCk(strFileName) <> 0 Then
                GSLogOut("× 署名対象ファイルの有無異常：" & strFileName)
                GoTo EndProc
            End If
            ' After this Kill no signT.xml remains in the application folder. A failed delete ends
            ' the set through ErrProc, before diflmk runs.
            Kill(My.Application.Info.DirectoryPath & "\signT.xml")

            GSLogOut("・一括申請処理（個別） (8) diflmk() にて証明データファイルより、ダイジェストファイル（dig.txt））、証明書ファイル（shou.txt）を作成")
            ' diflmk takes no arguments. The steps that follow copy WKdata\shou.txt and delete
            ' WKdata\dig.txt and WKdata\shou.txt with Kill, so diflmk must leave both files there.
            lngRet = diflmk()
            If lngRet <> 0 Then
                ' strErrMsg records the raw result, and the error code below is chosen from it.
                ' For example, result 3 is logged as -74, and results 0 and 5 can never reach this
                ' block because of the If above.
                strErrMsg = "復帰値＝" & CStr(lngRet)
                ' diflmk results 1 to 4 are logged as -72 to -75, and any other non-zero value as
                ' -76.
                Select Case lngRet
                    Case 1
                        ErrLogMake(-72, intSinseiNum, "")
                    Case 2
                        ErrLogMake(-73, intSinseiNum, "")
                    Case 3
                        ErrLogMake(-74, intSinseiNum, "")
                    Case 4
                        ErrLogMake(-75, intSinseiNum, "")
                    Case Else
                        ErrLogMake(-76, intSinseiNum, "")
                End Select
                ' The log line carries the raw diflmk result. This distinguishes values that all
                ' map to the catch-all code -76.
                GSLogOut("×一括申請処理（個別） " & CStr(plngIndex + 1) & "セット目：diflmk() エラー。" & strErrMsg)
                GoTo EndProc
            End If

            ' The certificate file is copied to shou_1.txt before MFlngSinsei runs. It is deleted
            ' at 970 at the end of every pass.
            If GFlngFCopy("WKdata\shou.txt", "WKdata\shou_1.txt") <> 0 Then GoTo EndProc

            GSLogOut("・一括申請処理（個別） (9) sinsei.exe にて、ダイジェストファイルより、署名値を作成し、署名値ファイル（sigdt.txt）を作成")
            ' MFlngSinsei runs with shou_1.txt already present in WKdata. It must leave
            ' WKdata\sigdt.txt, because the next step copies that file and a failed copy ends the
            ' set.
            If MFlngSinsei(ptypIkkatuInfo, plngIndex, ptypItem, pstrWorkFolderName) <> 0 Then
                GSLogOut("×一括申請処理（個別） " & CStr(plngIndex + 1) & "セット目：署名値ファイル（sigdt.txt）作成エラー")
                GoTo EndProc
            End If

            ' The signature value file is copied to sigdt_1.txt and deleted at 977 at the end of
            ' every pass.
            If GFlngFCopy("WKdata\sigdt.txt", "WKdata\sigdt_1.txt") <> 0 Then GoTo EndProc

            ' The certificate entry swapped at 580 is restored here, after MFlngSinsei and before
            ' the next pass. A failure before this line leaves the alternate entry in
            ' ptypIkkatuInfo.
            ptypIkkatuInfo.strSyoumeisyo(plngIndex) = strSaveSyoumeisyo

            GSLogOut("・一括申請処理（個別） (10) xmlmk() にて構成ファイル、ダイジェストファイル、証明書ファイル、署名値ファイルより、送信用構成管理ファイル（kousei.xml）を作成")
            ' xmlmk takes no arguments. The steps after it work on WKdata\kousei.xml:
            ' SetAddOtherInfo may edit it, and the rename then gives it the send name, so xmlmk
            ' must leave that file there.
            lngRet = xmlmk()
            If lngRet <> 0 Then
                strErrMsg = "復帰値＝" & CStr(lngRet)
                ' xmlmk results 1 to 5 are logged as -80 to -84, and any other non-zero value as
                ' -85.
                Select Case lngRet
                    Case 1
                        ErrLogMake(-80, intSinseiNum, "")
                    Case 2
                        ErrLogMake(-81, intSinseiNum, "")
                    Case 3
                        ErrLogMake(-82, intSinseiNum, "")
                    Case 4
                        ErrLogMake(-83, intSinseiNum, "")
                    Case 5
                        ErrLogMake(-84, intSinseiNum, "")
                    Case Else
                        ErrLogMake(-85, intSinseiNum, "")
                End Select
                GSLogOut("×一括申請処理（個別） " & CStr(plngIndex + 1) & "セット目：xmlmk() エラー。" & strErrMsg)
                GoTo EndProc
            End If

            ' The send file name comes from the saved structure file name. If that name does not
            ' start with "S", every "T" in it becomes "kousei"; otherwise every "S" does. The
            ' replacement is case-sensitive. For example, "T0001.xml" and "S0001.xml" both become
            ' "kousei0001.xml", and "T01T.xml" becomes "kousei01kousei.xml".
            If Left(ptypItem.strSaveKouseiInfoFileName, 1) <> "S" Then
                mstrSendKouseiKanriFileName = Replace(ptypItem.strSaveKouseiInfoFileName, "T", "kousei")
                ' When intAddOtherFlag is 1, SetAddOtherInfo edits WKdata\kousei.xml before the
                ' rename, and a non-zero result is logged as -92 and ends the set. Both branches
                ' do this identically, so they differ only in which letter the send name replaces.
                If intAddOtherFlag = 1 Then
                    lngRet = SetAddOtherInfo(My.Application.Info.DirectoryPath & "\WKdata\kousei.xml")
                    If lngRet <> 0 Then
                        ErrLogMake(-92, intSinseiNum, "")
                        GoTo EndProc
                    End If
                End If
            Else
                mstrSendKouseiKanriFileName = Replace(ptypItem.strSaveKouseiInfoFileName, "S", "kousei")
                If intAddOtherFlag = 1 Then
                    lngRet = SetAddOtherInfo(My.Application.Info.DirectoryPath & "\WKdata\kousei.xml")
                    If lngRet <> 0 Then
                        ErrLogMake(-92, intSinseiNum, "")
                        GoTo EndProc
                    End If
                End If
            End If

            GSLogOut("・一括申請処理（個別） (10) 送信用構成管理ファイル名を変更：kousei.xml → " & mstrSendKouseiKanriFileName)
            ' The rename raises an error if a file with the target name already exists in WKdata.
            Rename(My.Application.Info.DirectoryPath & "\WKdata\kousei.xml", My.Application.Info.DirectoryPath & "\WKdata\" & mstrSendKouseiKanriFileName)

            GSLogOut("・一括申請処理（個別） (11) 送信用構成管理ファイル（" & mstrSendKouseiKanriFileName & "）を申請書案件フォルダに転送")
            ' The renamed send structure file is copied into the case folder, or skipped for pass
            ' 0 or 1, but in either case it stays in WKdata. Nothing at the end of the pass
            ' deletes it.
            Select Case lngLoop
                ' Pass 0 copies its send structure file under the same BubunHoseiFlg rule as the
                ' form at 644. All other attachment passes always copy theirs.
                Case 0
                    If BubunHoseiFlg = 0 Then
                        GSLogOut("・一括申請処理（個別） 送信用構成管理ファイル　コピー：" & My.Application.Info.DirectoryPath & "\WKdata\" & mstrSendKouseiKanriFileName & " → " & strFolderPath & "\" & mstrSendKouseiKanriFileName)
                        If GFlngFCopy(My.Application.Info.DirectoryPath & "\WKdata\" & mstrSendKouseiKanriFileName, strFolderPath & "\" & mstrSendKouseiKanriFileName) <> 0 Then GoTo EndProc
                    End If
                Case 1
                    ' This uses the same condition as 649, so a pass 1 attachment and its send
                    ' structure file are either both placed in the case folder or both left out.
                    If Right(ptypItem.strFileName2, 4) <> ".xml" Or BubunHoseiFlg = 0 Then
                        GSLogOut("・一括申請処理（個別） 送信用構成管理ファイル　コピー：" & My.Application.Info.DirectoryPath & "\WKdata\" & mstrSendKouseiKanriFileName & " → " & strFolderPath & "\" & mstrSendKouseiKanriFileName)
                        If GFlngFCopy(My.Application.Info.DirectoryPath & "\WKdata\" & mstrSendKouseiKanriFileName, strFolderPath & "\" & mstrSendKouseiKanriFileName) <> 0 Then GoTo EndProc
                    End If
                Case Else
                    GSLogOut("・一括申請処理（個別） 送信用構成管理ファイル　コピー：" & My.Application.Info.DirectoryPath & "\WKdata\" & mstrSendKouseiKanriFileName & " → " & strFolderPath & "\" & mstrSendKouseiKanriFileName)
                    ' Earlier send files are still in WKdata, so send names must differ across the
                    ' documents of one set. For example, saved names "T01.xml" and "S01.xml" both
                    ' become "kousei01.xml", and the rename into WKdata fails on the second one,
                    ' which ends the set through ErrProc.
                    If GFlngFCopy(My.Application.Info.DirectoryPath & "\WKdata\" & mstrSendKouseiKanriFileName, strFolderPath & "\" & mstrSendKouseiKanriFileName) <> 0 Then GoTo EndProc
            End Select

            ' The log lists six deletions. The steps below also remove shou_1.txt and sigdt_1.txt,
            ' and any numbered copies 2 to 5 that exist, while WKdata\ssig.xml is removed only on
            ' pass 0.
            GSLogOut("・一括申請処理（個別） リンケージファイル　　削除：" & My.Application.Info.DirectoryPath & "\WKdata\Xlink.txt")
            GSLogOut("・一括申請処理（個別） 証明データファイル　　削除：" & My.Application.Info.DirectoryPath & "\WKdata\ssig.xml")
            GSLogOut("・一括申請処理（個別） ダイジェストファイル　削除：" & My.Application.Info.DirectoryPath & "\WKdata\dig.txt")
            GSLogOut("・一括申請処理（個別） 証明書ファイル　　　　削除：" & My.Application.Info.DirectoryPath & "\WKdata\shou.txt")
            GSLogOut("・一括申請処理（個別） 署名値ファイル　　　　削除：" & My.Application.Info.DirectoryPath & "\WKdata\sigdt.txt")
            GSLogOut("・一括申請処理（個別） 構成情報ファイル　　　削除：" & My.Application.Info.DirectoryPath & "\kousei_01.xml")
            ' A single wait of lngWaitB comes before the whole batch of deletions rather than
            ' before each one, and its result is not checked.
            lngWait = lngWaitB
            lngWaitRet = GFlngWaitTime(lngWait)
            ' Xlink.txt is deleted at the end of every pass. MFlngCreateLinkFile must therefore
            ' write it again on the next pass, or the existence check that follows ends the set.
            Kill(My.Application.Info.DirectoryPath & "\WKdata\Xlink.txt")
            ' WKdata\ssig.xml is deleted only after pass 0. After an attachment pass it remains in
            ' WKdata.
            If lngLoop = 0 Then
                Kill(My.Application.Info.DirectoryPath & "\WKdata\ssig.xml")
            End If
            ' dig.txt, shou.txt and sigdt.txt are deleted without an existence test, unlike the
            ' numbered copies below. If any of them is missing, Kill raises an error and the set
            ' ends through ErrProc.
            Kill(My.Application.Info.DirectoryPath & "\WKdata\dig.txt")
            Kill(My.Application.Info.DirectoryPath & "\WKdata\shou.txt")
            ' shou_1.txt was made by the copy earlier in this same pass, so it is deleted here
            ' without a test.
            Kill(My.Application.Info.DirectoryPath & "\WKdata\\shou_1.txt")
            ' The numbered files 2 to 5 are optional and are deleted only if Dir finds them. A
            ' Kill on a missing file would raise an error and end the set through ErrProc.
            For lngFileNo = 2 To 5
                ' Dir returns an empty string when no matching file is found, so only numbered
                ' copies that actually exist are passed to Kill.
                If Len(Dir(My.Application.Info.DirectoryPath & "\WKdata\\shou_" & CStr(lngFileNo) & ".txt", FileAttribute.Normal)) > 0 Then
                    Kill(My.Application.Info.DirectoryPath & "\WKdata\\shou_" & CStr(lngFileNo) & ".txt")
                End If
            Next
            Kill(My.Application.Info.DirectoryPath & "\WKdata\sigdt.txt")
            Kill(My.Application.Info.DirectoryPath & "\WKdata\\sigdt_1.txt")
            For lngFileNo = 2 To 5
                If Len(Dir(My.Application.Info.DirectoryPath & "\WKdata\\sigdt_" & CStr(lngFileNo) & ".txt", FileAttribute.Normal)) > 0 Then
                    Kill(My.Application.Info.DirectoryPath & "\WKdata\\sigdt_" & CStr(lngFileNo) & ".txt")
                End If
            Next
            ' Deleting kousei_01.xml here is what allows the rename at 576 to succeed on the next
            ' pass.
            Kill(My.Application.Info.DirectoryPath & "\kousei_01.xml")
        Next

        ' The working names are reset to the main form's names. The cleanup at 1031 and 1035
        ' deletes whatever these two fields name, so after a mid-loop error it targets the
        ' attachment that was being processed instead.
        ptypItem.strFileName2 = ptypItem.strFileName
        ptypItem.strKouseiInfoFileName2 = ptypItem.strKouseiInfoFileName

        ' mstrZipFileName is read here but not set in this function. The zip log names the
        ' relative folder, the same value passed to Zip32s.
        GSLogOut("・一括申請処理（個別） (12) 申請書案件フォルダ圧縮（" & mstrZipFileName & " 作成）")
        GSLogOut("・一括申請処理（個別）      申請書案件フォルダ＝【" & ptypItem.strFolderName2 & "】")
        GSLogOut("・一括申請処理（個別）      Zipファイル名＝【" & mstrZipFileName & "】")
        ' The whole case folder is zipped only after every pass has succeeded. A failure at any
        ' earlier step skips the zip entirely.
        lngRet = Zip32s(ptypItem.strFolderName2, mstrZipFileName)
        If lngRet <> 0 Then
            strErrMsg = "復帰値＝" & CStr(lngRet)
            ' Zip32s results -1, -2 and -3 are logged as -86, -87 and -88, and any other non-zero
            ' value as -89. In all of these cases the result stays -1.
            Select Case lngRet
                Case -1
                    ErrLogMake(-86, intSinseiNum, "")
                Case -2
                    ErrLogMake(-87, intSinseiNum, "")
                Case -3
                    ErrLogMake(-88, intSinseiNum, "")
                Case Else
                    ErrLogMake(-89, intSinseiNum, "")
            End Select
            ' The failure line includes the raw Zip32s result kept in strErrMsg. This is the only
            ' record of the actual value when the catch-all code -89 is logged.
            GSLogOut("×一括申請処理（個別） " & CStr(plngIndex + 1) & "セット目：zip32s() エラー。" & strErrMsg)
        Else
            ' This is the only assignment of 0. A caller sees success only when every pass
            ' finished and Zip32s returned 0.
            MFlngIkkatuSub = 0
        End If

' EndProc is reached three ways: by GoTo from a failed check, by falling through after the zip,
' and by Resume from ErrProc. The cleanup and the directory restore below run the same way in all
' three cases.
EndProc:
        ' From here on, a failed Kill or file check is skipped rather than raised. This keeps one
        ' locked or missing file from stopping the rest of the cleanup or the directory restore.
        On Error Resume Next
        ' Cleanup runs unless the ini file sets DeleteFile in section System to 0; the default of
        ' 1 turns it on. With 0, every work file in the application folder and WKdata is left
        ' behind after both success and failure.
        If GetPrivateProfileInt("System", "DeleteFile", 1, mstrIniFileName) <> 0 Then
            ' The wait runs once, before any cleanup delete, and its result has no effect on which
            ' files are deleted.
            lngWait = lngWaitB
            lngWaitRet = GFlngWaitTime(lngWait)
            ' ssig.xml in the application folder is never deleted inside the loop, so even after a
            ' normal finish this is where it is removed.
            If objFso.FileExists(My.Application.Info.DirectoryPath & "\ssig.xml") Then
                GSLogOut("・一括申請処理（個別） 証明データファイルを削除    ：" & My.Application.Info.DirectoryPath & "\ssig.xml")
                Kill(My.Application.Info.DirectoryPath & "\ssig.xml")
            End If
            ' signT.xml is deleted in each pass after signing, so it is normally found here only
            ' when a pass stopped before that delete.
            If objFso.FileExists(My.Application.Info.DirectoryPath & "\signT.xml") Then
                GSLogOut("・一括申請処理（個別） 署名対象ファイルを削除      ：" & My.Application.Info.DirectoryPath & "\signT.xml")
                Kill(My.Application.Info.DirectoryPath & "\signT.xml")
            End If
            ' kousei_01.xml remains in the application folder when crcuts or the rename to
            ' kousei.xml failed. It also remains when a pass stopped after renaming a structure
            ' file to this name and before the end-of-pass delete.
            If objFso.FileExists(My.Application.Info.DirectoryPath & "\kousei_01.xml") Then
                GSLogOut("・一括申請処理（個別） 構成管理ファイルを削除      ：" & My.Application.Info.DirectoryPath & "\kousei_01.xml")
                Kill(My.Application.Info.DirectoryPath & "\kousei_01.xml")
            End If
            ' This path is relative. It checks WKdata under the current directory, while the
            ' neighbouring checks use paths under the application folder.
            If objFso.FileExists("WKdata\kousei_01.xml") Then
                GSLogOut("・一括申請処理（個別） 構成管理ファイルを削除(2)   ：WKdata\kousei_01.xml")
                Kill("WKdata\kousei_01.xml")
            End If
            If objFso.FileExists(My.Application.Info.DirectoryPath & "\" & ptypItem.strFileName2) Then
                GSLogOut("・一括申請処理（個別） 申請書ファイルを削除        ：" & My.Application.Info.DirectoryPath & "\" & ptypItem.strFileName2)
                Kill(My.Application.Info.DirectoryPath & "\" & ptypItem.strFileName2)
            End If
            ' After a normal finish this field names the main form's structure file again. That
            ' file was renamed to kousei_01.xml on pass 0, so it is usually not found here.
            If objFso.FileExists(My.Application.Info.DirectoryPath & "\" & ptypItem.strKouseiInfoFileName2) Then
                GSLogOut("・一括申請処理（個別） 申請書ファイルの構成情報ファイルを削除        ：" & My.Application.Info.DirectoryPath & "\" & ptypItem.strKouseiInfoFileName2)
                Kill(My.Application.Info.DirectoryPath & "\" & ptypItem.strKouseiInfoFileName2)
            End If
            ' Each fixed slot is checked for both its attachment and its structure file under the
            ' _2 names they were copied in with. An attachment that was signed and deleted during
            ' its pass is simply not found.
            If objFso.FileExists(My.Application.Info.DirectoryPath & "\" & ptypItem.strTmpFileName1_2) Then
                GSLogOut("・一括申請処理（個別） 添付ファイル１を削除          ：" & My.Application.Info.DirectoryPath & "\" & ptypItem.strTmpFileName1_2)
                Kill(My.Application.Info.DirectoryPath & "\" & ptypItem.strTmpFileName1_2)
            End If
            ' An attachment's structure file is normally gone by now, because its pass renamed it
            ' to kousei_01.xml. It remains here mainly for a slot whose pass never ran.
            If objFso.FileExists(My.Application.Info.DirectoryPath & "\" & ptypItem.strTmpKouseiInfoFileName1_2) Then
                GSLogOut("・一括申請処理（個別） 添付ファイルの構成情報ファイル１を削除          ：" & My.Application.Info.DirectoryPath & "\" & ptypItem.strTmpKouseiInfoFileName1_2)
                Kill(My.Application.Info.DirectoryPath & "\" & ptypItem.strTmpKouseiInfoFileName1_2)
            End If
            If objFso.FileExists(My.Application.Info.DirectoryPath & "\" & ptypItem.strTmpFileName2_2) Then
                GSLogOut("・一括申請処理（個別） 添付ファイル２を削除          ：" & My.Application.Info.DirectoryPath & "\" & ptypItem.strTmpFileName2_2)
                Kill(My.Application.Info.DirectoryPath & "\" & ptypItem.strTmpFileName2_2)
            End If
            If objFso.FileExists(My.Application.Info.DirectoryPath & "\" & ptypItem.strTmpKouseiInfoFileName2_2) Then
                GSLogOut("・一括申請処理（個別） 添付ファイルの構成情報ファイル２を削除          ：" & My.Application.Info.DirectoryPath & "\" & ptypItem.strTmpKouseiInfoFileName2_2)
                Kill(My.Application.Info.DirectoryPath & "\" & ptypItem.strTmpKouseiInfoFileName2_2)
            End If
            If objFso.FileExists(My.Application.Info.DirectoryPath & "\" & ptypItem.strTmpFileName3_2) Then
                GSLogOut("・一括申請処理（個別） 添付ファイル３を削除          ：" & My.Application.Info.DirectoryPath & "\" & ptypItem.strTmpFileName3_2)
                Kill(My.Application.Info.DirectoryPath & "\" & ptypItem.strTmpFileName3_2)
            End If
            If objFso.FileExists(My.Application.Info.DirectoryPath & "\" & ptypItem.strTmpKouseiInfoFileName3_2) Then
                GSLogOut("・一括申請処理（個別） 添付ファイルの構成情報ファイル３を削除          ：" & My.Application.Info.DirectoryPath & "\" & ptypItem.strTmpKouseiInfoFileName3_2)
                Kill(My.Application.Info.DirectoryPath & "\" & ptypItem.strTmpKouseiInfoFileName3_2)
            End If
            If objFso.FileExists(My.Application.Info.DirectoryPath & "\" & ptypItem.strTmpFileName4_2) Then
                GSLogOut("・一括申請処理（個別） 添付ファイル４を削除          ：" & My.Application.Info.DirectoryPath & "\" & ptypItem.strTmpFileName4_2)
                Kill(My.Application.Info.DirectoryPath & "\" & ptypItem.strTmpFileName4_2)
            End If
            If objFso.FileExists(My.Application.Info.DirectoryPath & "\" & ptypItem.strTmpKouseiInfoFileName4_2) Then
                GSLogOut("・一括申請処理（個別） 添付ファイルの構成情報ファイル４を削除          ：" & My.Application.Info.DirectoryPath & "\" & ptypItem.strTmpKouseiInfoFileName4_2)
                Kill(My.Application.Info.DirectoryPath & "\" & ptypItem.strTmpKouseiInfoFileName4_2)
            End If
            If objFso.FileExists(My.Application.Info.DirectoryPath & "\" & ptypItem.strTmpFileName5_2) Then
                GSLogOut("・一括申請処理（個別） 添付ファイル５を削除          ：" & My.Application.Info.DirectoryPath & "\" & ptypItem.strTmpFileName5_2)
                Kill(My.Application.Info.DirectoryPath & "\" & ptypItem.strTmpFileName5_2)
            End If
            If objFso.FileExists(My.Application.Info.DirectoryPath & "\" & ptypItem.strTmpKouseiInfoFileName5_2) Then
                GSLogOut("・一括申請処理（個別） 添付ファイルの構成情報ファイル５を削除          ：" & My.Application.Info.DirectoryPath & "\" & ptypItem.strTmpKouseiInfoFileName5_2)
                Kill(My.Application.Info.DirectoryPath & "\" & ptypItem.strTmpKouseiInfoFileName5_2)
            End If
            If objFso.FileExists(My.Application.Info.DirectoryPath & "\" & ptypItem.strTmpFileName6_2) Then
                GSLogOut("・一括申請処理（個別） 添付ファイル６を削除          ：" & My.Application.Info.DirectoryPath & "\" & ptypItem.strTmpFileName6_2)
                Kill(My.Application.Info.DirectoryPath & "\" & ptypItem.strTmpFileName6_2)
            End If
            If objFso.FileExists(My.Application.Info.DirectoryPath & "\" & ptypItem.strTmpKouseiInfoFileName6_2) Then
                GSLogOut("・一括申請処理（個別） 添付ファイルの構成情報ファイル６を削除          ：" & My.Application.Info.DirectoryPath & "\" & ptypItem.strTmpKouseiInfoFileName6_2)
                Kill(My.Application.Info.DirectoryPath & "\" & ptypItem.strTmpKouseiInfoFileName6_2)
            End If
            If objFso.FileExists(My.Application.Info.DirectoryPath & "\" & ptypItem.strTmpFileName7_2) Then
                GSLogOut("・一括申請処理（個別） 添付ファイル７を削除          ：" & My.Application.Info.DirectoryPath & "\" & ptypItem.strTmpFileName7_2)
                Kill(My.Application.Info.DirectoryPath & "\" & ptypItem.strTmpFileName7_2)
            End If
            If objFso.FileExists(My.Application.Info.DirectoryPath & "\" & ptypItem.strTmpKouseiInfoFileName7_2) Then
                GSLogOut("・一括申請処理（個別） 添付ファイルの構成情報ファイル７を削除          ：" & My.Application.Info.DirectoryPath & "\" & ptypItem.strTmpKouseiInfoFileName7_2)
                Kill(My.Application.Info.DirectoryPath & "\" & ptypItem.strTmpKouseiInfoFileName7_2)
            End If
            If objFso.FileExists(My.Application.Info.DirectoryPath & "\" & ptypItem.strTmpFileName8_2) Then
                GSLogOut("・一括申請処理（個別） 添付ファイル８を削除          ：" & My.Application.Info.DirectoryPath & "\" & ptypItem.strTmpFileName8_2)
                Kill(My.Application.Info.DirectoryPath & "\" & ptypItem.strTmpFileName8_2)
            End If
            If objFso.FileExists(My.Application.Info.DirectoryPath & "\" & ptypItem.strTmpKouseiInfoFileName8_2) Then
                GSLogOut("・一括申請処理（個別） 添付ファイルの構成情報ファイル８を削除          ：" & My.Application.Info.DirectoryPath & "\" & ptypItem.strTmpKouseiInfoFileName8_2)
                Kill(My.Application.Info.DirectoryPath & "\" & ptypItem.strTmpKouseiInfoFileName8_2)
            End If
            If objFso.FileExists(My.Application.Info.DirectoryPath & "\" & ptypItem.strTmpFileName9_2) Then
                GSLogOut("・一括申請処理（個別） 添付ファイル９を削除          ：" & My.Application.Info.DirectoryPath & "\" & ptypItem.strTmpFileName9_2)
                Kill(My.Application.Info.DirectoryPath & "\" & ptypItem.strTmpFileName9_2)
            End If
            If objFso.FileExists(My.Application.Info.DirectoryPath & "\" & ptypItem.strTmpKouseiInfoFileName9_2) Then
                GSLogOut("・一括申請処理（個別） 添付ファイルの構成情報ファイル９を削除          ：" & My.Application.Info.DirectoryPath & "\" & ptypItem.strTmpKouseiInfoFileName9_2)
                Kill(My.Application.Info.DirectoryPath & "\" & ptypItem.strTmpKouseiInfoFileName9_2)
            End If
            If objFso.FileExists(My.Application.Info.DirectoryPath & "\" & ptypItem.strTmpFileName10_2) Then
                GSLogOut("・一括申請処理（個別） 添付ファイル１０を削除          ：" & My.Application.Info.DirectoryPath & "\" & ptypItem.strTmpFileName10_2)
                Kill(My.Application.Info.DirectoryPath & "\" & ptypItem.strTmpFileName10_2)
            End If
            If objFso.FileExists(My.Application.Info.DirectoryPath & "\" & ptypItem.strTmpKouseiInfoFileName10_2) Then
                GSLogOut("・一括申請処理（個別） 添付ファイルの構成情報ファイル１０を削除          ：" & My.Application.Info.DirectoryPath & "\" & ptypItem.strTmpKouseiInfoFileName10_2)
                Kill(My.Application.Info.DirectoryPath & "\" & ptypItem.strTmpKouseiInfoFileName10_2)
            End If
            If objFso.FileExists(My.Application.Info.DirectoryPath & "\" & ptypItem.strTmpFileName11_2) Then
                GSLogOut("・一括申請処理（個別） 添付ファイル１１を削除          ：" & My.Application.Info.DirectoryPath & "\" & ptypItem.strTmpFileName11_2)
                Kill(My.Application.Info.DirectoryPath & "\" & ptypItem.strTmpFileName11_2)
            End If
            If objFso.FileExists(My.Application.Info.DirectoryPath & "\" & ptypItem.strTmpKouseiInfoFileName11_2) Then
                GSLogOut("・一括申請処理（個別） 添付ファイルの構成情報ファイル１１を削除          ：" & My.Application.Info.DirectoryPath & "\" & ptypItem.strTmpKouseiInfoFileName11_2)
                Kill(My.Application.Info.DirectoryPath & "\" & ptypItem.strTmpKouseiInfoFileName11_2)
            End If
            If objFso.FileExists(My.Application.Info.DirectoryPath & "\" & ptypItem.strTmpFileName12_2) Then
                GSLogOut("・一括申請処理（個別） 添付ファイル１２を削除          ：" & My.Application.Info.DirectoryPath & "\" & ptypItem.strTmpFileName12_2)
                Kill(My.Application.Info.DirectoryPath & "\" & ptypItem.strTmpFileName12_2)
            End If
            If objFso.FileExists(My.Application.Info.DirectoryPath & "\" & ptypItem.strTmpKouseiInfoFileName12_2) Then
                GSLogOut("・一括申請処理（個別） 添付ファイルの構成情報ファイル１２を削除          ：" & My.Application.Info.DirectoryPath & "\" & ptypItem.strTmpKouseiInfoFileName12_2)
                Kill(My.Application.Info.DirectoryPath & "\" & ptypItem.strTmpKouseiInfoFileName12_2)
            End If
            If objFso.FileExists(My.Application.Info.DirectoryPath & "\" & ptypItem.strTmpFileName13_2) Then
                GSLogOut("・一括申請処理（個別） 添付ファイル１３を削除          ：" & My.Application.Info.DirectoryPath & "\" & ptypItem.strTmpFileName13_2)
                Kill(My.Application.Info.DirectoryPath & "\" & ptypItem.strTmpFileName13_2)
            End If
            If objFso.FileExists(My.Application.Info.DirectoryPath & "\" & ptypItem.strTmpKouseiInfoFileName13_2) Then
                GSLogOut("・一括申請処理（個別） 添付ファイルの構成情報ファイル１３を削除          ：" & My.Application.Info.DirectoryPath & "\" & ptypItem.strTmpKouseiInfoFileName13_2)
                Kill(My.Application.Info.DirectoryPath & "\" & ptypItem.strTmpKouseiInfoFileName13_2)
            End If
            If objFso.FileExists(My.Application.Info.DirectoryPath & "\" & ptypItem.strTmpFileName14_2) Then
                GSLogOut("・一括申請処理（個別） 添付ファイル１４を削除          ：" & My.Application.Info.DirectoryPath & "\" & ptypItem.strTmpFileName14_2)
                Kill(My.Application.Info.DirectoryPath & "\" & ptypItem.strTmpFileName14_2)
            End If
            If objFso.FileExists(My.Application.Info.DirectoryPath & "\" & ptypItem.strTmpKouseiInfoFileName14_2) Then
                GSLogOut("・一括申請処理（個別） 添付ファイルの構成情報ファイル１４を削除          ：" & My.Application.Info.DirectoryPath & "\" & ptypItem.strTmpKouseiInfoFileName14_2)
                Kill(My.Application.Info.DirectoryPath & "\" & ptypItem.strTmpKouseiInfoFileName14_2)
            End If
            If objFso.FileExists(My.Application.Info.DirectoryPath & "\" & ptypItem.strTmpFileName15_2) Then
                GSLogOut("・一括申請処理（個別） 添付ファイル１５を削除          ：" & My.Application.Info.DirectoryPath & "\" & ptypItem.strTmpFileName15_2)
                Kill(My.Application.Info.DirectoryPath & "\" & ptypItem.strTmpFileName15_2)
            End If
            If objFso.FileExists(My.Application.Info.DirectoryPath & "\" & ptypItem.strTmpKouseiInfoFileName15_2) Then
                GSLogOut("・一括申請処理（個別） 添付ファイルの構成情報ファイル１５を削除          ：" & My.Application.Info.DirectoryPath & "\" & ptypItem.strTmpKouseiInfoFileName15_2)
                Kill(My.Application.Info.DirectoryPath & "\" & ptypItem.strTmpKouseiInfoFileName15_2)
            End If
            If objFso.FileExists(My.Application.Info.DirectoryPath & "\" & ptypItem.strTmpFileName16_2) Then
                GSLogOut("・一括申請処理（個別） 添付ファイル１６を削除          ：" & My.Application.Info.DirectoryPath & "\" & ptypItem.strTmpFileName16_2)
                Kill(My.Application.Info.DirectoryPath & "\" & ptypItem.strTmpFileName16_2)
            End If
            If objFso.FileExists(My.Application.Info.DirectoryPath & "\" & ptypItem.strTmpKouseiInfoFileName16_2) Then
                GSLogOut("・一括申請処理（個別） 添付ファイルの構成情報ファイル１６を削除          ：" & My.Application.Info.DirectoryPath & "\" & ptypItem.strTmpKouseiInfoFileName16_2)
                Kill(My.Application.Info.DirectoryPath & "\" & ptypItem.strTmpKouseiInfoFileName16_2)
            End If
            If objFso.FileExists(My.Application.Info.DirectoryPath & "\" & ptypItem.strTmpFileName17_2) Then
                GSLogOut("・一括申請処理（個別） 添付ファイル１７を削除          ：" & My.Application.Info.DirectoryPath & "\" & ptypItem.strTmpFileName17_2)
                Kill(My.Application.Info.DirectoryPath & "\" & ptypItem.strTmpFileName17_2)
            End If
            If objFso.FileExists(My.Application.Info.DirectoryPath & "\" & ptypItem.strTmpKouseiInfoFileName17_2) Then
                GSLogOut("・一括申請処理（個別） 添付ファイルの構成情報ファイル１７を削除          ：" & My.Application.Info.DirectoryPath & "\" & ptypItem.strTmpKouseiInfoFileName17_2)
                Kill(My.Application.Info.DirectoryPath & "\" & ptypItem.strTmpKouseiInfoFileName17_2)
            End If
            If objFso.FileExists(My.Application.Info.DirectoryPath & "\" & ptypItem.strTmpFileName18_2) Then
                GSLogOut("・一括申請処理（個別） 添付ファイル１８を削除          ：" & My.Application.Info.DirectoryPath & "\" & ptypItem.strTmpFileName18_2)
                Kill(My.Application.Info.DirectoryPath & "\" & ptypItem.strTmpFileName18_2)
            End If
            If objFso.FileExists(My.Application.Info.DirectoryPath & "\" & ptypItem.strTmpKouseiInfoFileName18_2) Then
                GSLogOut("・一括申請処理（個別） 添付ファイルの構成情報ファイル１８を削除          ：" & My.Application.Info.DirectoryPath & "\" & ptypItem.strTmpKouseiInfoFileName18_2)
                Kill(My.Application.Info.DirectoryPath & "\" & ptypItem.strTmpKouseiInfoFileName18_2)
            End If
            If objFso.FileExists(My.Application.Info.DirectoryPath & "\" & ptypItem.strTmpFileName19_2) Then
                GSLogOut("・一括申請処理（個別） 添付ファイル１９を削除          ：" & My.Application.Info.DirectoryPath & "\" & ptypItem.strTmpFileName19_2)
                Kill(My.Application.Info.DirectoryPath & "\" & ptypItem.strTmpFileName19_2)
            End If
            If objFso.FileExists(My.Application.Info.DirectoryPath & "\" & ptypItem.strTmpKouseiInfoFileName19_2) Then
                GSLogOut("・一括申請処理（個別） 添付ファイルの構成情報ファイル１９を削除          ：" & My.Application.Info.DirectoryPath & "\" & ptypItem.strTmpKouseiInfoFileName19_2)
                Kill(My.Application.Info.DirectoryPath & "\" & ptypItem.strTmpKouseiInfoFileName19_2)
            End If
            If objFso.FileExists(My.Application.Info.DirectoryPath & "\" & ptypItem.strTmpFileName20_2) Then
                GSLogOut("・一括申請処理（個別） 添付ファイル２０を削除          ：" & My.Application.Info.DirectoryPath & "\" & ptypItem.strTmpFileName20_2)
                Kill(My.Application.Info.DirectoryPath & "\" & ptypItem.strTmpFileName20_2)
            End If
            If objFso.FileExists(My.Application.Info.DirectoryPath & "\" & ptypItem.strTmpKouseiInfoFileName20_2) Then
                GSLogOut("・一括申請処理（個別） 添付ファイルの構成情報ファイル２０を削除          ：" & My.Application.Info.DirectoryPath & "\" & ptypItem.strTmpKouseiInfoFileName20_2)
                Kill(My.Application.Info.DirectoryPath & "\" & ptypItem.strTmpKouseiInfoFileName20_2)
            End If
            If objFso.FileExists(My.Application.Info.DirectoryPath & "\" & ptypItem.strTmpFileName21_2) Then
                GSLogOut("・一括申請処理（個別） 添付ファイル２１を削除          ：" & My.Application.Info.DirectoryPath & "\" & ptypItem.strTmpFileName21_2)
                Kill(My.Application.Info.DirectoryPath & "\" & ptypItem.strTmpFileName21_2)
            End If
            If objFso.FileExists(My.Application.Info.DirectoryPath & "\" & ptypItem.strTmpKouseiInfoFileName21_2) Then
                GSLogOut("・一括申請処理（個別） 添付ファイルの構成情報ファイル２１を削除          ：" & My.Application.Info.DirectoryPath & "\" & ptypItem.strTmpKouseiInfoFileName21_2)
                Kill(My.Application.Info.DirectoryPath & "\" & ptypItem.strTmpKouseiInfoFileName21_2)
            End If
            If objFso.FileExists(My.Application.Info.DirectoryPath & "\" & ptypItem.strTmpFileName22_2) Then
                GSLogOut("・一括申請処理（個別） 添付ファイル２２を削除          ：" & My.Application.Info.DirectoryPath & "\" & ptypItem.strTmpFileName22_2)
                Kill(My.Application.Info.DirectoryPath & "\" & ptypItem.strTmpFileName22_2)
            End If
            If objFso.FileExists(My.Application.Info.DirectoryPath & "\" & ptypItem.strTmpKouseiInfoFileName22_2) Then
                GSLogOut("・一括申請処理（個別） 添付ファイルの構成情報ファイル２２を削除          ：" & My.Application.Info.DirectoryPath & "\" & ptypItem.strTmpKouseiInfoFileName22_2)
                Kill(My.Application.Info.DirectoryPath & "\" & ptypItem.strTmpKouseiInfoFileName22_2)
            End If
            If objFso.FileExists(My.Application.Info.DirectoryPath & "\" & ptypItem.strTmpFileName23_2) Then
                GSLogOut("・一括申請処理（個別） 添付ファイル２３を削除          ：" & My.Application.Info.DirectoryPath & "\" & ptypItem.strTmpFileName23_2)
                Kill(My.Application.Info.DirectoryPath & "\" & ptypItem.strTmpFileName23_2)
            End If
            If objFso.FileExists(My.Application.Info.DirectoryPath & "\" & ptypItem.strTmpKouseiInfoFileName23_2) Then
                GSLogOut("・一括申請処理（個別） 添付ファイルの構成情報ファイル２３を削除          ：" & My.Application.Info.DirectoryPath & "\" & ptypItem.strTmpKouseiInfoFileName23_2)
                Kill(My.Application.Info.DirectoryPath & "\" & ptypItem.strTmpKouseiInfoFileName23_2)
            End If
            If objFso.FileExists(My.Application.Info.DirectoryPath & "\" & ptypItem.strTmpFileName24_2) Then
                GSLogOut("・一括申請処理（個別） 添付ファイル２４を削除          ：" & My.Application.Info.DirectoryPath & "\" & ptypItem.strTmpFileName24_2)
                Kill(My.Application.Info.DirectoryPath & "\" & ptypItem.strTmpFileName24_2)
            End If
            If objFso.FileExists(My.Application.Info.DirectoryPath & "\" & ptypItem.strTmpKouseiInfoFileName24_2) Then
                GSLogOut("・一括申請処理（個別） 添付ファイルの構成情報ファイル２４を削除          ：" & My.Application.Info.DirectoryPath & "\" & ptypItem.strTmpKouseiInfoFileName24_2)
                Kill(My.Application.Info.DirectoryPath & "\" & ptypItem.strTmpKouseiInfoFileName24_2)
            End If
            If objFso.FileExists(My.Application.Info.DirectoryPath & "\" & ptypItem.strTmpFileName25_2) Then
                GSLogOut("・一括申請処理（個別） 添付ファイル２５を削除          ：" & My.Application.Info.DirectoryPath & "\" & ptypItem.strTmpFileName25_2)
                Kill(My.Application.Info.DirectoryPath & "\" & ptypItem.strTmpFileName25_2)
            End If
            If objFso.FileExists(My.Application.Info.DirectoryPath & "\" & ptypItem.strTmpKouseiInfoFileName25_2) Then
                GSLogOut("・一括申請処理（個別） 添付ファイルの構成情報ファイル２５を削除          ：" & My.Application.Info.DirectoryPath & "\" & ptypItem.strTmpKouseiInfoFileName25_2)
                Kill(My.Application.Info.DirectoryPath & "\" & ptypItem.strTmpKouseiInfoFileName25_2)
            End If
            If objFso.FileExists(My.Application.Info.DirectoryPath & "\" & ptypItem.strTmpFileName26_2) Then
                GSLogOut("・一括申請処理（個別） 添付ファイル２６を削除          ：" & My.Application.Info.DirectoryPath & "\" & ptypItem.strTmpFileName26_2)
                Kill(My.Application.Info.DirectoryPath & "\" & ptypItem.strTmpFileName26_2)
            End If
            If objFso.FileExists(My.Application.Info.DirectoryPath & "\" & ptypItem.strTmpKouseiInfoFileName26_2) Then
                GSLogOut("・一括申請処理（個別） 添付ファイルの構成情報ファイル２６を削除          ：" & My.Application.Info.DirectoryPath & "\" & ptypItem.strTmpKouseiInfoFileName26_2)
                Kill(My.Application.Info.DirectoryPath & "\" & ptypItem.strTmpKouseiInfoFileName26_2)
            End If
            If objFso.FileExists(My.Application.Info.DirectoryPath & "\" & ptypItem.strTmpFileName27_2) Then
                GSLogOut("・一括申請処理（個別） 添付ファイル２７を削除          ：" & My.Application.Info.DirectoryPath & "\" & ptypItem.strTmpFileName27_2)
                Kill(My.Application.Info.DirectoryPath & "\" & ptypItem.strTmpFileName27_2)
            End If
            If objFso.FileExists(My.Application.Info.DirectoryPath & "\" & ptypItem.strTmpKouseiInfoFileName27_2) Then
                GSLogOut("・一括申請処理（個別） 添付ファイルの構成情報ファイル２７を削除          ：" & My.Application.Info.DirectoryPath & "\" & ptypItem.strTmpKouseiInfoFileName27_2)
                Kill(My.Application.Info.DirectoryPath & "\" & ptypItem.strTmpKouseiInfoFileName27_2)
            End If
            If objFso.FileExists(My.Application.Info.DirectoryPath & "\" & ptypItem.strTmpFileName28_2) Then
                GSLogOut("・一括申請処理（個別） 添付ファイル２８を削除          ：" & My.Application.Info.DirectoryPath & "\" & ptypItem.strTmpFileName28_2)
                Kill(My.Application.Info.DirectoryPath & "\" & ptypItem.strTmpFileName28_2)
            End If
            If objFso.FileExists(My.Application.Info.DirectoryPath & "\" & ptypItem.strTmpKouseiInfoFileName28_2) Then
                GSLogOut("・一括申請処理（個別） 添付ファイルの構成情報ファイル２８を削除          ：" & My.Application.Info.DirectoryPath & "\" & ptypItem.strTmpKouseiInfoFileName28_2)
                Kill(My.Application.Info.DirectoryPath & "\" & ptypItem.strTmpKouseiInfoFileName28_2)
            End If
            If objFso.FileExists(My.Application.Info.DirectoryPath & "\" & ptypItem.strTmpFileName29_2) Then
                GSLogOut("・一括申請処理（個別） 添付ファイル２９を削除          ：" & My.Application.Info.DirectoryPath & "\" & ptypItem.strTmpFileName29_2)
                Kill(My.Application.Info.DirectoryPath & "\" & ptypItem.strTmpFileName29_2)
            End If
            If objFso.FileExists(My.Application.Info.DirectoryPath & "\" & ptypItem.strTmpKouseiInfoFileName29_2) Then
                GSLogOut("・一括申請処理（個別） 添付ファイルの構成情報ファイル２９を削除          ：" & My.Application.Info.DirectoryPath & "\" & ptypItem.strTmpKouseiInfoFileName29_2)
                Kill(My.Application.Info.DirectoryPath & "\" & ptypItem.strTmpKouseiInfoFileName29_2)
            End If
            If objFso.FileExists(My.Application.Info.DirectoryPath & "\" & ptypItem.strTmpFileName30_2) Then
                GSLogOut("・一括申請処理（個別） 添付ファイル３０を削除          ：" & My.Application.Info.DirectoryPath & "\" & ptypItem.strTmpFileName30_2)
                Kill(My.Application.Info.DirectoryPath & "\" & ptypItem.strTmpFileName30_2)
            End If
            If objFso.FileExists(My.Application.Info.DirectoryPath & "\" & ptypItem.strTmpKouseiInfoFileName30_2) Then
                GSLogOut("・一括申請処理（個別） 添付ファイルの構成情報ファイル３０を削除          ：" & My.Application.Info.DirectoryPath & "\" & ptypItem.strTmpKouseiInfoFileName30_2)
                Kill(My.Application.Info.DirectoryPath & "\" & ptypItem.strTmpKouseiInfoFileName30_2)
            End If
            If objFso.FileExists(My.Application.Info.DirectoryPath & "\" & ptypItem.strTmpFileName31_2) Then
                GSLogOut("・一括申請処理（個別） 添付ファイル３１を削除          ：" & My.Application.Info.DirectoryPath & "\" & ptypItem.strTmpFileName31_2)
                Kill(My.Application.Info.DirectoryPath & "\" & ptypItem.strTmpFileName31_2)
            End If
            If objFso.FileExists(My.Application.Info.DirectoryPath & "\" & ptypItem.strTmpKouseiInfoFileName31_2) Then
                GSLogOut("・一括申請処理（個別） 添付ファイルの構成情報ファイル３１を削除          ：" & My.Application.Info.DirectoryPath & "\" & ptypItem.strTmpKouseiInfoFileName31_2)
                Kill(My.Application.Info.DirectoryPath & "\" & ptypItem.strTmpKouseiInfoFileName31_2)
            End If
            If objFso.FileExists(My.Application.Info.DirectoryPath & "\" & ptypItem.strTmpFileName32_2) Then
                GSLogOut("・一括申請処理（個別） 添付ファイル３２を削除          ：" & My.Application.Info.DirectoryPath & "\" & ptypItem.strTmpFileName32_2)
                Kill(My.Application.Info.DirectoryPath & "\" & ptypItem.strTmpFileName32_2)
            End If
            If objFso.FileExists(My.Application.Info.DirectoryPath & "\" & ptypItem.strTmpKouseiInfoFileName32_2) Then
                GSLogOut("・一括申請処理（個別） 添付ファイルの構成情報ファイル３２を削除          ：" & My.Application.Info.DirectoryPath & "\" & ptypItem.strTmpKouseiInfoFileName32_2)
                Kill(My.Application.Info.DirectoryPath & "\" & ptypItem.strTmpKouseiInfoFileName32_2)
            End If
            ' All 257 entries are checked. An empty name gives just the application folder path,
            ' for which FileExists returns False, so nothing is deleted for it.
            For lngDelIdx = 0 To 256
                If objFso.FileExists(My.Application.Info.DirectoryPath & "\" & ptypItem.strTmpFileName99_2(lngDelIdx)) Then
                    GSLogOut("・一括申請処理（個別） 添付ファイル９９(" & CStr(lngDelIdx) & ")を削除          ：" & My.Application.Info.DirectoryPath & "\" & ptypItem.strTmpFileName99_2(lngDelIdx))
                    Kill(My.Application.Info.DirectoryPath & "\" & ptypItem.strTmpFileName99_2(lngDelIdx))
                End If
                If objFso.FileExists(My.Application.Info.DirectoryPath & "\" & ptypItem.strTmpKouseiInfoFileName99_2(lngDelIdx)) Then
                    GSLogOut("・一括申請処理（個別） 添付ファイルの構成情報ファイル９９(" & CStr(lngDelIdx) & ")を削除          ：" & My.Application.Info.DirectoryPath & "\" & ptypItem.strTmpKouseiInfoFileName99_2(lngDelIdx))
                    Kill(My.Application.Info.DirectoryPath & "\" & ptypItem.strTmpKouseiInfoFileName99_2(lngDelIdx))
                End If
            Next
            ' crWork.xml is the work file named in the crcuts call, looked for here under the
            ' application folder.
            If objFso.FileExists(My.Application.Info.DirectoryPath & "\crWork.xml") Then
                GSLogOut("・一括申請処理（個別） キャリッジリターン作業領域ファイルを削除  ：" & My.Application.Info.DirectoryPath & "\crWork.xml")
                Kill(My.Application.Info.DirectoryPath & "\crWork.xml")
            End If
            ' The WKdata files below are deleted at the end of every pass that completes. They are
            ' therefore found here only after a pass stopped partway.
            If objFso.FileExists(My.Application.Info.DirectoryPath & "\WKdata\dig.txt") Then
                GSLogOut("・一括申請処理（個別） ダイジェストファイルを削除  ：" & My.Application.Info.DirectoryPath & "\WKdata\dig.txt")
                Kill(My.Application.Info.DirectoryPath & "\WKdata\dig.txt")
            End If
            If objFso.FileExists(My.Application.Info.DirectoryPath & "\WKdata\shou.txt") Then
                GSLogOut("・一括申請処理（個別） 証明書ファイルを削除        ：" & My.Application.Info.DirectoryPath & "\WKdata\shou.txt")
                Kill(My.Application.Info.DirectoryPath & "\WKdata\shou.txt")
            End If
            ' Within each pass the numbered copies 2 to 5 are found by a Dir loop, while cleanup
            ' tests shou_1 to shou_5 one by one by their absolute paths.
            If objFso.FileExists(My.Application.Info.DirectoryPath & "\WKdata\shou_1.txt") Then
                GSLogOut("・一括申請処理（個別） 証明書ファイル１を削除        ：" & My.Application.Info.DirectoryPath & "\WKdata\shou_1.txt")
                Kill(My.Application.Info.DirectoryPath & "\WKdata\shou_1.txt")
            End If
            If objFso.FileExists(My.Application.Info.DirectoryPath & "\WKdata\shou_2.txt") Then
                GSLogOut("・一括申請処理（個別） 証明書ファイル２を削除        ：" & My.Application.Info.DirectoryPath & "\WKdata\shou_2.txt")
                Kill(My.Application.Info.DirectoryPath & "\WKdata\shou_2.txt")
            End If
            If objFso.FileExists(My.Application.Info.DirectoryPath & "\WKdata\shou_3.txt") Then
                GSLogOut("・一括申請処理（個別） 証明書ファイル３を削除        ：" & My.Application.Info.DirectoryPath & "\WKdata\shou_3.txt")
                Kill(My.Application.Info.DirectoryPath & "\WKdata\shou_3.txt")
            End If
            If objFso.FileExists(My.Application.Info.DirectoryPath & "\WKdata\shou_4.txt") Then
                GSLogOut("・一括申請処理（個別） 証明書ファイル４を削除        ：" & My.Application.Info.DirectoryPath & "\WKdata\shou_4.txt")
                Kill(My.Application.Info.DirectoryPath & "\WKdata\shou_4.txt")
            End If
            If objFso.FileExists(My.Application.Info.DirectoryPath & "\WKdata\shou_5.txt") Then
                GSLogOut("・一括申請処理（個別） 証明書ファイル５を削除        ：" & My.Application.Info.DirectoryPath & "\WKdata\shou_5.txt")
                Kill(My.Application.Info.DirectoryPath & "\WKdata\shou_5.txt")
            End If
            ' sigdt.txt and sigdt_1 to sigdt_5 are checked the same way as the shou files above,
            ' each only if FileExists reports it.
            If objFso.FileExists(My.Application.Info.DirectoryPath & "\WKdata\sigdt.txt") Then
                GSLogOut("・一括申請処理（個別） 署名値ファイルを削除        ：" & My.Application.Info.DirectoryPath & "\WKdata\sigdt.txt")
                Kill(My.Application.Info.DirectoryPath & "\WKdata\sigdt.txt")
            End If
            If objFso.FileExists(My.Application.Info.DirectoryPath & "\WKdata\sigdt_1.txt") Then
                GSLogOut("・一括申請処理（個別） 署名値ファイル１を削除        ：" & My.Application.Info.DirectoryPath & "\WKdata\sigdt_1.txt")
                Kill(My.Application.Info.DirectoryPath & "\WKdata\sigdt_1.txt")
            End If
            If objFso.FileExists(My.Application.Info.DirectoryPath & "\WKdata\sigdt_2.txt") Then
                GSLogOut("・一括申請処理（個別） 署名値ファイル２を削除        ：" & My.Application.Info.DirectoryPath & "\WKdata\sigdt_2.txt")
                Kill(My.Application.Info.DirectoryPath & "\WKdata\sigdt_2.txt")
            End If
            If objFso.FileExists(My.Application.Info.DirectoryPath & "\WKdata\sigdt_3.txt") Then
                GSLogOut("・一括申請処理（個別） 署名値ファイル３を削除        ：" & My.Application.Info.DirectoryPath & "\WKdata\sigdt_3.txt")
                Kill(My.Application.Info.DirectoryPath & "\WKdata\sigdt_3.txt")
            End If
            If objFso.FileExists(My.Application.Info.DirectoryPath & "\WKdata\sigdt_4.txt") Then
                GSLogOut("・一括申請処理（個別） 署名値ファイル４を削除        ：" & My.Application.Info.DirectoryPath & "\WKdata\sigdt_4.txt")
                Kill(My.Application.Info.DirectoryPath & "\WKdata\sigdt_4.txt")
            End If
            If objFso.FileExists(My.Application.Info.DirectoryPath & "\WKdata\sigdt_5.txt") Then
                GSLogOut("・一括申請処理（個別） 署名値ファイル５を削除        ：" & My.Application.Info.DirectoryPath & "\WKdata\sigdt_5.txt")
                Kill(My.Application.Info.DirectoryPath & "\WKdata\sigdt_5.txt")
            End If
            ' mstrSendKouseiKanriFileName holds only the name from the last pass that reached 917
            ' or 926. So only that one send structure file in WKdata is removed here.
            If objFso.FileExists(My.Application.Info.DirectoryPath & "\WKdata\" & mstrSendKouseiKanriFileName) Then
                GSLogOut("・一括申請処理（個別） 送信用構成管理ファイルを削除：" & My.Application.Info.DirectoryPath & "\WKdata\" & mstrSendKouseiKanriFileName)
                Kill(My.Application.Info.DirectoryPath & "\WKdata\" & mstrSendKouseiKanriFileName)
            End If
        End If

        ' The directory saved at 58 is restored on every exit path, both success and failure.
        ChangeDir(strCurDir)

        ' The closing line reflects the function's result at this point. A folder check that
        ' returned its own non-zero code is therefore also logged as an abnormal end.
        If MFlngIkkatuSub = 0 Then
            GSLogOut("○一括申請処理（個別） 正常終了")
        Else
            GSLogOut("×一括申請処理（個別） 異常終了")
        End If
        ' Exit Function keeps the normal path from running into ErrProc below.
        Exit Function

' Any runtime error in the steps above lands here. It is logged, then execution resumes at
' EndProc, so cleanup and the directory restore still run and the result stays -1.
ErrProc:
        ' Err still describes the runtime error that caused the jump, so its number and
        ' description identify the failing statement's error.
        GSLogOut("×一括申請処理（個別） エラー " & CStr(Err.Number) & "：" & Err.Description)
        ' Resume, unlike GoTo, ends the error-handling state. This lets the On Error Resume Next
        ' at EndProc take effect for the cleanup that follows.
        Resume EndProc
    End Function

End Module
