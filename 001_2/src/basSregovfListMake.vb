''' <summary>
''' Appends one comma-separated line per application folder to SREGOVFLIST.DAT in the program
''' directory. While the module counter intSregovfList is still 0, any existing file is deleted
''' first. The counter rises only after a line is written, so the deletion repeats until one write
''' succeeds.
''' </summary>
Module basSregovfListMake
	Public intSregovfList As Short

    Public Sub SregovfListMake(ByVal ikkatuSendData As basIkkatuRun.IkkatuFileSet, ByVal intSinZipNo As Integer)
		Dim FileNumber As Integer
		Dim FilePath As String
		Dim WriteData As String
        Dim Dirname As String

		Try 
			
			FilePath = My.Application.Info.DirectoryPath & "\SREGOVFLIST.DAT"
			
			'初期化
			If intSregovfList = 0 Then
				
				Dirname = Dir(FilePath, FileAttribute.Normal)
				If Len(Dirname) Then 
					Kill(FilePath)
					System.Windows.Forms.Application.DoEvents()
					Threading.Thread.Sleep(1)
				End If 
			End If 
			
			WriteData = ""
			
			'申請書ごとのフォルダ名が登録されたリストファイル
			WriteData = WriteData & intSinZipNo.ToString & ","
            WriteData = WriteData & ikkatuSendData.strJimuCode(intArrayNum) & ","
            WriteData = WriteData & ikkatuSendData.strKojinCode(intArrayNum) & ","
            WriteData = WriteData & ikkatuSendData.strProceId(intArrayNum) & ","
            WriteData = WriteData & ikkatuSendData.strSinseiNo(intArrayNum) & ","
            WriteData = WriteData & ikkatuSendData.strUketukeNo(intArrayNum) & ","
            WriteData = WriteData & ikkatuSendData.strSinseiKind(intArrayNum) & ","
            WriteData = WriteData & ikkatuSendData.strFolderName(intArrayNum)
			
			FileNumber = FreeFile
			
			FileOpen(FileNumber, FilePath, OpenMode.Append)
            PrintLine(FileNumber, WriteData)
			intSregovfList = intSregovfList + 1
			
		Catch ex As Exception
			GSLogOut("×申請書フォルダ名リスト出力処理 異常終了 " & Err.Number)
		Finally
			
			' FileNumber is still 0 if the failure came before FreeFile, so nothing is closed
			' then.
			If FileNumber Then FileClose(FileNumber)
		End Try
	End Sub
End Module
