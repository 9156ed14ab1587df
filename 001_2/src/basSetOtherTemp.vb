''' <summary>
''' Registers a batch of attachment files for one application set. The caller's array holds entries
''' in pairs at indexes 2k and 2k+1. Every non-empty entry is checked for existence, copied into the
''' program directory under its bare name and registered through TempInfoSet against the structure
''' file. It is then copied into the set's RootData folder and removed from the program directory.
''' The bare names go back through strReTempFileName, and the result is 0 only when every step
''' finishes, otherwise -1.
''' </summary>
Module basSetOtherTemp
	Public Function SetOtherTemp(ByVal lngTempNumber As Integer, ByRef strOtherTempFileName() As String, ByRef strSetKouseiFileName As String, ByRef strReTempFileName() As String, ByVal intSinSetNum As Short) As Short
        Dim strTempFileName As String
		Dim intTempNum As Short
        Dim strDirFileName() As String
		Dim lngError As Integer
		Dim strFileName1 As String
		Dim strFileName2 As String
		Dim Base_Renamae As String
		Dim Base_Path As String
		Dim Base_File As String
		Dim Base_kind As String
		Dim Base_KindName As String
		
		
		' During the existence check, runtime errors are ignored and only a missing path stops the
		' function, leaving -1 as the result.
		On Error Resume Next
		SetOtherTemp = -1
        Base_kind = "添付書類"
		
		'１．添付ファイルの存在チェック
		For intTempNum = 0 To (lngTempNumber / 2) - 1
			strTempFileName = strOtherTempFileName(intTempNum * 2)
			If Len(strTempFileName) Then 
				If PathFileExists(strTempFileName) = 0 Then 
                    ErrLogMake(-38, intSinSetNum + 1, strOtherTempFileName(intTempNum * 2))
					Exit Function
				End If 
			End If 
			strTempFileName = strOtherTempFileName((intTempNum * 2) + 1)
			If Len(strTempFileName) Then 
				If PathFileExists(strTempFileName) = 0 Then 
                    ErrLogMake(-38, intSinSetNum + 1, strOtherTempFileName((intTempNum * 2) + 1))
					Exit Function
				End If 
			End If 
        Next
		
		On Error GoTo ErrFunc
        strTempFileName = strSetKouseiFileName
		' A nonzero result from GFlngFopenCk is treated as failure, here and at the later checks.
		If GFlngFopenCk(strTempFileName) Then 
            GSLogOut("×標準 申請書構成ファイル : " & strTempFileName & " 有無異常")
			Exit Function
		End If 
		
		
		'２．添付ファイルの実行ディレクトリへの転送
        For intTempNum = 0 To (lngTempNumber / 2) - 1
            ' Grows the name array one pair at a time so its indexes stay aligned with
            ' strOtherTempFileName; blank entries get an empty name.
            ReDim Preserve strDirFileName(intTempNum * 2 + 1)
            strTempFileName = strOtherTempFileName(intTempNum * 2)
            If Len(strTempFileName) Then 
                strFileName1 = GetFileName(strOtherTempFileName(intTempNum * 2))
                If GFlngFCopy(strOtherTempFileName(intTempNum * 2), My.Application.Info.DirectoryPath & "\" & strFileName1) Then Exit Function
                strDirFileName(intTempNum * 2) = strFileName1
                GSLogOut("添付ファイル : " & strOtherTempFileName(intTempNum * 2) & " 実行ディレクトリ転送")
            Else 
                strDirFileName(intTempNum * 2) = ""
            End If 

            strTempFileName = strOtherTempFileName((intTempNum * 2) + 1)
            If Len(strTempFileName) Then 
                strFileName2 = GetFileName(strOtherTempFileName((intTempNum * 2) + 1))
                If GFlngFCopy(strOtherTempFileName((intTempNum * 2) + 1), My.Application.Info.DirectoryPath & "\" & strFileName2) Then Exit Function
                strDirFileName((intTempNum * 2) + 1) = strFileName2
                GSLogOut("添付ファイル : " & strOtherTempFileName((intTempNum * 2) + 1) & " 実行ディレクトリ転送")
            Else 
                strDirFileName((intTempNum * 2) + 1) = ""
            End If 
		Next intTempNum
		
		'３．添付ファイル を 申請書構成ファイル に登録
        For intTempNum = 0 To (lngTempNumber / 2) - 1
            Base_Path = strSetKouseiFileName & vbNullChar
            Base_KindName = Base_kind & vbNullChar
            Base_File = strDirFileName(intTempNum * 2) & vbNullChar
            Base_Renamae = strDirFileName((intTempNum * 2) + 1) & vbNullChar
            ' The first argument is (k+1)*2, so pairs 0 and 1 are registered as 2 and 4; every
            ' string passed is null-terminated.
            lngError = TempInfoSet((intTempNum + 1) * 2, Base_KindName, Base_File, Base_Renamae, Base_Path)
            If lngError Then 
                ErrLogMake(-37, intSinseiNum, "")
                ' Only this pair's program-directory copies are removed before returning -1;
                ' copies of pairs already registered stay.
                On Error Resume Next
                If Len(strDirFileName(intTempNum * 2)) Then Kill(My.Application.Info.DirectoryPath & "\" & strDirFileName(intTempNum * 2))
                If Len(strDirFileName((intTempNum * 2) + 1)) Then Kill(My.Application.Info.DirectoryPath & "\" & strDirFileName((intTempNum * 2) + 1))
                SetOtherTemp = -1
                Exit Function
            End If 
		Next intTempNum
		
        '４．添付ファイルの実行ディレクトリから削除
        ReDim Preserve strReTempFileName(UBound(strDirFileName))
        ' The caller receives the bare names, empty ones included, in the same pair order.
        strReTempFileName = strDirFileName.Clone()
        For intTempNum = 0 To (lngTempNumber / 2) - 1
            If Len(strDirFileName(intTempNum * 2)) Then 
                ' intSinSetNum is zero-based, so set 0 is stored under RootData(1).
                If GFlngFCopy(My.Application.Info.DirectoryPath & "\" & strDirFileName((intTempNum * 2)), My.Application.Info.DirectoryPath & "\RootData(" & intSinSetNum + 1 & ")\" & strDirFileName((intTempNum * 2))) Then Exit Function
                strTempFileName = My.Application.Info.DirectoryPath & "\" & strDirFileName((intTempNum * 2))
                ' Confirms that the program-directory copy is still present before it is deleted.
                If GFlngFopenCk(strTempFileName) Then 
                    GSLogOut("×標準 添付ファイル : " & strTempFileName & " 有無異常")
                    Exit Function
                End If 
                Kill(My.Application.Info.DirectoryPath & "\" & strDirFileName((intTempNum * 2)))
                GSLogOut("・添付ファイル : " & strDirFileName(intTempNum * 2) & " 格納完了")
            End If 
            If Len(strDirFileName((intTempNum * 2) + 1)) Then 
                If GFlngFCopy(My.Application.Info.DirectoryPath & "\" & strDirFileName((intTempNum * 2) + 1), My.Application.Info.DirectoryPath & "\RootData(" & intSinSetNum + 1 & ")\" & strDirFileName(intTempNum * 2 + 1)) Then Exit Function
                strTempFileName = My.Application.Info.DirectoryPath & "\" & strDirFileName((intTempNum * 2) + 1)
                If GFlngFopenCk(strTempFileName) Then 
                    GSLogOut("×標準 添付ファイル : " & strTempFileName & " 有無異常")
                    Exit Function
                End If 
                Kill(My.Application.Info.DirectoryPath & "\" & strDirFileName((intTempNum * 2) + 1))
                GSLogOut("・添付ファイル : " & strDirFileName((intTempNum * 2) + 1) & " 格納完了")
            End If 
        Next intTempNum
        GSLogOut(intSinSetNum + 1 & " セット目 添付ファイル格納 完了!")
		SetOtherTemp = 0
		Exit Function
		
' Any error after the existence check lands here, and the result stays -1.
ErrFunc: 
		GSLogOut("SetOtherTemp(標準形式_添付ファイル設定処理) でエラーが発生しました。" & Err.Number & ":" & Err.Description)
		ErrLogMake(-997, intSinseiNum, Err.Description)
	End Function
End Module
