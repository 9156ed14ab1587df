''' <summary>
''' Decodes an encoded text value. The input is padded to whole four-character Base64 groups, then
''' turned into bytes by a hand-written Base64 decoder. Each byte then has its two nibbles swapped,
''' and the result is read as Shift-JIS text. MyNoDec is the only public entry point.
''' </summary>
Module MyNoEnDec
    Private Const Base64Chars As String = "ABCDEFGHIJKLMNOPQRSTUVWXYZabcdefghijklmnopqrstuvwxyz0123456789+/"

    Public Function MyNoDec(ByVal MyNo As String) As String

        Dim Dec As Byte()
        Dim i As Integer
        Dim mn As Integer

        ' Pads with '=' to a multiple of four: a length of 6 gives mn 2 and appends "==", and a
        ' length of 4 appends nothing.
        mn = Len(MyNo) Mod 4
        If mn > 0 Then MyNo = MyNo + Left("===", 4 - mn)

        Dec = B64Dec(MyNo)

        '上位・下位ニブルを入れ替えます
        For i = 0 To UBound(Dec)
            ' Swaps the nibbles, so &H34 becomes &H43; the high part is a multiple of 16, so the
            ' division never rounds.
            Dec(i) = (Dec(i) And 15) * 16 + (Dec(i) And 240) / 16
        Next

        '文字表現に変換します
        MyNoDec = System.Text.Encoding.GetEncoding("SHIFT-JIS").GetString(Dec)

    End Function
    ''' <summary>
    ''' Each group of four characters builds a 24-bit value, which is split into three bytes. A
    ''' character outside the alphabet, such as '=', adds zero bits and trims one byte. For "QQ==",
    ''' Q is 16, giving &amp;H410000, bytes &amp;H41 0 0, trimmed to &amp;H41.
    ''' </summary>
    Private Function B64Dec(ByVal sData As String) As Byte()

        Dim sBuffer As String = ""
        Dim Ret(0) As Byte
        Dim i As Integer
        Dim lBuffer As Integer
        Dim bTemp(0) As Byte

        Try
            '処理ブロック
            For i = 0 To Len(sData) - 1
                '4文字ごとに初期化
                If i Mod 4 = 0 Then
                    lBuffer = 0
                    sBuffer = ""
                End If
                '文字列の判定
                If InStr(Base64Chars, Mid(sData, i + 1, 1)) > 0 Then
                    'デコード処理
                    lBuffer = lBuffer * (2 ^ 6) + (InStr(Base64Chars, Mid(sData, i + 1, 1)) - 1)
                Else
                    'デコード処理
                    lBuffer = lBuffer * (2 ^ 6)
                    'バッファに=を入れる
                    sBuffer = sBuffer + Mid(sData, i + 1, 1)
                End If
                '4文字読んだか、最終の文字
                If (i Mod 4 = 3) Or (i = Len(sData) - 1) Then
                    '格納域を3バイト拡張する
                    If UBound(bTemp) <= 0 Then
                        ReDim bTemp(2)
                    Else
                        ReDim Preserve bTemp(UBound(bTemp) + 3)
                    End If
                    '格納域にデータをセットする
                    bTemp(UBound(bTemp) - 2) = (lBuffer \ (2 ^ 16)) And (2 ^ 8 - 1)
                    bTemp(UBound(bTemp) - 1) = (lBuffer \ (2 ^ 8)) And (2 ^ 8 - 1)
                    bTemp(UBound(bTemp) - 0) = (lBuffer \ (2 ^ 0)) And (2 ^ 8 - 1)
                    '格納域から=のバイト分を減らす
                    ReDim Preserve bTemp(UBound(bTemp) - Len(sBuffer))
                End If
            Next i

            '戻り値をセットする
            Ret = bTemp.Clone()

        Catch e As Exception
            MsgBox(e.Message)
        End Try

        Return Ret

    End Function
End Module
