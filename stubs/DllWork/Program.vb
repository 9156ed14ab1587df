' DllWork.exe <function> <arguments...>: does the work of one function of the Windows DLLs
' 一括申請処理2 declares (flmake.dll, diflmk.dll, diflmk_s.dll, xmlmk.dll, xmlmk_s.dll, zip32s.dll,
' TagAddsDLL.dll), run by their native stand-ins in stubs/native with the program's folder current.
' The exit code is the function's return value.
Module Program

    Function Main(ByVal args() As String) As Integer
        If args.Length = 0 Then Return -99
        Dim a() As String = args.Skip(1).Select(Function(s) s.TrimEnd(Chr(0))).ToArray()
        Select Case args(0)
            Case "crcuts" : Return Flmake.Crcuts(a(0), a(1))
            Case "flmake" : Return Flmake.Flmake()
            Case "diflmk", "diflmk_s" : Return Diflmk.Diflmk()
            Case "xmlmk" : Return Xmlmk.Xmlmk(False)
            Case "xmlmk_s" : Return Xmlmk.Xmlmk(True)
            Case "Zip32s" : Return Zip32s.Zip32s(a(0), a(1))
            Case "TagAdds" : Return TagAddsDLL.TagAdds(CInt(a(0)), a(1), a(2), CInt(a(3)))
            Case "TempInfoSet" : Return TagAddsDLL.TempInfoSet(CInt(a(0)), a(1), a(2), a(3), a(4))
            Case "TransFile" : Return TagAddsDLL.TransFile(CInt(a(0)), a(1), a(2))
        End Select
        Return -99
    End Function

    ' A path as the program built it: '\' separates, as on Windows.
    Function LocalPath(ByVal p As String) As String
        Return p.Replace("\"c, "/"c)
    End Function

    ' Text files the program's XML is kept in: UTF-8 without a byte order mark.
    Friend ReadOnly Utf8 As New UTF8Encoding(False)

End Module
