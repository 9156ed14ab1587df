' Shared helpers for a batch-application program: folder and file housekeeping, waiting for files
' to appear and become free, copying, clearing read-only flags, waiting for another process to
' exit, reading INI values and the first line of a file, and appending timestamped lines to a log
' beside the executable. Most routines report progress through GSLogOut. GSLogStart, when called,
' renames the current log into backups, so any lines written before it end up in the backup rather
' than the new log. Waits are built on GFlngWaitTime, which pumps Windows messages while polling,
' so the UI keeps responding during long retries. Results come back as integer codes, with 0 for
' success and small negative or positive values for specific failures.
Option Strict Off
Option Explicit On

Imports System.IO
Imports System.Threading

Module basIkkatu

	'定数
	Public Const C_MsgBoxTitle As String = "一括申請"           '手順書Excel生成ＤＬＬのメッセージボックスタイトル名
	''' <summary>
	''' RTN_OK, SUB_NORMAL and cFRS_NORMAL all share 0 for success, while ERR_SYORI_END marks an
	''' abnormal end.
	''' </summary>
	Public Const RTN_OK As Short = 0                  '処理結果：正常
	Public Const SUB_NORMAL As Short = 0              '処理結果：正常
	Public Const cFRS_NORMAL As Short = 0             '処理結果：正常
	Public Const ERR_SYORI_END As Short = -1          '処理結果：異常終了

	'エラーコード（ErrLogMake のコード）
	Public Enum IkkatuCode As Short
		''' <summary>
		''' Negative codes recorded through the error-log routine, each naming the stage of handling
		''' the application-form information file that failed.
		''' </summary>
		XMLInputError = -40         '申請書情報設定
		FolderSettingError = -41    '申請書情報ファイル_フォルダ名指定後格納処理
		XMLGetError = -42           '申請書情報ファイルの読み込み
		XMLOutputError = -46        '申請書情報ファイルの保存
	End Enum

	'INIファイル関連

	Private Declare Function GetPrivateProfileString Lib "kernel32" Alias "GetPrivateProfileStringA" (ByVal lpApplicationName As String, ByVal lpKeyName As String, ByVal lpDefault As String, ByVal lpReturnedString As String, ByVal nSize As Integer, ByVal lpFileName As String) As Integer
	''' <summary>
	''' The "A" entry points take ANSI strings, so VB strings are marshalled as ANSI;
	''' GetPrivateProfileString itself is wrapped by GFlngGetPrivateProfileString below.
	''' </summary>
	Declare Function GetPrivateProfileInt Lib "kernel32" Alias "GetPrivateProfileIntA" (ByVal lpApplicationName As String, ByVal lpKeyName As String, ByVal nDefault As Integer, ByVal lpFileName As String) As Integer
	Declare Function WritePrivateProfileString Lib "kernel32" Alias "WritePrivateProfileStringA" (ByVal lpApplicationName As String, ByVal lpKeyName As String, ByVal lpString As String, ByVal lpFileName As String) As Integer


	'Win32Api
	Private Declare Function GetTickCount Lib "kernel32" Alias "GetTickCount" () As Integer			'現在のTickCount（ms）を返す（2017年1月）

	Private Declare Function WaitForSingleObject Lib "kernel32" Alias "WaitForSingleObject" (ByVal hHandle As Integer, ByVal dwMilliseconds As Integer) As Integer

	Private Declare Function OpenProcess Lib "kernel32" Alias "OpenProcess" (ByVal dwDesiredAccess As Integer, ByVal bInheritHandle As Integer, ByVal dwProcessId As Integer) As Integer

	Private Declare Function CloseHandle Lib "kernel32" Alias "CloseHandle" (ByVal hObject As Integer) As Integer

	''' <summary>
	''' Millisecond tick used by GFlngWaitTime; it is read into a signed Integer, so once the
	''' counter passes its midpoint the value turns negative.
	''' </summary>
	Private Declare Function timeGetTime Lib "winmm.dll" Alias "timeGetTime" () As Integer	'タイマ
	Private Declare Sub Sleep Lib "kernel32" Alias "Sleep" (ByVal dwMilliseconds As Integer)

	''' <summary>
	''' External check used by GFlngFopenCk, whose loop continues until this returns 0 and passes it
	''' a null-terminated name.
	''' </summary>
	Private Declare Function fopenck Lib "flmake.dll" Alias "fopenck" (ByVal pstrFileName As String) As Integer

	''' <summary>
	''' SYNCHRONIZE is the only access right requested from OpenProcess, which is enough to wait on
	''' the handle. INFINITE as -1 reaches the API with all bits set, which WaitForSingleObject
	''' treats as no timeout.
	''' </summary>
	Private Const SYNCHRONIZE As Integer = &H100000
	Private Const INFINITE As Short = -1

	'フォルダ内の全ファイル削除処理（2014/01/30 add start）
	Public Function GFlngDeleteFiles(ByVal pstrFolderName As String) As Integer

		' Deletes the files that Dir lists with vbNormal (not subfolders) and returns how many
		' were removed, or -1 on any error. Dir is restarted with the same pattern after each
		' Kill, so the listing never refers to a deleted entry, and the loop ends when no match
		' remains. For example, three files give 3 and an empty folder gives 0.
		Dim strWorkFolderName As String
		Dim lngFileCounter As Integer
		Dim strFname As String

		GFlngDeleteFiles = -1

		On Error GoTo GFlngDeleteFiles_Err

		Call GSLogOut("○フォルダ内の全ファイル削除処理 開始")

		lngFileCounter = 0
		' The current directory is saved here and restored through ChangeDir at the end, on both
		' the normal and the error path.
		strWorkFolderName = CurDir()

		'指定されたフォルダーの中のファイルを、全て消す
		strFname = Dir(pstrFolderName & "\" & "*", vbNormal)
		Do While Len(strFname) > 0
			lngFileCounter = lngFileCounter + 1
			Call GSLogOut("・フォルダ内の全ファイル削除処理 削除ファイル名＝" & strFname)
			Kill(pstrFolderName & "\" & strFname)
			strFname = Dir(pstrFolderName & "\" & "*", vbNormal)
		Loop


		GFlngDeleteFiles = lngFileCounter

GFlngDeleteFiles_End:
		On Error Resume Next
		Call ChangeDir(strWorkFolderName)

		If GFlngDeleteFiles >= 0 Then
			Call GSLogOut("○フォルダ内の全ファイル削除処理 正常終了")
		Else
			Call GSLogOut("×フォルダ内の全ファイル削除処理 異常終了")
		End If
		Exit Function

GFlngDeleteFiles_Err:
		' Error 55 is left out of the log, but the result still stays -1 because the count is
		' stored only after the loop finishes.
		If Err.Number <> 55 Then
			Call GSLogOut("×フォルダ内の全ファイル削除処理 エラー" & Err.Number & "：" & Err.Description)
		End If

		Resume GFlngDeleteFiles_End

	End Function

	'フォルダチェック
	Public Function GFlngCheckFolder(ByVal pstrFolderName As String) As Integer

		' Returns 0 when the path is an existing directory, -2 when it is still missing after one
		' retry at least 10 ms later, -3 when the path exists but is not a directory, and -1 on a
		' runtime error.
		Dim lngAtt As FileAttribute
		Dim lngRet As Integer
		Dim strWorkFolderName As String

		GFlngCheckFolder = -1
		Call GSLogOut("・フォルダチェック処理開始 フォルダ名：" & pstrFolderName)

		On Error GoTo GFlngCheckFolder_Err

		strWorkFolderName = CurDir()


		'フォルダ存在チェック
		If Len(Dir(pstrFolderName, vbDirectory)) = 0 Then
			lngRet = GFlngWaitTime(10)
			If Len(Dir(pstrFolderName, vbDirectory)) = 0 Then
				Call GSLogOut("×フォルダチェック処理 フォルダがありません。フォルダ名：" & pstrFolderName)
				GFlngCheckFolder = -2
				GoTo GFlngCheckFolder_End
			End If
		End If

		'フォルダタイプの確認
		lngAtt = GetAttr(pstrFolderName)

		If (lngAtt And vbDirectory) = 0 Then
			Call GSLogOut("×フォルダチェック処理 フォルダが不正です。フォルダ名：" & pstrFolderName)
			GFlngCheckFolder = -3
		Else
			GFlngCheckFolder = 0
		End If

GFlngCheckFolder_End:
		On Error Resume Next
		Call ChangeDir(strWorkFolderName)

		If GFlngCheckFolder = 0 Then
			' Err.Number here reflects only an error from the ChangeDir call just above under
			' Resume Next, normally 0.
			Call GSLogOut("○フォルダチェック処理 正常終了 " & Err.Number)
		Else
			Call GSLogOut("×フォルダチェック処理 異常終了")
		End If
		Exit Function

GFlngCheckFolder_Err:
		Call GSLogOut("×フォルダチェック処理 エラー" & Err.Number & "：" & Err.Description)
		Resume GFlngCheckFolder_End

	End Function

	'フォルダ作成
	Public Function GFlngCreateFolder(ByVal pstrFolderName As String) As Integer

		' Creates the folder only when Dir finds nothing at that path; a folder that already
		' exists also counts as success and returns 0.
		Dim strWorkFolderName As String

		GFlngCreateFolder = -1
		Call GSLogOut("○フォルダ作成処理 開始")

		On Error GoTo GFlngCreateFolder_Err

		strWorkFolderName = CurDir()

		'フォルダ存在チェック
		If Len(Dir(pstrFolderName, vbDirectory)) = 0 Then
			MkDir(pstrFolderName)
			Call GSLogOut("・フォルダ作成処理 作成成功。フォルダ名：" & pstrFolderName)
		Else
			Call GSLogOut("・フォルダ作成処理 既に存在します。フォルダ名：" & pstrFolderName)
		End If

		GFlngCreateFolder = 0

GFlngCreateFolder_End:
		On Error Resume Next
		Call ChangeDir(strWorkFolderName)

		If GFlngCreateFolder = 0 Then
			Call GSLogOut("○フォルダ作成処理 正常終了")
		Else
			Call GSLogOut("×フォルダ作成処理 異常終了")
		End If
		Exit Function

GFlngCreateFolder_Err:
		Call GSLogOut("×フォルダ作成処理 エラー" & Err.Number & "：" & Err.Description)
		Resume GFlngCreateFolder_End

	End Function

	'===============================================================================
	'機能      :ファイル存在チェック
	'
	'パラメタ  :pstrFaileName - 対象ファイル名
	'
	'返り値    :0 - 正常
	'          :1 - 異常（何回ファイル有無を確認しても存在しない）
	'          :2 - 異常（何回オープントライしても使われたままになっている）
	'
	'備考      :なし
	'
	Public Function GFlngFopenCk(ByVal pstrFaileName As String) As Integer
		' Polls in two phases, each capped at 10000 rounds of at least 5 ms (so at least 50
		' seconds each). The first waits until PathFileExists reports the file and returns 1 on
		' timeout or a failed wait. The second waits until fopenck returns 0 and returns 2 on
		' timeout or a failed wait. A result of 0 means both phases passed.
		Dim lngRtn As Integer
		Dim lngWork As Integer
		Dim lngCount1 As Integer

		lngRtn = 0
		lngCount1 = 0
		On Error Resume Next
		'ファイルが存在するまで待つ
		Do Until PathFileExists(pstrFaileName) <> 0
			lngCount1 = lngCount1 + 1
			If lngCount1 > 10000 Then
				lngRtn = 1
				GFlngFopenCk = lngRtn
				Exit Function
			End If
			lngWork = GFlngWaitTime(5)
			If lngWork <> 0 Then
				lngRtn = 1
				GFlngFopenCk = lngRtn
				Exit Function
			End If
		Loop

		'同パス/ファイルが自プロセス他で使われていても待つ
		lngCount1 = 0
		' Chr(0) terminates the name for the native call.
		Do Until fopenck(pstrFaileName & Chr(0)) = 0
			lngCount1 = lngCount1 + 1
			If lngCount1 > 10000 Then
				lngRtn = 2
				Exit Do
			End If
			lngWork = GFlngWaitTime(5)
			If lngWork <> 0 Then
				lngRtn = 2
				Exit Do
			End If
		Loop
		Call System.Windows.Forms.Application.DoEvents()
		System.Threading.Thread.Sleep(2)
		GFlngFopenCk = lngRtn

	End Function

	'===============================================================================
	'機能      :ファイルオープンテスト
	'
	'パラメタ  :pstrFaileName - 対象ファイル名
	'
	'返り値    :0 - 正常
	'          :1 - 異常（何回オープントライしても使われたままになっている）
	'
	'備考      :なし
	'
	Public Function GFlngFileOpen(ByVal pstrFaileName As String) As Integer

		' Tries to open the file for input and retries only while the open fails with error 75, up
		' to 50000 attempts with a 2 ms sleep and message pumping between tries. Returns 1 only
		' when the retries run out; success or any other error ends the loop with 0.
		Dim lngRtn As Integer
		Dim lngCount As Long
		Dim fileNumber As Short

		lngRtn = 0
		lngCount = 0
		fileNumber = 0

		On Error Resume Next

		Do
			fileNumber = FreeFile()

			Err.Clear()
			FileOpen(fileNumber, pstrFaileName, OpenMode.Input)

			'使用中エラー（75）でなければ抜ける
			If Err.Number <> 75 Then
				Exit Do
			End If

			lngCount = lngCount + 1
			If lngCount > 50000 Then
				lngRtn = 1
				Exit Do
			End If

			' Nothing compared with a Short is 0, so this closes any file number FreeFile handed
			' out; closing a number that never opened is absorbed by Resume Next.
			If fileNumber <> Nothing Then
				FileClose(fileNumber)
			End If
			Call System.Windows.Forms.Application.DoEvents()
			System.Threading.Thread.Sleep(2)
		Loop


		If fileNumber <> Nothing Then
			FileClose(fileNumber)
		End If
		Call System.Windows.Forms.Application.DoEvents()
		System.Threading.Thread.Sleep(2)
		GFlngFileOpen = lngRtn

	End Function

	'ファイルコピー　2011/03/02
	Public Function GFlngFCopy(ByVal pstrFFileName As String, ByVal pstrTFileName As String) As Integer

		On Error Resume Next
		Dim strobfFFileName As String
		Dim strobfTFileName As String

		' Returns 0 only when the source passes GFlngFopenCk, FileCopy succeeds, and the
		' destination then passes GFlngFopenCk too. Every other path leaves 1, including a copy
		' error, which the handler logs.
		strobfFFileName = pstrFFileName
		strobfTFileName = pstrTFileName

		GFlngFCopy = 1
		If GFlngFopenCk(strobfFFileName) <> 0 Then
			GSLogOut("× ファイルコピー　元ファイル（" & strobfFFileName & "）有無異常")
			Exit Function
		End If
		On Error GoTo GFlngFCopy_Err
		FileCopy(strobfFFileName, strobfTFileName)
		Call System.Windows.Forms.Application.DoEvents()

		strobfTFileName = pstrTFileName
		If GFlngFopenCk(strobfTFileName) <> 0 Then
			GSLogOut("× ファイルコピー　先ファイル（" & strobfTFileName & "）有無異常")
			Exit Function
		End If
		GFlngFCopy = 0

GFlngFCopy_End:
		On Error Resume Next

		Exit Function

GFlngFCopy_Err:
		Call GSLogOut("×FileCopy　エラー発生" & Err.Number & ":" & Err.Description)
		Resume GFlngFCopy_End

	End Function

	'ファイル操作.属性（VBAでは、ReadOnly属性のファイルは書き込めない）　2011/03/02
	Public Function GFlngAttCh(ByVal pstrXMLFileName As String) As Integer

		' GetAttributes runs before On Error Resume Next, so a missing file raises to the caller
		' instead of returning a code. Otherwise the result is always 0, and only the ReadOnly bit
		' is cleared, leaving other attributes as they were.
		Dim strworkFileName As String
		Dim Attr As System.IO.FileAttributes

		strworkFileName = pstrXMLFileName
		Attr = System.IO.File.GetAttributes(strworkFileName)

		On Error Resume Next

		GFlngAttCh = 0
		If (Attr And IO.FileAttributes.ReadOnly) = IO.FileAttributes.ReadOnly Then
			IO.File.SetAttributes(strworkFileName, Attr And Not IO.FileAttributes.ReadOnly)
		End If


	End Function

	'プロセス完了待ち
	'WaitForSingleObject()でプロセスの完了を待つ
	'戻り値：0:プロセス完了（または対象のプロセスが見つからない）
	'     ：-1：エラー
	'     ：-2：処理が完了しない
	Public Function GFlngWaitForExitProcess(ByVal plngPid As Integer, Optional ByVal plngMilliseconds As Integer = INFINITE) As Integer
		'プロセスの終了を待ってからの処理
		Dim lngHwnd As Integer
		' lngRet starts at 0, so when OpenProcess returns 0 (the process is gone or cannot be
		' opened) the function still reports 0. A wait result of 0 (signalled) gives 0, &H102
		' (timeout) gives -2, and any other value leaves -1.
		Dim lngRet As Integer

		On Error GoTo GFlngWaitForExitProcess_Err

		GFlngWaitForExitProcess = -1
		lngRet = 0

		Call GSLogOut("○プロセス完了待ち 開始")

		' プロセス ID は、対象プロセスの ID です。
		lngHwnd = OpenProcess(SYNCHRONIZE, 0, plngPid)
		If lngHwnd <> 0 Then
			'対象のプロセスが完了するまで待機する
			On Error Resume Next

			lngRet = WaitForSingleObject(lngHwnd, plngMilliseconds)

			Call GSLogOut("・プロセス完了待ちWaitForSingleObject() = " & lngRet)

			If lngRet = &H102 Then
				GFlngWaitForExitProcess = -2
			End If
			On Error GoTo GFlngWaitForExitProcess_Err
			Call GSLogOut("・プロセス完了待ち CloseHandle() Call")
			Call CloseHandle(lngHwnd)
			' The handle is zeroed after closing so the cleanup block does not close it a second
			' time; that block closes it only when an error jumped past this point.
			lngHwnd = 0
		Else
			Call GSLogOut("・プロセス完了待ち すでに終了している？")
		End If
		Call System.Windows.Forms.Application.DoEvents()

		System.Threading.Thread.Sleep(2)

		If lngRet = 0 Then
			GFlngWaitForExitProcess = 0
		End If

GFlngWaitForExitProcess_End:
		On Error Resume Next

		If lngHwnd <> 0 Then
			Call GSLogOut("・プロセス完了待ち CloseHandle() Call")

			Call CloseHandle(lngHwnd)
			lngHwnd = 0
		End If

		If GFlngWaitForExitProcess = 0 Then
			Call GSLogOut("○プロセス完了待ち 正常終了")
		Else
			Call GSLogOut("×プロセス完了待ち 異常終了")
		End If

		Exit Function

GFlngWaitForExitProcess_Err:
		Call GSLogOut("×プロセス完了待ち エラー" & Err.Number & "：" & Err.Description)
		Resume GFlngWaitForExitProcess_End


	End Function

	Public Function GFlngWaitTime(ByVal plngWaitTime As Long) As Integer

		' Waits for at least plngWaitTime milliseconds as measured by timeGetTime, calling
		' DoEvents and sleeping 1 ms each round. For example, a request of 5 starting at tick 1000
		' loops until a reading of 1005 or more. Returns 0, or -1 if an error occurred.
		Dim lngTick1 As Long
		Dim lngTick2 As Long
		Dim lngWaittime As Long

		On Error GoTo GFlngWaitTime_Err

		GFlngWaitTime = -1

		lngWaittime = plngWaitTime

		lngTick2 = timeGetTime()
		Do
			lngTick1 = timeGetTime()
			' A negative reading ends the wait at once, and the function still returns 0.
			If lngTick1 < 0 Then
				Exit Do
			End If

			Call System.Windows.Forms.Application.DoEvents()
			System.Threading.Thread.Sleep(1)

		Loop While lngTick1 - lngTick2 < lngWaittime

		GFlngWaitTime = 0

GFlngWaitTime_End:
		On Error Resume Next
		If GFlngWaitTime <> 0 Then
			Call GSLogOut("×待機処理 異常終了")
		End If

		Exit Function
GFlngWaitTime_Err:
		Call GSLogOut("×待機処理 エラー" & Err.Number & "：" & Err.Description)
		Resume GFlngWaitTime_End

	End Function

	''' <summary>
	''' Returns the first line of the file, or an empty string if the file cannot be opened or read;
	''' lngIndex only selects which log message is written.
	''' </summary>
	Public Function ReadFileLine(ByVal pstrReadFileName As String) As String
		Dim lngIndex As Integer
		Dim intFileBuf As Short
		Dim strBuf As String

		On Error GoTo ReadFileLine_Err

		ReadFileLine = ""
		lngIndex = -1

		intFileBuf = FreeFile()

		FileOpen(intFileBuf, pstrReadFileName, OpenMode.Input)
		strBuf = LineInput(intFileBuf)
		ReadFileLine = strBuf

		lngIndex = 0

ReadFileLine_End:
		On Error Resume Next

		If intFileBuf <> Nothing Then
			FileClose(intFileBuf)
		End If

		If lngIndex = 0 Then
			Call GSLogOut("○ファイル先頭行読込み処理 正常終了")
		Else
			Call GSLogOut("×ファイル先頭行読込み処理 異常終了")
		End If

		Exit Function

ReadFileLine_Err:
		Call GSLogOut("×ファイル先頭行読込み処理 エラー" & Err.Number & "：" & Err.Description)
		Resume ReadFileLine_End

	End Function

	''' <summary>
	''' Reads an INI value into pstrReturnedString and returns 0, or returns -1 with the default
	''' left in place on error. The buffer starts at plngInitSize (128 when that is zero or
	''' negative) and grows by 128 until its last two characters are both null, which shows the
	''' value fit with room to spare. For example, a 200-character value fails at 128, where the API
	''' truncates and fills to the end, and fits at 256. The result is cut at the first pair of
	''' nulls.
	''' </summary>
	Public Function GFlngGetPrivateProfileString(ByVal pstrApp As String, ByVal pstrKey As String, ByRef pstrReturnedString As String, ByVal pstrIniFileName As String, Optional ByVal pstrDefault As String = Nothing, Optional ByVal plngInitSize As Integer = 128) As Integer

		Dim lngSize As Integer
		Dim lngLen As Integer

		Dim strBaseKey As String
		Dim strReturnedString As String

		On Error GoTo GFlngGetPrivateProfileString_Err

		pstrReturnedString = pstrDefault
		GFlngGetPrivateProfileString = -1

		strBaseKey = Chr(0) & Chr(0)

		lngSize = plngInitSize

		If lngSize <= 0 Then
			lngSize = 128
		End If

		'lngSizeをプラス128して何回かループさせる
		Do
			strReturnedString = New String(Chr(0), lngSize)

			lngLen = GetPrivateProfileString(pstrApp, pstrKey, pstrDefault, strReturnedString, lngSize, pstrIniFileName)

			lngSize = lngSize + 128
		Loop While Right(strReturnedString, Len(strBaseKey)) <> strBaseKey

		'バッファに1箇所だけヌル文字を持っているので、
		'それを消して返り値とする
		'１つ目のナルまでを返す
		pstrReturnedString = Left(strReturnedString, InStr(1, strReturnedString, strBaseKey) - 1)
		GFlngGetPrivateProfileString = 0

GFlngGetPrivateProfileString_End:
		On Error Resume Next

		Exit Function

GFlngGetPrivateProfileString_Err:
		Call GSLogOut("×.ini ファイル情報読込み処理 エラー" & Err.Number & "：" & Err.Description)
		Resume GFlngGetPrivateProfileString_End

	End Function

	'ログ関連処理
	Public Sub GSLogStart()

		' Rotates logs in the executable's folder: the oldest backup (_backup2) is deleted first
		' so the rename into that name cannot collide, then _backup becomes _backup2 and the
		' current log becomes _backup. Errors inside the rotation are skipped, and the remaining
		' steps still run.
		Dim strWorkLogFileName As String
		Dim strBackupLogFileName As String
		Dim strBackupLogFileName2 As String


		On Error GoTo GSLogStart_Err

		strWorkLogFileName = My.Application.Info.DirectoryPath & "\" & My.Application.Info.AssemblyName & ".log"
		strBackupLogFileName = My.Application.Info.DirectoryPath & "\" & My.Application.Info.AssemblyName & "_backup2.log"

		'前回のログファイルが存在すればバックアップへ退避する
		If PathFileExists(strWorkLogFileName) Then
			'最も古いバックアップを削除する
			On Error Resume Next
			If PathFileExists(strBackupLogFileName) Then
				Kill(strBackupLogFileName)
				Call System.Windows.Forms.Application.DoEvents()
				System.Threading.Thread.Sleep(1)
				Call System.Windows.Forms.Application.DoEvents()
			End If

			'バックアップを１世代ずらす
			strBackupLogFileName2 = My.Application.Info.DirectoryPath & "\" & My.Application.Info.AssemblyName & "_backup.log"

			If PathFileExists(strBackupLogFileName2) Then
				System.Threading.Thread.Sleep(1)
				Rename(strBackupLogFileName2, strBackupLogFileName)
				Call System.Windows.Forms.Application.DoEvents()
			End If
			System.Threading.Thread.Sleep(1)
			Rename(strWorkLogFileName, strBackupLogFileName2)
		End If
GSLogStart_End:
		On Error Resume Next

		Exit Sub
GSLogStart_Err:
		Resume GSLogStart_End
	End Sub

	'ログ出力処理
	Public Sub GSLogOut(ByVal pstrMsg As String)

		' Appends one line, prefixed with a millisecond timestamp, to the log beside the
		' executable. The file is opened and closed on every call, and any failure is dropped
		' without reaching the caller.
		Dim strMsg As String
		Dim strSystemDateTime As Date
		Dim strLogFileName As String
		Dim intFileNumber As Short
		Dim lngFileSize As Integer

		On Error GoTo GSLogOut_Err

		strSystemDateTime = System.DateTime.Now
		strMsg = strSystemDateTime.ToString("yyyy/MM/dd HH:mm:ss.fff")
		strMsg = strMsg & ":" & pstrMsg

		intFileNumber = 0
		lngFileSize = 65536 * 10
		strLogFileName = My.Application.Info.DirectoryPath & "\" & My.Application.Info.AssemblyName & ".log"

		If PathFileExists(strLogFileName) Then
			If FileLen(strLogFileName) > lngFileSize Then
			End If
		End If

		intFileNumber = FreeFile()


		FileOpen(intFileNumber, strLogFileName, OpenMode.Append)
		PrintLine(intFileNumber, strMsg)

GSLogOut_End:
		On Error Resume Next

		If intFileNumber <> Nothing Then
			FileClose(intFileNumber)
		End If

		Exit Sub

GSLogOut_Err:
		Resume GSLogOut_End

	End Sub

	''' <summary>
	''' Writes through GSLogOut only when intDebugMode is 1; any exception is swallowed.
	''' </summary>
	Public Sub GSDebugLogOut(ByVal Msg As String)

		Try

			If intDebugMode = 1 Then
				GSLogOut(Msg)
			End If

		Catch ex As Exception

		End Try

	End Sub


End Module
