' The work of flmake.dll's crcuts and flmake (stubs/native/flmake.c; fopenck is done there).
Module Flmake

    ' crcuts(in, work): the file in without its carriage returns, written to work and copied back
    ' over in. 0 ok, 1 in cannot be opened, 2 work or in cannot be written.
    Function Crcuts(ByVal inFile As String, ByVal workFile As String) As Integer
        Dim data() As Byte
        Try
            data = File.ReadAllBytes(LocalPath(inFile))
        Catch ex As Exception
            Return 1
        End Try
        Try
            File.WriteAllBytes(LocalPath(workFile), data.Where(Function(b) b <> 13).ToArray())
            File.Copy(LocalPath(workFile), LocalPath(inFile), True)
        Catch ex As Exception
            Return 2
        End Try
        Return 0
    End Function

    ' flmake(): signT.xml, the part of kousei_01.xml that is signed: its 構成情報 element, as it
    ' stands in the text, under the same root. 0 ok; 1 kousei_01.xml cannot be opened, 2 signT.xml
    ' cannot be written, 3 no 構成情報.
    Function Flmake() As Integer
        Dim text As String
        Try
            text = File.ReadAllText("kousei_01.xml", Utf8)
        Catch ex As Exception
            Return 1
        End Try
        Dim part As String = KouseiPart(text)
        If part Is Nothing Then Return 3
        Try
            File.WriteAllText("signT.xml", "<?xml version=""1.0"" encoding=""UTF-8""?>" & vbCrLf &
                              "<DataRoot>" & part & "</DataRoot>" & vbCrLf, Utf8)
        Catch ex As Exception
            Return 2
        End Try
        Return 0
    End Function

    ' The 構成情報 element's text, from its start tag to its end tag; Nothing when there is none.
    Function KouseiPart(ByVal text As String) As String
        Dim m = Regex.Match(text, "<構成情報[\s>].*?</構成情報>", RegexOptions.Singleline)
        If Not m.Success Then Return Nothing
        Return m.Value
    End Function

End Module
