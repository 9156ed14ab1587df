Imports System.Diagnostics
Imports System.IO.Compression
Imports System.Text.RegularExpressions

' Runs data\ikkatsubase2.dat, one case for every procedure the form dispatcher builds
' (basIkkatuRun.ShiftSinseiFileCompSet), through the program from its start, and checks that every
' case is zipped with forms that hold the values of its lines.
Public Class AllProceduresRunTest

    <Fact>
    Public Sub EveryProcedureBuildsItsFormsAndIsZipped()
        Dim here As String = Path.GetDirectoryName(GetType(basXMLAccess).Assembly.Location)
        Dim dat As String = FindUp(here, Path.Combine("data", "ikkatsubase2.dat"))
        Dim cases As List(Of String()()) = ReadCases(File.ReadAllLines(dat))

        ' The data's line A names the certificate "Ikkatsu Sample" (as the sample does).
        Dim cert As Process = Process.Start("bash", """" & FindUp(here, Path.Combine("tests", "make-test-cert.sh")) & """ ""Ikkatsu Sample""")
        cert.WaitForExit()

        Using r As New ProgramRun()
            File.Copy(dat, Path.Combine(r.Dir, "ikkatsubase2.dat"))

            r.Run(3600)

            ' Every case built and zipped: no -40/-41/-42/-46 (or any other) line before the total.
            Assert.Equal({"0,全申請書のZIPファイルを作成しました。,申請書 " & cases.Count & " 件作成"}, r.ErrorLines())

            ' Every case folder "<procedure>(k)" in the ZIP holds forms with the values of the case's
            ' line B (and of its "3"-"6" lines); a My Number cell is held decoded.
            Dim forms As New Dictionary(Of Integer, StringBuilder)
            Using zip As ZipArchive = ZipFile.OpenRead(Path.Combine(r.Dir, "ikkatsu_all.zip"))
                For Each e As ZipArchiveEntry In zip.Entries
                    Dim m As Match = Regex.Match(e.FullName.Replace("\", "/"), "^\d+\((\d+)\)/(.+\.xml)$")
                    If Not m.Success OrElse m.Groups(2).Value.StartsWith("kousei") Then Continue For
                    Dim k As Integer = CInt(m.Groups(1).Value)
                    If Not forms.ContainsKey(k) Then forms(k) = New StringBuilder()
                    Using s As New StreamReader(e.Open(), Encoding.UTF8)
                        forms(k).Append(s.ReadToEnd())
                    End Using
                Next
            End Using

            Dim missing As New List(Of String)
            For k As Integer = 1 To cases.Count
                Dim lines As String()() = cases(k - 1)
                If Not forms.ContainsKey(k) Then
                    missing.Add(lines(0)(1) & ": no forms in the ZIP")
                    Continue For
                End If
                Dim text As String = forms(k).ToString()
                For Each fields As String() In lines.Skip(1)
                    For i As Integer = 3 To fields.Length - 1
                        Dim v As String = fields(i)
                        If v <> "" AndAlso Not text.Contains(v) AndAlso Not text.Contains(MyNoEnDec.MyNoDec(v)) Then
                            missing.Add(fields(1) & " line " & fields(0) & " field " & i & " (" & v & ")")
                        End If
                    Next
                Next
            Next
            Assert.Empty(missing)
        End Using
    End Sub

    ' A wage row's remark (line C fields 57 and 248) that holds "&", "<" and ">" goes into the
    ' forms as text: every wage-row form is built and zipped with the remark escaped.
    <Fact>
    Public Sub WageRowRemarksWithMarkupCharactersAreZipped()
        Dim here As String = Path.GetDirectoryName(GetType(basXMLAccess).Assembly.Location)
        Dim lines As String() = File.ReadAllLines(FindUp(here, Path.Combine("data", "ikkatsubase2.dat")))
        Process.Start("bash", """" & FindUp(here, Path.Combine("tests", "make-test-cert.sh")) & """ ""Ikkatsu Sample""").WaitForExit()
        Dim data As New List(Of String) From {lines(0)}
        For Each c As String()() In ReadCases(lines).Where(Function(k) {"20332", "20338", "20431", "20433", "20455", "20456", "20628", "20629"}.Contains(k(0)(1).Substring(8, 5)))
            c(2)(57) = "欠勤<1日>&遅刻"
            c(2)(248) = "欠勤<1日>&遅刻"
            data.AddRange(c.Select(Function(f) String.Join(",", f)))
        Next
        Using r As New ProgramRun()
            r.WriteData(data.ToArray())
            r.Run()
            Assert.Equal({"0,全申請書のZIPファイルを作成しました。,申請書 8 件作成"}, r.ErrorLines())
            Using zip As ZipArchive = ZipFile.OpenRead(Path.Combine(r.Dir, "ikkatsu_all.zip"))
                Dim escaped As Integer = 0
                For Each e As ZipArchiveEntry In zip.Entries.Where(Function(z) z.FullName.EndsWith(".xml") AndAlso Not z.Name.StartsWith("kousei"))
                    Using s As New StreamReader(e.Open(), Encoding.UTF8)
                        escaped += Regex.Matches(s.ReadToEnd(), "欠勤&lt;1日&gt;&amp;遅刻").Count
                    End Using
                Next
                Assert.Equal(16, escaped)
            End Using
        End Using
    End Sub

    ' The cases of a data file: line A, line B and the "3"-"6" lines that follow (the header is skipped).
    Private Shared Function ReadCases(ByVal lines As String()) As List(Of String()())
        Dim cases As New List(Of String()())
        Dim i As Integer = 1
        While i < lines.Length AndAlso lines(i) <> ""
            Dim one As New List(Of String()) From {lines(i).Split(","c), lines(i + 1).Split(","c)}
            i += 2
            While i < lines.Length AndAlso lines(i) <> "" AndAlso {"3", "4", "5", "6"}.Contains(lines(i).Split(","c)(2))
                one.Add(lines(i).Split(","c))
                i += 1
            End While
            cases.Add(one.ToArray())
        End While
        Return cases
    End Function

    Private Shared Function FindUp(ByVal dir As String, ByVal rel As String) As String
        While dir IsNot Nothing
            If File.Exists(Path.Combine(dir, rel)) Then Return Path.Combine(dir, rel)
            dir = Path.GetDirectoryName(dir)
        End While
        Throw New FileNotFoundException(rel)
    End Function
End Class
