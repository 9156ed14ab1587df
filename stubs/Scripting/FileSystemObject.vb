' Stand-in for the Microsoft Scripting Runtime's FileSystemObject (COM, not to be had here):
' only FileExists, which 一括申請処理2 calls, over System.IO.
Public Class FileSystemObject
    Public Function FileExists(ByVal FileSpec As String) As Boolean
        Return System.IO.File.Exists(FileSpec)
    End Function
End Class
