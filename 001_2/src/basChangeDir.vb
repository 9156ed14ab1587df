Option Strict Off
Option Explicit On
Module basChangeDir
	
	' ===========================================================================================
	'      関数名：ChangeDir
	'         引数：strPath :  移動先パス
	'         機能：移動処理
	'       備考
	'===========================================================================================
    Public Sub ChangeDir(ByVal strPath As String)
        ' ChDir does not switch the current drive, so the drive of a path that names one ("C:...")
        ' is set first.
        If Mid(strPath, 2, 1) = ":" Then ChDrive(Left(strPath, 1))
        ChDir(strPath)
    End Sub
End Module
