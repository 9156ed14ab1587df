Option Strict Off
Option Explicit On
Imports VB = Microsoft.VisualBasic

Partial Module basIkkatuRun

    '2011/10/10 add ver5.9.1 目的:帳票データ取込追加、ローカル視点変換用
    Private Sub SetStyleId_Ver_Name(ByVal strSinFileName As String, ByRef strStyleId As String, ByRef strStyleVersion As String, ByRef strStyleName As String, Optional ByVal intKey As Short = 0)
        ' Looks up the style ID, style version and style name for one filing code and returns them
        ' through the three ByRef arguments. The result is a fixed table written as one If/ElseIf
        ' chain of exact string matches; nothing is calculated from the digits of the code. intKey
        ' defaults to 0, so a caller that leaves it out always gets the first form of a code.
        Dim strWK As String
        ' The three results are built in these locals and copied to the ByRef arguments only after
        ' the If chain ends, so no branch writes to the caller's variables directly. A new branch
        ' must assign all three locals: one that sets only strWK would return a Nothing version
        ' and name for that code.
        Dim strWver As String
        ' The names assigned below use full-width letters and digits, such as "ＣＳＶ" and "３". A
        ' caller that compares the returned name with half-width text will not find the two equal.
        Dim strWname As String
        ' vbNullString is Nothing in VB.NET. strWK and strWver get no starting value, so they are
        ' also Nothing. When no branch matches, all three outputs therefore come back as Nothing.
        strWname = vbNullString

        ' The code is compared exactly as passed in. Nothing here trims or pads it, so a value
        ' with a trailing space or a different length matches no branch. A Nothing argument
        ' compares as an empty string and also matches nothing. In every entry the input code is
        ' 16 characters and the style ID is 18 characters; keep new entries the same shape. The
        ' first matching branch wins. No code, or code and sub-key pair, appears twice, so an
        ' entry added again further down would never be reached.
        If strSinFileName = "4950000020415000" Then
            ' The 18-character ID shares some digits with the code, but the code applies no rule
            ' to produce it. 4950000020415000 gives 495000020415029955: the two share the run
            ' 020415, while the closing 029955 appears nowhere in the input. Copy each new ID
            ' exactly as given.
            strWK = "495000020415029955"
            ' Versions are four-character strings with leading zeros, never numbers. Keep the
            ' zeros: converting "0006" to a number would turn it into 6.
            strWver = "0001"
            ' Many different codes share this exact name and version and differ only in style ID.
            ' The name alone cannot tell these forms apart.
            strWname = "健康保険厚生年金保険ＣＳＶ形式届書総括票"
        ElseIf strSinFileName = "4950000020416000" Then
            ' Neighbouring codes here get neighbouring ID endings: 0415 gives 029955, 0416 gives
            ' 029956 and 0417 gives 029957. The CSV groups further down reuse one ending for
            ' several codes, so no arithmetic step could replace these branches.
            strWK = "495000020416029956"
            strWver = "0001"
            strWname = "健康保険厚生年金保険ＣＳＶ形式届書総括票"
        ElseIf strSinFileName = "4950000005895000" Then
            ' A shared name does not mean a shared version. This code returns "0006", while
            ' 4950000020520000 in the next branch returns "0001" with the identical name. A caller
            ' that needs the version must take it from this result and not infer it from the name.
            strWK = "495000005895005592"
            strWver = "0006"
            strWname = "健康保険船員保険厚生年金保険被保険者資格取得届"
        ElseIf strSinFileName = "4950000020520000" Then
            strWK = "495000020520030077"
            strWver = "0001"
            strWname = "健康保険船員保険厚生年金保険被保険者資格取得届"
        ElseIf strSinFileName = "4950000020417000" Then
            strWK = "495000020417029957"
            strWver = "0001"
            strWname = "健康保険厚生年金保険ＣＳＶ形式届書総括票"
        ElseIf strSinFileName = "4950000005896000" Then
            ' Codes are compared as whole strings. 4950000005896000 and 4950000005898000 differ in
            ' a single digit but still need a branch each, because the chain has no prefix or
            ' range test.
            strWK = "495000005896005593"
            strWver = "0006"
            strWname = "健康保険船員保険厚生年金保険被保険者資格喪失届"
        ElseIf strSinFileName = "4950000020418000" Then
            strWK = "495000020418029958"
            strWver = "0001"
            strWname = "健康保険厚生年金保険ＣＳＶ形式届書総括票"
        ElseIf strSinFileName = "4950000005898000" Then
            strWK = "495000005898005595"
            strWver = "0006"
            strWname = "健康保険船員保険厚生年金保険被保険者氏名変更届"

            '20130610ver4.2.0より追加
        ElseIf strSinFileName = "4950000005634000" Then
            ' Comment lines just above an ElseIf, like the dated one above, belong to the previous
            ' branch's body. They run nothing, so moving or deleting them changes no result.
            ' Insert a new ElseIf so that it does not split another branch's three assignments.
            strWK = "495000005634005309"
            strWver = "0008"
            strWname = "健康保険健康保険法第３条第２項被保険者船員保険被扶養者（異動）届"
        ElseIf strSinFileName = "4950000020419000" Then
            strWK = "495000020419029959"
            strWver = "0001"
            strWname = "健康保険厚生年金保険ＣＳＶ形式届書総括票"
        ElseIf strSinFileName = "4950000020420000" Then
            strWK = "495000020420029960"
            strWver = "0001"
            strWname = "健康保険厚生年金保険ＣＳＶ形式届書総括票"
        ElseIf strSinFileName = "4950000020423000" And intKey = 0 Then
            ' This is the first code with two forms, and the And makes both the code and intKey
            ' count. 4950000020423000 with intKey 0 stops here. With intKey 1 this test fails and
            ' the next branch matches. With any other value, such as 2, neither branch matches and
            ' the outputs come back as Nothing.
            strWK = "495000020423029963"
            strWver = "0001"
            strWname = "国民年金第３号被保険者資格取得・種別変更・種別確認（３号該当）・資格喪失・死亡・氏名・生年月日・性別変更（訂正）・被扶養配偶者非該当届"
        ElseIf strSinFileName = "4950000020423000" And intKey = 1 Then
            ' The second form's ID differs from the first only at the end: 029963 for intKey 0 and
            ' 029964 here. Its name is the first form's name followed by "・事業主等証明書". Both forms
            ' have version "0001".
            strWK = "495000020423029964"
            strWver = "0001"
            strWname = "国民年金第３号被保険者資格取得・種別変更・種別確認（３号該当）・資格喪失・死亡・氏名・生年月日・性別変更（訂正）・被扶養配偶者非該当届・事業主等証明書"
        ElseIf strSinFileName = "4950000005894000" Then
            ' A code tested without intKey, like this one, matches for every intKey value. A
            ' caller that passes 1 out of habit still gets this single form, not Nothing.
            strWK = "495000005894005591"
            strWver = "0003"
            strWname = "健康保険厚生年金保険事業所関係変更（訂正）届"
        ElseIf strSinFileName = "4950000005893000" Then
            strWK = "495000005893005590"
            strWver = "0005"
            strWname = "健康保険船員保険厚生年金保険新規適用（船舶所有者）届"
        ElseIf strSinFileName = "4950000005897000" Then
            strWK = "495000005897005594"
            strWver = "0005"
            strWname = "健康保険船員保険厚生年金保険適用事業所（船舶所有者）所在地（住所）名称（氏名）変更届"

            '20130724 雇用保険追加　ver4.3.3はvisit現状＝visit想定が間違ってた為
        ElseIf strSinFileName = "4950000010528000" Then
            ' Branches are not sorted by code. 4950000010528000, 4950000010534000 and
            ' 4950000010532000 appear here in that order, and later codes jump back and forth.
            ' Search for the full code string before adding an entry, rather than looking for a
            ' numeric position.
            strWK = "495000010528009092"
            strWver = "0006"
            strWname = "雇用保険被保険者転勤届"
        ElseIf strSinFileName = "4950000010534000" Then
            strWK = "495000010534009096"
            strWver = "0007"
            strWname = "雇用保険事業主事業所各種変更届"
        ElseIf strSinFileName = "4950000010532000" Then
            strWK = "495000010532009094"
            strWver = "0007"
            strWname = "雇用保険適用事業所設置届"
            '20131209 ver5.0.2
            '20131031 労保：29本追加　patch：5.0.1
        ElseIf strSinFileName = "4950019900028000" Then
            ' This entry does not keep the digit layout of the rows above. 4950019900028000 gives
            ' 495001902801810004, and after the leading 4950019 the two strings part ways. Its
            ' version "0025" is also far from the low values used elsewhere in this part of the
            ' table.
            strWK = "495001902801810004"
            strWver = "0025"
            strWname = "労働保険概算・確定保険料等申告書（継続事業）"
            '20130920 操作パネル　ver5.0.1
        ElseIf strSinFileName = "4950000012373000" Then
            ' The versions in this stretch ("0006", "0007", "0025", "0005", "0003") show that rows
            ' grouped together need not share a version. Each row carries its own value.
            strWK = "495000012373011856"
            strWver = "0005"
            strWname = "育児休業者職場復帰給付金支給申請書"
            '20140219 10点
            '雇保１１点、健保２９点 
        ElseIf strSinFileName = "4950000020325000" Then
            ' 4950000020325000 and 4950000020447000 both return "雇用保険被保険者資格取得届", but with versions
            ' "0003" and "0001" and different IDs ending 029841 and 029989. Code that handles this
            ' form has to go by the style ID, because the name repeats.
            strWK = "495000020325029841"
            strWver = "0003"
            strWname = "雇用保険被保険者資格取得届"
        ElseIf strSinFileName = "4950000020447000" Then
            strWK = "495000020447029989"
            strWver = "0001"
            strWname = "雇用保険被保険者資格取得届"
        ElseIf strSinFileName = "4950000020326000" Then
            strWK = "495000020326029842"
            strWver = "0003"
            strWname = "雇用保険被保険者資格喪失届"
        ElseIf strSinFileName = "4950000020448000" Then
            strWK = "495000020448029990"
            strWver = "0001"
            strWname = "雇用保険被保険者資格喪失届"
        ElseIf strSinFileName = "4950000020327000" And intKey = 0 Then
            ' For this code, intKey 0 returns the same name as the single-form code just above it,
            ' and intKey 1 returns the separation certificate. The same pair of loss notice and
            ' certificate appears again for 4950000020370000, 4950000020449000, 4950000020626000
            ' and others further down, each with its own IDs.
            strWK = "495000020327029843"
            strWver = "0003"
            strWname = "雇用保険被保険者資格喪失届"
        ElseIf strSinFileName = "4950000020327000" And intKey = 1 Then
            strWK = "495000020327029844"
            strWver = "0003"
            strWname = "雇用保険被保険者離職証明書"
        ElseIf strSinFileName = "4950000020328000" Then
            strWK = "495000020328029845"
            strWver = "0003"
            strWname = "雇用保険被保険者氏名変更届"
        ElseIf strSinFileName = "4950000020329000" Then
            strWK = "495000020329029846"
            strWver = "0003"
            strWname = "雇用保険被保険者休業開始時賃金月額証明書／所定労働時間短縮開始時賃金証明書"
        ElseIf strSinFileName = "4950000020332000" And intKey = 0 Then
            ' Codes 4950000020332000, 4950000020431000 and 4950000020456000 map to the same two
            ' names in the same intKey order: the confirmation form at 0 and the age-60 wage
            ' certificate at 1. Only the IDs and the versions tell them apart ("0003" here, "0001"
            ' for the other two).
            strWK = "495000020332029849"
            strWver = "0003"
            strWname = "高年齢雇用継続給付受給資格確認票・（初回）高年齢雇用継続給付支給申請書"
        ElseIf strSinFileName = "4950000020332000" And intKey = 1 Then
            strWK = "495000020332029850"
            strWver = "0003"
            strWname = "雇用保険被保険者六十歳到達時等賃金証明書"
        ElseIf strSinFileName = "4950000020431000" And intKey = 0 Then
            strWK = "495000020431029971"
            strWver = "0001"
            strWname = "高年齢雇用継続給付受給資格確認票・（初回）高年齢雇用継続給付支給申請書"
        ElseIf strSinFileName = "4950000020431000" And intKey = 1 Then
            strWK = "495000020431029972"
            strWver = "0001"
            strWname = "雇用保険被保険者六十歳到達時等賃金証明書"
        ElseIf strSinFileName = "4950000020456000" And intKey = 0 Then
            strWK = "495000020456030001"
            strWver = "0001"
            strWname = "高年齢雇用継続給付受給資格確認票・（初回）高年齢雇用継続給付支給申請書"
        ElseIf strSinFileName = "4950000020456000" And intKey = 1 Then
            strWK = "495000020456030002"
            strWver = "0001"
            strWname = "雇用保険被保険者六十歳到達時等賃金証明書"
            '20140219

        ElseIf strSinFileName = "4950000020333000" Then
            ' Single-form entries such as this one and 4950000020334000 have no intKey test. For
            ' example, 4950000020333000 with intKey 1 still returns 495000020333029851 rather than
            ' Nothing.
            strWK = "495000020333029851"
            strWver = "0003"
            strWname = "高年齢雇用継続給付支給申請書"
        ElseIf strSinFileName = "4950000020334000" Then
            strWK = "495000020334029852"
            strWver = "0003"
            strWname = "高年齢雇用継続給付支給申請書"
        ElseIf strSinFileName = "4950000020376000" And intKey = 0 Then
            ' Here intKey 1 returns the leave-start wage certificate, the same name that several
            ' other codes return at intKey 1. The form at intKey 0 changes from code to code,
            ' while this name repeats.
            strWK = "495000020376029912"
            strWver = "0001"
            strWname = "育児休業給付受給資格確認票・（初回）育児休業給付金支給申請書"
        ElseIf strSinFileName = "4950000020376000" And intKey = 1 Then
            strWK = "495000020376029913"
            strWver = "0001"
            strWname = "雇用保険被保険者休業開始時賃金月額証明書／所定労働時間短縮開始時賃金証明書"
        ElseIf strSinFileName = "4950000020457000" And intKey = 0 Then
            strWK = "495000020457030003"
            strWver = "0001"
            strWname = "育児休業給付受給資格確認票・（初回）育児休業給付金支給申請書"
        ElseIf strSinFileName = "4950000020457000" And intKey = 1 Then
            strWK = "495000020457030004"
            strWver = "0001"
            strWname = "雇用保険被保険者休業開始時賃金月額証明書／所定労働時間短縮開始時賃金証明書"
            '20140219
        ElseIf strSinFileName = "4950000020377000" Then
            ' The name returned here is also returned by 4950000020630000, 4950000020685000,
            ' 4950000020798000, 4950000020857000 and 4950008680050000, all at version "0001". The
            ' style ID is the only output that separates them.
            strWK = "495000020377029914"
            strWver = "0001"
            strWname = "育児休業給付金支給申請書"
        ElseIf strSinFileName = "4950000020337000" And intKey = 0 Then
            ' Both forms of 4950000020337000 carry "0003". Read each row's version and do not
            ' assume that a pair shares one.
            strWK = "495000020337029856"
            strWver = "0003"
            strWname = "介護休業給付金支給申請書"
        ElseIf strSinFileName = "4950000020337000" And intKey = 1 Then
            strWK = "495000020337029857"
            strWver = "0003"
            strWname = "雇用保険被保険者休業開始時賃金月額証明書／所定労働時間短縮開始時賃金証明書"
        ElseIf strSinFileName = "4950000020432000" And intKey = 0 Then
            strWK = "495000020432029973"
            strWver = "0001"
            strWname = "介護休業給付金支給申請書"
        ElseIf strSinFileName = "4950000020432000" And intKey = 1 Then
            strWK = "495000020432029974"
            strWver = "0001"
            strWname = "雇用保険被保険者休業開始時賃金月額証明書／所定労働時間短縮開始時賃金証明書"
            '20140219
        ElseIf strSinFileName = "4950000020458000" And intKey = 0 Then
            ' Versions belong to each form, not to the code. Here intKey 0 returns "0002" but
            ' intKey 1 of the same code returns "0001". When a version changes, update only the
            ' branch for that form.
            strWK = "495000020458030005"
            strWver = "0002"
            strWname = "介護休業給付金支給申請書"
        ElseIf strSinFileName = "4950000020458000" And intKey = 1 Then
            strWK = "495000020458030006"
            strWver = "0001"
            strWname = "雇用保険被保険者休業開始時賃金月額証明書／所定労働時間短縮開始時賃金証明書"
            '20140219
        ElseIf strSinFileName = "4950000020338000" And intKey = 0 Then
            strWK = "495000020338029858"
            strWver = "0003"
            strWname = "高年齢雇用継続給付受給資格確認票・（初回）高年齢雇用継続給付支給申請書"
        ElseIf strSinFileName = "4950000020338000" And intKey = 1 Then
            strWK = "495000020338029859"
            strWver = "0003"
            strWname = "雇用保険被保険者六十歳到達時等賃金証明書"
        ElseIf strSinFileName = "4950000020433000" And intKey = 0 Then
            strWK = "495000020433029975"
            strWver = "0001"
            strWname = "高年齢雇用継続給付受給資格確認票・（初回）高年齢雇用継続給付支給申請書"
        ElseIf strSinFileName = "4950000020433000" And intKey = 1 Then
            strWK = "495000020433029976"
            strWver = "0001"
            strWname = "雇用保険被保険者六十歳到達時等賃金証明書"
            '20140219
        ElseIf strSinFileName = "4950000020455000" And intKey = 0 Then
            ' 4950000020455000 is placed after 4950000020433000 and below 4950000020456000.
            ' Position in the chain carries no meaning as long as each code and intKey pair
            ' appears only once.
            strWK = "495000020455029999"
            strWver = "0001"
            strWname = "高年齢雇用継続給付受給資格確認票・（初回）高年齢雇用継続給付支給申請書"
        ElseIf strSinFileName = "4950000020455000" And intKey = 1 Then
            strWK = "495000020455030000"
            strWver = "0001"
            strWname = "雇用保険被保険者六十歳到達時等賃金証明書"

        ElseIf strSinFileName = "4950000020370000" And intKey = 0 Then
            strWK = "495000020370029901"
            strWver = "0001"
            strWname = "雇用保険被保険者資格喪失届"
        ElseIf strSinFileName = "4950000020370000" And intKey = 1 Then
            strWK = "495000020370029902"
            strWver = "0001"
            strWname = "雇用保険被保険者離職証明書"
        ElseIf strSinFileName = "4950000020449000" And intKey = 0 Then
            strWK = "495000020449029991"
            strWver = "0001"
            strWname = "雇用保険被保険者資格喪失届"
        ElseIf strSinFileName = "4950000020449000" And intKey = 1 Then
            strWK = "495000020449029992"
            strWver = "0001"
            strWname = "雇用保険被保険者離職証明書"
            '20140219

            '20130621
        ElseIf strSinFileName = "4950000020372000" And intKey = 0 Then
            ' At intKey 0 this code returns the separated-worker information form instead of the
            ' loss notice that the codes above use, and at intKey 1 it again returns the
            ' separation certificate. The same pattern holds for 4950000020627000,
            ' 4950000020661000, 4950000020849000 and 4950008680037000.
            strWK = "495000020372029905"
            strWver = "0001"
            strWname = "離職票の交付にかかる離職者情報"
        ElseIf strSinFileName = "4950000020372000" And intKey = 1 Then
            strWK = "495000020372029906"
            strWver = "0001"
            strWname = "雇用保険被保険者離職証明書"
            '20130621

        ElseIf strSinFileName = "9990000000000003" And intKey = 0 Then
            ' Only intKey 0 is listed for this code, so a call with intKey 1 finds no branch and
            ' returns Nothing in all three outputs. The ID is the code with two more zeros:
            ' 9990000000000003 becomes 999000000000000003, keeping the 18-character length.
            strWK = "999000000000000003"
            strWver = "0001"
            strWname = "取下げ依頼XML"
        ElseIf strSinFileName = "9990000000000008" And intKey = 0 Then
            ' The same limit applies here: 9990000000000008 accepts only intKey 0, and any other
            ' intKey leaves the outputs as Nothing.
            strWK = "999000000000000008"
            strWver = "0001"
            strWname = "取下げ申請書XML"
        ElseIf strSinFileName = "4950000020451000" Then
            strWK = "495000020451029995"
            strWver = "0001"
            strWname = "雇用保険被保険者転勤届"
        ElseIf strSinFileName = "4950000020626000" And intKey = 0 Then
            strWK = "495000020626030271"
            strWver = "0001"
            strWname = "雇用保険被保険者資格喪失届"
        ElseIf strSinFileName = "4950000020626000" And intKey = 1 Then
            strWK = "495000020626030272"
            strWver = "0001"
            strWname = "雇用保険被保険者離職証明書"
        ElseIf strSinFileName = "4950000020627000" And intKey = 0 Then
            strWK = "495000020627030273"
            strWver = "0001"
            strWname = "離職票の交付にかかる離職者情報"
        ElseIf strSinFileName = "4950000020627000" And intKey = 1 Then
            strWK = "495000020627030274"
            strWver = "0001"
            strWname = "雇用保険被保険者離職証明書"
        ElseIf strSinFileName = "4950000020630000" Then
            ' 4950000020630000 has a single form, and the next codes, 4950000020629000 and
            ' 4950000020628000, are listed in descending order. The chain does not depend on this
            ' order because no code and intKey pair repeats.
            strWK = "495000020630030279"
            strWver = "0001"
            strWname = "育児休業給付金支給申請書"
        ElseIf strSinFileName = "4950000020629000" And intKey = 0 Then
            strWK = "495000020629030277"
            strWver = "0001"
            strWname = "高年齢雇用継続給付受給資格確認票・（初回）高年齢雇用継続給付支給申請書"
        ElseIf strSinFileName = "4950000020629000" And intKey = 1 Then
            strWK = "495000020629030278"
            strWver = "0001"
            strWname = "雇用保険被保険者六十歳到達時等賃金証明書"
        ElseIf strSinFileName = "4950000020628000" And intKey = 0 Then
            strWK = "495000020628030275"
            strWver = "0001"
            strWname = "高年齢雇用継続給付受給資格確認票・（初回）高年齢雇用継続給付支給申請書"
        ElseIf strSinFileName = "4950000020628000" And intKey = 1 Then
            strWK = "495000020628030276"
            strWver = "0001"
            strWname = "雇用保険被保険者六十歳到達時等賃金証明書"
        ElseIf strSinFileName = "4950000020631000" And intKey = 0 Then
            ' The pair for 4950000020631000 follows the same intKey order as 4950000020337000 and
            ' 4950000020432000: the leave benefit application at 0 and the leave-start wage
            ' certificate at 1.
            strWK = "495000020631030280"
            strWver = "0001"
            strWname = "介護休業給付金支給申請書"
        ElseIf strSinFileName = "4950000020631000" And intKey = 1 Then
            strWK = "495000020631030281"
            strWver = "0001"
            strWname = "雇用保険被保険者休業開始時賃金月額証明書／所定労働時間短縮開始時賃金証明書"
            '20140407 育休追加
        ElseIf strSinFileName = "4950000020582000" Then
            ' These seven codes all end their style IDs in "030137" and share one name and
            ' version. The ID is the only output that tells them apart. For example,
            ' 4950000020582000 gives "495000020582030137" and 4950000020583000 gives
            ' "495000020583030137".
            strWK = "495000020582030137"
            strWver = "0001"
            strWname = "健康保険厚生年金保険ＣＳＶ形式届書総括票"
        ElseIf strSinFileName = "4950000020583000" Then
            strWK = "495000020583030137"
            strWver = "0001"
            strWname = "健康保険厚生年金保険ＣＳＶ形式届書総括票"
        ElseIf strSinFileName = "4950000020587000" Then
            strWK = "495000020587030137"
            strWver = "0001"
            strWname = "健康保険厚生年金保険ＣＳＶ形式届書総括票"
        ElseIf strSinFileName = "4950000020588000" Then
            strWK = "495000020588030137"
            strWver = "0001"
            strWname = "健康保険厚生年金保険ＣＳＶ形式届書総括票"
        ElseIf strSinFileName = "4950000020584000" Then
            ' 4950000020584000 follows 4950000020588000 here, so the group is out of numeric
            ' order. That does no harm, because each branch tests one exact code.
            strWK = "495000020584030137"
            strWver = "0001"
            strWname = "健康保険厚生年金保険ＣＳＶ形式届書総括票"
        ElseIf strSinFileName = "4950000020585000" Then
            strWK = "495000020585030137"
            strWver = "0001"
            strWname = "健康保険厚生年金保険ＣＳＶ形式届書総括票"
        ElseIf strSinFileName = "4950000020586000" Then
            strWK = "495000020586030137"
            strWver = "0001"
            strWname = "健康保険厚生年金保険ＣＳＶ形式届書総括票"
            '20140616 7月提出分
        ElseIf strSinFileName = "4950000020562000" Then
            ' This code and 4950000020563000 share the same suffix "030122", name and version. The
            ' same holds for the two loss codes below with "030124".
            strWK = "495000020562030122"
            strWver = "0001"
            strWname = "健康保険厚生年金保険被保険者資格取得届／厚生年金保険７０歳以上被用者該当届"
        ElseIf strSinFileName = "4950000020563000" Then
            strWK = "495000020563030122"
            strWver = "0001"
            strWname = "健康保険厚生年金保険被保険者資格取得届／厚生年金保険７０歳以上被用者該当届"
        ElseIf strSinFileName = "4950000020565000" Then
            strWK = "495000020565030124"
            strWver = "0001"
            strWname = "健康保険厚生年金保険被保険者資格喪失届／厚生年金保険７０歳以上被用者不該当届"
        ElseIf strSinFileName = "4950000020566000" Then
            strWK = "495000020566030124"
            strWver = "0001"
            strWname = "健康保険厚生年金保険被保険者資格喪失届／厚生年金保険７０歳以上被用者不該当届"
            '20141203
        ElseIf strSinFileName = "4950000020581000" And intKey = 0 Then
            ' The codes whose intKey 0 name is "国民年金第３号被保険者関係届" are this one, 4950000020718000,
            ' 4950000020826000 and 4950013520826000. They use a shorter name than 4950000020423000
            ' above but keep its intKey order and the "・事業主等証明書" ending at intKey 1.
            strWK = "495000020581030134"
            strWver = "0001"
            strWname = "国民年金第３号被保険者関係届"
        ElseIf strSinFileName = "4950000020581000" And intKey = 1 Then
            strWK = "495000020581030135"
            strWver = "0001"
            strWname = "国民年金第３号被保険者関係届・事業主等証明書"

            ' 20160421
        ElseIf strSinFileName = "4950000020646000" And intKey = 0 Then
            ' The combined dependant-change and pension form of 4950000020646000 appears again for
            ' 4950000020721000, 4950000020827000 and 4950013520827000, with the same two names in
            ' the same intKey order. Only the IDs differ.
            strWK = "495000020646030297"
            strWver = "0001"
            strWname = "健康保険被扶養者（異動）届／国民年金第３号被保険者関係届"
        ElseIf strSinFileName = "4950000020646000" And intKey = 1 Then
            strWK = "495000020646030298"
            strWver = "0001"
            strWname = "健康保険被扶養者（異動）届／国民年金第３号被保険者関係届・事業主等証明書"
            ' 20160516
        ElseIf strSinFileName = "4950000020660000" And intKey = 0 Then
            strWK = "495000020660030310"
            strWver = "0001"
            strWname = "雇用保険被保険者資格喪失届"
        ElseIf strSinFileName = "4950000020660000" And intKey = 1 Then
            strWK = "495000020660030311"
            strWver = "0001"
            strWname = "雇用保険被保険者離職証明書"
        ElseIf strSinFileName = "4950000020661000" And intKey = 0 Then
            strWK = "495000020661030312"
            strWver = "0001"
            strWname = "離職票の交付にかかる離職者情報"
        ElseIf strSinFileName = "4950000020661000" And intKey = 1 Then
            strWK = "495000020661030313"
            strWver = "0001"
            strWname = "雇用保険被保険者離職証明書"
        ElseIf strSinFileName = "4950000020663000" And intKey = 0 Then
            strWK = "495000020663030315"
            strWver = "0001"
            strWname = "高年齢雇用継続給付受給資格確認票・（初回）高年齢雇用継続給付支給申請書"
        ElseIf strSinFileName = "4950000020663000" And intKey = 1 Then
            strWK = "495000020663030316"
            strWver = "0001"
            strWname = "雇用保険被保険者六十歳到達時等賃金証明書"
        ElseIf strSinFileName = "4950000020664000" And intKey = 0 Then
            strWK = "495000020664030317"
            strWver = "0001"
            strWname = "高年齢雇用継続給付受給資格確認票・（初回）高年齢雇用継続給付支給申請書"
        ElseIf strSinFileName = "4950000020664000" And intKey = 1 Then
            strWK = "495000020664030318"
            strWver = "0001"
            strWname = "雇用保険被保険者六十歳到達時等賃金証明書"
        ElseIf strSinFileName = "4950000020665000" Then
            ' 4950000020665000 returns, as its only form, the wage-certificate name that other
            ' codes return at intKey 1. Because this branch has no intKey test, intKey 0 and
            ' intKey 1 both land here.
            strWK = "495000020665030319"
            strWver = "0001"
            strWname = "雇用保険被保険者休業開始時賃金月額証明書／所定労働時間短縮開始時賃金証明書"
        ElseIf strSinFileName = "4950000020666000" And intKey = 0 Then
            strWK = "495000020666030320"
            strWver = "0001"
            strWname = "育児休業給付受給資格確認票・（初回）育児休業給付金支給申請書"
        ElseIf strSinFileName = "4950000020666000" And intKey = 1 Then
            strWK = "495000020666030321"
            strWver = "0001"
            strWname = "雇用保険被保険者休業開始時賃金月額証明書／所定労働時間短縮開始時賃金証明書"
        ElseIf strSinFileName = "4950000020667000" And intKey = 0 Then
            strWK = "495000020667030322"
            strWver = "0001"
            strWname = "介護休業給付金支給申請書"
        ElseIf strSinFileName = "4950000020667000" And intKey = 1 Then
            strWK = "495000020667030323"
            strWver = "0001"
            strWname = "雇用保険被保険者休業開始時賃金月額証明書／所定労働時間短縮開始時賃金証明書"
        ElseIf strSinFileName = "4950000020685000" Then
            strWK = "495000020685030450"
            strWver = "0001"
            strWname = "育児休業給付金支給申請書"
        ElseIf strSinFileName = "4950000020647000" Then
            ' The seven codes from 4950000020647000 to 4950000020653000 share the ending 030300,
            ' the name and version "0001". As in the earlier 030137 group, the output ID is the
            ' only value that separates them.
            strWK = "495000020647030300"
            strWver = "0001"
            strWname = "健康保険厚生年金保険ＣＳＶ形式届書総括票"
        ElseIf strSinFileName = "4950000020648000" Then
            strWK = "495000020648030300"
            strWver = "0001"
            strWname = "健康保険厚生年金保険ＣＳＶ形式届書総括票"
        ElseIf strSinFileName = "4950000020649000" Then
            strWK = "495000020649030300"
            strWver = "0001"
            strWname = "健康保険厚生年金保険ＣＳＶ形式届書総括票"
        ElseIf strSinFileName = "4950000020650000" Then
            strWK = "495000020650030300"
            strWver = "0001"
            strWname = "健康保険厚生年金保険ＣＳＶ形式届書総括票"
        ElseIf strSinFileName = "4950000020651000" Then
            strWK = "495000020651030300"
            strWver = "0001"
            strWname = "健康保険厚生年金保険ＣＳＶ形式届書総括票"
        ElseIf strSinFileName = "4950000020652000" Then
            strWK = "495000020652030300"
            strWver = "0001"
            strWname = "健康保険厚生年金保険ＣＳＶ形式届書総括票"
        ElseIf strSinFileName = "4950000020653000" Then
            strWK = "495000020653030300"
            strWver = "0001"
            strWname = "健康保険厚生年金保険ＣＳＶ形式届書総括票"
            '20161201
        ElseIf strSinFileName = "4950000020711000" Then
            strWK = "495000020711030508"
            strWver = "0001"
            strWname = "健康保険厚生年金保険被保険者資格取得届／厚生年金保険７０歳以上被用者該当届"
        ElseIf strSinFileName = "4950000020712000" Then
            strWK = "495000020712030508"
            strWver = "0001"
            strWname = "健康保険厚生年金保険被保険者資格取得届／厚生年金保険７０歳以上被用者該当届"
        ElseIf strSinFileName = "4950000020714000" Then
            ' In this group the loss entries 714 and 715 carry version "0002", while the
            ' acquisition entries 711 and 712 carry "0001". The twin entries under the 4950013520
            ' prefix keep the same split.
            strWK = "495000020714030511"
            strWver = "0002"
            strWname = "健康保険厚生年金保険被保険者資格喪失届／厚生年金保険７０歳以上被用者不該当届"
        ElseIf strSinFileName = "4950000020715000" Then
            strWK = "495000020715030511"
            strWver = "0002"
            strWname = "健康保険厚生年金保険被保険者資格喪失届／厚生年金保険７０歳以上被用者不該当届"
        ElseIf strSinFileName = "4950000020718000" And intKey = 0 Then
            strWK = "495000020718030515"
            strWver = "0001"
            strWname = "国民年金第３号被保険者関係届"
        ElseIf strSinFileName = "4950000020718000" And intKey = 1 Then
            strWK = "495000020718030516"
            strWver = "0001"
            strWname = "国民年金第３号被保険者関係届・事業主等証明書"
        ElseIf strSinFileName = "4950000020721000" And intKey = 0 Then
            strWK = "495000020721030520"
            strWver = "0001"
            strWname = "健康保険被扶養者（異動）届／国民年金第３号被保険者関係届"
        ElseIf strSinFileName = "4950000020721000" And intKey = 1 Then
            strWK = "495000020721030521"
            strWver = "0001"
            strWname = "健康保険被扶養者（異動）届／国民年金第３号被保険者関係届・事業主等証明書"
        ElseIf strSinFileName = "4950000020722000" Then
            ' Codes 4950000020722000 to 4950000020728000 form another shared-ending group, 030523.
            ' Across the chain, each group of CSV summary codes has its own shared ending (030137,
            ' 030300, 030523, 030634) rather than reusing an older one.
            strWK = "495000020722030523"
            strWver = "0001"
            strWname = "健康保険厚生年金保険ＣＳＶ形式届書総括票"
        ElseIf strSinFileName = "4950000020723000" Then
            strWK = "495000020723030523"
            strWver = "0001"
            strWname = "健康保険厚生年金保険ＣＳＶ形式届書総括票"
        ElseIf strSinFileName = "4950000020724000" Then
            strWK = "495000020724030523"
            strWver = "0001"
            strWname = "健康保険厚生年金保険ＣＳＶ形式届書総括票"
        ElseIf strSinFileName = "4950000020725000" Then
            strWK = "495000020725030523"
            strWver = "0001"
            strWname = "健康保険厚生年金保険ＣＳＶ形式届書総括票"
        ElseIf strSinFileName = "4950000020726000" Then
            strWK = "495000020726030523"
            strWver = "0001"
            strWname = "健康保険厚生年金保険ＣＳＶ形式届書総括票"
        ElseIf strSinFileName = "4950000020727000" Then
            strWK = "495000020727030523"
            strWver = "0001"
            strWname = "健康保険厚生年金保険ＣＳＶ形式届書総括票"
        ElseIf strSinFileName = "4950000020728000" Then
            strWK = "495000020728030523"
            strWver = "0001"
            strWname = "健康保険厚生年金保険ＣＳＶ形式届書総括票"
            '20170417
        ElseIf strSinFileName = "4950000020788000" Then
            ' 4950000020788000 is a single-form loss notice, while 4950000020789000 and
            ' 4950000020790000 below add a second form at intKey 1. Passing intKey 1 with
            ' 4950000020788000 still returns this row, since no intKey test applies.
            strWK = "495000020788030534"
            strWver = "0001"
            strWname = "雇用保険被保険者資格喪失届"
        ElseIf strSinFileName = "4950000020789000" And intKey = 0 Then
            strWK = "495000020789030535"
            strWver = "0001"
            strWname = "雇用保険被保険者資格喪失届"
        ElseIf strSinFileName = "4950000020789000" And intKey = 1 Then
            strWK = "495000020789030536"
            strWver = "0001"
            strWname = "雇用保険被保険者離職証明書"
        ElseIf strSinFileName = "4950000020790000" And intKey = 0 Then
            strWK = "495000020790030537"
            strWver = "0001"
            strWname = "雇用保険被保険者資格喪失届"
        ElseIf strSinFileName = "4950000020790000" And intKey = 1 Then
            ' Unlike the pairs above, intKey 1 of 4950000020790000 returns the insured-period
            ' certificate "雇用保険被保険者期間等証明書", not the separation certificate. 4950000020840000
            ' follows the same pattern, so the second form cannot be assumed from the first.
            strWK = "495000020790030538"
            strWver = "0001"
            strWname = "雇用保険被保険者期間等証明書"
        ElseIf strSinFileName = "4950000020791000" Then
            strWK = "495000020791030539"
            strWver = "0001"
            strWname = "雇用保険被保険者転勤届"
        ElseIf strSinFileName = "4950000020792000" Then
            ' This is the only branch that returns "個人番号登録・変更届", and it has no intKey test.
            strWK = "495000020792030540"
            strWver = "0001"
            strWname = "個人番号登録・変更届"
        ElseIf strSinFileName = "4950000020793000" And intKey = 0 Then
            strWK = "495000020793030541"
            strWver = "0001"
            strWname = "高年齢雇用継続給付受給資格確認票・（初回）高年齢雇用継続給付支給申請書"
        ElseIf strSinFileName = "4950000020793000" And intKey = 1 Then
            strWK = "495000020793030542"
            strWver = "0001"
            strWname = "雇用保険被保険者六十歳到達時等賃金証明書"
        ElseIf strSinFileName = "4950000020794000" And intKey = 0 Then
            strWK = "495000020794030543"
            strWver = "0001"
            strWname = "高年齢雇用継続給付受給資格確認票・（初回）高年齢雇用継続給付支給申請書"
        ElseIf strSinFileName = "4950000020794000" And intKey = 1 Then
            strWK = "495000020794030544"
            strWver = "0001"
            strWname = "雇用保険被保険者六十歳到達時等賃金証明書"
        ElseIf strSinFileName = "4950000020795000" Then
            strWK = "495000020795030545"
            strWver = "0001"
            strWname = "高年齢雇用継続給付支給申請書"
        ElseIf strSinFileName = "4950000020796000" Then
            strWK = "495000020796030546"
            strWver = "0001"
            strWname = "高年齢雇用継続給付支給申請書"
        ElseIf strSinFileName = "4950000020797000" And intKey = 0 Then
            strWK = "495000020797030547"
            strWver = "0001"
            strWname = "育児休業給付受給資格確認票・（初回）育児休業給付金支給申請書"
        ElseIf strSinFileName = "4950000020797000" And intKey = 1 Then
            strWK = "495000020797030548"
            strWver = "0001"
            strWname = "雇用保険被保険者休業開始時賃金月額証明書／所定労働時間短縮開始時賃金証明書"
        ElseIf strSinFileName = "4950000020798000" Then
            strWK = "495000020798030549"
            strWver = "0001"
            strWname = "育児休業給付金支給申請書"
        ElseIf strSinFileName = "4950000020799000" And intKey = 0 Then
            strWK = "495000020799030550"
            strWver = "0001"
            strWname = "介護休業給付金支給申請書"
        ElseIf strSinFileName = "4950000020799000" And intKey = 1 Then
            strWK = "495000020799030551"
            strWver = "0001"
            strWname = "雇用保険被保険者休業開始時賃金月額証明書／所定労働時間短縮開始時賃金証明書"
            '20170417
        ElseIf strSinFileName = "4950019900029000" Then
            ' This row has the same name as 4950019900028000 but version "0026" instead of "0025",
            ' and its ID ends 02901810004 against 02801810004. Because the returned name is
            ' identical, only the code passed in selects between the two.
            strWK = "495001902901810004"
            strWver = "0026"
            strWname = "労働保険概算・確定保険料等申告書（継続事業）"
            '20170728是正追加（労災２本）
        ElseIf strSinFileName = "4950019900032000" And intKey = 0 Then
            ' Both forms of 4950019900032000 carry "0026". The intKey 1 ID 495001903202810017
            ' differs from the intKey 0 ID 495001903201810004 in more than its last digit, so here
            ' the second ID is not the first plus one.
            strWK = "495001903201810004"
            strWver = "0026"
            strWname = "労働保険概算・確定保険料等申告書（継続事業）"
        ElseIf strSinFileName = "4950019900032000" And intKey = 1 Then
            strWK = "495001903202810017"
            strWver = "0026"
            strWname = "第３種特別加入保険料申告内訳（海外派遣者）"
        ElseIf strSinFileName = "4950000020826000" And intKey = 0 Then
            strWK = "495000020826030628"
            strWver = "0001"
            strWname = "国民年金第３号被保険者関係届"
        ElseIf strSinFileName = "4950000020826000" And intKey = 1 Then
            strWK = "495000020826030629"
            strWver = "0001"
            strWname = "国民年金第３号被保険者関係届・事業主等証明書"
        ElseIf strSinFileName = "4950000020827000" And intKey = 0 Then
            strWK = "495000020827030631"
            strWver = "0001"
            strWname = "健康保険被扶養者（異動）届／国民年金第３号被保険者関係届"
        ElseIf strSinFileName = "4950000020827000" And intKey = 1 Then
            strWK = "495000020827030632"
            strWver = "0001"
            strWname = "健康保険被扶養者（異動）届／国民年金第３号被保険者関係届・事業主等証明書"
        ElseIf strSinFileName = "4950000020828000" Then
            ' The 030634 ending is shared by 4950000020828000 to 4950000020834000 and again by
            ' 4950013520828000 to 4950013520834000 at the end of the chain. Changing the version
            ' or name in one group does not change the other.
            strWK = "495000020828030634"
            strWver = "0001"
            strWname = "健康保険厚生年金保険ＣＳＶ形式届書総括票"
        ElseIf strSinFileName = "4950000020829000" Then
            strWK = "495000020829030634"
            strWver = "0001"
            strWname = "健康保険厚生年金保険ＣＳＶ形式届書総括票"
        ElseIf strSinFileName = "4950000020830000" Then
            strWK = "495000020830030634"
            strWver = "0001"
            strWname = "健康保険厚生年金保険ＣＳＶ形式届書総括票"
        ElseIf strSinFileName = "4950000020831000" Then
            strWK = "495000020831030634"
            strWver = "0001"
            strWname = "健康保険厚生年金保険ＣＳＶ形式届書総括票"
        ElseIf strSinFileName = "4950000020832000" Then
            strWK = "495000020832030634"
            strWver = "0001"
            strWname = "健康保険厚生年金保険ＣＳＶ形式届書総括票"
        ElseIf strSinFileName = "4950000020833000" Then
            strWK = "495000020833030634"
            strWver = "0001"
            strWname = "健康保険厚生年金保険ＣＳＶ形式届書総括票"
        ElseIf strSinFileName = "4950000020834000" Then
            strWK = "495000020834030634"
            strWver = "0001"
            strWname = "健康保険厚生年金保険ＣＳＶ形式届書総括票"
            '20170828パッチ
        ElseIf strSinFileName = "4950000020837000" Then
            ' This block of employment insurance codes runs from 4950000020837000 to
            ' 4950000020858000. Every branch in it returns version "0001", and some codes skip
            ' numbers, for example 4950000020841000 to 4950000020844000 and 4950000020848000.
            strWK = "495000020837030648"
            strWver = "0001"
            strWname = "雇用保険被保険者資格取得届"
        ElseIf strSinFileName = "4950000020838000" Then
            strWK = "495000020838030649"
            strWver = "0001"
            strWname = "雇用保険被保険者資格喪失届"
        ElseIf strSinFileName = "4950000020839000" And intKey = 0 Then
            strWK = "495000020839030650"
            strWver = "0001"
            strWname = "雇用保険被保険者資格喪失届"
        ElseIf strSinFileName = "4950000020839000" And intKey = 1 Then
            strWK = "495000020839030651"
            strWver = "0001"
            strWname = "雇用保険被保険者離職証明書"
        ElseIf strSinFileName = "4950000020840000" And intKey = 0 Then
            strWK = "495000020840030652"
            strWver = "0001"
            strWname = "雇用保険被保険者資格喪失届"
        ElseIf strSinFileName = "4950000020840000" And intKey = 1 Then
            strWK = "495000020840030653"
            strWver = "0001"
            strWname = "雇用保険被保険者期間等証明書"
        ElseIf strSinFileName = "4950000020845000" Then
            ' 4950000020845000 to 4950000020847000 repeat the acquisition, loss, and
            ' loss-plus-certificate forms of 4950000020837000 to 4950000020839000 with their own
            ' IDs. The code does not tie the rows together, so an edit to one row leaves the other
            ' as it was.
            strWK = "495000020845030667"
            strWver = "0001"
            strWname = "雇用保険被保険者資格取得届"
        ElseIf strSinFileName = "4950000020846000" Then
            strWK = "495000020846030668"
            strWver = "0001"
            strWname = "雇用保険被保険者資格喪失届"
        ElseIf strSinFileName = "4950000020847000" And intKey = 0 Then
            strWK = "495000020847030669"
            strWver = "0001"
            strWname = "雇用保険被保険者資格喪失届"
        ElseIf strSinFileName = "4950000020847000" And intKey = 1 Then
            strWK = "495000020847030670"
            strWver = "0001"
            strWname = "雇用保険被保険者離職証明書"
        ElseIf strSinFileName = "4950000020849000" And intKey = 0 Then
            strWK = "495000020849030672"
            strWver = "0001"
            strWname = "離職票の交付にかかる離職者情報"
        ElseIf strSinFileName = "4950000020849000" And intKey = 1 Then
            strWK = "495000020849030673"
            strWver = "0001"
            strWname = "雇用保険被保険者離職証明書"
        ElseIf strSinFileName = "4950000020850000" Then
            strWK = "495000020850030674"
            strWver = "0001"
            strWname = "雇用保険被保険者転勤届"
        ElseIf strSinFileName = "4950000020851000" And intKey = 0 Then
            strWK = "495000020851030675"
            strWver = "0001"
            strWname = "高年齢雇用継続給付受給資格確認票・（初回）高年齢雇用継続給付支給申請書"
        ElseIf strSinFileName = "4950000020851000" And intKey = 1 Then
            strWK = "495000020851030676"
            strWver = "0001"
            strWname = "雇用保険被保険者六十歳到達時等賃金証明書"
        ElseIf strSinFileName = "4950000020852000" And intKey = 0 Then
            strWK = "495000020852030677"
            strWver = "0001"
            strWname = "高年齢雇用継続給付受給資格確認票・（初回）高年齢雇用継続給付支給申請書"
        ElseIf strSinFileName = "4950000020852000" And intKey = 1 Then
            strWK = "495000020852030678"
            strWver = "0001"
            strWname = "雇用保険被保険者六十歳到達時等賃金証明書"
        ElseIf strSinFileName = "4950000020853000" Then
            strWK = "495000020853030679"
            strWver = "0001"
            strWname = "高年齢雇用継続給付支給申請書"
        ElseIf strSinFileName = "4950000020854000" Then
            strWK = "495000020854030680"
            strWver = "0001"
            strWname = "高年齢雇用継続給付支給申請書"
        ElseIf strSinFileName = "4950000020855000" Then
            strWK = "495000020855030681"
            strWver = "0001"
            strWname = "雇用保険被保険者休業開始時賃金月額証明書／所定労働時間短縮開始時賃金証明書"
        ElseIf strSinFileName = "4950000020856000" And intKey = 0 Then
            strWK = "495000020856030682"
            strWver = "0001"
            strWname = "育児休業給付受給資格確認票・（初回）育児休業給付金支給申請書"
        ElseIf strSinFileName = "4950000020856000" And intKey = 1 Then
            strWK = "495000020856030683"
            strWver = "0001"
            strWname = "雇用保険被保険者休業開始時賃金月額証明書／所定労働時間短縮開始時賃金証明書"
        ElseIf strSinFileName = "4950000020857000" Then
            strWK = "495000020857030684"
            strWver = "0001"
            strWname = "育児休業給付金支給申請書"
        ElseIf strSinFileName = "4950000020858000" And intKey = 0 Then
            strWK = "495000020858030685"
            strWver = "0001"
            strWname = "介護休業給付金支給申請書"
        ElseIf strSinFileName = "4950000020858000" And intKey = 1 Then
            strWK = "495000020858030686"
            strWver = "0001"
            strWname = "雇用保険被保険者休業開始時賃金月額証明書／所定労働時間短縮開始時賃金証明書"
            '20180330組合なし
        ElseIf strSinFileName = "4950008680033000" Then
            ' In this 4950008680 block the IDs follow the form: single forms end in 0, as in
            ' 800330. In each pair, intKey 0 ends in 0 and intKey 1 ends in 1, for example 800350
            ' and 800351 for 4950008680035000.
            strWK = "495008680033800330"
            strWver = "0001"
            strWname = "雇用保険被保険者資格取得届"
        ElseIf strSinFileName = "4950008680034000" Then
            strWK = "495008680034800340"
            strWver = "0001"
            strWname = "雇用保険被保険者資格喪失届"
        ElseIf strSinFileName = "4950008680035000" And intKey = 0 Then
            strWK = "495008680035800350"
            strWver = "0001"
            strWname = "雇用保険被保険者資格喪失届"
        ElseIf strSinFileName = "4950008680035000" And intKey = 1 Then
            strWK = "495008680035800351"
            strWver = "0001"
            strWname = "雇用保険被保険者離職証明書"
        ElseIf strSinFileName = "4950008680037000" And intKey = 0 Then
            strWK = "495008680037800370"
            strWver = "0001"
            strWname = "離職票の交付にかかる離職者情報"
        ElseIf strSinFileName = "4950008680037000" And intKey = 1 Then
            strWK = "495008680037800371"
            strWver = "0001"
            strWname = "雇用保険被保険者離職証明書"
        ElseIf strSinFileName = "4950008680040000" Then
            strWK = "495008680040800400"
            strWver = "0001"
            strWname = "雇用保険被保険者転勤届"
        ElseIf strSinFileName = "4950008680044000" And intKey = 0 Then
            strWK = "495008680044800440"
            strWver = "0001"
            strWname = "高年齢雇用継続給付受給資格確認票・（初回）高年齢雇用継続給付支給申請書"
        ElseIf strSinFileName = "4950008680044000" And intKey = 1 Then
            strWK = "495008680044800441"
            strWver = "0001"
            strWname = "雇用保険被保険者六十歳到達時等賃金証明書"
        ElseIf strSinFileName = "4950008680045000" And intKey = 0 Then
            strWK = "495008680045800450"
            strWver = "0001"
            strWname = "高年齢雇用継続給付受給資格確認票・（初回）高年齢雇用継続給付支給申請書"
        ElseIf strSinFileName = "4950008680045000" And intKey = 1 Then
            strWK = "495008680045800451"
            strWver = "0001"
            strWname = "雇用保険被保険者六十歳到達時等賃金証明書"
        ElseIf strSinFileName = "4950008680046000" Then
            strWK = "495008680046800460"
            strWver = "0001"
            strWname = "高年齢雇用継続給付支給申請書"
        ElseIf strSinFileName = "4950008680047000" Then
            strWK = "495008680047800470"
            strWver = "0001"
            strWname = "高年齢雇用継続給付支給申請書"
        ElseIf strSinFileName = "4950008680048000" Then
            strWK = "495008680048800480"
            strWver = "0001"
            strWname = "雇用保険被保険者休業開始時賃金月額証明書／所定労働時間短縮開始時賃金証明書"
        ElseIf strSinFileName = "4950008680049000" And intKey = 0 Then
            strWK = "495008680049800490"
            strWver = "0001"
            strWname = "育児休業給付受給資格確認票・（初回）育児休業給付金支給申請書"
        ElseIf strSinFileName = "4950008680049000" And intKey = 1 Then
            strWK = "495008680049800491"
            strWver = "0001"
            strWname = "雇用保険被保険者休業開始時賃金月額証明書／所定労働時間短縮開始時賃金証明書"
        ElseIf strSinFileName = "4950008680050000" Then
            strWK = "495008680050800500"
            strWver = "0001"
            strWname = "育児休業給付金支給申請書"
        ElseIf strSinFileName = "4950008680051000" And intKey = 0 Then
            strWK = "495008680051800510"
            strWver = "0001"
            strWname = "介護休業給付金支給申請書"
        ElseIf strSinFileName = "4950008680051000" And intKey = 1 Then
            strWK = "495008680051800511"
            strWver = "0001"
            strWname = "雇用保険被保険者休業開始時賃金月額証明書／所定労働時間短縮開始時賃金証明書"
            '20181031組合ありパッチ
        ElseIf strSinFileName = "4950013520711000" Then
            ' Each 4950013520 entry mirrors a 4950000020 entry above, with the same name, version
            ' and ID ending and with 000020 in the ID replaced by 013520. For example,
            ' 4950000020711000 gives 495000020711030508 and 4950013520711000 gives
            ' 495013520711030508. A change to one twin does not carry over to the other.
            strWK = "495013520711030508"
            strWver = "0001"
            strWname = "健康保険厚生年金保険被保険者資格取得届／厚生年金保険７０歳以上被用者該当届"
        ElseIf strSinFileName = "4950013520712000" Then
            strWK = "495013520712030508"
            strWver = "0001"
            strWname = "健康保険厚生年金保険被保険者資格取得届／厚生年金保険７０歳以上被用者該当届"
        ElseIf strSinFileName = "4950013520714000" Then
            strWK = "495013520714030511"
            strWver = "0002"
            strWname = "健康保険厚生年金保険被保険者資格喪失届／厚生年金保険７０歳以上被用者不該当届"
        ElseIf strSinFileName = "4950013520715000" Then
            strWK = "495013520715030511"
            strWver = "0002"
            strWname = "健康保険厚生年金保険被保険者資格喪失届／厚生年金保険７０歳以上被用者不該当届"
        ElseIf strSinFileName = "4950013520826000" And intKey = 0 Then
            ' These are the same two national pension names and ID endings (030628 and 030629) as
            ' for 4950000020826000. Only the middle of the ID differs.
            strWK = "495013520826030628"
            strWver = "0001"
            strWname = "国民年金第３号被保険者関係届"
        ElseIf strSinFileName = "4950013520826000" And intKey = 1 Then
            strWK = "495013520826030629"
            strWver = "0001"
            strWname = "国民年金第３号被保険者関係届・事業主等証明書"
        ElseIf strSinFileName = "4950013520827000" And intKey = 0 Then
            strWK = "495013520827030631"
            strWver = "0001"
            strWname = "健康保険被扶養者（異動）届／国民年金第３号被保険者関係届"
        ElseIf strSinFileName = "4950013520827000" And intKey = 1 Then
            strWK = "495013520827030632"
            strWver = "0001"
            strWname = "健康保険被扶養者（異動）届／国民年金第３号被保険者関係届・事業主等証明書"
        ElseIf strSinFileName = "4950013520828000" Then
            strWK = "495013520828030634"
            strWver = "0001"
            strWname = "健康保険厚生年金保険ＣＳＶ形式届書総括票"
        ElseIf strSinFileName = "4950013520829000" Then
            strWK = "495013520829030634"
            strWver = "0001"
            strWname = "健康保険厚生年金保険ＣＳＶ形式届書総括票"
        ElseIf strSinFileName = "4950013520830000" Then
            strWK = "495013520830030634"
            strWver = "0001"
            strWname = "健康保険厚生年金保険ＣＳＶ形式届書総括票"
        ElseIf strSinFileName = "4950013520831000" Then
            strWK = "495013520831030634"
            strWver = "0001"
            strWname = "健康保険厚生年金保険ＣＳＶ形式届書総括票"
        ElseIf strSinFileName = "4950013520832000" Then
            strWK = "495013520832030634"
            strWver = "0001"
            strWname = "健康保険厚生年金保険ＣＳＶ形式届書総括票"
        ElseIf strSinFileName = "4950013520833000" Then
            strWK = "495013520833030634"
            strWver = "0001"
            strWname = "健康保険厚生年金保険ＣＳＶ形式届書総括票"
        ElseIf strSinFileName = "4950013520834000" Then
            ' This is the last branch. A new entry must be another ElseIf above End If. An Else
            ' added here would catch every unknown code and replace the Nothing results that tell
            ' callers a code was not found.
            strWK = "495013520834030634"
            strWver = "0001"
            strWname = "健康保険厚生年金保険ＣＳＶ形式届書総括票"
        End If

        ' All three ByRef arguments are always overwritten, even when nothing matched, so any
        ' value the caller put in them before is lost. A caller that has to tell a known code from
        ' an unknown one should test the returned style ID for Nothing.
        strStyleId = strWK
        ' The version and name come from the same branch that set the style ID, and every branch
        ' assigns all three. The outputs therefore describe one row, or all three are Nothing.
        strStyleVersion = strWver
        ' If one variable is passed for two of these ByRef arguments, the later assignment wins. A
        ' variable passed for both strStyleId and strStyleName ends up holding the name.
        strStyleName = strWname
    End Sub


End Module
