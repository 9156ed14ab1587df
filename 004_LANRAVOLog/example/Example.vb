' LANRAVOLog の使用例: 申請一覧の応答 XML を RalnoZo の XmlApplylistR で読み、VB6Inf の
' ClassOutput と OutApplylist でコンソールと PSDEXE.log（カレントフォルダ）へ出力する。
' 引数: 応答 XML のパス（省略時は実行ファイルと同じフォルダの applylist.xml）
Module Example

    Function Main(ByVal args() As String) As Integer
        Dim xmlPath As String = IO.Path.Combine(AppDomain.CurrentDomain.BaseDirectory, "applylist.xml")
        If args.Length > 0 Then xmlPath = args(0)

        Dim xDocument As New XmlDocument()
        xDocument.Load(xmlPath)

        Dim ResultTag As New RalnoZo.XmlInterface.Result
        Dim ApplDataTag As New RalnoZo.XmlInterface.ApplDataApplyList
        Dim rc As Integer = New RalnoZo.XmlApplylistR().XmlAnalyze(xDocument, ResultTag, ApplDataTag)

        Dim log As New LANRAVOLog.VB6Inf
        log.OutMsg("申請一覧取得結果 : " & xmlPath)
        log.ClassOutput("Result : ", ResultTag)
        log.OutApplylist(ApplDataTag)
        Return rc
    End Function

End Module
