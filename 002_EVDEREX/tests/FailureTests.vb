' What EVDEREX writes to RTN_CODE.csv when it refuses its arguments or a call fails; and HtmlCnv's
' reading of an e-Gov error report (mode 5's 00.csv).
<Collection("EVDEREX")>
Public Class FailureTests
    Private ReadOnly F As EvderexFixture

    Public Sub New(f As EvderexFixture)
        Me.F = f
    End Sub

    ' Each run is a first run in a new folder, without eGovOut.
    <Theory>
    <InlineData("パラメータエラー", "1", "a")>
    <InlineData("起動モードは１以上２３以下です。", "x", "a", "b")>
    <InlineData("起動モードは１以上２３以下です。", "24", "a", "b")>
    Public Sub ParaCheck_refuses_with_101(message As String, ParamArray args() As String)
        Assert.Equal({"-101", message}, F.Run(F.NewFolder(), args))
    End Sub

    <Fact> Public Sub The_servers_refusal_gives_its_code_and_message()
        Dim dir As String = F.NewFolder()
        Assert.Equal({"401", "アクセスキーが無効です"}, F.Run(dir, "6", "WRONGKEY", F.ArriveIDs(5)))
        Assert.Equal("401", F.Csv(dir, "06")(0)("Code"))
        Assert.Equal({"404", "到達番号 1 はありません"}, F.Run(dir, "19", F.AccessKey, "1"))
    End Sub

    <Fact> Public Sub A_failed_call_gives_the_classs_code_and_its_error_message()
        Dim l As New System.Net.Sockets.TcpListener(System.Net.IPAddress.Loopback, 0)
        l.Start()
        Dim closedPort As Integer = CType(l.LocalEndpoint, System.Net.IPEndPoint).Port
        l.Stop()
        Dim rtn() As String = F.Run(F.NewFolder(closedPort), "18", F.AccessKey, "-")
        Assert.Equal("-1", rtn(0))
        Assert.Contains("ConnectFailure", rtn(1))
        ' No error from the connection: the step's own words.
        Assert.Equal({"-10002", "信頼済み保存域に登録した証明書を利用しXMLデータに対する電子署名の作成に失敗しました"},
                     F.Run(F.NewFolder(), "22", F.CertB, "CN=Nobody", F.UserID))
    End Sub

    <Fact> Public Sub HtmlCnv_reads_the_error_report()
        Dim html As String = File.ReadAllText(Path.Combine(F.Root, "002_EVDEREX", "tests", "data", "error-report.html"))
        Assert.Equal(
            """フォルダ名"",""手続名"",""エラー内容"",""様式名"",""項目名"",""エラー詳細""" & vbCrLf &
            """0001"",""雇用保険被保険者資格取得届"",""申請書に誤りがあります。"",""資格取得届"",""被保険者番号"",""桁数が誤っています。""" & vbCrLf &
            """0001"",""雇用保険被保険者資格取得届"",""申請書に誤りがあります。"",""資格取得届"",""生年月日"",""日付が正しくありません。""" & vbCrLf &
            """0002"",""雇用保険被保険者資格喪失届"",""添付書類に誤りがあります。"",""離職証明書"","""",""ファイル & 様式が一致しません。""" & vbCrLf,
            EVDEREX.HtmlCnv.Html2Csv(html))
    End Sub
End Class
