''' <summary>
''' Holds a large set of settings as public fields with no behaviour of its own; other code reads
''' and assigns them directly. Until assigned, every Boolean field is False, every numeric field is
''' 0 and every String field is Nothing, so code reading the strings must handle Nothing. Several
''' fields come in parallel groups, such as the lest fields repeated with a 2 suffix and the
''' per-column visible, width and index fields.
''' </summary>
Public Class save
    Public extendaftercheck As Boolean
    Public extendafterexe As String
    Public extendaftersleep As Integer
    Public NLESC As Boolean
    Public NLEZEROSTOP As Boolean
    Public beforurl As Boolean
    Public coupdown As Boolean
    Public tamihan As Boolean
    Public uncome As String
    Public namacome As String
    Public come184 As String
    Public bspcomeh As String
    Public alertnew As Boolean
    Public oidasic As Boolean
    Public ngkinou As String
    Public vlcpathn As String
    Public rtmppathn As String
    Public vlc As Boolean
    Public prelocations As String
    Public clickurl As Boolean
    Public bouyomip As Integer
    Public oldpreview As Boolean
    Public atnamarerewritecheck As Boolean
    Public cocheck As String
    Public ryakuflage As Boolean
    Public ryakulenge As Integer
    Public ryakustring As String
    Public dc_color As Boolean
    Public hatucomecheck As Boolean
    Public hatucomecoment As String
    Public kaigai As Boolean
    Public sixsecond As Boolean
    Public topmostc As Boolean
    Public kaigyou As Boolean
    Public nusiyomic As Boolean
    Public kakocome As Boolean
    Public bouche As Boolean
    Public koteyomi As Boolean
    Public arche As Boolean
    Public alertpop As Boolean
    Public userorcom As String
    Public aleart As String
    Public ue As Boolean
    Public sokectpost As Boolean
    Public sokectrec As Boolean
    Public lestc As Boolean
    Public lesttimecom As String
    Public lesttext As String
    Public lestsoundc As Boolean
    Public lestsounfile As String
    Public lestsoundcom As String
    ''' <summary>
    ''' Mirrors the six lest fields above one for one; keep both groups in step when adding a
    ''' member.
    ''' </summary>
    Public lestc2 As Boolean
    Public lesttimecom2 As String
    Public lesttext2 As String
    Public lestsoundc2 As Boolean
    Public lestsounfile2 As String
    Public lestsoundcom2 As String
    Public vol2 As Integer
    Public extendc As String
    Public attocote As Boolean
    Public extendtrue As String
    Public extendfalse As String
    Public bro As String
    Public ippan184c As Boolean
    Public kaeshicc As Boolean
    Public dougasyusai As Boolean
    Public ngc As Boolean
    Public ngs As String
    ''' <summary>
    ''' These four are Long, like the width and index fields below. Assigning them to Integer
    ''' targets is a narrowing conversion that throws OverflowException for values outside the
    ''' Integer range.
    ''' </summary>
    Public mewidth As Long
    Public meheight As Long
    Public mexpos As Long
    Public meypos As Long
    Public novisible As Boolean
    Public nowidth As Long
    ''' <summary>
    ''' noindex is Integer while every other index field here is Long, so code that handles the
    ''' index fields uniformly must convert.
    ''' </summary>
    Public noindex As Integer
    ''' <summary>
    ''' This pair has no index field, unlike each column group after it.
    ''' </summary>
    Public viewidvisble As Boolean
    Public viewidwidth As Long
    Public messagevisble As Boolean
    Public messagewidth As Long
    Public messageindex As Long
    Public idnamevisible As Boolean
    Public idnamewidth As Long
    Public idnameindex As Long
    ''' <summary>
    ''' The width field of this group is named timeidwidth, not timewidth.
    ''' </summary>
    Public timevisble As Boolean
    Public timeidwidth As Long
    Public timeindex As Long
    Public commandvisble As Boolean
    Public commandwidth As Long
    Public commandindex As Long
    Public namevisble As Boolean
    Public namewidth As Long
    Public nameindex As Long
    Public memo1visble As Boolean
    Public memo1width As Long
    Public memo1index As Long
    Public memo2visble As Boolean
    Public memo2width As Long
    Public memo2index As Long
    Public idvisble As Boolean
    Public idwidth As Long
    Public idindex As Long
    Public previsble As Boolean
    Public prewidth As Long
    Public preindex As Long
    Public uniecmdc As Boolean
    Public fontname As String
    Public fontsize As Long
    Public fontb As Boolean
    Public fontI As Boolean
    ''' <summary>
    ''' vol and vol2 are separate Integer values; nothing here ties them together or limits their
    ''' range.
    ''' </summary>
    Public vol As Integer
    Public sortoder As Integer
    Public logsavec As Boolean
    Public kakovalue As Integer
    Public uc As Boolean
    Public ucc As Boolean
    Public ukt As String
    Public bkt As String
    Public bkc As String
    Public broc As Boolean
    Public bouyomic As Boolean
    Public bouyomistr As String
    ''' <summary>
    ''' b184, hi184, ippan184c, v184 and tamiore184 are independent Booleans; setting one changes
    ''' none of the others.
    ''' </summary>
    Public b184 As Boolean
    Public tagc As Boolean
    Public hi184 As Boolean
    Public _preunei As Boolean
    Public _precome As Boolean
    Public _prebar As Boolean
    Public _pretopmost As Boolean
    Public maekote As Boolean
    Public sankaco As Boolean
    Public sanakame As String
    Public sijyouc As Boolean
    Public ngadd As Boolean
    ''' <summary>
    ''' An Integer defaulting to 0, with no minimum or maximum enforced in this class.
    ''' </summary>
    Public keepalivetimesave As Integer
    Public keepalivesave As Boolean
    Public urlsend As Boolean
    Public usevoiceroid As Boolean
    Public autovoiceroid As Boolean
    Public voiceroidaname As String
    Public vrxpath As String
    Public tamiyasupath As String
    Public aipath As String
    Public yoshidapath As String
    Public voiceunei As Boolean
    Public voiceuneicmd As Boolean
    Public voicestrpass As Boolean
    Public voicestrpassword As String
    Public voicekote As Boolean
    Public voiceprekote As Boolean
    Public v184 As Boolean
    ''' <summary>
    ''' The tamiore group has twelve fields, three Strings and nine Booleans, and each starts at its
    ''' default until assigned.
    ''' </summary>
    Public usetamiore As Boolean
    Public tamioreauto As Boolean
    Public tamiorevoice As String
    Public tamiorepathh As String
    Public tamioreunei As Boolean
    Public tamiorecommand As Boolean
    Public tamiorekote As Boolean
    Public tamiorekotepre As Boolean
    Public tamiore184 As Boolean
    Public tamioreatama As Boolean
    Public tamioreatamastring As String
    Public tamiorekyouiku As Boolean
    Public exfilename As String
    Public exvol As Integer
    Public exscc As Boolean
    Public firstcommentcheck As Boolean
    Public firstcommentcolorsave As Integer
    Public Starttoalert As Boolean
    Public alertsyubetu As String
    Public raijyouvisble As Boolean
    Public twittercheck As Boolean
    Public extwitterpost As String
    Public perm As Boolean
    Public taskbarflashcheck As Boolean
End Class
