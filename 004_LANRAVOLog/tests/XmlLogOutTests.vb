''' <summary>
''' Checks that XmlLogOut.OutAmend writes an amend reply, as XmlAmendR parses it, to PSDEXE.log in
''' the current folder. The test parses a fixed reply, points the current folder at a newly emptied
''' logout folder beside the test assembly, logs, and restores the folder. It then compares every
''' line, where fields absent from the reply appear with empty values.
''' </summary>
Public Class XmlLogOutTests

    ' An amend reply read by XmlAmendR goes to PSDEXE.log in the current folder, one line per
    ' String field, numbered per list: its AmendDoc entries and each Official with its files.
    <Fact>
    Public Sub OutAmendLogsAmendDocsAndOfficialFiles()
        Dim reply As New XmlDocument()
        reply.LoadXml("<DataRoot><Result><Code>0</Code><Message>OK</Message></Result><ApplData><ArriveID>A1</ArriveID><CorrectType>1</CorrectType>" &
            "<AmendDoc><DocType>1</DocType><DocName>申請書</DocName></AmendDoc><AmendDoc><DocType>2</DocType><DocName>添付書類</DocName></AmendDoc>" &
            "<Official><NoticeSubID>7</NoticeSubID><File><FileName>n1.pdf</FileName></File></Official></ApplData></DataRoot>")
        Dim result As New XmlInterface.Result
        Dim amend As New XmlInterface.ApplDataAmend
        Assert.Equal(0, New XmlAmendR().XmlAnalyze(reply, result, amend))

        Dim dir As String = Path.Combine(AppDomain.CurrentDomain.BaseDirectory, "logout")
        If Directory.Exists(dir) Then Directory.Delete(dir, True)
        Directory.CreateDirectory(dir)
        ' The current folder is process-wide, so it is saved and restored in Finally. Otherwise a
        ' failing OutAmend would leave later relative paths resolving inside logout.
        Dim before As String = Environment.CurrentDirectory
        Try
            Environment.CurrentDirectory = dir
            XmlLogOut.OutAmend(amend)
        Finally
            Environment.CurrentDirectory = before
        End Try

        Dim logged As String() = File.ReadAllLines(Path.Combine(dir, "PSDEXE.log"), System.Text.Encoding.Default)
        Assert.Equal({"ArriveID = A1", "ProcName = ", "CorrectType = 1", "AmendDocType = ",
                      "1 : DocType = 1", "1 : DocName = 申請書", "2 : DocType = 2", "2 : DocName = 添付書類",
                      "1 : NoticeSubID = 7", "1 : CorrectRequestedDate = ", "1 : CorrectExpiredDate = ", "1 : CorrectCompletedDate = ",
                      "1 : DocTitle = ", "1 : FileData = ", "1 : 1 : FileName = n1.pdf"}, logged)
    End Sub
End Class
