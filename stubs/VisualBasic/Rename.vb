Option Strict Off
Option Explicit On

' Stand-in for the Visual Basic runtime's Rename (Microsoft.VisualBasic.FileSystem.Rename), compiled
' into 一括申請処理2 (2.vbproj links this file), whose unqualified Rename calls it then reaches
' first. As on Windows, renaming a file to the name it already has leaves it as it is (basZipMake
' renames each attachment to its own name); Mono's Rename raises "File already exists" there.
' Every other rename is handed on to the runtime's.
Module VBRename
    Public Sub Rename(ByVal OldPath As String, ByVal NewPath As String)
        If String.Equals(OldPath, NewPath, StringComparison.Ordinal) AndAlso System.IO.File.Exists(OldPath) Then Exit Sub
        Microsoft.VisualBasic.FileSystem.Rename(OldPath, NewPath)
    End Sub
End Module
