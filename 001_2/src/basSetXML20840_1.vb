' Creates one application XML per call by copying a fixed template to a working file, loading it
' from its DataRoot element, saving it, moving it into the folder of the current set, and
' recording its name in the caller's unit. The steps run strictly in that order, and each one runs
' only after the previous one succeeded. The first failure is logged through ErrLogMake with a
' code of its own and ends the call with -1.
Option Strict Off
Option Explicit On
Module basSetXML20840_1
	
	'---------------------------------------------------------------------------------
	' 機能      : 資格障害発生届（様式第２１－７号の４の２） XMLデータ作成関数
	'
	' 返り値    : 0   - 正常終了
	'           : 0外 - 異常終了
	'
	' 機能説明  : XMLデータ作成処理を行う
	'---------------------------------------------------------------------------------

    Private Const FileID As String = "495000020840030652"

    Function SetXML20840_1(ByRef strFileLineData As basIkkatuRun.T_FileData, ByVal intSinSetNum As Short, ByRef strSinseiUnit As basIkkatuRun.ikkatuSinFileUnit) As Short

        Dim objDom As MSXML2.DOMDocument60

        Dim objParent As MSXML2.IXMLDOMNode

        Dim rtn As Short
        Dim OtherErrFlag As Short
        Dim strTmpXMLFileName As String

        Dim strCopyBeforeFileName As String

        Dim strFileName As String
        Dim strCodeP As String

        objDom = New MSXML2.DOMDocument60Class
        objParent = Nothing
        ' Preset to -1 so that every Exit Function below reports failure; 0 is assigned only on
        ' the last line.
        SetXML20840_1 = -1
        OtherErrFlag = 0

        strCopyBeforeFileName = My.Application.Info.DirectoryPath & "\XML\495000020840030652.xml"
        ' Only the _01 working copy is loaded, saved and moved, so the template stays unchanged
        ' for the next call. FileCopy signals failure by raising an exception rather than
        ' returning a code, and nothing here catches it.
        FileCopy(strCopyBeforeFileName, My.Application.Info.DirectoryPath & "\XML\495000020840030652_01.xml")

        strTmpXMLFileName = My.Application.Info.DirectoryPath & "\XML\495000020840030652_01.xml"
        ' XMLLoad fills objDom and objParent, which are passed by reference from the DataRoot
        ' element; a load failure exits with -42 logged.
        rtn = XMLLoad(strTmpXMLFileName, "DataRoot", objDom, objParent)

        If rtn <> 0 Then
            ErrLogMake(-42, intSinseiNum, "")
            Exit Function
        End If

        strCodeP = "A-250046-004_1/"

        If OtherErrFlag <> 0 Then
            ErrLogMake(-40, intSinseiNum, "")
            objParent = Nothing
            objDom = Nothing

            Exit Function
        End If

        'XMLファイルのセーブ
        rtn = XMLSave(strTmpXMLFileName, objDom)

        If rtn <> 0 Then
            ErrLogMake(-46, intSinseiNum, "")
            objParent = Nothing
            objDom = Nothing

            Exit Function
        End If

        ' The name is taken from the working path before the move and is passed along with that
        ' path to AppointSetFolder.
        strFileName = GetFileName(strTmpXMLFileName)

        'セット別対象フォルダに移動
        rtn = AppointSetFolder(strTmpXMLFileName, intSinSetNum + 1, strFileName)

        If rtn <> 0 Then
            ErrLogMake(-41, intSinseiNum, "")
            objParent = Nothing
            objDom = Nothing

            Exit Function
        End If

        ' Set only after the move succeeded, so the unit does not name a file that failed to reach
        ' the set folder.
        strSinseiUnit.strSinseiFileName = strFileName

        ' Sets are counted from one in both the folder argument and the log, so an intSinSetNum of
        ' 0 is reported as set 1.
        GSLogOut(CStr(intSinSetNum + 1) & " セット目 申請書ファイル作成 完了!")

        objParent = Nothing
        objDom = Nothing
        SetXML20840_1 = 0


    End Function
End Module
