' Builds one ZIP package per application case listed in ikkatsubase2.dat under the configured base
' folder, then removes the work folders and reports the outcome through ErrLogMake. Main reads the
' ini settings, splits every input line into strFileData and derives the case count. For each
' case, ShiftSinseiFileCompSet fills the reused ikkatuFileUnit and sinsei objects, and their names
' are copied into that case's slot of every ikkatuFileSet array. Only after all cases are built
' and a computed wait has passed does a second loop hand each case to ZipMakeSingle or ZipMake,
' chosen by its application file name. Module-level values such as intSinseiNum, BubunHoseiFlg,
' intFolderNum, intArrayNum and intMakeZipCot carry per-case state between these steps, so each is
' set just before the call that follows it.
Option Strict Off
Option Explicit On
Imports System.Threading

Partial Module basIkkatuRun

    ''' <summary>
    ''' Main is the entry point and runs the whole batch once; the single-threaded apartment suits
    ''' the Windows Forms calls it makes, such as Application.DoEvents. Every handled error logs
    ''' through ErrLogMake and leaves with Exit Sub, and there is no Try block, so an exception from
    ''' any call ends the run.
    ''' </summary>
    <STAThread()>
    Public Sub Main()
        ' Per-case wait amount from the WaitA key; the wait before zipping is this value times the
        ' case count, plus Wait01_B.
        Dim Wait01_A As Integer
        ' Fixed wait amount from the WaitB key, added once to the wait before zipping and also
        ' copied to lngWaitB.
        Dim Wait01_B As Integer
        ' Reused as the line index while reading and parsing, then as the 1-based case number in
        ' each case loop.
        Dim WkFileNo As Short
        ' Number of lines read from the input file; strFileData rows 0 to WkFileMax - 1 hold them.
        Dim WkFileMax As Short
        ' Number of cases, and so of ZIP packages, derived from the line count; every per-case
        ' array is sized to it and indexed by case number minus one.
        Dim WkZipCo As Short
        ' Count of input lines whose third field is "3" to "6"; these lines are taken out of the
        ' pair count that gives WkZipCo.
        Dim WkSheetCo As Short
        ' Extra row offset added to later cases' row indices when a case's ID takes more rows than
        ' the usual pair; it only grows as cases are processed.
        Dim AddCo As Short
        Dim SuuCo As Short
        ' Row index of the current case's first line, 2n - 1 + AddCo for case n.
        Dim ArySeq As Short
        ' Return code of the build, wait and ZIP calls; zero means success everywhere it is
        ' tested.
        Dim FlngRtn As Short
        ' BubunHoseiFlg value recorded per case in the build loop and restored in the ZIP loop,
        ' because the global is overwritten by each later case.
        Dim WkHoseiFlg() As Integer
        Dim WaitTimeTmp As Long

        ' Created once and reused for every case; its fields are reset at the start of each build
        ' iteration so one case's file names cannot carry into the next.
        Dim ikkatuFileUnit As New ikkatuFileSetUnit
        Dim ikkatuFileNameSet As String

        ' Also reused across cases; only its strSinseiFileName is read back here, after being
        ' cleared for each case.
        Dim sinsei As New ikkatuSinFileUnit

        ' Row index of the line after the case's first line, 2n + AddCo for case n; the row after
        ' this one is passed to the builder as well.
        Dim SinCoNum As Short
        Dim strBaseFolder As String

        ' Buffer for the two wait settings; it is preset to each default before its read.
        Dim WaitTmp As String
        ' Field 1 of the first input line; its folder part must pass the folder check, and the
        ' whole value is passed to both ZIP builders.
        Dim strBSName As String

        Dim IniFilePath As String
        Dim FileNo As Short
        ' Fields of one parsed line as EditLineData returns them.
        Dim ArrayField() As String
        Dim Xcnt As Short
        Dim SheetCo As Short
        Dim ikkatuFileSet As basIkkatuRun.IkkatuFileSet
        ' Raw input lines, grown by one slot for each line read.
        Dim strWklString() As String
        ' Folder part of strBSName, checked before any case is built.
        Dim strDirXX As String

        Dim i As Integer
        Dim j As Integer

        ' Holds per-case columns: each array member gets one element per case, filled in the build
        ' loop and read by the ZIP builders.
        ikkatuFileSet = New basIkkatuRun.IkkatuFileSet


        ' Lets pending window messages run and yields briefly before logging starts.
        System.Windows.Forms.Application.DoEvents()    '<== 処理を横取りして表示に回したりするらしい。ww
        System.Threading.Thread.Sleep(1) 'ちょっとだけ処理をまってやる。ww


        ' Opens the log before the first GSLogOut call.
        GSLogStart()

        ' Same short pause after the log is opened.
        System.Windows.Forms.Application.DoEvents()    '<== 処理を横取りして表示に回したりするらしい。ww
        System.Threading.Thread.Sleep(2) 'ちょっとだけ処理をまってやる。ww

        GSLogOut("◆一括申請ＺＩＰファイル作成処理開始◆")

        ' Counters are reset before any step that might log; intSinseiNum is the case number
        ' ErrLogMake receives, so errors raised before the build loop report 0.
        intErrLogCot = 0
        intSinseiNum = 0

        intSregovfList = 0

        ' AllxmlCut runs on the application folder before any input is read.
        SuuCo = AllxmlCut(My.Application.Info.DirectoryPath)

        ' The settings file sits beside the executable and shares its assembly name, e.g.
        ' appdir\name.ini for an assembly called name.
        IniFilePath = My.Application.Info.DirectoryPath & "\" & My.Application.Info.AssemblyName & ".ini"

        'BaseFolder
        Call GFlngGetPrivateProfileString("System", "BaseFolder", strBaseFolder, IniFilePath, My.Application.Info.DirectoryPath, 128)

        'Wait 01_A
        WaitTmp = "1"
        ' WaitTmp holds "1" before the read; CInt then converts whatever string the call leaves
        ' there, and a non-numeric entry makes CInt throw, ending the run.
        Call GFlngGetPrivateProfileString("System", "WaitA", WaitTmp, IniFilePath, My.Application.Info.DirectoryPath, 128)
        Wait01_A = CInt(WaitTmp)

        'Wait 01_B
        WaitTmp = "20"
        ' Same pattern with a preset of "20"; the result is the fixed part of the wait before
        ' zipping.
        Call GFlngGetPrivateProfileString("System", "WaitB", WaitTmp, IniFilePath, My.Application.Info.DirectoryPath, 128)
        Wait01_B = CInt(WaitTmp)

        lngWaitB = Wait01_B    '統括ファイルの積算時間に利用

        'DEBUG MODE(0=noDebug , 1=Debug)
        intDebugMode = GetPrivateProfileInt("DEBUG", "LOG", 0, My.Application.Info.DirectoryPath & "\LANRAVO.ini")

        '新申請書用　一括申請処理ファイルの読み込み（.txt)-----------------------

        ikkatuFileNameSet = strBaseFolder & "\" & "ikkatsubase2.dat"

        ' A zero result means the input file is missing; error -14 is logged with the path and the
        ' run stops before reading anything.
        If PathFileExists(ikkatuFileNameSet) = 0 Then
            Call ErrLogMake(-14, intSinseiNum, ikkatuFileNameSet)
            Exit Sub
        End If

        ' FreeFile supplies an unused file number for the VB file I/O calls that follow.
        FileNo = FreeFile()
        'Ikkatsubase.datの読み込み
        FileOpen(FileNo, ikkatuFileNameSet, OpenMode.Input, OpenAccess.Default)

        WkFileNo = 0

        ' Reads every line in order; for an empty file the loop never runs and WkFileMax stays 0.
        While EOF(FileNo) = False
            ReDim Preserve strWklString(WkFileNo)

            strWklString(WkFileNo) = LineInput(FileNo)

            WkFileNo = WkFileNo + 1
        End While

        ' The file is closed before parsing, so the parse errors below exit with it already
        ' closed.
        FileClose(FileNo)

        ' Line count, e.g. 7 for a file with seven lines.
        WkFileMax = WkFileNo

        ' Two slots beyond the line count are allocated; with seven lines and three cases, case 3
        ' reads row 7 as the row after its second line, and that row exists but holds no fields.
        ReDim strFileData(WkFileMax + 1)


        ' Splits each line into fields and stores them in the matching strFileData row, so row
        ' numbers equal line numbers counted from 0.
        For WkFileNo = 0 To WkFileMax - 1

            ArrayField = EditLineData(strWklString(WkFileNo))

            ' EditLineData marks a bad line by making its last element "InputDataError!"; the run
            ' stops at the first such line and logs error -15 with the 1-based line number and the
            ' field count.
            If ArrayField(UBound(ArrayField)) = "InputDataError!" Then
                Call ErrLogMake(-15, WkFileNo + 1, CType(UBound(ArrayField) + 1, String))
                Exit Sub
            End If
            ' The row's field array is sized to the split result, so field k of the line is
            ' strFileCellData(k).
            ReDim Preserve strFileData(WkFileNo).strFileCellData(UBound(ArrayField))
            For Xcnt = 0 To UBound(ArrayField)
                strFileData(WkFileNo).strFileCellData(Xcnt) = ArrayField(Xcnt)
            Next

            ' Only rows with more than three fields are examined; the values "3" to "6" in field 2
            ' each add one, and any other value adds none.
            If UBound(ArrayField) > 2 Then
                If strFileData(WkFileNo).strFileCellData(2) = "3" Then
                    WkSheetCo = WkSheetCo + 1
                ElseIf strFileData(WkFileNo).strFileCellData(2) = "4" Then
                    WkSheetCo = WkSheetCo + 1
                ElseIf strFileData(WkFileNo).strFileCellData(2) = "5" Then
                    WkSheetCo = WkSheetCo + 1
                ElseIf strFileData(WkFileNo).strFileCellData(2) = "6" Then
                    WkSheetCo = WkSheetCo + 1
                End If
            End If

        Next

        ' Row 0 belongs to no case: its field 1 gives strBSName, and it is counted in SheetCo
        ' through the + 1 below.
        strBSName = strFileData(0).strFileCellData(1)

        strDirXX = GetPathOnly(strBSName)

        ' A nonzero result means the folder of strBSName failed the check; error -16 is logged and
        ' the run stops before any case is built.
        SuuCo = GFlngCheckFolder(strDirXX)

        If SuuCo <> 0 Then
            Call ErrLogMake(-16, intSinseiNum, "")
            Exit Sub
        End If

        '標準一括の件数
        SheetCo = WkSheetCo + 1

        '一括申請実施件数を確定
        WkZipCo = CShort(Fix((WkFileMax - SheetCo) / 2))

        '統括ファイルに設定
        intMakeZipCot = WkZipCo      'zip件数

        ' Every per-case array gets WkZipCo elements, indices 0 to WkZipCo - 1. WkZipCo is (lines
        ' - SheetCo) / 2 truncated: nine lines with one "3" row give SheetCo 2 and Fix(7 / 2) = 3
        ' cases. With zero cases, ReDim to -1 makes empty arrays and both case loops do nothing.
        ReDim ikkatuFileSet.strSyoumeisyo(WkZipCo - 1)
        ReDim ikkatuFileSet.strSyoumeisyo_2(WkZipCo - 1)
        ReDim ikkatuFileSet.strSyoumeisyo_3(WkZipCo - 1)
        ReDim ikkatuFileSet.strSyoumeisyo_4(WkZipCo - 1)
        ReDim ikkatuFileSet.strSyoumeisyo_5(WkZipCo - 1)
        ReDim ikkatuFileSet.strKouseiKanriFileName(WkZipCo - 1)
        ReDim ikkatuFileSet.strSinseiFileName(WkZipCo - 1)
        ReDim ikkatuFileSet.strSinKouseiFileName(WkZipCo - 1)
        ReDim ikkatuFileSet.strTempFileName_1(WkZipCo - 1)
        ReDim ikkatuFileSet.strTempKouseiFileName_1(WkZipCo - 1)
        ReDim ikkatuFileSet.strTempFileName_2(WkZipCo - 1)
        ReDim ikkatuFileSet.strTempKouseiFileName_2(WkZipCo - 1)
        ReDim ikkatuFileSet.strTempFileName_3(WkZipCo - 1)
        ReDim ikkatuFileSet.strTempKouseiFileName_3(WkZipCo - 1)
        ReDim ikkatuFileSet.strTempFileName_4(WkZipCo - 1)
        ReDim ikkatuFileSet.strTempKouseiFileName_4(WkZipCo - 1)
        ReDim ikkatuFileSet.strTempFileName_5(WkZipCo - 1)
        ReDim ikkatuFileSet.strTempKouseiFileName_5(WkZipCo - 1)
        ReDim ikkatuFileSet.strTempFileName_6(WkZipCo - 1)
        ReDim ikkatuFileSet.strTempKouseiFileName_6(WkZipCo - 1)
        ReDim ikkatuFileSet.strTempFileName_7(WkZipCo - 1)
        ReDim ikkatuFileSet.strTempKouseiFileName_7(WkZipCo - 1)
        ReDim ikkatuFileSet.strTempFileName_8(WkZipCo - 1)
        ReDim ikkatuFileSet.strTempKouseiFileName_8(WkZipCo - 1)
        ReDim ikkatuFileSet.strTempFileName_9(WkZipCo - 1)
        ReDim ikkatuFileSet.strTempKouseiFileName_9(WkZipCo - 1)
        ReDim ikkatuFileSet.strTempFileName_10(WkZipCo - 1)
        ReDim ikkatuFileSet.strTempKouseiFileName_10(WkZipCo - 1)
        ReDim ikkatuFileSet.strTempFileName_11(WkZipCo - 1)
        ReDim ikkatuFileSet.strTempKouseiFileName_11(WkZipCo - 1)
        ReDim ikkatuFileSet.strTempFileName_12(WkZipCo - 1)
        ReDim ikkatuFileSet.strTempKouseiFileName_12(WkZipCo - 1)
        ReDim ikkatuFileSet.strTempFileName_13(WkZipCo - 1)
        ReDim ikkatuFileSet.strTempKouseiFileName_13(WkZipCo - 1)
        ReDim ikkatuFileSet.strTempFileName_14(WkZipCo - 1)
        ReDim ikkatuFileSet.strTempKouseiFileName_14(WkZipCo - 1)
        ReDim ikkatuFileSet.strTempFileName_15(WkZipCo - 1)
        ReDim ikkatuFileSet.strTempKouseiFileName_15(WkZipCo - 1)
        ReDim ikkatuFileSet.strTempFileName_16(WkZipCo - 1)
        ReDim ikkatuFileSet.strTempKouseiFileName_16(WkZipCo - 1)
        ReDim ikkatuFileSet.strTempFileName_17(WkZipCo - 1)
        ReDim ikkatuFileSet.strTempKouseiFileName_17(WkZipCo - 1)
        ReDim ikkatuFileSet.strTempFileName_18(WkZipCo - 1)
        ReDim ikkatuFileSet.strTempKouseiFileName_18(WkZipCo - 1)
        ReDim ikkatuFileSet.strTempFileName_19(WkZipCo - 1)
        ReDim ikkatuFileSet.strTempKouseiFileName_19(WkZipCo - 1)
        ReDim ikkatuFileSet.strTempFileName_20(WkZipCo - 1)
        ReDim ikkatuFileSet.strTempKouseiFileName_20(WkZipCo - 1)
        ReDim ikkatuFileSet.strTempFileName_21(WkZipCo - 1)
        ReDim ikkatuFileSet.strTempKouseiFileName_21(WkZipCo - 1)
        ReDim ikkatuFileSet.strTempFileName_22(WkZipCo - 1)
        ReDim ikkatuFileSet.strTempKouseiFileName_22(WkZipCo - 1)
        ReDim ikkatuFileSet.strTempFileName_23(WkZipCo - 1)
        ReDim ikkatuFileSet.strTempKouseiFileName_23(WkZipCo - 1)
        ReDim ikkatuFileSet.strTempFileName_24(WkZipCo - 1)
        ReDim ikkatuFileSet.strTempKouseiFileName_24(WkZipCo - 1)
        ReDim ikkatuFileSet.strTempFileName_25(WkZipCo - 1)
        ReDim ikkatuFileSet.strTempKouseiFileName_25(WkZipCo - 1)
        ReDim ikkatuFileSet.strTempFileName_26(WkZipCo - 1)
        ReDim ikkatuFileSet.strTempKouseiFileName_26(WkZipCo - 1)
        ReDim ikkatuFileSet.strTempFileName_27(WkZipCo - 1)
        ReDim ikkatuFileSet.strTempKouseiFileName_27(WkZipCo - 1)
        ReDim ikkatuFileSet.strTempFileName_28(WkZipCo - 1)
        ReDim ikkatuFileSet.strTempKouseiFileName_28(WkZipCo - 1)
        ReDim ikkatuFileSet.strTempFileName_29(WkZipCo - 1)
        ReDim ikkatuFileSet.strTempKouseiFileName_29(WkZipCo - 1)
        ReDim ikkatuFileSet.strTempFileName_30(WkZipCo - 1)
        ReDim ikkatuFileSet.strTempKouseiFileName_30(WkZipCo - 1)
        ReDim ikkatuFileSet.strTempFileName_31(WkZipCo - 1)
        ReDim ikkatuFileSet.strTempKouseiFileName_31(WkZipCo - 1)
        ReDim ikkatuFileSet.strTempFileName_32(WkZipCo - 1)
        ReDim ikkatuFileSet.strTempKouseiFileName_32(WkZipCo - 1)

        ' The attachment lists are jagged: 257 outer slots, indices 0 to 256, each then sized to
        ' one element per case, so strTempFileName_99(j)(n - 1) is attachment j of case n.
        ReDim ikkatuFileSet.strTempFileName_99(256)     'ファイル数（添付書類）
        ReDim ikkatuFileSet.strTempKouseiFileName_99(256)  '構成管理ファイル(添付書類）


        For i = 0 To 256
            ReDim ikkatuFileSet.strTempFileName_99(i)(WkZipCo - 1)
            ReDim ikkatuFileSet.strTempKouseiFileName_99(i)(WkZipCo - 1)
        Next

        ' Identification fields per case, filled from the case's first row near the end of each
        ' build iteration.
        ReDim ikkatuFileSet.strJimuCode(WkZipCo - 1)
        ReDim ikkatuFileSet.strKojinCode(WkZipCo - 1)
        ReDim ikkatuFileSet.strProceId(WkZipCo - 1)
        ReDim ikkatuFileSet.strSinseiNo(WkZipCo - 1)
        ReDim ikkatuFileSet.strUketukeNo(WkZipCo - 1)
        ReDim ikkatuFileSet.strSinseiKind(WkZipCo - 1)
        ReDim ikkatuFileSet.strFolderName(WkZipCo - 1)
        ' Sized like the other per-case arrays so that WkHoseiFlg(n - 1) belongs to case n.
        ReDim WkHoseiFlg(WkZipCo - 1)

        ' Builds every case's files before any ZIP is made; a failure here removes the RootData
        ' folders built so far and stops the run.
        For WkFileNo = 1 To WkZipCo

            ' Case n starts at row 2n - 1 + AddCo; with AddCo 0, case 1 uses rows 1, 2 and 3 and
            ' case 2 starts at row 3, but once one listed ID raises AddCo to 1, case 2 uses rows
            ' 4, 5 and 6 instead.
            ArySeq = (WkFileNo * 2) - 1 + AddCo
            SinCoNum = (WkFileNo * 2) + AddCo

            SuuCo = WkFileNo

            ' ErrLogMake calls that take intSinseiNum report this 1-based case number.
            intSinseiNum = WkFileNo

            'ファイル数（障害福祉）
            ReDim ikkatuFileUnit.strSyoumeisyo(4)

            ' The reused unit and sinsei objects are cleared so that a case whose builder sets no
            ' name leaves an empty string, not the previous case's name.
            ikkatuFileUnit.strKouseiKanriFileName = ""
            sinsei.strSinseiFileName = ""
            ikkatuFileUnit.strSinKouseiFileName = ""

            ' 289 slots, 0 to 288: slots 0 to 31 feed the numbered arrays _1 to _32 and slots 32
            ' to 288 feed the 257 entries of strTempFileName_99. ReDim without Preserve also
            ' empties any values left by the previous case.
            ReDim ikkatuFileUnit.strTempFileName(256 + 32)
            ReDim ikkatuFileUnit.strTempKouseiFileName(256 + 32)

            '部分補正２ 対応 2010/01/12
            If strFileData(ArySeq).strFileCellData(74) = "部分補正２" Then
                ' Field 74 "部分補正２" sets the global flag and is rewritten to "部分補正" in place, so
                ' everything later, including the application kind recorded below, sees the plain
                ' value.
                BubunHoseiFlg = 1
                strFileData(ArySeq).strFileCellData(74) = "部分補正"
            Else
                BubunHoseiFlg = 0
            End If
            ' The flag is saved per case because the ZIP loop runs only after all cases are built
            ' and must restore each case's own value.
            WkHoseiFlg(WkFileNo - 1) = BubunHoseiFlg

            ' Passes the case's first row, the next two rows, CnvFileData's result for SinCoNum,
            ' the case number and the two reused objects, which the call fills with file names.
            FlngRtn = ShiftSinseiFileCompSet(strFileData(ArySeq), strFileData(SinCoNum), strFileData(SinCoNum + 1), CnvFileData(strFileData, SinCoNum), WkFileNo, ikkatuFileUnit, sinsei)
            ' On failure, error -998 is logged and the RootData folders of cases 1 to n are
            ' removed, including the failed one, and then the run stops without zipping; ArySeq
            ' serves as the loop counter here because the case ends anyway.
            If FlngRtn <> 0 Then
                Call ErrLogMake(-998, intSinseiNum, "")
                'ゴミフォルダの処理をしてEXIT
                For ArySeq = 1 To WkFileNo
                    ' Each folder is emptied first because RmDir removes only an empty directory.
                    Call GFlngDeleteFiles(My.Application.Info.DirectoryPath & "\RootData(" & ArySeq & ")")
                    RmDir(My.Application.Info.DirectoryPath & "\RootData(" & ArySeq & ")")
                Next
                Exit Sub
            End If

            '---------------------------------------------------------------------------------
            '2008/07/17 6つの特殊処理用のID(0032)を設定 ADD START
            '---------------------------------------------------------------------------------
            ' 下記確認済
            ': 1.広域連合　控訴： 4950000012371000
            ': 2.広域連合　取消: 4950000012374000
            ': 3.後期高齢者　控訴: 4950000020327000
            ': 4.後期高齢者　取消: 4950000020332000
            ': 5.後期高齢者　執行停止: 4950000020431000
            ': 6.後期高齢者　変更申請: 4950000020456000
            ': 7.後期高齢者　届出: 4950000020376000

            '３件分スペースを設定するため件数を加算する必要がある

            If strFileData(ArySeq).strFileCellData(1) = "4950000012371000" _
             Or strFileData(ArySeq).strFileCellData(1) = "4950000012374000" _
             Or strFileData(ArySeq).strFileCellData(1) = "4950000020327000" _
             Or strFileData(ArySeq).strFileCellData(1) = "4950000020332000" _
             Or strFileData(ArySeq).strFileCellData(1) = "4950000020431000" _
             Or strFileData(ArySeq).strFileCellData(1) = "4950000020456000" _
             Or strFileData(ArySeq).strFileCellData(1) = "4950000020376000" _
             Or strFileData(ArySeq).strFileCellData(1) = "4950000020457000" _
             Or strFileData(ArySeq).strFileCellData(1) = "4950000020337000" _
             Or strFileData(ArySeq).strFileCellData(1) = "4950000020432000" _
             Or strFileData(ArySeq).strFileCellData(1) = "4950000020458000" _
             Or strFileData(ArySeq).strFileCellData(1) = "4950000020338000" _
             Or strFileData(ArySeq).strFileCellData(1) = "4950000020433000" _
             Or strFileData(ArySeq).strFileCellData(1) = "4950000020455000" _
             Or strFileData(ArySeq).strFileCellData(1) = "4950000020370000" _
             Or strFileData(ArySeq).strFileCellData(1) = "4950000020449000" _
             Or strFileData(ArySeq).strFileCellData(1) = "4950000020372000" _
             Or strFileData(ArySeq).strFileCellData(1) = "4950000020626000" _
             Or strFileData(ArySeq).strFileCellData(1) = "4950000020627000" _
             Or strFileData(ArySeq).strFileCellData(1) = "4950000020628000" _
             Or strFileData(ArySeq).strFileCellData(1) = "4950000020629000" _
             Or strFileData(ArySeq).strFileCellData(1) = "4950000020631000" _
             Or strFileData(ArySeq).strFileCellData(1) = "495000002058100X" _
             Or strFileData(ArySeq).strFileCellData(1) = "495000002064600X" _
             Or strFileData(ArySeq).strFileCellData(1) = "4950000020660000" _
             Or strFileData(ArySeq).strFileCellData(1) = "4950000020661000" _
             Or strFileData(ArySeq).strFileCellData(1) = "4950000020663000" _
             Or strFileData(ArySeq).strFileCellData(1) = "4950000020664000" _
             Or strFileData(ArySeq).strFileCellData(1) = "4950000020666000" _
             Or strFileData(ArySeq).strFileCellData(1) = "4950000020667000" _
             Or strFileData(ArySeq).strFileCellData(1) = "495000002071800X" _
             Or strFileData(ArySeq).strFileCellData(1) = "495000002072100X" _
             Or strFileData(ArySeq).strFileCellData(1) = "4950000020789000" _
             Or strFileData(ArySeq).strFileCellData(1) = "4950000020790000" _
             Or strFileData(ArySeq).strFileCellData(1) = "4950000020793000" _
             Or strFileData(ArySeq).strFileCellData(1) = "4950000020794000" _
             Or strFileData(ArySeq).strFileCellData(1) = "4950000020797000" _
             Or strFileData(ArySeq).strFileCellData(1) = "4950000020799000" _
             Or strFileData(ArySeq).strFileCellData(1) = "495000002082600X" _
             Or strFileData(ArySeq).strFileCellData(1) = "495000002082700X" _
             Or strFileData(ArySeq).strFileCellData(1) = "4950000020839000" _
             Or strFileData(ArySeq).strFileCellData(1) = "4950000020847000" _
             Or strFileData(ArySeq).strFileCellData(1) = "4950000020849000" _
             Or strFileData(ArySeq).strFileCellData(1) = "4950000020851000" _
             Or strFileData(ArySeq).strFileCellData(1) = "4950000020852000" _
             Or strFileData(ArySeq).strFileCellData(1) = "4950000020856000" _
             Or strFileData(ArySeq).strFileCellData(1) = "4950000020858000" _
             Or strFileData(ArySeq).strFileCellData(1) = "4950008680035000" _
             Or strFileData(ArySeq).strFileCellData(1) = "4950008680037000" _
             Or strFileData(ArySeq).strFileCellData(1) = "4950008680044000" _
             Or strFileData(ArySeq).strFileCellData(1) = "4950008680045000" _
             Or strFileData(ArySeq).strFileCellData(1) = "4950008680049000" _
             Or strFileData(ArySeq).strFileCellData(1) = "4950008680051000" _
             Or strFileData(ArySeq).strFileCellData(1) = "9999999999999999" Then
                ' A case whose first row carries one of the listed IDs in field 1 pushes every
                ' later case one row further down; this case's rows do not change, since ArySeq
                ' and SinCoNum were fixed above.
                AddCo = AddCo + 1
            End If

            '---------------------------------------------------------------------------------
            '(拡張)
            'ID:4950019900032000（ファイル数 4枚追加）
            ': 1.頭紙（1帳票）
            ': 2.内訳書（1帳票）
            ': 3.内訳書兼求償依頼書（1帳票）
            ': 4.調定額求償明細書（1帳票）
            ': 5.該当人員A表（人数分だけ帳票）
            ': 6.該当人員B表（人数分だけ帳票）

            ' 4帳票だけ追加

            If strFileData(ArySeq).strFileCellData(1) = "4950019900032000" Then
                ' This ID adds one row plus the counts the three helpers return from the same
                ' converted data, each called with 4; e.g. returns of 2, 1 and 0 would shift later
                ' cases by 4 rows in total.
                AddCo = AddCo + 1
                'ID:4950019900032000（拡張）明細書追加
                AddCo = AddCo + basSetXML0032_3.GetLineMax0032_3(CnvFileData(strFileData, SinCoNum), 4)
                AddCo = AddCo + basSetXML0032_4.GetPageMax0032_4_1(CnvFileData(strFileData, SinCoNum), 4)
                AddCo = AddCo + basSetXML0032_4.GetPageMax0032_4_2(CnvFileData(strFileData, SinCoNum), 4)
            End If

            ' Copies this case's names out of the reused objects into slot n - 1 of the per-case
            ' arrays before the next iteration overwrites them.
            ikkatuFileSet.strSyoumeisyo(WkFileNo - 1) = ikkatuFileUnit.strSyoumeisyo(0)
            ikkatuFileSet.strSyoumeisyo_2(WkFileNo - 1) = ikkatuFileUnit.strSyoumeisyo(1)
            ikkatuFileSet.strSyoumeisyo_3(WkFileNo - 1) = ikkatuFileUnit.strSyoumeisyo(2)
            ikkatuFileSet.strSyoumeisyo_4(WkFileNo - 1) = ikkatuFileUnit.strSyoumeisyo(3)
            ikkatuFileSet.strSyoumeisyo_5(WkFileNo - 1) = ikkatuFileUnit.strSyoumeisyo(4)
            ikkatuFileSet.strKouseiKanriFileName(WkFileNo - 1) = ikkatuFileUnit.strKouseiKanriFileName
            ' The application file name comes from sinsei rather than the unit; the ZIP loop
            ' chooses the builder by this value.
            ikkatuFileSet.strSinseiFileName(WkFileNo - 1) = sinsei.strSinseiFileName
            ikkatuFileSet.strSinKouseiFileName(WkFileNo - 1) = ikkatuFileUnit.strSinKouseiFileName
            ' Unit slot k - 1 goes to the arrays suffixed _k, for k from 1 to 32.
            ikkatuFileSet.strTempFileName_1(WkFileNo - 1) = ikkatuFileUnit.strTempFileName(0)
            ikkatuFileSet.strTempKouseiFileName_1(WkFileNo - 1) = ikkatuFileUnit.strTempKouseiFileName(0)
            ikkatuFileSet.strTempFileName_2(WkFileNo - 1) = ikkatuFileUnit.strTempFileName(1)
            ikkatuFileSet.strTempKouseiFileName_2(WkFileNo - 1) = ikkatuFileUnit.strTempKouseiFileName(1)
            ikkatuFileSet.strTempFileName_3(WkFileNo - 1) = ikkatuFileUnit.strTempFileName(2)
            ikkatuFileSet.strTempKouseiFileName_3(WkFileNo - 1) = ikkatuFileUnit.strTempKouseiFileName(2)
            ikkatuFileSet.strTempFileName_4(WkFileNo - 1) = ikkatuFileUnit.strTempFileName(3)
            ikkatuFileSet.strTempKouseiFileName_4(WkFileNo - 1) = ikkatuFileUnit.strTempKouseiFileName(3)
            ikkatuFileSet.strTempFileName_5(WkFileNo - 1) = ikkatuFileUnit.strTempFileName(4)
            ikkatuFileSet.strTempKouseiFileName_5(WkFileNo - 1) = ikkatuFileUnit.strTempKouseiFileName(4)
            ikkatuFileSet.strTempFileName_6(WkFileNo - 1) = ikkatuFileUnit.strTempFileName(5)
            ikkatuFileSet.strTempKouseiFileName_6(WkFileNo - 1) = ikkatuFileUnit.strTempKouseiFileName(5)
            ikkatuFileSet.strTempFileName_7(WkFileNo - 1) = ikkatuFileUnit.strTempFileName(6)
            ikkatuFileSet.strTempKouseiFileName_7(WkFileNo - 1) = ikkatuFileUnit.strTempKouseiFileName(6)
            ikkatuFileSet.strTempFileName_8(WkFileNo - 1) = ikkatuFileUnit.strTempFileName(7)
            ikkatuFileSet.strTempKouseiFileName_8(WkFileNo - 1) = ikkatuFileUnit.strTempKouseiFileName(7)
            ikkatuFileSet.strTempFileName_9(WkFileNo - 1) = ikkatuFileUnit.strTempFileName(8)
            ikkatuFileSet.strTempKouseiFileName_9(WkFileNo - 1) = ikkatuFileUnit.strTempKouseiFileName(8)
            ikkatuFileSet.strTempFileName_10(WkFileNo - 1) = ikkatuFileUnit.strTempFileName(9)
            ikkatuFileSet.strTempKouseiFileName_10(WkFileNo - 1) = ikkatuFileUnit.strTempKouseiFileName(9)
            ikkatuFileSet.strTempFileName_11(WkFileNo - 1) = ikkatuFileUnit.strTempFileName(10)
            ikkatuFileSet.strTempKouseiFileName_11(WkFileNo - 1) = ikkatuFileUnit.strTempKouseiFileName(10)
            ikkatuFileSet.strTempFileName_12(WkFileNo - 1) = ikkatuFileUnit.strTempFileName(11)
            ikkatuFileSet.strTempKouseiFileName_12(WkFileNo - 1) = ikkatuFileUnit.strTempKouseiFileName(11)
            ikkatuFileSet.strTempFileName_13(WkFileNo - 1) = ikkatuFileUnit.strTempFileName(12)
            ikkatuFileSet.strTempKouseiFileName_13(WkFileNo - 1) = ikkatuFileUnit.strTempKouseiFileName(12)
            ikkatuFileSet.strTempFileName_14(WkFileNo - 1) = ikkatuFileUnit.strTempFileName(13)
            ikkatuFileSet.strTempKouseiFileName_14(WkFileNo - 1) = ikkatuFileUnit.strTempKouseiFileName(13)
            ikkatuFileSet.strTempFileName_15(WkFileNo - 1) = ikkatuFileUnit.strTempFileName(14)
            ikkatuFileSet.strTempKouseiFileName_15(WkFileNo - 1) = ikkatuFileUnit.strTempKouseiFileName(14)
            ikkatuFileSet.strTempFileName_16(WkFileNo - 1) = ikkatuFileUnit.strTempFileName(15)
            ikkatuFileSet.strTempKouseiFileName_16(WkFileNo - 1) = ikkatuFileUnit.strTempKouseiFileName(15)
            ikkatuFileSet.strTempFileName_17(WkFileNo - 1) = ikkatuFileUnit.strTempFileName(16)
            ikkatuFileSet.strTempKouseiFileName_17(WkFileNo - 1) = ikkatuFileUnit.strTempKouseiFileName(16)
            ikkatuFileSet.strTempFileName_18(WkFileNo - 1) = ikkatuFileUnit.strTempFileName(17)
            ikkatuFileSet.strTempKouseiFileName_18(WkFileNo - 1) = ikkatuFileUnit.strTempKouseiFileName(17)
            ikkatuFileSet.strTempFileName_19(WkFileNo - 1) = ikkatuFileUnit.strTempFileName(18)
            ikkatuFileSet.strTempKouseiFileName_19(WkFileNo - 1) = ikkatuFileUnit.strTempKouseiFileName(18)
            ikkatuFileSet.strTempFileName_20(WkFileNo - 1) = ikkatuFileUnit.strTempFileName(19)
            ikkatuFileSet.strTempKouseiFileName_20(WkFileNo - 1) = ikkatuFileUnit.strTempKouseiFileName(19)
            ikkatuFileSet.strTempFileName_21(WkFileNo - 1) = ikkatuFileUnit.strTempFileName(20)
            ikkatuFileSet.strTempKouseiFileName_21(WkFileNo - 1) = ikkatuFileUnit.strTempKouseiFileName(20)
            ikkatuFileSet.strTempFileName_22(WkFileNo - 1) = ikkatuFileUnit.strTempFileName(21)
            ikkatuFileSet.strTempKouseiFileName_22(WkFileNo - 1) = ikkatuFileUnit.strTempKouseiFileName(21)
            ikkatuFileSet.strTempFileName_23(WkFileNo - 1) = ikkatuFileUnit.strTempFileName(22)
            ikkatuFileSet.strTempKouseiFileName_23(WkFileNo - 1) = ikkatuFileUnit.strTempKouseiFileName(22)
            ikkatuFileSet.strTempFileName_24(WkFileNo - 1) = ikkatuFileUnit.strTempFileName(23)
            ikkatuFileSet.strTempKouseiFileName_24(WkFileNo - 1) = ikkatuFileUnit.strTempKouseiFileName(23)
            ikkatuFileSet.strTempFileName_25(WkFileNo - 1) = ikkatuFileUnit.strTempFileName(24)
            ikkatuFileSet.strTempKouseiFileName_25(WkFileNo - 1) = ikkatuFileUnit.strTempKouseiFileName(24)
            ikkatuFileSet.strTempFileName_26(WkFileNo - 1) = ikkatuFileUnit.strTempFileName(25)
            ikkatuFileSet.strTempKouseiFileName_26(WkFileNo - 1) = ikkatuFileUnit.strTempKouseiFileName(25)
            ikkatuFileSet.strTempFileName_27(WkFileNo - 1) = ikkatuFileUnit.strTempFileName(26)
            ikkatuFileSet.strTempKouseiFileName_27(WkFileNo - 1) = ikkatuFileUnit.strTempKouseiFileName(26)
            ikkatuFileSet.strTempFileName_28(WkFileNo - 1) = ikkatuFileUnit.strTempFileName(27)
            ikkatuFileSet.strTempKouseiFileName_28(WkFileNo - 1) = ikkatuFileUnit.strTempKouseiFileName(27)
            ikkatuFileSet.strTempFileName_29(WkFileNo - 1) = ikkatuFileUnit.strTempFileName(28)
            ikkatuFileSet.strTempKouseiFileName_29(WkFileNo - 1) = ikkatuFileUnit.strTempKouseiFileName(28)
            ikkatuFileSet.strTempFileName_30(WkFileNo - 1) = ikkatuFileUnit.strTempFileName(29)
            ikkatuFileSet.strTempKouseiFileName_30(WkFileNo - 1) = ikkatuFileUnit.strTempKouseiFileName(29)
            ikkatuFileSet.strTempFileName_31(WkFileNo - 1) = ikkatuFileUnit.strTempFileName(30)
            ikkatuFileSet.strTempKouseiFileName_31(WkFileNo - 1) = ikkatuFileUnit.strTempKouseiFileName(30)
            ikkatuFileSet.strTempFileName_32(WkFileNo - 1) = ikkatuFileUnit.strTempFileName(31)
            ikkatuFileSet.strTempKouseiFileName_32(WkFileNo - 1) = ikkatuFileUnit.strTempKouseiFileName(31)

            '添付書面　処理
            For j = 0 To 256
                ' Attachment j of the strTempFileName_99 list comes from unit slot j + 32; j = 256
                ' reads slot 288, the last slot of the unit arrays.
                ikkatuFileSet.strTempFileName_99(j)(WkFileNo - 1) = ikkatuFileUnit.strTempFileName(j + 32)
                ikkatuFileSet.strTempKouseiFileName_99(j)(WkFileNo - 1) = ikkatuFileUnit.strTempKouseiFileName(j + 32)
            Next

            ' Codes come from fixed fields of the case's first row, trimmed; strProceId, from
            ' field 1, also names the case folder removed at the end.
            ikkatuFileSet.strJimuCode(WkFileNo - 1) = Trim(strFileData(ArySeq).strFileCellData(71))
            ikkatuFileSet.strKojinCode(WkFileNo - 1) = Trim(strFileData(ArySeq).strFileCellData(72))
            ikkatuFileSet.strProceId(WkFileNo - 1) = Trim(strFileData(ArySeq).strFileCellData(1))
            ikkatuFileSet.strSinseiNo(WkFileNo - 1) = Trim(strFileData(ArySeq).strFileCellData(76))
            ikkatuFileSet.strUketukeNo(WkFileNo - 1) = Trim(strFileData(ArySeq).strFileCellData(73))

            ' A blank or space-only field 74 records the kind as "新規申請"; otherwise the field is
            ' stored as read, without trimming.
            If Trim(strFileData(ArySeq).strFileCellData(74)) <> "" Then
                ikkatuFileSet.strSinseiKind(WkFileNo - 1) = strFileData(ArySeq).strFileCellData(74)
            Else
                ikkatuFileSet.strSinseiKind(WkFileNo - 1) = "新規申請"
            End If

            '2009/09/28 BVERSIONを取得後ゼロクリアを行う
            intSerialNum = 0

        Next

        '統括ファイル作成処理
        '一括申請17件処理をして、待ち10+20秒　以上 => (sleep)次のZIP処理
        WaitTimeTmp = (Wait01_A * WkZipCo) + Wait01_B

        ' One wait covers all cases: with WaitA 1, WaitB 20 and 17 cases it is 1 * 17 + 20 = 37. A
        ' nonzero return logs -93 and stops before any ZIP is made, skipping the folder removal
        ' below.
        FlngRtn = GFlngWaitTime(WaitTimeTmp)
        If FlngRtn <> 0 Then
            Call ErrLogMake(-93, intSinseiNum, "")
            Exit Sub
        End If


        ' Makes one ZIP per case in case order; unlike the build loop, a failure here does not
        ' stop the run but is counted and logged.
        For WkFileNo = 1 To WkZipCo

            '統括処理の前処理を追加
            WaitTimeTmp = (10 * WkZipCo) + 20

            ' The case number for ErrLogMake, a cleared intAddOtherFlag and this case's saved
            ' BubunHoseiFlg are put back into module state before zipping.
            intSinseiNum = WkFileNo
            intAddOtherFlag = 0
            BubunHoseiFlg = WkHoseiFlg(WkFileNo - 1)

            ' These three names also appear in the ZipMake list below, so they reach ZipMake with
            ' intAddOtherFlag set to 1; every other case runs with it at 0.
            If ikkatuFileSet.strSinseiFileName(WkFileNo - 1) = "495001902801810004_01.xml" _
             Or ikkatuFileSet.strSinseiFileName(WkFileNo - 1) = "495001902901810004_01.xml" _
             Or ikkatuFileSet.strSinseiFileName(WkFileNo - 1) = "495001903201810004_01.xml" _
             Then
                intAddOtherFlag = 1
            End If

            ' Names in this list go to ZipMakeSingle and the ElseIf list goes to ZipMake; the
            ' first matching branch wins. A name in neither list builds no ZIP. FlngRtn is then
            ' set nonzero, so the case is counted as failed below.
            If ikkatuFileSet.strSinseiFileName(WkFileNo - 1) = "495000005895005592_01.xml" _
            Or ikkatuFileSet.strSinseiFileName(WkFileNo - 1) = "495000020520030077_01.xml" _
            Or ikkatuFileSet.strSinseiFileName(WkFileNo - 1) = "495000005896005593_01.xml" _
            Or ikkatuFileSet.strSinseiFileName(WkFileNo - 1) = "495000005898005595_01.xml" _
            Or ikkatuFileSet.strSinseiFileName(WkFileNo - 1) = "495000005894005591_01.xml" _
            Or ikkatuFileSet.strSinseiFileName(WkFileNo - 1) = "495000005893005590_01.xml" _
            Or ikkatuFileSet.strSinseiFileName(WkFileNo - 1) = "495000005897005594_01.xml" _
            Or ikkatuFileSet.strSinseiFileName(WkFileNo - 1) = "495000010528009092_01.xml" _
            Or ikkatuFileSet.strSinseiFileName(WkFileNo - 1) = "495000010534009096_01.xml" _
            Or ikkatuFileSet.strSinseiFileName(WkFileNo - 1) = "495000010532009094_01.xml" _
            Or ikkatuFileSet.strSinseiFileName(WkFileNo - 1) = "495000020325029841_01.xml" _
            Or ikkatuFileSet.strSinseiFileName(WkFileNo - 1) = "495000020447029989_01.xml" _
            Or ikkatuFileSet.strSinseiFileName(WkFileNo - 1) = "495000020326029842_01.xml" _
            Or ikkatuFileSet.strSinseiFileName(WkFileNo - 1) = "495000020448029990_01.xml" _
            Or ikkatuFileSet.strSinseiFileName(WkFileNo - 1) = "495000020328029845_01.xml" _
            Or ikkatuFileSet.strSinseiFileName(WkFileNo - 1) = "495000020332029849_01.xml" _
            Or ikkatuFileSet.strSinseiFileName(WkFileNo - 1) = "495000020431029971_01.xml" _
            Or ikkatuFileSet.strSinseiFileName(WkFileNo - 1) = "495000020456030001_01.xml" _
            Or ikkatuFileSet.strSinseiFileName(WkFileNo - 1) = "495000020338029858_01.xml" _
            Or ikkatuFileSet.strSinseiFileName(WkFileNo - 1) = "495000020433029975_01.xml" _
            Or ikkatuFileSet.strSinseiFileName(WkFileNo - 1) = "495000020455029999_01.xml" _
            Or ikkatuFileSet.strSinseiFileName(WkFileNo - 1) = "495000020451029995_01.xml" _
            Or ikkatuFileSet.strSinseiFileName(WkFileNo - 1) = "495000020628030275_01.xml" _
            Or ikkatuFileSet.strSinseiFileName(WkFileNo - 1) = "495000020629030277_01.xml" _
            Or ikkatuFileSet.strSinseiFileName(WkFileNo - 1) = "495000020562030122_01.xml" _
            Or ikkatuFileSet.strSinseiFileName(WkFileNo - 1) = "495000020565030124_01.xml" _
            Or ikkatuFileSet.strSinseiFileName(WkFileNo - 1) = "495000020663030315_01.xml" _
            Or ikkatuFileSet.strSinseiFileName(WkFileNo - 1) = "495000020664030317_01.xml" _
            Or ikkatuFileSet.strSinseiFileName(WkFileNo - 1) = "495000020711030508_01.xml" _
            Or ikkatuFileSet.strSinseiFileName(WkFileNo - 1) = "495000020714030511_01.xml" _
            Or ikkatuFileSet.strSinseiFileName(WkFileNo - 1) = "495000020788030534_01.xml" _
            Or ikkatuFileSet.strSinseiFileName(WkFileNo - 1) = "495000020791030539_01.xml" _
            Or ikkatuFileSet.strSinseiFileName(WkFileNo - 1) = "495000020793030541_01.xml" _
            Or ikkatuFileSet.strSinseiFileName(WkFileNo - 1) = "495000020794030543_01.xml" _
            Or ikkatuFileSet.strSinseiFileName(WkFileNo - 1) = "495000020837030648_01.xml" _
            Or ikkatuFileSet.strSinseiFileName(WkFileNo - 1) = "495000020838030649_01.xml" _
            Or ikkatuFileSet.strSinseiFileName(WkFileNo - 1) = "495000020845030667_01.xml" _
            Or ikkatuFileSet.strSinseiFileName(WkFileNo - 1) = "495000020846030668_01.xml" _
            Or ikkatuFileSet.strSinseiFileName(WkFileNo - 1) = "495000020850030674_01.xml" _
            Or ikkatuFileSet.strSinseiFileName(WkFileNo - 1) = "495000020851030675_01.xml" _
            Or ikkatuFileSet.strSinseiFileName(WkFileNo - 1) = "495000020852030677_01.xml" _
            Or ikkatuFileSet.strSinseiFileName(WkFileNo - 1) = "495008680033800330_01.xml" _
            Or ikkatuFileSet.strSinseiFileName(WkFileNo - 1) = "495008680034800340_01.xml" _
            Or ikkatuFileSet.strSinseiFileName(WkFileNo - 1) = "495008680040800400_01.xml" _
            Or ikkatuFileSet.strSinseiFileName(WkFileNo - 1) = "495008680044800440_01.xml" _
            Or ikkatuFileSet.strSinseiFileName(WkFileNo - 1) = "495008680045800450_01.xml" _
            Or ikkatuFileSet.strSinseiFileName(WkFileNo - 1) = "495013520711030508_01.xml" _
            Or ikkatuFileSet.strSinseiFileName(WkFileNo - 1) = "495013520714030511_01.xml" _
            Or ikkatuFileSet.strSinseiFileName(WkFileNo - 1) = "torisageirai.xml" _
            Or ikkatuFileSet.strSinseiFileName(WkFileNo - 1) = "torisageshinsei.xml" _
            Then

                ' The call receives the whole set, so the case is marked in module state: the
                ' folder number is 1-based and the array index 0-based, e.g. 3 and 2 for case 3.
                intFolderNum = WkFileNo
                intArrayNum = WkFileNo - 1

                FlngRtn = ZipMakeSingle(strBSName, ikkatuFileSet)

            ElseIf ikkatuFileSet.strSinseiFileName(WkFileNo - 1) = "495000020415029955_01.xml" _
                Or ikkatuFileSet.strSinseiFileName(WkFileNo - 1) = "495000020416029956_01.xml" _
                Or ikkatuFileSet.strSinseiFileName(WkFileNo - 1) = "495000020417029957_01.xml" _
                Or ikkatuFileSet.strSinseiFileName(WkFileNo - 1) = "495000020418029958_01.xml" _
                Or ikkatuFileSet.strSinseiFileName(WkFileNo - 1) = "495000005634005309_01.xml" _
                Or ikkatuFileSet.strSinseiFileName(WkFileNo - 1) = "495000020419029959_01.xml" _
                Or ikkatuFileSet.strSinseiFileName(WkFileNo - 1) = "495000020420029960_01.xml" _
                Or ikkatuFileSet.strSinseiFileName(WkFileNo - 1) = "495000020423029963_01.xml" _
                Or ikkatuFileSet.strSinseiFileName(WkFileNo - 1) = "495001902801810004_01.xml" _
                Or ikkatuFileSet.strSinseiFileName(WkFileNo - 1) = "495000012373011856_01.xml" _
                Or ikkatuFileSet.strSinseiFileName(WkFileNo - 1) = "495000020327029843_01.xml" _
                Or ikkatuFileSet.strSinseiFileName(WkFileNo - 1) = "495000020329029846_01.xml" _
                Or ikkatuFileSet.strSinseiFileName(WkFileNo - 1) = "495000020333029851_01.xml" _
                Or ikkatuFileSet.strSinseiFileName(WkFileNo - 1) = "495000020334029852_01.xml" _
                Or ikkatuFileSet.strSinseiFileName(WkFileNo - 1) = "495000020376029912_01.xml" _
                Or ikkatuFileSet.strSinseiFileName(WkFileNo - 1) = "495000020457030003_01.xml" _
                Or ikkatuFileSet.strSinseiFileName(WkFileNo - 1) = "495000020377029914_01.xml" _
                Or ikkatuFileSet.strSinseiFileName(WkFileNo - 1) = "495000020337029856_01.xml" _
                Or ikkatuFileSet.strSinseiFileName(WkFileNo - 1) = "495000020432029973_01.xml" _
                Or ikkatuFileSet.strSinseiFileName(WkFileNo - 1) = "495000020458030005_01.xml" _
                Or ikkatuFileSet.strSinseiFileName(WkFileNo - 1) = "495000020370029901_01.xml" _
                Or ikkatuFileSet.strSinseiFileName(WkFileNo - 1) = "495000020449029991_01.xml" _
                Or ikkatuFileSet.strSinseiFileName(WkFileNo - 1) = "495000020372029905_01.xml" _
                Or ikkatuFileSet.strSinseiFileName(WkFileNo - 1) = "495000020626030271_01.xml" _
                Or ikkatuFileSet.strSinseiFileName(WkFileNo - 1) = "495000020627030273_01.xml" _
                Or ikkatuFileSet.strSinseiFileName(WkFileNo - 1) = "495000020630030279_01.xml" _
                Or ikkatuFileSet.strSinseiFileName(WkFileNo - 1) = "495000020631030280_01.xml" _
                Or ikkatuFileSet.strSinseiFileName(WkFileNo - 1) = "495000020582030137_01.xml" _
                Or ikkatuFileSet.strSinseiFileName(WkFileNo - 1) = "495000020583030137_01.xml" _
                Or ikkatuFileSet.strSinseiFileName(WkFileNo - 1) = "495000020584030137_01.xml" _
                Or ikkatuFileSet.strSinseiFileName(WkFileNo - 1) = "495000020585030137_01.xml" _
                Or ikkatuFileSet.strSinseiFileName(WkFileNo - 1) = "495000020586030137_01.xml" _
                Or ikkatuFileSet.strSinseiFileName(WkFileNo - 1) = "495000020587030137_01.xml" _
                Or ikkatuFileSet.strSinseiFileName(WkFileNo - 1) = "495000020588030137_01.xml" _
                Or ikkatuFileSet.strSinseiFileName(WkFileNo - 1) = "495000020563030122_01.xml" _
                Or ikkatuFileSet.strSinseiFileName(WkFileNo - 1) = "495000020566030124_01.xml" _
                Or ikkatuFileSet.strSinseiFileName(WkFileNo - 1) = "495000020581030134_01.xml" _
                Or ikkatuFileSet.strSinseiFileName(WkFileNo - 1) = "495000020646030297_01.xml" _
                Or ikkatuFileSet.strSinseiFileName(WkFileNo - 1) = "495000020660030310_01.xml" _
                Or ikkatuFileSet.strSinseiFileName(WkFileNo - 1) = "495000020661030312_01.xml" _
                Or ikkatuFileSet.strSinseiFileName(WkFileNo - 1) = "495000020665030319_01.xml" _
                Or ikkatuFileSet.strSinseiFileName(WkFileNo - 1) = "495000020666030320_01.xml" _
                Or ikkatuFileSet.strSinseiFileName(WkFileNo - 1) = "495000020667030322_01.xml" _
                Or ikkatuFileSet.strSinseiFileName(WkFileNo - 1) = "495000020685030450_01.xml" _
                Or ikkatuFileSet.strSinseiFileName(WkFileNo - 1) = "495000020647030300_01.xml" _
                Or ikkatuFileSet.strSinseiFileName(WkFileNo - 1) = "495000020648030300_01.xml" _
                Or ikkatuFileSet.strSinseiFileName(WkFileNo - 1) = "495000020649030300_01.xml" _
                Or ikkatuFileSet.strSinseiFileName(WkFileNo - 1) = "495000020650030300_01.xml" _
                Or ikkatuFileSet.strSinseiFileName(WkFileNo - 1) = "495000020651030300_01.xml" _
                Or ikkatuFileSet.strSinseiFileName(WkFileNo - 1) = "495000020652030300_01.xml" _
                Or ikkatuFileSet.strSinseiFileName(WkFileNo - 1) = "495000020653030300_01.xml" _
                Or ikkatuFileSet.strSinseiFileName(WkFileNo - 1) = "495000020712030508_01.xml" _
                Or ikkatuFileSet.strSinseiFileName(WkFileNo - 1) = "495000020715030511_01.xml" _
                Or ikkatuFileSet.strSinseiFileName(WkFileNo - 1) = "495000020718030515_01.xml" _
                Or ikkatuFileSet.strSinseiFileName(WkFileNo - 1) = "495000020721030520_01.xml" _
                Or ikkatuFileSet.strSinseiFileName(WkFileNo - 1) = "495000020722030523_01.xml" _
                Or ikkatuFileSet.strSinseiFileName(WkFileNo - 1) = "495000020723030523_01.xml" _
                Or ikkatuFileSet.strSinseiFileName(WkFileNo - 1) = "495000020724030523_01.xml" _
                Or ikkatuFileSet.strSinseiFileName(WkFileNo - 1) = "495000020725030523_01.xml" _
                Or ikkatuFileSet.strSinseiFileName(WkFileNo - 1) = "495000020726030523_01.xml" _
                Or ikkatuFileSet.strSinseiFileName(WkFileNo - 1) = "495000020727030523_01.xml" _
                Or ikkatuFileSet.strSinseiFileName(WkFileNo - 1) = "495000020728030523_01.xml" _
                Or ikkatuFileSet.strSinseiFileName(WkFileNo - 1) = "495000020789030535_01.xml" _
                Or ikkatuFileSet.strSinseiFileName(WkFileNo - 1) = "495000020790030537_01.xml" _
                Or ikkatuFileSet.strSinseiFileName(WkFileNo - 1) = "495000020792030540_01.xml" _
                Or ikkatuFileSet.strSinseiFileName(WkFileNo - 1) = "495000020795030545_01.xml" _
                Or ikkatuFileSet.strSinseiFileName(WkFileNo - 1) = "495000020796030546_01.xml" _
                Or ikkatuFileSet.strSinseiFileName(WkFileNo - 1) = "495000020797030547_01.xml" _
                Or ikkatuFileSet.strSinseiFileName(WkFileNo - 1) = "495000020798030549_01.xml" _
                Or ikkatuFileSet.strSinseiFileName(WkFileNo - 1) = "495000020799030550_01.xml" _
                Or ikkatuFileSet.strSinseiFileName(WkFileNo - 1) = "495001902901810004_01.xml" _
                Or ikkatuFileSet.strSinseiFileName(WkFileNo - 1) = "495001903201810004_01.xml" _
                Or ikkatuFileSet.strSinseiFileName(WkFileNo - 1) = "495000020826030628_01.xml" _
                Or ikkatuFileSet.strSinseiFileName(WkFileNo - 1) = "495000020827030631_01.xml" _
                Or ikkatuFileSet.strSinseiFileName(WkFileNo - 1) = "495000020828030634_01.xml" _
                Or ikkatuFileSet.strSinseiFileName(WkFileNo - 1) = "495000020829030634_01.xml" _
                Or ikkatuFileSet.strSinseiFileName(WkFileNo - 1) = "495000020830030634_01.xml" _
                Or ikkatuFileSet.strSinseiFileName(WkFileNo - 1) = "495000020831030634_01.xml" _
                Or ikkatuFileSet.strSinseiFileName(WkFileNo - 1) = "495000020832030634_01.xml" _
                Or ikkatuFileSet.strSinseiFileName(WkFileNo - 1) = "495000020833030634_01.xml" _
                Or ikkatuFileSet.strSinseiFileName(WkFileNo - 1) = "495000020834030634_01.xml" _
                Or ikkatuFileSet.strSinseiFileName(WkFileNo - 1) = "495000020839030650_01.xml" _
                Or ikkatuFileSet.strSinseiFileName(WkFileNo - 1) = "495000020839030651_01.xml" _
                Or ikkatuFileSet.strSinseiFileName(WkFileNo - 1) = "495000020840030652_01.xml" _
                Or ikkatuFileSet.strSinseiFileName(WkFileNo - 1) = "495000020847030669_01.xml" _
                Or ikkatuFileSet.strSinseiFileName(WkFileNo - 1) = "495000020847030670_01.xml" _
                Or ikkatuFileSet.strSinseiFileName(WkFileNo - 1) = "495000020849030672_01.xml" _
                Or ikkatuFileSet.strSinseiFileName(WkFileNo - 1) = "495000020853030679_01.xml" _
                Or ikkatuFileSet.strSinseiFileName(WkFileNo - 1) = "495000020854030680_01.xml" _
                Or ikkatuFileSet.strSinseiFileName(WkFileNo - 1) = "495000020855030681_01.xml" _
                Or ikkatuFileSet.strSinseiFileName(WkFileNo - 1) = "495000020856030682_01.xml" _
                Or ikkatuFileSet.strSinseiFileName(WkFileNo - 1) = "495000020857030684_01.xml" _
                Or ikkatuFileSet.strSinseiFileName(WkFileNo - 1) = "495000020858030685_01.xml" _
                Or ikkatuFileSet.strSinseiFileName(WkFileNo - 1) = "495008680035800350_01.xml" _
                Or ikkatuFileSet.strSinseiFileName(WkFileNo - 1) = "495008680037800370_01.xml" _
                Or ikkatuFileSet.strSinseiFileName(WkFileNo - 1) = "495008680046800460_01.xml" _
                Or ikkatuFileSet.strSinseiFileName(WkFileNo - 1) = "495008680047800470_01.xml" _
                Or ikkatuFileSet.strSinseiFileName(WkFileNo - 1) = "495008680048800480_01.xml" _
                Or ikkatuFileSet.strSinseiFileName(WkFileNo - 1) = "495008680049800490_01.xml" _
                Or ikkatuFileSet.strSinseiFileName(WkFileNo - 1) = "495008680050800500_01.xml" _
                Or ikkatuFileSet.strSinseiFileName(WkFileNo - 1) = "495008680051800510_01.xml" _
                Or ikkatuFileSet.strSinseiFileName(WkFileNo - 1) = "495013520712030508_01.xml" _
                Or ikkatuFileSet.strSinseiFileName(WkFileNo - 1) = "495013520715030511_01.xml" _
                Or ikkatuFileSet.strSinseiFileName(WkFileNo - 1) = "495013520826030628_01.xml" _
                Or ikkatuFileSet.strSinseiFileName(WkFileNo - 1) = "495013520827030631_01.xml" _
                Or ikkatuFileSet.strSinseiFileName(WkFileNo - 1) = "495013520828030634_01.xml" _
                Or ikkatuFileSet.strSinseiFileName(WkFileNo - 1) = "495013520829030634_01.xml" _
                Or ikkatuFileSet.strSinseiFileName(WkFileNo - 1) = "495013520830030634_01.xml" _
                Or ikkatuFileSet.strSinseiFileName(WkFileNo - 1) = "495013520831030634_01.xml" _
                Or ikkatuFileSet.strSinseiFileName(WkFileNo - 1) = "495013520832030634_01.xml" _
                Or ikkatuFileSet.strSinseiFileName(WkFileNo - 1) = "495013520833030634_01.xml" _
                Or ikkatuFileSet.strSinseiFileName(WkFileNo - 1) = "495013520834030634_01.xml" _
                Or ikkatuFileSet.strSinseiFileName(WkFileNo - 1) = "999999999999999999999.xml" _
                Then

                ' Same marking as for ZipMakeSingle, made before ZipMake is called.
                intFolderNum = WkFileNo
                intArrayNum = WkFileNo - 1

                FlngRtn = ZipMake(strBSName, ikkatuFileSet)

            Else
                FlngRtn = -1
            End If

            ' Only a case whose ZIP call returned zero is passed to SregovfListMake, with its
            ' 1-based case number.
            If FlngRtn = 0 Then
                ''2011.10.31 ADD
                SregovfListMake(ikkatuFileSet, WkFileNo)

            Else
                ' Each failed case lowers intMakeZipCot, which started at WkZipCo, so the final
                ' comparison detects any failure; error -999 reports the case number.
                intMakeZipCot = intMakeZipCot - 1
                Call ErrLogMake(-999, intSinseiNum, "")
            End If
            '2009/07/03 Start 一括削除
        Next

        ' A zero check result is taken to mean the WKdata folder exists; it is emptied and removed
        ' after all cases, whether or not they zipped.
        If GFlngCheckFolder(My.Application.Info.DirectoryPath & "\WKdata") = 0 Then

            GSLogOut("・一括申請処理（個別） ワークフォルダを削除：" & My.Application.Info.DirectoryPath & "\WKdata")
            Call GFlngDeleteFiles(My.Application.Info.DirectoryPath & "\WKdata")
            RmDir(My.Application.Info.DirectoryPath & "\WKdata")

        End If

        ' Removes RootData(1) to RootData(n) for every case, emptying each before RmDir.
        For WkFileNo = 1 To WkZipCo
            GSLogOut("・一括申請処理  元データを削除：" & My.Application.Info.DirectoryPath & "\RootData(" & CStr(WkFileNo) & ")")
            Call GFlngDeleteFiles(My.Application.Info.DirectoryPath & "\RootData(" & CStr(WkFileNo) & ")")
            RmDir(My.Application.Info.DirectoryPath & "\RootData(" & CStr(WkFileNo) & ")")
        Next

        'ごみフォルダデリート

        '申請書案件フォルダデータが複数存在するようになれば必要らしいが現状１件づつしか
        '無いので（2009/10/20時点)不要と思う。

        For WkFileNo = 1 To WkZipCo

            ' The folder name is field 1 of the case's first line, as the build loop recorded it in
            ' strProceId, plus the 1-based case number, e.g. appdir\<field 1>(3).
            ikkatuFileNameSet = My.Application.Info.DirectoryPath & "\" & ikkatuFileSet.strProceId(WkFileNo - 1) & "(" & CStr(WkFileNo) & ")"

            ' Removes each case folder, named from strProceId and the case number; a case whose
            ' field 1 was blank gives a name like appdir\(3).
            GSLogOut("・一括申請処理  申請書案件フォルダを削除：" & ikkatuFileNameSet)
            Call GFlngDeleteFiles(ikkatuFileNameSet)
            RmDir(ikkatuFileNameSet)

        Next

        '出来上がったZip件数 -- 渡された件数
        If intMakeZipCot <> WkZipCo Then
            ' Status 1 is logged when at least one case failed to zip and 0 when all succeeded,
            ' each with the total case count; with zero cases the counts match and 0 is logged.
            Call ErrLogMake(1, WkZipCo, "")
        Else
            Call ErrLogMake(0, WkZipCo, "")
        End If

    End Sub


End Module
