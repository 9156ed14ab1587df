' Fills configuration XML for a batch application run and saves it for a numbered set.
' SetXMLKanriBeta copies cells from one parsed file line into the management, applicant, contact,
' submission-destination and payment nodes under a node the caller has already loaded.
' MakeSinKouseiInfo and MakeTempKouseiInfo each work the same way: copy a template from the
' application's XML folder to a working file, load its 構成情報 node, write a procedure ID from
' EditProceId and a name from GetProceName, save, and pass the working file to AppointSetFolder
' under a timestamped name. Both share the module counter intSerialNum and the error context
' intSinseiNum. Each returns 0 on success, or -1 after logging an ErrLogMake code that identifies
' the failed step.
Option Strict Off
Option Explicit On

Imports Microsoft.VisualBasic.Compatibility

Imports VB = Microsoft.VisualBasic
Imports System.Runtime.InteropServices
Partial Module basIkkatuRun
    '======================================================================
    '  basIkkatuRun.bas ( Part.2 )
    '
    '　　運転モジュール
    '
    '【機能】
    '
    '【説明】
    '
    '【履歴】（変更日時 : 内容）
    ' 2002.03.11 : 新規
    '
    '======================================================================
    '

    '
    '機能      : 構成情報ファイルを更新する(個々の情報部分)
    '
    '返り値    :
    '           0 : 正常終了
    '          -1 : エラー
    '
    '引き数    : strFileLineData() - ファイルレイアウト
    '            strProceName - 手続名称
    '
    '機能説明  :
    '
    '備考      :
    '
    '履歴      : 2002/03/11 ‐ Beta
    '管理者は電子申請管理者として登録する
    Private Function SetXMLKanriBeta(ByRef strFileLineData As T_FileData, ByVal strProceName As String, ByRef Nodes As MSXML2.IXMLDOMNode) As Short

        ' Running sum of XMLItemWrite results. It is only checked at the end of each field group,
        ' so one failure anywhere in a group fails the whole group.
        Dim intRet As Short
        Dim intSetRet As Short

        ' Preset to -1 so every Exit Function path reports an error. Only reaching the last line
        ' of the function turns the result into 0.
        SetXMLKanriBeta = -1
        intRet = 0

        '手続番号
        If Trim(CStr(strFileLineData.strFileCellData(1))) <> "" Then
            ' The cell is skipped when it is blank after trimming. The value written for cells 1,
            ' 73, 74 and 75 is not trimmed, while the applicant, contact, destination and payment
            ' groups write the trimmed text.
            intSetRet = basXMLAccess.XMLItemWrite(CStr(strFileLineData.strFileCellData(1)), "構成情報/管理情報/手続番号/手続ID", Nodes)
            intRet = intRet + intSetRet
        End If

        '手続名称
        intSetRet = basXMLAccess.XMLItemWrite(strProceName, "構成情報/管理情報/手続名称", Nodes)
        ' The procedure name is written without a blank check, so an empty strProceName is still
        ' written to 手続名称.
        intRet = intRet + intSetRet


        '初回受付番号
        If Trim(CStr(strFileLineData.strFileCellData(73))) <> "" Then
            intSetRet = basXMLAccess.XMLItemWrite(CStr(strFileLineData.strFileCellData(73)), "構成情報/管理情報/初回受付番号", Nodes)
            intRet = intRet + intSetRet
        End If

        '申請種別
        If Trim(CStr(strFileLineData.strFileCellData(74))) <> "" Then
            ' 申請種別 is always written. A blank cell 74 falls through to the fixed value 新規申請.
            intSetRet = basXMLAccess.XMLItemWrite(CStr(strFileLineData.strFileCellData(74)), "構成情報/管理情報/申請種別", Nodes)
            intRet = intRet + intSetRet
        Else
            intSetRet = basXMLAccess.XMLItemWrite("新規申請", "構成情報/管理情報/申請種別", Nodes)
            intRet = intRet + intSetRet
        End If

        '通信欄
        If Trim(CStr(strFileLineData.strFileCellData(75))) <> "" Then
            intSetRet = basXMLAccess.XMLItemWrite(CStr(strFileLineData.strFileCellData(75)), "構成情報/通信欄", Nodes)
            intRet = intRet + intSetRet
        End If
        ' Each group is checked on its own so the logged code names the group that failed: -23
        ' management, -24 applicant, -25 contact, -26 destination, -90 payment. Because the
        ' function exits whenever intRet is non-zero, intRet is always 0 when the next group
        ' starts and needs no reset.
        If intRet <> 0 Then

            Call ErrLogMake(-23, intSinseiNum, "")
            Exit Function

        End If

        '申請者連絡先情報/申請者情報/

        Dim strBaseNode As String

        ' Prefix shared by the following writes; each field appends its element name. The same
        ' variable is reassigned for each later group.
        strBaseNode = "構成情報/管理情報/申請者連絡先情報/申請者情報/"

        '申請者氏名
        If Trim(CStr(strFileLineData.strFileCellData(3))) <> "" Then
            ' Cells 3 to 15 map in order to the applicant fields from 氏名 to 電子メールアドレス. A blank
            ' cell gets no write at all, so its node keeps whatever the loaded document already
            ' held.
            intSetRet = basXMLAccess.XMLItemWrite(Trim(CStr(strFileLineData.strFileCellData(3))), strBaseNode & "氏名", Nodes)
            intRet = intRet + intSetRet
        End If
        '申請者氏名フリガナ
        If Trim(CStr(strFileLineData.strFileCellData(4))) <> "" Then
            intSetRet = basXMLAccess.XMLItemWrite(Trim(CStr(strFileLineData.strFileCellData(4))), strBaseNode & "氏名フリガナ", Nodes)
            intRet = intRet + intSetRet
        End If
        '申請者役職
        If Trim(CStr(strFileLineData.strFileCellData(5))) <> "" Then
            intSetRet = basXMLAccess.XMLItemWrite(Trim(CStr(strFileLineData.strFileCellData(5))), strBaseNode & "役職", Nodes)
            intRet = intRet + intSetRet
        End If
        '申請者法人団体名
        If Trim(CStr(strFileLineData.strFileCellData(6))) <> "" Then
            intSetRet = basXMLAccess.XMLItemWrite(Trim(CStr(strFileLineData.strFileCellData(6))), strBaseNode & "法人団体名", Nodes)
            intRet = intRet + intSetRet
        End If
        '申請者法人団体名フリガナ
        If Trim(CStr(strFileLineData.strFileCellData(7))) <> "" Then
            intSetRet = basXMLAccess.XMLItemWrite(Trim(CStr(strFileLineData.strFileCellData(7))), strBaseNode & "法人団体名フリガナ", Nodes)
            intRet = intRet + intSetRet
        End If
        '申請者部門名
        If Trim(CStr(strFileLineData.strFileCellData(8))) <> "" Then
            intSetRet = basXMLAccess.XMLItemWrite(Trim(CStr(strFileLineData.strFileCellData(8))), strBaseNode & "部門名", Nodes)
            intRet = intRet + intSetRet
        End If
        '申請者部門名フリガナ
        If Trim(CStr(strFileLineData.strFileCellData(9))) <> "" Then
            intSetRet = basXMLAccess.XMLItemWrite(Trim(CStr(strFileLineData.strFileCellData(9))), strBaseNode & "部門名フリガナ", Nodes)
            intRet = intRet + intSetRet
        End If
        '申請者郵便番号
        If Trim(CStr(strFileLineData.strFileCellData(10))) <> "" Then
            intSetRet = basXMLAccess.XMLItemWrite(Trim(CStr(strFileLineData.strFileCellData(10))), strBaseNode & "郵便番号", Nodes)
            intRet = intRet + intSetRet
        End If
        '申請者住所
        If Trim(CStr(strFileLineData.strFileCellData(11))) <> "" Then
            intSetRet = basXMLAccess.XMLItemWrite(Trim(CStr(strFileLineData.strFileCellData(11))), strBaseNode & "住所", Nodes)
            intRet = intRet + intSetRet
        End If
        '申請者住所フリガナ
        If Trim(CStr(strFileLineData.strFileCellData(12))) <> "" Then
            intSetRet = basXMLAccess.XMLItemWrite(Trim(CStr(strFileLineData.strFileCellData(12))), strBaseNode & "住所フリガナ", Nodes)
            intRet = intRet + intSetRet
        End If
        '申請者電話番号
        If Trim(CStr(strFileLineData.strFileCellData(13))) <> "" Then
            intSetRet = basXMLAccess.XMLItemWrite(Trim(CStr(strFileLineData.strFileCellData(13))), strBaseNode & "電話番号", Nodes)
            intRet = intRet + intSetRet
        End If
        'FAX番号
        If Trim(CStr(strFileLineData.strFileCellData(14))) <> "" Then
            intSetRet = basXMLAccess.XMLItemWrite(Trim(CStr(strFileLineData.strFileCellData(14))), strBaseNode & "FAX番号", Nodes)
            intRet = intRet + intSetRet
        End If
        '申請者電子メールアドレス
        If Trim(CStr(strFileLineData.strFileCellData(15))) <> "" Then
            intSetRet = basXMLAccess.XMLItemWrite(Trim(CStr(strFileLineData.strFileCellData(15))), strBaseNode & "電子メールアドレス", Nodes)
            intRet = intRet + intSetRet
        End If
        If intRet <> 0 Then

            Call ErrLogMake(-24, intSinseiNum, "")
            Exit Function

        End If


        '申請者連絡先情報/連絡先情報/
        strBaseNode = "構成情報/管理情報/申請者連絡先情報/連絡先情報/"

        '申請者連絡先氏名
        If Trim(CStr(strFileLineData.strFileCellData(16))) <> "" Then
            ' Cells 16 to 28 repeat the applicant field order for the contact person, offset by
            ' 13. For example, 氏名 is cell 3 for the applicant and 3 + 13 = 16 here, and the mail
            ' address is 15 and 28.
            intSetRet = basXMLAccess.XMLItemWrite(Trim(CStr(strFileLineData.strFileCellData(16))), strBaseNode & "氏名", Nodes)
            intRet = intRet + intSetRet
        End If
        '申請者連絡先氏名フリガナ
        If Trim(CStr(strFileLineData.strFileCellData(17))) <> "" Then
            intSetRet = basXMLAccess.XMLItemWrite(Trim(CStr(strFileLineData.strFileCellData(17))), strBaseNode & "氏名フリガナ", Nodes)
            intRet = intRet + intSetRet
        End If
        '申請者連絡先役職
        If Trim(CStr(strFileLineData.strFileCellData(18))) <> "" Then
            intSetRet = basXMLAccess.XMLItemWrite(Trim(CStr(strFileLineData.strFileCellData(18))), strBaseNode & "役職", Nodes)
            intRet = intRet + intSetRet
        End If
        '申請者連絡先法人団体名
        If Trim(CStr(strFileLineData.strFileCellData(19))) <> "" Then
            intSetRet = basXMLAccess.XMLItemWrite(Trim(CStr(strFileLineData.strFileCellData(19))), strBaseNode & "法人団体名", Nodes)
            intRet = intRet + intSetRet
        End If
        '申請者連絡先法人団体名フリガナ
        If Trim(CStr(strFileLineData.strFileCellData(20))) <> "" Then
            intSetRet = basXMLAccess.XMLItemWrite(Trim(CStr(strFileLineData.strFileCellData(20))), strBaseNode & "法人団体名フリガナ", Nodes)
            intRet = intRet + intSetRet
        End If
        '申請者連絡先部門名
        If Trim(CStr(strFileLineData.strFileCellData(21))) <> "" Then
            intSetRet = basXMLAccess.XMLItemWrite(Trim(CStr(strFileLineData.strFileCellData(21))), strBaseNode & "部門名", Nodes)
            intRet = intRet + intSetRet
        End If
        '申請者連絡先部門名フリガナ
        If Trim(CStr(strFileLineData.strFileCellData(22))) <> "" Then
            intSetRet = basXMLAccess.XMLItemWrite(Trim(CStr(strFileLineData.strFileCellData(22))), strBaseNode & "部門名フリガナ", Nodes)
            intRet = intRet + intSetRet
        End If
        '申請者連絡先郵便番号
        If Trim(CStr(strFileLineData.strFileCellData(23))) <> "" Then
            intSetRet = basXMLAccess.XMLItemWrite(Trim(CStr(strFileLineData.strFileCellData(23))), strBaseNode & "郵便番号", Nodes)
            intRet = intRet + intSetRet
        End If
        '申請者連絡先住所
        If Trim(CStr(strFileLineData.strFileCellData(24))) <> "" Then
            intSetRet = basXMLAccess.XMLItemWrite(Trim(CStr(strFileLineData.strFileCellData(24))), strBaseNode & "住所", Nodes)
            intRet = intRet + intSetRet
        End If
        '申請者連絡先住所フリガナ
        If Trim(CStr(strFileLineData.strFileCellData(25))) <> "" Then
            intSetRet = basXMLAccess.XMLItemWrite(Trim(CStr(strFileLineData.strFileCellData(25))), strBaseNode & "住所フリガナ", Nodes)
            intRet = intRet + intSetRet
        End If
        '申請者連絡先電話番号
        If Trim(CStr(strFileLineData.strFileCellData(26))) <> "" Then
            intSetRet = basXMLAccess.XMLItemWrite(Trim(CStr(strFileLineData.strFileCellData(26))), strBaseNode & "電話番号", Nodes)
            intRet = intRet + intSetRet
        End If
        'FAX番号
        If Trim(CStr(strFileLineData.strFileCellData(27))) <> "" Then
            intSetRet = basXMLAccess.XMLItemWrite(Trim(CStr(strFileLineData.strFileCellData(27))), strBaseNode & "FAX番号", Nodes)
            intRet = intRet + intSetRet
        End If
        '申請者連絡先電子メールアドレス
        If Trim(CStr(strFileLineData.strFileCellData(28))) <> "" Then
            intSetRet = basXMLAccess.XMLItemWrite(Trim(CStr(strFileLineData.strFileCellData(28))), strBaseNode & "電子メールアドレス", Nodes)
            intRet = intRet + intSetRet
        End If
        If intRet <> 0 Then

            Call ErrLogMake(-25, intSinseiNum, "")
            Exit Function

        End If

        '提出先情報/
        strBaseNode = "構成情報/提出先情報/"

        '提出先識別子
        If Trim(CStr(strFileLineData.strFileCellData(29))) <> "" Then
            ' Cells 29 and 30 supply the submission destination's identifier and name.
            intSetRet = basXMLAccess.XMLItemWrite(Trim(CStr(strFileLineData.strFileCellData(29))), strBaseNode & "提出先識別子", Nodes)
            intRet = intRet + intSetRet
        End If

        '提出先名称
        If Trim(CStr(strFileLineData.strFileCellData(30))) <> "" Then
            intSetRet = basXMLAccess.XMLItemWrite(Trim(CStr(strFileLineData.strFileCellData(30))), strBaseNode & "提出先名称", Nodes)
            intRet = intRet + intSetRet
        End If
        If intRet <> 0 Then
            Call ErrLogMake(-26, intSinseiNum, "")
            Exit Function
        End If

        'その他/納付関連情報
        strBaseNode = "その他/納付関連情報/"
        '納付方法
        If Trim(CStr(strFileLineData.strFileCellData(69))) <> "" Then
            ' Unlike the earlier groups, this path does not start with 構成情報/. The payment method
            ' and payer kana name come from cells 69 and 70.
            intSetRet = basXMLAccess.XMLItemWrite(Trim(CStr(strFileLineData.strFileCellData(69))), strBaseNode & "納付方法", Nodes)
            intRet = intRet + intSetRet
        End If

        '振込者氏名カナ
        If Trim(CStr(strFileLineData.strFileCellData(70))) <> "" Then
            intSetRet = basXMLAccess.XMLItemWrite(Trim(CStr(strFileLineData.strFileCellData(70))), strBaseNode & "振込者氏名カナ", Nodes)
            intRet = intRet + intSetRet
        End If

        ' Only this group also writes a text line through GSLogOut besides the ErrLogMake code.
        If intRet <> 0 Then
            Call ErrLogMake(-90, intSinseiNum, "")
            GSLogOut("構成管理情報ファイル_その他情報設定  エラー SetXMLKanriBeta")
            Exit Function
        End If

        ' Reached only if every group summed to 0.
        SetXMLKanriBeta = 0

    End Function


    '
    '機能      : 申請書構成情報ファイル作成処理
    '
    '返り値    :
    '           0 : 正常終了
    '          -1 : エラー
    '
    '引き数    : strSinFileName
    '            intSinSetNum
    '          ：strKouseiUnit
    '            intSinTypeKey
    '            コメント増設　
    '機能説明  :
    '
    '備考      :
    '
    '履歴      : 2002/03/11 ‐ Beta
    Private Function MakeSinKouseiInfo(ByVal strSinFileName As String, ByVal intSinSetNum As Short, ByRef strKouseiUnit As ikkatuFileSetUnit, _
                                        ByVal intSinTypeKey As Short, Optional ByVal LineMax As Short = 0) As Short

        ' intRet sums the XMLItemWrite results. intRet2 holds the Integer results of the file
        ' helpers.
        Dim intRet As Short
        Dim intSetRet As Short
        Dim intRet2 As Integer

        ' A fresh DOM for each call; it is filled by XMLLoad below and released before every
        ' return that follows the save.
        Dim xmlDom As New MSXML2.DOMDocument60Class
        Dim Nodes As MSXML2.IXMLDOMNode = Nothing              ' 選択したノードの配列
        Dim strXMLFileName As String
        Dim strProceId As String
        Dim strProceName As String
        Dim strStyleId As String
        Dim strStyleVer As String
        Dim strStyleName As String
        Dim strSinFileXMLName As String
        Dim strBaseNode As String
        Dim strKouseiPath As String

        'バージョン増設　'IDの入替分
        Dim strRootFilePath As String

        ' Preset to -1 so each early exit reports failure.
        MakeSinKouseiInfo = -1
        intRet = 0

        'バージョン増設　雛形構成情報ファイル読み込み　暫定１か多重
        '雛形構成情報ファイル読み込み　
        strKouseiPath = My.Application.Info.DirectoryPath & "\XML\kousei_1r.xml"

        '属性設定
        intRet2 = GFlngAttCh(strKouseiPath)

        '一旦もとのXML構成情報雛形ファイルをコピる
        intRet2 = GFlngFCopy(strKouseiPath, My.Application.Info.DirectoryPath & "\XML\kousei_sinsei.xml")
        ' A failed template copy exits with -1 but writes no ErrLogMake entry, unlike the later
        ' failures.
        If intRet2 <> 0 Then
            Exit Function
        End If

        ' The working copy is loaded, edited in memory, saved back to this same path, and then
        ' given to AppointSetFolder.
        strRootFilePath = My.Application.Info.DirectoryPath & "\XML\kousei_sinsei.xml"
        '属性設定
        intRet2 = GFlngAttCh(strRootFilePath)

        ' Nodes points at DataRoot/構成情報, so the item paths below are relative to it and leave out
        ' the 構成情報 prefix.
        intSetRet = XMLLoad(strRootFilePath, "DataRoot/構成情報", xmlDom, Nodes)

        If intSetRet <> 0 Then
            Call ErrLogMake(-44, intSinseiNum, "")
            Exit Function
        End If

        '手続IDを決定する
        Call EditProceId(strProceId, strSinFileName, "Sin", intSinTypeKey)

        '手続名称を決定する
        '   暫定処理（strSinFileNameからファイル名を拾っていく）
        strProceName = GetProceName(strSinFileName)

        '手続IDを設定する
        intSetRet = XMLItemWrite(strProceId, "管理情報/手続番号/手続ID", Nodes)
        ' The ID and name pair is checked together and logged as -29.
        intRet = intRet + intSetRet

        '手続名称を設定する
        intSetRet = XMLItemWrite(strProceName, "管理情報/手続名称", Nodes)
        intRet = intRet + intSetRet

        If intRet <> 0 Then
            Call ErrLogMake(-29, intSinseiNum, "")
            Exit Function
        End If

        '申請書様式IDなどを決定する(記録される大元の情報は保護を本体そのもの)
        If intSinTypeKey < 2 Then
            ' Keys below 2 take the single-style lookup. For keys of 2 or more, the only branch is
            ' for one specific strSinFileName value; for any other name, none of the style values
            ' is assigned here.
            Call SetStyleId_Ver_Name(strSinFileName, strStyleId, strStyleVer, strStyleName, intSinTypeKey)

        Else

            '1申請内に複数の申請IDが入っている場合

            If strSinFileName = "4950019900032000" Then   '種苗申請の場合

                '作成が要求されているline数が、最大LineMax以下である場合
                If intSinTypeKey < LineMax + 2 Then

                    '1程度開始にするため　-1
                    Call SetStyleId_Ver_Name2(strSinFileName, strStyleId, strStyleVer, strStyleName, 2, intSinTypeKey - 1)

                Else

                    ' Keys past LineMax + 1 move to group 3, and the index restarts at 1. With
                    ' LineMax = 3, keys 2 to 4 go to group 2 as 1 to 3, and key 5 goes to group 3
                    ' as 5 - 3 - 1 = 1.
                    Call SetStyleId_Ver_Name2(strSinFileName, strStyleId, strStyleVer, strStyleName, 3, intSinTypeKey - LineMax - 1)

                End If

            End If

        End If

        '申請書XMLファイル名を決定する
        Call EditSinXmlFileName(strStyleId, strSinFileXMLName)

        '申請書様式IDを設定する
        strBaseNode = "申請書属性情報/"
        ' The style ID, version, name and XML file name are written as one group under 申請書属性情報 and
        ' checked together as -30.
        intSetRet = XMLItemWrite(strStyleId, strBaseNode & "申請書様式ID", Nodes)
        intRet = intRet + intSetRet

        '申請書様式バージョンを設定する
        intSetRet = XMLItemWrite(strStyleVer, strBaseNode & "申請書様式バージョン", Nodes)
        intRet = intRet + intSetRet

        '申請書様式名称を設定する
        intSetRet = XMLItemWrite(strStyleName, strBaseNode & "申請書様式名称", Nodes)
        intRet = intRet + intSetRet

        '申請書XMLファイル名を設定する
        intSetRet = XMLItemWrite(strSinFileXMLName, strBaseNode & "申請書ファイル名称", Nodes)
        intRet = intRet + intSetRet

        If intRet <> 0 Then
            Call ErrLogMake(-30, intSinseiNum, "")
            Exit Function
        End If

        '新しいファイルに保存する
        intSetRet = XMLSave(strRootFilePath, xmlDom)
        ' Saves over the working copy, not the template, so the template stays unchanged for the
        ' next call.
        If intSetRet <> 0 Then
            Call ErrLogMake(-48, intSinseiNum, "")
            Nodes = Nothing
            xmlDom = Nothing
            Exit Function
        End If

        '新しいファイル名の取得
        strXMLFileName = "S" & VB6.Format(Year(Now), "0000") & VB6.Format(Month(Now), "00") _
                & VB6.Format(Day(Now), "00") & VB6.Format(Hour(Now), "00") & VB6.Format(Minute(Now), "00") _
                & VB6.Format(Second(Now), "00") & VB6.Format(intSerialNum, "000") & ".xml"
        ' The name is S plus a 14-digit year-to-second timestamp plus intSerialNum padded to three
        ' digits. Bumping the counter keeps two files made in the same second apart. Format pads
        ' but does not cut, so a serial above 999 makes the name longer.
        intSerialNum = intSerialNum + 1

        '出力フォルダが無い場合には作成する
        intSetRet = AppointSetFolder(strRootFilePath, intSinSetNum + 1, strXMLFileName)
        ' The folder number is passed 1-based (intSinSetNum + 1), matching the set number in the
        ' log line below. A failure here is logged as -31.
        If intSetRet <> 0 Then
            Call ErrLogMake(-31, intSinseiNum, "")
            Nodes = Nothing
            xmlDom = Nothing
            Exit Function
        End If

        '申請書構成情報ファイル名称を申請書構成ユニットに保存（tempの場合には完成したものを返す）
        strSinKouseiName = strXMLFileName
        ' The finished name also goes to the module-level strSinKouseiName for every key. Key 0
        ' fills the application slot, key 1 fills strTempKouseiFileName(0), and key k of 2 or more
        ' fills index k - 1; for example, key 3 fills index 2.
        If intSinTypeKey = 0 Then
            strKouseiUnit.strSinKouseiFileName = strXMLFileName
        ElseIf intSinTypeKey = 1 Then
            strKouseiUnit.strTempKouseiFileName(0) = strXMLFileName
        Else
            strKouseiUnit.strTempKouseiFileName(intSinTypeKey - 1) = strXMLFileName
        End If

        ' The set number is logged 1-based.
        Call GSLogOut((intSinSetNum + 1) & " セット目 申請書構成情報ファイル作成 完了!")

        ' Releases both COM-backed references before the success return.
        Nodes = Nothing
        xmlDom = Nothing

        MakeSinKouseiInfo = 0

    End Function

    '
    '機能      : 添付ファイル構成情報ファイル作成処理
    '
    '返り値    :
    '           0 : 正常終了
    '          -1 : エラー
    '
    '引き数    :
    'strTempFileName　：　添付様式ID
    'strSinFileName　：　申請様式ID
    'ByRef strOutTempFleName　：　戻り値(1)　添付様式ID
    'ByRef strOutXMLFileName　：　戻り値(2)　添付受付XMLファイル名
    'ByVal intTempNum　：　添付ファイルアイテム通し番号
    'Byval intSinSetNum　：　XMLフォルダナンバー
    '機能説明  :
    '
    '備考      :
    '
    '履歴      : 2002/03/11 ‐ Beta
    Private Function MakeTempKouseiInfo(ByVal strTempFileName As String, ByVal strSinFileName As String, ByRef strOutTempFleName As String, _
            ByRef strOutXMLFileName As String, ByVal intTempNum As Short, ByVal intSinSetNum As Short) As Short

        ' Same roles as in MakeSinKouseiInfo. lngFuncRet holds the results of TagAdds and
        ' SetTempInfo.
        Dim intRet As Short
        Dim intSetRet As Short
        Dim intRet2 As Integer
        Dim xmlDom As New MSXML2.DOMDocument60Class
        Dim Nodes As MSXML2.IXMLDOMNode = Nothing              ' 選択したノードの配列
        Dim strOutKouseiFleName As String
        Dim strXMLFileName As String
        Dim strProceId As String
        Dim strProceName As String
        Dim strTempID As String

        Dim strSaveFile As String
        Dim lngFuncRet As Integer

        'IDの入替増設
        '旧ID(sou[0])　新ID(sou[1])
        Dim sou(1) As String

        ' Preset to -1 so each early exit reports failure.
        MakeTempKouseiInfo = -1
        intRet = 0


        '雛形構成情報ファイル読み込み　
        strOutKouseiFleName = My.Application.Info.DirectoryPath & "\XML\kousei_2r.xml"

        '属性設定
        intRet2 = GFlngAttCh(strOutKouseiFleName)

        '一旦もとのXML構成情報雛形ファイルをコピる
        intRet2 = GFlngFCopy(strOutKouseiFleName, My.Application.Info.DirectoryPath & "\XML\kousei_temp.xml")
        ' As with the application template, a failed copy returns -1 without an ErrLogMake entry.
        If intRet2 <> 0 Then
            Exit Function
        End If

        '添付ファイルレイアウトなどの追加処理
        strOutKouseiFleName = My.Application.Info.DirectoryPath & "\XML\kousei_temp.xml"

        ' Keeps the working path, because strOutKouseiFleName is cleared before SetTempInfo. All
        ' later load, save and folder steps use strSaveFile.
        strSaveFile = strOutKouseiFleName
        '属性設定
        intRet2 = GFlngAttCh(strOutKouseiFleName)


        '暫定的な処理（済）
        sou(0) = strOutKouseiFleName + Chr(0)
        ' Both entries name the same working file, each with a trailing Chr(0). TagAdds receives
        ' them as its second and third arguments.
        sou(1) = strOutKouseiFleName + Chr(0)
        lngFuncRet = TagAdds(1, sou(0), sou(1), 0)

        ' A non-zero TagAdds result stops the function before SetTempInfo runs, and is logged as
        ' -32.
        If lngFuncRet <> 0 Then
            Call ErrLogMake(-32, intSinseiNum, "")
            Exit Function
        End If

        '呼び方を変更した（済）
        strOutKouseiFleName = ""

        ' strTempID is later returned through strOutTempFleName. This call is the only place in
        ' the function that can give it a value.
        lngFuncRet = basSetTempInfo.SetTempInfo(1, strTempFileName, strOutKouseiFleName, strSaveFile, strTempID, _
                                                intTempNum, intSinSetNum)

        ' Logged as -33 when SetTempInfo reports a non-zero result.
        If lngFuncRet <> 0 Then
            Call ErrLogMake(-33, intSinseiNum, "")
            Exit Function
        End If

        ' The working file is loaded only after TagAdds and SetTempInfo have both run on it. A
        ' load failure is logged as -45.
        intSetRet = XMLLoad(strSaveFile, "DataRoot/構成情報", xmlDom, Nodes)
        If intSetRet <> 0 Then
            Call ErrLogMake(-45, intSinseiNum, "")
            Exit Function
        End If

        '手続IDを決定する

        Call EditProceId(strProceId, strSinFileName, "Temp", 0)

        '手続名称を決定する
        '   暫定処理（strSinFileNameからファイル名を拾っていく）
        strProceName = GetProceName(strSinFileName)

        '手続IDを設定する
        intSetRet = XMLItemWrite(strProceId, "管理情報/手続番号/手続ID", Nodes)
        ' The procedure ID uses file type Temp, so EditProceId ignores the key here and appends
        ' T01.
        intRet = intRet + intSetRet

        '手続名称を設定する
        intSetRet = XMLItemWrite(strProceName, "管理情報/手続名称", Nodes)
        intRet = intRet + intSetRet

        ' The ID and name pair is checked together and logged as -34.
        If intRet <> 0 Then
            Call ErrLogMake(-34, intSinseiNum, "")
            Exit Function
        End If

        '新しいファイルに保存する
        intSetRet = XMLSave(strSaveFile, xmlDom)
        ' Saves back to the working copy; a failure logs -49 and releases the DOM first.
        If intSetRet <> 0 Then
            Call ErrLogMake(-49, intSinseiNum, "")
            Nodes = Nothing
            xmlDom = Nothing
            Exit Function
        End If


        '新しいファイル名の取得
        strXMLFileName = "T" & VB6.Format(Year(Now), "0000") & VB6.Format(Month(Now), "00") _
                & VB6.Format(Day(Now), "00") & VB6.Format(Hour(Now), "00") & VB6.Format(Minute(Now), "00") _
                & VB6.Format(Second(Now), "00") & VB6.Format(intSerialNum, "000") & ".xml"
        ' Same scheme as the application file but with a T prefix. Both kinds draw from the same
        ' intSerialNum, so their serial numbers interleave across calls.
        intSerialNum = intSerialNum + 1

        '出力フォルダが無い場合には作成する
        intSetRet = AppointSetFolder(strSaveFile, intSinSetNum + 1, strXMLFileName)
        ' The folder number is again intSinSetNum + 1. A failure is logged as -35.
        If intSetRet <> 0 Then
            Call ErrLogMake(-35, intSinseiNum, "")
            Nodes = Nothing
            xmlDom = Nothing
            Exit Function
        End If


        '生成ファイルの一覧を保存
        strOutTempFleName = strTempID
        ' Both outputs are assigned only on this success path. On any earlier failure, the
        ' caller's variables are left as they were.
        strOutXMLFileName = strXMLFileName


        ' The set number is logged 1-based, as in MakeSinKouseiInfo.
        Call GSLogOut((intSinSetNum + 1) & " セット目 添付構成情報ファイル作成 完了!")

        Nodes = Nothing
        xmlDom = Nothing

        ' Reached only after the TagAdds, SetTempInfo, load, write, save and folder steps all
        ' succeed.
        MakeTempKouseiInfo = 0
    End Function



    '
    '機能      :  手続IDを作る
    '
    '返り値    :
    '
    '引き数    :
    'strProceId ：　戻り値
    'strFileName　：　申請書または添付ファイル名
    'strFileType　：　ファイルタイプ
    'intKey　：　申請タイプキー
    '機能説明  :
    'ファイル名の１３桁目までをとり、ファイルタイプと申請タイプキーから
    '相応の3桁を取得。すなわち**************－＊＊＊
    '
    '
    '備考      :
    '
    '履歴      : 2002/09/04 ‐ Beta
    Private Sub EditProceId(ByRef strProceId As String, ByVal strFileName As String, ByVal strFileType As String, ByVal intKey As Short)
        ' Builds the ID locally and assigns the ByRef output once at the end.
        Dim strRet As String

        ' Left returns the whole name when it is shorter than 13 characters, so short names yield
        ' shorter IDs.
        strRet = Left(strFileName, 13)

        ' For Sin, key 0 appends F01, key 1 appends F02 and key 2 appends F03. Any other key adds
        ' no suffix, so a 16-character name ABCDEFGHIJKLMNOP with key 1 gives ABCDEFGHIJKLMF02,
        ' while the same name with key 3 gives just ABCDEFGHIJKLM.
        If strFileType = "Sin" Then
            Select Case intKey
                'きぬがさ1号
                Case 0
                    strRet = strRet & "F01"
                    'きぬがさ2号
                Case 1
                    strRet = strRet & "F02"
                    '申請ID分離型金属塗装機器製造業
                Case 2
                    strRet = strRet & "F03"

            End Select

        ElseIf strFileType = "Temp" Then

            ' Temp files always get T01, whatever intKey is. A file type other than Sin or Temp
            ' leaves only the 13-character prefix.
            strRet = strRet & "T01"

        End If

        ' Always assigned, even when no suffix was added.
        strProceId = strRet

    End Sub

End Module
