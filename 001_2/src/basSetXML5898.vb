' Fills one form-5898 application XML for a single input row and records the saved file's name for
' later packaging. SetXML5898 copies a fixed template under the application's XML folder to a
' working file and loads it with basXMLAccess.XMLLoad. It then writes each non-blank cell from
' index 3 through 35 to its own element, saves the document and calls
' basIkkatuRun.AppointSetFolder. The steps must run in that order, and the first failure stops the
' chain. That failure is logged through basErrLogMake with its own code, and the function returns
' -1.
Option Strict Off
Option Explicit On

Module basSetXML5898
    '申請書に記載する５８９８をＸＭＬに記載する (さらに修正)
    Function SetXML5898(ByRef strFileLineData As basIkkatuRun.T_FileData, ByVal intSinSetNum As Short, ByRef strSinseiUnit As basIkkatuRun.ikkatuSinFileUnit) As Short

        Dim XmlItemCount As Short
        ' Sum of every XMLItemWrite return code; VB starts a Short at 0, so with no non-blank
        ' cells it stays 0 and the save still runs.
        Dim rtn As Short
        ' Created fresh on each call. After a successful load, it is released in every branch by
        ' being set to Nothing.
        Dim Domc5898 As New MSXML2.DOMDocument60
        Dim Nodes As MSXML2.IXMLDOMNode
        Dim wRetCode As Short
        Dim wXmlFileName As String
        ' Holds the file name returned by GetFileName, not a date. It is passed to
        ' AppointSetFolder and, on success, copied into strSinseiUnit.
        Dim wWorkDate As String
        Dim strXmlFilePath As String

        Nodes = Nothing
        ' Default result; only the final success branch replaces it with 0, so every early exit
        ' reports -1.
        SetXML5898 = -1

        ' Template path; the FileCopy below makes the working copy from it, so the template itself
        ' is only read and never edited.
        strXmlFilePath = My.Application.Info.DirectoryPath & "\XML\" & "495000005898005595.xml"

        'ファイル名バックアップ用
        FileCopy(strXmlFilePath, My.Application.Info.DirectoryPath & "\XML\" & "495000005898005595_01.xml")

        ' Working copy that is loaded, edited and saved. Each call copies the template over it, so
        ' values from a previous row are not carried over.
        wXmlFileName = My.Application.Info.DirectoryPath & "\XML\" & "495000005898005595_01.xml"

        '解説：XMLファイルのロード
        If basXMLAccess.XMLLoad(wXmlFileName, "DataRoot/G00004-A-360020-001_1", Domc5898, Nodes) <> 0 Then

            ' Load failure is logged as -42 against the shared basIkkatuRun.intSinseiNum, not
            ' against intSinSetNum. No fields are written and strSinseiUnit is left unchanged.
            Call basErrLogMake.ErrLogMake(-42, basIkkatuRun.intSinseiNum, "")
        Else
            'NULL以外の項目をXMLに書く
            '解説：4行目以降、設定されているデータをXMLに書く

            If Trim(strFileLineData.strFileCellData(3)) <> "" Then
                ' Cells map to element paths by fixed index. The test uses Trim, so a cell holding
                ' only spaces is skipped and the template's content stays. A non-blank cell is
                ' written untrimmed, with any surrounding spaces.
                XmlItemCount = basXMLAccess.XMLItemWrite(strFileLineData.strFileCellData(3), "標題x健康保険", Nodes)
                rtn = rtn + XmlItemCount
            End If

            If Trim(strFileLineData.strFileCellData(4)) <> "" Then
                XmlItemCount = basXMLAccess.XMLItemWrite(strFileLineData.strFileCellData(4), "標題x厚生年金保険", Nodes)
                rtn = rtn + XmlItemCount
            End If

            If Trim(strFileLineData.strFileCellData(5)) <> "" Then
                XmlItemCount = basXMLAccess.XMLItemWrite(strFileLineData.strFileCellData(5), "事業所整理記号x郡市区記号", Nodes)
                rtn = rtn + XmlItemCount
            End If

            If Trim(strFileLineData.strFileCellData(6)) <> "" Then
                XmlItemCount = basXMLAccess.XMLItemWrite(strFileLineData.strFileCellData(6), "事業所整理記号x記号", Nodes)
                rtn = rtn + XmlItemCount
            End If

            If Trim(strFileLineData.strFileCellData(7)) <> "" Then
                XmlItemCount = basXMLAccess.XMLItemWrite(strFileLineData.strFileCellData(7), "被保険者整理番号", Nodes)
                rtn = rtn + XmlItemCount
            End If

            If Trim(strFileLineData.strFileCellData(8)) <> "" Then
                XmlItemCount = basXMLAccess.XMLItemWrite(strFileLineData.strFileCellData(8), "年金手帳の基礎年金番号x課所符号", Nodes)
                rtn = rtn + XmlItemCount
            End If

            If Trim(strFileLineData.strFileCellData(9)) <> "" Then
                XmlItemCount = basXMLAccess.XMLItemWrite(strFileLineData.strFileCellData(9), "年金手帳の基礎年金番号x一連番号", Nodes)
                rtn = rtn + XmlItemCount
            End If

            If Trim(strFileLineData.strFileCellData(10)) <> "" Then
                ' The birth date arrives as four separate cells, 10 to 13, each written to its own
                ' child path.
                XmlItemCount = basXMLAccess.XMLItemWrite(strFileLineData.strFileCellData(10), "生年月日/元号", Nodes)
                rtn = rtn + XmlItemCount
            End If

            If Trim(strFileLineData.strFileCellData(11)) <> "" Then
                XmlItemCount = basXMLAccess.XMLItemWrite(strFileLineData.strFileCellData(11), "生年月日/年", Nodes)
                rtn = rtn + XmlItemCount
            End If

            If Trim(strFileLineData.strFileCellData(12)) <> "" Then
                XmlItemCount = basXMLAccess.XMLItemWrite(strFileLineData.strFileCellData(12), "生年月日/月", Nodes)
                rtn = rtn + XmlItemCount
            End If

            If Trim(strFileLineData.strFileCellData(13)) <> "" Then
                XmlItemCount = basXMLAccess.XMLItemWrite(strFileLineData.strFileCellData(13), "生年月日/日", Nodes)
                rtn = rtn + XmlItemCount
            End If

            If Trim(strFileLineData.strFileCellData(14)) <> "" Then
                XmlItemCount = basXMLAccess.XMLItemWrite(strFileLineData.strFileCellData(14), "種別x性別x", Nodes)
                rtn = rtn + XmlItemCount
            End If

            If Trim(strFileLineData.strFileCellData(15)) <> "" Then
                XmlItemCount = basXMLAccess.XMLItemWrite(strFileLineData.strFileCellData(15), "変更前氏名", Nodes)
                rtn = rtn + XmlItemCount
            End If

            If Trim(strFileLineData.strFileCellData(16)) <> "" Then
                XmlItemCount = basXMLAccess.XMLItemWrite(strFileLineData.strFileCellData(16), "変更後カナ氏名", Nodes)
                rtn = rtn + XmlItemCount
            End If

            If Trim(strFileLineData.strFileCellData(17)) <> "" Then
                XmlItemCount = basXMLAccess.XMLItemWrite(strFileLineData.strFileCellData(17), "変更後漢字氏名", Nodes)
                rtn = rtn + XmlItemCount
            End If

            If Trim(strFileLineData.strFileCellData(18)) <> "" Then
                ' Cells 18 through 22 fill the attachment group, one element each.
                XmlItemCount = basXMLAccess.XMLItemWrite(strFileLineData.strFileCellData(18), "添付書類/被保険者証", Nodes)
                rtn = rtn + XmlItemCount
            End If

            If Trim(strFileLineData.strFileCellData(19)) <> "" Then
                XmlItemCount = basXMLAccess.XMLItemWrite(strFileLineData.strFileCellData(19), "添付書類/被扶養者証", Nodes)
                rtn = rtn + XmlItemCount
            End If

            If Trim(strFileLineData.strFileCellData(20)) <> "" Then
                XmlItemCount = basXMLAccess.XMLItemWrite(strFileLineData.strFileCellData(20), "添付書類/年金手帳", Nodes)
                rtn = rtn + XmlItemCount
            End If

            If Trim(strFileLineData.strFileCellData(21)) <> "" Then
                XmlItemCount = basXMLAccess.XMLItemWrite(strFileLineData.strFileCellData(21), "添付書類/その他", Nodes)
                rtn = rtn + XmlItemCount
            End If

            If Trim(strFileLineData.strFileCellData(22)) <> "" Then
                XmlItemCount = basXMLAccess.XMLItemWrite(strFileLineData.strFileCellData(22), "添付書類/その他名称", Nodes)
                rtn = rtn + XmlItemCount
            End If

            If Trim(strFileLineData.strFileCellData(23)) <> "" Then
                XmlItemCount = basXMLAccess.XMLItemWrite(strFileLineData.strFileCellData(23), "備考", Nodes)
                rtn = rtn + XmlItemCount
            End If

            If Trim(strFileLineData.strFileCellData(24)) <> "" Then
                ' The postcode is split across cells 24 and 25 into parent and child parts.
                XmlItemCount = basXMLAccess.XMLItemWrite(strFileLineData.strFileCellData(24), "事業所所在地x郵便番号x親番号", Nodes)
                rtn = rtn + XmlItemCount
            End If

            If Trim(strFileLineData.strFileCellData(25)) <> "" Then
                XmlItemCount = basXMLAccess.XMLItemWrite(strFileLineData.strFileCellData(25), "事業所所在地x郵便番号x子番号", Nodes)
                rtn = rtn + XmlItemCount
            End If

            If Trim(strFileLineData.strFileCellData(26)) <> "" Then
                XmlItemCount = basXMLAccess.XMLItemWrite(strFileLineData.strFileCellData(26), "事業所所在地", Nodes)
                rtn = rtn + XmlItemCount
            End If

            If Trim(strFileLineData.strFileCellData(27)) <> "" Then
                XmlItemCount = basXMLAccess.XMLItemWrite(strFileLineData.strFileCellData(27), "事業所名称", Nodes)
                rtn = rtn + XmlItemCount
            End If

            If Trim(strFileLineData.strFileCellData(28)) <> "" Then
                XmlItemCount = basXMLAccess.XMLItemWrite(strFileLineData.strFileCellData(28), "事業主氏名", Nodes)
                rtn = rtn + XmlItemCount
            End If

            If Trim(strFileLineData.strFileCellData(29)) <> "" Then
                XmlItemCount = basXMLAccess.XMLItemWrite(strFileLineData.strFileCellData(29), "電話番号/市外局番", Nodes)
                rtn = rtn + XmlItemCount
            End If

            If Trim(strFileLineData.strFileCellData(30)) <> "" Then
                XmlItemCount = basXMLAccess.XMLItemWrite(strFileLineData.strFileCellData(30), "電話番号/市内局番", Nodes)
                rtn = rtn + XmlItemCount
            End If

            If Trim(strFileLineData.strFileCellData(31)) <> "" Then
                XmlItemCount = basXMLAccess.XMLItemWrite(strFileLineData.strFileCellData(31), "電話番号/加入者番号", Nodes)
                rtn = rtn + XmlItemCount
            End If

            If Trim(strFileLineData.strFileCellData(32)) <> "" Then
                ' The submission date comes from cells 32 to 34, as year, month and day.
                XmlItemCount = basXMLAccess.XMLItemWrite(strFileLineData.strFileCellData(32), "提出年月日/年", Nodes)
                rtn = rtn + XmlItemCount
            End If

            If Trim(strFileLineData.strFileCellData(33)) <> "" Then
                XmlItemCount = basXMLAccess.XMLItemWrite(strFileLineData.strFileCellData(33), "提出年月日/月", Nodes)
                rtn = rtn + XmlItemCount
            End If

            If Trim(strFileLineData.strFileCellData(34)) <> "" Then
                XmlItemCount = basXMLAccess.XMLItemWrite(strFileLineData.strFileCellData(34), "提出年月日/日", Nodes)
                rtn = rtn + XmlItemCount
            End If

            If Trim(strFileLineData.strFileCellData(35)) <> "" Then
                ' Cell 35 is the last one read, so any cells after it in the row are ignored by
                ' this form.
                XmlItemCount = basXMLAccess.XMLItemWrite(strFileLineData.strFileCellData(35), "社会保険労務士の提出代行者名", Nodes)
                rtn = rtn + XmlItemCount
            End If

            ' Example: if three writes return 0, 0 and 2, rtn is 2. Error -40 is logged, and
            ' neither the save nor AppointSetFolder runs.
            If rtn <> 0 Then
                ' Write failure is logged as -40; the edited document is dropped without being
                ' saved.
                Call basErrLogMake.ErrLogMake(-40, basIkkatuRun.intSinseiNum, "")
                Nodes = Nothing
                Domc5898 = Nothing
            Else
                'XMLファイルのセーブ
                wRetCode = basXMLAccess.XMLSave(wXmlFileName, Domc5898)
                ' Save failure is logged as -46. The folder step is skipped, so no file name
                ' reaches strSinseiUnit.
                If wRetCode <> 0 Then
                    Call basErrLogMake.ErrLogMake(-46, basIkkatuRun.intSinseiNum, "")
                    Nodes = Nothing
                    Domc5898 = Nothing
                Else
                    'ファイル名のみ保持
                    wWorkDate = basIkkatuRun.GetFileName(wXmlFileName)

                    'wXmlFileNameに申請書番号のフォルダのパスをセット
                    wRetCode = basIkkatuRun.AppointSetFolder(wXmlFileName, CShort(intSinSetNum + 1), wWorkDate)
                    ' AppointSetFolder gets a 1-based set number, so intSinSetNum 0 becomes set 1.
                    ' A nonzero result is logged as -41 and ends the function with -1.
                    If wRetCode <> 0 Then
                        Call basErrLogMake.ErrLogMake(-41, basIkkatuRun.intSinseiNum, "")
                        Nodes = Nothing
                        Domc5898 = Nothing
                    Else
                        'ファイル名保持
                        strSinseiUnit.strSinseiFileName = wWorkDate

                        ' Example: intSinSetNum 2 logs "3 セット目 申請書ファイル作成 完了!".
                        Call basIkkatu.GSLogOut(CStr(intSinSetNum + 1) & " セット目 申請書ファイル作成 完了!")
                        Nodes = Nothing
                        Domc5898 = Nothing
                        ' The only path that returns 0.
                        SetXML5898 = 0
                    End If
                End If
            End If
        End If

    End Function


End Module
