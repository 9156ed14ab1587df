Option Strict Off
Option Explicit On

Imports VB = Microsoft.VisualBasic

Partial Module basZipMake
    ''' <summary>
    ''' Checks and prepares the single entry selected by the module-level intArrayNum, which must
    ''' lie in 0..mlngIkkatuMaxCount or the indexing raises an error that ends in the handler.
    ''' Returns 0 on success and -1 on any failure. Every array in ptypIkkatuInfo is rebuilt on each
    ''' call, so data from earlier calls is not kept.
    ''' </summary>
    Private Function MFlngCheckInput(ByRef ptypIkkatuInfo As T_IkkatuInfo) As Integer
        ' Any runtime error between here and Exit_Function jumps to ErrorHandle instead of
        ' reaching the caller. This covers an intArrayNum outside a DataFileSet array and a
        ' missing inner array in the 257-slot sources.
        On Error GoTo ErrorHandle

        ' Holds the result of GFlngGetSinFolderName, which the Select Case below splits three
        ' ways: negative, zero and positive.
        Dim lngFunc As Integer
        ' Used only by the sizing loop, which touches every typItem element from 0 to
        ' mlngIkkatuMaxCount, not only the entry at intArrayNum.
        Dim i As Integer

        ' Shared by the three 0 To 256 loops: loading the extra names from DataFileSet, copying
        ' the attachment names, and adding ".xml" to the structure-info names.
        Dim iFileNum As Integer

        ' Preset to failure so that every GoTo Exit_Function and every trapped error reports -1.
        ' Only the assignment just before Exit_Function sets 0.
        MFlngCheckInput = -1

        ' The start message is always paired with one end message at Exit_Function, written on
        ' success, on a failed check and after a trapped error alike.
        Call GSLogOut("○入力データチェック処理 開始")
        '
        'ptypIkkatuInfo 採番・ファイル名・フォルダ名の決定
        '
        ptypIkkatuInfo.lngCount = 0
        ' ReDim without Preserve drops the old contents. Each array holds mlngIkkatuMaxCount + 1
        ' elements (0..max), and the String elements start as Nothing.
        ReDim ptypIkkatuInfo.strSyoumeisyo(mlngIkkatuMaxCount)
        ' The four optional certificate arrays get the same bounds as the first, so the one index
        ' intArrayNum selects the matching slot in all five.
        ReDim ptypIkkatuInfo.strSyoumeisyo_2(mlngIkkatuMaxCount)
        ReDim ptypIkkatuInfo.strSyoumeisyo_3(mlngIkkatuMaxCount)
        ReDim ptypIkkatuInfo.strSyoumeisyo_4(mlngIkkatuMaxCount)
        ReDim ptypIkkatuInfo.strSyoumeisyo_5(mlngIkkatuMaxCount)
        ' Rebuilding typItem discards its old elements and the inner arrays they held. The loop
        ' below has to create those arrays again before any 0 To 256 loop indexes them.
        ReDim ptypIkkatuInfo.typItem(mlngIkkatuMaxCount)

        ' The bound is inclusive, so every typItem element, not only the current entry, gets its
        ' two 257-slot arrays.
        For i = 0 To mlngIkkatuMaxCount
            ' Bound 256 gives 257 slots (0..256), which must match the 0 To 256 loops further
            ' down.
            ReDim ptypIkkatuInfo.typItem(i).strTmpFileName99(256)
            ' Each structure-info slot pairs with the attachment slot of the same index, and the
            ' two _2 arrays later receive the adjusted copies of the same slots.
            ReDim ptypIkkatuInfo.typItem(i).strTmpKouseiInfoFileName99(256)
            ' The _2 arrays also need 257 slots, because the copy loops in the With block index
            ' both the source and the _2 array from 0 to 256.
            ReDim ptypIkkatuInfo.typItem(i).strTmpFileName99_2(256)
            ReDim ptypIkkatuInfo.typItem(i).strTmpKouseiInfoFileName99_2(256)
        Next

        ' Counts only certificates 2 to 5, so it ends in the range 0..4. The first certificate is
        ' required and is not counted.
        mIntSyoumeisyoCot = 0

        ' The first certificate is mandatory. A value that is blank after trimming stops the check
        ' with failure.
        ptypIkkatuInfo.strSyoumeisyo(intArrayNum) = VB.Trim$(DataFileSet.strSyoumeisyo(intArrayNum))
        ' VB.Trim$ gives an empty string for Nothing as well as for spaces, so a missing source
        ' value fails this test the same way as a blank one.
        If Len(ptypIkkatuInfo.strSyoumeisyo(intArrayNum)) = 0 Then
            Call GSLogOut("×入力データチェック処理 証明書発行情報未入力エラー")
            ' The return value is still -1 here. Because ptypIkkatuInfo is passed ByRef, the
            ' caller still sees the arrays rebuilt above, and the blank first certificate is the
            ' only value written.
            GoTo Exit_Function
        Else
            ' The logged value is the trimmed one, so leading and trailing spaces from the source
            ' do not appear in the log.
            Call GSLogOut("証明書：" & ptypIkkatuInfo.strSyoumeisyo(intArrayNum))
        End If
        ' A nonzero Len is used as True. A blank slot is left unset (Nothing after the ReDim) and
        ' is not counted. The count does not record which slots were filled: if slot 2 is blank
        ' and slot 3 is filled, the count is 1.
        If Len(VB.Trim$(DataFileSet.strSyoumeisyo_2(intArrayNum))) Then
            ' The trimmed value is stored only for a filled slot, so code that reads
            ' strSyoumeisyo_2 later must treat Nothing as "not given".
            ptypIkkatuInfo.strSyoumeisyo_2(intArrayNum) = VB.Trim$(DataFileSet.strSyoumeisyo_2(intArrayNum))
            ' mIntSyoumeisyoCot is module-level and reset at each call, so after the call it
            ' describes only this entry. For example, slots 2 and 5 filled and slots 3 and 4 blank
            ' give 2.
            mIntSyoumeisyoCot = mIntSyoumeisyoCot + 1

            Call GSLogOut("証明書２：" & ptypIkkatuInfo.strSyoumeisyo_2(intArrayNum))
        End If
        ' Slots 3 to 5 follow the same test, store, count and log steps as slot 2, and each slot
        ' is handled independently of the others.
        If Len(VB.Trim$(DataFileSet.strSyoumeisyo_3(intArrayNum))) Then
            ' Trim$ is applied to the same source twice, so the stored value is exactly the string
            ' that passed the test.
            ptypIkkatuInfo.strSyoumeisyo_3(intArrayNum) = VB.Trim$(DataFileSet.strSyoumeisyo_3(intArrayNum))
            mIntSyoumeisyoCot = mIntSyoumeisyoCot + 1

            Call GSLogOut("証明書３：" & ptypIkkatuInfo.strSyoumeisyo_3(intArrayNum))
        End If
        If Len(VB.Trim$(DataFileSet.strSyoumeisyo_4(intArrayNum))) Then
            ptypIkkatuInfo.strSyoumeisyo_4(intArrayNum) = VB.Trim$(DataFileSet.strSyoumeisyo_4(intArrayNum))
            mIntSyoumeisyoCot = mIntSyoumeisyoCot + 1

            Call GSLogOut("証明書４：" & ptypIkkatuInfo.strSyoumeisyo_4(intArrayNum))
        End If
        If Len(VB.Trim$(DataFileSet.strSyoumeisyo_5(intArrayNum))) Then
            ptypIkkatuInfo.strSyoumeisyo_5(intArrayNum) = VB.Trim$(DataFileSet.strSyoumeisyo_5(intArrayNum))
            mIntSyoumeisyoCot = mIntSyoumeisyoCot + 1

            ' Each optional slot is logged only when it is filled, so the log shows which of slots
            ' 2 to 5 were given even though the count does not.
            Call GSLogOut("証明書５：" & ptypIkkatuInfo.strSyoumeisyo_5(intArrayNum))
        End If

        ' Names are only trimmed here. Whether they are present is checked later, and only for the
        ' application file name.
        ptypIkkatuInfo.typItem(intArrayNum).strFileName = VB.Trim$(DataFileSet.strSinseiFileName(intArrayNum))
        ' A blank structure-info name survives this copy as an empty string. Nothing rejects it,
        ' and it later becomes ".xml" in the With block.
        ptypIkkatuInfo.typItem(intArrayNum).strKouseiInfoFileName = VB.Trim$(DataFileSet.strSinKouseiFileName(intArrayNum))
        ' The 32 numbered pairs map one to one: source pair n goes to attachment name n and
        ' structure-info name n of this entry.
        ptypIkkatuInfo.typItem(intArrayNum).strTmpFileName1 = VB.Trim$(DataFileSet.strTempFileName_1(intArrayNum))
        ptypIkkatuInfo.typItem(intArrayNum).strTmpKouseiInfoFileName1 = VB.Trim$(DataFileSet.strTempKouseiFileName_1(intArrayNum))
        ptypIkkatuInfo.typItem(intArrayNum).strTmpFileName2 = VB.Trim$(DataFileSet.strTempFileName_2(intArrayNum))
        ptypIkkatuInfo.typItem(intArrayNum).strTmpKouseiInfoFileName2 = VB.Trim$(DataFileSet.strTempKouseiFileName_2(intArrayNum))
        ' The source fields end in "_n" and the target fields end in plain n. For example,
        ' strTempFileName_3 goes into strTmpFileName3.
        ptypIkkatuInfo.typItem(intArrayNum).strTmpFileName3 = VB.Trim$(DataFileSet.strTempFileName_3(intArrayNum))
        ptypIkkatuInfo.typItem(intArrayNum).strTmpKouseiInfoFileName3 = VB.Trim$(DataFileSet.strTempKouseiFileName_3(intArrayNum))
        ptypIkkatuInfo.typItem(intArrayNum).strTmpFileName4 = VB.Trim$(DataFileSet.strTempFileName_4(intArrayNum))
        ptypIkkatuInfo.typItem(intArrayNum).strTmpKouseiInfoFileName4 = VB.Trim$(DataFileSet.strTempKouseiFileName_4(intArrayNum))
        ptypIkkatuInfo.typItem(intArrayNum).strTmpFileName5 = VB.Trim$(DataFileSet.strTempFileName_5(intArrayNum))
        ptypIkkatuInfo.typItem(intArrayNum).strTmpKouseiInfoFileName5 = VB.Trim$(DataFileSet.strTempKouseiFileName_5(intArrayNum))
        ptypIkkatuInfo.typItem(intArrayNum).strTmpFileName6 = VB.Trim$(DataFileSet.strTempFileName_6(intArrayNum))
        ptypIkkatuInfo.typItem(intArrayNum).strTmpKouseiInfoFileName6 = VB.Trim$(DataFileSet.strTempKouseiFileName_6(intArrayNum))
        ptypIkkatuInfo.typItem(intArrayNum).strTmpFileName7 = VB.Trim$(DataFileSet.strTempFileName_7(intArrayNum))
        ptypIkkatuInfo.typItem(intArrayNum).strTmpKouseiInfoFileName7 = VB.Trim$(DataFileSet.strTempKouseiFileName_7(intArrayNum))
        ptypIkkatuInfo.typItem(intArrayNum).strTmpFileName8 = VB.Trim$(DataFileSet.strTempFileName_8(intArrayNum))
        ptypIkkatuInfo.typItem(intArrayNum).strTmpKouseiInfoFileName8 = VB.Trim$(DataFileSet.strTempKouseiFileName_8(intArrayNum))
        ptypIkkatuInfo.typItem(intArrayNum).strTmpFileName9 = VB.Trim$(DataFileSet.strTempFileName_9(intArrayNum))
        ptypIkkatuInfo.typItem(intArrayNum).strTmpKouseiInfoFileName9 = VB.Trim$(DataFileSet.strTempKouseiFileName_9(intArrayNum))
        ptypIkkatuInfo.typItem(intArrayNum).strTmpFileName10 = VB.Trim$(DataFileSet.strTempFileName_10(intArrayNum))
        ptypIkkatuInfo.typItem(intArrayNum).strTmpKouseiInfoFileName10 = VB.Trim$(DataFileSet.strTempKouseiFileName_10(intArrayNum))
        ptypIkkatuInfo.typItem(intArrayNum).strTmpFileName11 = VB.Trim$(DataFileSet.strTempFileName_11(intArrayNum))
        ptypIkkatuInfo.typItem(intArrayNum).strTmpKouseiInfoFileName11 = VB.Trim$(DataFileSet.strTempKouseiFileName_11(intArrayNum))
        ptypIkkatuInfo.typItem(intArrayNum).strTmpFileName12 = VB.Trim$(DataFileSet.strTempFileName_12(intArrayNum))
        ptypIkkatuInfo.typItem(intArrayNum).strTmpKouseiInfoFileName12 = VB.Trim$(DataFileSet.strTempKouseiFileName_12(intArrayNum))
        ptypIkkatuInfo.typItem(intArrayNum).strTmpFileName13 = VB.Trim$(DataFileSet.strTempFileName_13(intArrayNum))
        ptypIkkatuInfo.typItem(intArrayNum).strTmpKouseiInfoFileName13 = VB.Trim$(DataFileSet.strTempKouseiFileName_13(intArrayNum))
        ptypIkkatuInfo.typItem(intArrayNum).strTmpFileName14 = VB.Trim$(DataFileSet.strTempFileName_14(intArrayNum))
        ptypIkkatuInfo.typItem(intArrayNum).strTmpKouseiInfoFileName14 = VB.Trim$(DataFileSet.strTempKouseiFileName_14(intArrayNum))
        ptypIkkatuInfo.typItem(intArrayNum).strTmpFileName15 = VB.Trim$(DataFileSet.strTempFileName_15(intArrayNum))
        ptypIkkatuInfo.typItem(intArrayNum).strTmpKouseiInfoFileName15 = VB.Trim$(DataFileSet.strTempKouseiFileName_15(intArrayNum))
        ptypIkkatuInfo.typItem(intArrayNum).strTmpFileName16 = VB.Trim$(DataFileSet.strTempFileName_16(intArrayNum))
        ptypIkkatuInfo.typItem(intArrayNum).strTmpKouseiInfoFileName16 = VB.Trim$(DataFileSet.strTempKouseiFileName_16(intArrayNum))
        ptypIkkatuInfo.typItem(intArrayNum).strTmpFileName17 = VB.Trim$(DataFileSet.strTempFileName_17(intArrayNum))
        ptypIkkatuInfo.typItem(intArrayNum).strTmpKouseiInfoFileName17 = VB.Trim$(DataFileSet.strTempKouseiFileName_17(intArrayNum))
        ptypIkkatuInfo.typItem(intArrayNum).strTmpFileName18 = VB.Trim$(DataFileSet.strTempFileName_18(intArrayNum))
        ptypIkkatuInfo.typItem(intArrayNum).strTmpKouseiInfoFileName18 = VB.Trim$(DataFileSet.strTempKouseiFileName_18(intArrayNum))
        ptypIkkatuInfo.typItem(intArrayNum).strTmpFileName19 = VB.Trim$(DataFileSet.strTempFileName_19(intArrayNum))
        ptypIkkatuInfo.typItem(intArrayNum).strTmpKouseiInfoFileName19 = VB.Trim$(DataFileSet.strTempKouseiFileName_19(intArrayNum))
        ptypIkkatuInfo.typItem(intArrayNum).strTmpFileName20 = VB.Trim$(DataFileSet.strTempFileName_20(intArrayNum))
        ptypIkkatuInfo.typItem(intArrayNum).strTmpKouseiInfoFileName20 = VB.Trim$(DataFileSet.strTempKouseiFileName_20(intArrayNum))
        ptypIkkatuInfo.typItem(intArrayNum).strTmpFileName21 = VB.Trim$(DataFileSet.strTempFileName_21(intArrayNum))
        ptypIkkatuInfo.typItem(intArrayNum).strTmpKouseiInfoFileName21 = VB.Trim$(DataFileSet.strTempKouseiFileName_21(intArrayNum))
        ptypIkkatuInfo.typItem(intArrayNum).strTmpFileName22 = VB.Trim$(DataFileSet.strTempFileName_22(intArrayNum))
        ptypIkkatuInfo.typItem(intArrayNum).strTmpKouseiInfoFileName22 = VB.Trim$(DataFileSet.strTempKouseiFileName_22(intArrayNum))
        ptypIkkatuInfo.typItem(intArrayNum).strTmpFileName23 = VB.Trim$(DataFileSet.strTempFileName_23(intArrayNum))
        ptypIkkatuInfo.typItem(intArrayNum).strTmpKouseiInfoFileName23 = VB.Trim$(DataFileSet.strTempKouseiFileName_23(intArrayNum))
        ptypIkkatuInfo.typItem(intArrayNum).strTmpFileName24 = VB.Trim$(DataFileSet.strTempFileName_24(intArrayNum))
        ptypIkkatuInfo.typItem(intArrayNum).strTmpKouseiInfoFileName24 = VB.Trim$(DataFileSet.strTempKouseiFileName_24(intArrayNum))
        ptypIkkatuInfo.typItem(intArrayNum).strTmpFileName25 = VB.Trim$(DataFileSet.strTempFileName_25(intArrayNum))
        ptypIkkatuInfo.typItem(intArrayNum).strTmpKouseiInfoFileName25 = VB.Trim$(DataFileSet.strTempKouseiFileName_25(intArrayNum))
        ptypIkkatuInfo.typItem(intArrayNum).strTmpFileName26 = VB.Trim$(DataFileSet.strTempFileName_26(intArrayNum))
        ptypIkkatuInfo.typItem(intArrayNum).strTmpKouseiInfoFileName26 = VB.Trim$(DataFileSet.strTempKouseiFileName_26(intArrayNum))
        ptypIkkatuInfo.typItem(intArrayNum).strTmpFileName27 = VB.Trim$(DataFileSet.strTempFileName_27(intArrayNum))
        ptypIkkatuInfo.typItem(intArrayNum).strTmpKouseiInfoFileName27 = VB.Trim$(DataFileSet.strTempKouseiFileName_27(intArrayNum))
        ptypIkkatuInfo.typItem(intArrayNum).strTmpFileName28 = VB.Trim$(DataFileSet.strTempFileName_28(intArrayNum))
        ptypIkkatuInfo.typItem(intArrayNum).strTmpKouseiInfoFileName28 = VB.Trim$(DataFileSet.strTempKouseiFileName_28(intArrayNum))
        ptypIkkatuInfo.typItem(intArrayNum).strTmpFileName29 = VB.Trim$(DataFileSet.strTempFileName_29(intArrayNum))
        ptypIkkatuInfo.typItem(intArrayNum).strTmpKouseiInfoFileName29 = VB.Trim$(DataFileSet.strTempKouseiFileName_29(intArrayNum))
        ptypIkkatuInfo.typItem(intArrayNum).strTmpFileName30 = VB.Trim$(DataFileSet.strTempFileName_30(intArrayNum))
        ptypIkkatuInfo.typItem(intArrayNum).strTmpKouseiInfoFileName30 = VB.Trim$(DataFileSet.strTempKouseiFileName_30(intArrayNum))
        ptypIkkatuInfo.typItem(intArrayNum).strTmpFileName31 = VB.Trim$(DataFileSet.strTempFileName_31(intArrayNum))
        ptypIkkatuInfo.typItem(intArrayNum).strTmpKouseiInfoFileName31 = VB.Trim$(DataFileSet.strTempKouseiFileName_31(intArrayNum))
        ptypIkkatuInfo.typItem(intArrayNum).strTmpFileName32 = VB.Trim$(DataFileSet.strTempFileName_32(intArrayNum))
        ' Pair 32 is the last numbered pair. The remaining names of this entry come from the
        ' 257-slot arrays loaded by the loop below.
        ptypIkkatuInfo.typItem(intArrayNum).strTmpKouseiInfoFileName32 = VB.Trim$(DataFileSet.strTempKouseiFileName_32(intArrayNum))
        '<ADD 2018/01/19
        For iFileNum = 0 To 256
            ' The source is indexed file number first, then entry, which is the reverse of the
            ' target. Each of the 257 inner arrays must have an element at intArrayNum.
            ptypIkkatuInfo.typItem(intArrayNum).strTmpFileName99(iFileNum) = VB.Trim$(DataFileSet.strTempFileName_99(iFileNum)(intArrayNum))
            ' Uses the same file-number-first order as the line above, so strTempKouseiFileName_99
            ' needs the same shape as strTempFileName_99 for this entry to load.
            ptypIkkatuInfo.typItem(intArrayNum).strTmpKouseiInfoFileName99(iFileNum) = VB.Trim$(DataFileSet.strTempKouseiFileName_99(iFileNum)(intArrayNum))
        Next iFileNum
        '<ADD 2018/01/19

        '
        'データなしチェック
        '
        If Len(ptypIkkatuInfo.typItem(intArrayNum).strFileName) <= 0 Then
            ' Only the application file name is required. An entry that has attachments filled but
            ' no application file name is still rejected here.
            Call GSLogOut("×入力データチェック処理 データなし エラー")
            ' The entry gets no folder name and no adjusted names, and the return value stays -1.
            GoTo Exit_Function
        End If
        '
        '採番・フォルダ名の決定
        '
        lngFunc = basTetuzukiTable.GFlngGetSinFolderName(ptypIkkatuInfo.typItem(intArrayNum).strFileName, ptypIkkatuInfo.typItem(intArrayNum).strFolderName)
        ' Only a positive result lets the method go on to use strFolderName, which is passed as
        ' the second argument of this call. Negative and zero results are logged differently, but
        ' both return -1.
        Select Case lngFunc
            ' Case Is < 0 matches any negative value, not only -1.
            Case Is < 0
                Call GSLogOut("×入力データチェック処理 異常終了")
                GoTo Exit_Function
            Case 0
                ' Zero gets its own message, which separates it in the log from the negative case
                ' even though the return value is the same.
                Call GSLogOut("×入力データチェック処理 フォルダ名を決定できませんでした。")
                GoTo Exit_Function
            ' Any positive value reaches this empty branch and falls through to the name
            ' adjustment below.
            Case Else
        End Select

        ' All members written inside this block belong to the entry at intArrayNum. The other
        ' typItem elements keep only the empty inner arrays created by the sizing loop.
        With ptypIkkatuInfo.typItem(intArrayNum)
            ' The suffix is one-based. Folder "ABC" with intArrayNum 2 gives "ABC(3)", so entries
            ' that share a base folder name get different names.
            .strFolderName2 = .strFolderName & "(" & CStr((intArrayNum + 1)) & ")"

            ' The adjusted name is built in strFileName2, so strFileName keeps the trimmed
            ' original that was used to look up the folder name.
            .strFileName2 = .strFileName
            ' These two steps ensure the name ends in "_01.xml". "A_01" becomes "A_01.xml" here.
            ' "A" fails the next test and becomes "A_01.xml" there.
            If VB.Right(.strFileName2, 3) = "_01" Then
                ' After this append, the seven-character test below passes, so no second suffix is
                ' added.
                .strFileName2 = .strFileName2 & ".xml"
            End If
            ' LCase makes the test case-insensitive, so "A_01.XML" is kept as it is.
            If LCase(VB.Right(.strFileName2, 7)) <> "_01.xml" Then
                ' A name that ends in ".xml" but not in "_01.xml" also lands here: "A.xml" becomes
                ' "A.xml_01.xml".
                .strFileName2 = .strFileName2 & "_01.xml"
            End If

            ' The name is built in the _2 field, which leaves strKouseiInfoFileName as the trimmed
            ' source value.
            .strKouseiInfoFileName2 = .strKouseiInfoFileName
            ' This test is also case-insensitive. "B.XML" stays as it is and "B" becomes "B.xml".
            If LCase(VB.Right(.strKouseiInfoFileName2, 4)) <> ".xml" Then
                ' Any other ending is kept and ".xml" is added after it: "B.txt" becomes
                ' "B.txt.xml", and a blank name becomes ".xml".
                .strKouseiInfoFileName2 = .strKouseiInfoFileName2 & ".xml"
            End If

            ' Attachment file names are copied without any change. Only the structure-info names
            ' get a ".xml" ending.
            .strTmpFileName1_2 = .strTmpFileName1
            ' Each _2 attachment field takes only its own numbered field, so these 32 lines must
            ' stay in step with the 32 numbered fields loaded from DataFileSet.
            .strTmpFileName2_2 = .strTmpFileName2
            .strTmpFileName3_2 = .strTmpFileName3
            .strTmpFileName4_2 = .strTmpFileName4
            .strTmpFileName5_2 = .strTmpFileName5
            .strTmpFileName6_2 = .strTmpFileName6
            .strTmpFileName7_2 = .strTmpFileName7
            .strTmpFileName8_2 = .strTmpFileName8
            .strTmpFileName9_2 = .strTmpFileName9
            .strTmpFileName10_2 = .strTmpFileName10
            .strTmpFileName11_2 = .strTmpFileName11
            .strTmpFileName12_2 = .strTmpFileName12
            .strTmpFileName13_2 = .strTmpFileName13
            .strTmpFileName14_2 = .strTmpFileName14
            .strTmpFileName15_2 = .strTmpFileName15
            .strTmpFileName16_2 = .strTmpFileName16
            .strTmpFileName17_2 = .strTmpFileName17
            .strTmpFileName18_2 = .strTmpFileName18
            .strTmpFileName19_2 = .strTmpFileName19
            .strTmpFileName20_2 = .strTmpFileName20
            .strTmpFileName21_2 = .strTmpFileName21
            .strTmpFileName22_2 = .strTmpFileName22
            .strTmpFileName23_2 = .strTmpFileName23
            .strTmpFileName24_2 = .strTmpFileName24
            .strTmpFileName25_2 = .strTmpFileName25
            .strTmpFileName26_2 = .strTmpFileName26
            .strTmpFileName27_2 = .strTmpFileName27
            .strTmpFileName28_2 = .strTmpFileName28
            .strTmpFileName29_2 = .strTmpFileName29
            .strTmpFileName30_2 = .strTmpFileName30
            .strTmpFileName31_2 = .strTmpFileName31
            ' Slot 32 is the last numbered attachment copy, and the 257 extra names follow in the
            ' loop below.
            .strTmpFileName32_2 = .strTmpFileName32
            ' The 257 extra attachment names are copied unchanged, the same as the numbered ones.
            For iFileNum = 0 To 256
                ' A blank slot stays blank here, unlike the structure-info slots in the later
                ' loop, which get ".xml" appended.
                .strTmpFileName99_2(iFileNum) = .strTmpFileName99(iFileNum)
            Next iFileNum

            ' From here, each numbered structure-info name is copied into its _2 field and then
            ' given the ".xml" ending if it lacks one, one slot at a time.
            .strTmpKouseiInfoFileName1_2 = .strTmpKouseiInfoFileName1
            ' The same rule is applied to each of the 32 numbered structure-info names. The test
            ' does not skip blanks, so an unused slot becomes ".xml".
            If LCase(VB.Right(.strTmpKouseiInfoFileName1_2, 4)) <> ".xml" Then
                .strTmpKouseiInfoFileName1_2 = .strTmpKouseiInfoFileName1_2 & ".xml"
            End If
            ' Slot 2 follows the same rule: "K2" becomes "K2.xml", while "K2.Xml" is kept because
            ' of LCase.
            .strTmpKouseiInfoFileName2_2 = .strTmpKouseiInfoFileName2
            If LCase(VB.Right(.strTmpKouseiInfoFileName2_2, 4)) <> ".xml" Then
                .strTmpKouseiInfoFileName2_2 = .strTmpKouseiInfoFileName2_2 & ".xml"
            End If
            .strTmpKouseiInfoFileName3_2 = .strTmpKouseiInfoFileName3
            If LCase(VB.Right(.strTmpKouseiInfoFileName3_2, 4)) <> ".xml" Then
                .strTmpKouseiInfoFileName3_2 = .strTmpKouseiInfoFileName3_2 & ".xml"
            End If
            .strTmpKouseiInfoFileName4_2 = .strTmpKouseiInfoFileName4
            If LCase(VB.Right(.strTmpKouseiInfoFileName4_2, 4)) <> ".xml" Then
                .strTmpKouseiInfoFileName4_2 = .strTmpKouseiInfoFileName4_2 & ".xml"
            End If
            .strTmpKouseiInfoFileName5_2 = .strTmpKouseiInfoFileName5
            If LCase(VB.Right(.strTmpKouseiInfoFileName5_2, 4)) <> ".xml" Then
                .strTmpKouseiInfoFileName5_2 = .strTmpKouseiInfoFileName5_2 & ".xml"
            End If
            .strTmpKouseiInfoFileName6_2 = .strTmpKouseiInfoFileName6
            If LCase(VB.Right(.strTmpKouseiInfoFileName6_2, 4)) <> ".xml" Then
                .strTmpKouseiInfoFileName6_2 = .strTmpKouseiInfoFileName6_2 & ".xml"
            End If
            .strTmpKouseiInfoFileName7_2 = .strTmpKouseiInfoFileName7
            If LCase(VB.Right(.strTmpKouseiInfoFileName7_2, 4)) <> ".xml" Then
                .strTmpKouseiInfoFileName7_2 = .strTmpKouseiInfoFileName7_2 & ".xml"
            End If
            .strTmpKouseiInfoFileName8_2 = .strTmpKouseiInfoFileName8
            If LCase(VB.Right(.strTmpKouseiInfoFileName8_2, 4)) <> ".xml" Then
                .strTmpKouseiInfoFileName8_2 = .strTmpKouseiInfoFileName8_2 & ".xml"
            End If
            .strTmpKouseiInfoFileName9_2 = .strTmpKouseiInfoFileName9
            If LCase(VB.Right(.strTmpKouseiInfoFileName9_2, 4)) <> ".xml" Then
                .strTmpKouseiInfoFileName9_2 = .strTmpKouseiInfoFileName9_2 & ".xml"
            End If
            ' The test looks at exactly four characters. A name that is just "xml", three
            ' characters with no dot, fails the test and becomes "xml.xml".
            .strTmpKouseiInfoFileName10_2 = .strTmpKouseiInfoFileName10
            If LCase(VB.Right(.strTmpKouseiInfoFileName10_2, 4)) <> ".xml" Then
                .strTmpKouseiInfoFileName10_2 = .strTmpKouseiInfoFileName10_2 & ".xml"
            End If
            .strTmpKouseiInfoFileName11_2 = .strTmpKouseiInfoFileName11
            If LCase(VB.Right(.strTmpKouseiInfoFileName11_2, 4)) <> ".xml" Then
                .strTmpKouseiInfoFileName11_2 = .strTmpKouseiInfoFileName11_2 & ".xml"
            End If
            .strTmpKouseiInfoFileName12_2 = .strTmpKouseiInfoFileName12
            If LCase(VB.Right(.strTmpKouseiInfoFileName12_2, 4)) <> ".xml" Then
                .strTmpKouseiInfoFileName12_2 = .strTmpKouseiInfoFileName12_2 & ".xml"
            End If
            .strTmpKouseiInfoFileName13_2 = .strTmpKouseiInfoFileName13
            If LCase(VB.Right(.strTmpKouseiInfoFileName13_2, 4)) <> ".xml" Then
                .strTmpKouseiInfoFileName13_2 = .strTmpKouseiInfoFileName13_2 & ".xml"
            End If
            .strTmpKouseiInfoFileName14_2 = .strTmpKouseiInfoFileName14
            If LCase(VB.Right(.strTmpKouseiInfoFileName14_2, 4)) <> ".xml" Then
                .strTmpKouseiInfoFileName14_2 = .strTmpKouseiInfoFileName14_2 & ".xml"
            End If
            .strTmpKouseiInfoFileName15_2 = .strTmpKouseiInfoFileName15
            If LCase(VB.Right(.strTmpKouseiInfoFileName15_2, 4)) <> ".xml" Then
                .strTmpKouseiInfoFileName15_2 = .strTmpKouseiInfoFileName15_2 & ".xml"
            End If
            .strTmpKouseiInfoFileName16_2 = .strTmpKouseiInfoFileName16
            If LCase(VB.Right(.strTmpKouseiInfoFileName16_2, 4)) <> ".xml" Then
                .strTmpKouseiInfoFileName16_2 = .strTmpKouseiInfoFileName16_2 & ".xml"
            End If
            .strTmpKouseiInfoFileName17_2 = .strTmpKouseiInfoFileName17
            If LCase(VB.Right(.strTmpKouseiInfoFileName17_2, 4)) <> ".xml" Then
                .strTmpKouseiInfoFileName17_2 = .strTmpKouseiInfoFileName17_2 & ".xml"
            End If
            .strTmpKouseiInfoFileName18_2 = .strTmpKouseiInfoFileName18
            If LCase(VB.Right(.strTmpKouseiInfoFileName18_2, 4)) <> ".xml" Then
                .strTmpKouseiInfoFileName18_2 = .strTmpKouseiInfoFileName18_2 & ".xml"
            End If
            .strTmpKouseiInfoFileName19_2 = .strTmpKouseiInfoFileName19
            If LCase(VB.Right(.strTmpKouseiInfoFileName19_2, 4)) <> ".xml" Then
                .strTmpKouseiInfoFileName19_2 = .strTmpKouseiInfoFileName19_2 & ".xml"
            End If
            ' Each slot reads and writes only its own pair of fields, so the order of these blocks
            ' does not affect the result.
            .strTmpKouseiInfoFileName20_2 = .strTmpKouseiInfoFileName20
            If LCase(VB.Right(.strTmpKouseiInfoFileName20_2, 4)) <> ".xml" Then
                .strTmpKouseiInfoFileName20_2 = .strTmpKouseiInfoFileName20_2 & ".xml"
            End If
            .strTmpKouseiInfoFileName21_2 = .strTmpKouseiInfoFileName21
            If LCase(VB.Right(.strTmpKouseiInfoFileName21_2, 4)) <> ".xml" Then
                .strTmpKouseiInfoFileName21_2 = .strTmpKouseiInfoFileName21_2 & ".xml"
            End If
            .strTmpKouseiInfoFileName22_2 = .strTmpKouseiInfoFileName22
            If LCase(VB.Right(.strTmpKouseiInfoFileName22_2, 4)) <> ".xml" Then
                .strTmpKouseiInfoFileName22_2 = .strTmpKouseiInfoFileName22_2 & ".xml"
            End If
            .strTmpKouseiInfoFileName23_2 = .strTmpKouseiInfoFileName23
            If LCase(VB.Right(.strTmpKouseiInfoFileName23_2, 4)) <> ".xml" Then
                .strTmpKouseiInfoFileName23_2 = .strTmpKouseiInfoFileName23_2 & ".xml"
            End If
            .strTmpKouseiInfoFileName24_2 = .strTmpKouseiInfoFileName24
            If LCase(VB.Right(.strTmpKouseiInfoFileName24_2, 4)) <> ".xml" Then
                .strTmpKouseiInfoFileName24_2 = .strTmpKouseiInfoFileName24_2 & ".xml"
            End If
            ' Slots 25 onward use the same form. A change to the ".xml" rule has to be made in all
            ' 32 numbered blocks and in the loop after them.
            .strTmpKouseiInfoFileName25_2 = .strTmpKouseiInfoFileName25
            If LCase(VB.Right(.strTmpKouseiInfoFileName25_2, 4)) <> ".xml" Then
                .strTmpKouseiInfoFileName25_2 = .strTmpKouseiInfoFileName25_2 & ".xml"
            End If
            .strTmpKouseiInfoFileName26_2 = .strTmpKouseiInfoFileName26
            If LCase(VB.Right(.strTmpKouseiInfoFileName26_2, 4)) <> ".xml" Then
                .strTmpKouseiInfoFileName26_2 = .strTmpKouseiInfoFileName26_2 & ".xml"
            End If
            .strTmpKouseiInfoFileName27_2 = .strTmpKouseiInfoFileName27
            If LCase(VB.Right(.strTmpKouseiInfoFileName27_2, 4)) <> ".xml" Then
                .strTmpKouseiInfoFileName27_2 = .strTmpKouseiInfoFileName27_2 & ".xml"
            End If
            .strTmpKouseiInfoFileName28_2 = .strTmpKouseiInfoFileName28
            If LCase(VB.Right(.strTmpKouseiInfoFileName28_2, 4)) <> ".xml" Then
                .strTmpKouseiInfoFileName28_2 = .strTmpKouseiInfoFileName28_2 & ".xml"
            End If
            .strTmpKouseiInfoFileName29_2 = .strTmpKouseiInfoFileName29
            If LCase(VB.Right(.strTmpKouseiInfoFileName29_2, 4)) <> ".xml" Then
                .strTmpKouseiInfoFileName29_2 = .strTmpKouseiInfoFileName29_2 & ".xml"
            End If
            .strTmpKouseiInfoFileName30_2 = .strTmpKouseiInfoFileName30
            If LCase(VB.Right(.strTmpKouseiInfoFileName30_2, 4)) <> ".xml" Then
                .strTmpKouseiInfoFileName30_2 = .strTmpKouseiInfoFileName30_2 & ".xml"
            End If
            .strTmpKouseiInfoFileName31_2 = .strTmpKouseiInfoFileName31
            If LCase(VB.Right(.strTmpKouseiInfoFileName31_2, 4)) <> ".xml" Then
                .strTmpKouseiInfoFileName31_2 = .strTmpKouseiInfoFileName31_2 & ".xml"
            End If
            ' Slot 32 closes the numbered series, and the 257 extra slots below take the same rule
            ' in a loop.
            .strTmpKouseiInfoFileName32_2 = .strTmpKouseiInfoFileName32
            If LCase(VB.Right(.strTmpKouseiInfoFileName32_2, 4)) <> ".xml" Then
                .strTmpKouseiInfoFileName32_2 = .strTmpKouseiInfoFileName32_2 & ".xml"
            End If
            ' The 257 extra structure-info names follow the same ".xml" rule, and blank slots here
            ' also become ".xml".
            For iFileNum = 0 To 256
                ' The source is the trimmed value loaded earlier from strTempKouseiFileName_99 for
                ' this entry.
                .strTmpKouseiInfoFileName99_2(iFileNum) = .strTmpKouseiInfoFileName99(iFileNum)
                If LCase(VB.Right(.strTmpKouseiInfoFileName99_2(iFileNum), 4)) <> ".xml" Then
                    ' For example, slot 5 holding "C" becomes "C.xml", while a blank slot 6
                    ' becomes ".xml".
                    .strTmpKouseiInfoFileName99_2(iFileNum) = .strTmpKouseiInfoFileName99_2(iFileNum) & ".xml"
                End If
            Next iFileNum
        End With


        ' lngCount was reset to 0 at the start, so after this step it is 1.
        ptypIkkatuInfo.lngCount = ptypIkkatuInfo.lngCount + 1

        If ptypIkkatuInfo.lngCount = 0 Then
            Call GSLogOut("×入力データチェック処理 処理対象なし。異常終了")
            GoTo Exit_Function
        End If

        ' Reached only when the first certificate, the application file name and the folder name
        ' lookup have all passed.
        MFlngCheckInput = 0
' Reached three ways: by fall-through after success with 0, by each GoTo after a failed check with
' -1, and by Resume from ErrorHandle with -1.
Exit_Function:
        ' Errors from here on are ignored, so a failing log call in the exit path cannot re-enter
        ' ErrorHandle.
        On Error Resume Next
        ' The function's own name is read as a variable here, so the log message matches the value
        ' the caller receives.
        If MFlngCheckInput = 0 Then
            Call GSLogOut("○入力データチェック処理 正常終了")
        Else
            ' Every failure path, whether a failed check or a trapped error, ends with this same
            ' message, so only the earlier log line tells the paths apart.
            Call GSLogOut("×入力データチェック処理 異常終了")
        End If
        ' Without this exit, control would fall into ErrorHandle on every run.
        Exit Function
' Reached only through the On Error GoTo set at the start, and only for errors raised before
' Exit_Function.
ErrorHandle:
        ' The return value is still -1 at this point, so any trapped error reports failure after
        ' the error number and text have been logged.
        Call GSLogOut("×入力データチェック処理 エラー " & CStr(Err.Number) & "：" & Err.Description)
        ' Resume clears the error state before jumping to the common exit, which logs the final
        ' result.
        Resume Exit_Function
    End Function

End Module
