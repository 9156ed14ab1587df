' Stand-in for Vc_sig.exe, the program 一括申請処理2 starts (Shell "<appdir>\Vc_sig.exe", no
' arguments, the program's folder current) to make the signature data of one signing pass. It reads
' WKdata\Xlink.txt (line 1 the certificate's Subject, line 2 the time yyyymmddhhnnss, then the
' files signed with the 構成情報) and hands signT.xml, the 構成情報 flmake cut out, to LorneTro's
' LANRAVOCreateSig.a, which signs it and the files with that certificate from the CurrentUser "My"
' store and writes ssig.xml (the document with its 署名情報). WKdata\siglog.txt gets "ok", or "ng"
' and the reason on the next line.
Module Program

    Function Main() As Integer
        AddHandler AppDomain.CurrentDomain.AssemblyResolve, AddressOf FromOwnFolder
        Return Sign()
    End Function

    ' Shell starts this program by a path with "\" separators, which Mono does not take for the
    ' folder to look for LorneTro.dll (and RalnoZo.dll) in: they are loaded from the program's own.
    Private Function FromOwnFolder(ByVal sender As Object, ByVal e As ResolveEventArgs) As Reflection.Assembly
        Dim own As String = Path.GetDirectoryName(Reflection.Assembly.GetExecutingAssembly().Location.Replace("\"c, "/"c))
        Dim f As String = Path.Combine(own, New Reflection.AssemblyName(e.Name).Name & ".dll")
        If File.Exists(f) Then Return Reflection.Assembly.LoadFrom(f)
        Return Nothing
    End Function

    <Runtime.CompilerServices.MethodImpl(Runtime.CompilerServices.MethodImplOptions.NoInlining)>
    Private Function Sign() As Integer
        Dim dir As String = Directory.GetCurrentDirectory()
        Dim status As String = "ng" & vbCrLf
        Dim ret As Integer = -1
        Try
            Dim lines() As String = File.ReadAllLines(Path.Combine(dir, "WKdata", "Xlink.txt"), New UTF8Encoding(False)).
                Select(Function(l) l.Trim(Chr(0), " "c)).ToArray()
            If lines.Length < 3 Then
                status &= "リンケージファイルが不正です"
            Else
                Dim files() As String = lines.Skip(2).Where(Function(l) l <> "").ToArray()
                ret = New LorneTro.LANRAVOCreateSig().a(lines(0), "ID" & lines(1), Path.Combine(dir, "ssig.xml"), Path.Combine(dir, "signT.xml"), files)
                If ret = 0 Then
                    status = "ok" & vbCrLf
                Else
                    status &= "署名できませんでした（証明書：" & lines(0) & "）"
                End If
            End If
        Catch ex As Exception
            status &= ex.Message
        End Try
        File.WriteAllText(Path.Combine(dir, "WKdata", "siglog.txt"), status, New UTF8Encoding(False))
        Return If(ret = 0, 0, 1)
    End Function

End Module
