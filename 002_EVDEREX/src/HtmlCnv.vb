''' <summary>
''' Converts an HTML error report into CSV text. The string is loaded into an MSHTML document, and
''' then each table with id "primary" is searched for nested tables, which are sorted by the text of
''' their first cell. Header tables set the folder value and the procedure value, and an
''' error-content table sets the error text. Detail tables then write one CSV row per data row,
''' using the values that were set most recently, so the order of the nested tables in the document
''' decides which header values each row gets.
''' </summary>
Public Class HtmlCnv
    ''' <summary>
    ''' Returns "" when there is no "primary" table. If an exception happens, it returns the text
    ''' built up to that point.
    ''' </summary>
    Public Shared Function Html2Csv(ByVal HtmlData As String) As String
        '変数
        Dim ipar As Integer
        Dim icol As Integer
        Dim sCsv As String

        'オブジェクト
        Dim ieDoc As New mshtml.HTMLDocument
        Dim ihd As mshtml.IHTMLDocument2

        '初期化
        sCsv = ""

        '読み込み
        ihd = Nothing
        Try
            ihd = ieDoc

            ' Parses the HTML string into the document so that GetElementsByTagName can query it.
            ihd.write(HtmlData)
            '構成チェック
            Dim id_hd As String = ""
            Dim id_dr As String = ""
            Dim id_ng As String = ""
            '読込
            For Each itbl As mshtml.IHTMLElement2 In ihd.GetElementsByTagName("table")
                If itbl.id = "primary" Then
                    'ヘッダー
                    If sCsv.Length = 0 Then
                        sCsv = """フォルダ名"",""手続名"",""エラー内容"",""様式名"",""項目名"",""エラー詳細""" & ControlChars.NewLine
                    End If
                    'データ
                    For Each tbl As mshtml.IHTMLElement2 In itbl.getElementsByTagName("table")
                        '構成判定
                        If tbl.rows(0).cells(0).innerText = "フォルダ名" Then
                            'フォルダ名
                            If tbl.rows(0).cells.length > 2 Then
                                ' The folder value comes from the third cell of the first row, and
                                ' the procedure value from the third cell of the second row. A
                                ' missing cell gives "".
                                id_hd = tbl.rows(0).cells(2).innerText
                            Else
                                id_hd = ""
                            End If
                            If tbl.rows.length > 1 AndAlso tbl.rows(1).cells.length > 2 Then
                                id_dr = tbl.rows(1).cells(2).innerText
                            Else
                                id_dr = ""
                            End If
                        ElseIf tbl.rows(0).cells(0).innerText = "エラー内容" Then
                            '個別
                            If tbl.rows.length > 1 Then
                                id_ng = tbl.rows(1).cells(0).innerText
                            Else
                                id_ng = ""
                            End If
                        ElseIf tbl.rows(0).cells(0).innerText = "項番" OrElse
                               tbl.rows(0).cells(0).innerText = "様式名" OrElse
                               tbl.rows(0).cells(0).innerText = "項目名" OrElse
                               tbl.rows(0).cells(0).innerText = "エラー詳細" Then
                            '次へ
                            Dim irows As Integer
                            Dim dSekiji As String
                            Dim dKoumoku As String
                            Dim dErr As String
                            ' The loop runs from 1 to the last index, which skips the header row.
                            ' A table with only a header row writes no CSV lines.
                            irows = tbl.rows.length - 1
                            For ipar = 1 To irows
                                dSekiji = ""
                                dKoumoku = ""
                                dErr = ""
                                ' Columns are matched by header text, not by position. For
                                ' example, with headers 項番|様式名|項目名|エラー詳細, data cells 1, 2 and 3
                                ' fill dSekiji, dKoumoku and dErr.
                                For icol = 0 To tbl.rows(ipar).cells.length - 1
                                    If tbl.rows(0).cells(icol).innerText = "様式名" Then
                                        dSekiji = tbl.rows(ipar).cells(icol).innerText
                                    End If
                                    If tbl.rows(0).cells(icol).innerText = "項目名" Then
                                        dKoumoku = tbl.rows(ipar).cells(icol).innerText
                                    End If
                                    If tbl.rows(0).cells(icol).innerText = "エラー詳細" Then
                                        dErr = tbl.rows(ipar).cells(icol).innerText
                                    End If
                                    ' The エラー内容 column also fills dErr. If both error columns are
                                    ' present, whichever comes later in the row wins.
                                    If tbl.rows(0).cells(icol).innerText = "エラー内容" Then
                                        dErr = tbl.rows(ipar).cells(icol).innerText
                                    End If
                                Next

                                ' Writes six quoted fields in the same order as the header line.
                                sCsv = sCsv & """" & id_hd & """,""" &
                                              id_dr & """,""" &
                                              id_ng & """,""" &
                                              dSekiji & """,""" &
                                              dKoumoku & """,""" &
                                              dErr & """" & ControlChars.NewLine
                            Next
                        End If
                    Next
                End If
            Next
        Catch ex As Exception
        Finally
            ' ihd points to the same document as ieDoc. Each reference is checked with
            ' IsComObject, released, and then cleared.
            If System.Runtime.InteropServices.Marshal.IsComObject(ihd) Then System.Runtime.InteropServices.Marshal.ReleaseComObject(ihd)
            ihd = Nothing
            If System.Runtime.InteropServices.Marshal.IsComObject(ieDoc) Then System.Runtime.InteropServices.Marshal.ReleaseComObject(ieDoc)
            ieDoc = Nothing
        End Try

        Return sCsv
    End Function

End Class
