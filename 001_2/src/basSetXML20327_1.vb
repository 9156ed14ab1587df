' Fills one row of bulk-input cell data into a copy of a fixed XML application template, then
' files the filled copy into a per-set folder. The template is copied to a working file. XMLLoad
' opens it anchored at one node path, and each nonblank cell is written to a named child path. The
' write results are summed, and only a zero total lets the document be saved and passed to
' basIkkatuRun.AppointSetFolder. Each stage that fails logs its own code through ErrLogMake and
' makes the function return -1; success records the file name in the caller's unit and logs
' progress.
Option Strict Off
Option Explicit On
Imports VB = Microsoft.VisualBasic
Module basSetXML20327_1
    
    ''' <summary>
    ''' Returns 0 only when load, every write, save and folder placement all succeed, otherwise -1.
    ''' strFileLineData.strFileCellData is read by fixed index, so a cell's meaning is set by its
    ''' position in the input row. intSinSetNum is shown to users and to AppointSetFolder as
    ''' intSinSetNum + 1, so 0 appears as set 1. strSinseiUnit is modified only on full success, so
    ''' after a failure it keeps whatever file name it held before.
    ''' </summary>
    Public Function SetXML20327_1(ByRef strFileLineData As basIkkatuRun.T_FileData, ByVal intSinSetNum As Short, ByRef strSinseiUnit As basIkkatuRun.ikkatuSinFileUnit) As Short
        
        'MSXML用定義
        'loadDoc    :XMアルロードドキュメント作成用
        'tmpnodelist:タグリスト該当数格納用
        'oChildNode1:単一タグノード格納用
        'oChildNodes:全タグ値格納用
        
        Dim tmpData As Object
        ' Reused for the load, save and folder-placement results in turn; in each case a nonzero
        ' value is treated as failure and logged with a different code.
        Dim xmlRtn As Short
        
        Dim sTmpFolderNameStr As String
        
        Dim strQuery As String
        Dim strTmpFileName As String
        Dim strTmpFilePath As String
        Dim intI As Short
        
        Dim strTmpFolderName As String
        
        'MSXML用定義
        Dim txtIndex As Object
        Dim iCount As Integer
        
        ' Result of the most recent XMLItemWrite call; each result is immediately folded into
        ' wrtCnt.
        Dim wrtRtn As Short
        ' Starts at zero as a local Short and accumulates every write result. The save step runs
        ' only when the final total is still zero, so one nonzero write result blocks saving
        ' unless other results bring the sum back to zero.
        Dim wrtCnt As Short 
        
        Dim strTmpStr As String
        
        'MSXML用定義
        Dim loadDoc As New MSXML2.DOMDocument60
        ' Handed to XMLLoad together with the anchor path, then to every XMLItemWrite. The
        ' relative paths in the writes such as "事業主/住所" are therefore looked up from whatever node
        ' the load leaves in this variable.
        Dim tmpNodeList As MSXML2.IXMLDOMNode = Nothing
        Dim oChildNode1 As MSXML2.IXMLDOMNode
        
        Dim ret As Short
        ' Defaults to failure; only the innermost success branch sets it to 0, so every early exit
        ' path below returns -1 without further assignments.
        ret = -1
        
        '一括用の申請用ファイルをコピーする。
        Dim strMotoFile As String
        ' Working copy path: the same file is loaded, saved, named and placed, so all four steps
        ' must keep using this one variable.
        Dim strSiniFile As String
        
        '本番用
        strMotoFile = My.Application.Info.DirectoryPath & "\XML\495000020327029843.xml"
        ' Writes always go to the _01 copy, never to the template itself. Each call therefore
        ' starts again from the unfilled template. No error handler surrounds FileCopy, so a
        ' missing template or a locked destination raises an exception to the caller instead of
        ' returning -1.
        FileCopy(strMotoFile, My.Application.Info.DirectoryPath & "\XML\495000020327029843_01.xml")
        ' Must name the same path as the FileCopy destination above; if the two drift apart, the
        ' function would load some other file than the fresh copy.
        strSiniFile = My.Application.Info.DirectoryPath & "\XML\495000020327029843_01.xml"
        
        'ロード
        xmlRtn = basXMLAccess.XMLLoad(strSiniFile, "DataRoot/A-250046-003_1", loadDoc, tmpNodeList)
        
        ' A failed load stops everything: no cell is written and nothing is saved. The log entry
        ' is keyed by basIkkatuRun.intSinseiNum, a module-level value, not by the intSinSetNum
        ' argument.
        If xmlRtn <> 0 Then
            Call basErrLogMake.ErrLogMake(-42, basIkkatuRun.intSinseiNum)
        Else
            
            ' Every mapping follows this pattern: a cell that is empty or only spaces is skipped,
            ' leaving the template's value at that path untouched. The untrimmed cell value is
            ' what gets written, so leading or trailing spaces in a nonblank cell reach the XML.
            If Trim(strFileLineData.strFileCellData(3)) <> "" Then
                wrtRtn = basXMLAccess.XMLItemWrite(strFileLineData.strFileCellData(3), "資格喪失届", tmpNodeList)
                wrtCnt = wrtCnt + wrtRtn
            End If
            
            If Trim(strFileLineData.strFileCellData(4)) <> "" Then
                wrtRtn = basXMLAccess.XMLItemWrite(strFileLineData.strFileCellData(4), "氏名変更届", tmpNodeList)
                wrtCnt = wrtCnt + wrtRtn
            End If
            
            If Trim(strFileLineData.strFileCellData(5)) <> "" Then
                ' Cells 5, 6 and 7 are three separate parts of one number, each written to its own
                ' child element of 被保険者番号 rather than as one joined string.
                wrtRtn = basXMLAccess.XMLItemWrite(strFileLineData.strFileCellData(5), "被保険者番号/被保険者番号4桁", tmpNodeList)
                wrtCnt = wrtCnt + wrtRtn
            End If
            
            If Trim(strFileLineData.strFileCellData(6)) <> "" Then
                wrtRtn = basXMLAccess.XMLItemWrite(strFileLineData.strFileCellData(6), "被保険者番号/被保険者番号6桁", tmpNodeList)
                wrtCnt = wrtCnt + wrtRtn
            End If
            
            If Trim(strFileLineData.strFileCellData(7)) <> "" Then
                wrtRtn = basXMLAccess.XMLItemWrite(strFileLineData.strFileCellData(7), "被保険者番号/被保険者番号CD", tmpNodeList)
                wrtCnt = wrtCnt + wrtRtn
            End If
            If Trim(strFileLineData.strFileCellData(8)) <> "" Then
                wrtRtn = basXMLAccess.XMLItemWrite(strFileLineData.strFileCellData(8), "事業所番号/事業所番号4桁", tmpNodeList)
                wrtCnt = wrtCnt + wrtRtn
            End If
            
            If Trim(strFileLineData.strFileCellData(9)) <> "" Then
                wrtRtn = basXMLAccess.XMLItemWrite(strFileLineData.strFileCellData(9), "事業所番号/事業所番号6桁", tmpNodeList)
                wrtCnt = wrtCnt + wrtRtn
            End If
            
            If Trim(strFileLineData.strFileCellData(10)) <> "" Then
                wrtRtn = basXMLAccess.XMLItemWrite(strFileLineData.strFileCellData(10), "事業所番号/事業所番号CD", tmpNodeList)
                wrtCnt = wrtCnt + wrtRtn
            End If
            
            If Trim(strFileLineData.strFileCellData(11)) <> "" Then
                ' Dates are split across four consecutive cells in era, year, month, day order;
                ' for example cells 11 to 14 fill the four children of 資格取得年月日.
                wrtRtn = basXMLAccess.XMLItemWrite(strFileLineData.strFileCellData(11), "資格取得年月日/年号", tmpNodeList)
                wrtCnt = wrtCnt + wrtRtn
            End If
            
            If Trim(strFileLineData.strFileCellData(12)) <> "" Then
                wrtRtn = basXMLAccess.XMLItemWrite(strFileLineData.strFileCellData(12), "資格取得年月日/年", tmpNodeList)
                wrtCnt = wrtCnt + wrtRtn
            End If
            
            If Trim(strFileLineData.strFileCellData(13)) <> "" Then
                wrtRtn = basXMLAccess.XMLItemWrite(strFileLineData.strFileCellData(13), "資格取得年月日/月", tmpNodeList)
                wrtCnt = wrtCnt + wrtRtn
            End If
            
            If Trim(strFileLineData.strFileCellData(14)) <> "" Then
                wrtRtn = basXMLAccess.XMLItemWrite(strFileLineData.strFileCellData(14), "資格取得年月日/日", tmpNodeList)
                wrtCnt = wrtCnt + wrtRtn
            End If
            
            If Trim(strFileLineData.strFileCellData(15)) <> "" Then
                wrtRtn = basXMLAccess.XMLItemWrite(strFileLineData.strFileCellData(15), "離職等年月日/年号", tmpNodeList)
                wrtCnt = wrtCnt + wrtRtn
            End If
            
            If Trim(strFileLineData.strFileCellData(16)) <> "" Then
                wrtRtn = basXMLAccess.XMLItemWrite(strFileLineData.strFileCellData(16), "離職等年月日/年", tmpNodeList)
                wrtCnt = wrtCnt + wrtRtn
            End If
            
            If Trim(strFileLineData.strFileCellData(17)) <> "" Then
                wrtRtn = basXMLAccess.XMLItemWrite(strFileLineData.strFileCellData(17), "離職等年月日/月", tmpNodeList)
                wrtCnt = wrtCnt + wrtRtn
            End If
            
            If Trim(strFileLineData.strFileCellData(18)) <> "" Then
                wrtRtn = basXMLAccess.XMLItemWrite(strFileLineData.strFileCellData(18), "離職等年月日/日", tmpNodeList)
                wrtCnt = wrtCnt + wrtRtn
            End If
            
            If Trim(strFileLineData.strFileCellData(19)) <> "" Then
                wrtRtn = basXMLAccess.XMLItemWrite(strFileLineData.strFileCellData(19), "喪失原因", tmpNodeList)
                wrtCnt = wrtCnt + wrtRtn
            End If
            
            If Trim(strFileLineData.strFileCellData(20)) <> "" Then
                wrtRtn = basXMLAccess.XMLItemWrite(strFileLineData.strFileCellData(20), "離職票交付希望", tmpNodeList)
                wrtCnt = wrtCnt + wrtRtn
            End If
            
            If Trim(strFileLineData.strFileCellData(21)) <> "" Then
                wrtRtn = basXMLAccess.XMLItemWrite(strFileLineData.strFileCellData(21), "変更後漢字氏名", tmpNodeList)
                wrtCnt = wrtCnt + wrtRtn
            End If
            
            If Trim(strFileLineData.strFileCellData(22)) <> "" Then
                wrtRtn = basXMLAccess.XMLItemWrite(strFileLineData.strFileCellData(22), "変更後カナ氏名", tmpNodeList)
                wrtCnt = wrtCnt + wrtRtn
            End If
            
            If Trim(strFileLineData.strFileCellData(23)) <> "" Then
                wrtRtn = basXMLAccess.XMLItemWrite(strFileLineData.strFileCellData(23), "補充採用予定の有無", tmpNodeList)
                wrtCnt = wrtCnt + wrtRtn
            End If
            '       性別
            If Trim(strFileLineData.strFileCellData(25)) <> "" Then
                ' Cell 24 is not handled here between 23 and 25; it is written further down after
                ' cell 48. Cells 27 to 30, 37, 49 and 50, and all cells below index 3, are never
                ' read by this function.
                wrtRtn = basXMLAccess.XMLItemWrite(strFileLineData.strFileCellData(25), "性別", tmpNodeList)
                wrtCnt = wrtCnt + wrtRtn
            End If
            
            If Trim(strFileLineData.strFileCellData(26)) <> "" Then
                wrtRtn = basXMLAccess.XMLItemWrite(strFileLineData.strFileCellData(26), "住所又は居所", tmpNodeList)
                wrtCnt = wrtCnt + wrtRtn
            End If
            
            If Trim(strFileLineData.strFileCellData(31)) <> "" Then
                wrtRtn = basXMLAccess.XMLItemWrite(strFileLineData.strFileCellData(31), "被保険者でなくなったことの原因", tmpNodeList)
                wrtCnt = wrtCnt + wrtRtn
            End If
            
            If Trim(strFileLineData.strFileCellData(32)) <> "" Then
                wrtRtn = basXMLAccess.XMLItemWrite(strFileLineData.strFileCellData(32), "所定労働時間/時間", tmpNodeList)
                wrtCnt = wrtCnt + wrtRtn
            End If
            
            If Trim(strFileLineData.strFileCellData(33)) <> "" Then
                wrtRtn = basXMLAccess.XMLItemWrite(strFileLineData.strFileCellData(33), "所定労働時間/分", tmpNodeList)
                wrtCnt = wrtCnt + wrtRtn
            End If
            
            If Trim(strFileLineData.strFileCellData(34)) <> "" Then
                wrtRtn = basXMLAccess.XMLItemWrite(strFileLineData.strFileCellData(34), "第7条第1項", tmpNodeList)
                wrtCnt = wrtCnt + wrtRtn
            End If
            
            If Trim(strFileLineData.strFileCellData(35)) <> "" Then
                wrtRtn = basXMLAccess.XMLItemWrite(strFileLineData.strFileCellData(35), "第14条第1項", tmpNodeList)
                wrtCnt = wrtCnt + wrtRtn
            End If
            
            
            If Trim(strFileLineData.strFileCellData(36)) <> "" Then
                ' Cells 36 and 38 fill two children of 事業主, and cells 56 to 59 fill further
                ' children of the same element; together they make up the 事業主 block.
                wrtRtn = basXMLAccess.XMLItemWrite(strFileLineData.strFileCellData(36), "事業主/住所", tmpNodeList)
                wrtCnt = wrtCnt + wrtRtn
            End If
            
            If Trim(strFileLineData.strFileCellData(38)) <> "" Then
                wrtRtn = basXMLAccess.XMLItemWrite(strFileLineData.strFileCellData(38), "事業主/あて先", tmpNodeList)
                wrtCnt = wrtCnt + wrtRtn
            End If
            
            If Trim(strFileLineData.strFileCellData(39)) <> "" Then
                ' Cells 39 to 48 all target children of 社会保険労務士記載欄, including a nested date
                ' (39–42) and a three-part phone number (45–47).
                wrtRtn = basXMLAccess.XMLItemWrite(strFileLineData.strFileCellData(39), "社会保険労務士記載欄/作成年月日/年号", tmpNodeList)
                wrtCnt = wrtCnt + wrtRtn
            End If
            
            If Trim(strFileLineData.strFileCellData(40)) <> "" Then
                wrtRtn = basXMLAccess.XMLItemWrite(strFileLineData.strFileCellData(40), "社会保険労務士記載欄/作成年月日/年", tmpNodeList)
                wrtCnt = wrtCnt + wrtRtn
            End If
            
            If Trim(strFileLineData.strFileCellData(41)) <> "" Then
                wrtRtn = basXMLAccess.XMLItemWrite(strFileLineData.strFileCellData(41), "社会保険労務士記載欄/作成年月日/月", tmpNodeList)
                wrtCnt = wrtCnt + wrtRtn
            End If
            
            If Trim(strFileLineData.strFileCellData(42)) <> "" Then
                wrtRtn = basXMLAccess.XMLItemWrite(strFileLineData.strFileCellData(42), "社会保険労務士記載欄/作成年月日/日", tmpNodeList)
                wrtCnt = wrtCnt + wrtRtn
            End If
            
            If Trim(strFileLineData.strFileCellData(43)) <> "" Then
                wrtRtn = basXMLAccess.XMLItemWrite(strFileLineData.strFileCellData(43), "社会保険労務士記載欄/提出代行者事務代理者の表示", tmpNodeList)
                wrtCnt = wrtCnt + wrtRtn
            End If
            
            If Trim(strFileLineData.strFileCellData(44)) <> "" Then
                wrtRtn = basXMLAccess.XMLItemWrite(strFileLineData.strFileCellData(44), "社会保険労務士記載欄/氏名", tmpNodeList)
                wrtCnt = wrtCnt + wrtRtn
            End If
            
            If Trim(strFileLineData.strFileCellData(45)) <> "" Then
                wrtRtn = basXMLAccess.XMLItemWrite(strFileLineData.strFileCellData(45), "社会保険労務士記載欄/電話番号/市外局番", tmpNodeList)
                wrtCnt = wrtCnt + wrtRtn
            End If
            
            If Trim(strFileLineData.strFileCellData(46)) <> "" Then
                wrtRtn = basXMLAccess.XMLItemWrite(strFileLineData.strFileCellData(46), "社会保険労務士記載欄/電話番号/市内局番", tmpNodeList)
                wrtCnt = wrtCnt + wrtRtn
            End If
            
            If Trim(strFileLineData.strFileCellData(47)) <> "" Then
                wrtRtn = basXMLAccess.XMLItemWrite(strFileLineData.strFileCellData(47), "社会保険労務士記載欄/電話番号/加入者番号", tmpNodeList)
                wrtCnt = wrtCnt + wrtRtn
            End If
            
            If Trim(strFileLineData.strFileCellData(48)) <> "" Then
                wrtRtn = basXMLAccess.XMLItemWrite(strFileLineData.strFileCellData(48), "社会保険労務士記載欄/付記欄", tmpNodeList)
                wrtCnt = wrtCnt + wrtRtn
            End If
            
            If Trim(strFileLineData.strFileCellData(24)) <> "" Then
                ' Written out of index order, after cell 48. Only the cell-to-path pairing matters
                ' to the result, so moving this block does not change which element receives cell
                ' 24.
                wrtRtn = basXMLAccess.XMLItemWrite(strFileLineData.strFileCellData(24), "被保険者氏名", tmpNodeList)
                wrtCnt = wrtCnt + wrtRtn
            End If
            
            If Trim(strFileLineData.strFileCellData(51)) <> "" Then
                wrtRtn = basXMLAccess.XMLItemWrite(strFileLineData.strFileCellData(51), "生年月日/年号", tmpNodeList)
                wrtCnt = wrtCnt + wrtRtn
            End If
            
            If Trim(strFileLineData.strFileCellData(52)) <> "" Then
                wrtRtn = basXMLAccess.XMLItemWrite(strFileLineData.strFileCellData(52), "生年月日/年", tmpNodeList)
                wrtCnt = wrtCnt + wrtRtn
            End If
            
            If Trim(strFileLineData.strFileCellData(53)) <> "" Then
                wrtRtn = basXMLAccess.XMLItemWrite(strFileLineData.strFileCellData(53), "生年月日/月", tmpNodeList)
                wrtCnt = wrtCnt + wrtRtn
            End If
            
            If Trim(strFileLineData.strFileCellData(54)) <> "" Then
                wrtRtn = basXMLAccess.XMLItemWrite(strFileLineData.strFileCellData(54), "生年月日/日", tmpNodeList)
                wrtCnt = wrtCnt + wrtRtn
            End If
            
            If Trim(strFileLineData.strFileCellData(55)) <> "" Then
                wrtRtn = basXMLAccess.XMLItemWrite(strFileLineData.strFileCellData(55), "事業所名略称", tmpNodeList)
                wrtCnt = wrtCnt + wrtRtn
            End If
            
            If Trim(strFileLineData.strFileCellData(56)) <> "" Then
                wrtRtn = basXMLAccess.XMLItemWrite(strFileLineData.strFileCellData(56), "事業主/氏名", tmpNodeList)
                wrtCnt = wrtCnt + wrtRtn
            End If
            
            If Trim(strFileLineData.strFileCellData(57)) <> "" Then
                wrtRtn = basXMLAccess.XMLItemWrite(strFileLineData.strFileCellData(57), "事業主/電話番号/市外局番", tmpNodeList)
                wrtCnt = wrtCnt + wrtRtn
            End If
            
            If Trim(strFileLineData.strFileCellData(58)) <> "" Then
                wrtRtn = basXMLAccess.XMLItemWrite(strFileLineData.strFileCellData(58), "事業主/電話番号/市内局番", tmpNodeList)
                wrtCnt = wrtCnt + wrtRtn
            End If
            
            If Trim(strFileLineData.strFileCellData(59)) <> "" Then
                wrtRtn = basXMLAccess.XMLItemWrite(strFileLineData.strFileCellData(59), "事業主/電話番号/加入者番号", tmpNodeList)
                wrtCnt = wrtCnt + wrtRtn
            End If
            
            If Trim(strFileLineData.strFileCellData(60)) <> "" Then
                wrtRtn = basXMLAccess.XMLItemWrite(strFileLineData.strFileCellData(60), "届出年月日/年号", tmpNodeList)
                wrtCnt = wrtCnt + wrtRtn
            End If
            
            If Trim(strFileLineData.strFileCellData(61)) <> "" Then
                wrtRtn = basXMLAccess.XMLItemWrite(strFileLineData.strFileCellData(61), "届出年月日/年", tmpNodeList)
                wrtCnt = wrtCnt + wrtRtn
            End If
            
            If Trim(strFileLineData.strFileCellData(62)) <> "" Then
                wrtRtn = basXMLAccess.XMLItemWrite(strFileLineData.strFileCellData(62), "届出年月日/月", tmpNodeList)
                wrtCnt = wrtCnt + wrtRtn
            End If
            
            If Trim(strFileLineData.strFileCellData(63)) <> "" Then
                wrtRtn = basXMLAccess.XMLItemWrite(strFileLineData.strFileCellData(63), "届出年月日/日", tmpNodeList)
                wrtCnt = wrtCnt + wrtRtn
            End If
            
            If Trim(strFileLineData.strFileCellData(64)) <> "" Then
                ' Cells 64 to 69 fill children of 備考欄; cells 66 to 68 are a year, month, day
                ' triple under 在留期間.
                wrtRtn = basXMLAccess.XMLItemWrite(strFileLineData.strFileCellData(64), "備考欄/国籍", tmpNodeList)
                wrtCnt = wrtCnt + wrtRtn
            End If
            
            If Trim(strFileLineData.strFileCellData(65)) <> "" Then
                wrtRtn = basXMLAccess.XMLItemWrite(strFileLineData.strFileCellData(65), "備考欄/在留資格", tmpNodeList)
                wrtCnt = wrtCnt + wrtRtn
            End If
            
            If Trim(strFileLineData.strFileCellData(66)) <> "" Then
                wrtRtn = basXMLAccess.XMLItemWrite(strFileLineData.strFileCellData(66), "備考欄/在留期間/年", tmpNodeList)
                wrtCnt = wrtCnt + wrtRtn
            End If
            
            If Trim(strFileLineData.strFileCellData(67)) <> "" Then
                wrtRtn = basXMLAccess.XMLItemWrite(strFileLineData.strFileCellData(67), "備考欄/在留期間/月", tmpNodeList)
                wrtCnt = wrtCnt + wrtRtn
            End If
            
            If Trim(strFileLineData.strFileCellData(68)) <> "" Then
                wrtRtn = basXMLAccess.XMLItemWrite(strFileLineData.strFileCellData(68), "備考欄/在留期間/日", tmpNodeList)
                wrtCnt = wrtCnt + wrtRtn
            End If
            
            
            If Trim(strFileLineData.strFileCellData(69)) <> "" Then
                wrtRtn = basXMLAccess.XMLItemWrite(strFileLineData.strFileCellData(69), "備考欄/備考欄_2以外の事業所で就労していた", tmpNodeList)
                wrtCnt = wrtCnt + wrtRtn
            End If
            
            If Trim(strFileLineData.strFileCellData(70)) <> "" Then
                wrtRtn = basXMLAccess.XMLItemWrite(strFileLineData.strFileCellData(70), "管轄区分", tmpNodeList)
                wrtCnt = wrtCnt + wrtRtn
            End If
            
            
            '2020/11/17追加（外部調査）
            If Trim(strFileLineData.strFileCellData(71)) <> "" Then
                ' Last mapping in the sequence. A new field would follow the same pattern: test
                ' the cell for blank, write it, and add the result into wrtCnt so that it takes
                ' part in the save decision.
                wrtRtn = basXMLAccess.XMLItemWrite(strFileLineData.strFileCellData(71), "取得時期被保険者種類", tmpNodeList)
                wrtCnt = wrtCnt + wrtRtn
            End If
            
            'XML書きこみ結果確認（0以外エラー）
            If wrtCnt <> 0 Then
                ' Any nonzero write total logs -40 and skips saving. The in-memory edits are
                ' discarded, and the working file on disk remains the unfilled template copy made
                ' at the start.
                Call basErrLogMake.ErrLogMake(-40, basIkkatuRun.intSinseiNum)
                ' Releasing both references drops the DOM; the same two assignments are repeated
                ' on every exit branch below.
                tmpNodeList = Nothing
                loadDoc = Nothing
            Else
                'XMLセーブ
                xmlRtn = basXMLAccess.XMLSave(strSiniFile, loadDoc)
                
                If xmlRtn <> 0 Then
                    ' A save failure logs -46. Folder placement is not attempted, so no set folder
                    ' receives a partly written file from this call.
                    Call basErrLogMake.ErrLogMake(-46, basIkkatuRun.intSinseiNum)
                    tmpNodeList = Nothing
                    loadDoc = Nothing
                Else
                    
                    '填字したファイルをコピーして新しいフォルダを作成する。
                    
                    '一括用申請ファイル名をセット
                    
                    strTmpStr = basIkkatuRun.GetFileName(strSiniFile)
                    ' AppointSetFolder receives the saved working file, the 1-based set number and
                    ' the name taken from GetFileName. For intSinSetNum = 2 it is called with set
                    ' 3, matching the number shown in the success log.
                    xmlRtn = basIkkatuRun.AppointSetFolder(strSiniFile, intSinSetNum + 1, strTmpStr)
                    
                    If xmlRtn <> 0 Then
                        ' A placement failure logs -41. The caller's unit is left unchanged
                        ' because the name assignment below is skipped.
                        Call basErrLogMake.ErrLogMake(-41, basIkkatuRun.intSinseiNum)
                        tmpNodeList = Nothing
                        loadDoc = Nothing
                    Else
                        ' strTmpStr is assigned by GetFileName and then passed to AppointSetFolder
                        ' before this point, so it holds whatever value it has after that call.
                        strSinseiUnit.strSinseiFileName = strTmpStr
                        ' Progress text uses the same 1-based number, for example intSinSetNum = 0
                        ' logs "1 セット目 申請書ファイル作成 完了!".
                        Call basIkkatu.GSLogOut(CStr(intSinSetNum + 1) & " セット目 申請書ファイル作成 完了!")
                        
                        'MSXMLの開放。
                        tmpNodeList = Nothing
                        loadDoc = Nothing
                        
                        ' The only place that reports success; reaching it requires load, every
                        ' write, save and folder placement to have returned 0.
                        ret = 0
                        
                    End If
                    
                End If
            End If
            
        End If
        
        ' Returns the accumulated status: 0 from the success branch, or the initial -1 from any
        ' logged failure.
        SetXML20327_1 = ret
        
    End Function
End Module
