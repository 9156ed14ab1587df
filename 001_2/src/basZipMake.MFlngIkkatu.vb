' Processes one batch-application item in a fresh work folder: WKdata under the application
' directory is emptied, created and checked, then MFlngIkkatuSub gets the item selected by
' basIkkatuRun.intArrayNum. Returns 0 on success, otherwise -1 or the folder-check code.
Option Strict Off
Option Explicit On

Imports DAO
Partial Module basZipMake
	
	Private Function MFlngIkkatu(ByRef ptypIkkatuInfo As T_IkkatuInfo) As Integer
		
		Dim lngRet As Integer
		Dim strFolderName As String
		
		On Error GoTo ErrorHandler
		
		
		' Starts as -1 so any jump to ExitProc before the end reports failure.
		MFlngIkkatu = -1
		
		Call basIkkatu.GSLogOut("○一括申請処理（メイン） 開始")
		
		'ワークフォルダ内のファイルをすべて削除する
		strFolderName = My.Application.Info.DirectoryPath & "\WKdata"
		lngRet = basIkkatu.GFlngDeleteFiles(strFolderName)
		
		If lngRet < 0 Then
			Call basIkkatu.GSLogOut("×一括申請処理（メイン） ワークフォルダ内のファイル削除エラー：" & strFolderName & "、復帰値＝" & lngRet)
			GoTo ExitProc
		End If
		
		Call basIkkatu.GFlngCreateFolder(strFolderName)
		
		lngRet = basIkkatu.GFlngCheckFolder(strFolderName)
		
		' A nonzero check code is returned directly, skipping ExitProc cleanup and the end log.
		If lngRet <> 0 Then
			Call basIkkatu.GSLogOut("×一括申請処理（メイン） ワークフォルダの確認エラー：" & strFolderName & "、復帰値＝" & lngRet)
			MFlngIkkatu = lngRet
			Exit Function
		End If
		
        ' An empty file name skips processing but still returns 0.
        If Len(ptypIkkatuInfo.typItem(basIkkatuRun.intArrayNum).strFileName) > 0 Then
            lngRet = MFlngIkkatuSub(ptypIkkatuInfo, basIkkatuRun.intArrayNum, ptypIkkatuInfo.typItem(basIkkatuRun.intArrayNum), strFolderName)
            If lngRet <> 0 Then
                Call basIkkatu.GSLogOut("×一括申請処理（メイン） 一括申請処理（個別）エラー")
                GoTo ExitProc
            End If

            ' DeleteFile defaults to 1 when absent, so files are removed unless the INI sets 0.
            If basIkkatu.GetPrivateProfileInt("System", "DeleteFile", 1, mstrIniFileName) Then
                lngRet = basIkkatu.GFlngDeleteFiles(strFolderName)
            End If
        End If
		
		MFlngIkkatu = 0
		
ExitProc: 
		On Error Resume Next
        If basIkkatu.GetPrivateProfileInt("System", "DeleteFile", 1, mstrIniFileName) Then
            lngRet = basIkkatu.GFlngDeleteFiles(strFolderName)
        End If
		
		If MFlngIkkatu = 0 Then
			Call basIkkatu.GSLogOut("○一括申請処理（メイン） 正常終了")
		Else
			Call basIkkatu.GSLogOut("×一括申請処理（メイン） 異常終了")
		End If
		
		Exit Function
		
ErrorHandler: 
		Call basIkkatu.GSLogOut("×一括申請処理（メイン） エラー " & Err.Number & "：" & Err.Description)
		' Resuming at ExitProc runs the shared cleanup and keeps the -1 result.
		Resume ExitProc
	End Function
End Module
