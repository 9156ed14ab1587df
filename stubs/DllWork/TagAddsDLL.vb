' The work of TagAddsDLL.dll (stubs/native/TagAddsDLL.c) on the program's structure files (the
' kousei_*.xml templates copied to XML\kousei_kanri.xml, kousei_temp.xml): TagAdds adds
' attachment tags, TempInfoSet fills one, TransFile converts a file between UTF-8 and the ANSI code
' page the program's FileOpen/LineInput/PrintLine read and write (Shift_JIS on Japanese Windows,
' UTF-8 under Mono). The file is edited as text, so what the program later finds by whole lines
' (SetMultiZokusei, SetAddOtherInfo) stays as it was.
Module TagAddsDLL

    ' One tag: an empty 添付書類属性情報. The last one closes on the line of </構成情報>.
    Const Tag As String = "<添付書類属性情報><添付書類名称></添付書類名称><添付書類ファイル名称></添付書類ファイル名称>" &
                          vbCrLf & vbTab & vbTab & vbTab & vbTab & vbTab & "</添付書類属性情報>"
    Const TagPattern As String = "<添付書類属性情報>(.*?)(\s*)</添付書類属性情報>"

    ' TagAdds(count, in, out, key): in with count tags added at the end of its 構成情報, written to
    ' out. key 1 (single-signature layout) keeps the file's empty 申請書属性情報, which the program
    ' fills itself; key 0 (separate layout, where the form is named in the tags) removes it, and key 2
    ' (its variant with その他情報) also adds the empty その他/納付関連情報 SetXMLKanriBeta fills.
    ' 0 ok; 1 in cannot be read, 2 bad count or key, 3 no 構成情報, 4 out cannot be written.
    Function TagAdds(ByVal count As Integer, ByVal inFile As String, ByVal outFile As String, ByVal key As Integer) As Integer
        If count < 0 OrElse key < 0 OrElse key > 2 Then Return 2
        Dim text As String
        Try
            text = File.ReadAllText(LocalPath(inFile), Utf8)
        Catch ex As Exception
            Return 1
        End Try
        If key <> 1 Then
            text = Regex.Replace(text, "[ \t]*<申請書属性情報>\s*" & Empty("申請書様式ID") & Empty("申請書様式バージョン") &
                                 Empty("申請書様式名称") & Empty("申請書ファイル名称") & "</申請書属性情報>[ \t]*(\r?\n)?", "")
        End If
        Dim closing As Integer = text.LastIndexOf("</構成情報>")
        If closing < 0 Then Return 3
        If key = 2 AndAlso Not text.Contains("<その他>") Then
            text = text.Insert(closing + "</構成情報>".Length, vbCrLf & "<その他><納付関連情報><納付方法></納付方法><振込者氏名カナ></振込者氏名カナ></納付関連情報></その他>")
        End If
        If count > 0 Then
            text = WithTags(text, closing, count)
        End If
        Try
            File.WriteAllText(LocalPath(outFile), text, Utf8)
        Catch ex As Exception
            Return 4
        End Try
        Return 0
    End Function

    ' text with count empty tags put before its </構成情報> at closing.
    Private Function WithTags(ByVal text As String, ByVal closing As Integer, ByVal count As Integer) As String
        Return text.Insert(closing, String.Join(vbCrLf, Enumerable.Repeat(Tag, count)))
    End Function

    ' An empty element, written <name></name> or <name/>, and the blanks after it.
    Private Function Empty(ByVal name As String) As String
        Return "(<" & name & ">\s*</" & name & ">|<" & name & "\s*/>)\s*"
    End Function

    ' TempInfoSet(n, bookName, fileName, koseiName, setFile): fills tag n of setFile (counted from 1)
    ' with the document's name and file name. An even n names a document and its structure file:
    ' tag n - 1 gets fileName, tag n koseiName (left empty when koseiName is). A file with fewer tags
    ' (an amendment, 申請種別 補正 or 部分補正, to which the program adds none with TagAdds) first gets
    ' the empty tags it lacks, up to n, at the end of its 構成情報 as TagAdds puts them. 0 ok;
    ' 1 setFile cannot be read, 2 no such tag (n < 1, or no 構成情報 to add it to), 3 setFile cannot
    ' be written.
    Function TempInfoSet(ByVal n As Integer, ByVal bookName As String, ByVal fileName As String, ByVal koseiName As String, ByVal setFile As String) As Integer
        Dim text As String
        Try
            text = File.ReadAllText(LocalPath(setFile), Utf8)
        Catch ex As Exception
            Return 1
        End Try
        Dim fill As New SortedDictionary(Of Integer, String)
        If n Mod 2 = 1 Then
            fill(n) = fileName
        Else
            fill(n - 1) = fileName
            If koseiName <> "" Then fill(n) = koseiName
        End If
        Dim lacking As Integer = fill.Keys.Max() - Regex.Matches(text, TagPattern, RegexOptions.Singleline).Count
        If lacking > 0 AndAlso text.Contains("</構成情報>") Then text = WithTags(text, text.LastIndexOf("</構成情報>"), lacking)
        Dim tags As MatchCollection = Regex.Matches(text, TagPattern, RegexOptions.Singleline)
        For Each t As Integer In fill.Keys.Reverse()
            If t < 1 OrElse t > tags.Count Then Return 2
            Dim g As Group = tags(t - 1).Groups(1)
            text = text.Remove(g.Index, g.Length).Insert(g.Index, "<添付書類名称>" & Esc(bookName) & "</添付書類名称><添付書類ファイル名称>" & Esc(fill(t)) & "</添付書類ファイル名称>")
        Next
        Try
            File.WriteAllText(LocalPath(setFile), text, Utf8)
        Catch ex As Exception
            Return 3
        End Try
        Return 0
    End Function

    Private Function Esc(ByVal s As String) As String
        Return s.Replace("&", "&amp;").Replace("<", "&lt;").Replace(">", "&gt;")
    End Function

    ' TransFile(mode, in, out): mode 0 reads in as UTF-8 (an XML file) and writes it to out in the
    ' ANSI code page; mode 1 the other way. 0 ok; 1 in cannot be read, 2 out cannot be written,
    ' 3 bad mode.
    Function TransFile(ByVal mode As Integer, ByVal inFile As String, ByVal outFile As String) As Integer
        If mode <> 0 AndAlso mode <> 1 Then Return 3
        Dim text As String
        Try
            text = File.ReadAllText(LocalPath(inFile), If(mode = 0, Utf8, Encoding.Default))
        Catch ex As Exception
            Return 1
        End Try
        Try
            File.WriteAllBytes(LocalPath(outFile), If(mode = 0, Encoding.Default, Utf8).GetBytes(text))
        Catch ex As Exception
            Return 2
        End Try
        Return 0
    End Function

End Module
