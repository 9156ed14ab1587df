''' <summary>
''' Registers one attachment file. It checks that the file exists, copies it into the program
''' directory and records it through TempInfoSet in the structure file. It may also store a copy
''' under the set's RootData folder, then deletes the program-directory copy and returns the bare
''' name through strReTempName. The result is 0 on success and -1 on any failure.
''' </summary>
Module basSetTempInfo
    Function SetTempInfo(ByVal lngTempNumber As Integer, ByVal strTempName As String, ByVal strKoseiInfoFile As String, ByRef strSetFileName As String, ByRef strReTempName As String, ByVal intTempNumber As Short, ByVal intSinSetNumber As Short) As Integer
        Dim strTempFileName As String
        Dim intTempNum As Short
        Dim intSinSetNum As Short
        Dim strDirFileName As String
        Dim lngError As Integer
        Dim Base_Renamae As String
        Dim Base_Path As String
        Dim Base_File As String
        Dim Base_kind As String

        On Error GoTo ErrFunc
        SetTempInfo = -1
        lngError = 0

        strDirFileName = Nothing
        intTempNum = intTempNumber
        intSinSetNum = intSinSetNumber

        Base_Path = strKoseiInfoFile
        ' On entry, strSetFileName is the structure file path checked below, and strKoseiInfoFile
        ' is passed as the rename argument and may be empty.
        Base_kind = strSetFileName

        '１．添付ファイルの存在チェック
        strTempFileName = strTempName
        If PathFileExists(strTempFileName) = 0 Then
            ErrLogMake(-38, intSinSetNum + 1, strTempName)
            Exit Function
        End If

        '２．添付ファイルの実行ディレクトリへの転送
        strTempFileName = Base_kind
        If GFlngFopenCk(strTempFileName) Then
            GSLogOut("×申請書構成ファイル : " & Base_kind & " 有無異常(SetTempInfo)")
            Exit Function
        End If

        strDirFileName = GetFileName(strTempName)
        If GFlngFCopy(strTempName, My.Application.Info.DirectoryPath & "\" & strDirFileName) Then Exit Function

        '３．添付ファイル を 申請書構成ファイル に登録
        Base_Path = strSetFileName & vbNullChar
        Base_kind = "添付書類" & vbNullChar
        Base_File = strDirFileName & vbNullChar
        Base_Renamae = strKoseiInfoFile & vbNullChar
        ' The kind changes only when no rename is given (the string is just the terminator) and
        ' the name is longer than eight characters. A name starting with one of the two fixed
        ' eight-character titles then uses that title as its kind instead of the default.
        If strDirFileName.Length > 8 Then
            If Base_Renamae.Length <= 1 Then
                If strDirFileName.Substring(0, 8) = "算定基礎届総括表" Then
                    Base_kind = "算定基礎届総括表" & vbNullChar
                ElseIf strDirFileName.Substring(0, 8) = "賞与支払届総括表" Then
                    Base_kind = "賞与支払届総括表" & vbNullChar
                End If
            End If
        End If

        lngError = TempInfoSet(lngTempNumber, Base_kind, Base_File, Base_Renamae, Base_Path)

        If lngError Then
            ' Deletes the copy made above before failing with -1.
            ErrLogMake(-36, intSinseiNum, "")
            Kill(My.Application.Info.DirectoryPath & "\" & strDirFileName)
            GSLogOut("×添付ファイル : " & strDirFileName & " 格納異常 = " & lngError)
            Exit Function
        End If

        '４．添付ファイルの実行ディレクトリから削除
        If strKoseiInfoFile = "" Then
            If GFlngFCopy(My.Application.Info.DirectoryPath & "\" & strDirFileName, My.Application.Info.DirectoryPath & "\RootData(" & intSinSetNum + 1 & ")\" & strDirFileName) Then Exit Function
            GSLogOut("添付ファイル : " & strDirFileName & " 格納完了")
        End If

        strTempFileName = My.Application.Info.DirectoryPath & "\" & strDirFileName
        If GFlngFopenCk(strTempFileName) Then
            GSLogOut("×実行ディレクトリ添付ファイル : " & strSetFileName & " 有無異常(SetTempInfo)")
            Exit Function
        End If

        Kill(My.Application.Info.DirectoryPath & "\" & strDirFileName)

        strReTempName = strDirFileName

        ' lngError is 0 at this point, so success returns 0.
        SetTempInfo = lngError
        Exit Function

ErrFunc:
        GSLogOut("SetTempInfo(添付ファイル情報設定処理) でエラーが発生しました。" & Err.Number & ":" & Err.Description)
        ErrLogMake(-997, intSinseiNum, Err.Description)
    End Function
End Module
