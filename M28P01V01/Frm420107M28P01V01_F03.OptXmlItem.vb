' Extends a sub-form class with two nested types: an enum that sorts screens by how many kinds of
' control they hold, and OptXmlItem, a flat record that XmlSerializer maps to and from a document
' whose root is OkurijyoDataTable. OptXmlItem holds only String auto-properties, and each is bound
' by XmlElement to an element with the same name. Every value, including dates, times, counts and
' money amounts, therefore passes through serialization as raw text, with no parsing or range
' checking. Any conversion to numbers or dates has to happen wherever instances are filled or
' read. The file declares no methods, so the types impose no call order of their own.
Partial Public Class Frm420107M28P01V01_F03
    Inherits Z01I01V01.Forms.BaseSubForm

    ''' <summary>
    ''' Protected makes the enum visible to this form and to forms that derive from it, but not to
    ''' outside code. Each member has an explicit value, so reordering the members leaves the
    ''' Integer that each one converts to unchanged. Changing a number does change that Integer for
    ''' any code that casts or compares it.
    ''' </summary>
    Protected Enum toolbarModes
        ''' <summary>
        ''' singleControl is 0, which is also the default of an unassigned toolbarModes variable or
        ''' field. A variable that is never set therefore reads as singleControl, not noControls.
        ''' </summary>
        singleControl = 0 'アプリケーションの全てのコントロールの型が單一だった場合
        ''' <summary>
        ''' Each value is one less than the number of control types it describes. Here two kinds of
        ''' control give 1.
        ''' </summary>
        twoControls = 1   'アプリケーションの全てのコントロールの型が2つ存在する場合 (ex. C1FlexGrid と テキストボックス)
        ''' <summary>
        ''' Every count of three or more collapses to this single value. For example, 3 kinds and 7
        ''' kinds of control both give multiControls (2), so the exact count cannot be recovered
        ''' from the mode.
        ''' </summary>
        multiControls = 2 'アプリケーションの全てのコントロールの型が3以上存在する場合
        ''' <summary>
        ''' The zero-control case sits at 3, which breaks the count-minus-one pattern above. An
        ''' ordered comparison such as mode &gt; multiControls is true only for noControls, and
        ''' sorting by value places the empty case after the many-controls case.
        ''' </summary>
        noControls = 3    'コントロールが1つも存在しない場合
    End Enum

    ''' <summary>
    ''' XmlRoot fixes the root element name as OkurijyoDataTable, so a serializer built for this
    ''' type reads and writes that name rather than OptXmlItem. A document with a different root
    ''' fails to deserialize with InvalidOperationException. All properties are public and
    ''' read/write, and the class has an implicit public parameterless constructor; XmlSerializer
    ''' needs both. Several properties share a Japanese summary but bind to different elements:
    ''' denpyo_no and dempyo_no, nifuda_num and nihuda_maisu, shinagk and shina_amn. Each pair holds
    ''' two independent values, so setting one leaves the other untouched.
    ''' </summary>
    <System.Xml.Serialization.XmlRoot(ElementName:="OkurijyoDataTable")> _
    Public Class OptXmlItem
        ''' <summary>自社サーバ調整用_管理ID　検収確認一覧(F03)</summary>
        <System.Xml.Serialization.XmlElement(ElementName:="commember_id")> _
        Public Property commember_id As String

        ''' <summary>自社サーバ調整用_契約コード　検収確認一覧(F03)</summary>
        <System.Xml.Serialization.XmlElement(ElementName:="comkyk_cd")> _
        Public Property comkyk_cd As String

        ''' <summary>自社サーバ調整用_部門コード　検収確認一覧(F03)</summary>
        <System.Xml.Serialization.XmlElement(ElementName:="combmn_cd")> _
        Public Property combmn_cd As String

        ''' <summary>自社サーバ調整用_配送伝票番号　検収確認一覧(F03)</summary>
        <System.Xml.Serialization.XmlElement(ElementName:="comhaiso_no")> _
        Public Property comhaiso_no As String

        ''' <summary>
        ''' Bound to the comprint_no element and placed with the com-prefixed fields before it. As
        ''' with every String here, an element missing from the input leaves the property Nothing,
        ''' while an empty element such as &lt;comprint_no/&gt; gives an empty string. On output,
        ''' Nothing is left out entirely and an empty string is written as an empty element, so the
        ''' two cases stay distinct through a round trip.
        ''' </summary>
        <System.Xml.Serialization.XmlElement(ElementName:="comprint_no")> _
        Public Property comprint_no As String

        ''' <summary>送状　検収確認一覧(F03)</summary>
        <System.Xml.Serialization.XmlElement(ElementName:="okurijo_no")> _
        Public Property okurijo_no As String

        ''' <summary>管理番号　検収確認一覧(F03)</summary>
        <System.Xml.Serialization.XmlElement(ElementName:="kanri_no")> _
        Public Property kanri_no As String

        ''' <summary>種約　検収確認一覧(F03)</summary>
        <System.Xml.Serialization.XmlElement(ElementName:="shuyaku_no")> _
        Public Property shuyaku_no As String

        ''' <summary>明細No.　検収確認一覧(F03)</summary>
        <System.Xml.Serialization.XmlElement(ElementName:="meisai_no")> _
        Public Property meisai_no As String

        ''' <summary>明細枝No.　検収確認一覧(F03)</summary>
        <System.Xml.Serialization.XmlElement(ElementName:="meisai_eda_no")> _
        Public Property meisai_eda_no As String

        ''' <summary>発送日　検収確認一覧(F03)</summary>
        <System.Xml.Serialization.XmlElement(ElementName:="hasou_ymd")> _
        Public Property hasou_ymd As String

        ''' <summary>伝票No.　検収確認一覧(F03)</summary>
        <System.Xml.Serialization.XmlElement(ElementName:="denpyo_no")> _
        Public Property denpyo_no As String

        ''' <summary>荷降名1　検収確認一覧(F03)</summary>
        <System.Xml.Serialization.XmlElement(ElementName:="niokurinm1_knj")> _
        Public Property niokurinm1_knj As String

        ''' <summary>荷降名2　検収確認一覧(F03)</summary>
        <System.Xml.Serialization.XmlElement(ElementName:="niokurinm2_knj")> _
        Public Property niokurinm2_knj As String

        ''' <summary>荷降名ﾌｫﾝﾄ　検収確認一覧(F03)</summary>
        <System.Xml.Serialization.XmlElement(ElementName:="niokurinm_font")> _
        Public Property niokurinm_font As String

        ''' <summary>荷降住所1　検収確認一覧(F03)</summary>
        <System.Xml.Serialization.XmlElement(ElementName:="niokuriadr1_knj")> _
        Public Property niokuriadr1_knj As String

        ''' <summary>荷降住所2　検収確認一覧(F03)</summary>
        <System.Xml.Serialization.XmlElement(ElementName:="niokuriadr2_knj")> _
        Public Property niokuriadr2_knj As String

        ''' <summary>荷降住所3　検収確認一覧(F03)</summary>
        <System.Xml.Serialization.XmlElement(ElementName:="niokuriadr3_knj")> _
        Public Property niokuriadr3_knj As String

        ''' <summary>荷降住所ﾌｫﾝﾄ　検収確認一覧(F03)</summary>
        <System.Xml.Serialization.XmlElement(ElementName:="niokuriad_font")> _
        Public Property niokuriad_font As String

        ''' <summary>荷降電話　検収確認一覧(F03)</summary>
        <System.Xml.Serialization.XmlElement(ElementName:="niokuri_tel")> _
        Public Property niokuri_tel As String

        ''' <summary>荷降郵便番号　検収確認一覧(F03)</summary>
        <System.Xml.Serialization.XmlElement(ElementName:="niokuri_zip")> _
        Public Property niokuri_zip As String

        ''' <summary>届先名1　検収確認一覧(F03)</summary>
        <System.Xml.Serialization.XmlElement(ElementName:="todokenm1_knj")> _
        Public Property todokenm1_knj As String

        ''' <summary>届先名2　検収確認一覧(F03)</summary>
        <System.Xml.Serialization.XmlElement(ElementName:="todokenm2_knj")> _
        Public Property todokenm2_knj As String

        ''' <summary>届先名ﾌｫﾝﾄ　検収確認一覧(F03)</summary>
        <System.Xml.Serialization.XmlElement(ElementName:="todokenm_font")> _
        Public Property todokenm_font As String

        ''' <summary>届先住所1　検収確認一覧(F03)</summary>
        <System.Xml.Serialization.XmlElement(ElementName:="todokeadr1_knj")> _
        Public Property todokeadr1_knj As String

        ''' <summary>届先住所2　検収確認一覧(F03)</summary>
        <System.Xml.Serialization.XmlElement(ElementName:="todokeadr2_knj")> _
        Public Property todokeadr2_knj As String

        ''' <summary>届先住所3　検収確認一覧(F03)</summary>
        <System.Xml.Serialization.XmlElement(ElementName:="todokeadr3_knj")> _
        Public Property todokeadr3_knj As String

        ''' <summary>届先住所ﾌｫﾝﾄ　検収確認一覧(F03)</summary>
        <System.Xml.Serialization.XmlElement(ElementName:="todokeadr_font")> _
        Public Property todokeadr_font As String

        ''' <summary>届先電話　検収確認一覧(F03)</summary>
        <System.Xml.Serialization.XmlElement(ElementName:="todoke_tel")> _
        Public Property todoke_tel As String

        ''' <summary>届先郵便番号　検収確認一覧(F03)</summary>
        <System.Xml.Serialization.XmlElement(ElementName:="todoke_zip")> _
        Public Property todoke_zip As String

        ''' <summary>配達店CD　検収確認一覧(F03)</summary>
        <System.Xml.Serialization.XmlElement(ElementName:="haiten_cd")> _
        Public Property haiten_cd As String

        ''' <summary>仕訳NO．　検収確認一覧(F03)</summary>
        <System.Xml.Serialization.XmlElement(ElementName:="siwake_no")> _
        Public Property siwake_no As String

        ''' <summary>通知等届先指定年月日　検収確認一覧(F03)</summary>
        <System.Xml.Serialization.XmlElement(ElementName:="todshitei_ymd")> _
        Public Property todshitei_ymd As String

        ''' <summary>通知等届先指定時刻　検収確認一覧(F03)</summary>
        <System.Xml.Serialization.XmlElement(ElementName:="todshitei_time")> _
        Public Property todshitei_time As String

        ''' <summary>通知等届先先指定名　検収確認一覧(F03)</summary>
        <System.Xml.Serialization.XmlElement(ElementName:="todshiteinm_knj")> _
        Public Property todshiteinm_knj As String

        ''' <summary>記事行１　検収確認一覧(F03)</summary>
        <System.Xml.Serialization.XmlElement(ElementName:="kiji1")> _
        Public Property kiji1 As String

        ''' <summary>記事行２　検収確認一覧(F03)</summary>
        <System.Xml.Serialization.XmlElement(ElementName:="kiji2")> _
        Public Property kiji2 As String

        ''' <summary>記事行３　検収確認一覧(F03)</summary>
        <System.Xml.Serialization.XmlElement(ElementName:="kiji3")> _
        Public Property kiji3 As String

        ''' <summary>記事行４　検収確認一覧(F03)</summary>
        <System.Xml.Serialization.XmlElement(ElementName:="kiji4")> _
        Public Property kiji4 As String

        ''' <summary>記事行５　検収確認一覧(F03)</summary>
        <System.Xml.Serialization.XmlElement(ElementName:="kiji5")> _
        Public Property kiji5 As String

        ''' <summary>記事行６　検収確認一覧(F03)</summary>
        <System.Xml.Serialization.XmlElement(ElementName:="kiji6")> _
        Public Property kiji6 As String

        ''' <summary>記事行７　検収確認一覧(F03)</summary>
        <System.Xml.Serialization.XmlElement(ElementName:="kiji7")> _
        Public Property kiji7 As String

        ''' <summary>記事行８　検収確認一覧(F03)</summary>
        <System.Xml.Serialization.XmlElement(ElementName:="kiji8")> _
        Public Property kiji8 As String

        ''' <summary>記事行９　検収確認一覧(F03)</summary>
        <System.Xml.Serialization.XmlElement(ElementName:="kiji9")> _
        Public Property kiji9 As String

        ''' <summary>記事行１０　検収確認一覧(F03)</summary>
        <System.Xml.Serialization.XmlElement(ElementName:="kiji10")> _
        Public Property kiji10 As String

        ''' <summary>アートきもの便別送フラグ　検収確認一覧(F03)</summary>
        <System.Xml.Serialization.XmlElement(ElementName:="AHTSWKCD")> _
        Public Property AHTSWKCD As String

        ''' <summary>額表示フラグ　検収確認一覧(F03)</summary>
        <System.Xml.Serialization.XmlElement(ElementName:="GGNPYOKB")> _
        Public Property GGNPYOKB As String

        ''' <summary>持込フラグ　検収確認一覧(F03)</summary>
        <System.Xml.Serialization.XmlElement(ElementName:="GMOTCHKB")> _
        Public Property GMOTCHKB As String

        ''' <summary>軍手印字区分　検収確認一覧(F03)</summary>
        <System.Xml.Serialization.XmlElement(ElementName:="GUNTINKB")> _
        Public Property GUNTINKB As String

        ''' <summary>荷降住所ＪＩＳコード　検収確認一覧(F03)</summary>
        <System.Xml.Serialization.XmlElement(ElementName:="niokuriadr_jis")> _
        Public Property niokuriadr_jis As String

        ''' <summary>届先住所ＪＩＳコード　検収確認一覧(F03)</summary>
        <System.Xml.Serialization.XmlElement(ElementName:="todokeadr_jis")> _
        Public Property todokeadr_jis As String

        ''' <summary>取扱区分　検収確認一覧(F03)</summary>
        <System.Xml.Serialization.XmlElement(ElementName:="toriatsukai_cd")> _
        Public Property toriatsukai_cd As String

        ''' <summary>荷札枚数　検収確認一覧(F03)</summary>
        <System.Xml.Serialization.XmlElement(ElementName:="nifuda_num")> _
        Public Property nifuda_num As String

        ''' <summary>荷札枚数計　検収確認一覧(F03)</summary>
        <System.Xml.Serialization.XmlElement(ElementName:="nifuda_total_su")> _
        Public Property nifuda_total_su As String

        ''' <summary>総個数　検収確認一覧(F03)</summary>
        <System.Xml.Serialization.XmlElement(ElementName:="sou_kosu")> _
        Public Property sou_kosu As String

        ''' <summary>総重量　検収確認一覧(F03)</summary>
        <System.Xml.Serialization.XmlElement(ElementName:="sou_juryo")> _
        Public Property sou_juryo As String

        ''' <summary>貨物金額　検収確認一覧(F03)</summary>
        <System.Xml.Serialization.XmlElement(ElementName:="kamotugk")> _
        Public Property kamotugk As String

        ''' <summary>荷札枚数　検収確認一覧(F03)</summary>
        <System.Xml.Serialization.XmlElement(ElementName:="nihuda_maisu")> _
        Public Property nihuda_maisu As String

        ''' <summary>保険金額　検収確認一覧(F03)</summary>
        <System.Xml.Serialization.XmlElement(ElementName:="hokenkingk")> _
        Public Property hokenkingk As String

        ''' <summary>注意コード　検収確認一覧(F03)</summary>
        <System.Xml.Serialization.XmlElement(ElementName:="chui_cd")> _
        Public Property chui_cd As String

        ''' <summary>大きさ区分　検収確認一覧(F03)</summary>
        <System.Xml.Serialization.XmlElement(ElementName:="size_kbn")> _
        Public Property size_kbn As String

        ''' <summary>通常運賃額　検収確認一覧(F03)</summary>
        <System.Xml.Serialization.XmlElement(ElementName:="periunchin_amn")> _
        Public Property periunchin_amn As String

        ''' <summary>附加運賃額　検収確認一覧(F03)</summary>
        <System.Xml.Serialization.XmlElement(ElementName:="fukurounchin_amn")> _
        Public Property fukurounchin_amn As String

        ''' <summary>空港利用料金額　検収確認一覧(F03)</summary>
        <System.Xml.Serialization.XmlElement(ElementName:="airportfee_amn")> _
        Public Property airportfee_amn As String

        ''' <summary>資材料金額　検収確認一覧(F03)</summary>
        <System.Xml.Serialization.XmlElement(ElementName:="shizai_amn")> _
        Public Property shizai_amn As String

        ''' <summary>通常代引料金額　検収確認一覧(F03)</summary>
        <System.Xml.Serialization.XmlElement(ElementName:="peridaibiki_amn")> _
        Public Property peridaibiki_amn As String

        ''' <summary>木パレット数　検収確認一覧(F03)</summary>
        <System.Xml.Serialization.XmlElement(ElementName:="woodsu")> _
        Public Property woodsu As String

        ''' <summary>鉄パレット数　検収確認一覧(F03)</summary>
        <System.Xml.Serialization.XmlElement(ElementName:="ironsu")> _
        Public Property ironsu As String

        ''' <summary>発行日　検収確認一覧(F03)</summary>
        <System.Xml.Serialization.XmlElement(ElementName:="play_ymd")> _
        Public Property play_ymd As String

        ''' <summary>発行時刻　検収確認一覧(F03)</summary>
        <System.Xml.Serialization.XmlElement(ElementName:="play_hh")> _
        Public Property play_hh As String

        ''' <summary>特殊区分　検収確認一覧(F03)</summary>
        <System.Xml.Serialization.XmlElement(ElementName:="dinichi_kbn")> _
        Public Property dinichi_kbn As String

        ''' <summary>集荷、持込区分　検収確認一覧(F03)</summary>
        <System.Xml.Serialization.XmlElement(ElementName:="syuka_kbn")> _
        Public Property syuka_kbn As String

        ''' <summary>ｸﾛﾈｺ便入庫センター区分　検収確認一覧(F03)</summary>
        <System.Xml.Serialization.XmlElement(ElementName:="ware_kbn")> _
        Public Property ware_kbn As String

        ''' <summary>ｸﾛﾈｺ便SPﾊﾞｯｸﾞ種区分　検収確認一覧(F03)</summary>
        <System.Xml.Serialization.XmlElement(ElementName:="spbin_shu")> _
        Public Property spbin_shu As String

        ''' <summary>お届け指定帯　検収確認一覧(F03)</summary>
        <System.Xml.Serialization.XmlElement(ElementName:="otodokeshitei_zon")> _
        Public Property otodokeshitei_zon As String

        ''' <summary>配達区分　検収確認一覧(F03)</summary>
        <System.Xml.Serialization.XmlElement(ElementName:="haitatsu_kb")> _
        Public Property haitatsu_kb As String

        ''' <summary>ﾁｬｰﾀｰ便　検収確認一覧(F03)</summary>
        <System.Xml.Serialization.XmlElement(ElementName:="charter_kb")> _
        Public Property charter_kb As String

        ''' <summary>総容積重量　検収確認一覧(F03)</summary>
        <System.Xml.Serialization.XmlElement(ElementName:="sou_youseki_juryo")> _
        Public Property sou_youseki_juryo As String

        ''' <summary>国車名　検収確認一覧(F03)</summary>
        <System.Xml.Serialization.XmlElement(ElementName:="kokusyanm")> _
        Public Property kokusyanm As String

        ''' <summary>利用便名　検収確認一覧(F03)</summary>
        <System.Xml.Serialization.XmlElement(ElementName:="riyoubinnm")> _
        Public Property riyoubinnm As String

        ''' <summary>保険料金額　検収確認一覧(F03)</summary>
        <System.Xml.Serialization.XmlElement(ElementName:="hoken_amn")> _
        Public Property hoken_amn As String

        ''' <summary>集荷料金額　検収確認一覧(F03)</summary>
        <System.Xml.Serialization.XmlElement(ElementName:="arounchin_amn")> _
        Public Property arounchin_amn As String

        ''' <summary>集荷割増額　検収確認一覧(F03)</summary>
        <System.Xml.Serialization.XmlElement(ElementName:="arowaribiki_amn")> _
        Public Property arowaribiki_amn As String

        ''' <summary>集荷料金　検収確認一覧(F03)</summary>
        <System.Xml.Serialization.XmlElement(ElementName:="shuka_amn")> _
        Public Property shuka_amn As String

        ''' <summary>配達料金　検収確認一覧(F03)</summary>
        <System.Xml.Serialization.XmlElement(ElementName:="haitatsu_amn")> _
        Public Property haitatsu_amn As String

        ''' <summary>離島料金　検収確認一覧(F03)</summary>
        <System.Xml.Serialization.XmlElement(ElementName:="iso_amn")> _
        Public Property iso_amn As String

        ''' <summary>地区割増額　検収確認一覧(F03)</summary>
        <System.Xml.Serialization.XmlElement(ElementName:="chikuwarimashi_amn")> _
        Public Property chikuwarimashi_amn As String

        ''' <summary>不在割増額　検収確認一覧(F03)</summary>
        <System.Xml.Serialization.XmlElement(ElementName:="fuyuwarimashi_amn")> _
        Public Property fuyuwarimashi_amn As String

        ''' <summary>連絡中継額　検収確認一覧(F03)</summary>
        <System.Xml.Serialization.XmlElement(ElementName:="renrakuchukei_amn")> _
        Public Property renrakuchukei_amn As String

        ''' <summary>梱包料額　検収確認一覧(F03)</summary>
        <System.Xml.Serialization.XmlElement(ElementName:="kororyo_amn")> _
        Public Property kororyo_amn As String

        ''' <summary>その他額　検収確認一覧(F03)</summary>
        <System.Xml.Serialization.XmlElement(ElementName:="sonota_amn")> _
        Public Property sonota_amn As String

        ''' <summary>
        ''' rito_amn is a separate element from iso_amn above, even though iso_amn's summary carries
        ''' the remote-island charge label. The serializer treats the two independently, so a value
        ''' supplied under one element never appears in the other. The value is stored as text, so
        ''' "1,200" and "1200" are both kept exactly as received, and any summing has to parse them
        ''' first.
        ''' </summary>
        <System.Xml.Serialization.XmlElement(ElementName:="rito_amn")> _
        Public Property rito_amn As String

        ''' <summary>代引額　検収確認一覧(F03)</summary>
        <System.Xml.Serialization.XmlElement(ElementName:="arodaibiki_amn")> _
        Public Property arodaibiki_amn As String

        ''' <summary>実費割引額　検収確認一覧(F03)</summary>
        <System.Xml.Serialization.XmlElement(ElementName:="jippiwaribiki_amn")> _
        Public Property jippiwaribiki_amn As String

        ''' <summary>
        ''' aroshohizei_amn maps to its own element. Like the other amounts it is text, so an empty
        ''' string and "0" are different values to any code that compares strings. Code that needs
        ''' to treat them as equal has to convert them to numbers first.
        ''' </summary>
        <System.Xml.Serialization.XmlElement(ElementName:="aroshohizei_amn")> _
        Public Property aroshohizei_amn As String

        ''' <summary>品名額　検収確認一覧(F03)</summary>
        <System.Xml.Serialization.XmlElement(ElementName:="shinagk")> _
        Public Property shinagk As String

        ''' <summary>内消費税額　検収確認一覧(F03)</summary>
        <System.Xml.Serialization.XmlElement(ElementName:="shinashohizeigk")> _
        Public Property shinashohizeigk As String

        ''' <summary>伝票番号　検収確認一覧(F03)</summary>
        <System.Xml.Serialization.XmlElement(ElementName:="dempyo_no")> _
        Public Property dempyo_no As String

        ''' <summary>
        ''' fukuroshuka_ymd follows the ymd naming of the other date fields but is a String, so no
        ''' date format is enforced. Text that is not a valid date at all still deserializes
        ''' unchanged, and any validation falls to the code that reads the property.
        ''' </summary>
        <System.Xml.Serialization.XmlElement(ElementName:="fukuroshuka_ymd")> _
        Public Property fukuroshuka_ymd As String

        ''' <summary>
        ''' fukurosonota_amn is distinct from sonota_amn earlier. The fukuro-prefixed elements (this
        ''' one, fukuroshuka_ymd, fukurosiwake_no and fukurounchin_amn) form their own set. The
        ''' serializer matches element names case-sensitively and by default skips unknown elements.
        ''' An input element spelled differently, such as FukuroSonota_amn, is therefore ignored
        ''' without an error and leaves this property Nothing.
        ''' </summary>
        <System.Xml.Serialization.XmlElement(ElementName:="fukurosonota_amn")> _
        Public Property fukurosonota_amn As String

        ''' <summary>仕分№　検収確認一覧(F03)</summary>
        <System.Xml.Serialization.XmlElement(ElementName:="fukurosiwake_no")> _
        Public Property fukurosiwake_no As String

        ''' <summary>品名商品コード　検収確認一覧(F03)</summary>
        <System.Xml.Serialization.XmlElement(ElementName:="himmei_cod")> _
        Public Property himmei_cod As String

        ''' <summary>品名商品名　検収確認一覧(F03)</summary>
        <System.Xml.Serialization.XmlElement(ElementName:="himmei_knj")> _
        Public Property himmei_knj As String

        ''' <summary>梱包区分１　検収確認一覧(F03)</summary>
        <System.Xml.Serialization.XmlElement(ElementName:="haiso_color")> _
        Public Property haiso_color As String

        ''' <summary>大きさ区分１　検収確認一覧(F03)</summary>
        <System.Xml.Serialization.XmlElement(ElementName:="haiso_size")> _
        Public Property haiso_size As String

        ''' <summary>個数１　検収確認一覧(F03)</summary>
        <System.Xml.Serialization.XmlElement(ElementName:="kosu")> _
        Public Property kosu As String

        ''' <summary>単価１　検収確認一覧(F03)</summary>
        <System.Xml.Serialization.XmlElement(ElementName:="tanka")> _
        Public Property tanka As String

        ''' <summary>品名額　検収確認一覧(F03)</summary>
        <System.Xml.Serialization.XmlElement(ElementName:="shina_amn")> _
        Public Property shina_amn As String

        ''' <summary>通知等届先年月日　検収確認一覧(F03)</summary>
        <System.Xml.Serialization.XmlElement(ElementName:="todshitei_ymd_to")> _
        Public Property todshitei_ymd_to As String

    End Class

End Class
