''' <summary>
''' Builds an in-memory table that pairs form IDs with procedure IDs, and uses it to turn a file
''' name into the procedure ID that serves as that file's folder name. GFlngCreateTetuzukiTable
''' fills the shared array gtypTetuzukiTable and its row count glngTetuzukiTableCount in a fixed
''' order, growing the array block by block. SetTetuzukiTable is the helper for the later blocks.
''' GFlngGetSinFolderName cuts a file name down to a stem, scans the rows in build order and returns
''' the first hit. The table must be built before any lookup; until then the count is zero and no
''' lookup finds a row.
''' </summary>
Module basTetuzukiTable
    '******************************************************************************
    '***
    '********* 共通 ****************************************************************
    '**********************************************************************

    Public Structure T_TetuzukiTable        '手続き
        ''' <summary>
        ''' Procedure ID, the value the lookup hands back as the folder name. Many rows share one
        ''' procedure ID, each with a different form ID, so several file stems can lead to the same
        ''' folder.
        ''' </summary>
        Dim strTetuzukiId As String       '手続きID
        ''' <summary>
        ''' Form ID, the key the lookup compares with a file's stem after both are lowercased. Each
        ''' form ID must be at least ten characters long, because the lookup's prefix test takes its
        ''' first ten characters with Substring.
        ''' </summary>
        Dim strSinseisyoYousikiId As String   '申請書様式ID
    End Structure

    ''' <summary>
    ''' Number of rows in gtypTetuzukiTable and the upper limit of the lookup loop. It is 0 until
    ''' the table is built and 256 afterwards. During the build each resize sets it first, and the
    ''' array size is then derived from it.
    ''' </summary>
    Public glngTetuzukiTableCount As Integer
    ''' <summary>
    ''' Zero-based array of rows, Nothing until the table is built. Row order matters, because the
    ''' lookup returns the first row that matches and ignores the rest.
    ''' </summary>
    Public gtypTetuzukiTable() As T_TetuzukiTable

    ''' <summary>
    ''' Rebuilds the whole table in a fixed order. The first 92 rows go into an array sized once.
    ''' After that, each block sets glngTetuzukiTableCount to idx + 1 + N, where idx is the last
    ''' filled slot and N is the number of rows about to be added. ReDim Preserve then grows the
    ''' array to exactly that size. N must match the rows written before the next resize; if it is
    ''' one too few, the next write goes past the upper bound and raises an error. At the end the
    ''' count is 256 and slots 0 to 255 are all filled.
    ''' </summary>
    Public Sub GFlngCreateTetuzukiTable()

        ' Index of the last row written. After each row is written, idx + 1 equals the number of
        ' rows so far, which is the figure every resize below starts from.
        Dim idx As Integer

        ' Starts at 91 and adds 2 to reach 93. Because ReDim bounds are inclusive, 0 To 93 gives
        ' 94 slots, two more than the 92 rows written before the first trim further down.
        glngTetuzukiTableCount = 91

        glngTetuzukiTableCount = glngTetuzukiTableCount + 2
        ' ReDim without Preserve discards any earlier rows, so calling this method a second time
        ' rebuilds the table instead of appending a second copy to the first.
        ReDim gtypTetuzukiTable(0 To glngTetuzukiTableCount)

        ' Row 0 is written without a prior increment. Every later row increases idx first, so rows
        ' land in consecutive slots with no gaps.
        idx = 0
        ' Row 0. A file named 495000020415029955_01.xml is cut to the stem 495000020415029955,
        ' which equals this form ID. The lookup therefore passes back 4950000020415000 as the
        ' folder name and returns 1.
        With gtypTetuzukiTable(idx)
            .strTetuzukiId = "4950000020415000"
            .strSinseisyoYousikiId = "495000020415029955"
        End With
        idx = idx + 1
        With gtypTetuzukiTable(idx)
            .strTetuzukiId = "4950000005860000"
            .strSinseisyoYousikiId = "495000005860005561"
        End With
        idx = idx + 1
        With gtypTetuzukiTable(idx)
            .strTetuzukiId = "4950000020416000"
            .strSinseisyoYousikiId = "495000020416029956"
        End With
        idx = idx + 1
        With gtypTetuzukiTable(idx)
            .strTetuzukiId = "4950000005895000"
            .strSinseisyoYousikiId = "495000005895005592"
        End With
        idx = idx + 1
        With gtypTetuzukiTable(idx)
            .strTetuzukiId = "4950000020520000"
            .strSinseisyoYousikiId = "495000020520030077"
        End With
        idx = idx + 1
        With gtypTetuzukiTable(idx)
            .strTetuzukiId = "4950000020417000"
            .strSinseisyoYousikiId = "495000020417029957"
        End With
        idx = idx + 1
        With gtypTetuzukiTable(idx)
            .strTetuzukiId = "4950000005896000"
            .strSinseisyoYousikiId = "495000005896005593"
        End With
        idx = idx + 1
        With gtypTetuzukiTable(idx)
            .strTetuzukiId = "4950000020418000"
            .strSinseisyoYousikiId = "495000020418029958"
        End With
        idx = idx + 1
        With gtypTetuzukiTable(idx)
            .strTetuzukiId = "4950000005898000"
            .strSinseisyoYousikiId = "495000005898005595"
        End With
        idx = idx + 1
        With gtypTetuzukiTable(idx)
            .strTetuzukiId = "4950000005634000"
            .strSinseisyoYousikiId = "495000005634005309"
        End With
        idx = idx + 1
        With gtypTetuzukiTable(idx)
            .strTetuzukiId = "4950000005633000"
            .strSinseisyoYousikiId = "495000005633005309"
        End With
        idx = idx + 1
        With gtypTetuzukiTable(idx)
            .strTetuzukiId = "4950000020419000"
            .strSinseisyoYousikiId = "495000020419029959"
        End With
        idx = idx + 1
        With gtypTetuzukiTable(idx)
            .strTetuzukiId = "4950000005907000"
            .strSinseisyoYousikiId = "495000005907005656"
        End With
        idx = idx + 1
        With gtypTetuzukiTable(idx)
            .strTetuzukiId = "4950000005885000"
            .strSinseisyoYousikiId = "495000005885005640"
        End With
        idx = idx + 1
        With gtypTetuzukiTable(idx)
            .strTetuzukiId = "4950000005886000"
            .strSinseisyoYousikiId = "495000005886005641"
        End With
        'V.1.4 追加分 20050308
        idx = idx + 1
        With gtypTetuzukiTable(idx)
            .strTetuzukiId = "4950000020420000"
            .strSinseisyoYousikiId = "495000020420029960"
        End With
        idx = idx + 1
        With gtypTetuzukiTable(idx)
            .strTetuzukiId = "4950000005723000"
            .strSinseisyoYousikiId = "495000005723005419"
        End With
        idx = idx + 1
        ' Rows 17 to 19 share procedure 4950000020423000 with three different form IDs. Any of the
        ' three stems gives the same folder, but the lookup returns a different position for each:
        ' 18, 19 or 20.
        With gtypTetuzukiTable(idx)
            .strTetuzukiId = "4950000020423000"
            .strSinseisyoYousikiId = "495000020423029963"
        End With
        idx = idx + 1
        With gtypTetuzukiTable(idx)
            .strTetuzukiId = "4950000020423000"
            .strSinseisyoYousikiId = "495000020423029964"
        End With
        idx = idx + 1
        With gtypTetuzukiTable(idx)
            .strTetuzukiId = "4950000020423000"
            .strSinseisyoYousikiId = "495000020423029965"
        End With
        idx = idx + 1
        With gtypTetuzukiTable(idx)
            .strTetuzukiId = "4950000005894000"
            .strSinseisyoYousikiId = "495000005894005591"
        End With
        idx = idx + 1
        With gtypTetuzukiTable(idx)
            .strTetuzukiId = "4950000005727000"
            .strSinseisyoYousikiId = "495000005727005422"
        End With
        idx = idx + 1
        With gtypTetuzukiTable(idx)
            .strTetuzukiId = "4950000005728000"
            .strSinseisyoYousikiId = "495000005728005422"
        End With
        idx = idx + 1
        ' Rows 23 and 24 repeat rows 17 and 18 exactly. The scan stops at the first match, so
        ' these form IDs always return 18 and 19 and never reach these rows. They still take up
        ' slots counted in the sizes below.
        With gtypTetuzukiTable(idx)
            .strTetuzukiId = "4950000020423000"
            .strSinseisyoYousikiId = "495000020423029963"
        End With
        idx = idx + 1
        With gtypTetuzukiTable(idx)
            .strTetuzukiId = "4950000020423000"
            .strSinseisyoYousikiId = "495000020423029964"
        End With
        idx = idx + 1
        With gtypTetuzukiTable(idx)
            .strTetuzukiId = "4950000005893000"
            .strSinseisyoYousikiId = "495000005893005590"
        End With
        idx = idx + 1
        With gtypTetuzukiTable(idx)
            .strTetuzukiId = "4950000005861000"
            .strSinseisyoYousikiId = "495000005861005562"
        End With

        idx = idx + 1
        With gtypTetuzukiTable(idx)
            .strTetuzukiId = "4950000005942000"
            .strSinseisyoYousikiId = "495000005942005733"
        End With
        idx = idx + 1
        With gtypTetuzukiTable(idx)
            .strTetuzukiId = "4950000005944000"
            .strSinseisyoYousikiId = "495000005944005735"
        End With
        idx = idx + 1
        With gtypTetuzukiTable(idx)
            .strTetuzukiId = "4950000005946000"
            .strSinseisyoYousikiId = "495000005946005737"
        End With
        idx = idx + 1
        With gtypTetuzukiTable(idx)
            .strTetuzukiId = "4950000005947000"
            .strSinseisyoYousikiId = "495000005947005738"
        End With
        idx = idx + 1
        With gtypTetuzukiTable(idx)
            .strTetuzukiId = "4950000005899000"
            .strSinseisyoYousikiId = "495000005899005596"
        End With
        idx = idx + 1
        With gtypTetuzukiTable(idx)
            .strTetuzukiId = "4950000005897000"
            .strSinseisyoYousikiId = "495000005897005594"
        End With
        idx = idx + 1
        With gtypTetuzukiTable(idx)
            .strTetuzukiId = "4950000020161000"
            .strSinseisyoYousikiId = "495000020161029113"
        End With
        idx = idx + 1
        With gtypTetuzukiTable(idx)
            .strTetuzukiId = "4950000020162000"
            .strSinseisyoYousikiId = "495000020162029115"
        End With
        idx = idx + 1
        With gtypTetuzukiTable(idx)
            .strTetuzukiId = "4950000010528000"
            .strSinseisyoYousikiId = "495000010528009092"
        End With
        idx = idx + 1
        With gtypTetuzukiTable(idx)
            .strTetuzukiId = "4950000020163000"
            .strSinseisyoYousikiId = "495000020163029117"
        End With
        idx = idx + 1
        With gtypTetuzukiTable(idx)
            .strTetuzukiId = "4950000010534000"
            .strSinseisyoYousikiId = "495000010534009096"
        End With
        idx = idx + 1
        With gtypTetuzukiTable(idx)
            .strTetuzukiId = "4950000012353000"
            .strSinseisyoYousikiId = "495000012353011835"
        End With
        idx = idx + 1
        With gtypTetuzukiTable(idx)
            .strTetuzukiId = "4950000012371000"
            .strSinseisyoYousikiId = "495000012371011853"
        End With
        idx = idx + 1
        With gtypTetuzukiTable(idx)
            ' Row 40 adds a second form ID under the same procedure as row 39, so both stems
            ' resolve to folder 4950000012371000.
            .strTetuzukiId = "4950000012371000"
            .strSinseisyoYousikiId = "495000012371011854"
        End With
        idx = idx + 1
        With gtypTetuzukiTable(idx)
            .strTetuzukiId = "4950000012372000"
            .strSinseisyoYousikiId = "495000012372011855"
        End With
        idx = idx + 1
        With gtypTetuzukiTable(idx)
            .strTetuzukiId = "4950000010532000"
            .strSinseisyoYousikiId = "495000010532009094"
        End With
        idx = idx + 1
        With gtypTetuzukiTable(idx)
            .strTetuzukiId = "4950000010533000"
            .strSinseisyoYousikiId = "495000010533009095"
        End With
        idx = idx + 1
        With gtypTetuzukiTable(idx)
            .strTetuzukiId = "4950000012453000"
            .strSinseisyoYousikiId = "495000012453011860"
        End With
        idx = idx + 1
        ' Rows 44 and 45 are identical. A matching stem returns 45, the position of the earlier
        ' row, and this row is never the hit.
        With gtypTetuzukiTable(idx)
            .strTetuzukiId = "4950000012453000"
            .strSinseisyoYousikiId = "495000012453011860"
        End With
        idx = idx + 1
        With gtypTetuzukiTable(idx)
            .strTetuzukiId = "4950000012373000"
            .strSinseisyoYousikiId = "495000012373011856"
        End With
        idx = idx + 1
        With gtypTetuzukiTable(idx)
            .strTetuzukiId = "4950000012374000"
            .strSinseisyoYousikiId = "495000012374011857"
        End With
        idx = idx + 1
        With gtypTetuzukiTable(idx)
            .strTetuzukiId = "4950000012374000"
            .strSinseisyoYousikiId = "495000012374011858"
        End With
        'V.1.4 追加分 20060308
        idx = idx + 1
        With gtypTetuzukiTable(idx)
            .strTetuzukiId = "4950019900028000"
            .strSinseisyoYousikiId = "495001902801810004"
        End With
        idx = idx + 1
        ' Row 50 repeats row 46. A stem equal to this form ID returns 47 and the scan never gets
        ' this far.
        With gtypTetuzukiTable(idx)
            .strTetuzukiId = "4950000012373000"
            .strSinseisyoYousikiId = "495000012373011856"
        End With
        idx = idx + 1
        With gtypTetuzukiTable(idx)
            .strTetuzukiId = "4950000020325000"
            .strSinseisyoYousikiId = "495000020325029841"
        End With
        idx = idx + 1
        With gtypTetuzukiTable(idx)
            .strTetuzukiId = "4950000020447000"
            .strSinseisyoYousikiId = "495000020447029989"
        End With
        idx = idx + 1
        With gtypTetuzukiTable(idx)
            .strTetuzukiId = "4950000020326000"
            .strSinseisyoYousikiId = "495000020326029842"
        End With
        idx = idx + 1
        With gtypTetuzukiTable(idx)
            .strTetuzukiId = "4950000020448000"
            .strSinseisyoYousikiId = "495000020448029990"
        End With
        idx = idx + 1
        With gtypTetuzukiTable(idx)
            .strTetuzukiId = "4950000020327000"
            .strSinseisyoYousikiId = "495000020327029843"
        End With
        idx = idx + 1
        With gtypTetuzukiTable(idx)
            .strTetuzukiId = "4950000020327000"
            .strSinseisyoYousikiId = "495000020327029844"
        End With
        idx = idx + 1
        With gtypTetuzukiTable(idx)
            .strTetuzukiId = "4950000020328000"
            .strSinseisyoYousikiId = "495000020328029845"
        End With
        idx = idx + 1
        With gtypTetuzukiTable(idx)
            .strTetuzukiId = "4950000020329000"
            .strSinseisyoYousikiId = "495000020329029846"
        End With
        idx = idx + 1
        With gtypTetuzukiTable(idx)
            .strTetuzukiId = "4950000020332000"
            .strSinseisyoYousikiId = "495000020332029849"
        End With
        idx = idx + 1
        With gtypTetuzukiTable(idx)
            .strTetuzukiId = "4950000020332000"
            .strSinseisyoYousikiId = "495000020332029850"
        End With

        idx = idx + 1
        With gtypTetuzukiTable(idx)
            .strTetuzukiId = "4950000020431000"
            .strSinseisyoYousikiId = "495000020431029971"
        End With
        idx = idx + 1
        With gtypTetuzukiTable(idx)
            .strTetuzukiId = "4950000020431000"
            .strSinseisyoYousikiId = "495000020431029972"
        End With
        idx = idx + 1
        With gtypTetuzukiTable(idx)
            .strTetuzukiId = "4950000020456000"
            .strSinseisyoYousikiId = "495000020456030001"
        End With
        idx = idx + 1
        With gtypTetuzukiTable(idx)
            .strTetuzukiId = "4950000020456000"
            .strSinseisyoYousikiId = "495000020456030002"
        End With
        idx = idx + 1
        With gtypTetuzukiTable(idx)
            .strTetuzukiId = "4950000020333000"
            .strSinseisyoYousikiId = "495000020333029851"
        End With
        idx = idx + 1
        With gtypTetuzukiTable(idx)
            .strTetuzukiId = "4950000020334000"
            .strSinseisyoYousikiId = "495000020334029852"
        End With
        idx = idx + 1
        With gtypTetuzukiTable(idx)
            .strTetuzukiId = "4950000020376000"
            .strSinseisyoYousikiId = "495000020376029912"
        End With
        idx = idx + 1
        With gtypTetuzukiTable(idx)
            .strTetuzukiId = "4950000020376000"
            .strSinseisyoYousikiId = "495000020376029913"
        End With

        idx = idx + 1
        With gtypTetuzukiTable(idx)
            .strTetuzukiId = "4950000020457000"
            .strSinseisyoYousikiId = "495000020457030003"
        End With
        idx = idx + 1
        With gtypTetuzukiTable(idx)
            .strTetuzukiId = "4950000020457000"
            .strSinseisyoYousikiId = "495000020457030004"
        End With
        idx = idx + 1
        With gtypTetuzukiTable(idx)
            .strTetuzukiId = "4950000020377000"
            .strSinseisyoYousikiId = "495000020377029914"
        End With
        idx = idx + 1
        With gtypTetuzukiTable(idx)
            .strTetuzukiId = "4950000020337000"
            .strSinseisyoYousikiId = "495000020337029856"
        End With
        idx = idx + 1
        With gtypTetuzukiTable(idx)
            .strTetuzukiId = "4950000020337000"
            .strSinseisyoYousikiId = "495000020337029857"
        End With

        idx = idx + 1
        With gtypTetuzukiTable(idx)
            .strTetuzukiId = "4950000020432000"
            .strSinseisyoYousikiId = "495000020432029973"
        End With
        idx = idx + 1
        With gtypTetuzukiTable(idx)
            .strTetuzukiId = "4950000020432000"
            .strSinseisyoYousikiId = "495000020432029974"
        End With

        idx = idx + 1
        With gtypTetuzukiTable(idx)
            .strTetuzukiId = "4950000020458000"
            .strSinseisyoYousikiId = "495000020458030005"
        End With
        idx = idx + 1
        With gtypTetuzukiTable(idx)
            .strTetuzukiId = "4950000020458000"
            .strSinseisyoYousikiId = "495000020458030006"
        End With

        idx = idx + 1
        With gtypTetuzukiTable(idx)
            .strTetuzukiId = "4950000020338000"
            .strSinseisyoYousikiId = "495000020338029858"
        End With
        idx = idx + 1
        With gtypTetuzukiTable(idx)
            .strTetuzukiId = "4950000020338000"
            .strSinseisyoYousikiId = "495000020338029859"
        End With

        idx = idx + 1
        With gtypTetuzukiTable(idx)
            .strTetuzukiId = "4950000020433000"
            .strSinseisyoYousikiId = "495000020433029975"
        End With
        idx = idx + 1
        With gtypTetuzukiTable(idx)
            .strTetuzukiId = "4950000020433000"
            .strSinseisyoYousikiId = "495000020433029976"
        End With
        idx = idx + 1
        With gtypTetuzukiTable(idx)
            .strTetuzukiId = "4950000020455000"
            .strSinseisyoYousikiId = "495000020455029999"
        End With
        idx = idx + 1
        With gtypTetuzukiTable(idx)
            .strTetuzukiId = "4950000020455000"
            .strSinseisyoYousikiId = "495000020455030000"
        End With
        idx = idx + 1
        With gtypTetuzukiTable(idx)
            .strTetuzukiId = "4950000020370000"
            .strSinseisyoYousikiId = "495000020370029901"
        End With
        idx = idx + 1
        With gtypTetuzukiTable(idx)
            .strTetuzukiId = "4950000020370000"
            .strSinseisyoYousikiId = "495000020370029902"
        End With
        idx = idx + 1
        With gtypTetuzukiTable(idx)
            .strTetuzukiId = "4950000020449000"
            .strSinseisyoYousikiId = "495000020449029991"
        End With
        idx = idx + 1
        With gtypTetuzukiTable(idx)
            .strTetuzukiId = "4950000020449000"
            .strSinseisyoYousikiId = "495000020449029992"
        End With
        idx = idx + 1
        With gtypTetuzukiTable(idx)
            .strTetuzukiId = "4950000020372000"
            .strSinseisyoYousikiId = "495000020372029905"
        End With
        idx = idx + 1
        With gtypTetuzukiTable(idx)
            .strTetuzukiId = "4950000020372000"
            .strSinseisyoYousikiId = "495000020372029906"
        End With
        idx = idx + 1
        ' Rows 90 and 91 use lowercase words instead of digit strings as form IDs. Both sides are
        ' lowercased before comparing, so a file named TorisageIrai.XML, which contains no _01, is
        ' cut at its period to torisageirai. It resolves to 9990000000000003 with result 91.
        With gtypTetuzukiTable(idx)
            .strTetuzukiId = "9990000000000003"
            .strSinseisyoYousikiId = "torisageirai"
        End With
        idx = idx + 1
        ' This word key has 15 characters, so it still meets the ten-character minimum that the
        ' lookup's Substring(0, 10) needs. The shortest key in the table, the one in the row
        ' above, has 12.
        With gtypTetuzukiTable(idx)
            .strTetuzukiId = "9990000000000008"
            .strSinseisyoYousikiId = "torisageshinsei"
        End With
        ' idx is 91 here after 92 rows. The count becomes 91 + 1 + 1 = 93: the rows written so far
        ' plus the single row added next. Every later block sizes itself with this same idx + 1 +
        ' N pattern.
        glngTetuzukiTableCount = idx + 1 + 1

        ' Preserve keeps rows 0 to 91. The new upper bound of 92 is below the original 93, so the
        ' unused last slot is dropped and the array length again equals the count.
        ReDim Preserve gtypTetuzukiTable(0 To glngTetuzukiTableCount - 1)
        ' Row 92 fills the one slot the count above reserved.
        idx = idx + 1
        With gtypTetuzukiTable(idx)
            .strTetuzukiId = "4950000020451000"
            .strSinseisyoYousikiId = "495000020451029995"
        End With

        'V.1.7 追加分 20150320
        glngTetuzukiTableCount = idx + 1 + 11

        ' The count was set to 92 + 1 + 11 = 104, so the array now runs from 0 to 103. Exactly 11
        ' rows follow, ending at row 103. They come as five pairs sharing a procedure ID plus one
        ' single row.
        ReDim Preserve gtypTetuzukiTable(0 To glngTetuzukiTableCount - 1)
        idx = idx + 1
        With gtypTetuzukiTable(idx)
            .strTetuzukiId = "4950000020626000"
            .strSinseisyoYousikiId = "495000020626030271"
        End With
        idx = idx + 1
        With gtypTetuzukiTable(idx)
            .strTetuzukiId = "4950000020626000"
            .strSinseisyoYousikiId = "495000020626030272"
        End With

        idx = idx + 1
        With gtypTetuzukiTable(idx)
            .strTetuzukiId = "4950000020627000"
            .strSinseisyoYousikiId = "495000020627030273"
        End With
        idx = idx + 1
        With gtypTetuzukiTable(idx)
            .strTetuzukiId = "4950000020627000"
            .strSinseisyoYousikiId = "495000020627030274"
        End With

        idx = idx + 1
        With gtypTetuzukiTable(idx)
            .strTetuzukiId = "4950000020628000"
            .strSinseisyoYousikiId = "495000020628030275"
        End With
        idx = idx + 1
        With gtypTetuzukiTable(idx)
            .strTetuzukiId = "4950000020628000"
            .strSinseisyoYousikiId = "495000020628030276"
        End With

        idx = idx + 1
        With gtypTetuzukiTable(idx)
            .strTetuzukiId = "4950000020629000"
            .strSinseisyoYousikiId = "495000020629030277"
        End With
        idx = idx + 1
        With gtypTetuzukiTable(idx)
            .strTetuzukiId = "4950000020629000"
            .strSinseisyoYousikiId = "495000020629030278"
        End With

        idx = idx + 1
        With gtypTetuzukiTable(idx)
            .strTetuzukiId = "4950000020630000"
            .strSinseisyoYousikiId = "495000020630030279"
        End With

        idx = idx + 1
        With gtypTetuzukiTable(idx)
            .strTetuzukiId = "4950000020631000"
            .strSinseisyoYousikiId = "495000020631030280"
        End With
        idx = idx + 1
        With gtypTetuzukiTable(idx)
            .strTetuzukiId = "4950000020631000"
            .strSinseisyoYousikiId = "495000020631030281"
        End With

        'V.1.8 追加分 20150422
        glngTetuzukiTableCount = idx + 1 + 7

        ' The count is 103 + 1 + 7 = 111, giving slots 0 to 110 for the seven rows below. Each row
        ' has its own procedure ID.
        ReDim Preserve gtypTetuzukiTable(0 To glngTetuzukiTableCount - 1)
        idx = idx + 1
        ' The seven form IDs in this block end alike but differ in their middle digits. The lookup
        ' compares whole strings, so each stem finds only its own row.
        With gtypTetuzukiTable(idx)
            .strTetuzukiId = "4950000020582000"
            .strSinseisyoYousikiId = "495000020582030137"
        End With

        idx = idx + 1
        With gtypTetuzukiTable(idx)
            .strTetuzukiId = "4950000020583000"
            .strSinseisyoYousikiId = "495000020583030137"
        End With

        idx = idx + 1
        With gtypTetuzukiTable(idx)
            .strTetuzukiId = "4950000020587000"
            .strSinseisyoYousikiId = "495000020587030137"
        End With

        idx = idx + 1
        With gtypTetuzukiTable(idx)
            .strTetuzukiId = "4950000020588000"
            .strSinseisyoYousikiId = "495000020588030137"
        End With

        idx = idx + 1
        With gtypTetuzukiTable(idx)
            .strTetuzukiId = "4950000020584000"
            .strSinseisyoYousikiId = "495000020584030137"
        End With

        idx = idx + 1
        With gtypTetuzukiTable(idx)
            .strTetuzukiId = "4950000020585000"
            .strSinseisyoYousikiId = "495000020585030137"
        End With

        idx = idx + 1
        With gtypTetuzukiTable(idx)
            .strTetuzukiId = "4950000020586000"
            .strSinseisyoYousikiId = "495000020586030137"
        End With

        'V.1.8 追加分 20150518
        glngTetuzukiTableCount = idx + 1 + 4
        ' The count is 110 + 1 + 4 = 115, giving slots 0 to 114 for the four rows that follow.
        ReDim Preserve gtypTetuzukiTable(0 To glngTetuzukiTableCount - 1)

        idx = idx + 1
        With gtypTetuzukiTable(idx)
            .strTetuzukiId = "4950000020562000"
            .strSinseisyoYousikiId = "495000020562030122"
        End With

        idx = idx + 1
        With gtypTetuzukiTable(idx)
            .strTetuzukiId = "4950000020563000"
            .strSinseisyoYousikiId = "495000020563030122"
        End With

        idx = idx + 1
        With gtypTetuzukiTable(idx)
            .strTetuzukiId = "4950000020565000"
            .strSinseisyoYousikiId = "495000020565030124"
        End With

        idx = idx + 1
        With gtypTetuzukiTable(idx)
            .strTetuzukiId = "4950000020566000"
            .strSinseisyoYousikiId = "495000020566030124"
        End With

        'V.1.9 追加分 20150721
        glngTetuzukiTableCount = idx + 1 + 6
        ' The count is 114 + 1 + 6 = 121, giving slots 0 to 120. Only three rows follow before the
        ' next commented group. The six counted here also cover that group's three rows, because
        ' that group has no resize of its own.
        ReDim Preserve gtypTetuzukiTable(0 To glngTetuzukiTableCount - 1)
        idx = idx + 1
        With gtypTetuzukiTable(idx)
            .strTetuzukiId = "4950000020581000"
            .strSinseisyoYousikiId = "495000020581030134"
        End With
        idx = idx + 1
        With gtypTetuzukiTable(idx)
            .strTetuzukiId = "4950000020581000"
            .strSinseisyoYousikiId = "495000020581030135"
        End With
        idx = idx + 1
        With gtypTetuzukiTable(idx)
            .strTetuzukiId = "4950000020581000"
            .strSinseisyoYousikiId = "495000020581030136"
        End With

        'H28.1.7 追加
        idx = idx + 1
        ' No resize comes before this group. Rows 118 to 120 use room reserved by the block above,
        ' so adding a row here also means raising that block's 6; otherwise the write after row
        ' 120 goes out of bounds.
        With gtypTetuzukiTable(idx)
            .strTetuzukiId = "4950000020646000"
            .strSinseisyoYousikiId = "495000020646030297"
        End With
        idx = idx + 1
        With gtypTetuzukiTable(idx)
            .strTetuzukiId = "4950000020646000"
            .strSinseisyoYousikiId = "495000020646030298"
        End With
        idx = idx + 1
        With gtypTetuzukiTable(idx)
            .strTetuzukiId = "4950000020646000"
            .strSinseisyoYousikiId = "495000020646030299"
        End With

        'H28.3.22 追加
        glngTetuzukiTableCount = idx + 1 + 14
        ' The count is 120 + 1 + 14 = 135, giving slots 0 to 134 for fourteen rows.
        ReDim Preserve gtypTetuzukiTable(0 To glngTetuzukiTableCount - 1)
        idx = idx + 1
        With gtypTetuzukiTable(idx)
            .strTetuzukiId = "4950000020660000"
            .strSinseisyoYousikiId = "495000020660030310"
        End With
        idx = idx + 1
        With gtypTetuzukiTable(idx)
            .strTetuzukiId = "4950000020660000"
            .strSinseisyoYousikiId = "495000020660030311"
        End With
        idx = idx + 1
        With gtypTetuzukiTable(idx)
            .strTetuzukiId = "4950000020661000"
            .strSinseisyoYousikiId = "495000020661030312"
        End With
        idx = idx + 1
        With gtypTetuzukiTable(idx)
            .strTetuzukiId = "4950000020661000"
            .strSinseisyoYousikiId = "495000020661030313"
        End With
        idx = idx + 1
        With gtypTetuzukiTable(idx)
            .strTetuzukiId = "4950000020663000"
            .strSinseisyoYousikiId = "495000020663030315"
        End With
        idx = idx + 1
        With gtypTetuzukiTable(idx)
            .strTetuzukiId = "4950000020663000"
            .strSinseisyoYousikiId = "495000020663030316"
        End With
        idx = idx + 1
        With gtypTetuzukiTable(idx)
            .strTetuzukiId = "4950000020664000"
            .strSinseisyoYousikiId = "495000020664030317"
        End With
        idx = idx + 1
        With gtypTetuzukiTable(idx)
            .strTetuzukiId = "4950000020664000"
            .strSinseisyoYousikiId = "495000020664030318"
        End With
        idx = idx + 1
        With gtypTetuzukiTable(idx)
            .strTetuzukiId = "4950000020665000"
            .strSinseisyoYousikiId = "495000020665030319"
        End With
        idx = idx + 1
        With gtypTetuzukiTable(idx)
            .strTetuzukiId = "4950000020666000"
            .strSinseisyoYousikiId = "495000020666030320"
        End With
        idx = idx + 1
        With gtypTetuzukiTable(idx)
            .strTetuzukiId = "4950000020666000"
            .strSinseisyoYousikiId = "495000020666030321"
        End With
        idx = idx + 1
        With gtypTetuzukiTable(idx)
            .strTetuzukiId = "4950000020667000"
            .strSinseisyoYousikiId = "495000020667030322"
        End With
        idx = idx + 1
        With gtypTetuzukiTable(idx)
            .strTetuzukiId = "4950000020667000"
            .strSinseisyoYousikiId = "495000020667030323"
        End With
        idx = idx + 1
        With gtypTetuzukiTable(idx)
            .strTetuzukiId = "4950000020685000"
            .strSinseisyoYousikiId = "495000020685030450"
        End With

        'H28.7.1 追加
        glngTetuzukiTableCount = idx + 1 + 7
        ' The count is 134 + 1 + 7 = 142, giving slots 0 to 141.
        ReDim Preserve gtypTetuzukiTable(0 To glngTetuzukiTableCount - 1)
        idx = idx + 1
        With gtypTetuzukiTable(idx)
            ' Seven procedures follow, one form ID each. The form IDs share their last digits but
            ' differ before them, so every stem lands on its own row.
            .strTetuzukiId = "4950000020647000"
            .strSinseisyoYousikiId = "495000020647030300"
        End With
        idx = idx + 1
        With gtypTetuzukiTable(idx)
            .strTetuzukiId = "4950000020648000"
            .strSinseisyoYousikiId = "495000020648030300"
        End With
        idx = idx + 1
        With gtypTetuzukiTable(idx)
            .strTetuzukiId = "4950000020649000"
            .strSinseisyoYousikiId = "495000020649030300"
        End With
        idx = idx + 1
        With gtypTetuzukiTable(idx)
            .strTetuzukiId = "4950000020650000"
            .strSinseisyoYousikiId = "495000020650030300"
        End With
        idx = idx + 1
        With gtypTetuzukiTable(idx)
            .strTetuzukiId = "4950000020651000"
            .strSinseisyoYousikiId = "495000020651030300"
        End With
        idx = idx + 1
        With gtypTetuzukiTable(idx)
            .strTetuzukiId = "4950000020652000"
            .strSinseisyoYousikiId = "495000020652030300"
        End With
        idx = idx + 1
        With gtypTetuzukiTable(idx)
            .strTetuzukiId = "4950000020653000"
            .strSinseisyoYousikiId = "495000020653030300"
        End With

        'H28.9.30 追加
        glngTetuzukiTableCount = idx + 1 + 17
        ' The count is 141 + 1 + 17 = 159, giving slots 0 to 158.
        ReDim Preserve gtypTetuzukiTable(0 To glngTetuzukiTableCount - 1)
        idx = idx + 1
        With gtypTetuzukiTable(idx)
            .strTetuzukiId = "4950000020711000"
            .strSinseisyoYousikiId = "495000020711030508"
        End With
        idx = idx + 1
        With gtypTetuzukiTable(idx)
            .strTetuzukiId = "4950000020712000"
            .strSinseisyoYousikiId = "495000020712030508"
        End With
        idx = idx + 1
        With gtypTetuzukiTable(idx)
            .strTetuzukiId = "4950000020714000"
            .strSinseisyoYousikiId = "495000020714030511"
        End With
        idx = idx + 1
        With gtypTetuzukiTable(idx)
            .strTetuzukiId = "4950000020715000"
            .strSinseisyoYousikiId = "495000020715030511"
        End With
        idx = idx + 1
        With gtypTetuzukiTable(idx)
            .strTetuzukiId = "4950000020718000"
            .strSinseisyoYousikiId = "495000020718030515"
        End With
        idx = idx + 1
        With gtypTetuzukiTable(idx)
            .strTetuzukiId = "4950000020718000"
            .strSinseisyoYousikiId = "495000020718030516"
        End With
        idx = idx + 1
        With gtypTetuzukiTable(idx)
            .strTetuzukiId = "4950000020718000"
            .strSinseisyoYousikiId = "495000020718030517"
        End With
        idx = idx + 1
        With gtypTetuzukiTable(idx)
            .strTetuzukiId = "4950000020721000"
            .strSinseisyoYousikiId = "495000020721030520"
        End With
        idx = idx + 1
        With gtypTetuzukiTable(idx)
            .strTetuzukiId = "4950000020721000"
            .strSinseisyoYousikiId = "495000020721030521"
        End With
        idx = idx + 1
        With gtypTetuzukiTable(idx)
            .strTetuzukiId = "4950000020721000"
            .strSinseisyoYousikiId = "495000020721030522"
        End With
        idx = idx + 1
        With gtypTetuzukiTable(idx)
            .strTetuzukiId = "4950000020722000"
            .strSinseisyoYousikiId = "495000020722030523"
        End With
        idx = idx + 1
        With gtypTetuzukiTable(idx)
            .strTetuzukiId = "4950000020723000"
            .strSinseisyoYousikiId = "495000020723030523"
        End With
        idx = idx + 1
        With gtypTetuzukiTable(idx)
            .strTetuzukiId = "4950000020724000"
            .strSinseisyoYousikiId = "495000020724030523"
        End With
        idx = idx + 1
        With gtypTetuzukiTable(idx)
            .strTetuzukiId = "4950000020725000"
            .strSinseisyoYousikiId = "495000020725030523"
        End With
        idx = idx + 1
        With gtypTetuzukiTable(idx)
            .strTetuzukiId = "4950000020726000"
            .strSinseisyoYousikiId = "495000020726030523"
        End With
        idx = idx + 1
        With gtypTetuzukiTable(idx)
            .strTetuzukiId = "4950000020727000"
            .strSinseisyoYousikiId = "495000020727030523"
        End With
        idx = idx + 1
        With gtypTetuzukiTable(idx)
            .strTetuzukiId = "4950000020728000"
            .strSinseisyoYousikiId = "495000020728030523"
        End With

        'H29.3.1 追加
        glngTetuzukiTableCount = idx + 1 + 18
        ' The count is 158 + 1 + 18 = 177, giving slots 0 to 176.
        ReDim Preserve gtypTetuzukiTable(0 To glngTetuzukiTableCount - 1)
        idx = idx + 1
        With gtypTetuzukiTable(idx)
            .strTetuzukiId = "4950000020788000"
            .strSinseisyoYousikiId = "495000020788030534"
        End With
        idx = idx + 1
        With gtypTetuzukiTable(idx)
            .strTetuzukiId = "4950000020789000"
            .strSinseisyoYousikiId = "495000020789030535"
        End With
        idx = idx + 1
        With gtypTetuzukiTable(idx)
            .strTetuzukiId = "4950000020789000"
            .strSinseisyoYousikiId = "495000020789030536"
        End With
        idx = idx + 1
        With gtypTetuzukiTable(idx)
            .strTetuzukiId = "4950000020790000"
            .strSinseisyoYousikiId = "495000020790030537"
        End With
        idx = idx + 1
        With gtypTetuzukiTable(idx)
            .strTetuzukiId = "4950000020790000"
            .strSinseisyoYousikiId = "495000020790030538"
        End With
        idx = idx + 1
        With gtypTetuzukiTable(idx)
            .strTetuzukiId = "4950000020791000"
            .strSinseisyoYousikiId = "495000020791030539"
        End With
        idx = idx + 1
        With gtypTetuzukiTable(idx)
            .strTetuzukiId = "4950000020792000"
            .strSinseisyoYousikiId = "495000020792030540"
        End With
        idx = idx + 1
        With gtypTetuzukiTable(idx)
            .strTetuzukiId = "4950000020793000"
            .strSinseisyoYousikiId = "495000020793030541"
        End With
        idx = idx + 1
        With gtypTetuzukiTable(idx)
            .strTetuzukiId = "4950000020793000"
            .strSinseisyoYousikiId = "495000020793030542"
        End With
        idx = idx + 1
        With gtypTetuzukiTable(idx)
            .strTetuzukiId = "4950000020794000"
            .strSinseisyoYousikiId = "495000020794030543"
        End With
        idx = idx + 1
        With gtypTetuzukiTable(idx)
            .strTetuzukiId = "4950000020794000"
            .strSinseisyoYousikiId = "495000020794030544"
        End With
        idx = idx + 1
        With gtypTetuzukiTable(idx)
            .strTetuzukiId = "4950000020795000"
            .strSinseisyoYousikiId = "495000020795030545"
        End With
        idx = idx + 1
        With gtypTetuzukiTable(idx)
            .strTetuzukiId = "4950000020796000"
            .strSinseisyoYousikiId = "495000020796030546"
        End With
        idx = idx + 1
        With gtypTetuzukiTable(idx)
            .strTetuzukiId = "4950000020797000"
            .strSinseisyoYousikiId = "495000020797030547"
        End With
        idx = idx + 1
        With gtypTetuzukiTable(idx)
            .strTetuzukiId = "4950000020797000"
            .strSinseisyoYousikiId = "495000020797030548"
        End With
        idx = idx + 1
        With gtypTetuzukiTable(idx)
            .strTetuzukiId = "4950000020798000"
            .strSinseisyoYousikiId = "495000020798030549"
        End With
        idx = idx + 1
        With gtypTetuzukiTable(idx)
            .strTetuzukiId = "4950000020799000"
            .strSinseisyoYousikiId = "495000020799030550"
        End With
        idx = idx + 1
        With gtypTetuzukiTable(idx)
            .strTetuzukiId = "4950000020799000"
            .strSinseisyoYousikiId = "495000020799030551"
        End With

        'H31.2.14 追加
        glngTetuzukiTableCount = idx + 1 + 1
        ' The count is 176 + 1 + 1 = 178, giving slots 0 to 177 for a single row.
        ReDim Preserve gtypTetuzukiTable(0 To glngTetuzukiTableCount - 1)
        idx = idx + 1
        With gtypTetuzukiTable(idx)
            ' Row 177. Its form ID begins 4950019029, not the prefix the lookup tests specially,
            ' so only an exact stem match reaches it.
            .strTetuzukiId = "4950019900029000"
            .strSinseisyoYousikiId = "495001902901810004"
        End With

        '原票届書 165023/17〜20
        glngTetuzukiTableCount = idx + 1 + 4
        ' The count is 177 + 1 + 4 = 182, giving slots 0 to 181.
        ReDim Preserve gtypTetuzukiTable(0 To glngTetuzukiTableCount - 1)

        idx = idx + 1
        ' Row 178 is the row on which every prefix hit described in the lookup stops. The lookup
        ' therefore returns 179 both for this form ID and for those of the three rows after it.
        With gtypTetuzukiTable(idx)
            .strTetuzukiId = "4950019900032000"
            .strSinseisyoYousikiId = "495001903201810004"
        End With

        idx = idx + 1
        With gtypTetuzukiTable(idx)
            .strTetuzukiId = "4950019900032000"
            .strSinseisyoYousikiId = "495001903202810017"
        End With

        idx = idx + 1
        With gtypTetuzukiTable(idx)
            .strTetuzukiId = "4950019900032000"
            .strSinseisyoYousikiId = "495001903203810018"
        End With

        idx = idx + 1
        With gtypTetuzukiTable(idx)
            .strTetuzukiId = "4950019900032000"
            .strSinseisyoYousikiId = "495001903244810019"
        End With

        'R1.6.21 追加
        glngTetuzukiTableCount = idx + 1 + 6
        ' The count is 181 + 1 + 6 = 188, giving slots 0 to 187.
        ReDim Preserve gtypTetuzukiTable(0 To glngTetuzukiTableCount - 1)
        idx = idx + 1
        With gtypTetuzukiTable(idx)
            .strTetuzukiId = "4950000020826000"
            .strSinseisyoYousikiId = "495000020826030628"
        End With
        idx = idx + 1
        With gtypTetuzukiTable(idx)
            .strTetuzukiId = "4950000020826000"
            .strSinseisyoYousikiId = "495000020826030629"
        End With
        idx = idx + 1
        With gtypTetuzukiTable(idx)
            .strTetuzukiId = "4950000020826000"
            .strSinseisyoYousikiId = "495000020826030630"
        End With
        idx = idx + 1
        With gtypTetuzukiTable(idx)
            .strTetuzukiId = "4950000020827000"
            .strSinseisyoYousikiId = "495000020827030631"
        End With
        idx = idx + 1
        With gtypTetuzukiTable(idx)
            .strTetuzukiId = "4950000020827000"
            .strSinseisyoYousikiId = "495000020827030632"
        End With
        idx = idx + 1
        With gtypTetuzukiTable(idx)
            .strTetuzukiId = "4950000020827000"
            .strSinseisyoYousikiId = "495000020827030633"
        End With

        'R2.2.13 追加
        glngTetuzukiTableCount = idx + 1 + 11
        ' The count is 187 + 1 + 11 = 199, giving slots 0 to 198.
        ReDim Preserve gtypTetuzukiTable(0 To glngTetuzukiTableCount - 1)
        idx = idx + 1
        With gtypTetuzukiTable(idx)
            .strTetuzukiId = "4950000020828000"
            .strSinseisyoYousikiId = "495000020828030634"
        End With
        idx = idx + 1
        With gtypTetuzukiTable(idx)
            .strTetuzukiId = "4950000020829000"
            .strSinseisyoYousikiId = "495000020829030634"
        End With
        idx = idx + 1
        With gtypTetuzukiTable(idx)
            .strTetuzukiId = "4950000020830000"
            .strSinseisyoYousikiId = "495000020830030634"
        End With
        idx = idx + 1
        With gtypTetuzukiTable(idx)
            .strTetuzukiId = "4950000020831000"
            .strSinseisyoYousikiId = "495000020831030634"
        End With
        idx = idx + 1
        With gtypTetuzukiTable(idx)
            .strTetuzukiId = "4950000020832000"
            .strSinseisyoYousikiId = "495000020832030634"
        End With
        idx = idx + 1
        With gtypTetuzukiTable(idx)
            .strTetuzukiId = "4950000020833000"
            .strSinseisyoYousikiId = "495000020833030634"
        End With
        idx = idx + 1
        With gtypTetuzukiTable(idx)
            .strTetuzukiId = "4950000020834000"
            .strSinseisyoYousikiId = "495000020834030634"
        End With
        idx = idx + 1
        With gtypTetuzukiTable(idx)
            .strTetuzukiId = "4950000020837000"
            .strSinseisyoYousikiId = "495000020837030648"
        End With
        idx = idx + 1
        With gtypTetuzukiTable(idx)
            .strTetuzukiId = "4950000020838000"
            .strSinseisyoYousikiId = "495000020838030649"
        End With
        idx = idx + 1
        With gtypTetuzukiTable(idx)
            .strTetuzukiId = "4950000020839000"
            .strSinseisyoYousikiId = "495000020839030650"
        End With
        idx = idx + 1
        With gtypTetuzukiTable(idx)
            .strTetuzukiId = "4950000020839000"
            .strSinseisyoYousikiId = "495000020839030651"
        End With

        'R2.4.14 追加
        glngTetuzukiTableCount = idx + 1 + 21
        ' The count is 198 + 1 + 21 = 220, giving slots 0 to 219. From here rows are added through
        ' SetTetuzukiTable. It takes the last filled index and returns the new one, so each call
        ' must store its result back in idx.
        ReDim Preserve gtypTetuzukiTable(0 To glngTetuzukiTableCount - 1)
        ' idx is 198 on entry. This call writes row 199 and returns 199, which the next call
        ' receives.
        idx = SetTetuzukiTable(idx, "4950000020840000", "495000020840030652")
        idx = SetTetuzukiTable(idx, "4950000020840000", "495000020840030653")
        idx = SetTetuzukiTable(idx, "4950000020845000", "495000020845030667")
        idx = SetTetuzukiTable(idx, "4950000020846000", "495000020846030668")
        idx = SetTetuzukiTable(idx, "4950000020847000", "495000020847030669")
        idx = SetTetuzukiTable(idx, "4950000020847000", "495000020847030670")
        idx = SetTetuzukiTable(idx, "4950000020849000", "495000020849030672")
        idx = SetTetuzukiTable(idx, "4950000020849000", "495000020849030673")
        idx = SetTetuzukiTable(idx, "4950000020850000", "495000020850030674")
        idx = SetTetuzukiTable(idx, "4950000020851000", "495000020851030675")
        idx = SetTetuzukiTable(idx, "4950000020851000", "495000020851030676")
        idx = SetTetuzukiTable(idx, "4950000020852000", "495000020852030677")
        idx = SetTetuzukiTable(idx, "4950000020852000", "495000020852030678")
        idx = SetTetuzukiTable(idx, "4950000020853000", "495000020853030679")
        idx = SetTetuzukiTable(idx, "4950000020854000", "495000020854030680")
        idx = SetTetuzukiTable(idx, "4950000020855000", "495000020855030681")
        idx = SetTetuzukiTable(idx, "4950000020856000", "495000020856030682")
        idx = SetTetuzukiTable(idx, "4950000020856000", "495000020856030683")
        idx = SetTetuzukiTable(idx, "4950000020857000", "495000020857030684")
        idx = SetTetuzukiTable(idx, "4950000020858000", "495000020858030685")
        ' The twenty-first call of the block writes row 219, the last slot of this resize.
        idx = SetTetuzukiTable(idx, "4950000020858000", "495000020858030686")

        'R2.8.20 追加
        glngTetuzukiTableCount = idx + 1 + 19
        ' The count is 219 + 1 + 19 = 239, giving slots 0 to 238 for the nineteen calls below.
        ReDim Preserve gtypTetuzukiTable(0 To glngTetuzukiTableCount - 1)
        idx = SetTetuzukiTable(idx, "4950008680033000", "495008680033800330")
        idx = SetTetuzukiTable(idx, "4950008680034000", "495008680034800340")
        idx = SetTetuzukiTable(idx, "4950008680035000", "495008680035800350")
        idx = SetTetuzukiTable(idx, "4950008680035000", "495008680035800351")
        idx = SetTetuzukiTable(idx, "4950008680037000", "495008680037800370")
        idx = SetTetuzukiTable(idx, "4950008680037000", "495008680037800371")
        idx = SetTetuzukiTable(idx, "4950008680040000", "495008680040800400")
        idx = SetTetuzukiTable(idx, "4950008680044000", "495008680044800440")
        idx = SetTetuzukiTable(idx, "4950008680044000", "495008680044800441")
        idx = SetTetuzukiTable(idx, "4950008680045000", "495008680045800450")
        idx = SetTetuzukiTable(idx, "4950008680045000", "495008680045800451")
        idx = SetTetuzukiTable(idx, "4950008680046000", "495008680046800460")
        idx = SetTetuzukiTable(idx, "4950008680047000", "495008680047800470")
        idx = SetTetuzukiTable(idx, "4950008680048000", "495008680048800480")
        idx = SetTetuzukiTable(idx, "4950008680049000", "495008680049800490")
        idx = SetTetuzukiTable(idx, "4950008680049000", "495008680049800491")
        idx = SetTetuzukiTable(idx, "4950008680050000", "495008680050800500")
        idx = SetTetuzukiTable(idx, "4950008680051000", "495008680051800510")
        idx = SetTetuzukiTable(idx, "4950008680051000", "495008680051800511")

        'R6.9.19 追加
        glngTetuzukiTableCount = idx + 1 + 17
        ' The count is 238 + 1 + 17 = 256, the final size. The 17 calls below fill slots 0 to 255
        ' completely.
        ReDim Preserve gtypTetuzukiTable(0 To glngTetuzukiTableCount - 1)
        ' These form IDs resemble earlier ones but differ in their leading digits. Since the
        ' lookup matches whole strings, they are separate keys, and each stem finds only its own
        ' row.
        idx = SetTetuzukiTable(idx, "4950013520711000", "495013520711030508")
        idx = SetTetuzukiTable(idx, "4950013520712000", "495013520712030508")
        idx = SetTetuzukiTable(idx, "4950013520714000", "495013520714030511")
        idx = SetTetuzukiTable(idx, "4950013520715000", "495013520715030511")
        idx = SetTetuzukiTable(idx, "4950013520827000", "495013520827030631")
        idx = SetTetuzukiTable(idx, "4950013520827000", "495013520827030632")
        idx = SetTetuzukiTable(idx, "4950013520827000", "495013520827030633")
        idx = SetTetuzukiTable(idx, "4950013520826000", "495013520826030628")
        idx = SetTetuzukiTable(idx, "4950013520826000", "495013520826030629")
        idx = SetTetuzukiTable(idx, "4950013520826000", "495013520826030630")
        idx = SetTetuzukiTable(idx, "4950013520828000", "495013520828030634")
        idx = SetTetuzukiTable(idx, "4950013520829000", "495013520829030634")
        idx = SetTetuzukiTable(idx, "4950013520830000", "495013520830030634")
        idx = SetTetuzukiTable(idx, "4950013520831000", "495013520831030634")
        idx = SetTetuzukiTable(idx, "4950013520832000", "495013520832030634")
        idx = SetTetuzukiTable(idx, "4950013520833000", "495013520833030634")
        ' Row 255 is the last one written. After it, idx + 1 equals glngTetuzukiTableCount, which
        ' the lookup loop uses as its bound.
        idx = SetTetuzukiTable(idx, "4950013520834000", "495013520834030634")

    End Sub

    ''' <summary>
    ''' Writes one row in the slot after position idx and returns the position it wrote. It never
    ''' resizes, so the caller must already have grown gtypTetuzukiTable to hold the new row.
    ''' Because idx is passed ByVal, the caller's variable changes only if it stores the returned
    ''' value, as every call in the build does.
    ''' </summary>
    Function SetTetuzukiTable(ByVal idx As Integer, ByVal TetuzukiId As String, _
                               ByVal SinseisyoYousikiId As String) As Integer

        ' Increasing idx first keeps the row at the passed index intact. This means callers must
        ' pass the last filled index, not the next free one.
        idx = idx + 1
        With gtypTetuzukiTable(idx)
            .strTetuzukiId = TetuzukiId
            .strSinseisyoYousikiId = SinseisyoYousikiId
        End With

        ' Returning the new index lets calls be chained in the form idx = SetTetuzukiTable(idx,
        ' ...).
        Return idx
    End Function

    ''' <summary>
    ''' Cuts the file name to a stem and returns the 1-based position of the first row whose form ID
    ''' matches it. It returns 0 if no row matches and -1 if a runtime error occurs. On a hit the
    ''' row's procedure ID is written to pstrFolderName; otherwise that argument keeps whatever the
    ''' caller passed in. GFlngCreateTetuzukiTable must have run first.
    ''' </summary>
    Public Function GFlngGetSinFolderName(ByVal pstrFileName As String, ByRef pstrFolderName As String) As Integer

        ' Any runtime error in the body goes to ErrorHand.
        On Error GoTo ErrorHand

        Dim i As Integer
        ' 1-based position of the cut point, or 0 when the marker being searched for is absent.
        Dim intTemp As Short
        Dim strFileName As String

        ' Result code: 0 for not found, i + 1 for a hit, -1 set by the error handler.
        Dim isFnd As Integer

        isFnd = 0

        ' Lowercasing here and on each row's form ID makes the compare case-insensitive. It makes
        ' no difference to numeric keys but matters for the word keys and for upper-case letters
        ' in a name.
        strFileName = LCase(pstrFileName)

        'ピリオドが見つからない場合はそのままフォルダ名とする


        intTemp = InStrRev(strFileName, "_01")
        ' The last _01 takes priority over any period, so 495000020415029955_01.xml is cut at the
        ' underscore. The last period is used only when no _01 exists, so name.v2.xml becomes
        ' name.v2.
        If intTemp <= 0 Then
            intTemp = InStrRev(strFileName, ".")
        End If

        ' Left keeps the characters before the marker. When neither marker exists, the stem is the
        ' whole lowercased name. A name starting with _01 gives an empty stem, which matches none
        ' of the rows built here.
        If intTemp > 0 Then
            strFileName = Left(strFileName, intTemp - 1)
        End If

        ' Scans in build order up to glngTetuzukiTableCount - 1. If the table was never built the
        ' count is 0, the loop body never runs, and the result stays 0.
        For i = 0 To glngTetuzukiTableCount - 1
            With gtypTetuzukiTable(i)
                ' The exact compare is tried first on each row. The prefix test below runs only
                ' when it fails, and its Substring(0, 10) needs a form ID of at least ten
                ' characters, which every row built here has.
                If LCase(.strSinseisyoYousikiId) = strFileName Then
                    ' Adding 1 keeps 0 free to mean not found, so a hit on row 0 returns 1.
                    isFnd = i + 1
                    ' The procedure ID is what goes back as the folder name, so form IDs that
                    ' share a procedure ID all give the same folder.
                    pstrFolderName = .strTetuzukiId
                    ' Leaving the loop makes the first match final. Later rows, including exact
                    ' duplicates, are never examined.
                    Exit For
                ElseIf LCase(.strSinseisyoYousikiId).Substring(0, 10) = "4950019032" Then
                    ' Rows whose form ID starts with "4950019032" also match on the first 10
                    ' characters of the stem alone, whatever follows. Only the four rows under
                    ' procedure 4950019900032000 have that prefix. The first of them is reached
                    ' first, so it is always the one that matches, and every such file goes to
                    ' that folder. A stem shorter than 10 characters is compared whole, so it
                    ' never matches these rows and the search goes on.
                    If LCase(.strSinseisyoYousikiId).Substring(0, 10) = Left(strFileName, 10) Then
                        ' With the table as built, this branch can only fire on row 178. It
                        ' therefore returns 179 with folder 4950019900032000.
                        isFnd = i + 1
                        pstrFolderName = .strTetuzukiId
                        Exit For
                    End If
                End If
            End With
        Next

' Reached both by falling out of the loop and through Resume from the handler, so the return value
' is assigned in one place.
ExitHand:
        ' Turns off the jump to ErrorHand, so the exit path cannot send control back into the
        ' handler.
        On Error Resume Next

        ' Assigning to the function name sets the value returned to the caller.
        GFlngGetSinFolderName = isFnd
        Exit Function
ErrorHand:
        ' Shows a modal message with the error text. The log line and the return only happen after
        ' the user dismisses it.
        MsgBox("申請書案件フォルダ名取得処理" & vbCrLf & Err.Description, MsgBoxStyle.Critical, "一括申請")
        ' The log line carries the error number as well as its description.
        GSLogOut("×申請書案件フォルダ名取得処理 エラー" & Err.Number & "：" & Err.Description)
        ' -1 sets this outcome apart from 0 (no match) and from every row position, which all
        ' start at 1.
        isFnd = -1
        ' Resume clears the error state and continues at ExitHand, which then returns -1.
        Resume ExitHand
    End Function


End Module
