' Builds a withdrawal-application XML for one input row and hands its file name to the later zip
' step through strSinseiUnit. SetXMLToriShinsei copies torishinsei.xml to the working file
' torisageshinsei.xml and loads it at its data node. It writes each non-blank cell from index 3
' through 15 to a fixed element. It then saves, calls AppointSetFolder and stores the name. Every
' step depends on the one before it. Failures are logged as -42 for the load, -40 for the writes,
' -46 for the save and -41 for the folder step, each returning -1.
Option Strict Off
Option Explicit On

Module basSetXMLToriShinsei
    Function SetXMLToriShinsei(ByRef strFileLineData As basIkkatuRun.T_FileData, ByVal intSinSetNum As Short, ByRef strSinseiUnit As basIkkatuRun.ikkatuSinFileUnit) As Short

        Dim XmlItemCount As Short
        Dim rtn As Short
        Dim DomToriShinsei As New MSXML2.DOMDocument60
        Dim Nodes As MSXML2.IXMLDOMNode
        Dim wRetCode As Short
        Dim wXmlFileName As String
        Dim wWorkDate As String
        Dim strXmlFilePath As String

        Nodes = Nothing
        ' Default result; only the innermost success branch sets 0.
        SetXMLToriShinsei = -1

        'テンプレートファイル
        strXmlFilePath = My.Application.Info.DirectoryPath & "\XML\" & "torishinsei.xml"

        'ファイル名バックアップ用
        FileCopy(strXmlFilePath, My.Application.Info.DirectoryPath & "\XML\" & "torisageshinsei.xml")

        ' Working copy recreated from the template on each call. All edits and the save go to this
        ' file, never to the template.
        wXmlFileName = My.Application.Info.DirectoryPath & "\XML\" & "torisageshinsei.xml"

        '解説：XMLファイルのロード
        If basXMLAccess.XMLLoad(wXmlFileName, "DataRoot/取下げ申請書情報", DomToriShinsei, Nodes) <> 0 Then

            ' Load failure is logged as -42 against basIkkatuRun.intSinseiNum. The function
            ' returns -1 with no writes.
            Call basErrLogMake.ErrLogMake(-42, basIkkatuRun.intSinseiNum, "")
        Else
            'NULL以外の項目をXMLに書く
            '解説：4行目以降、設定されているデータをXMLに書く

            If Trim(strFileLineData.strFileCellData(3)) <> "" Then
                ' The submission date takes four cells, 3 to 6, starting with the era, before the
                ' other fields. Cells holding only spaces are skipped, leaving the template's
                ' value; other cells are written as read, untrimmed.
                XmlItemCount = basXMLAccess.XMLItemWrite(strFileLineData.strFileCellData(3), "提出年月日/年号", Nodes)
                rtn = rtn + XmlItemCount
            End If

            If Trim(strFileLineData.strFileCellData(4)) <> "" Then
                XmlItemCount = basXMLAccess.XMLItemWrite(strFileLineData.strFileCellData(4), "提出年月日/年", Nodes)
                rtn = rtn + XmlItemCount
            End If

            If Trim(strFileLineData.strFileCellData(5)) <> "" Then
                XmlItemCount = basXMLAccess.XMLItemWrite(strFileLineData.strFileCellData(5), "提出年月日/月", Nodes)
                rtn = rtn + XmlItemCount
            End If

            If Trim(strFileLineData.strFileCellData(6)) <> "" Then
                XmlItemCount = basXMLAccess.XMLItemWrite(strFileLineData.strFileCellData(6), "提出年月日/日", Nodes)
                rtn = rtn + XmlItemCount
            End If

            If Trim(strFileLineData.strFileCellData(7)) <> "" Then
                XmlItemCount = basXMLAccess.XMLItemWrite(strFileLineData.strFileCellData(7), "提出先", Nodes)
                rtn = rtn + XmlItemCount
            End If


            If Trim(strFileLineData.strFileCellData(8)) <> "" Then
                ' Cells 8 to 10 carry the applicant's name, address and contact.
                XmlItemCount = basXMLAccess.XMLItemWrite(strFileLineData.strFileCellData(8), "申請者氏名", Nodes)
                rtn = rtn + XmlItemCount
            End If

            If Trim(strFileLineData.strFileCellData(9)) <> "" Then
                XmlItemCount = basXMLAccess.XMLItemWrite(strFileLineData.strFileCellData(9), "申請者住所", Nodes)
                rtn = rtn + XmlItemCount
            End If

            If Trim(strFileLineData.strFileCellData(10)) <> "" Then
                XmlItemCount = basXMLAccess.XMLItemWrite(strFileLineData.strFileCellData(10), "連絡先", Nodes)
                rtn = rtn + XmlItemCount
            End If

            If Trim(strFileLineData.strFileCellData(11)) <> "" Then
                XmlItemCount = basXMLAccess.XMLItemWrite(strFileLineData.strFileCellData(11), "手続名称", Nodes)
                rtn = rtn + XmlItemCount
            End If

            If Trim(strFileLineData.strFileCellData(12)) <> "" Then
                ' Cells 11 to 13 identify the procedure being withdrawn and its arrival number.
                XmlItemCount = basXMLAccess.XMLItemWrite(strFileLineData.strFileCellData(12), "手続ID", Nodes)
                rtn = rtn + XmlItemCount
            End If

            If Trim(strFileLineData.strFileCellData(13)) <> "" Then
                XmlItemCount = basXMLAccess.XMLItemWrite(strFileLineData.strFileCellData(13), "到達番号", Nodes)
                rtn = rtn + XmlItemCount
            End If


            If Trim(strFileLineData.strFileCellData(14)) <> "" Then
                XmlItemCount = basXMLAccess.XMLItemWrite(strFileLineData.strFileCellData(14), "理由", Nodes)
                rtn = rtn + XmlItemCount
            End If

            If Trim(strFileLineData.strFileCellData(15)) <> "" Then
                ' Cell 15 is the last one read; later cells in the row are not used by this form.
                XmlItemCount = basXMLAccess.XMLItemWrite(strFileLineData.strFileCellData(15), "備考", Nodes)
                rtn = rtn + XmlItemCount
            End If


            ' Example: one write returning 1 and the rest 0 gives rtn 1, so -40 is logged and
            ' nothing is saved.
            If rtn <> 0 Then
                Call basErrLogMake.ErrLogMake(-40, basIkkatuRun.intSinseiNum, "")
                Nodes = Nothing
                DomToriShinsei = Nothing
            Else
                'XMLファイルのセーブ
                wRetCode = basXMLAccess.XMLSave(wXmlFileName, DomToriShinsei)
                ' Save failure is logged as -46; the folder step and the name update are skipped.
                If wRetCode <> 0 Then
                    Call basErrLogMake.ErrLogMake(-46, basIkkatuRun.intSinseiNum, "")
                    Nodes = Nothing
                    DomToriShinsei = Nothing
                Else
                    'ファイル名のみ保持
                    wWorkDate = basIkkatuRun.GetFileName(wXmlFileName)
                    ' Logs the file name taken from the working path before the folder step runs.
                    Call basIkkatu.GSLogOut("ファイル名保持 => 【" & wWorkDate & "】")

                    'wXmlFileNameに申請書番号のフォルダのパスをセット
                    wRetCode = basIkkatuRun.AppointSetFolder(wXmlFileName, CShort(intSinSetNum + 1), wWorkDate)
                    ' Nonzero from AppointSetFolder, which got set number intSinSetNum + 1, logs
                    ' -41 and returns -1.
                    If wRetCode <> 0 Then
                        Call basErrLogMake.ErrLogMake(-41, basIkkatuRun.intSinseiNum, "")
                        Nodes = Nothing
                        DomToriShinsei = Nothing
                    Else
                        'ファイル名保持
                        strSinseiUnit.strSinseiFileName = wWorkDate
                        ' strSinseiUnit now holds the name the zip step will use; it is set only
                        ' on this path.
                        Call basIkkatu.GSLogOut("zip変換処理用申請書ファイル名 => 【" & strSinseiUnit.strSinseiFileName & "】")

                        ' Example: intSinSetNum 0 logs "1 セット目 取下げ申請書ファイル作成 完了!".
                        Call basIkkatu.GSLogOut(CStr(intSinSetNum + 1) & " セット目 取下げ申請書ファイル作成 完了!")
                        Nodes = Nothing
                        DomToriShinsei = Nothing
                        SetXMLToriShinsei = 0
                    End If
                End If
            End If
        End If

    End Function


End Module
