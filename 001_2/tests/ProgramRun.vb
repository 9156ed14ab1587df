Imports System.Diagnostics

' Runs 2.exe from its start in a prepared copy of its output folder (the program, its settings,
' the stand-ins and the XML folder, as the build leaves them beside the tests), as a user starts
' it: its folder current, MONO_IOMAP=all, under xvfb-run when no display is set.
Public Class ProgramRun
    Implements IDisposable

    Public ReadOnly Dir As String = Path.Combine(Path.GetTempPath(), "ikkatsu-run-" & Guid.NewGuid().ToString("N"))

    Public Sub New()
        Dim src As String = Path.GetDirectoryName(GetType(basXMLAccess).Assembly.Location)
        Directory.CreateDirectory(Dir)
        For Each f As String In Directory.GetFiles(src)
            Dim name As String = Path.GetFileName(f)
            If Not name.StartsWith("xunit", StringComparison.OrdinalIgnoreCase) AndAlso
               Not name.StartsWith("Ikkatsu.Tests", StringComparison.OrdinalIgnoreCase) Then
                File.Copy(f, Path.Combine(Dir, name))
            End If
        Next
        If Directory.Exists(Path.Combine(src, "XML")) Then
            Directory.CreateDirectory(Path.Combine(Dir, "XML"))
            For Each f As String In Directory.GetFiles(Path.Combine(src, "XML"))
                File.Copy(f, Path.Combine(Dir, "XML", Path.GetFileName(f)))
            Next
        End If
    End Sub

    ' Writes the data file where 2.ini's BaseFolder points (the program's folder).
    Public Sub WriteData(ByVal ParamArray lines As String())
        File.WriteAllText(Path.Combine(Dir, "ikkatsubase2.dat"), String.Join(vbCrLf, lines) & vbCrLf, New UTF8Encoding(False))
    End Sub

    ' Runs the program to its end (at most timeoutSec seconds) and returns its exit code.
    Public Function Run(Optional ByVal timeoutSec As Integer = 300) As Integer
        Dim psi As New ProcessStartInfo()
        If String.IsNullOrEmpty(Environment.GetEnvironmentVariable("DISPLAY")) Then
            psi.FileName = "xvfb-run"
            psi.Arguments = "-a mono 2.exe"
        Else
            psi.FileName = "mono"
            psi.Arguments = "2.exe"
        End If
        psi.WorkingDirectory = Dir
        psi.UseShellExecute = False
        psi.EnvironmentVariables("MONO_IOMAP") = "all"
        Using p As Process = Process.Start(psi)
            If Not p.WaitForExit(timeoutSec * 1000) Then
                p.Kill()
                Throw New TimeoutException("2.exe did not end within " & timeoutSec & " s")
            End If
            Return p.ExitCode
        End Using
    End Function

    ' The lines of IKKATSUERR2.CSV (code,message,detail); none when the program wrote none.
    Public Function ErrorLines() As String()
        Dim csv As String = Path.Combine(Dir, "IKKATSUERR2.CSV")
        If Not File.Exists(csv) Then Return New String() {}
        Return File.ReadAllLines(csv)
    End Function

    Public Sub Dispose() Implements IDisposable.Dispose
        Directory.Delete(Dir, True)
    End Sub
End Class
