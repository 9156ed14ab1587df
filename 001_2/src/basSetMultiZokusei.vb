' Fills the application-attribute part of an XML file with one <申請書属性情報> element per form,
' replacing an empty template element in place. The elements are built from strSetData first.
' TransFile mode 0 then converts the file into Work.txt, and the code reads it into a line array
' and replaces the template on one line. It writes the array back, TransFile mode 1 converts it
' over the original, and Work.txt is deleted. The result is 0 only when all steps succeed and -1
' otherwise, with -38 recorded for a missing file, -39 for a failed conversion and -997 for a
' runtime error.
Option Strict Off
Option Explicit On
Imports VB = Microsoft.VisualBasic
Module basSetMultiZokusei
    ''' <summary>
    ''' strSetData holds four values per form, in the order ID, version, name and file name, so
    ''' intSetNum = 2 reads indices 0 to 7. A shorter array raises an error that labErrJump handles.
    ''' </summary>
    Public Function SetMultiZokusei(ByVal intSetNum As Short, ByRef strSetData() As String, ByRef strSetFileName As String) As Short

        On Error GoTo labErrJump

        Dim strSetStr As String             ' 一時的に設定する文字列
        Dim strWorkData() As String         ' 作業用レコード情報
        Dim shtWorkFileNo As Short          ' 作業用ファイル番号
        Dim intReturn As Integer            ' 戻り値
        Dim shtCount As Short               ' カウンタ
        Dim shtSetPoint As Short

        ' 戻り値＝正常（０）
        ' 戻り値＝エラー（−１）
        SetMultiZokusei = -1

        ' The array stays Nothing when the work file is empty, so UBound in the search loop raises
        ' an error and the function returns -1.
        strWorkData = Nothing

        '   申請書情報属性情報タグ作成
        '   ===================================
        ' データブロック設定
        For shtCount = 0 To intSetNum - 1
            ' strSetStr starts as Nothing, which & treats as empty, and each value is concatenated
            ' as given, so intSetNum = 1 yields one complete element.
            strSetStr = strSetStr & "<申請書属性情報>" & _
            "<申請書様式ID>" & strSetData((shtCount * 4)) & "</申請書様式ID>" & _
            "<申請書様式バージョン>" & strSetData((shtCount * 4) + 1) & "</申請書様式バージョン>" & _
            "<申請書様式名称>" & strSetData((shtCount * 4) + 2) & "</申請書様式名称>" & _
            "<申請書ファイル名称>" & strSetData((shtCount * 4) + 3) & "</申請書ファイル名称>" & _
            "</申請書属性情報>"
        Next shtCount

        '   ===================================
        '   多重申請書属性情報設定対象ファイル有無チェック
        '   ===================================
        If GFlngFopenCk(strSetFileName) <> 0 Then
            Call ErrLogMake(-38, intSinseiNum, strSetFileName)
            Call GSLogOut("×多重申請書属性情報設定 ファイル有無異常：" & strSetFileName)
            Exit Function
        End If

        '   文字コードをShiftJISへ
        Dim strWorkDsn As String  ' ファイル名　：作業用ファイル
        strWorkDsn = My.Application.Info.DirectoryPath & "\Work.txt"
        intReturn = TransFile(0, strSetFileName & vbNullChar, strWorkDsn & vbNullChar)

        If intReturn <> 0 Then
            Call ErrLogMake(-39, intSinseiNum, "")
            Exit Function
        End If
        Call GSLogOut("・多重申請書属性情報設定処理　S-JISへ変換End")

        '   ===================================
        '   作業用ファイル有無チェック
        '   ===================================
        If GFlngFopenCk(strWorkDsn) <> 0 Then
            ' Missing work-file cases are only logged, with no ErrLogMake record.
            Call GSLogOut("×作成ワークファイル有無異常" & strWorkDsn)
            Exit Function
        End If

        '   ===================================
        '   多重申請書属性情報設定処理対象データ読み込み
        '   ===================================
        shtWorkFileNo = FreeFile()
        FileOpen(shtWorkFileNo, strWorkDsn, OpenMode.Input)
        shtCount = 0
        Do While EOF(shtWorkFileNo) <> True
            ReDim Preserve strWorkData(shtCount)
            strWorkData(shtCount) = LineInput(shtWorkFileNo)
            shtCount = shtCount + 1
        Loop
        FileClose(shtWorkFileNo)

        '   設定対象情報行を取得
        For shtCount = 0 To UBound(strWorkData)
            ' If no element holds the empty template, shtSetPoint stays 0 and the Replace below changes
            ' nothing unless element 0 holds the template.
            If InStr(strWorkData(shtCount), "<申請書属性情報><申請書様式ID></申請書様式ID><申請書様式バージョン></申請書様式バージョン><申請書様式名称></申請書様式名称><申請書ファイル名称></申請書ファイル名称></申請書属性情報>") <> 0 Then
                ' Only the first line that contains the template is used, and Replace then changes
                ' every copy of the template within that line.
                shtSetPoint = shtCount
                Exit For
            End If
        Next shtCount

        '   申請書属性情報設定
        strWorkData(shtSetPoint) = Replace(strWorkData(shtSetPoint), "<申請書属性情報><申請書様式ID></申請書様式ID><申請書様式バージョン></申請書様式バージョン><申請書様式名称></申請書様式名称><申請書ファイル名称></申請書ファイル名称></申請書属性情報>", strSetStr)

        '   ===================================
        '   設定済みデータを作業用ファイルへ出力
        '   ===================================
        shtWorkFileNo = FreeFile()
        FileOpen(shtWorkFileNo, strWorkDsn, OpenMode.Output)
        For shtCount = 0 To UBound(strWorkData)
            PrintLine(shtWorkFileNo, strWorkData(shtCount))
        Next shtCount
        FileClose(shtWorkFileNo)

        Call GSLogOut("・多重申請書属性情報設定処理　UTF-8へ変換Start")

        '   ===================================
        '   作業用ファイル有無チェック
        '   ===================================
        If GFlngFopenCk(strWorkDsn) <> 0 Then
            Call GSLogOut("×ワークファイル : " & strWorkDsn & " 有無異常(SetTempInfo)")
            Exit Function
        End If

        '   文字コード変換
        intReturn = TransFile(1, strWorkDsn & vbNullChar, strSetFileName & vbNullChar)

        '   戻り値チェック
        If intReturn <> 0 Then
            Call ErrLogMake(-39, intSinseiNum, "")
            Exit Function
        End If

        System.Threading.Thread.Sleep(2)

        '   ===================================
        '   作業用ファイル有無チェック
        '   ===================================
        If GFlngFopenCk(strWorkDsn) <> 0 Then
            Call GSLogOut("×作成ワークファイル有無異常" & strWorkDsn)
            Exit Function
        End If

        '   ワークファイル削除
        Kill(strWorkDsn)


        '   戻り値＝正常（０）をセット
        SetMultiZokusei = 0

        Exit Function

        '   エラー処理
labErrJump:
        Call GSLogOut("SetMultiZokusei(多重申請書属性情報設定処理) でエラーが発生しました。" & Err.Number & ":" & Err.Description)

        Call ErrLogMake(-997, intSinseiNum, Err.Description)
        Exit Function

    End Function
End Module
