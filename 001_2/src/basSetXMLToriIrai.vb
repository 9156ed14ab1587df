' Builds a withdrawal-request XML for one input row and stores the resulting file name in
' strSinseiUnit. SetXMLToriIrai copies the toriirai.xml template to torisageirai.xml and loads it
' at its data node. It writes each non-blank cell from index 3 through 9, then saves, calls
' AppointSetFolder and records the name. Each step runs only if the previous one returned 0. A
' failure logs a basErrLogMake code and leaves the result at -1.
Option Strict Off
Option Explicit On

Module basSetXMLToriIrai
    Function SetXMLToriIrai(ByRef strFileLineData As basIkkatuRun.T_FileData, ByVal intSinSetNum As Short, ByRef strSinseiUnit As basIkkatuRun.ikkatuSinFileUnit) As Short

        Dim XmlItemCount As Short
        Dim rtn As Short
        Dim DomToriIrai As New MSXML2.DOMDocument60
        Dim Nodes As MSXML2.IXMLDOMNode
        Dim wRetCode As Short
        Dim wXmlFileName As String
        Dim wWorkDate As String
        Dim strXmlFilePath As String

        Nodes = Nothing
        ' Stays -1 unless every step succeeds.
        SetXMLToriIrai = -1

        'テンプレートファイル
        strXmlFilePath = My.Application.Info.DirectoryPath & "\XML\" & "toriirai.xml"


        'ファイル名バックアップ用
        FileCopy(strXmlFilePath, My.Application.Info.DirectoryPath & "\XML\" & "torisageirai.xml")

        ' Working copy replaced from the template on each call, so one row's values do not leak
        ' into the next.
        wXmlFileName = My.Application.Info.DirectoryPath & "\XML\" & "torisageirai.xml"


        '解説：XMLファイルのロード
        If basXMLAccess.XMLLoad(wXmlFileName, "DataRoot/取下げ依頼情報", DomToriIrai, Nodes) <> 0 Then

            ' Load failure is logged as -42 with the shared basIkkatuRun.intSinseiNum; nothing is
            ' written or saved.
            Call basErrLogMake.ErrLogMake(-42, basIkkatuRun.intSinseiNum, "")
        Else
            'NULL以外の項目をXMLに書く
            '解説：4行目以降、設定されているデータをXMLに書く

            If Trim(strFileLineData.strFileCellData(3)) <> "" Then
                ' Cells 3 to 9 map by fixed index. Space-only cells are skipped via Trim, while
                ' non-blank cells are written untrimmed.
                XmlItemCount = basXMLAccess.XMLItemWrite(strFileLineData.strFileCellData(3), "到達番号", Nodes)
                rtn = rtn + XmlItemCount
            End If

            If Trim(strFileLineData.strFileCellData(4)) <> "" Then
                XmlItemCount = basXMLAccess.XMLItemWrite(strFileLineData.strFileCellData(4), "手続名称", Nodes)
                rtn = rtn + XmlItemCount
            End If

            If Trim(strFileLineData.strFileCellData(5)) <> "" Then
                XmlItemCount = basXMLAccess.XMLItemWrite(strFileLineData.strFileCellData(5), "申請者氏名", Nodes)
                rtn = rtn + XmlItemCount
            End If

            If Trim(strFileLineData.strFileCellData(6)) <> "" Then
                ' The request date is read as three cells, 6 to 8, for year, month and day.
                XmlItemCount = basXMLAccess.XMLItemWrite(strFileLineData.strFileCellData(6), "依頼年月日/年", Nodes)
                rtn = rtn + XmlItemCount
            End If

            If Trim(strFileLineData.strFileCellData(7)) <> "" Then
                XmlItemCount = basXMLAccess.XMLItemWrite(strFileLineData.strFileCellData(7), "依頼年月日/月", Nodes)
                rtn = rtn + XmlItemCount
            End If

            If Trim(strFileLineData.strFileCellData(8)) <> "" Then
                XmlItemCount = basXMLAccess.XMLItemWrite(strFileLineData.strFileCellData(8), "依頼年月日/日", Nodes)
                rtn = rtn + XmlItemCount
            End If

            If Trim(strFileLineData.strFileCellData(9)) <> "" Then
                XmlItemCount = basXMLAccess.XMLItemWrite(strFileLineData.strFileCellData(9), "理由", Nodes)
                rtn = rtn + XmlItemCount
            End If

            ' The summed return codes decide the path: nonzero logs -40 and skips the save.
            If rtn <> 0 Then
                Call basErrLogMake.ErrLogMake(-40, basIkkatuRun.intSinseiNum, "")
                Nodes = Nothing
                DomToriIrai = Nothing
            Else
                'XMLファイルのセーブ
                wRetCode = basXMLAccess.XMLSave(wXmlFileName, DomToriIrai)
                If wRetCode <> 0 Then
                    Call basErrLogMake.ErrLogMake(-46, basIkkatuRun.intSinseiNum, "")
                    Nodes = Nothing
                    DomToriIrai = Nothing
                Else
                    'ファイル名のみ保持
                    wWorkDate = basIkkatuRun.GetFileName(wXmlFileName)
                    ' Logs the bare file name before the folder step, so the name appears in the
                    ' log even if that step then fails.
                    Call basIkkatu.GSLogOut("ファイル名保持 => 【" & wWorkDate & "】")


                    'wXmlFileNameに申請書番号のフォルダのパスをセット
                    wRetCode = basIkkatuRun.AppointSetFolder(wXmlFileName, CShort(intSinSetNum + 1), wWorkDate)
                    ' The folder step uses the 1-based set number intSinSetNum + 1. A nonzero
                    ' result logs -41, and strSinseiUnit keeps its previous file name.
                    If wRetCode <> 0 Then
                        Call basErrLogMake.ErrLogMake(-41, basIkkatuRun.intSinseiNum, "")
                        Nodes = Nothing
                        DomToriIrai = Nothing
                    Else
                        'ファイル名保持
                        strSinseiUnit.strSinseiFileName = wWorkDate
                        ' Logs the name as stored, which is what the later zip step reads from
                        ' strSinseiUnit.
                        Call basIkkatu.GSLogOut("zip変換処理用申請書ファイル名 => 【" & strSinseiUnit.strSinseiFileName & "】")

                        Call basIkkatu.GSLogOut(CStr(intSinSetNum + 1) & " セット目 取下げ依頼ファイル作成 完了!")
                        Nodes = Nothing
                        DomToriIrai = Nothing
                        ' Reached only after the load, all writes, the save and the folder step
                        ' have each succeeded.
                        SetXMLToriIrai = 0
                    End If
                End If
            End If
        End If

    End Function


End Module
