' Declares the structures that carry CSV rows and file names through the batch run, and two
' private helpers that work on them. T_FileData holds one CSV row split into cells. The set
' structures group the names of the files made for each set: ikkatuFileSetUnit holds one set,
' ikkatuSinFileUnit holds the single application file name, and IkkatuFileSet holds arrays of
' names across sets. KouseiAltID loads a configuration XML, cuts its procedure ID to 13
' characters, appends "F" and a two-character code picked from one of two tables by Mode and a
' 1-based LineNum, then saves the file in place. CnvFileData returns the tail of a T_FileData
' array from a 1-based start row.
Imports MSXML2


Partial Module basIkkatuRun

    ''' <summary>
    ''' Every field is an array that stays Nothing until it is sized with ReDim, so indexing a field
    ''' before that raises NullReferenceException.
    ''' </summary>
    Public Structure IkkatuFileSet
        Public strSyoumeisyo() As String

        '#### 20140131 別申請書追加
        Public strSyoumeisyo_2() As String
        Public strSyoumeisyo_3() As String
        Public strSyoumeisyo_4() As String
        Public strSyoumeisyo_5() As String
        '#### ここまで

        Public strKouseiKanriFileName() As String
        Public strSinseiFileName() As String
        Public strSinKouseiFileName() As String

        ''' <summary>
        ''' The numbered temp fields come in pairs, a file name array and a Kousei file name array
        ''' with the same suffix.
        ''' </summary>
        Public strTempFileName_1() As String
        Public strTempKouseiFileName_1() As String
        Public strTempFileName_2() As String
        Public strTempKouseiFileName_2() As String
        Public strTempFileName_3() As String
        Public strTempKouseiFileName_3() As String
        Public strTempFileName_4() As String
        Public strTempKouseiFileName_4() As String
        Public strTempFileName_5() As String
        Public strTempKouseiFileName_5() As String
        Public strTempFileName_6() As String
        Public strTempKouseiFileName_6() As String
        Public strTempFileName_7() As String
        Public strTempKouseiFileName_7() As String
        Public strTempFileName_8() As String
        Public strTempKouseiFileName_8() As String

        Public strTempFileName_9() As String
        Public strTempKouseiFileName_9() As String
        Public strTempFileName_10() As String
        Public strTempKouseiFileName_10() As String
        Public strTempFileName_11() As String
        Public strTempKouseiFileName_11() As String
        Public strTempFileName_12() As String
        Public strTempKouseiFileName_12() As String
        Public strTempFileName_13() As String
        Public strTempKouseiFileName_13() As String
        Public strTempFileName_14() As String
        Public strTempKouseiFileName_14() As String
        Public strTempFileName_15() As String
        Public strTempKouseiFileName_15() As String
        Public strTempFileName_16() As String
        Public strTempKouseiFileName_16() As String
        Public strTempFileName_17() As String
        Public strTempKouseiFileName_17() As String
        Public strTempFileName_18() As String
        Public strTempKouseiFileName_18() As String
        Public strTempFileName_19() As String
        Public strTempKouseiFileName_19() As String
        Public strTempFileName_20() As String
        Public strTempKouseiFileName_20() As String
        Public strTempFileName_21() As String
        Public strTempKouseiFileName_21() As String
        Public strTempFileName_22() As String
        Public strTempKouseiFileName_22() As String
        Public strTempFileName_23() As String
        Public strTempKouseiFileName_23() As String
        Public strTempFileName_24() As String
        Public strTempKouseiFileName_24() As String
        Public strTempFileName_25() As String
        Public strTempKouseiFileName_25() As String

        '雇用保険用追加
        Public strTempFileName_26 As String()
        Public strTempKouseiFileName_26 As String()
        Public strTempFileName_27 As String()
        Public strTempKouseiFileName_27 As String()
        Public strTempFileName_28 As String()
        Public strTempKouseiFileName_28 As String()
        Public strTempFileName_29 As String()
        Public strTempKouseiFileName_29 As String()
        Public strTempFileName_30 As String()
        Public strTempKouseiFileName_30 As String()
        Public strTempFileName_31 As String()
        Public strTempKouseiFileName_31 As String()
        Public strTempFileName_32 As String()
        Public strTempKouseiFileName_32 As String()

        ''' <summary>
        ''' These are jagged arrays: each outer element is its own String array, and each one must
        ''' be allocated separately before use.
        ''' </summary>
        Public strTempFileName_99()() As String
        Public strTempKouseiFileName_99()() As String

        Public strJimuCode() As String
        Public strKojinCode() As String
        Public strProceId() As String
        Public strSinseiNo() As String
        Public strUketukeNo() As String
        Public strSinseiKind() As String
        Public strFolderName() As String
    End Structure

    ''' <summary>
    ''' SetXML80033 reads strFileCellData by fixed index up to 78, so a row passed to it needs at
    ''' least 79 cells or an IndexOutOfRangeException is raised.
    ''' </summary>
    Public Structure T_FileData
        ''' <summary>
        ''' CSVデータ格納用
        ''' </summary>
        Public strFileCellData() As String
    End Structure

    ''' <summary>
    ''' In this single-set form the Kousei names are plain strings, while the Syoumeisyo and temp
    ''' names stay arrays.
    ''' </summary>
    Public Structure ikkatuFileSetUnit
        Public strSyoumeisyo() As String
        Public strKouseiKanriFileName As String
        Public strSinKouseiFileName As String
        Public strTempFileName() As String
        Public strTempKouseiFileName() As String
    End Structure

    'コネクタファイル群
    Public Structure ikkatuSinFileUnit
        ''' <summary>
        ''' SetXML80033 stores here the bare file name of the application file it has just moved
        ''' into the set folder.
        ''' </summary>
        Public strSinseiFileName As String
    End Structure


    ''' <summary>
    ''' 構成情報ファイル内の特定項目の値を変更する
    ''' </summary>
    ''' <param name="ShinseiFileName">申請書ファイル名</param>
    ''' <param name="Mode">2:一行目の一覧で手続IDに付加 3:二行目の一覧で手続IDに付加</param>
    ''' <param name="LineNum">一覧内の位置(1から)</param>
    ''' <remarks></remarks>
    Private Sub KouseiAltID(ByVal ShinseiFileName As String, ByVal Mode As Integer, ByVal LineNum As Integer)

        ' Rewrites DataRoot/構成情報/管理情報/手続番号/手続ID in the given file: it keeps the first 13
        ' characters and, for Mode 2 or 3, appends "F" plus the table entry at LineNum - 1.
        Dim XMLDoc As MSXML2.DOMDocument60
        Dim XMLNode As MSXML2.IXMLDOMNode
        Dim CellData As String
        Dim AnsNum As Short
        Dim AryAns1() As String
        Dim AryAns2() As String

        ' CellData starts empty so that it holds a defined value before XMLItemRead fills it.
        CellData = ""
        XMLDoc = New DOMDocument60Class
        XMLNode = Nothing

        '一行目は手続番号降順　二行目は拡張利用状況用　手続ＩＤ降順
        ReDim AryAns1(64)
        ' AryAns1 has 65 entries, indexes 0 to 64, so Mode 2 accepts LineNum 1 to 65; for example
        ' LineNum 1 picks index 0, "03".
        AryAns1(0) = "03"
        AryAns1(1) = "04"
        AryAns1(2) = "05"
        AryAns1(3) = "06"
        AryAns1(4) = "07"
        AryAns1(5) = "08"
        AryAns1(6) = "09"
        AryAns1(7) = "0a"
        AryAns1(8) = "0b"
        AryAns1(9) = "0c"
        AryAns1(10) = "0d"
        AryAns1(11) = "0e"
        AryAns1(12) = "0f"
        AryAns1(13) = "0h"
        AryAns1(14) = "0j"
        AryAns1(15) = "0l"
        AryAns1(16) = "0n"
        AryAns1(17) = "0p"
        AryAns1(18) = "0r"
        AryAns1(19) = "0t"
        AryAns1(20) = "0v"
        AryAns1(21) = "0x"
        AryAns1(22) = "0z"
        AryAns1(23) = "10"
        AryAns1(24) = "11"
        AryAns1(25) = "12"
        AryAns1(26) = "13"
        AryAns1(27) = "14"
        AryAns1(28) = "15"
        AryAns1(29) = "17"
        AryAns1(30) = "19"
        AryAns1(31) = "1b"
        AryAns1(32) = "1d"
        AryAns1(33) = "1f"
        AryAns1(34) = "1h"
        AryAns1(35) = "1j"
        AryAns1(36) = "1l"
        AryAns1(37) = "1n"
        AryAns1(38) = "1p"
        AryAns1(39) = "1q"
        AryAns1(40) = "1r"
        AryAns1(41) = "1s"
        AryAns1(42) = "1t"
        AryAns1(43) = "1u"
        AryAns1(44) = "1v"
        AryAns1(45) = "1x"
        AryAns1(46) = "1z"
        AryAns1(47) = "21"
        AryAns1(48) = "23"
        AryAns1(49) = "25"
        AryAns1(50) = "27"
        AryAns1(51) = "29"
        AryAns1(52) = "2b"
        AryAns1(53) = "2d"
        AryAns1(54) = "2f"
        AryAns1(55) = "2g"
        AryAns1(56) = "2h"
        AryAns1(57) = "2i"
        AryAns1(58) = "2j"
        AryAns1(59) = "2k"
        AryAns1(60) = "2l"
        AryAns1(61) = "2n"
        AryAns1(62) = "2p"
        AryAns1(63) = "2r"
        AryAns1(64) = "2t"

        ' AryAns2 has 83 entries, indexes 0 to 82, so Mode 3 accepts LineNum 1 to 83; for example
        ' LineNum 83 picks index 82, "5a".
        ReDim AryAns2(82)
        AryAns2(0) = "2u"
        AryAns2(1) = "2w"
        AryAns2(2) = "2y"
        AryAns2(3) = "30"
        AryAns2(4) = "32"
        AryAns2(5) = "34"
        AryAns2(6) = "36"
        AryAns2(7) = "37"
        AryAns2(8) = "38"
        AryAns2(9) = "39"
        AryAns2(10) = "3a"
        AryAns2(11) = "3b"
        AryAns2(12) = "3c"
        AryAns2(13) = "3d"
        AryAns2(14) = "3e"
        AryAns2(15) = "3f"
        AryAns2(16) = "3g"
        AryAns2(17) = "3h"
        AryAns2(18) = "3i"
        AryAns2(19) = "3j"
        AryAns2(20) = "3k"
        AryAns2(21) = "3l"
        AryAns2(22) = "3m"
        AryAns2(23) = "3n"
        AryAns2(24) = "3o"
        AryAns2(25) = "3p"
        AryAns2(26) = "3q"
        AryAns2(27) = "3r"
        AryAns2(28) = "3s"
        AryAns2(29) = "3t"
        AryAns2(30) = "3u"
        AryAns2(31) = "3v"
        AryAns2(32) = "3w"
        AryAns2(33) = "3x"
        AryAns2(34) = "3y"
        AryAns2(35) = "3z"
        AryAns2(36) = "40"
        AryAns2(37) = "41"
        AryAns2(38) = "42"
        AryAns2(39) = "43"
        AryAns2(40) = "44"
        AryAns2(41) = "45"
        AryAns2(42) = "46"
        AryAns2(43) = "47"
        AryAns2(44) = "48"
        AryAns2(45) = "49"
        AryAns2(46) = "4a"
        AryAns2(47) = "4b"
        AryAns2(48) = "4c"
        AryAns2(49) = "4d"
        AryAns2(50) = "4e"
        AryAns2(51) = "4f"
        AryAns2(52) = "4g"
        AryAns2(53) = "4h"
        AryAns2(54) = "4i"
        AryAns2(55) = "4j"
        AryAns2(56) = "4k"
        AryAns2(57) = "4l"
        AryAns2(58) = "4m"
        AryAns2(59) = "4n"
        AryAns2(60) = "4o"
        AryAns2(61) = "4p"
        AryAns2(62) = "4q"
        AryAns2(63) = "4r"
        AryAns2(64) = "4s"
        AryAns2(65) = "4t"
        AryAns2(66) = "4u"
        AryAns2(67) = "4v"
        AryAns2(68) = "4w"
        AryAns2(69) = "4x"
        AryAns2(70) = "4y"
        AryAns2(71) = "4z"
        AryAns2(72) = "50"
        AryAns2(73) = "51"
        AryAns2(74) = "52"
        AryAns2(75) = "53"
        AryAns2(76) = "54"
        AryAns2(77) = "55"
        AryAns2(78) = "56"
        AryAns2(79) = "57"
        AryAns2(80) = "58"
        AryAns2(81) = "59"
        AryAns2(82) = "5a"

        ' A LineNum of 0 or one past the end of the table throws inside the Try. The Catch
        ' then passes the exception on to the caller before the save, so the file keeps its old ID.
        Try
            ' XMLLoad sets XMLNode to the 構成情報 node, and the read and write below use paths
            ' relative to it.
            AnsNum = basXMLAccess.XMLLoad(ShinseiFileName, "DataRoot/構成情報", XMLDoc, XMLNode)
            AnsNum = basXMLAccess.XMLItemRead(CellData, "管理情報/手続番号/手続ID", XMLNode)
            ' Left returns the whole string when it is shorter than 13 characters. Example: a
            ' 20-character ID keeps its first 13, and with Mode 2 and LineNum 1 becomes those 13
            ' plus "F03", 16 characters in all.
            CellData = Left(CellData, 13)
            ' A Mode other than 2 or 3 matches no Case, so the cut 13-character ID is written back
            ' with no suffix.
            Select Case Mode
                Case 2
                    '個人単票用手続ＩＤが必要な手続用
                    CellData = CellData & "F" & AryAns1(LineNum - 1)
                Case 3
                    '個人単票用手続ＩＤが必要な手続用
                    CellData = CellData & "F" & AryAns2(LineNum - 1)
            End Select
            AnsNum = basXMLAccess.XMLItemWrite(CellData, "管理情報/手続番号/手続ID", XMLNode)
            ' The document is saved to the same path it was loaded from, overwriting the original
            ' file.
            AnsNum = basXMLAccess.XMLSave(ShinseiFileName, XMLDoc)

        Catch ex As Exception
            Throw
        End Try

    End Sub


    ''' <summary>
    ''' 指定された開始行から最終行までの構造体を作成し返す
    ''' </summary>
    ''' <param name="BaseData"></param>
    ''' <param name="StartPos"></param>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Private Function CnvFileData(ByRef BaseData() As T_FileData, ByVal StartPos As Integer) As T_FileData()
        ' An upper bound of Length - StartPos gives Length - StartPos + 1 elements, exactly the
        ' count copied below. Example: 5 rows and StartPos 2 give a 4-element result.
        Dim TGTData(BaseData.Length - StartPos) As T_FileData

        '開始行からデータ最終行までの範囲を作成
        System.Array.Copy(BaseData, StartPos - 1, TGTData, 0, BaseData.Length - StartPos + 1)
        '作成した構造体を返す
        Return TGTData

    End Function

End Module
