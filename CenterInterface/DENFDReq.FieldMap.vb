' Fills the shared array mapDENFD with one comma-separated field descriptor for each field of a
' DENFD record, inside the DENFDReq class that inherits BaseRequest. mapInit sizes the array and
' then writes 305 descriptors in a fixed order, so a descriptor's array index is its position in
' this listing. Each descriptor holds eleven comma-separated values: an item id such as "1-1",
' four single-digit columns, a Japanese label, an X or 9 kind, two lengths, an optional fixed
' value, and an optional source name or "+"-joined list of names. Code that reads mapDENFD sees
' these entries only after mapInit has run.
Partial Public Class DENFDReq
    Inherits BaseRequest

    ''' <summary>
    ''' Rebuilds the descriptor table from scratch on each call. It takes no input and returns
    ''' nothing; its only effect is the new contents of mapDENFD. The entries are plain string
    ''' literals, so changing a field's layout means editing its string here. Any code that splits
    ''' these strings sees the values in the order id, four digit columns, label, kind, length,
    ''' length, fixed value, source names.
    ''' </summary>
    Private Sub mapInit()

        ' ReDim without Preserve discards any earlier array, so repeated calls never append to old
        ' entries. The upper bound is DENFD_VALUE_COUNT - 1, giving DENFD_VALUE_COUNT slots. This
        ' method writes 305 entries (indices 0 to 304), so DENFD_VALUE_COUNT must be at least 305,
        ' or the last assignment throws IndexOutOfRangeException. If it is larger, the trailing
        ' slots stay Nothing.
        ReDim mapDENFD(DENFD_VALUE_COUNT - 1)
        ' Starts at -1 because every assignment is preceded by an increment, so the first entry
        ' lands at index 0. Inserting or removing a pair of lines here shifts the index of every
        ' later entry by one.
        Dim index As Integer = -1
        index = index + 1
        ' Item 1-1 is the only entry whose ninth value is the literal DENFD; its two lengths are
        ' both 10, which matches the ten-character width that value is padded to. Its tenth value
        ' is empty, so no source name is given and only the fixed value is present.
        mapDENFD(index) = "1-1   ,2,2,2,2,ファイル識別コード,X,10,10,DENFD,"
        index = index + 1
        ' From here the tenth value names a source field, here haisoyoteidd_ymd, while the ninth
        ' value stays empty. Date-like entries (labels containing 年月日) use kind 9 with both
        ' lengths 8.
        mapDENFD(index) = "1-3   ,3,3,3,0,年月日,9,8,8,,haisoyoteidd_ymd"
        index = index + 1
        ' Item 1-4 carries the fixed value 0000 with kind 9 and lengths 4 and 4, so its fixed
        ' value already has the declared width. It has no source name.
        mapDENFD(index) = "1-4   ,0,3,3,0,時刻,9,4,4,0000,"
        index = index + 1
        ' Entries 1-5 through 1-8 have neither a fixed value nor a source name. Both trailing
        ' values are empty, which is why each string ends with two commas.
        mapDENFD(index) = "1-5   ,1,1,0,1,貨物商品コード,X,3,3,,"
        index = index + 1
        mapDENFD(index) = "1-6   ,2,2,0,2,注意コード,X,2,2,,"
        index = index + 1
        mapDENFD(index) = "1-7   ,0,0,2,0,郵便種別コード,X,5,5,,"
        index = index + 1
        mapDENFD(index) = "1-8   ,0,0,0,0,特殊取扱コード,X,16,16,,"
        index = index + 1
        ' Kind 9 with lengths 3 and 3 for the piece count, mapped to yuso_kosu.
        mapDENFD(index) = "1-9   ,3,3,0,1,伝票個数,9,3,3,,yuso_kosu"
        index = index + 1
        ' Items 1-10 to 1-12 map tracking-style numbers to three distinct source fields, each with
        ' kind X and lengths 16 and 16.
        mapDENFD(index) = "1-10  ,1,1,1,2,お問い合わせ番号,X,16,16,,tsuiseki_no"
        index = index + 1
        mapDENFD(index) = "1-11  ,2,2,2,1,お客様専用番号,X,16,16,,okyakusama_kanri_no"
        index = index + 1
        mapDENFD(index) = "1-12  ,3,3,0,3,複数個代表お問い合わせ番号,X,16,16,,daihyo_tsuiseki_no"
        index = index + 1
        ' Group 2 holds two code fields with no source names. Their lengths (32 and 13) are equal
        ' pairs, like most X entries that hold codes rather than free text.
        mapDENFD(index) = "2-1   ,3,3,2,3,顧客コード,X,32,32,,"
        index = index + 1
        mapDENFD(index) = "2-2   ,3,3,2,3,ＪＰＥｘ顧客コード,X,13,13,,"
        index = index + 1
        ' Item 3-1 joins two source names with "+", and its lengths 100 and 200 equal the sums of
        ' the parts in 3-2 and 3-3 (50+50 and 100+100). The same two names also appear on their
        ' own in 3-2 and 3-3, so one source field feeds more than one descriptor.
        mapDENFD(index) = "3-1   ,3,3,0,3,ご依頼主氏名,X,100,200,,goirai_kokyaku1_nm+goirai_kokyaku2_nm"
        index = index + 1
        mapDENFD(index) = "3-2   ,3,3,0,3,ご依頼主氏名１,X,50,100,,goirai_kokyaku1_nm"
        index = index + 1
        mapDENFD(index) = "3-3   ,2,2,0,2,ご依頼主氏名２,X,50,100,,goirai_kokyaku2_nm"
        index = index + 1
        mapDENFD(index) = "3-4   ,2,2,0,1,ご依頼主電話番号,X,20,20,,goirai_kokyaku_tel"
        index = index + 1
        mapDENFD(index) = "3-5   ,3,3,0,1,ご依頼主郵便番号,X,7,7,,goirai_kokyaku_zip"
        index = index + 1
        ' Item 3-6 joins three address source names; its lengths 150 and 300 equal three times the
        ' 50 and 100 of 3-7, 3-8 and 3-9. The labels here contain no ASCII comma, which keeps each
        ' string at exactly eleven comma-separated values.
        mapDENFD(index) = "3-6   ,3,3,0,3,ご依頼主住所,X,150,300,,goirai_kokyaku_adr1+goirai_kokyaku_adr2+goirai_kokyaku_adr3"
        index = index + 1
        mapDENFD(index) = "3-7   ,3,3,0,3,ご依頼主住所１,X,50,100,,goirai_kokyaku_adr1"
        index = index + 1
        mapDENFD(index) = "3-8   ,2,2,0,2,ご依頼主住所２,X,50,100,,goirai_kokyaku_adr2"
        index = index + 1
        mapDENFD(index) = "3-9   ,2,2,0,2,ご依頼主住所３,X,50,100,,goirai_kokyaku_adr3"
        index = index + 1
        ' Item 3-10 has all four digit columns 0 but still names a source field, so a zero column
        ' and a source name can coexist in one entry.
        mapDENFD(index) = "3-10  ,0,0,0,0,ご依頼主住所コード,X,11,11,,goirai_kokyaku_jis"
        index = index + 1
        mapDENFD(index) = "4-1   ,3,3,2,3,お届先名称,X,100,200,,todoke_kokyaku1_nm+todoke_kokyaku2_nm"
        index = index + 1
        mapDENFD(index) = "4-2   ,3,3,2,3,お届先名称１,X,50,100,,todoke_kokyaku1_nm"
        index = index + 1
        mapDENFD(index) = "4-3   ,2,2,2,2,お届先名称２,X,50,100,,todoke_kokyaku2_nm"
        index = index + 1
        mapDENFD(index) = "4-4   ,2,2,2,1,お届先電話番号,X,20,20,,todoke_kokyaku_tel"
        index = index + 1
        mapDENFD(index) = "4-5   ,3,3,2,1,お届先郵便番号,X,7,7,,todoke_kokyaku_zip"
        index = index + 1
        mapDENFD(index) = "4-6   ,3,3,2,3,お届け先住所,X,150,300,,todoke_kokyaku_adr1+todoke_kokyaku_adr2+todoke_kokyaku_adr3"
        index = index + 1
        mapDENFD(index) = "4-7   ,3,3,2,3,お届け先住所１,X,50,100,,todoke_kokyaku_adr1"
        index = index + 1
        mapDENFD(index) = "4-8   ,2,2,2,2,お届け先住所２,X,50,100,,todoke_kokyaku_adr2"
        index = index + 1
        mapDENFD(index) = "4-9   ,2,2,2,2,お届け先住所３,X,50,100,,todoke_kokyaku_adr3"
        index = index + 1
        mapDENFD(index) = "4-10  ,0,0,0,0,お届け先住所コード,X,11,11,,todoke_kokyaku_jis"
        index = index + 1
        ' Group 5 starts with the requested delivery date and time zone. It then lists amount
        ' fields, all kind 9 with lengths 7 and 7. Only the first two amounts name source fields;
        ' 5-5 to 5-8 leave both trailing values empty.
        mapDENFD(index) = "5-1   ,2,2,0,2,お届け指定年月日（開始）,9,8,8,,haitatsushitei_ymd"
        index = index + 1
        mapDENFD(index) = "5-2   ,2,2,0,2,お届け指定時間帯,X,2,2,,haitatsushitei_zon_kbn"
        index = index + 1
        mapDENFD(index) = "5-3   ,3,3,2,3,引換金額,9,7,7,,daibiki_shinadai_kingaku"
        index = index + 1
        mapDENFD(index) = "5-4   ,3,3,0,3,引換金額消費税,9,7,7,,daibiki_shinashohizei_kingaku"
        index = index + 1
        mapDENFD(index) = "5-5   ,0,0,0,2,送料,9,7,7,,"
        index = index + 1
        mapDENFD(index) = "5-6   ,0,0,0,2,割引額,9,7,7,,"
        index = index + 1
        mapDENFD(index) = "5-7   ,0,0,0,2,その他料金１,9,7,7,,"
        index = index + 1
        mapDENFD(index) = "5-8   ,0,0,0,2,領収金額合計,9,7,7,,"
        index = index + 1
        ' Entries 6-1 to 6-6 all name shohin_nm as their source, with 6-1 wider (60/120) than the
        ' numbered ones (20/40). Six descriptors therefore share one source field.
        mapDENFD(index) = "6-1   ,2,2,0,0,品名,X,60,120,,shohin_nm"
        index = index + 1
        mapDENFD(index) = "6-2   ,2,2,0,3,品名１,X,20,40,,shohin_nm"
        index = index + 1
        mapDENFD(index) = "6-3   ,2,2,0,2,品名２,X,20,40,,shohin_nm"
        index = index + 1
        mapDENFD(index) = "6-4   ,2,2,0,2,品名３,X,20,40,,shohin_nm"
        index = index + 1
        mapDENFD(index) = "6-5   ,0,0,0,2,品名４,X,20,40,,shohin_nm"
        index = index + 1
        mapDENFD(index) = "6-6   ,0,0,0,2,品名５,X,20,40,,shohin_nm"
        index = index + 1
        ' Entries 6-7 to 6-11 all name shohin_suryo, each kind 9 with lengths 4 and 4. This is the
        ' same one-source, many-descriptors pattern as the item names above.
        mapDENFD(index) = "6-7   ,0,0,0,1,数量１,9,4,4,,shohin_suryo"
        index = index + 1
        mapDENFD(index) = "6-8   ,0,0,0,2,数量２,9,4,4,,shohin_suryo"
        index = index + 1
        mapDENFD(index) = "6-9   ,0,0,0,2,数量３,9,4,4,,shohin_suryo"
        index = index + 1
        mapDENFD(index) = "6-10  ,0,0,0,2,数量４,9,4,4,,shohin_suryo"
        index = index + 1
        mapDENFD(index) = "6-11  ,0,0,0,2,数量５,9,4,4,,shohin_suryo"
        index = index + 1
        ' Item 6-13 is one of the few entries whose first two digit columns differ (2 and 1).
        ' Elsewhere those two columns usually match.
        mapDENFD(index) = "6-12  ,3,3,2,2,損害要償額,9,7,7,,songaiyosyo_amn"
        index = index + 1
        mapDENFD(index) = "6-13  ,2,1,0,2,サイズ,X,3,3,,size_kbn"
        index = index + 1
        ' Item 6-14 combines kiji1_nm and kiji2_nm with "+". Its lengths 100 and 200 are not the
        ' sum of 6-15 and 6-16 (40+40 and 100+100), so a combined entry's widths are set on their
        ' own here, not derived from its parts.
        mapDENFD(index) = "6-14  ,2,2,0,2,記事,X,100,200,,kiji1_nm+kiji2_nm"
        index = index + 1
        mapDENFD(index) = "6-15  ,2,2,0,2,記事１,X,40,100,,kiji1_nm"
        index = index + 1
        mapDENFD(index) = "6-16  ,2,2,0,2,記事２,X,40,100,,kiji2_nm"
        index = index + 1
        ' Entries 6-17 to 6-20 have no source name. Their second length is 100 while the first
        ' varies (40, 50, 30).
        mapDENFD(index) = "6-17  ,0,0,0,2,記事３,X,40,100,,"
        index = index + 1
        mapDENFD(index) = "6-18  ,0,0,0,2,記事４,X,40,100,,"
        index = index + 1
        mapDENFD(index) = "6-19  ,0,0,0,2,記事５,X,50,100,,"
        index = index + 1
        mapDENFD(index) = "6-20  ,0,0,0,2,のし設定,X,30,100,,"
        index = index + 1
        ' Item 6-21 names okyakusama_kanri_no, the same source as 1-11, so the two descriptors
        ' share that field.
        mapDENFD(index) = "6-21  ,2,2,0,2,復路集貨先電話番号,X,20,20,,okyakusama_kanri_no"
        index = index + 1
        mapDENFD(index) = "6-22  ,2,2,0,2,復路集荷日,9,8,8,,fukurosyuka_ymd"
        index = index + 1
        ' Group 7 has two code fields with no source names, with lengths 4/4 and 6/6.
        mapDENFD(index) = "7-1   ,1,1,2,2,引受予定会社コード,X,4,4,,"
        index = index + 1
        mapDENFD(index) = "7-2   ,1,1,2,2,引受予定局支店コード,X,6,6,,"
        index = index + 1
        ' Entries 8-1 to 8-4 are one-character flags (X, 1, 1), each mapped to its own source flag
        ' field.
        mapDENFD(index) = "8-1   ,2,2,0,2,配達予告メールサービス受付フラグ,X,1,1,,todoke_haitatsumail_kbn"
        index = index + 1
        mapDENFD(index) = "8-2   ,2,2,2,2,配達完了メールサービス受付フラグ,X,1,1,,goirai_todokemail_kbn"
        index = index + 1
        mapDENFD(index) = "8-3   ,2,2,0,2,不在持戻メールサービス受付フラグ,X,1,1,,todoke_saihaitatsumail_kbn"
        index = index + 1
        mapDENFD(index) = "8-4   ,2,2,0,2,局留め通知メールサービス受付フラグ,X,1,1,,todoke_kyokudomemail_kbn"
        index = index + 1
        mapDENFD(index) = "8-5   ,3,3,0,3,配達予告通知先メールアドレス,X,100,100,,todoke_mail1_adr"
        index = index + 1
        mapDENFD(index) = "8-6   ,3,3,3,3,配達完了通知先メールアドレス１,X,100,100,,goirai_mail1_adr"
        index = index + 1
        mapDENFD(index) = "8-7   ,3,3,3,3,配達完了通知先メールアドレス２,X,100,100,,goirai_mail2_adr"
        index = index + 1
        mapDENFD(index) = "8-8   ,3,3,3,3,配達完了通知先メールアドレス３,X,100,100,,"
        index = index + 1
        mapDENFD(index) = "8-9   ,3,3,3,3,配達完了通知先メールアドレス４,X,100,100,,"
        index = index + 1
        mapDENFD(index) = "8-10  ,3,3,3,3,配達完了通知先メールアドレス５,X,100,100,,"
        index = index + 1
        mapDENFD(index) = "8-11  ,3,3,0,3,不在持戻通知先メールアドレス,X,100,100,,todoke_mail1_adr"
        index = index + 1
        mapDENFD(index) = "8-12  ,3,3,0,3,局留め通知通知先メールアドレス１,X,100,100,,todoke_mail1_adr"
        index = index + 1
        mapDENFD(index) = "8-13  ,3,3,0,3,局留め通知通知先メールアドレス２,X,100,100,,todoke_mail2_adr"
        index = index + 1
        ' Items 8-14 and 8-15 are one-character flags with no source name.
        mapDENFD(index) = "8-14  ,2,2,0,2,配達希望変更許容フラグ,X,1,1,,"
        index = index + 1
        mapDENFD(index) = "8-15  ,2,2,0,2,商品表示フラグ,X,1,1,,"
        index = index + 1
        ' Item 9-1 has first digit column 0 and second 3, a pairing seen only here in this
        ' listing. It maps a one-character value from sashidashi_kbn.
        mapDENFD(index) = "9-1   ,0,3,0,0,集荷持込区分,X,1,1,,sashidashi_kbn"
        index = index + 1
        ' Item 9-2 is a kind 9 date (8/8) from play_ymd, and 9-3 is a 20/20 text from riyobin_nm.
        ' Item 9-4 has no source name.
        mapDENFD(index) = "9-2   ,3,3,0,3,プレー日／搭乗日,9,8,8,,play_ymd"
        index = index + 1
        mapDENFD(index) = "9-3   ,2,2,0,2,搭乗便名,X,20,20,,riyobin_nm"
        index = index + 1
        mapDENFD(index) = "9-4   ,2,2,0,2,割引パターン,X,7,7,,"
        index = index + 1
        ' Group 10 begins; in all its entries the first three digit columns are 0 except 10-19.
        ' Item 10-1 is kind 9 with lengths 8 and 8 but is mapped to syuka_kibou_kbn.
        mapDENFD(index) = "10-1  ,0,0,0,2,集荷指定年月日,9,8,8,,syuka_kibou_kbn"
        index = index + 1
        mapDENFD(index) = "10-2  ,0,0,0,1,送り状荷送り人表示区分,X,1,1,,"
        index = index + 1
        ' Items 10-3 and 10-8 repeat the combined-name and combined-address pattern of groups 3
        ' and 4, using the syuka prefix and the same 100/200 and 150/300 widths.
        mapDENFD(index) = "10-3  ,0,0,0,3,集荷先名称,X,100,200,,syuka_kokyaku1_nm+syuka_kokyaku2_nm"
        index = index + 1
        mapDENFD(index) = "10-4  ,0,0,0,3,集荷先名称１,X,50,100,,syuka_kokyaku1_nm"
        index = index + 1
        mapDENFD(index) = "10-5  ,0,0,0,2,集荷先名称２,X,50,100,,syuka_kokyaku2_nm"
        index = index + 1
        mapDENFD(index) = "10-6  ,0,0,0,1,集荷先電話番号,X,20,20,,syuka_kokyaku_tel"
        index = index + 1
        mapDENFD(index) = "10-7  ,0,0,0,1,集荷先郵便番号,X,7,7,,syuka_kokyaku_zip"
        index = index + 1
        mapDENFD(index) = "10-8  ,0,0,0,3,集荷先住所,X,150,300,,syuka_kokyaku_adr1+syuka_kokyaku_adr2+syuka_kokyaku_adr3"
        index = index + 1
        mapDENFD(index) = "10-9  ,0,0,0,3,集荷先住所１,X,50,100,,syuka_kokyaku_adr1"
        index = index + 1
        mapDENFD(index) = "10-10 ,0,0,0,2,集荷先住所２,X,50,100,,syuka_kokyaku_adr2"
        index = index + 1
        mapDENFD(index) = "10-11 ,0,0,0,2,集荷先住所３,X,50,100,,syuka_kokyaku_adr3"
        index = index + 1
        mapDENFD(index) = "10-12 ,0,0,0,2,集荷先住所コード,X,11,11,,syuka_kokyaku_jis"
        index = index + 1
        ' Item 10-13 has lengths 45 and 180, the largest second length in group 10. Items 10-13 to
        ' 10-19 carry no source name.
        mapDENFD(index) = "10-13 ,0,0,0,2,集荷時作業指示,X,45,180,,"
        index = index + 1
        mapDENFD(index) = "10-14 ,0,0,0,3,集荷店コード,X,6,6,,"
        index = index + 1
        mapDENFD(index) = "10-15 ,0,0,0,2,仕分番号,X,6,6,,"
        index = index + 1
        mapDENFD(index) = "10-16 ,0,0,0,3,幹事店コード,X,6,6,,"
        index = index + 1
        mapDENFD(index) = "10-17 ,0,0,0,1,ラベル印字集荷日時区分,X,1,1,,"
        index = index + 1
        mapDENFD(index) = "10-18 ,0,0,0,2,ラベル印字交付年月日,9,8,8,,"
        index = index + 1
        mapDENFD(index) = "10-19 ,0,0,2,2,品コード,X,10,20,,"
        index = index + 1
        ' Group 11 does not appear; numbering jumps from 10-19 to 12-1. The ids are labels inside
        ' the strings, so gaps in them do not leave gaps in the array.
        mapDENFD(index) = "12-1  ,0,0,1,0,訂正区分,X,1,1,,"
        index = index + 1
        ' Entries 12-2 to 12-92 have all four digit columns 0 and no source name, so each
        ' contributes only its label, kind and lengths. The id column is padded with spaces to six
        ' characters up to 12-99, and from 12-100 the id fills those six characters itself.
        mapDENFD(index) = "12-2  ,0,0,0,0,集荷依頼人電話番号,X,13,13,,"
        index = index + 1
        mapDENFD(index) = "12-3  ,0,0,0,0,集荷依頼人内線番号,X,14,14,,"
        index = index + 1
        mapDENFD(index) = "12-4  ,0,0,0,0,集荷依頼人名称（カナ）,X,25,100,,"
        index = index + 1
        mapDENFD(index) = "12-5  ,0,0,0,0,集荷依頼人名称（漢字）,X,25,100,,"
        index = index + 1
        mapDENFD(index) = "12-6  ,0,0,0,0,集荷依頼人部署名称,X,25,100,,"
        index = index + 1
        mapDENFD(index) = "12-7  ,0,0,0,0,集荷依頼人担当者名称（カナ）,X,25,100,,"
        index = index + 1
        mapDENFD(index) = "12-8  ,0,0,0,0,集荷依頼人担当者名称（漢字）,X,25,100,,"
        index = index + 1
        mapDENFD(index) = "12-9  ,0,0,0,0,集荷依頼人郵便番号,X,7,7,,"
        index = index + 1
        mapDENFD(index) = "12-10 ,0,0,0,0,集荷依頼人都道府県コード,X,2,2,,"
        index = index + 1
        mapDENFD(index) = "12-11 ,0,0,0,0,集荷依頼人市区町村,X,10,40,,"
        index = index + 1
        mapDENFD(index) = "12-12 ,0,0,0,0,集荷依頼人町域,X,10,40,,"
        index = index + 1
        mapDENFD(index) = "12-13 ,0,0,0,0,集荷依頼人丁目・番地・号,X,25,100,,"
        index = index + 1
        mapDENFD(index) = "12-14 ,0,0,0,0,集荷依頼人建物名・部屋番号,X,25,100,,"
        index = index + 1
        mapDENFD(index) = "12-15 ,0,0,0,0,集荷依頼人住所コード,X,11,11,,"
        index = index + 1
        mapDENFD(index) = "12-16 ,0,0,0,0,集荷依頼人特記事項,X,50,200,,"
        index = index + 1
        mapDENFD(index) = "12-17 ,0,0,0,0,集荷依頼人メールアドレス,X,100,100,,"
        index = index + 1
        mapDENFD(index) = "12-18 ,0,0,0,0,集荷依頼人メールアドレス携帯フラグ,X,1,1,,"
        index = index + 1
        mapDENFD(index) = "12-19 ,0,0,0,0,集荷依頼人同一あて先フラグ,X,1,1,,"
        index = index + 1
        ' The collection-site block 12-20 to 12-34 repeats the layout of the requester block 12-2
        ' to 12-16, with the same order and the same lengths for each value.
        mapDENFD(index) = "12-20 ,0,0,0,0,集荷先電話番号,X,13,13,,"
        index = index + 1
        mapDENFD(index) = "12-21 ,0,0,0,0,集荷先内線番号,X,14,14,,"
        index = index + 1
        mapDENFD(index) = "12-22 ,0,0,0,0,集荷先名称（カナ）,X,25,100,,"
        index = index + 1
        mapDENFD(index) = "12-23 ,0,0,0,0,集荷先名称（漢字）,X,25,100,,"
        index = index + 1
        mapDENFD(index) = "12-24 ,0,0,0,0,集荷先部署名称,X,25,100,,"
        index = index + 1
        mapDENFD(index) = "12-25 ,0,0,0,0,集荷先担当者名称（カナ）,X,25,100,,"
        index = index + 1
        mapDENFD(index) = "12-26 ,0,0,0,0,集荷先担当者名称（漢字）,X,25,100,,"
        index = index + 1
        mapDENFD(index) = "12-27 ,0,0,0,0,集荷先郵便番号,X,7,7,,"
        index = index + 1
        mapDENFD(index) = "12-28 ,0,0,0,0,集荷先都道府県コード,X,2,2,,"
        index = index + 1
        mapDENFD(index) = "12-29 ,0,0,0,0,集荷先市区町村,X,10,40,,"
        index = index + 1
        mapDENFD(index) = "12-30 ,0,0,0,0,集荷先町域,X,10,40,,"
        index = index + 1
        mapDENFD(index) = "12-31 ,0,0,0,0,集荷先丁目・番地・号,X,25,100,,"
        index = index + 1
        mapDENFD(index) = "12-32 ,0,0,0,0,集荷先建物名・部屋番号,X,25,100,,"
        index = index + 1
        mapDENFD(index) = "12-33 ,0,0,0,0,集荷先住所コード,X,11,11,,"
        index = index + 1
        mapDENFD(index) = "12-34 ,0,0,0,0,集荷先特記事項,X,50,200,,"
        index = index + 1
        ' The ten-entry block 12-35 to 12-44 is repeated four more times, for the suffixes (２) to
        ' (５), up to 12-84. Each repetition keeps the same kinds and lengths in the same order.
        mapDENFD(index) = "12-35 ,0,0,0,0,集荷対象商品種別コード（１）,X,1,1,,"
        index = index + 1
        mapDENFD(index) = "12-36 ,0,0,0,0,集荷対象商品コード（１）,X,2,2,,"
        index = index + 1
        mapDENFD(index) = "12-37 ,0,0,0,0,集荷対象商品名称（１）,X,20,80,,"
        index = index + 1
        mapDENFD(index) = "12-38 ,0,0,0,0,集荷対象商品個数（１）,9,2,2,,"
        index = index + 1
        mapDENFD(index) = "12-39 ,0,0,0,0,集荷対象商品８０サイズ以内個数（１）,9,2,2,,"
        index = index + 1
        mapDENFD(index) = "12-40 ,0,0,0,0,支払い方法区分（１）,X,1,1,,"
        index = index + 1
        mapDENFD(index) = "12-41 ,0,0,0,0,ラベル持参フラグ（１）,X,1,1,,"
        index = index + 1
        mapDENFD(index) = "12-42 ,0,0,0,0,空港名（１）,X,20,80,,"
        index = index + 1
        mapDENFD(index) = "12-43 ,0,0,0,0,航空会社・便名称（１）,X,35,140,,"
        index = index + 1
        mapDENFD(index) = "12-44 ,0,0,0,0,プレー搭乗年月日（１）,9,8,8,,"
        index = index + 1
        mapDENFD(index) = "12-45 ,0,0,0,0,集荷対象商品種別コード（２）,X,1,1,,"
        index = index + 1
        mapDENFD(index) = "12-46 ,0,0,0,0,集荷対象商品コード（２）,X,2,2,,"
        index = index + 1
        mapDENFD(index) = "12-47 ,0,0,0,0,集荷対象商品名称（２）,X,20,80,,"
        index = index + 1
        mapDENFD(index) = "12-48 ,0,0,0,0,集荷対象商品個数（２）,9,2,2,,"
        index = index + 1
        mapDENFD(index) = "12-49 ,0,0,0,0,集荷対象商品８０サイズ以内個数（２）,9,2,2,,"
        index = index + 1
        mapDENFD(index) = "12-50 ,0,0,0,0,支払い方法区分（２）,X,1,1,,"
        index = index + 1
        mapDENFD(index) = "12-51 ,0,0,0,0,ラベル持参フラグ（２）,X,1,1,,"
        index = index + 1
        mapDENFD(index) = "12-52 ,0,0,0,0,空港名（２）,X,20,80,,"
        index = index + 1
        mapDENFD(index) = "12-53 ,0,0,0,0,航空会社・便名称（２）,X,35,140,,"
        index = index + 1
        mapDENFD(index) = "12-54 ,0,0,0,0,プレー搭乗年月日（２）,9,8,8,,"
        index = index + 1
        mapDENFD(index) = "12-55 ,0,0,0,0,集荷対象商品種別コード（３）,X,1,1,,"
        index = index + 1
        mapDENFD(index) = "12-56 ,0,0,0,0,集荷対象商品コード（３）,X,2,2,,"
        index = index + 1
        mapDENFD(index) = "12-57 ,0,0,0,0,集荷対象商品名称（３）,X,20,80,,"
        index = index + 1
        mapDENFD(index) = "12-58 ,0,0,0,0,集荷対象商品個数（３）,9,2,2,,"
        index = index + 1
        mapDENFD(index) = "12-59 ,0,0,0,0,集荷対象商品８０サイズ以内個数（３）,9,2,2,,"
        index = index + 1
        mapDENFD(index) = "12-60 ,0,0,0,0,支払い方法区分（３）,X,1,1,,"
        index = index + 1
        mapDENFD(index) = "12-61 ,0,0,0,0,ラベル持参フラグ（３）,X,1,1,,"
        index = index + 1
        mapDENFD(index) = "12-62 ,0,0,0,0,空港名（３）,X,20,80,,"
        index = index + 1
        mapDENFD(index) = "12-63 ,0,0,0,0,航空会社・便名称（３）,X,35,140,,"
        index = index + 1
        mapDENFD(index) = "12-64 ,0,0,0,0,プレー搭乗年月日（３）,9,8,8,,"
        index = index + 1
        mapDENFD(index) = "12-65 ,0,0,0,0,集荷対象商品種別コード（４）,X,1,1,,"
        index = index + 1
        mapDENFD(index) = "12-66 ,0,0,0,0,集荷対象商品コード（４）,X,2,2,,"
        index = index + 1
        mapDENFD(index) = "12-67 ,0,0,0,0,集荷対象商品名称（４）,X,20,80,,"
        index = index + 1
        mapDENFD(index) = "12-68 ,0,0,0,0,集荷対象商品個数（４）,9,2,2,,"
        index = index + 1
        mapDENFD(index) = "12-69 ,0,0,0,0,集荷対象商品８０サイズ以内個数（４）,9,2,2,,"
        index = index + 1
        mapDENFD(index) = "12-70 ,0,0,0,0,支払い方法区分（４）,X,1,1,,"
        index = index + 1
        mapDENFD(index) = "12-71 ,0,0,0,0,ラベル持参フラグ（４）,X,1,1,,"
        index = index + 1
        mapDENFD(index) = "12-72 ,0,0,0,0,空港名（４）,X,20,80,,"
        index = index + 1
        mapDENFD(index) = "12-73 ,0,0,0,0,航空会社・便名称（４）,X,35,140,,"
        index = index + 1
        mapDENFD(index) = "12-74 ,0,0,0,0,プレー搭乗年月日（４）,9,8,8,,"
        index = index + 1
        mapDENFD(index) = "12-75 ,0,0,0,0,集荷対象商品種別コード（５）,X,1,1,,"
        index = index + 1
        mapDENFD(index) = "12-76 ,0,0,0,0,集荷対象商品コード（５）,X,2,2,,"
        index = index + 1
        mapDENFD(index) = "12-77 ,0,0,0,0,集荷対象商品名称（５）,X,20,80,,"
        index = index + 1
        mapDENFD(index) = "12-78 ,0,0,0,0,集荷対象商品個数（５）,9,2,2,,"
        index = index + 1
        mapDENFD(index) = "12-79 ,0,0,0,0,集荷対象商品８０サイズ以内個数（５）,9,2,2,,"
        index = index + 1
        mapDENFD(index) = "12-80 ,0,0,0,0,支払い方法区分（５）,X,1,1,,"
        index = index + 1
        mapDENFD(index) = "12-81 ,0,0,0,0,ラベル持参フラグ（５）,X,1,1,,"
        index = index + 1
        mapDENFD(index) = "12-82 ,0,0,0,0,空港名（５）,X,20,80,,"
        index = index + 1
        mapDENFD(index) = "12-83 ,0,0,0,0,航空会社・便名称（５）,X,35,140,,"
        index = index + 1
        mapDENFD(index) = "12-84 ,0,0,0,0,プレー搭乗年月日（５）,9,8,8,,"
        index = index + 1
        ' Items 12-85 to 12-87 hold a one-character code, a two-character code and a kind 9 time
        ' of lengths 4 and 4.
        mapDENFD(index) = "12-85 ,0,0,0,0,集荷希望日時指定区分,X,1,1,,"
        index = index + 1
        mapDENFD(index) = "12-86 ,0,0,0,0,集荷希望時間帯コード,X,2,2,,"
        index = index + 1
        mapDENFD(index) = "12-87 ,0,0,0,0,集荷希望指定時間,9,4,4,,"
        index = index + 1
        ' Five notes (12-88 to 12-92) each have lengths 40 and 160, a four-times ratio shared by
        ' many text fields in group 12.
        mapDENFD(index) = "12-88 ,0,0,0,0,集荷依頼注意事項（１）,X,40,160,,"
        index = index + 1
        mapDENFD(index) = "12-89 ,0,0,0,0,集荷依頼注意事項（２）,X,40,160,,"
        index = index + 1
        mapDENFD(index) = "12-90 ,0,0,0,0,集荷依頼注意事項（３）,X,40,160,,"
        index = index + 1
        mapDENFD(index) = "12-91 ,0,0,0,0,集荷依頼注意事項（４）,X,40,160,,"
        index = index + 1
        mapDENFD(index) = "12-92 ,0,0,0,0,集荷依頼注意事項（５）,X,40,160,,"
        index = index + 1
        ' From 12-93 to 12-102 the code and count entries alternate, with fourth digit column 2
        ' for codes and 3 for counts, while the first three columns stay 0.
        mapDENFD(index) = "12-93 ,0,0,0,2,販売品ゆうパックコード１,X,5,5,,"
        index = index + 1
        mapDENFD(index) = "12-94 ,0,0,0,3,販売品ゆうパック個数１,9,4,4,,"
        index = index + 1
        mapDENFD(index) = "12-95 ,0,0,0,2,販売品ゆうパックコード２,X,5,5,,"
        index = index + 1
        mapDENFD(index) = "12-96 ,0,0,0,3,販売品ゆうパック個数２,9,4,4,,"
        index = index + 1
        mapDENFD(index) = "12-97 ,0,0,0,2,販売品ゆうパックコード３,X,5,5,,"
        index = index + 1
        mapDENFD(index) = "12-98 ,0,0,0,3,販売品ゆうパック個数３,9,4,4,,"
        index = index + 1
        mapDENFD(index) = "12-99 ,0,0,0,2,販売品ゆうパックコード４,X,5,5,,"
        index = index + 1
        mapDENFD(index) = "12-100,0,0,0,3,販売品ゆうパック個数４,9,4,4,,"
        index = index + 1
        mapDENFD(index) = "12-101,0,0,0,2,販売品ゆうパックコード５,X,5,5,,"
        index = index + 1
        mapDENFD(index) = "12-102,0,0,0,3,販売品ゆうパック個数５,9,4,4,,"
        index = index + 1
        ' Items 12-103 to 12-125 form a sales-item destination block: five request lines followed
        ' by the same address layout as the requester block, ending with a date, a time-zone code
        ' and a flag.
        mapDENFD(index) = "12-103,0,0,0,0,販売品ゆうパックその他ご要望１,X,40,160,,"
        index = index + 1
        mapDENFD(index) = "12-104,0,0,0,0,販売品ゆうパックその他ご要望２,X,40,160,,"
        index = index + 1
        mapDENFD(index) = "12-105,0,0,0,0,販売品ゆうパックその他ご要望３,X,40,160,,"
        index = index + 1
        mapDENFD(index) = "12-106,0,0,0,0,販売品ゆうパックその他ご要望４,X,40,160,,"
        index = index + 1
        mapDENFD(index) = "12-107,0,0,0,0,販売品ゆうパックその他ご要望５,X,40,160,,"
        index = index + 1
        mapDENFD(index) = "12-108,0,0,0,0,販売品ゆうパックお届け先区分,X,1,1,,"
        index = index + 1
        mapDENFD(index) = "12-109,0,0,0,0,販売品ゆうパックお届け先電話番号,X,13,13,,"
        index = index + 1
        mapDENFD(index) = "12-110,0,0,0,0,販売品ゆうパックお届け先内線番号,X,14,14,,"
        index = index + 1
        mapDENFD(index) = "12-111,0,0,0,0,販売品ゆうパックお届け先名称（カナ）,X,25,100,,"
        index = index + 1
        mapDENFD(index) = "12-112,0,0,0,0,販売品ゆうパックお届け先名称（漢字）,X,25,100,,"
        index = index + 1
        mapDENFD(index) = "12-113,0,0,0,0,販売品ゆうパックお届け先部署名称,X,25,100,,"
        index = index + 1
        mapDENFD(index) = "12-114,0,0,0,0,販売品ゆうパックお届け先担当者名称（カナ）,X,25,100,,"
        index = index + 1
        mapDENFD(index) = "12-115,0,0,0,0,販売品ゆうパックお届け先担当者名称（漢字）,X,25,100,,"
        index = index + 1
        mapDENFD(index) = "12-116,0,0,0,0,販売品ゆうパックお届け先郵便番号,X,7,7,,"
        index = index + 1
        mapDENFD(index) = "12-117,0,0,0,0,販売品ゆうパックお届け先都道府県コード,X,2,2,,"
        index = index + 1
        mapDENFD(index) = "12-118,0,0,0,0,販売品ゆうパックお届け先市区町村,X,10,40,,"
        index = index + 1
        mapDENFD(index) = "12-119,0,0,0,0,販売品ゆうパックお届け先町域,X,10,40,,"
        index = index + 1
        mapDENFD(index) = "12-120,0,0,0,0,販売品ゆうパックお届け先丁目・番地・号,X,25,100,,"
        index = index + 1
        mapDENFD(index) = "12-121,0,0,0,0,販売品ゆうパックお届け先建物名・部屋番号,X,25,100,,"
        index = index + 1
        mapDENFD(index) = "12-122,0,0,0,0,販売品ゆうパックお届け先住所コード,X,11,11,,"
        index = index + 1
        mapDENFD(index) = "12-123,0,0,0,0,販売品ゆうパックお届け先集荷同時フラグ,X,1,1,,"
        index = index + 1
        mapDENFD(index) = "12-124,0,0,0,0,販売品ゆうパックお届け年月日,9,8,8,,"
        index = index + 1
        mapDENFD(index) = "12-125,0,0,0,0,販売品ゆうパックお届け時間帯コード,X,2,2,,"
        index = index + 1
        ' Items 12-126 to 12-145 repeat a four-entry group (code 5/5, name 30/120, kind 9 unit
        ' price 8/8, kind 9 count 4/4) five times.
        mapDENFD(index) = "12-126,0,0,0,0,販売品切手類コード１,X,5,5,,"
        index = index + 1
        mapDENFD(index) = "12-127,0,0,0,0,販売品切手類名称１,X,30,120,,"
        index = index + 1
        mapDENFD(index) = "12-128,0,0,0,0,販売品切手類単価１,9,8,8,,"
        index = index + 1
        mapDENFD(index) = "12-129,0,0,0,0,販売品切手類枚数１,9,4,4,,"
        index = index + 1
        mapDENFD(index) = "12-130,0,0,0,0,販売品切手類コード２,X,5,5,,"
        index = index + 1
        mapDENFD(index) = "12-131,0,0,0,0,販売品切手類名称２,X,30,120,,"
        index = index + 1
        mapDENFD(index) = "12-132,0,0,0,0,販売品切手類単価２,9,8,8,,"
        index = index + 1
        mapDENFD(index) = "12-133,0,0,0,0,販売品切手類枚数２,9,4,4,,"
        index = index + 1
        mapDENFD(index) = "12-134,0,0,0,0,販売品切手類コード３,X,5,5,,"
        index = index + 1
        mapDENFD(index) = "12-135,0,0,0,0,販売品切手類名称３,X,30,120,,"
        index = index + 1
        mapDENFD(index) = "12-136,0,0,0,0,販売品切手類単価３,9,8,8,,"
        index = index + 1
        mapDENFD(index) = "12-137,0,0,0,0,販売品切手類枚数３,9,4,4,,"
        index = index + 1
        mapDENFD(index) = "12-138,0,0,0,0,販売品切手類コード４,X,5,5,,"
        index = index + 1
        mapDENFD(index) = "12-139,0,0,0,0,販売品切手類名称４,X,30,120,,"
        index = index + 1
        mapDENFD(index) = "12-140,0,0,0,0,販売品切手類単価４,9,8,8,,"
        index = index + 1
        mapDENFD(index) = "12-141,0,0,0,0,販売品切手類枚数４,9,4,4,,"
        index = index + 1
        mapDENFD(index) = "12-142,0,0,0,0,販売品切手類コード５,X,5,5,,"
        index = index + 1
        mapDENFD(index) = "12-143,0,0,0,0,販売品切手類名称５,X,30,120,,"
        index = index + 1
        mapDENFD(index) = "12-144,0,0,0,0,販売品切手類単価５,9,8,8,,"
        index = index + 1
        mapDENFD(index) = "12-145,0,0,0,0,販売品切手類枚数５,9,4,4,,"
        index = index + 1
        ' Items 12-146 to 12-163 reuse the destination address layout of 12-108 to 12-125, with
        ' the same kinds and lengths in the same order.
        mapDENFD(index) = "12-146,0,0,0,0,販売品切手類お届け先区分,X,1,1,,"
        index = index + 1
        mapDENFD(index) = "12-147,0,0,0,0,販売品切手類お届け先電話番号,X,13,13,,"
        index = index + 1
        mapDENFD(index) = "12-148,0,0,0,0,販売品切手類お届け先内線番号,X,14,14,,"
        index = index + 1
        mapDENFD(index) = "12-149,0,0,0,0,販売品切手類お届け先名称（カナ）,X,25,100,,"
        index = index + 1
        mapDENFD(index) = "12-150,0,0,0,0,販売品切手類お届け先名称（漢字）,X,25,100,,"
        index = index + 1
        mapDENFD(index) = "12-151,0,0,0,0,販売品切手類お届け先部署名称,X,25,100,,"
        index = index + 1
        mapDENFD(index) = "12-152,0,0,0,0,販売品切手類お届け先担当者名称（カナ）,X,25,100,,"
        index = index + 1
        mapDENFD(index) = "12-153,0,0,0,0,販売品切手類お届け先担当者名称（漢字）,X,25,100,,"
        index = index + 1
        mapDENFD(index) = "12-154,0,0,0,0,販売品切手類お届け先郵便番号,X,7,7,,"
        index = index + 1
        mapDENFD(index) = "12-155,0,0,0,0,販売品切手類お届け先都道府県コード,X,2,2,,"
        index = index + 1
        mapDENFD(index) = "12-156,0,0,0,0,販売品切手類お届け先市区町村,X,10,40,,"
        index = index + 1
        mapDENFD(index) = "12-157,0,0,0,0,販売品切手類お届け先町域,X,10,40,,"
        index = index + 1
        mapDENFD(index) = "12-158,0,0,0,0,販売品切手類お届け先丁目・番地・号,X,25,100,,"
        index = index + 1
        mapDENFD(index) = "12-159,0,0,0,0,販売品切手類お届け先建物名・部屋番号,X,25,100,,"
        index = index + 1
        mapDENFD(index) = "12-160,0,0,0,0,販売品切手類お届け先住所コード,X,11,11,,"
        index = index + 1
        mapDENFD(index) = "12-161,0,0,0,0,販売品切手類お届け先集荷同時フラグ,X,1,1,,"
        index = index + 1
        mapDENFD(index) = "12-162,0,0,0,0,販売品切手類お届け年月日,9,8,8,,"
        index = index + 1
        mapDENFD(index) = "12-163,0,0,0,0,販売品切手類お届け時間帯コード,X,2,2,,"
        index = index + 1
        ' In group 13 the first 21 entries have every digit column set to 2. Identifier codes
        ' alternate with shop codes, at lengths 1/1 and 6/6.
        mapDENFD(index) = "13-1  ,2,2,2,2,２次元引受コード利用コード,X,1,1,,"
        index = index + 1
        mapDENFD(index) = "13-2  ,2,2,2,2,貼付ラベル出力先識別コード,X,1,1,,"
        index = index + 1
        mapDENFD(index) = "13-3  ,2,2,2,2,貼付ラベル出力先店所コード,X,6,6,,"
        index = index + 1
        mapDENFD(index) = "13-4  ,2,2,2,2,ご依頼主控え出力先識別コード,X,1,1,,"
        index = index + 1
        mapDENFD(index) = "13-5  ,2,2,2,2,ご依頼主控え出力先店所コード,X,6,6,,"
        index = index + 1
        mapDENFD(index) = "13-6  ,2,2,2,2,受付店控え出力先識別コード,X,1,1,,"
        index = index + 1
        mapDENFD(index) = "13-7  ,2,2,2,2,受付店控え出力先店所コード,X,6,6,,"
        index = index + 1
        mapDENFD(index) = "13-8  ,2,2,2,2,配達証出力先識別コード,X,1,1,,"
        index = index + 1
        mapDENFD(index) = "13-9  ,2,2,2,2,配達証出力先店所コード,X,6,6,,"
        index = index + 1
        mapDENFD(index) = "13-10 ,2,2,2,2,配達証控え出力先識別コード,X,1,1,,"
        index = index + 1
        mapDENFD(index) = "13-11 ,2,2,2,2,配達証控え出力先店所コード,X,6,6,,"
        index = index + 1
        mapDENFD(index) = "13-12 ,2,2,2,2,引換金受領証出力先識別コード,X,1,1,,"
        index = index + 1
        mapDENFD(index) = "13-13 ,2,2,2,2,引換金受領証出力先店所コード,X,6,6,,"
        index = index + 1
        mapDENFD(index) = "13-14 ,2,2,2,2,お届け通知はがき出力先識別コード,X,1,1,,"
        index = index + 1
        mapDENFD(index) = "13-15 ,2,2,2,2,お届け通知はがき出力先店所コード,X,6,6,,"
        index = index + 1
        mapDENFD(index) = "13-16 ,2,2,2,2,その他①出力先識別コード,X,1,1,,"
        index = index + 1
        mapDENFD(index) = "13-17 ,2,2,2,2,その他①出力先店所コード,X,6,6,,"
        index = index + 1
        mapDENFD(index) = "13-18 ,2,2,2,2,その他②出力先識別コード,X,1,1,,"
        index = index + 1
        mapDENFD(index) = "13-19 ,2,2,2,2,その他②出力先店所コード,X,6,6,,"
        index = index + 1
        ' Item 13-20 names free_biko01+free_biko02 as its source, while 13-21 has no source name.
        mapDENFD(index) = "13-20 ,2,2,2,2,備考欄１,X,50,100,,free_biko01+free_biko02"
        index = index + 1
        mapDENFD(index) = "13-21 ,2,2,2,2,備考欄２,X,50,100,,"
        index = index + 1
        ' Items 13-22 to 13-24 have all digit columns 0 and no source name. 13-22 is kind 9 with
        ' lengths 1 and 1.
        mapDENFD(index) = "13-22 ,0,0,0,0,出荷代金送金種別,9,1,1,,"
        index = index + 1
        mapDENFD(index) = "13-23 ,0,0,0,0,荷送り人コード,X,10,20,,"
        index = index + 1
        mapDENFD(index) = "13-24 ,0,0,0,0,お届け先コード,X,10,20,,"
        index = index + 1
        ' Group 14 has three one-character entries with no source name. Items 14-1 and 14-2 are
        ' kind 9 and 14-3 is kind X.
        mapDENFD(index) = "14-1  ,2,2,0,2,以降配達コード,9,1,1,,"
        index = index + 1
        mapDENFD(index) = "14-2  ,0,0,0,2,印字抑制フラグ,9,1,1,,"
        index = index + 1
        mapDENFD(index) = "14-3  ,0,0,0,2,集荷指定年月日表示制御フラグ,X,1,1,,"
        index = index + 1
        ' Group 15 ids are padded to seven characters instead of six, so code that compares ids
        ' must allow for the different trailing spaces. Each entry in this group has digit columns
        ' 2, 2, 0, 0 and names a source field.
        mapDENFD(index) = "15-1   ,2,2,0,0,コンビニコード,X,4,4,,cvs_cvs_cd"
        index = index + 1
        mapDENFD(index) = "15-2   ,2,2,0,0,コンビニ名,X,40,80,,cvs_cvs_nm"
        index = index + 1
        mapDENFD(index) = "15-3   ,2,2,0,0,店舗コード,X,6,6,,cvs_tenpo_cd"
        index = index + 1
        mapDENFD(index) = "15-4   ,2,2,0,0,店舗名,X,50,100,,cvs_tenpo_nm"
        index = index + 1
        mapDENFD(index) = "15-5   ,2,2,0,0,コンビニ等受取判別フラグ,X,1,1,,cvs_hanbetsu_cd"
        index = index + 1
        mapDENFD(index) = "15-6   ,2,2,0,0,通販業者コード,X,6,6,,cvs_gyosya_cd"
        index = index + 1
        ' Item 15-7 combines free_biko06 and free_biko07 with lengths 100 and 200. Items 15-8 and
        ' 15-9 map to field_yobi01 and field_yobi02 with equal length pairs (300/300 and 225/225).
        mapDENFD(index) = "15-7   ,2,2,0,0,予備,X,100,200,,free_biko06+free_biko07"
        index = index + 1
        mapDENFD(index) = "15-8   ,2,2,0,0,備考１,X,300,300,,field_yobi01"
        index = index + 1
        mapDENFD(index) = "15-9   ,2,2,0,0,備考２,X,225,225,,field_yobi02"
        index = index + 1
        ' Items 15-10 to 15-12 map to free_biko03, free_biko04 and free_biko05 with lengths 20 and
        ' 40. 15-12 is the last entry, at index 304, which is why DENFD_VALUE_COUNT must allow at
        ' least 305 slots.
        mapDENFD(index) = "15-10  ,2,2,0,0,備考３,X,20,40,,free_biko03"
        index = index + 1
        mapDENFD(index) = "15-11  ,2,2,0,0,備考４,X,20,40,,free_biko04"
        index = index + 1
        mapDENFD(index) = "15-12  ,2,2,0,0,備考５,X,20,40,,free_biko05"
    End Sub

End Class
