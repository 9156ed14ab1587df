''' <summary>
''' Shared constants for the rest of the program: integer result codes, plus relative folder and CSV
''' paths for output, input and downloads. The paths start with "./", so they resolve against the
''' process's current working directory, not the executable's folder. Every OUT_ constant is built
''' by joining OUT_BASE with a file name when compiling, so changing OUT_BASE moves all of the list
''' outputs together.
''' </summary>
Public Class ComCnst
    '--------------------------------------------------
    '   処理関連定数
    '--------------------------------------------------
    '処理結果を示す定数
    Public Const RTN_OK As Integer = 0
    ''' <summary>
    ''' RTN_OK, RTN_NG and RTN_ERR are distinct values (0, -1, -2), so a caller can tell all three
    ''' results apart by comparing against them.
    ''' </summary>
    Public Const RTN_NG As Integer = -1
    Public Const RTN_ERR As Integer = -2
    '出力フォルダ
    Public Const OUT_BASE As String = "./eGovOut/"
    '一覧出力
    Public Const OUT_00 As String = OUT_BASE + "00.csv"
    ''' <summary>
    ''' Each file constant is a compile-time concatenation; for example, OUT_01 evaluates to
    ''' "./eGovOut/01.csv".
    ''' </summary>
    Public Const OUT_01 As String = OUT_BASE + "01.csv"
    Public Const OUT_02 As String = OUT_BASE + "02.csv"
    Public Const OUT_03 As String = OUT_BASE + "03.csv"
    Public Const OUT_04 As String = OUT_BASE + "04.csv"
    Public Const OUT_05 As String = OUT_BASE + "05.csv"
    Public Const OUT_06 As String = OUT_BASE + "06.csv"
    ''' <summary>
    ''' Numbers 07 to 12 and 15 each have underscore-suffixed variants. The suffix is part of the
    ''' file name only, and nothing here ties a variant to its base number.
    ''' </summary>
    Public Const OUT_07_1 As String = OUT_BASE + "07_1.csv"
    Public Const OUT_07_2 As String = OUT_BASE + "07_2.csv"
    Public Const OUT_07_3 As String = OUT_BASE + "07_3.csv"
    Public Const OUT_07_4 As String = OUT_BASE + "07_4.csv"
    Public Const OUT_07_5 As String = OUT_BASE + "07_5.csv"
    Public Const OUT_08_1 As String = OUT_BASE + "08_1.csv"
    Public Const OUT_08_2 As String = OUT_BASE + "08_2.csv"
    Public Const OUT_09_1 As String = OUT_BASE + "09_1.csv"
    Public Const OUT_09_2 As String = OUT_BASE + "09_2.csv"
    Public Const OUT_09_3 As String = OUT_BASE + "09_3.csv"
    Public Const OUT_09_4 As String = OUT_BASE + "09_4.csv"
    Public Const OUT_09_5 As String = OUT_BASE + "09_5.csv"
    Public Const OUT_10_1 As String = OUT_BASE + "10_1.csv"
    Public Const OUT_10_2 As String = OUT_BASE + "10_2.csv"
    Public Const OUT_10_3 As String = OUT_BASE + "10_3.csv"
    Public Const OUT_10_4 As String = OUT_BASE + "10_4.csv"
    Public Const OUT_10_5 As String = OUT_BASE + "10_5.csv"
    Public Const OUT_11_1 As String = OUT_BASE + "11_1.csv"
    Public Const OUT_11_2 As String = OUT_BASE + "11_2.csv"
    Public Const OUT_11_3 As String = OUT_BASE + "11_3.csv"
    Public Const OUT_11_4 As String = OUT_BASE + "11_4.csv"
    Public Const OUT_11_5 As String = OUT_BASE + "11_5.csv"
    Public Const OUT_12_1 As String = OUT_BASE + "12_1.csv"
    Public Const OUT_12_2 As String = OUT_BASE + "12_2.csv"
    Public Const OUT_13 As String = OUT_BASE + "13.csv"
    Public Const OUT_14 As String = OUT_BASE + "14.csv"
    Public Const OUT_15_1 As String = OUT_BASE + "15_1.csv"
    Public Const OUT_15_2 As String = OUT_BASE + "15_2.csv"
    Public Const OUT_15_3 As String = OUT_BASE + "15_3.csv"
    Public Const OUT_15_4 As String = OUT_BASE + "15_4.csv"
    Public Const OUT_16 As String = OUT_BASE + "16.csv"
    Public Const OUT_17 As String = OUT_BASE + "17.csv"
    Public Const OUT_18 As String = OUT_BASE + "18.csv"
    Public Const OUT_19 As String = OUT_BASE + "19.csv"
    Public Const OUT_20 As String = OUT_BASE + "20.csv"
    Public Const OUT_21 As String = OUT_BASE + "21.csv"
    Public Const OUT_22 As String = OUT_BASE + "22.csv"
    Public Const OUT_23 As String = OUT_BASE + "23.csv"
    '入力フォルダ
    Public Const IN_BASE As String = "./eGovIn/"
    'ダウンロードフォルダ
    Public Const DN_BASE As String = "./eGovダウンロード/"
End Class
