' Builds the per-set management XML for one application row. SetSeparateSignBetaXML copies a
' template to XML\kousei_kanri.xml, adds header tags for the form and for each attachment named in
' cells 36–68, and creates the per-attachment composition files and log information. It then loads
' the copy into an MSXML DOM, fills it through SetXMLKanriBeta, records certificate cells 31–35 in
' the caller's unit, saves the file and registers it in the set folder. SetXMLKanri maps fixed
' cell numbers of a row onto element paths under 構成情報 in an already loaded node, and logs each
' group of writes with its own error code. Both return 0 on success and -1 on failure, and both
' read module-level state such as intSinseiNum.
Option Strict Off
Option Explicit On

Imports VB = Microsoft.VisualBasic
Imports VBA = Microsoft.VisualBasic.Compatibility.VB6
Imports System.Runtime.InteropServices

Partial Module basIkkatuRun

    ''' <summary>
    ''' Writes the row's management, applicant, contact and submission-target fields into Nodes,
    ''' adds payment fields for one procedure ID, then fills attachment display names. A cell whose
    ''' trimmed text is empty is skipped, so no element is written for it. XMLItemWrite results are
    ''' summed into ret and checked after each group. Any nonzero sum logs that group's code (-23,
    ''' -24, -25, -26 or -90) and returns -1, so ret is zero on entry to each later group.
    ''' </summary>
    Private Function SetXMLKanri(ByRef strFileLineData As T_FileData, _
                             ByVal strProceName As String, _
                             ByRef Nodes As MSXML2.IXMLDOMNode) As Short

        Dim ret As Short
        Dim GyouSu As Integer
        Dim tmpRet As Short
        Dim intSinseiGyoucount As Short
        Dim P_Name As String
        Dim pName2 As String
        Dim strTempName As String

        ' Default result. Every early exit leaves -1, and only the final assignment sets 0.
        SetXMLKanri = -1

        '手続ID設定
        If Trim$(strFileLineData.strFileCellData(1)) <> "" Then
            ' Cell 1 is written untrimmed here, while the applicant and contact cells below are
            ' passed through Trim.
            tmpRet = XMLItemWrite(strFileLineData.strFileCellData(1), "構成情報/管理情報/手続番号/手続ID", Nodes)
            ret = ret + tmpRet
        End If

        '手続名称設定
        tmpRet = XMLItemWrite(strProceName, "構成情報/管理情報/手続名称", Nodes)
        ret = ret + tmpRet

        '初回受付番号設定
        If Trim$(strFileLineData.strFileCellData(73)) <> "" Then
            tmpRet = XMLItemWrite(strFileLineData.strFileCellData(73), "構成情報/管理情報/初回受付番号", Nodes)
            ret = ret + tmpRet
        End If

        '申請種別設定
        If Trim$(strFileLineData.strFileCellData(74)) <> "" Then
            tmpRet = XMLItemWrite(strFileLineData.strFileCellData(74), "構成情報/管理情報/申請種別", Nodes)
            ret = ret + tmpRet
        Else
            ' A blank cell 74 falls back to the fixed value 新規申請, so 申請種別 is always written.
            tmpRet = XMLItemWrite("新規申請", "構成情報/管理情報/申請種別", Nodes)
            ret = ret + tmpRet
        End If

        'メッセージ(任意)設定
        If Trim$(strFileLineData.strFileCellData(75)) <> "" Then
            tmpRet = XMLItemWrite(strFileLineData.strFileCellData(75), "構成情報/通信欄", Nodes)
            ret = ret + tmpRet
        End If

        ' Group check for the header fields (cells 1 and 73–75 plus the procedure name). Any
        ' failure logs -23.
        If ret <> 0 Then
            ErrLogMake(-23, intSinseiNum, "")
            SetXMLKanri = -1
            Exit Function
        End If

        ' P_Name is a path prefix, and each field below appends its element name to it. For
        ' example, P_Name & "氏名" targets .../申請者情報/氏名.
        P_Name = "構成情報/管理情報/申請者連絡先情報/申請者情報/"

        '氏名
        If Trim$(strFileLineData.strFileCellData(3)) <> "" Then
            tmpRet = XMLItemWrite(Trim(strFileLineData.strFileCellData(3)), P_Name & "氏名", Nodes)
            ret = ret + tmpRet
        End If

        '氏名フリガナ
        If Trim$(strFileLineData.strFileCellData(4)) <> "" Then
            tmpRet = XMLItemWrite(Trim(strFileLineData.strFileCellData(4)), P_Name & "氏名フリガナ", Nodes)
            ret = ret + tmpRet
        End If

        '役職
        If Trim$(strFileLineData.strFileCellData(5)) <> "" Then
            tmpRet = XMLItemWrite(Trim(strFileLineData.strFileCellData(5)), P_Name & "役職", Nodes)
            ret = ret + tmpRet
        End If

        '法人団体名
        If Trim$(strFileLineData.strFileCellData(6)) <> "" Then
            tmpRet = XMLItemWrite(Trim(strFileLineData.strFileCellData(6)), P_Name & "法人団体名", Nodes)
            ret = ret + tmpRet
        End If

        '法人団体名フリガナ
        If Trim$(strFileLineData.strFileCellData(7)) <> "" Then
            tmpRet = XMLItemWrite(Trim(strFileLineData.strFileCellData(7)), P_Name & "法人団体名フリガナ", Nodes)
            ret = ret + tmpRet
        End If

        '部門名
        If Trim$(strFileLineData.strFileCellData(8)) <> "" Then
            tmpRet = XMLItemWrite(Trim(strFileLineData.strFileCellData(8)), P_Name & "部門名", Nodes)
            ret = ret + tmpRet
        End If

        '部門名フリガナ
        If Trim$(strFileLineData.strFileCellData(9)) <> "" Then
            tmpRet = XMLItemWrite(Trim(strFileLineData.strFileCellData(9)), P_Name & "部門名フリガナ", Nodes)
            ret = ret + tmpRet
        End If

        '郵便番号
        If Trim$(strFileLineData.strFileCellData(10)) <> "" Then
            tmpRet = XMLItemWrite(Trim(strFileLineData.strFileCellData(10)), P_Name & "郵便番号", Nodes)
            ret = ret + tmpRet
        End If

        '住所
        If Trim$(strFileLineData.strFileCellData(11)) <> "" Then
            tmpRet = XMLItemWrite(Trim(strFileLineData.strFileCellData(11)), P_Name & "住所", Nodes)
            ret = ret + tmpRet
        End If

        '住所フリガナ
        If Trim$(strFileLineData.strFileCellData(12)) <> "" Then
            tmpRet = XMLItemWrite(Trim(strFileLineData.strFileCellData(12)), P_Name & "住所フリガナ", Nodes)
            ret = ret + tmpRet
        End If

        '電話番号
        If Trim$(strFileLineData.strFileCellData(13)) <> "" Then
            tmpRet = XMLItemWrite(Trim(strFileLineData.strFileCellData(13)), P_Name & "電話番号", Nodes)
            ret = ret + tmpRet
        End If

        'FAX番号
        If Trim$(strFileLineData.strFileCellData(14)) <> "" Then
            tmpRet = XMLItemWrite(Trim(strFileLineData.strFileCellData(14)), P_Name & "FAX番号", Nodes)
            ret = ret + tmpRet
        End If

        '電子メールアドレス
        If Trim$(strFileLineData.strFileCellData(15)) <> "" Then
            tmpRet = XMLItemWrite(Trim(strFileLineData.strFileCellData(15)), P_Name & "電子メールアドレス", Nodes)
            ret = ret + tmpRet
        End If

        If ret <> 0 Then
            ErrLogMake(-24, intSinseiNum, "")
            SetXMLKanri = -1
            Exit Function
        End If


        ' Cells 16–28 repeat the layout of cells 3–15 one-to-one, but under 連絡先情報 instead of
        ' 申請者情報. Keep the two blocks in step when editing either.
        P_Name = "構成情報/管理情報/申請者連絡先情報/連絡先情報/"

        '氏名
        If Trim$(strFileLineData.strFileCellData(16)) <> "" Then
            tmpRet = XMLItemWrite(Trim(strFileLineData.strFileCellData(16)), P_Name & "氏名", Nodes)
            ret = ret + tmpRet
        End If

        '氏名フリガナ
        If Trim$(strFileLineData.strFileCellData(17)) <> "" Then
            tmpRet = XMLItemWrite(Trim(strFileLineData.strFileCellData(17)), P_Name & "氏名フリガナ", Nodes)
            ret = ret + tmpRet
        End If

        '役職
        If Trim$(strFileLineData.strFileCellData(18)) <> "" Then
            tmpRet = XMLItemWrite(Trim(strFileLineData.strFileCellData(18)), P_Name & "役職", Nodes)
            ret = ret + tmpRet
        End If

        '法人団体名
        If Trim$(strFileLineData.strFileCellData(19)) <> "" Then
            tmpRet = XMLItemWrite(Trim(strFileLineData.strFileCellData(19)), P_Name & "法人団体名", Nodes)
            ret = ret + tmpRet
        End If

        '法人団体名フリガナ
        If Trim$(strFileLineData.strFileCellData(20)) <> "" Then
            tmpRet = XMLItemWrite(Trim(strFileLineData.strFileCellData(20)), P_Name & "法人団体名フリガナ", Nodes)
            ret = ret + tmpRet
        End If

        '部門名
        If Trim$(strFileLineData.strFileCellData(21)) <> "" Then
            tmpRet = XMLItemWrite(Trim(strFileLineData.strFileCellData(21)), P_Name & "部門名", Nodes)
            ret = ret + tmpRet
        End If

        '部門名フリガナ
        If Trim$(strFileLineData.strFileCellData(22)) <> "" Then
            tmpRet = XMLItemWrite(Trim(strFileLineData.strFileCellData(22)), P_Name & "部門名フリガナ", Nodes)
            ret = ret + tmpRet
        End If

        '郵便番号
        If Trim$(strFileLineData.strFileCellData(23)) <> "" Then
            tmpRet = XMLItemWrite(Trim(strFileLineData.strFileCellData(23)), P_Name & "郵便番号", Nodes)
            ret = ret + tmpRet
        End If

        '住所
        If Trim$(strFileLineData.strFileCellData(24)) <> "" Then
            tmpRet = XMLItemWrite(Trim(strFileLineData.strFileCellData(24)), P_Name & "住所", Nodes)
            ret = ret + tmpRet
        End If

        '住所フリガナ
        If Trim$(strFileLineData.strFileCellData(25)) <> "" Then
            tmpRet = XMLItemWrite(Trim(strFileLineData.strFileCellData(25)), P_Name & "住所フリガナ", Nodes)
            ret = ret + tmpRet
        End If

        '電話番号
        If Trim$(strFileLineData.strFileCellData(26)) <> "" Then
            tmpRet = XMLItemWrite(Trim(strFileLineData.strFileCellData(26)), P_Name & "電話番号", Nodes)
            ret = ret + tmpRet
        End If

        'FAX番号
        If Trim$(strFileLineData.strFileCellData(27)) <> "" Then
            tmpRet = XMLItemWrite(Trim(strFileLineData.strFileCellData(27)), P_Name & "FAX番号", Nodes)
            ret = ret + tmpRet
        End If

        '電子メールアドレス
        If Trim$(strFileLineData.strFileCellData(28)) <> "" Then
            tmpRet = XMLItemWrite(Trim(strFileLineData.strFileCellData(28)), P_Name & "電子メールアドレス", Nodes)
            ret = ret + tmpRet
        End If

        If ret <> 0 Then
            ErrLogMake(-25, intSinseiNum, "")
            SetXMLKanri = -1
            Exit Function
        End If

        ' Cells 29 and 30 go under 提出先情報, outside 管理情報.
        P_Name = "構成情報/提出先情報/"

        '提出先識別子
        If Trim$(strFileLineData.strFileCellData(29)) <> "" Then
            tmpRet = XMLItemWrite(Trim(strFileLineData.strFileCellData(29)), P_Name & "提出先識別子", Nodes)
            ret = ret + tmpRet
        End If
        '提出先名称
        If Trim$(strFileLineData.strFileCellData(30)) <> "" Then
            tmpRet = XMLItemWrite(Trim(strFileLineData.strFileCellData(30)), P_Name & "提出先名称", Nodes)
            ret = ret + tmpRet
        End If

        If ret <> 0 Then
            ErrLogMake(-26, intSinseiNum, "")
            SetXMLKanri = -1
            Exit Function
        End If

        '納付関連情報設定
        '手続IDが 4950019900032000 の場合
        If strFileLineData.strFileCellData(1) = "4950019900032000" Then
            P_Name = "その他/納付関連情報/"
            '納付方法
            If Trim$(strFileLineData.strFileCellData(69)) <> "" Then
                tmpRet = XMLItemWrite(Trim(strFileLineData.strFileCellData(69)), P_Name & "納付方法", Nodes)
                ret = ret + tmpRet
            End If

            '振込者氏名カナ
            If Trim$(strFileLineData.strFileCellData(70)) <> "" Then
                tmpRet = XMLItemWrite(Trim(strFileLineData.strFileCellData(70)), P_Name & "振込者氏名カナ", Nodes)
                ret = ret + tmpRet
            End If

            ' Reached only inside the procedure-ID branch, so -90 is logged only for that
            ' procedure.
            If ret <> 0 Then
                ErrLogMake(-90, intSinseiNum, "")
                SetXMLKanri = -1
                Exit Function
            End If

        End If

        P_Name = "構成情報/添付書類属性情報"

        ' Walks the 添付書類属性情報 entries by 1-based index. A negative result from XMLItemRead2 ends
        ' the scan, so at most 512 entries are visited.
        For GyouSu = 1 To 512

            P_Name = "構成情報/添付書類属性情報"
            ' Reset on each pass so that a name from the previous entry cannot carry over when the
            ' prefix test fails.
            pName2 = ""
            strTempName = ""
            tmpRet = XMLItemRead2(pName2, P_Name, GyouSu, "添付書類ファイル名称", Nodes)

            If tmpRet < 0 Then
                Exit For
            End If

            ' Only names longer than the 8-character prefix are tested. "算定基礎届総括表.pdf" yields
            ' strTempName 算定基礎届総括表, while a name exactly equal to the prefix, or shorter, leaves
            ' it empty.
            If pName2.Length > 8 Then
                If pName2.Substring(0, 8) = "算定基礎届総括表" Then
                    strTempName = "算定基礎届総括表"
                ElseIf pName2.Substring(0, 8) = "賞与支払届総括表" Then
                    strTempName = "賞与支払届総括表"
                End If
            End If

            ' 添付書類名称 is written only for the two summary-form prefixes. Other entries are left
            ' untouched by this loop.
            If strTempName.Length > 0 Then
                tmpRet = XMLItemWrite2(strTempName, P_Name, GyouSu, "添付書類名称", Nodes)
            End If

        Next GyouSu

        ' Success is reported only after every group check has passed and the attachment scan has
        ' finished.
        SetXMLKanri = 0

    End Function

    '-------------------------------------------------------------------------------
    'Module      : SetSeparateSignBetaXML
    'Description : 個別ファイル署名形式各構成情報ファイル作成処理その他情報付与版
    '
    'Return      : 0 - 正常終了
    '              0以外 - エラー
    '
    '-------------------------------------------------------------------------------
    Private Function SetSeparateSignBetaXML(ByRef strFileLineData As T_FileData, _
                                            ByVal intSinSetNum As Short, _
                                            ByRef strKouseiUnit As ikkatuFileSetUnit) As Short


        Dim pt3 As Integer
        Dim tagCount As Short
        Dim xx As Integer
        Dim bl As Integer
        Dim zz As Integer
        Dim bx As Short

        Dim FilePathKousei As String
        Dim KouseiFileNo As Short
        Dim StyleId As String
        Dim Version As String
        Dim KanriStyleId As String
        Dim StyleIdStr As String
        Dim VersionStr As String
        Dim NameStr As String
        Dim AddTagKouseiFullPath As String '構成情報に付与する文書タグファイルのフルパス
        Dim AddTagOutFullPath As String

        Dim ret As Short

        Dim tagret As Integer

        Dim TagCounts03 As Short
        Dim TagMaxIndex As Short
        Dim TagNames03() As String
        Dim Tempret As Integer
        Dim xmlret As Short
        Dim CopyTempFileNames() As String

        Dim DBookName As String '製本用一時ファイル名称文字列
        Dim DTempFileName As String '書類情報一時ファイル名称文字列
        Dim DKoseiInfoName As String '構成情報一時ファイル名称文字列
        Dim DSetFileName As String '製本・組入一時ファイル名称文字列

        Dim strProceName As String
        Dim strKanriFile As String

        Dim attrety As Integer

        ' DOM that receives kousei_kanri.xml in XMLLoad. It and xmlNode are set to Nothing on the
        ' save and registration failure exits, at the normal end and in the error handler.
        Dim objXML As MSXML2.DOMDocument60 = New MSXML2.DOMDocument60
        Dim xmlNode As MSXML2.IXMLDOMNode

        xmlNode = Nothing
        strProceName = Nothing
        Dim FilePath As String = Nothing

        ' Runtime errors jump to ErrorHandler, which maps error numbers to log codes. Explicit
        ' failures instead exit directly with the -1 set next.
        On Error GoTo ErrorHandler

        '●初期化処理
        SetSeparateSignBetaXML = -1

        '①構成管理情報ファイル（kousei_kanri.xml）を生成する
        If BubunHoseiFlg = 1 Then
            ' BubunHoseiFlg = 1 selects the kousei_bh.xml template. Any other value uses
            ' kousei_or.xml, which also goes through GFlngAttCh before the copy.
            FilePathKousei = My.Application.Info.DirectoryPath & "\XML\kousei_bh.xml"
        Else
            FilePathKousei = My.Application.Info.DirectoryPath & "\XML\kousei_or.xml"
            attrety = GFlngAttCh(FilePathKousei)
        End If

        ' The template is copied over a fixed working file, XML\kousei_kanri.xml, which is reused
        ' for every set. A failed copy returns -1 without writing an ErrLogMake entry.
        ret = GFlngFCopy(FilePathKousei, My.Application.Info.DirectoryPath & "\XML\kousei_kanri.xml")
        If ret <> 0 Then
            Exit Function
        End If

        'かならずkousei_kanri.xmlを読み取り専用から解除する
        FilePath = My.Application.Info.DirectoryPath & "\XML\kousei_kanri.xml"
        attrety = GFlngAttCh(FilePath)

        ' **********************************************************************************
        '２　構成情報ファイル作成（複数ファイルをセットする）
        ' **********************************************************************************
        tagCount = 0
        ' Collects the nonblank attachment names from cells 36–68 in column order and packs them
        ' into TagNames03 without gaps. Blank cells are not counted.
        For pt3 = 36 To 68
            If Trim$(strFileLineData.strFileCellData(pt3)) <> "" Then '添付ファイルが設定されていない場合ファイル名列は空白とする
                ReDim Preserve TagNames03(tagCount)
                TagNames03(tagCount) = Trim$(strFileLineData.strFileCellData(pt3))
                tagCount = tagCount + 1
            End If
        Next

        ' Columns 36–68 give 33 slots, but at most 32 attachments are accepted. Thirty-three
        ' filled cells log -17 and return -1.
        If tagCount > 32 Then
            '添付ファイル数が上限を超えている
            'エラーなので抜ける
            ErrLogMake(-17, intSinseiNum, "")
            Exit Function
        End If

        ' For example, 3 attachments give 2 + 3 * 2 = 8 tags, and no attachments give 2.
        TagCounts03 = 2 + tagCount * 2 'ヘッダータグの個数　書類タグ２個＋添付書類タグ２個×添付書類数

        ' TagNames03 is never dimensioned when tagCount is 0, so UBound is taken only when at
        ' least one name exists. TagMaxIndex is then tagCount - 1.
        If tagCount <> 0 Then
            TagMaxIndex = UBound(TagNames03)
        End If

        AddTagKouseiFullPath = FilePath
        ' The check uses the plain path. A nonzero result is reported only through GSLogOut and
        ' returns -1 without an ErrLogMake code.
        If GFlngFopenCk(AddTagKouseiFullPath) <> 0 Then
            '論理名:「XML登録ファイルの整合性エラー」
            '説明:「構成管理情報ファイルを取得できなかった」
            GSLogOut("× 構成管理情報ファイルの有無異常：" & AddTagKouseiFullPath)
            Exit Function
        End If

        ' Input and output paths name the same file, and both carry a trailing Chr(0) for the
        ' TagAdds call only.
        AddTagKouseiFullPath = FilePath & Chr(0)
        AddTagOutFullPath = FilePath & Chr(0)
        tagret = TagAdds(TagCounts03, AddTagKouseiFullPath, AddTagOutFullPath, 2)

        If tagret <> 0 Then
            Call ErrLogMake(-20, intSinseiNum, "")
            Exit Function
        End If

        ' Runs after the tags are added and before the per-attachment files are made. A failure
        ' logs -18.
        Tempret = MakeSinKouseiInfo(strFileLineData.strFileCellData(1), intSinSetNum, strKouseiUnit, 0, 0)
        If Tempret <> 0 Then
            Call ErrLogMake(-18, intSinseiNum, "")
            Exit Function
        End If

        KouseiFileNo = 0

        ' One more slot than there are attachments. For 3 names the indexes are 0–3, and only 0–2
        ' are filled by the loop below.
        ReDim CopyTempFileNames(tagCount)

        '添付書類ごとの構成情報ファイルを作成する
        If tagCount <> 0 Then
            CopyTempFileNames(0) = ""
            For xx = 0 To TagMaxIndex
                ' KouseiFileNo is 1-based, so the attachment at index xx gets number xx + 1.
                KouseiFileNo = xx + 1
                Tempret = MakeTempKouseiInfo(TagNames03(xx), strFileLineData.strFileCellData(1), StyleId, StyleIdStr, KouseiFileNo, intSinSetNum)
                If Tempret <> 0 Then
                    Call ErrLogMake(-19, intSinseiNum, "")
                    Exit Function
                End If
                ' The values left in StyleId and StyleIdStr after MakeTempKouseiInfo are stored
                ' both locally and in the caller's strKouseiUnit, at the attachment's index.
                CopyTempFileNames(xx) = StyleIdStr
                strKouseiUnit.strTempFileName(xx) = StyleId
                strKouseiUnit.strTempKouseiFileName(xx) = StyleIdStr
            Next
        End If

        ' KanriStyleId and NameStr are read after this call. NameStr becomes the book name passed
        ' to TempInfoSet.
        Call SetStyleId_Ver_Name(strFileLineData.strFileCellData(1), KanriStyleId, VersionStr, NameStr, 0)

        '構成情報ファイル名の編集(S-の取り去り，ファイル名部分の抽出)
        EditSinXmlFileName(KanriStyleId, Version)

        ' Replace here is case-sensitive and changes every uppercase S in the module-level
        ' strSinKouseiName, not only a leading one.
        strSinKouseiName = Replace(strSinKouseiName, "S", "kousei")

        'ログ情報ファイル登録
        Dim ILogRet As Integer

        ' All four strings handed to TempInfoSet get a trailing Chr(0), while FilePath itself
        ' stays unterminated for the later calls.
        DSetFileName = FilePath & Chr(0)
        DBookName = NameStr & Chr(0)
        DTempFileName = Version & Chr(0)
        DKoseiInfoName = strSinKouseiName & Chr(0)

        ILogRet = TempInfoSet(2, DBookName, DTempFileName, DKoseiInfoName, DSetFileName)
        If ILogRet <> 0 Then
            Call ErrLogMake(-21, intSinseiNum, "")
            Exit Function
        End If

        If tagCount <> 0 Then
            ' Runs to UBound - 1, which equals tagCount - 1, so the spare last slot is skipped.
            ' Every uppercase T in each stored name becomes kousei.
            For bl = 0 To UBound(CopyTempFileNames) - 1
                CopyTempFileNames(bl) = Replace(CopyTempFileNames(bl), "T", "kousei")
            Next
        End If

        If tagCount <> 0 Then
            KouseiFileNo = 0
            For zz = 0 To TagMaxIndex
                ' Tag indexes step by two from 4, and file numbers start at 1. With 3 attachments
                ' the calls use (4, 1), (6, 2) and (8, 3).
                tagret = SetTempInfo(zz * 2 + 4, TagNames03(zz), CopyTempFileNames(zz), FilePath, strKanriFile, KouseiFileNo + 1 + zz, intSinSetNum)
                If tagret <> 0 Then
                    ErrLogMake(-22, intSinseiNum, "")
                    Exit Function
                End If
            Next
        End If

        '３　構成管理情報ファイル書き込み
        xmlret = XMLLoad(FilePath, "DataRoot", objXML, xmlNode)
        If xmlret <> 0 Then
            ErrLogMake(-43, intSinseiNum, "")
            Exit Function
        End If

        GSLogOut("構成管理情報ファイルLoad 完了")

        If Trim$(strFileLineData.strFileCellData(1)) <> "" Then
            ' With a blank cell 1, strProceName stays Nothing and is passed on as such.
            strProceName = GetProceName(strFileLineData.strFileCellData(1))
        End If

        ' **********************************************************************************
        ' １　構成管理情報ファイル内の項目設定
        ' **********************************************************************************
        xmlret = SetXMLKanriBeta(strFileLineData, strProceName, xmlNode)
        ' A failure in SetXMLKanriBeta returns -1 here without a further log entry at this level.
        If xmlret <> 0 Then
            Exit Function
        End If

        GSLogOut(intSinSetNum + 1 & " セット目 構成管理情報ファイル情報設定 完了!")

        '証明書発行情報設定
        strKouseiUnit.strSyoumeisyo(0) = strFileLineData.strFileCellData(31)

        ' Strips at most two trailing line-break characters. "abc" & vbCrLf becomes "abc": the
        ' first test removes vbLf, and the second removes the vbCr left behind.
        If Right(strKouseiUnit.strSyoumeisyo(0), 1) = vbCr Or Right(strKouseiUnit.strSyoumeisyo(0), 1) = vbLf Then
            strKouseiUnit.strSyoumeisyo(0) = Left(strKouseiUnit.strSyoumeisyo(0), Len(strKouseiUnit.strSyoumeisyo(0)) - 1)
        End If

        If Right(strKouseiUnit.strSyoumeisyo(0), 1) = vbCr Or Right(strKouseiUnit.strSyoumeisyo(0), 1) = vbLf Then
            strKouseiUnit.strSyoumeisyo(0) = Left(strKouseiUnit.strSyoumeisyo(0), Len(strKouseiUnit.strSyoumeisyo(0)) - 1)
        End If

        ' Cells 32–35 fill slots 1–4 only when nonblank. The stripping still runs on whatever the
        ' slot already holds when a cell is blank.
        For bx = 1 To 4
            If Trim$(strFileLineData.strFileCellData(31 + bx)) <> "" Then
                strKouseiUnit.strSyoumeisyo(bx) = strFileLineData.strFileCellData(31 + bx)
            End If

            If Right(strKouseiUnit.strSyoumeisyo(bx), 1) = vbCr Or Right(strKouseiUnit.strSyoumeisyo(bx), 1) = vbLf Then
                strKouseiUnit.strSyoumeisyo(bx) = Left(strKouseiUnit.strSyoumeisyo(bx), Len(strKouseiUnit.strSyoumeisyo(bx)) - 1)
            End If

            If Right(strKouseiUnit.strSyoumeisyo(bx), 1) = vbCr Or Right(strKouseiUnit.strSyoumeisyo(bx), 1) = vbLf Then
                strKouseiUnit.strSyoumeisyo(bx) = Left(strKouseiUnit.strSyoumeisyo(bx), Len(strKouseiUnit.strSyoumeisyo(bx)) - 1)
            End If
        Next

        GSLogOut(intSinSetNum + 1 & " セット目 証明書発行情報設定 完了!")

        ' The settings exist only in the DOM until this save, and AppointSetFolder afterwards
        ' receives the saved file's path.
        xmlret = XMLSave(FilePath, objXML)
        If xmlret <> 0 Then
            ErrLogMake(-47, intSinseiNum, "")
            xmlNode = Nothing
            objXML = Nothing
            Exit Function
        End If

        'セットに手続別ファイル名登録
        strKanriFile = "kousei_01.xml"

        ' Set numbers passed on and logged are 1-based, so intSinSetNum 0 is set 1. The value of
        ' strKanriFile after this call is what gets stored in strKouseiUnit.
        ret = AppointSetFolder(FilePath, intSinSetNum + 1, strKanriFile)

        If ret <> 0 Then
            Call ErrLogMake(-27, intSinseiNum, "")
            xmlNode = Nothing
            objXML = Nothing
            Exit Function
        End If

        strKouseiUnit.strKouseiKanriFileName = strKanriFile
        GSLogOut(intSinSetNum + 1 & " セット目 構成管理情報ファイル作成 完了!")

        xmlNode = Nothing
        objXML = Nothing

        '●終了処理
        SetSeparateSignBetaXML = 0
        Exit Function

' Error 9 (subscript out of range) maps to -13, error 53 (file not found) maps to -11, and any
' other error maps to -997 with its description.
ErrorHandler:
        '●エラー時処理
        xmlNode = Nothing
        objXML = Nothing

        GSLogOut("SetSeparateSignBetaXML(個別ファイル署名形式各構成情報ファイル作成処理その他情報付与版) でエラーが発生しました。" & Err.Number & ":" & Err.Description)

        Select Case Err.Number
            Case 9
                'エラー番号:-13
                'エラー情報:「参照ファイル取得エラー」
                ErrLogMake(-13, intSinseiNum, "")
            Case 53
                'エラー番号:-11
                'エラー情報:「XML登録ファイルの整合性エラー」
                ErrLogMake(-11, intSinseiNum, "")
            Case Else
                'エラー番号:-997
                'エラー情報:「プログラム実行エラー」
                ErrLogMake(-997, intSinseiNum, Err.Description)
        End Select
        SetSeparateSignBetaXML = -1
        Exit Function
    End Function

End Module
