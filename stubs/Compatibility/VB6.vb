' Stand-in for Microsoft.VisualBasic.Compatibility (VB6 upgrade support, not in Mono): only
' VB6.Format, which 一括申請処理2 calls with "0000", "00", "000" and the VB6 date format
' "yyyymmddhhnnss". VB6 date codes: yyyy/yy year, mm month, dd day, hh hour (24 h), nn minute,
' ss second; numbers take VB's own Format.
Namespace VB6
    Public Module Support
        Public Function Format(ByVal Expression As Object, Optional ByVal Style As String = "") As String
            If TypeOf Expression Is Date Then
                Return CDate(Expression).ToString(DateStyle(Style), Globalization.CultureInfo.InvariantCulture)
            End If
            Return Strings.Format(Expression, Style)
        End Function

        ' Turns the VB6 date codes into .NET ones, letter runs mapped one by one.
        Private Function DateStyle(ByVal Style As String) As String
            Dim sb As New System.Text.StringBuilder()
            For Each c As Char In Style
                Select Case c
                    Case "m"c : sb.Append("M"c)
                    Case "n"c : sb.Append("m"c)
                    Case "h"c : sb.Append("H"c)
                    Case "y"c, "d"c, "s"c : sb.Append(c)
                    Case Else : sb.Append("\"c).Append(c)
                End Select
            Next
            Return sb.ToString()
        End Function
    End Module
End Namespace
