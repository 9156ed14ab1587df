' The data-file rules checked at the program's start, before any case is built.
Public Class DataFileTests

    <Theory>
    <InlineData("missing", "-14,ファイル ")>
    <InlineData("broken", "-15,入力データの編集に失敗しました。,行数 2 行目 / 項目 2 番目")>
    <InlineData("nofolder", "-16,ZIPファイルの格納先フォルダがありません。")>
    Public Sub StopsWithItsErrorCode(ByVal kind As String, ByVal expected As String)
        Using r As New ProgramRun()
            Select Case kind
                Case "broken"
                    ' A quoted field left open up to the end of its line.
                    r.WriteData("H,out\a.zip", "A,""broken,x", "B,1")
                Case "nofolder"
                    r.WriteData("H,nofolder\a.zip")
            End Select
            Directory.CreateDirectory(Path.Combine(r.Dir, "out"))

            Assert.Equal(0, r.Run())

            Dim lines As String() = r.ErrorLines()
            Assert.Single(lines)
            Assert.StartsWith(expected, lines(0))
            If kind = "missing" Then Assert.Contains("ikkatsubase2.dat がありません。", lines(0))
        End Using
    End Sub
End Class
