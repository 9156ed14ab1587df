' Adds an empty payment-related block (<その他> holding <納付関連情報>, <納付方法/> and <振込者氏名カナ/>) before the
' closing </DataRoot> of an XML file and rewrites the file in place. TransFile mode 0 converts the
' file into Work.txt, the code reads that into a line array and edits it, writes it back to
' Work.txt, and TransFile mode 1 converts it back over the original file. Work.txt is then
' deleted. The result is 0 only when every step succeeds and -1 otherwise.
Option Strict Off
Option Explicit On
Imports VB = Microsoft.VisualBasic
Module basSetAddOtherInfo
    ' ===========================================================================================
	'   「ファイル名：basSetAddOtherInfo.bas」
	'	「機能」		その他情報（納付関連情報）の付与
	'	「返り値」	0:処理成功　-1:処理失敗
	'===========================================================================================
    Public Function SetAddOtherInfo(ByRef strSetFileName As String) As Short

        ' Any runtime error from here on jumps to labErrJump, such as a failed FileOpen or UBound
        ' on an empty array. The handler logs the error, records code -997 and leaves the result
        ' at -1.
        On Error GoTo labErrJump

        ' The array stays Nothing until the first line is read, so an empty work file makes UBound
        ' in the edit loop raise an error that labErrJump handles.
        Dim strWorkData() As String
        Dim shtWorkFileNo As Short
        Dim intReturn As Integer
        Dim shtCount As Short
        ' 戻り値＝正常（０）
        ' 戻り値＝エラー（−１）
        SetAddOtherInfo = -1

        '   ===================================
        '   その他情報付与対象ファイル有無チェック
        '   ===================================
        If GFlngFopenCk(strSetFileName) <> 0 Then
            GSLogOut("SetAddOtherInfo(その他情報付与処理) 有無異常" & strSetFileName)
            ' Code -38 marks a missing target file. The conversion failures below record -91,
            ' while the missing work-file cases are only logged.
            Call ErrLogMake(-38, intSinseiNum, strSetFileName)
            Exit Function
        End If

        '   文字コードをShift-JISへ
        Dim strWorkDsn As String  ' ファイル名　：作業用ファイル
        ' SetMultiZokusei uses the same fixed Work.txt name, and the file is overwritten on each
        ' run and deleted only on success.
        strWorkDsn = My.Application.Info.DirectoryPath & "\Work.txt"
        intReturn = TransFile(0, strSetFileName & vbNullChar, strWorkDsn & vbNullChar)
        '   戻り値チェック
        If intReturn <> 0 Then
            Call ErrLogMake(-91, intSinseiNum, "")
            Exit Function
        End If

        ' ===========================================================================================
        '   送付データの読み込み
        '   ここで作業ファイル(Work.txt)を使用
        ' ===========================================================================================
        '   ===================================
        '   作業用ファイル有無チェック
        '   ===================================
        If GFlngFopenCk(strWorkDsn) <> 0 Then
            Call GSLogOut("SetAddOtherInfo(その他情報付与処理) ファイル有無異常" & strWorkDsn)
            Exit Function
        End If
        ' ファイルオープン->配列へ読み込み
        shtWorkFileNo = FreeFile()
        FileOpen(shtWorkFileNo, strWorkDsn, OpenMode.Input)
        shtCount = 0
        Do While EOF(shtWorkFileNo) <> True
            ReDim Preserve strWorkData(shtCount)
            strWorkData(shtCount) = LineInput(shtWorkFileNo)
            shtCount = shtCount + 1
        Loop
        FileClose(shtWorkFileNo)

        Dim Cnt As Short
        Dim intSynmei As Short
        'その他情報設定
        For Cnt = 0 To UBound(strWorkData)
            ' A line matches only when the whole element equals the string, so leading tabs or
            ' trailing text on that line block the first form. Exit For stops after the first
            ' edit.
            If strWorkData(Cnt) = "</署名情報></DataRoot>" Then
                intSynmei = Cnt
                ' The element may now hold several lines joined by vbCrLf, and PrintLine writes
                ' them out as separate lines, so the file gains the block while the array keeps
                ' its length.
                strWorkData(intSynmei) = Replace(strWorkData(intSynmei), "</署名情報></DataRoot>", "</署名情報>" & vbCrLf & vbTab & "<その他>" & vbCrLf & vbTab & vbTab & "<納付関連情報>" & vbCrLf & vbTab & vbTab & vbTab & "<納付方法/>" & vbCrLf & vbTab & vbTab & vbTab & "<振込者氏名カナ/>" & vbCrLf & vbTab & vbTab & "</納付関連情報>" & vbCrLf & vbTab & "</その他>" & vbCrLf & "</DataRoot>")
                Exit For
            ElseIf strWorkData(Cnt) = vbTab & vbTab & vbTab & vbTab & vbTab & "</添付書類属性情報></構成情報>" Then
                ' The second form applies when the attachment-attribute line is followed by a line
                ' that is exactly </DataRoot>. The block then takes that line's place, with an
                ' empty line first because of the leading vbCrLf. If the attachment line is the
                ' last element, reading Cnt + 1 raises an error that labErrJump handles.
                If strWorkData(Cnt + 1) = "</DataRoot>" Then
                    intSynmei = Cnt + 1
                    strWorkData(intSynmei) = Replace(strWorkData(intSynmei), "</DataRoot>", vbCrLf & vbTab & "<その他>" & vbCrLf & vbTab & vbTab & "<納付関連情報>" & vbCrLf & vbTab & vbTab & vbTab & "<納付方法/>" & vbCrLf & vbTab & vbTab & vbTab & "<振込者氏名カナ/>" & vbCrLf & vbTab & vbTab & "</納付関連情報>" & vbCrLf & vbTab & "</その他>" & vbCrLf & "</DataRoot>")
                    Exit For
                End If

            End If
        Next Cnt


        '   ===================================
        '   その他情報設定済みデータを作業用ファイルへ出力
        '   ===================================
        shtWorkFileNo = FreeFile()
        ' If neither form is found, the lines are written back unchanged and the function can
        ' still return 0.
        FileOpen(shtWorkFileNo, strWorkDsn, OpenMode.Output)
        For Cnt = 0 To UBound(strWorkData)
            PrintLine(shtWorkFileNo, strWorkData(Cnt))
        Next Cnt
        FileClose(shtWorkFileNo)

        ' ===========================================================================================
        '   送信データの書き込み
        '   ここで作業済みファイル(Work.txt)を使用
        ' ===========================================================================================
        '   ===================================
        '   作業用ファイル有無チェック
        '   ===================================
        If GFlngFopenCk(strWorkDsn) <> 0 Then
            Call GSLogOut("SetAddOtherInfo(その他情報付与処理) 作成異常" & strWorkDsn)
            Exit Function
        End If

        '   文字コード変換
        intReturn = TransFile(1, strWorkDsn & vbNullChar, strSetFileName & vbNullChar)
        '   戻り値チェック
        If intReturn <> 0 Then
            Call ErrLogMake(-91, intSinseiNum, "")
            Exit Function
        End If

        System.Threading.Thread.Sleep(2)

        '   ===================================
        '   作業用ファイル有無チェック
        '   ===================================
        If GFlngFopenCk(strWorkDsn) <> 0 Then
            Call GSLogOut("SetAddOtherInfo(その他情報付与処理) ファイル有無異常" & strWorkDsn)
            Exit Function
        End If

        '   ワークファイル削除
        Kill(strWorkDsn)


        '   戻り値＝正常（０）をセット
        SetAddOtherInfo = 0

        Exit Function

        '   エラー処理
labErrJump:
        Call GSLogOut("SetAddOtherInfo(その他情報付与処理) でエラーが発生しました。" & Err.Number & ":" & Err.Description)
        Call ErrLogMake(-997, intSinseiNum, Err.Description)
        Exit Function

    End Function
End Module
