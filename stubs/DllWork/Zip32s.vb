Imports System.IO.Compression

' The work of zip32s.dll's Zip32s (stubs/native/zip32s.c): adds every file under a folder to a
' ZIP archive, under the folder's own name ("<folder>/<file>"), making the archive when it is
' missing and replacing entries of the same name. One call per case, so the archive holds one
' folder per case.
Module Zip32s

    ' 0 ok; -1 other failure, -2 no folder name or no such folder, -3 the archive cannot be opened.
    Function Zip32s(ByVal folder As String, ByVal zipName As String) As Integer
        Dim dir As String = LocalPath(folder).TrimEnd("/"c)
        If dir = "" OrElse zipName = "" OrElse Not Directory.Exists(dir) Then Return -2
        Dim archive As ZipArchive
        Try
            archive = ZipFile.Open(LocalPath(zipName), ZipArchiveMode.Update)
        Catch ex As Exception
            Return -3
        End Try
        Try
            Using archive
                Dim baseName As String = Path.GetFileName(dir)
                For Each f As String In Directory.GetFiles(dir, "*", SearchOption.AllDirectories)
                    Dim entryName As String = baseName & "/" & f.Substring(dir.Length + 1).Replace("\"c, "/"c)
                    Dim old As ZipArchiveEntry = archive.GetEntry(entryName)
                    If old IsNot Nothing Then old.Delete()
                    archive.CreateEntryFromFile(f, entryName, CompressionLevel.Optimal)
                Next
            End Using
        Catch ex As Exception
            Return -1
        End Try
        Return 0
    End Function

End Module
