' Keeps the program's shared state in public module fields and provides string, time and
' encryption helpers. The shared state covers session data, tokens, display settings, and one set
' of message-server fields (server, port, thread, comment number, ticket, postkey, TcpClient) for
' the arena and for each of nine standing seats, A to I. getstadingadd fills the server, port and
' thread fields from nicocomentsever.getserverinfo. It reads the shared ThreadId, so ThreadId must
' be set before it is called. EncryptString and DecryptString derive their key and IV through the
' same GenerateKeyFromPassword, so text encrypted with a password decrypts with that same
' password.
Imports System.Runtime.InteropServices
Imports System.Security.Cryptography
Imports System.Net.NetworkInformation
Imports System.Text


Module Module1

    Public oldprereconnect As Boolean
    Public vlcurl As String
    Public vlcticket As String
    Public streamid As String
    Public rtmppath As String
    Public vlcpath As String
    Public vlcproid As Integer
    Public rtmpdumpproid As Integer
    Public vlcvisble As Boolean
    Public prelocation As String

    Public uauser As String

    Public cohaiteru As String
    Public mever As String
    Public keepalivec As Boolean
    Public keepalivetime As Integer
    Public nusi As Boolean
    Public bropath As String
    Public kakocount As Integer
    Public tagtoken As String

    Public precome As Boolean
    Public preunei As Boolean
    Public prebar As Boolean
    Public pretopmost As Boolean
    Public potablecookiepath As String
    Public Dh As Integer, Dw As Integer
    Public givenamename As String
    Public givenameid As String
    Public givecolor2 As Color
    Public givecolorrgb As String
    Public arobject As String


    Public start_time As String
    Public open_time As String
    Public base_Time As Date
    Public archive As Integer

    Public LIVEID As String 'cookie名と値（連携用
    Public ippancmd As String 'html（video)用
    Public ippancome As String ' 185用
    Public uneicmd As String
    Public uneicome As String
    Public ThreadId As String
    Public MessageServerAddress As String
    Public MessageServerPort As Integer
    ''' <summary>
    ''' From here down, each seat group repeats one field pattern. getstadingadd sets only the
    ''' server, port and thread fields; comment number, ticket, postkey and TcpClient are not
    ''' assigned in this module.
    ''' </summary>
    Public Arena_Messagesever As String
    Public Arena_Messageport As Integer
    Public Arena_thread As Long
    Public Arena_comment_no As Long
    Public Arena_Ticket As String
    Public Arena_Postkey As String
    Public StadingA_Messagesever As String
    Public StadingA_Messageport As Integer
    Public StadingA_thread As Long
    Public StadingA_comment_no As Long
    Public StadingA_Ticket As String
    Public StadingA_Postkey As String
    Public StadingB_Messagesever As String
    Public StadingB_Messageport As Integer
    Public StadingB_thread As Long
    Public StadingB_comment_no As Long
    Public StadingB_Ticket As String
    Public StadingB_Postkey As String
    Public StadingB_tcp As System.Net.Sockets.TcpClient
    Public StadingC_Messagesever As String
    Public StadingC_Messageport As Integer
    Public StadingC_thread As Long
    Public StadingC_comment_no As Long
    Public StadingC_Postkey As String
    Public StadingC_Ticket As String
    Public StadingC_tcp As System.Net.Sockets.TcpClient
    Public StadingD_Messagesever As String
    Public StadingD_Messageport As Integer
    Public StadingD_thread As Long
    Public StadingD_comment_no As Long
    Public StadingD_Postkey As String
    Public StadingD_Ticket As String
    Public StadingD_tcp As System.Net.Sockets.TcpClient
    Public StadingE_Messagesever As String
    Public StadingE_Messageport As Integer
    Public StadingE_thread As Long
    Public StadingE_comment_no As Long
    Public StadingE_Postkey As String
    Public StadingE_Ticket As String
    Public StadingE_tcp As System.Net.Sockets.TcpClient
    Public StadingF_Messagesever As String
    Public StadingF_Messageport As Integer
    Public StadingF_thread As Long
    Public StadingF_comment_no As Long
    Public StadingF_Postkey As String
    Public StadingF_Ticket As String
    Public StadingF_tcp As System.Net.Sockets.TcpClient
    Public StadingG_Messagesever As String
    Public StadingG_Messageport As Integer
    Public StadingG_thread As Long
    Public StadingG_comment_no As Long
    Public StadingG_Postkey As String
    Public StadingG_Ticket As String
    Public StadingG_tcp As System.Net.Sockets.TcpClient
    Public StadingH_Messagesever As String
    Public StadingH_Messageport As Integer
    Public StadingH_thread As Long
    Public StadingH_comment_no As Long
    Public StadingH_Postkey As String
    Public StadingH_Ticket As String
    Public StadingH_tcp As System.Net.Sockets.TcpClient
    Public StadingI_Messagesever As String
    Public StadingI_Messageport As Integer
    Public StadingI_thread As Long
    Public StadingI_comment_no As Long
    Public StadingI_Postkey As String
    Public StadingI_Ticket As String
    Public StadingI_tcp As System.Net.Sockets.TcpClient

    ''' <summary>
    ''' Arena_tcp and StadingA_tcp are created when the module loads. The StadingB to StadingI
    ''' clients above start as Nothing and must be created before any member is used on them.
    ''' </summary>
    Public Arena_tcp As New System.Net.Sockets.TcpClient
    Public StadingA_tcp As New System.Net.Sockets.TcpClient

    Public userid As Long
    Public is_premium As Integer
    Public userdomein As String
    Public raijyou As String
    Public token As String
    Public end_time As Date
    Public ippan184 As Boolean
    Public default_community As String
    Public title As String
    Public livestatus As String
    Public harat As String
    Public wbbHeight As Long
    Public wbbWidth As Long
    Public sokutei As String
    ''' <summary>
    ''' Starts as the text "ZERO", so a read before any assignment gets that text rather than
    ''' Nothing.
    ''' </summary>
    Public presize As String = "ZERO"
    ''' <summary>
    ''' A single container held for the whole run, so cookies stored through it are seen by every
    ''' request that passes it.
    ''' </summary>
    Public cookies As New System.Net.CookieContainer
    Public nowtime As System.DateTime
    Public ConnectFlag As Integer
    Public is169 As Boolean
    Public flashparame As String
    Public Bouyomiflag As Boolean
    Public coowner As String
    Public perm As Boolean
    Public use_vip_mode As Integer


    Public locale As String
    Public twitterhashtag As String
    Public twittertoken As String
    Public userLanguage As String
    Public extendtwitterflag As Boolean
    Public mypagelive As String
    ''' <summary>
    ''' The VB bound 100 gives 101 slots, indices 0 to 100.
    ''' </summary>
    Public postkeylist(100) As String

    Public tomoetext As New List(Of String)

    ''' <summary>
    ''' CLng(ThreadId) throws if ThreadId is empty or not numeric, before any field changes. mess,
    ''' seet and co go to getserverinfo. The address, port and thread of the arena and of each
    ''' standing seat are then copied into the module fields.
    ''' </summary>
    Public Sub getstadingadd(ByVal seet As String, ByVal mess As String, ByVal port As Integer, ByVal th As String, ByVal co As String)

        ' This instance is used only to call getserverinfo, whose returned instance supplies the
        ' values.
        Dim nico As New nicocomentsever
        Dim ns As nicocomentsever = nico.getserverinfo(mess, CLng(ThreadId), seet, co)

        Arena_Messagesever = ns.arenaMessageServerAddress
        Arena_Messageport = ns.arenaMessageServerPort
        Arena_thread = ns.arenaThreadId
        StadingA_Messagesever = ns.standingAServerAddress
        StadingA_Messageport = ns.standingAMessageServerPort
        StadingA_thread = ns.standingAThreadId
        StadingB_Messagesever = ns.standingBServerAddress
        StadingB_Messageport = ns.standingBMessageServerPort
        StadingB_thread = ns.standingBThreadId
        StadingC_Messagesever = ns.standingCServerAddress
        StadingC_Messageport = ns.standingCMessageServerPort
        StadingC_thread = ns.standingCThreadId
        StadingD_Messagesever = ns.standingDServerAddress
        StadingD_Messageport = ns.standingDMessageServerPort
        StadingD_thread = ns.standingDThreadId
        StadingE_Messagesever = ns.standingEServerAddress
        StadingE_Messageport = ns.standingEMessageServerPort
        StadingE_thread = ns.standingEThreadId
        StadingF_Messagesever = ns.standingFServerAddress
        StadingF_Messageport = ns.standingFMessageServerPort
        StadingF_thread = ns.standingFThreadId
        StadingG_Messagesever = ns.standingGServerAddress
        StadingG_Messageport = ns.standingGMessageServerPort
        StadingG_thread = ns.standingGThreadId
        StadingH_Messagesever = ns.standingHServerAddress
        StadingH_Messageport = ns.standingHMessageServerPort
        StadingH_thread = ns.standingHThreadId
        StadingI_Messagesever = ns.standingIServerAddress
        StadingI_Messageport = ns.standingIMessageServerPort
        StadingI_thread = ns.standingIThreadId

    End Sub

    ''' <summary>
    ''' Returns the first iLength characters, or the whole string when it is shorter. For example,
    ''' Left2("abcdef", 3) gives "abc" and Left2("ab", 5) gives "ab". A negative iLength passes the
    ''' check and makes Substring throw.
    ''' </summary>
    Public Function Left2(ByVal stTarget As String, ByVal iLength As Integer) As String

        If iLength <= stTarget.Length Then

            Return stTarget.Substring(0, iLength)
        Else
            '元の文字列より iLength が大きい場合
            Return stTarget
        End If
    End Function
    Public Function Right2(ByVal stTarget As String, ByVal iLength As Integer) As String
        If iLength <= stTarget.Length Then
            ' The start index is Length minus iLength, so Right2("abcdef", 2) starts at 4 and
            ' gives "ef".
            Return stTarget.Substring(stTarget.Length - iLength)
        Else
            '元の文字列より iLength が大きい場合
            Return stTarget
        End If
    End Function
    Public Function LenB(ByVal stTarget As String) As Integer
        ' Counts bytes in Shift_JIS rather than characters, so an ASCII letter counts 1 and a
        ' full-width character such as "あ" counts 2.
        Return System.Text.Encoding.GetEncoding("Shift_JIS").GetByteCount(stTarget)
    End Function
    ''' <summary>
    ''' Decodes the first count bytes. A reader keeps one decoder for its connection, so a
    ''' character cut between two reads comes out whole at the second read.
    ''' </summary>
    Public Function decodeutf8(ByVal dec As Decoder, ByVal bytes As Byte(), ByVal count As Integer) As String
        ' With count 0 the upper bound is -1, which gives an empty array and an empty result.
        Dim chars(dec.GetCharCount(bytes, 0, count) - 1) As Char
        ' The string takes only the number of characters GetChars actually wrote. Bytes the
        ' decoder keeps back for an unfinished character add nothing until a later call completes
        ' it.
        Return New String(chars, 0, dec.GetChars(bytes, 0, count, chars, 0))
    End Function
    Public Function unixtogmt(ByVal unixtime As Integer) As Date
        Try
            ' The base date has an unspecified kind, which ToLocalTime treats as UTC. The seconds
            ' are therefore counted from the Unix epoch in UTC and then shown in local time.
            Return New DateTime(1970, 1, 1).AddSeconds(unixtime).ToLocalTime()
        Catch
            ' On an exception, the string "00:00" is implicitly converted to a Date holding only a
            ' midnight time.
            Return "00:00"
        End Try
    End Function
    ''' <summary>
    ''' Replaces each two-digit hex code of a lowercase letter with that letter, running one pattern
    ''' at a time over the whole string. Replace compares case-sensitively here, so only the
    ''' uppercase forms 6A to 6F and 7A match. Codes outside 61 to 7A stay as they are. For example,
    ''' "48656C6C6F" becomes "48ello".
    ''' </summary>
    Public Function hexhenkan(ByVal str As String) As String
        'アルファベットのみ 0x61→a
        str = Replace(str, "61", "a")
        str = Replace(str, "62", "b")
        str = Replace(str, "63", "c")
        str = Replace(str, "64", "d")
        str = Replace(str, "65", "e")
        str = Replace(str, "66", "f")
        str = Replace(str, "67", "g")
        str = Replace(str, "68", "h")
        str = Replace(str, "69", "i")
        str = Replace(str, "6A", "j")
        str = Replace(str, "6B", "k")
        str = Replace(str, "6C", "l")
        str = Replace(str, "6D", "m")
        str = Replace(str, "6E", "n")
        str = Replace(str, "6F", "o")
        str = Replace(str, "70", "p")
        str = Replace(str, "71", "q")
        str = Replace(str, "72", "r")
        str = Replace(str, "73", "s")
        str = Replace(str, "74", "t")
        str = Replace(str, "75", "u")
        str = Replace(str, "76", "v")
        str = Replace(str, "77", "w")
        str = Replace(str, "78", "x")
        str = Replace(str, "79", "y")
        str = Replace(str, "7A", "z")
        Return str
    End Function
    '暗号化
    Public Function EncryptString(ByVal sourceString As String, ByVal password As String) As String
        '鍵の作成
        Dim key() As Byte, iv() As Byte
        'RijndaelManagedオブジェクトの作成
        Dim rijndael As New System.Security.Cryptography.RijndaelManaged()
        ' Fills key and iv by reference, sized from KeySize and BlockSize in bits. RijndaelManaged
        ' defaults to 256 and 128 bits, which gives 32 and 16 bytes.
        GenerateKeyFromPassword(password, rijndael.KeySize, key, rijndael.BlockSize, iv)
        rijndael.Key = key
        rijndael.IV = iv

        '文字列をバイト型配列に変換
        Dim strBytes As Byte() = System.Text.Encoding.UTF8.GetBytes(sourceString)

        '対称暗号化オブジェクトの作成
        Dim encryptor As System.Security.Cryptography.ICryptoTransform = _
            rijndael.CreateEncryptor()

        '文字列を暗号化
        Dim encBytes As Byte() = encryptor.TransformFinalBlock( _
            strBytes, 0, strBytes.Length)

        'リソースを解放する
        encryptor.Dispose()

        'Base64で文字列に変更して結果を返す
        Return System.Convert.ToBase64String(encBytes)
    End Function
    '復号
    Public Function DecryptString(ByVal sourceString As String, ByVal password As String) As String
        '鍵の作成
        Dim key() As Byte, iv() As Byte
        'RijndaelManagedオブジェクトの作成
        Dim rijndael As New System.Security.Cryptography.RijndaelManaged()
        ' Repeats the derivation in EncryptString, so the same password reproduces the same key
        ' and IV.
        GenerateKeyFromPassword(password, rijndael.KeySize, key, rijndael.BlockSize, iv)
        rijndael.Key = key
        rijndael.IV = iv

        'Base64で文字列をバイト型配列を戻す
        Dim strBytes As Byte() = System.Convert.FromBase64String(sourceString)

        '対称暗号化オブジェクトの作成
        Dim decryptor As System.Security.Cryptography.ICryptoTransform = _
            rijndael.CreateDecryptor()

        '文字列を復号する
        Dim decBytes As Byte() = decryptor.TransformFinalBlock(strBytes, 0, strBytes.Length)

        'リソースを解放する
        decryptor.Dispose()

        'バイト型配列を文字列に戻して返す
        Return System.Text.Encoding.UTF8.GetString(decBytes)
    End Function
    Public Function getmac() As String

        ' The first interface in the list the system returns is used. Its address depends on that
        ' order, and an empty list makes adr(0) throw.
        Dim adr() As NetworkInterface = NetworkInterface.GetAllNetworkInterfaces()
        ' PhysicalAddress.ToString gives uppercase hex digits with no separators, and an empty
        ' string for an interface with no hardware address, such as loopback.
        Dim strMacAddress As String = adr(0).GetPhysicalAddress.ToString()
        Return strMacAddress
    End Function
    '引数のpasswordから鍵とIVを生成する
    Private Sub GenerateKeyFromPassword( _
        ByVal [password] As String, _
        ByVal keySize As Integer, _
        ByRef [key] As Byte(), _
        ByVal blockSize As Integer, _
        ByRef iv As Byte())
        ' A fixed salt keeps the derived bytes fixed for each password, which is what lets
        ' DecryptString reverse EncryptString. Rfc2898DeriveBytes rejects salts shorter than 8
        ' bytes.
        Dim salt As Byte() = _
            System.Text.Encoding.UTF8.GetBytes("saltは必ず8バイト以上")
        Dim deriveBytes As New System.Security.Cryptography.Rfc2898DeriveBytes( _
         [password], salt)

        ' Changing the round count changes every derived key, so data encrypted earlier would no
        ' longer decrypt.
        deriveBytes.IterationCount = 1000

        ' Both calls read from one derived byte stream. The key is the first 32 bytes and the IV
        ' the next 16, so swapping the calls or changing a size changes both values.
        [key] = deriveBytes.GetBytes(keySize \ 8)
        iv = deriveBytes.GetBytes(blockSize \ 8)
    End Sub
End Module
