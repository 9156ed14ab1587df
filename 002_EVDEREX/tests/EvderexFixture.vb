' Runs EVDEREX as a user does: `mono EVDEREX.exe <mode> ...` in a folder holding a copy of its build
' output, against the e-Gov stand-in (stubs/EgovServer) started here on a free loopback port.
Imports System.Diagnostics
Imports System.IO.Compression
Imports System.Net
Imports System.Net.Sockets
Imports System.Security.Cryptography.X509Certificates
Imports System.Text.RegularExpressions

''' <summary>
''' Starts the e-Gov server stub once per test collection and prepares shared state that tests read
''' but do not create. The constructor makes two certificates, picks a free port, launches the
''' server, and waits until it accepts connections. It then runs modes 1, 2, 3 and 5 in order, each
''' step feeding the next with a value parsed from the previous step's CSV output. NewFolder, Run
''' and Csv are the helpers tests reuse, and every folder they create sits under Work, which Dispose
''' deletes after stopping the server.
''' </summary>
<CollectionDefinition("EVDEREX")>
Public Class EvderexCollection
    Implements ICollectionFixture(Of EvderexFixture)
End Class

Public Class EvderexFixture
    Implements IDisposable

    ''' <summary>
    ''' If the test assembly sits in &lt;root&gt;/002_EVDEREX/tests/bin/Debug, the four ".." steps
    ''' resolve to &lt;root&gt;, the folder that holds stubs, tests and 002_EVDEREX.
    ''' </summary>
    Public ReadOnly Root As String = Path.GetFullPath(Path.Combine(Path.GetDirectoryName(GetType(EvderexFixture).Assembly.Location), "..", "..", "..", ".."))
    Public ReadOnly Port As Integer
    ' Certificate subjects as EVDEREX names them (X509Certificate2.Subject).
    Public ReadOnly CertA As String
    Public ReadOnly CertB As String
    ' A user registered and logged in here, with one send of apply.zip: six applications and one error folder.
    Public ReadOnly UserID As String = "EVTEST"
    Public ReadOnly AccessKey As String
    Public ReadOnly SendNumber As String
    Public ReadOnly ArriveIDs As New List(Of String)
    Private ReadOnly Server As Process
    Private ReadOnly Work As String = Path.Combine(Path.GetTempPath(), "EVDEREX.Tests." & Guid.NewGuid().ToString("N"))

    Public Sub New()
        CertA = MakeCert("EVDEREX Test A")
        CertB = MakeCert("EVDEREX Test B")
        ' Binding to port 0 makes the OS choose a free port; the listener is stopped so the server
        ' can bind that port.
        Dim l As New TcpListener(IPAddress.Loopback, 0)
        l.Start()
        Port = CType(l.LocalEndpoint, IPEndPoint).Port
        l.Stop()
        Server = Process.Start(New ProcessStartInfo("mono", """" & Path.Combine(Root, "stubs", "EgovServer", "bin", "Debug", "EgovServer.exe") & """ " & Port) With {
                               .UseShellExecute = False, .RedirectStandardOutput = True, .RedirectStandardError = True})
        ' Reading both redirected streams asynchronously keeps the server from blocking on a full
        ' pipe.
        Server.BeginOutputReadLine()
        Server.BeginErrorReadLine()
        Try
            ' Polls at most 100 times, 100 ms apart, so about ten seconds; if the server never
            ' listens, the loop just ends and the Run calls below fail.
            For i As Integer = 1 To 100                 ' until it listens
                Try
                    Using c As New TcpClient("127.0.0.1", Port)
                    End Using
                    Exit For
                Catch ex As SocketException
                    Threading.Thread.Sleep(100)
                End Try
            Next
            Dim dir As String = NewFolder()
            Run(dir, "1", CertA, UserID)
            Run(dir, "2", CertA, UserID)
            ' AccessKey comes from the first row of 02.csv, which mode 2 writes, and SendNumber
            ' from 03.csv, which mode 3 writes; each later mode needs the earlier value.
            AccessKey = Csv(dir, "02")(0)("AccessKey")
            Run(dir, "3", AccessKey, "apply.zip")
            SendNumber = Csv(dir, "03")(0)("SendNumber")
            Run(dir, "5", AccessKey, SendNumber)
            ArriveIDs.AddRange(From r In Csv(dir, "05") Select r("ArriveID"))
        Catch
            Dispose()
            Throw
        End Try
    End Sub

    Public Sub Dispose() Implements IDisposable.Dispose
        Server.Kill()
        Server.WaitForExit()
        Directory.Delete(Work, True)
    End Sub

    ' A throw-away certificate in Mono's store (tests/make-test-cert.sh); its Subject as the store gives it.
    Private Function MakeCert(name As String) As String
        Using p As Process = Process.Start(New ProcessStartInfo("bash", """" & Path.Combine(Root, "tests", "make-test-cert.sh") & """ """ & name & """") With {.UseShellExecute = False})
            p.WaitForExit()
        End Using
        Dim store As New X509Store("My", StoreLocation.CurrentUser)
        store.Open(OpenFlags.ReadOnly)
        ' Matches on a whole "CN=name" component of the Subject; First throws if the script added
        ' no such certificate.
        Dim cert As X509Certificate2 = store.Certificates.Cast(Of X509Certificate2)().First(Function(c) c.Subject.Split(","c).Any(Function(n) n.Trim() = "CN=" & name))
        store.Close()
        Return cert.Subject
    End Function

    ' A new folder holding EVDEREX's build output, TalroTia.ini pointing at the stand-in (or at port),
    ' and eGovIn/apply.zip: folders 0001-0006 with a management file, 0007 without one.
    Public Function NewFolder(Optional ByVal serverPort As Integer = 0) As String
        Dim dir As String = Path.Combine(Work, Guid.NewGuid().ToString("N"))
        Directory.CreateDirectory(Path.Combine(dir, "eGovIn"))
        For Each f As String In Directory.GetFiles(Path.Combine(Root, "002_EVDEREX", "src", "bin", "Debug"))
            File.Copy(f, Path.Combine(dir, Path.GetFileName(f)))
        Next
        Dim ini As String = Path.Combine(dir, "TalroTia.ini")
        File.WriteAllText(ini, Regex.Replace(File.ReadAllText(ini), "URL=.*", "URL=http://127.0.0.1:" & If(serverPort = 0, Port, serverPort) & "/shinsei/"))
        Using z As ZipArchive = ZipFile.Open(Path.Combine(dir, "eGovIn", "apply.zip"), ZipArchiveMode.Create)
            For i As Integer = 1 To 7
                ' Entries are 0001/kousei.xml through 0006/kousei.xml, plus 0007/form.xml.
                Using w As New StreamWriter(z.CreateEntry(i.ToString("0000") & If(i < 7, "/kousei.xml", "/form.xml")).Open())
                    w.Write(If(i < 7, "<構成情報><管理情報><手続名称>テスト手続" & i & "</手続名称><申請者連絡先情報><申請者情報><氏名>申請 太郎</氏名></申請者情報></申請者連絡先情報></管理情報></構成情報>", "<様式/>"))
                End Using
            Next
        End Using
        Return dir
    End Function

    ' Runs EVDEREX in dir and returns RTN_CODE.csv as {code, message}.
    Public Function Run(ByVal dir As String, ByVal ParamArray args() As String) As String()
        ' Each argument is wrapped in double quotes so that a certificate subject with spaces and
        ' commas reaches EVDEREX as a single argument.
        Dim psi As New ProcessStartInfo("mono", "EVDEREX.exe " & String.Join(" ", From a In args Select """" & a & """")) With {
            .UseShellExecute = False, .WorkingDirectory = dir, .RedirectStandardOutput = True}
        psi.EnvironmentVariables("MONO_IOMAP") = "all"
        Using p As Process = Process.Start(psi)
            ' The output is drained before WaitForExit so a full stdout pipe cannot stall the
            ' child process.
            p.StandardOutput.ReadToEnd()
            p.WaitForExit()
        End Using
        Dim line As String = File.ReadAllText(Path.Combine(dir, "eGovOut", "RTN_CODE.csv"), Encoding.GetEncoding("shift_jis"))
        ' Splits at the first comma and strips quotes only from the message, so a file holding
        ' 12,"abc" gives {"12", "abc"}.
        Return {line.Substring(0, line.IndexOf(",")), line.Substring(line.IndexOf(",") + 1).Trim(""""c)}
    End Function

    ' eGovOut/<name>.csv as rows keyed by the header's field names.
    Public Function Csv(ByVal dir As String, ByVal name As String) As List(Of Dictionary(Of String, String))
        Dim lines() As String = File.ReadAllLines(Path.Combine(dir, "eGovOut", name & ".csv"), Encoding.GetEncoding("shift_jis"))
        Dim head() As String = Fields(lines(0))
        ' Each data line becomes a dictionary by position against the header, so a row with fewer
        ' fields than the header throws.
        Return (From l In lines.Skip(1) Let v = Fields(l) Select Enumerable.Range(0, head.Length).ToDictionary(Function(i) head(i), Function(i) v(i))).ToList()
    End Function

    Public Shared Function Fields(ByVal line As String) As String()
        ' Expects every field to be quoted: "a","b" loses its outer quotes and splits on "," into
        ' a and b.
        Return line.Substring(1, line.Length - 2).Split({""","""}, StringSplitOptions.None)
    End Function
End Class
