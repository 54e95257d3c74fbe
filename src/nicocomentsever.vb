''' <summary>
''' Holds where each seating section of one broadcast reads its comments: an address, a port and a
''' thread id for the arena and for standing rows A to K. Each builder fills only the sections its
''' broadcast type has. Channel results stop at E, user results stop at I, and only official results
''' reach J and K. Unfilled fields keep Nothing or 0, so a caller must not read past the last
''' section its broadcast type sets.
''' </summary>
Public Class nicocomentsever
    ''' <summary>
    ''' The arena is the base slot. A standing row's thread id is the arena thread plus the row's
    ''' position (A is +1, B is +2 and so on). Its server is the matching later slot in the server
    ''' order for that broadcast type.
    ''' </summary>
    Public arenaMessageServerAddress As String
    ''' <summary>
    ''' Port of the arena section. Builders fill it either from the port half of an "address:port"
    ''' entry or from a computed port number. If no slot or case supplies a value, it keeps the
    ''' Integer default 0.
    ''' </summary>
    Public arenaMessageServerPort As Integer
    ''' <summary>
    ''' Arena thread id. Every builder sets it to the incoming ThreadId minus the offset of the
    ''' caller's seat, and every standing-row thread id is derived from it by adding the row's
    ''' position.
    ''' </summary>
    Public arenaThreadId As Long

    ''' <summary>
    ''' Standing rows follow in letter order. The letter sets the offset from the arena in both the
    ''' thread id and the server slot, so renaming or reordering these fields breaks the mapping in
    ''' every builder below.
    ''' </summary>
    Public standingAServerAddress As String
    ''' <summary>
    ''' Port for row A. In the user builders it can sit on a different host than the arena, when the
    ''' arena port is the last one in its host's range and row A has to continue on the next host.
    ''' </summary>
    Public standingAMessageServerPort As Integer
    ''' <summary>
    ''' Row A's thread id is always the arena thread id plus 1, in every builder.
    ''' </summary>
    Public standingAThreadId As Long

    ''' <summary>
    ''' Row B: server slot two after the arena, thread id arena + 2. Like every other row, it can
    ''' land on a different host from the arena once the run of ports wraps.
    ''' </summary>
    Public standingBServerAddress As String
    ''' <summary>
    ''' Port for row B. On the user path it is 2807 when the arena port is 2805, and it moves to the
    ''' next host's range when the arena port is 2813 or 2814.
    ''' </summary>
    Public standingBMessageServerPort As Integer
    Public standingBThreadId As Long

    Public standingCServerAddress As String
    Public standingCMessageServerPort As Integer
    Public standingCThreadId As Long

    Public standingDServerAddress As String
    Public standingDMessageServerPort As Integer
    Public standingDThreadId As Long

    ''' <summary>
    ''' Row E is the last section the channel builder fills. For channel results, rows F to K keep
    ''' Nothing and 0.
    ''' </summary>
    Public standingEServerAddress As String
    Public standingEMessageServerPort As Integer
    Public standingEThreadId As Long

    Public standingFServerAddress As String
    Public standingFMessageServerPort As Integer
    Public standingFThreadId As Long

    Public standingGServerAddress As String
    Public standingGMessageServerPort As Integer
    Public standingGThreadId As Long

    Public standingHServerAddress As String
    Public standingHMessageServerPort As Integer
    Public standingHThreadId As Long

    Public standingIServerAddress As String
    Public standingIMessageServerPort As Integer
    Public standingIThreadId As Long

    ''' <summary>
    ''' J and K are filled only by the official builders, which cover twelve sections instead of
    ''' ten.
    ''' </summary>
    Public standingJServerAddress As String
    ''' <summary>
    ''' Port for row J. getofficialseverinfo2 sets it to the first section's port + 5, and
    ''' getofficialseverinfo reads it from the slot ten after the arena.
    ''' </summary>
    Public standingJMessageServerPort As Integer
    ''' <summary>
    ''' Row J's thread id is arena + 10 in both official builders.
    ''' </summary>
    Public standingJThreadId As Long

    ''' <summary>
    ''' Row K is the twelfth and last official section. Its thread id is arena + 11, and its port is
    ''' either eport + 18 or the slot eleven after the arena.
    ''' </summary>
    Public standingKServerAddress As String
    Public standingKMessageServerPort As Integer
    Public standingKThreadId As Long
    ''' <summary>
    ''' Builds the section table for a channel broadcast. It finds the slot of the current
    ''' MessageServerAddress and MessageServerPort in an 18-entry server order. It then steps back
    ''' to the arena using the seat name and reads forward one slot per standing row, wrapping at
    ''' the end of the list. Only the arena and rows A to E are filled.
    ''' </summary>
    Private Function Getchserverinfo(ByVal ThreadId As Long, ByVal seet As String, ByVal co As String)
        Dim listEIPAddr As System.Net.IPAddress() '解決したIPアドレスを格納する配列
        ' Arena thread id once the seat offset has been removed. Every row thread id below is this
        ' value plus the row's position.
        Dim ethreadid As Long
        ' Scratch array reused for each split of an "address:port" entry: element 0 is the address
        ' and element 1 is the port text.
        Dim eserverinfoarray As String()

        ' What matters here is list order, not numeric port order. Ports rise by 13 across each
        ' group of six, then the next group starts one higher (2815, 2828, ... 2880, then 2816).
        ' Neighbouring sections are neighbouring entries, and the wrap arithmetic below assumes
        ' exactly 18 entries.
        Dim eserverinfolist As New ArrayList
        ' Slot 0. Every entry shares one numeric address, so only the port tells slots apart. The
        ' port for slot n is 2815 + 13 × (n mod 6) + n \ 6; for example, slot 13 gives 2815 + 13 +
        ' 2 = 2830.
        eserverinfolist.Add("202.248.252.235:2815")
        eserverinfolist.Add("202.248.252.235:2828")
        eserverinfolist.Add("202.248.252.235:2841")
        eserverinfolist.Add("202.248.252.235:2854")
        eserverinfolist.Add("202.248.252.235:2867")
        eserverinfolist.Add("202.248.252.235:2880")
        ' Slot 6 opens the second group of six. Its port is one above slot 0, and each later entry
        ' in the group again rises by 13.
        eserverinfolist.Add("202.248.252.235:2816")
        eserverinfolist.Add("202.248.252.235:2829")
        eserverinfolist.Add("202.248.252.235:2842")
        eserverinfolist.Add("202.248.252.235:2855")
        eserverinfolist.Add("202.248.252.235:2868")
        eserverinfolist.Add("202.248.252.235:2881")
        ' Slot 12 opens the third group, two ports above slot 0.
        eserverinfolist.Add("202.248.252.235:2817")
        eserverinfolist.Add("202.248.252.235:2830")
        eserverinfolist.Add("202.248.252.235:2843")
        eserverinfolist.Add("202.248.252.235:2856")
        eserverinfolist.Add("202.248.252.235:2869")
        ' Slot 17 is the last entry. A forward read past it goes back to slot 0 through the wrap
        ' checks further down, because the list is not duplicated here as it is in the user and
        ' official lists.
        eserverinfolist.Add("202.248.252.235:2882")

        ' Holds the DNS result for the current message server name. Its AddressList supplies the
        ' numeric form that the list entries are written in.
        Dim host As System.Net.IPHostEntry


        ' ree keeps the name as given, because the loop below overwrites MessageServerAddress.
        Dim ree As String = MessageServerAddress

        ' The list holds numeric addresses, so the host name is resolved first to make it
        ' comparable with the entries. GetHostEntry needs network access and throws if the name
        ' cannot be resolved.
        host = System.Net.Dns.GetHostEntry(ree)

        ' AddressList can hold more than one address, and the loop below keeps only the last. If
        ' the list is empty, the loop body never runs and MessageServerAddress keeps its previous
        ' value.
        listEIPAddr = host.AddressList
        Dim ii2 As Integer
        ' Each pass overwrites MessageServerAddress, so after the loop it holds the last entry of
        ' AddressList. The shared field stays changed, and later code sees the numeric form
        ' instead of the host name.
        For ii2 = 0 To (listEIPAddr.Length() - 1)
            MessageServerAddress = listEIPAddr(ii2).ToString()
        Next
        ' Slot of the connected server in the 18-entry order. ArrayList lookups return -1 when
        ' nothing matches. A step back from -1 is still negative, so the wrap below turns it into
        ' a slot near the end of the list rather than raising an error.
        Dim em As Integer
        ' Entries are "address:port" strings, so the lookup key is built the same way. Each entry
        ' occurs once, so LastIndexOf and IndexOf give the same slot here.
        em = eserverinfolist.LastIndexOf(MessageServerAddress & ":" & MessageServerPort)

        ' The seat name is the section the client is already in. Section k sits k slots and k
        ' thread ids after the arena, so both are stepped back by k. Example: seat B on port 2841
        ' (slot 2) with thread 5002 gives the arena at slot 0 (port 2815) with thread 5000. Only A
        ' to E are known for channels; any other name is taken as the arena itself.
        Select Case seet
            Case "立ち見A列"
                ' The step is one slot in the list, not one port. From slot 1 (port 2828) row A
                ' gives slot 0 (port 2815), even though those ports are 13 apart.
                em = em - 1
                ' The thread id steps back by the same amount as the slot, so the arena's thread
                ' and its server slot stay paired.
                ethreadid = ThreadId - 1
            Case "立ち見B列"
                em = em - 2
                ethreadid = ThreadId - 2
            Case "立ち見C列"
                em = em - 3
                ethreadid = ThreadId - 3
            Case "立ち見D列"
                em = em - 4
                ethreadid = ThreadId - 4
            Case "立ち見E列"
                ' E is the largest step here, 5. A slot found anywhere from 0 to 17 therefore ends
                ' between -5 and 17, and a single wrap by 18 is enough.
                em = em - 5
                ethreadid = ThreadId - 5

            Case Else
                em = em
                ' With no matching label, the incoming thread id is taken as the arena's own.
                ethreadid = ThreadId
        End Select


        ' Stepping back past slot 0 wraps to the end of the 18-entry list. Example: seat C found
        ' at slot 1 gives 1 - 3 = -2, then 16, which is port 2869.
        If em < 0 Then
            ' For a found slot, em now lies between 0 and 17: the step back is at most 5, and 18
            ' is added only once.
            em = em + 18
        Else

        End If

        ' Thread ids never wrap. They are always the arena thread plus the row offset, whatever
        ' happens to the server slots.
        Dim esever2 As New nicocomentsever
        ' The arena takes the stepped-back thread id from the seat switch. The rows below add
        ' their letter's position to it.
        esever2.arenaThreadId = ethreadid
        esever2.standingAThreadId = (ethreadid + 1)
        esever2.standingBThreadId = (ethreadid + 2)

        esever2.standingCThreadId = (ethreadid + 3)

        esever2.standingDThreadId = (ethreadid + 4)

        ' Row E is the last thread id set here. Rows F to K keep 0 in a channel result.
        esever2.standingEThreadId = (ethreadid + 5)

        ' Splitting on ":" puts the address in element 0 and the port in element 1. The port
        ' string goes into an Integer field through VB's implicit conversion, which throws if the
        ' text is not a number.
        eserverinfoarray = eserverinfolist(em).ToString.Split(":")
        ' The arena reads slot em directly, which the backward wrap has already put inside 0 to
        ' 17.
        esever2.arenaMessageServerAddress = eserverinfoarray(0).ToString
        esever2.arenaMessageServerPort = eserverinfoarray(1).ToString

        ' Forward wrap: when the next slot would pass 17, em is set so that em plus the current
        ' offset is 0. Because em keeps the new value, later rows continue from there. With the
        ' arena at slot 16, row A reads 17, B wraps to 0 (em becomes -2), C reads 1, D reads 2 and
        ' E reads 3. Each check must use the same offset as the read that follows it.
        If em + 1 > 17 Then
            ' Example: with the arena at slot 17, row A's check sees 18 > 17, sets em to -1 and
            ' reads slot 0. Row B then reads -1 + 2 = 1, and rows C to E read 2, 3 and 4, with no
            ' further reset.
            em = -1
        Else

        End If

        ' Row A reads the slot right after the arena, or slot 0 when the arena was the last slot.
        eserverinfoarray = eserverinfolist(em + 1).ToString.Split(":")
        esever2.standingAServerAddress = eserverinfoarray(0).ToString
        esever2.standingAMessageServerPort = eserverinfoarray(1).ToString

        If em + 2 > 17 Then
            ' Setting em to -2 makes em + 2 equal 0. This runs only when the arena is at slot 16
            ' and row A did not already reset em.
            em = -2
        Else

        End If


        ' Row B reads the slot two after the arena, counted from the possibly reset em.
        eserverinfoarray = eserverinfolist(em + 2).ToString.Split(":")
        esever2.standingBServerAddress = eserverinfoarray(0).ToString
        esever2.standingBMessageServerPort = eserverinfoarray(1).ToString

        If em + 3 > 17 Then
            ' Example: with the arena at slot 15, rows A and B read 16 and 17. C's check sees 18 >
            ' 17, sets em to -3 and reads slot 0. D and E then read 1 and 2.
            em = -3
        Else

        End If


        eserverinfoarray = eserverinfolist(em + 3).ToString.Split(":")
        esever2.standingCServerAddress = eserverinfoarray(0).ToString
        esever2.standingCMessageServerPort = eserverinfoarray(1).ToString

        If em + 4 > 17 Then
            ' The check for D uses offset 4, matching the read below it. If it used another
            ' offset, row D would read one slot too far or index past 17.
            em = -4
        Else

        End If


        eserverinfoarray = eserverinfolist(em + 4).ToString.Split(":")
        esever2.standingDServerAddress = eserverinfoarray(0).ToString
        esever2.standingDMessageServerPort = eserverinfoarray(1).ToString

        If em + 5 > 17 Then
            ' Example: with the arena at slot 13, only E would pass the end (13 + 5 = 18). em
            ' becomes -5, so E reads slot 0 and rows A to D keep 14 to 17.
            em = -5
        Else

        End If


        eserverinfoarray = eserverinfolist(em + 5).ToString.Split(":")
        esever2.standingEServerAddress = eserverinfoarray(0).ToString
        esever2.standingEMessageServerPort = eserverinfoarray(1).ToString

        ' The arena and rows A to E are set, while F to K keep Nothing and 0. Callers of the
        ' channel path must stop at row E.
        Return esever2
    End Function
    ''' <summary>
    ''' Entry point that picks the builder from the broadcast kind in co. "ch" is tested before
    ''' "official", so a value containing both takes the channel path. Anything else is treated as a
    ''' user broadcast and handled inline with a 50-slot server order.
    ''' </summary>
    Public Function getserverinfo(ByVal ms As String, ByVal ThreadId As Long, ByVal seet As String, ByVal co As String) As nicocomentsever

        ' co is used through Contains with no check for Nothing, so a Nothing value raises an
        ' exception here. Contains compares case-sensitively, so "CH" or "Official" fall through
        ' to the user path.
        If co.Contains("ch") Then
            ' The channel builder resolves MessageServerAddress through DNS and rewrites it, so
            ' after this call the shared field holds the numeric form.
            Return Getchserverinfo(ThreadId, seet, co)
        ElseIf co.Contains("official") Then
            ' The official builder fills all twelve sections, arena through K, and may rename an
            ' omsg105 or omsg106 address to the numeric address first.
            Return getofficialseverinfo(ThreadId, seet)
        Else


            ' User broadcasts use five hosts with ten consecutive ports each. msg101 has 2805 to
            ' 2814, msg102 has 2815 to 2824, and so on up to msg105 with 2845 to 2854.
            ' Neighbouring sections are neighbouring entries, so a run of sections can cross from
            ' one host to the next.
            Dim eserverinfoarray As String()
            ' The 50 entries are added twice, 100 slots in all. A forward read from the arena, at
            ' most nine slots on, then never needs its own wrap check.
            Dim eserverinfolist As New ArrayList
            ' Slot 0. In the first copy, slot n is host number 101 + n \ 10 with port 2805 + n.
            ' For example, slot 37 gives host 104 and port 2842.
            eserverinfolist.Add("msg101.live.nicovideo.jp:2805")
            eserverinfolist.Add("msg101.live.nicovideo.jp:2806")
            eserverinfolist.Add("msg101.live.nicovideo.jp:2807")
            eserverinfolist.Add("msg101.live.nicovideo.jp:2808")
            eserverinfolist.Add("msg101.live.nicovideo.jp:2809")
            eserverinfolist.Add("msg101.live.nicovideo.jp:2810")
            eserverinfolist.Add("msg101.live.nicovideo.jp:2811")
            eserverinfolist.Add("msg101.live.nicovideo.jp:2812")
            eserverinfolist.Add("msg101.live.nicovideo.jp:2813")
            eserverinfolist.Add("msg101.live.nicovideo.jp:2814")
            ' Slot 10 is the first msg102 entry; its port 2815 follows straight on from msg101's
            ' last port, 2814.
            eserverinfolist.Add("msg102.live.nicovideo.jp:2815")
            eserverinfolist.Add("msg102.live.nicovideo.jp:2816")
            eserverinfolist.Add("msg102.live.nicovideo.jp:2817")
            eserverinfolist.Add("msg102.live.nicovideo.jp:2818")
            eserverinfolist.Add("msg102.live.nicovideo.jp:2819")
            eserverinfolist.Add("msg102.live.nicovideo.jp:2820")
            eserverinfolist.Add("msg102.live.nicovideo.jp:2821")
            eserverinfolist.Add("msg102.live.nicovideo.jp:2822")
            eserverinfolist.Add("msg102.live.nicovideo.jp:2823")
            eserverinfolist.Add("msg102.live.nicovideo.jp:2824")
            eserverinfolist.Add("msg103.live.nicovideo.jp:2825")
            eserverinfolist.Add("msg103.live.nicovideo.jp:2826")
            eserverinfolist.Add("msg103.live.nicovideo.jp:2827")
            eserverinfolist.Add("msg103.live.nicovideo.jp:2828")
            eserverinfolist.Add("msg103.live.nicovideo.jp:2829")
            eserverinfolist.Add("msg103.live.nicovideo.jp:2830")
            eserverinfolist.Add("msg103.live.nicovideo.jp:2831")
            eserverinfolist.Add("msg103.live.nicovideo.jp:2832")
            eserverinfolist.Add("msg103.live.nicovideo.jp:2833")
            eserverinfolist.Add("msg103.live.nicovideo.jp:2834")
            ' Slot 30 is the first msg104 entry, port 2835, which matches the lowest case handled
            ' by getarenainfo104.
            eserverinfolist.Add("msg104.live.nicovideo.jp:2835")
            eserverinfolist.Add("msg104.live.nicovideo.jp:2836")
            eserverinfolist.Add("msg104.live.nicovideo.jp:2837")
            eserverinfolist.Add("msg104.live.nicovideo.jp:2838")
            eserverinfolist.Add("msg104.live.nicovideo.jp:2839")
            eserverinfolist.Add("msg104.live.nicovideo.jp:2840")
            eserverinfolist.Add("msg104.live.nicovideo.jp:2841")
            eserverinfolist.Add("msg104.live.nicovideo.jp:2842")
            eserverinfolist.Add("msg104.live.nicovideo.jp:2843")
            eserverinfolist.Add("msg104.live.nicovideo.jp:2844")
            ' Slot 40 is the first msg105 entry, port 2845, which matches the lowest case handled
            ' by getarenainfo105.
            eserverinfolist.Add("msg105.live.nicovideo.jp:2845")
            eserverinfolist.Add("msg105.live.nicovideo.jp:2846")
            eserverinfolist.Add("msg105.live.nicovideo.jp:2847")
            eserverinfolist.Add("msg105.live.nicovideo.jp:2848")
            eserverinfolist.Add("msg105.live.nicovideo.jp:2849")
            eserverinfolist.Add("msg105.live.nicovideo.jp:2850")
            eserverinfolist.Add("msg105.live.nicovideo.jp:2851")
            eserverinfolist.Add("msg105.live.nicovideo.jp:2852")
            eserverinfolist.Add("msg105.live.nicovideo.jp:2853")
            ' Slot 49 is the last entry of the first copy. The next entry, slot 50, starts again
            ' at msg101 port 2805.
            eserverinfolist.Add("msg105.live.nicovideo.jp:2854")

            ' Slot 50 starts the second copy, where slot 50 + k holds the same text as slot k.
            eserverinfolist.Add("msg101.live.nicovideo.jp:2805")
            eserverinfolist.Add("msg101.live.nicovideo.jp:2806")
            eserverinfolist.Add("msg101.live.nicovideo.jp:2807")
            eserverinfolist.Add("msg101.live.nicovideo.jp:2808")
            eserverinfolist.Add("msg101.live.nicovideo.jp:2809")
            eserverinfolist.Add("msg101.live.nicovideo.jp:2810")
            eserverinfolist.Add("msg101.live.nicovideo.jp:2811")
            eserverinfolist.Add("msg101.live.nicovideo.jp:2812")
            eserverinfolist.Add("msg101.live.nicovideo.jp:2813")
            eserverinfolist.Add("msg101.live.nicovideo.jp:2814")
            eserverinfolist.Add("msg102.live.nicovideo.jp:2815")
            eserverinfolist.Add("msg102.live.nicovideo.jp:2816")
            eserverinfolist.Add("msg102.live.nicovideo.jp:2817")
            eserverinfolist.Add("msg102.live.nicovideo.jp:2818")
            eserverinfolist.Add("msg102.live.nicovideo.jp:2819")
            eserverinfolist.Add("msg102.live.nicovideo.jp:2820")
            eserverinfolist.Add("msg102.live.nicovideo.jp:2821")
            eserverinfolist.Add("msg102.live.nicovideo.jp:2822")
            eserverinfolist.Add("msg102.live.nicovideo.jp:2823")
            eserverinfolist.Add("msg102.live.nicovideo.jp:2824")
            eserverinfolist.Add("msg103.live.nicovideo.jp:2825")
            eserverinfolist.Add("msg103.live.nicovideo.jp:2826")
            eserverinfolist.Add("msg103.live.nicovideo.jp:2827")
            eserverinfolist.Add("msg103.live.nicovideo.jp:2828")
            eserverinfolist.Add("msg103.live.nicovideo.jp:2829")
            eserverinfolist.Add("msg103.live.nicovideo.jp:2830")
            eserverinfolist.Add("msg103.live.nicovideo.jp:2831")
            eserverinfolist.Add("msg103.live.nicovideo.jp:2832")
            eserverinfolist.Add("msg103.live.nicovideo.jp:2833")
            eserverinfolist.Add("msg103.live.nicovideo.jp:2834")
            eserverinfolist.Add("msg104.live.nicovideo.jp:2835")
            eserverinfolist.Add("msg104.live.nicovideo.jp:2836")
            eserverinfolist.Add("msg104.live.nicovideo.jp:2837")
            eserverinfolist.Add("msg104.live.nicovideo.jp:2838")
            eserverinfolist.Add("msg104.live.nicovideo.jp:2839")
            eserverinfolist.Add("msg104.live.nicovideo.jp:2840")
            eserverinfolist.Add("msg104.live.nicovideo.jp:2841")
            eserverinfolist.Add("msg104.live.nicovideo.jp:2842")
            eserverinfolist.Add("msg104.live.nicovideo.jp:2843")
            eserverinfolist.Add("msg104.live.nicovideo.jp:2844")
            eserverinfolist.Add("msg105.live.nicovideo.jp:2845")
            eserverinfolist.Add("msg105.live.nicovideo.jp:2846")
            eserverinfolist.Add("msg105.live.nicovideo.jp:2847")
            eserverinfolist.Add("msg105.live.nicovideo.jp:2848")
            eserverinfolist.Add("msg105.live.nicovideo.jp:2849")
            eserverinfolist.Add("msg105.live.nicovideo.jp:2850")
            eserverinfolist.Add("msg105.live.nicovideo.jp:2851")
            eserverinfolist.Add("msg105.live.nicovideo.jp:2852")
            eserverinfolist.Add("msg105.live.nicovideo.jp:2853")
            eserverinfolist.Add("msg105.live.nicovideo.jp:2854")
            ' Slot of the connected server. IndexOf returns -1 when no entry matches.
            Dim em As Integer
            ' IndexOf returns the first match, so the slot found lies in the first copy, 0 to 49.
            em = eserverinfolist.IndexOf(MessageServerAddress & ":" & MessageServerPort)

            Dim ethreadid As Long

            Dim esever2 As New nicocomentsever

            ' Same step-back rule as the channel path, extended to rows F to I. Example: seat C on
            ' msg102:2817 (slot 12) with thread 3003 gives the arena at slot 9, msg101:2814, with
            ' thread 3000. Row A is then slot 10, msg102:2815.
            Select Case seet
                ' User seats run only to row I. A label for J or K, or any other text, falls to
                ' Case Else and is treated as the arena.
                Case "立ち見A列"
                    em = em - 1
                    ethreadid = ThreadId - 1
                Case "立ち見B列"
                    em = em - 2
                    ethreadid = ThreadId - 2
                Case "立ち見C列"
                    em = em - 3
                    ethreadid = ThreadId - 3
                Case "立ち見D列"
                    em = em - 4
                    ethreadid = ThreadId - 4
                Case "立ち見E列"
                    em = em - 5
                    ethreadid = ThreadId - 5
                Case "立ち見F列"
                    em = em - 6
                    ethreadid = ThreadId - 6
                Case "立ち見G列"
                    em = em - 7
                    ethreadid = ThreadId - 7
                Case "立ち見H列"
                    em = em - 8
                    ethreadid = ThreadId - 8
                Case "立ち見I列"
                    em = em - 9
                    ethreadid = ThreadId - 9
                Case Else
                    em = em
                    ethreadid = ThreadId
            End Select


            ' Thread ids are set before the wrap because they depend only on ethreadid, not on the
            ' server slot.
            esever2.arenaThreadId = ethreadid
            esever2.standingAThreadId = (ethreadid + 1)
            esever2.standingBThreadId = (ethreadid + 2)

            esever2.standingCThreadId = (ethreadid + 3)

            esever2.standingDThreadId = (ethreadid + 4)

            esever2.standingEThreadId = (ethreadid + 5)

            esever2.standingFThreadId = (ethreadid + 6)

            esever2.standingGThreadId = (ethreadid + 7)

            esever2.standingHThreadId = (ethreadid + 8)

            esever2.standingIThreadId = (ethreadid + 9)


            ' Stepping back past slot 0 wraps by 50, the length of one copy. Rows past slot 49 read
            ' the second copy of the list.
            If em < 0 Then
                ' A negative em lands between 41 and 49, so the reads below use at most em + 9 =
                ' 58. Example: seat D found at slot 1 gives -3, then 47 (msg105 port 2852). A and
                ' B read 48 and 49, C reads 50 (msg101 port 2805 in the copy), and D reads 51, the
                ' same text as slot 1. A miss (-1) with an arena seat becomes slot 49.
                em = em + 50
            Else

            End If
            ' Item raises an exception for an index outside the list. After the wrap, em is 0 to
            ' 49 and the highest read is 58, all inside the 100 entries.
            eserverinfoarray = eserverinfolist.Item(em).ToString.Split(":")
            esever2.arenaMessageServerAddress = eserverinfoarray(0).ToString()
            esever2.arenaMessageServerPort = eserverinfoarray(1).ToString()

            ' Each row reads the next slot directly, with no wrap check. The duplicated list
            ' supplies any entry past 49.
            eserverinfoarray = eserverinfolist.Item(em + 1).ToString.Split(":")
            esever2.standingAServerAddress = eserverinfoarray(0).ToString()
            esever2.standingAMessageServerPort = eserverinfoarray(1).ToString()


            eserverinfoarray = eserverinfolist.Item(em + 2).ToString.Split(":")
            esever2.standingBServerAddress = eserverinfoarray(0).ToString()
            esever2.standingBMessageServerPort = eserverinfoarray(1).ToString()


            eserverinfoarray = eserverinfolist.Item(em + 3).ToString.Split(":")
            esever2.standingCServerAddress = eserverinfoarray(0).ToString()
            esever2.standingCMessageServerPort = eserverinfoarray(1).ToString()


            eserverinfoarray = eserverinfolist.Item(em + 4).ToString.Split(":")
            esever2.standingDServerAddress = eserverinfoarray(0).ToString()
            esever2.standingDMessageServerPort = eserverinfoarray(1).ToString()


            eserverinfoarray = eserverinfolist.Item(em + 5).ToString.Split(":")
            esever2.standingEServerAddress = eserverinfoarray(0).ToString()
            esever2.standingEMessageServerPort = eserverinfoarray(1).ToString()


            eserverinfoarray = eserverinfolist.Item(em + 6).ToString.Split(":")
            esever2.standingFServerAddress = eserverinfoarray(0).ToString()
            esever2.standingFMessageServerPort = eserverinfoarray(1).ToString()


            eserverinfoarray = eserverinfolist.Item(em + 7).ToString.Split(":")
            esever2.standingGServerAddress = eserverinfoarray(0).ToString()
            esever2.standingGMessageServerPort = eserverinfoarray(1).ToString()

            eserverinfoarray = eserverinfolist.Item(em + 8).ToString.Split(":")
            esever2.standingHServerAddress = eserverinfoarray(0).ToString()
            esever2.standingHMessageServerPort = eserverinfoarray(1).ToString()

            eserverinfoarray = eserverinfolist.Item(em + 9).ToString.Split(":")
            esever2.standingIServerAddress = eserverinfoarray(0).ToString()
            esever2.standingIMessageServerPort = eserverinfoarray(1).ToString()
            ' The result holds the arena and rows A to I; J and K are left unset.
            Return esever2
        End If
    End Function

    ''' <summary>
    ''' Builds the section table for a user broadcast from the live id instead of a server list. The
    ''' last two digits of LIVEID pick the host and the last digit picks the arena port. Standing
    ''' rows take the following ports on that host and move to the next host once the port passes
    ''' 2814. Channel and official broadcasts go to their own builders, as in getserverinfo.
    ''' </summary>
    Public Function Getserverinfo2(ByVal ThreadId As Long, ByVal seet As String, ByVal co As String) As nicocomentsever
        'request(msg101lve889).requestRooom&liveid=889を返す
        Dim ethreadid As Long
        ' LIVEID must be at least two characters long and end in two digits. Substring throws for
        ' a shorter value, and CInt or the Integer assignment throw for non-digits.
        Dim xyz As String = LIVEID
        ' Both substrings count from the end of the live id, so any prefix before the last two
        ' digits has no effect on the host or port.
        Dim mss As String = xyz.Substring(Len(LIVEID) - 2, 2)
        Dim eip As String
        ' Example: a live id ending in "23" gives mss "23", porte 3 and porte90 2808.
        Dim porte As Integer = LIVEID.Substring(Len(LIVEID) - 1, 1)
        ' porte90 is the arena port for the msg101 to msg103 range: 2805 plus the last digit, so
        ' 2805 to 2814. It is moved into msg104's or msg105's range further down.
        Dim porte90 As Integer = porte + 2805

        ' Declared without New. Each branch below either returns early or assigns a result before
        ' it is used.
        Dim esever2 As nicocomentsever

        ' The live-id values above are computed before this dispatch, so LIVEID must be well
        ' formed even when the channel or official builder ends up handling the call.
        If co.Contains("ch") Then
            esever2 = Getchserverinfo(ThreadId, seet, co)
            Return esever2
        ElseIf co.Contains("official") Then
            esever2 = getofficialseverinfo(ThreadId, seet)

            Return esever2
        Else

            ' Official hosts start with "omsg". When co names neither kind but the address is such
            ' a host, this method returns Nothing, so callers have to check the result before use.
            If MessageServerAddress.StartsWith("omsg") Then

                Return Nothing
            Else

            End If
            ' The tens digit picks the host, cycling through msg101 to msg105 twice. Both 0–9 and
            ' 50–59 give msg101; both 40–49 and 90–99 give msg105. Every value from 0 to 99 has a
            ' case, so eip is always set. The host comes from the live id, not from
            ' MessageServerAddress.
            Select Case CInt(mss)
                ' CInt of a two-digit string such as "07" gives 7, which falls in this first
                ' group.
                Case 0, 1, 2, 3, 4, 5, 6, 7, 8, 9

                    eip = "msg101.live.nicovideo.jp"
                Case 10, 11, 12, 13, 14, 15, 16, 17, 18, 19
                    eip = "msg102.live.nicovideo.jp"
                Case 20, 21, 22, 23, 24, 25, 26, 27, 28, 29
                    eip = "msg103.live.nicovideo.jp"
                Case 30, 31, 32, 33, 34, 35, 36, 37, 38, 39
                    eip = "msg104.live.nicovideo.jp"
                Case 40, 41, 42, 43, 44, 45, 46, 47, 48, 49
                    eip = "msg105.live.nicovideo.jp"
                Case 50, 51, 52, 53, 54, 55, 56, 57, 58, 59
                    eip = "msg101.live.nicovideo.jp"
                Case 60, 61, 62, 63, 64, 65, 66, 67, 68, 69
                    eip = "msg102.live.nicovideo.jp"
                Case 70, 71, 72, 73, 74, 75, 76, 77, 78, 79
                    eip = "msg103.live.nicovideo.jp"
                Case 80, 81, 82, 83, 84, 85, 86, 87, 88, 89
                    eip = "msg104.live.nicovideo.jp"
                Case 90, 91, 92, 93, 94, 95, 96, 97, 98, 99
                    eip = "msg105.live.nicovideo.jp"

            End Select

            ' msg104 and msg105 number their ports from 2835 and 2845 rather than 2805, so the same
            ' last digit maps into those ranges. Example: last digit 3 gives 2848 on msg105 instead
            ' of 2808.
            If MessageServerAddress = "msg105.live.nicovideo.jp" Then
                porte90 = porte + 2845
            ElseIf MessageServerAddress = "msg104.live.nicovideo.jp" Then
                ' Example for msg104: last digit 7 gives port 2842.
                porte90 = porte + 2835
            Else

            End If


            ' eip2 keeps only the host number, e.g. "103" from msg103. It stays a string. The "+
            ' 1" below turns it into a number through VB's implicit conversion, so "103" + 1 gives
            ' 104, not "1031".
            Dim eip2 As String = Replace(eip, "msg", "")
            eip2 = Replace(eip2, ".live.nicovideo.jp", "")
            ' Format pattern for the next host; {0} receives the host number computed as eapp.
            Dim eip3 As String = "msg{0}.live.nicovideo.jp"
            ' New object filled field by field below: thread ids first, then ports and addresses
            ' according to the arena port.
            Dim esever As New nicocomentsever
            ' Same step-back of the thread id as the list-based path. No server slot is needed
            ' here because ports are computed from porte90.
            Select Case seet
                ' The seat labels and offsets match the list-based user path. Labels for J and K
                ' are not recognised here either.
                Case "立ち見A列"
                    ethreadid = ThreadId - 1
                Case "立ち見B列"
                    ethreadid = ThreadId - 2
                Case "立ち見C列"
                    ethreadid = ThreadId - 3
                Case "立ち見D列"
                    ethreadid = ThreadId - 4
                Case "立ち見E列"
                    ethreadid = ThreadId - 5
                Case "立ち見F列"
                    ethreadid = ThreadId - 6
                Case "立ち見G列"
                    ethreadid = ThreadId - 7
                Case "立ち見H列"
                    ethreadid = ThreadId - 8
                Case "立ち見I列"
                    ethreadid = ThreadId - 9
                Case Else
                    ethreadid = ThreadId
            End Select

            esever.arenaThreadId = ethreadid
            esever.standingAThreadId = (ethreadid + 1)
            esever.standingBThreadId = (ethreadid + 2)
            esever.standingCThreadId = (ethreadid + 3)
            esever.standingDThreadId = (ethreadid + 4)
            esever.standingEThreadId = (ethreadid + 5)
            esever.standingFThreadId = (ethreadid + 6)
            esever.standingGThreadId = (ethreadid + 7)
            esever.standingHThreadId = (ethreadid + 8)
            esever.standingIThreadId = (ethreadid + 9)

            ' The msg104 and msg105 helpers return a new object with the same thread ids. On these
            ' two branches the assignments above are replaced, not kept.
            If MessageServerAddress = "msg104.live.nicovideo.jp" Then
                ' getarenainfo104 takes the port and thread as strings, so porte90 and ethreadid
                ' are converted implicitly on the way in.
                esever = getarenainfo104(porte90, ethreadid)
            ElseIf MessageServerAddress = "msg105.live.nicovideo.jp" Then
                esever = getarenainfo105(porte90, ethreadid)
            Else


                ' On this branch porte90 is 2805 to 2814, since porte is one digit, so exactly one
                ' case applies. Each case rotates the ten ports. The first row whose port would
                ' pass 2814 goes back to 2805 and moves to the next host.
                Select Case porte90
                    Case 2805

                        ' With arena port 2805, all ten sections fit on the chosen host at 2805 to
                        ' 2814, so no host change is needed.
                        esever.arenaMessageServerPort = 2805
                        esever.standingAMessageServerPort = 2806
                        esever.standingBMessageServerPort = 2807
                        esever.standingCMessageServerPort = 2808
                        esever.standingDMessageServerPort = 2809
                        esever.standingEMessageServerPort = 2810
                        esever.standingFMessageServerPort = 2811
                        esever.standingGMessageServerPort = 2812
                        esever.standingHMessageServerPort = 2813
                        esever.standingIMessageServerPort = 2814

                        ' Every address is eip, the host picked from the live id's last two
                        ' digits.
                        esever.arenaMessageServerAddress = eip
                        esever.standingAServerAddress = eip
                        esever.standingBServerAddress = eip
                        esever.standingCServerAddress = eip
                        esever.standingDServerAddress = eip
                        esever.standingEServerAddress = eip
                        esever.standingFServerAddress = eip
                        esever.standingGServerAddress = eip
                        esever.standingHServerAddress = eip
                        esever.standingIServerAddress = eip
                    ' From this case on, the rows that wrapped are re-addressed to the next host.
                    ' When that host is msg105, their ports also move into its 2845 range in the
                    ' same order: the first wrapped row gets 2845, the second 2846 and so on.
                    Case 2806
                        esever.arenaMessageServerPort = 2806
                        esever.standingAMessageServerPort = 2807
                        esever.standingBMessageServerPort = 2808
                        esever.standingCMessageServerPort = 2809
                        esever.standingDMessageServerPort = 2810
                        esever.standingEMessageServerPort = 2811
                        esever.standingFMessageServerPort = 2812
                        esever.standingGMessageServerPort = 2813
                        esever.standingHMessageServerPort = 2814
                        esever.standingIMessageServerPort = 2805

                        esever.arenaMessageServerAddress = eip
                        esever.standingAServerAddress = eip
                        esever.standingBServerAddress = eip
                        esever.standingCServerAddress = eip
                        esever.standingDServerAddress = eip
                        esever.standingEServerAddress = eip
                        esever.standingFServerAddress = eip
                        esever.standingGServerAddress = eip
                        esever.standingHServerAddress = eip
                        ' eapp is declared inside each case block. VB scopes it to that block, so
                        ' every case can reuse the name.
                        Dim eapp As Integer
                        eapp = (eip2 + 1)
                        esever.standingIServerAddress = String.Format(eip3, eapp)
                        ' eapp is 105 only when eip is msg104. Its next host numbers its ports
                        ' from 2845, so the wrapped row is renumbered into that range.
                        If eapp = 105 Then
                            esever.standingIMessageServerPort = 2845
                        Else

                        End If

                    Case 2807
                        esever.arenaMessageServerPort = 2807
                        esever.standingAMessageServerPort = 2808
                        esever.standingBMessageServerPort = 2809
                        esever.standingCMessageServerPort = 2810
                        esever.standingDMessageServerPort = 2811
                        esever.standingEMessageServerPort = 2812
                        esever.standingFMessageServerPort = 2813
                        esever.standingGMessageServerPort = 2814
                        esever.standingHMessageServerPort = 2805
                        esever.standingIMessageServerPort = 2806

                        esever.arenaMessageServerAddress = eip
                        esever.standingAServerAddress = eip
                        esever.standingBServerAddress = eip
                        esever.standingCServerAddress = eip
                        esever.standingDServerAddress = eip
                        esever.standingEServerAddress = eip
                        esever.standingFServerAddress = eip
                        esever.standingGServerAddress = eip
                        Dim eapp As Integer
                        eapp = (eip2 + 1)
                        esever.standingHServerAddress = String.Format(eip3, eapp)
                        esever.standingIServerAddress = String.Format(eip3, eapp)
                        If eapp = 105 Then
                            esever.standingHMessageServerPort = 2845
                            esever.standingIMessageServerPort = 2846
                        Else

                        End If
                    Case 2808
                        esever.arenaMessageServerPort = 2808
                        esever.standingAMessageServerPort = 2809
                        esever.standingBMessageServerPort = 2810
                        esever.standingCMessageServerPort = 2811
                        esever.standingDMessageServerPort = 2812
                        esever.standingEMessageServerPort = 2813
                        esever.standingFMessageServerPort = 2814
                        esever.standingGMessageServerPort = 2805
                        esever.standingHMessageServerPort = 2806
                        esever.standingIMessageServerPort = 2807

                        esever.arenaMessageServerAddress = eip
                        esever.standingAServerAddress = eip
                        esever.standingBServerAddress = eip
                        esever.standingCServerAddress = eip
                        esever.standingDServerAddress = eip
                        esever.standingEServerAddress = eip
                        esever.standingFServerAddress = eip
                        Dim eapp As Integer
                        eapp = (eip2 + 1)
                        esever.standingGServerAddress = String.Format(eip3, eapp)
                        esever.standingHServerAddress = String.Format(eip3, eapp)
                        esever.standingIServerAddress = String.Format(eip3, eapp)


                        If eapp = 105 Then
                            esever.standingGMessageServerPort = 2845
                            esever.standingHMessageServerPort = 2846
                            esever.standingIMessageServerPort = 2847
                        Else

                        End If
                    Case 2809
                        esever.arenaMessageServerPort = 2809
                        esever.standingAMessageServerPort = 2810
                        esever.standingBMessageServerPort = 2811
                        esever.standingCMessageServerPort = 2812
                        esever.standingDMessageServerPort = 2813
                        esever.standingEMessageServerPort = 2814
                        esever.standingFMessageServerPort = 2805
                        esever.standingGMessageServerPort = 2806
                        esever.standingHMessageServerPort = 2807
                        esever.standingIMessageServerPort = 2808

                        esever.arenaMessageServerAddress = eip
                        esever.standingAServerAddress = eip
                        esever.standingBServerAddress = eip
                        esever.standingCServerAddress = eip
                        esever.standingDServerAddress = eip
                        esever.standingEServerAddress = eip
                        Dim eapp As Integer
                        eapp = (eip2 + 1)
                        esever.standingFServerAddress = String.Format(eip3, eapp)
                        esever.standingGServerAddress = String.Format(eip3, eapp)
                        esever.standingHServerAddress = String.Format(eip3, eapp)
                        esever.standingIServerAddress = String.Format(eip3, eapp)


                        If eapp = 105 Then
                            esever.standingFMessageServerPort = 2845
                            esever.standingGMessageServerPort = 2846
                            esever.standingHMessageServerPort = 2847
                            esever.standingIMessageServerPort = 2848
                        Else

                        End If
                    Case 2810
                        esever.arenaMessageServerPort = 2810
                        esever.standingAMessageServerPort = 2811
                        esever.standingBMessageServerPort = 2812
                        esever.standingCMessageServerPort = 2813
                        esever.standingDMessageServerPort = 2814
                        esever.standingEMessageServerPort = 2805
                        esever.standingFMessageServerPort = 2806
                        esever.standingGMessageServerPort = 2807
                        esever.standingHMessageServerPort = 2808
                        esever.standingIMessageServerPort = 2809

                        esever.arenaMessageServerAddress = eip
                        esever.standingAServerAddress = eip
                        esever.standingBServerAddress = eip
                        esever.standingCServerAddress = eip
                        esever.standingDServerAddress = eip
                        Dim eapp As Integer
                        eapp = (eip2 + 1)
                        esever.standingEServerAddress = String.Format(eip3, eapp)
                        esever.standingFServerAddress = String.Format(eip3, eapp)
                        esever.standingGServerAddress = String.Format(eip3, eapp)
                        esever.standingHServerAddress = String.Format(eip3, eapp)
                        esever.standingIServerAddress = String.Format(eip3, eapp)


                        If eapp = 105 Then
                            esever.standingEMessageServerPort = 2845
                            esever.standingFMessageServerPort = 2846
                            esever.standingGMessageServerPort = 2847
                            esever.standingHMessageServerPort = 2848
                            esever.standingIMessageServerPort = 2849
                        Else

                        End If
                    Case 2811
                        esever.arenaMessageServerPort = 2811
                        esever.standingAMessageServerPort = 2812
                        esever.standingBMessageServerPort = 2813
                        esever.standingCMessageServerPort = 2814
                        esever.standingDMessageServerPort = 2805
                        esever.standingEMessageServerPort = 2806
                        esever.standingFMessageServerPort = 2807
                        esever.standingGMessageServerPort = 2808
                        esever.standingHMessageServerPort = 2809
                        esever.standingIMessageServerPort = 2810

                        esever.arenaMessageServerAddress = eip
                        esever.standingAServerAddress = eip
                        esever.standingBServerAddress = eip
                        esever.standingCServerAddress = eip
                        Dim eapp As Integer
                        eapp = (eip2 + 1)
                        esever.standingDServerAddress = String.Format(eip3, eapp)
                        esever.standingEServerAddress = String.Format(eip3, eapp)
                        esever.standingFServerAddress = String.Format(eip3, eapp)
                        esever.standingGServerAddress = String.Format(eip3, eapp)
                        esever.standingHServerAddress = String.Format(eip3, eapp)
                        esever.standingIServerAddress = String.Format(eip3, eapp)

                        If eapp = 105 Then
                            esever.standingDMessageServerPort = 2845
                            esever.standingEMessageServerPort = 2846
                            esever.standingFMessageServerPort = 2847
                            esever.standingGMessageServerPort = 2848
                            esever.standingHMessageServerPort = 2849
                            esever.standingIMessageServerPort = 2850
                        Else

                        End If
                    Case 2812

                        esever.arenaMessageServerPort = 2812
                        esever.standingAMessageServerPort = 2813
                        esever.standingBMessageServerPort = 2814
                        esever.standingCMessageServerPort = 2805
                        esever.standingDMessageServerPort = 2806
                        esever.standingEMessageServerPort = 2807
                        esever.standingFMessageServerPort = 2808
                        esever.standingGMessageServerPort = 2809
                        esever.standingHMessageServerPort = 2810
                        esever.standingIMessageServerPort = 2811

                        esever.arenaMessageServerAddress = eip
                        esever.standingAServerAddress = eip
                        esever.standingBServerAddress = eip
                        Dim eapp As Integer
                        eapp = (eip2 + 1)
                        esever.standingCServerAddress = String.Format(eip3, eapp)
                        esever.standingDServerAddress = String.Format(eip3, eapp)
                        esever.standingEServerAddress = String.Format(eip3, eapp)
                        esever.standingFServerAddress = String.Format(eip3, eapp)
                        esever.standingGServerAddress = String.Format(eip3, eapp)
                        esever.standingHServerAddress = String.Format(eip3, eapp)
                        esever.standingIServerAddress = String.Format(eip3, eapp)
                        If eapp = 105 Then
                            esever.standingCMessageServerPort = 2845
                            esever.standingDMessageServerPort = 2846
                            esever.standingEMessageServerPort = 2847
                            esever.standingFMessageServerPort = 2848
                            esever.standingGMessageServerPort = 2849
                            esever.standingHMessageServerPort = 2850
                            esever.standingIMessageServerPort = 2851
                        Else

                        End If
                    ' With arena port 2813, only the arena and row A stay on eip. B is first given
                    ' eip and then replaced by the next host a few lines down, so B's final
                    ' address is the next host.
                    Case 2813
                        esever.arenaMessageServerPort = 2813
                        esever.standingAMessageServerPort = 2814
                        esever.standingBMessageServerPort = 2805
                        esever.standingCMessageServerPort = 2806
                        esever.standingDMessageServerPort = 2807
                        esever.standingEMessageServerPort = 2808
                        esever.standingFMessageServerPort = 2809
                        esever.standingGMessageServerPort = 2810
                        esever.standingHMessageServerPort = 2811
                        esever.standingIMessageServerPort = 2812

                        esever.arenaMessageServerAddress = eip
                        esever.standingAServerAddress = eip
                        esever.standingBServerAddress = eip
                        Dim eapp As Integer
                        eapp = (eip2 + 1)
                        esever.standingBServerAddress = String.Format(eip3, eapp)
                        esever.standingCServerAddress = String.Format(eip3, eapp)
                        esever.standingDServerAddress = String.Format(eip3, eapp)
                        esever.standingEServerAddress = String.Format(eip3, eapp)
                        esever.standingFServerAddress = String.Format(eip3, eapp)
                        esever.standingGServerAddress = String.Format(eip3, eapp)
                        esever.standingHServerAddress = String.Format(eip3, eapp)
                        esever.standingIServerAddress = String.Format(eip3, eapp)
                        If eapp = 105 Then
                            esever.standingBMessageServerPort = 2845
                            esever.standingCMessageServerPort = 2846
                            esever.standingDMessageServerPort = 2847
                            esever.standingEMessageServerPort = 2848
                            esever.standingFMessageServerPort = 2849
                            esever.standingGMessageServerPort = 2850
                            esever.standingHMessageServerPort = 2851
                            esever.standingIMessageServerPort = 2852
                        Else

                        End If
                    ' With arena port 2814, the arena is the last port on eip, so all nine rows
                    ' move to the next host starting at 2805. Row A is set to eip and then
                    ' overwritten below.
                    Case 2814
                        esever.arenaMessageServerPort = 2814
                        esever.standingAMessageServerPort = 2805
                        esever.standingBMessageServerPort = 2806
                        esever.standingCMessageServerPort = 2807
                        esever.standingDMessageServerPort = 2808
                        esever.standingEMessageServerPort = 2809
                        esever.standingFMessageServerPort = 2810
                        esever.standingGMessageServerPort = 2811
                        esever.standingHMessageServerPort = 2812
                        esever.standingIMessageServerPort = 2813

                        esever.arenaMessageServerAddress = eip
                        esever.standingAServerAddress = eip
                        esever.standingBServerAddress = eip
                        Dim eapp As Integer
                        eapp = (eip2 + 1)
                        esever.standingAServerAddress = String.Format(eip3, eapp)
                        esever.standingBServerAddress = String.Format(eip3, eapp)
                        esever.standingCServerAddress = String.Format(eip3, eapp)
                        esever.standingDServerAddress = String.Format(eip3, eapp)
                        esever.standingEServerAddress = String.Format(eip3, eapp)
                        esever.standingFServerAddress = String.Format(eip3, eapp)
                        esever.standingGServerAddress = String.Format(eip3, eapp)
                        esever.standingHServerAddress = String.Format(eip3, eapp)
                        esever.standingIServerAddress = String.Format(eip3, eapp)

                        If eapp = 105 Then
                            esever.standingAMessageServerPort = 2845
                            esever.standingBMessageServerPort = 2846
                            esever.standingCMessageServerPort = 2847
                            esever.standingDMessageServerPort = 2848
                            esever.standingEMessageServerPort = 2849
                            esever.standingFMessageServerPort = 2850
                            esever.standingGMessageServerPort = 2851
                            esever.standingHMessageServerPort = 2852
                            esever.standingIMessageServerPort = 2853
                        Else

                        End If
                End Select

            End If
            ' On this path the result carries the arena and rows A to I. J and K stay unset.
            Return esever
        End If

    End Function

    ''' <summary>
    ''' Fills a user section table for the msg105 host from a fixed table keyed by arena port. Ports
    ''' climb to 2854, and the remaining rows continue on msg101 from 2805, so the run wraps from
    ''' the last host back to the first.
    ''' </summary>
    Private Function getarenainfo105(ByVal port As String, ByVal arenathread As String) As nicocomentsever
        Dim esever As New nicocomentsever
        ' arenathread arrives as a string. The additions below convert it to a number, so "1000" +
        ' 1 gives 1001. Thread ids are consecutive and never wrap.
        esever.arenaThreadId = arenathread
        esever.standingAThreadId = arenathread + 1
        esever.standingBThreadId = arenathread + 2
        esever.standingCThreadId = arenathread + 3
        esever.standingDThreadId = arenathread + 4
        esever.standingEThreadId = arenathread + 5
        esever.standingFThreadId = arenathread + 6
        esever.standingGThreadId = arenathread + 7
        esever.standingHThreadId = arenathread + 8
        esever.standingIThreadId = arenathread + 9

        ' port is a string compared against numeric case labels and is converted for the
        ' comparison. A port outside 2845 to 2854 matches no case. That leaves every address
        ' Nothing and every port 0, while the thread ids are still set.
        Select Case port
            ' With arena port 2845, the whole run of ten, 2845 to 2854, fits on msg105.
            Case 2845
                esever.arenaMessageServerAddress = "msg105.live.nicovideo.jp"
                esever.standingAServerAddress = "msg105.live.nicovideo.jp"
                esever.standingBServerAddress = "msg105.live.nicovideo.jp"
                esever.standingCServerAddress = "msg105.live.nicovideo.jp"
                esever.standingDServerAddress = "msg105.live.nicovideo.jp"
                esever.standingEServerAddress = "msg105.live.nicovideo.jp"
                esever.standingFServerAddress = "msg105.live.nicovideo.jp"
                esever.standingGServerAddress = "msg105.live.nicovideo.jp"
                esever.standingHServerAddress = "msg105.live.nicovideo.jp"
                esever.standingIServerAddress = "msg105.live.nicovideo.jp"

                esever.arenaMessageServerPort = 2845
                esever.standingAMessageServerPort = 2846
                esever.standingBMessageServerPort = 2847
                esever.standingCMessageServerPort = 2848
                esever.standingDMessageServerPort = 2849
                esever.standingEMessageServerPort = 2850
                esever.standingFMessageServerPort = 2851
                esever.standingGMessageServerPort = 2852
                esever.standingHMessageServerPort = 2853
                esever.standingIMessageServerPort = 2854

            Case 2846
                esever.arenaMessageServerAddress = "msg105.live.nicovideo.jp"
                esever.standingAServerAddress = "msg105.live.nicovideo.jp"
                esever.standingBServerAddress = "msg105.live.nicovideo.jp"
                esever.standingCServerAddress = "msg105.live.nicovideo.jp"
                esever.standingDServerAddress = "msg105.live.nicovideo.jp"
                esever.standingEServerAddress = "msg105.live.nicovideo.jp"
                esever.standingFServerAddress = "msg105.live.nicovideo.jp"
                esever.standingGServerAddress = "msg105.live.nicovideo.jp"
                esever.standingHServerAddress = "msg105.live.nicovideo.jp"
                esever.standingIServerAddress = "msg101.live.nicovideo.jp"

                esever.arenaMessageServerPort = 2846
                esever.standingAMessageServerPort = 2847
                esever.standingBMessageServerPort = 2848
                esever.standingCMessageServerPort = 2849
                esever.standingDMessageServerPort = 2850
                esever.standingEMessageServerPort = 2851
                esever.standingFMessageServerPort = 2852
                esever.standingGMessageServerPort = 2853
                esever.standingHMessageServerPort = 2854
                esever.standingIMessageServerPort = 2805

            Case 2847
                esever.arenaMessageServerAddress = "msg105.live.nicovideo.jp"
                esever.standingAServerAddress = "msg105.live.nicovideo.jp"
                esever.standingBServerAddress = "msg105.live.nicovideo.jp"
                esever.standingCServerAddress = "msg105.live.nicovideo.jp"
                esever.standingDServerAddress = "msg105.live.nicovideo.jp"
                esever.standingEServerAddress = "msg105.live.nicovideo.jp"
                esever.standingFServerAddress = "msg105.live.nicovideo.jp"
                esever.standingGServerAddress = "msg105.live.nicovideo.jp"
                esever.standingHServerAddress = "msg101.live.nicovideo.jp"
                esever.standingIServerAddress = "msg101.live.nicovideo.jp"

                esever.arenaMessageServerPort = 2847
                esever.standingAMessageServerPort = 2848
                esever.standingBMessageServerPort = 2849
                esever.standingCMessageServerPort = 2850
                esever.standingDMessageServerPort = 2851
                esever.standingEMessageServerPort = 2852
                esever.standingFMessageServerPort = 2853
                esever.standingGMessageServerPort = 2854
                esever.standingHMessageServerPort = 2805
                esever.standingIMessageServerPort = 2806

            Case 2848
                esever.arenaMessageServerAddress = "msg105.live.nicovideo.jp"
                esever.standingAServerAddress = "msg105.live.nicovideo.jp"
                esever.standingBServerAddress = "msg105.live.nicovideo.jp"
                esever.standingCServerAddress = "msg105.live.nicovideo.jp"
                esever.standingDServerAddress = "msg105.live.nicovideo.jp"
                esever.standingEServerAddress = "msg105.live.nicovideo.jp"
                esever.standingFServerAddress = "msg105.live.nicovideo.jp"
                esever.standingGServerAddress = "msg101.live.nicovideo.jp"
                esever.standingHServerAddress = "msg101.live.nicovideo.jp"
                esever.standingIServerAddress = "msg101.live.nicovideo.jp"

                esever.arenaMessageServerPort = 2848
                esever.standingAMessageServerPort = 2849
                esever.standingBMessageServerPort = 2850
                esever.standingCMessageServerPort = 2851
                esever.standingDMessageServerPort = 2852
                esever.standingEMessageServerPort = 2853
                esever.standingFMessageServerPort = 2854
                esever.standingGMessageServerPort = 2805
                esever.standingHMessageServerPort = 2806
                esever.standingIMessageServerPort = 2807

            Case 2849
                esever.arenaMessageServerAddress = "msg105.live.nicovideo.jp"
                esever.standingAServerAddress = "msg105.live.nicovideo.jp"
                esever.standingBServerAddress = "msg105.live.nicovideo.jp"
                esever.standingCServerAddress = "msg105.live.nicovideo.jp"
                esever.standingDServerAddress = "msg105.live.nicovideo.jp"
                esever.standingEServerAddress = "msg105.live.nicovideo.jp"
                esever.standingFServerAddress = "msg101.live.nicovideo.jp"
                esever.standingGServerAddress = "msg101.live.nicovideo.jp"
                esever.standingHServerAddress = "msg101.live.nicovideo.jp"
                esever.standingIServerAddress = "msg101.live.nicovideo.jp"

                esever.arenaMessageServerPort = 2849
                esever.standingAMessageServerPort = 2850
                esever.standingBMessageServerPort = 2851
                esever.standingCMessageServerPort = 2852
                esever.standingDMessageServerPort = 2853
                esever.standingEMessageServerPort = 2854
                esever.standingFMessageServerPort = 2805
                esever.standingGMessageServerPort = 2806
                esever.standingHMessageServerPort = 2807
                esever.standingIMessageServerPort = 2808

            Case 2850
                esever.arenaMessageServerAddress = "msg105.live.nicovideo.jp"
                esever.standingAServerAddress = "msg105.live.nicovideo.jp"
                esever.standingBServerAddress = "msg105.live.nicovideo.jp"
                esever.standingCServerAddress = "msg105.live.nicovideo.jp"
                esever.standingDServerAddress = "msg105.live.nicovideo.jp"
                esever.standingEServerAddress = "msg101.live.nicovideo.jp"
                esever.standingFServerAddress = "msg101.live.nicovideo.jp"
                esever.standingGServerAddress = "msg101.live.nicovideo.jp"
                esever.standingHServerAddress = "msg101.live.nicovideo.jp"
                esever.standingIServerAddress = "msg101.live.nicovideo.jp"

                esever.arenaMessageServerPort = 2850
                esever.standingAMessageServerPort = 2851
                esever.standingBMessageServerPort = 2852
                esever.standingCMessageServerPort = 2853
                esever.standingDMessageServerPort = 2854
                esever.standingEMessageServerPort = 2805
                esever.standingFMessageServerPort = 2806
                esever.standingGMessageServerPort = 2807
                esever.standingHMessageServerPort = 2808
                esever.standingIMessageServerPort = 2809

            Case 2851
                esever.arenaMessageServerAddress = "msg105.live.nicovideo.jp"
                esever.standingAServerAddress = "msg105.live.nicovideo.jp"
                esever.standingBServerAddress = "msg105.live.nicovideo.jp"
                esever.standingCServerAddress = "msg105.live.nicovideo.jp"
                esever.standingDServerAddress = "msg101.live.nicovideo.jp"
                esever.standingEServerAddress = "msg101.live.nicovideo.jp"
                esever.standingFServerAddress = "msg101.live.nicovideo.jp"
                esever.standingGServerAddress = "msg101.live.nicovideo.jp"
                esever.standingHServerAddress = "msg101.live.nicovideo.jp"
                esever.standingIServerAddress = "msg101.live.nicovideo.jp"

                esever.arenaMessageServerPort = 2851
                esever.standingAMessageServerPort = 2852
                esever.standingBMessageServerPort = 2853
                esever.standingCMessageServerPort = 2854
                esever.standingDMessageServerPort = 2805
                esever.standingEMessageServerPort = 2806
                esever.standingFMessageServerPort = 2807
                esever.standingGMessageServerPort = 2808
                esever.standingHMessageServerPort = 2809
                esever.standingIMessageServerPort = 2810

            Case 2852
                esever.arenaMessageServerAddress = "msg105.live.nicovideo.jp"
                esever.standingAServerAddress = "msg105.live.nicovideo.jp"
                esever.standingBServerAddress = "msg105.live.nicovideo.jp"
                esever.standingCServerAddress = "msg101.live.nicovideo.jp"
                esever.standingDServerAddress = "msg101.live.nicovideo.jp"
                esever.standingEServerAddress = "msg101.live.nicovideo.jp"
                esever.standingFServerAddress = "msg101.live.nicovideo.jp"
                esever.standingGServerAddress = "msg101.live.nicovideo.jp"
                esever.standingHServerAddress = "msg101.live.nicovideo.jp"
                esever.standingIServerAddress = "msg101.live.nicovideo.jp"

                esever.arenaMessageServerPort = 2852
                esever.standingAMessageServerPort = 2853
                esever.standingBMessageServerPort = 2854
                esever.standingCMessageServerPort = 2805
                esever.standingDMessageServerPort = 2806
                esever.standingEMessageServerPort = 2807
                esever.standingFMessageServerPort = 2808
                esever.standingGMessageServerPort = 2809
                esever.standingHMessageServerPort = 2810
                esever.standingIMessageServerPort = 2811

            Case 2853
                esever.arenaMessageServerAddress = "msg105.live.nicovideo.jp"
                esever.standingAServerAddress = "msg105.live.nicovideo.jp"
                esever.standingBServerAddress = "msg101.live.nicovideo.jp"
                esever.standingCServerAddress = "msg101.live.nicovideo.jp"
                esever.standingDServerAddress = "msg101.live.nicovideo.jp"
                esever.standingEServerAddress = "msg101.live.nicovideo.jp"
                esever.standingFServerAddress = "msg101.live.nicovideo.jp"
                esever.standingGServerAddress = "msg101.live.nicovideo.jp"
                esever.standingHServerAddress = "msg101.live.nicovideo.jp"
                esever.standingIServerAddress = "msg101.live.nicovideo.jp"

                esever.arenaMessageServerPort = 2853
                esever.standingAMessageServerPort = 2854
                esever.standingBMessageServerPort = 2805
                esever.standingCMessageServerPort = 2806
                esever.standingDMessageServerPort = 2807
                esever.standingEMessageServerPort = 2808
                esever.standingFMessageServerPort = 2809
                esever.standingGMessageServerPort = 2810
                esever.standingHMessageServerPort = 2811
                esever.standingIMessageServerPort = 2812

            ' With arena port 2854, only the arena stays on msg105, and all nine rows move to
            ' msg101 at 2805 to 2813.
            Case 2854
                esever.arenaMessageServerAddress = "msg105.live.nicovideo.jp"
                esever.standingAServerAddress = "msg101.live.nicovideo.jp"
                esever.standingBServerAddress = "msg101.live.nicovideo.jp"
                esever.standingCServerAddress = "msg101.live.nicovideo.jp"
                esever.standingDServerAddress = "msg101.live.nicovideo.jp"
                esever.standingEServerAddress = "msg101.live.nicovideo.jp"
                esever.standingFServerAddress = "msg101.live.nicovideo.jp"
                esever.standingGServerAddress = "msg101.live.nicovideo.jp"
                esever.standingHServerAddress = "msg101.live.nicovideo.jp"
                esever.standingIServerAddress = "msg101.live.nicovideo.jp"

                esever.arenaMessageServerPort = 2854
                esever.standingAMessageServerPort = 2805
                esever.standingBMessageServerPort = 2806
                esever.standingCMessageServerPort = 2807
                esever.standingDMessageServerPort = 2808
                esever.standingEMessageServerPort = 2809
                esever.standingFMessageServerPort = 2810
                esever.standingGMessageServerPort = 2811
                esever.standingHMessageServerPort = 2812
                esever.standingIMessageServerPort = 2813
        End Select

        ' Thread ids are set even if no case matched. Getserverinfo2 passes porte + 2845, which is
        ' 2845 to 2854, so every case above can be reached.
        Return esever
    End Function
    ''' <summary>
    ''' Counterpart for the msg104 host. Its ports run up to 2844, then the remaining rows continue
    ''' on msg105 from 2845, so the port numbers stay one consecutive run across the host change.
    ''' </summary>
    Private Function getarenainfo104(ByVal port As String, ByVal arenathread As String) As nicocomentsever
        Dim esever As New nicocomentsever
        ' arenathread arrives as a string and is converted on assignment. The + 1 to + 9 below are
        ' numeric additions, as in getarenainfo105.
        esever.arenaThreadId = arenathread
        esever.standingAThreadId = arenathread + 1
        esever.standingBThreadId = arenathread + 2
        esever.standingCThreadId = arenathread + 3
        esever.standingDThreadId = arenathread + 4
        esever.standingEThreadId = arenathread + 5
        esever.standingFThreadId = arenathread + 6
        esever.standingGThreadId = arenathread + 7
        esever.standingHThreadId = arenathread + 8
        esever.standingIThreadId = arenathread + 9

        ' Only 2835 to 2844 have cases. Any other port leaves addresses Nothing and ports 0, with
        ' the thread ids still set.
        Select Case port

            ' With arena port 2835, the whole run of ten, 2835 to 2844, fits on msg104.
            Case 2835
                esever.arenaMessageServerAddress = "msg104.live.nicovideo.jp"
                esever.standingAServerAddress = "msg104.live.nicovideo.jp"
                esever.standingBServerAddress = "msg104.live.nicovideo.jp"
                esever.standingCServerAddress = "msg104.live.nicovideo.jp"
                esever.standingDServerAddress = "msg104.live.nicovideo.jp"
                esever.standingEServerAddress = "msg104.live.nicovideo.jp"
                esever.standingFServerAddress = "msg104.live.nicovideo.jp"
                esever.standingGServerAddress = "msg104.live.nicovideo.jp"
                esever.standingHServerAddress = "msg104.live.nicovideo.jp"
                esever.standingIServerAddress = "msg104.live.nicovideo.jp"

                esever.arenaMessageServerPort = 2835
                esever.standingAMessageServerPort = 2836
                esever.standingBMessageServerPort = 2837
                esever.standingCMessageServerPort = 2838
                esever.standingDMessageServerPort = 2839
                esever.standingEMessageServerPort = 2840
                esever.standingFMessageServerPort = 2841
                esever.standingGMessageServerPort = 2842
                esever.standingHMessageServerPort = 2843
                esever.standingIMessageServerPort = 2844

            Case 2836
                esever.arenaMessageServerAddress = "msg104.live.nicovideo.jp"
                esever.standingAServerAddress = "msg104.live.nicovideo.jp"
                esever.standingBServerAddress = "msg104.live.nicovideo.jp"
                esever.standingCServerAddress = "msg104.live.nicovideo.jp"
                esever.standingDServerAddress = "msg104.live.nicovideo.jp"
                esever.standingEServerAddress = "msg104.live.nicovideo.jp"
                esever.standingFServerAddress = "msg104.live.nicovideo.jp"
                esever.standingGServerAddress = "msg104.live.nicovideo.jp"
                esever.standingHServerAddress = "msg104.live.nicovideo.jp"
                esever.standingIServerAddress = "msg105.live.nicovideo.jp"

                esever.arenaMessageServerPort = 2836
                esever.standingAMessageServerPort = 2837
                esever.standingBMessageServerPort = 2838
                esever.standingCMessageServerPort = 2839
                esever.standingDMessageServerPort = 2840
                esever.standingEMessageServerPort = 2841
                esever.standingFMessageServerPort = 2842
                esever.standingGMessageServerPort = 2843
                esever.standingHMessageServerPort = 2844
                esever.standingIMessageServerPort = 2845

            Case 2837
                esever.arenaMessageServerAddress = "msg104.live.nicovideo.jp"
                esever.standingAServerAddress = "msg104.live.nicovideo.jp"
                esever.standingBServerAddress = "msg104.live.nicovideo.jp"
                esever.standingCServerAddress = "msg104.live.nicovideo.jp"
                esever.standingDServerAddress = "msg104.live.nicovideo.jp"
                esever.standingEServerAddress = "msg104.live.nicovideo.jp"
                esever.standingFServerAddress = "msg104.live.nicovideo.jp"
                esever.standingGServerAddress = "msg104.live.nicovideo.jp"
                esever.standingHServerAddress = "msg105.live.nicovideo.jp"
                esever.standingIServerAddress = "msg105.live.nicovideo.jp"

                esever.arenaMessageServerPort = 2837
                esever.standingAMessageServerPort = 2838
                esever.standingBMessageServerPort = 2839
                esever.standingCMessageServerPort = 2840
                esever.standingDMessageServerPort = 2841
                esever.standingEMessageServerPort = 2842
                esever.standingFMessageServerPort = 2843
                esever.standingGMessageServerPort = 2844
                esever.standingHMessageServerPort = 2845
                esever.standingIMessageServerPort = 2846

            Case 2838
                esever.arenaMessageServerAddress = "msg104.live.nicovideo.jp"
                esever.standingAServerAddress = "msg104.live.nicovideo.jp"
                esever.standingBServerAddress = "msg104.live.nicovideo.jp"
                esever.standingCServerAddress = "msg104.live.nicovideo.jp"
                esever.standingDServerAddress = "msg104.live.nicovideo.jp"
                esever.standingEServerAddress = "msg104.live.nicovideo.jp"
                esever.standingFServerAddress = "msg104.live.nicovideo.jp"
                esever.standingGServerAddress = "msg105.live.nicovideo.jp"
                esever.standingHServerAddress = "msg105.live.nicovideo.jp"
                esever.standingIServerAddress = "msg105.live.nicovideo.jp"

                esever.arenaMessageServerPort = 2838
                esever.standingAMessageServerPort = 2839
                esever.standingBMessageServerPort = 2840
                esever.standingCMessageServerPort = 2841
                esever.standingDMessageServerPort = 2842
                esever.standingEMessageServerPort = 2843
                esever.standingFMessageServerPort = 2844
                esever.standingGMessageServerPort = 2845
                esever.standingHMessageServerPort = 2846
                esever.standingIMessageServerPort = 2847

            Case 2839
                esever.arenaMessageServerAddress = "msg104.live.nicovideo.jp"
                esever.standingAServerAddress = "msg104.live.nicovideo.jp"
                esever.standingBServerAddress = "msg104.live.nicovideo.jp"
                esever.standingCServerAddress = "msg104.live.nicovideo.jp"
                esever.standingDServerAddress = "msg104.live.nicovideo.jp"
                esever.standingEServerAddress = "msg104.live.nicovideo.jp"
                esever.standingFServerAddress = "msg105.live.nicovideo.jp"
                esever.standingGServerAddress = "msg105.live.nicovideo.jp"
                esever.standingHServerAddress = "msg105.live.nicovideo.jp"
                esever.standingIServerAddress = "msg105.live.nicovideo.jp"

                esever.arenaMessageServerPort = 2839
                esever.standingAMessageServerPort = 2840
                esever.standingBMessageServerPort = 2841
                esever.standingCMessageServerPort = 2842
                esever.standingDMessageServerPort = 2843
                esever.standingEMessageServerPort = 2844
                esever.standingFMessageServerPort = 2845
                esever.standingGMessageServerPort = 2846
                esever.standingHMessageServerPort = 2847
                esever.standingIMessageServerPort = 2848

            Case 2840
                esever.arenaMessageServerAddress = "msg104.live.nicovideo.jp"
                esever.standingAServerAddress = "msg104.live.nicovideo.jp"
                esever.standingBServerAddress = "msg104.live.nicovideo.jp"
                esever.standingCServerAddress = "msg104.live.nicovideo.jp"
                esever.standingDServerAddress = "msg104.live.nicovideo.jp"
                esever.standingEServerAddress = "msg105.live.nicovideo.jp"
                esever.standingFServerAddress = "msg105.live.nicovideo.jp"
                esever.standingGServerAddress = "msg105.live.nicovideo.jp"
                esever.standingHServerAddress = "msg105.live.nicovideo.jp"
                esever.standingIServerAddress = "msg105.live.nicovideo.jp"

                esever.arenaMessageServerPort = 2840
                esever.standingAMessageServerPort = 2841
                esever.standingBMessageServerPort = 2842
                esever.standingCMessageServerPort = 2843
                esever.standingDMessageServerPort = 2844
                esever.standingEMessageServerPort = 2845
                esever.standingFMessageServerPort = 2846
                esever.standingGMessageServerPort = 2847
                esever.standingHMessageServerPort = 2848
                esever.standingIMessageServerPort = 2849

            Case 2841
                esever.arenaMessageServerAddress = "msg104.live.nicovideo.jp"
                esever.standingAServerAddress = "msg104.live.nicovideo.jp"
                esever.standingBServerAddress = "msg104.live.nicovideo.jp"
                esever.standingCServerAddress = "msg104.live.nicovideo.jp"
                esever.standingDServerAddress = "msg105.live.nicovideo.jp"
                esever.standingEServerAddress = "msg105.live.nicovideo.jp"
                esever.standingFServerAddress = "msg105.live.nicovideo.jp"
                esever.standingGServerAddress = "msg105.live.nicovideo.jp"
                esever.standingHServerAddress = "msg105.live.nicovideo.jp"
                esever.standingIServerAddress = "msg105.live.nicovideo.jp"

                esever.arenaMessageServerPort = 2841
                esever.standingAMessageServerPort = 2842
                esever.standingBMessageServerPort = 2843
                esever.standingCMessageServerPort = 2844
                esever.standingDMessageServerPort = 2845
                esever.standingEMessageServerPort = 2846
                esever.standingFMessageServerPort = 2847
                esever.standingGMessageServerPort = 2848
                esever.standingHMessageServerPort = 2849
                esever.standingIMessageServerPort = 2850

            Case 2842
                esever.arenaMessageServerAddress = "msg104.live.nicovideo.jp"
                esever.standingAServerAddress = "msg104.live.nicovideo.jp"
                esever.standingBServerAddress = "msg104.live.nicovideo.jp"
                esever.standingCServerAddress = "msg105.live.nicovideo.jp"
                esever.standingDServerAddress = "msg105.live.nicovideo.jp"
                esever.standingEServerAddress = "msg105.live.nicovideo.jp"
                esever.standingFServerAddress = "msg105.live.nicovideo.jp"
                esever.standingGServerAddress = "msg105.live.nicovideo.jp"
                esever.standingHServerAddress = "msg105.live.nicovideo.jp"
                esever.standingIServerAddress = "msg105.live.nicovideo.jp"

                esever.arenaMessageServerPort = 2842
                esever.standingAMessageServerPort = 2843
                esever.standingBMessageServerPort = 2844
                esever.standingCMessageServerPort = 2845
                esever.standingDMessageServerPort = 2846
                esever.standingEMessageServerPort = 2847
                esever.standingFMessageServerPort = 2848
                esever.standingGMessageServerPort = 2849
                esever.standingHMessageServerPort = 2850
                esever.standingIMessageServerPort = 2851

            Case 2843
                esever.arenaMessageServerAddress = "msg104.live.nicovideo.jp"
                esever.standingAServerAddress = "msg104.live.nicovideo.jp"
                esever.standingBServerAddress = "msg105.live.nicovideo.jp"
                esever.standingCServerAddress = "msg105.live.nicovideo.jp"
                esever.standingDServerAddress = "msg105.live.nicovideo.jp"
                esever.standingEServerAddress = "msg105.live.nicovideo.jp"
                esever.standingFServerAddress = "msg105.live.nicovideo.jp"
                esever.standingGServerAddress = "msg105.live.nicovideo.jp"
                esever.standingHServerAddress = "msg105.live.nicovideo.jp"
                esever.standingIServerAddress = "msg105.live.nicovideo.jp"

                esever.arenaMessageServerPort = 2843
                esever.standingAMessageServerPort = 2844
                esever.standingBMessageServerPort = 2845
                esever.standingCMessageServerPort = 2846
                esever.standingDMessageServerPort = 2847
                esever.standingEMessageServerPort = 2848
                esever.standingFMessageServerPort = 2849
                esever.standingGMessageServerPort = 2850
                esever.standingHMessageServerPort = 2851
                esever.standingIMessageServerPort = 2852

            Case 2844
                esever.arenaMessageServerAddress = "msg104.live.nicovideo.jp"
                esever.standingAServerAddress = "msg105.live.nicovideo.jp"
                esever.standingBServerAddress = "msg105.live.nicovideo.jp"
                esever.standingCServerAddress = "msg105.live.nicovideo.jp"
                esever.standingDServerAddress = "msg105.live.nicovideo.jp"
                esever.standingEServerAddress = "msg105.live.nicovideo.jp"
                esever.standingFServerAddress = "msg105.live.nicovideo.jp"
                esever.standingGServerAddress = "msg105.live.nicovideo.jp"
                esever.standingHServerAddress = "msg105.live.nicovideo.jp"
                esever.standingIServerAddress = "msg105.live.nicovideo.jp"

                esever.arenaMessageServerPort = 2844
                esever.standingAMessageServerPort = 2845
                esever.standingBMessageServerPort = 2846
                esever.standingCMessageServerPort = 2847
                esever.standingDMessageServerPort = 2848
                esever.standingEMessageServerPort = 2849
                esever.standingFMessageServerPort = 2850
                esever.standingGMessageServerPort = 2851
                esever.standingHMessageServerPort = 2852
                esever.standingIMessageServerPort = 2853

        End Select
        ' Getserverinfo2 passes porte + 2835, which is 2835 to 2844, so every case above can be
        ' reached.
        Return esever
    End Function

    ''' <summary>
    ''' Section table for an official broadcast, which has twelve sections: the arena plus rows A to
    ''' K, each named by a seat label below. It locates the current server in a 66-slot order, steps
    ''' back to the first section by the seat name, then reads twelve consecutive slots.
    ''' </summary>
    Private Function getofficialseverinfo(ByVal ThreadId As Long, ByVal seet As String)
        ' Thread id of the first official section once the seat offset has been removed.
        Dim ethread As Long
        Dim eserverinfoarray As String()
        Dim eserverinfolist As New ArrayList
        ' Result object. This builder fills all twelve sections, arena through K.
        Dim esever2 As New nicocomentsever
        ' Slot of the connected server in the doubled list of 132 entries.
        Dim em As Integer
        ' The nested loops add 40 entries ordered by port first and host second: omsg101:2805,
        ' omsg102:2805, omsg103:2805, omsg104:2805, omsg101:2806, and so on up to omsg104:2814. A
        ' name's slot is (port - 2805) * 4 + (host number - 101), e.g. omsg103:2807 is slot 10.
        Dim ep As Integer = 2805
        ' The outer loop walks ten ports, 2805 to 2814, so the host changes faster than the port.
        While ep < 2815
            Dim eop As Integer = 1
            ' The inner loop walks host numbers 1 to 4, appended to "omsg10", so it yields omsg101
            ' to omsg104.
            While eop < 5
                ' The & operator turns eop and ep into text, giving "host:port" entries in the
                ' same shape as the numeric block. Example: an arena at omsg101 port 2805 (slot 0)
                ' gives A at omsg102 port 2805 and D at omsg101 port 2806.
                eserverinfolist.Add("omsg10" & eop & ".live.nicovideo.jp:" & ep)
                eop = eop + 1
            End While
            ep = ep + 1
        End While
        ' Next come 26 entries on one numeric address at slots 40 to 65. Their ports alternate
        ' between two runs 13 apart (2857, 2870, 2858, 2871, ...) and end with 2869, 2882.
        eserverinfolist.Add("202.248.252.235:2857")
        ' In the numeric block, slot 40 + 2i has port 2857 + i and slot 41 + 2i has port 2870 + i,
        ' for i from 0 to 12.
        eserverinfolist.Add("202.248.252.235:2870")
        eserverinfolist.Add("202.248.252.235:2858")
        eserverinfolist.Add("202.248.252.235:2871")
        eserverinfolist.Add("202.248.252.235:2859")
        eserverinfolist.Add("202.248.252.235:2872")
        eserverinfolist.Add("202.248.252.235:2860")
        eserverinfolist.Add("202.248.252.235:2873")
        eserverinfolist.Add("202.248.252.235:2861")
        eserverinfolist.Add("202.248.252.235:2874")
        eserverinfolist.Add("202.248.252.235:2862")
        eserverinfolist.Add("202.248.252.235:2875")
        eserverinfolist.Add("202.248.252.235:2863")
        eserverinfolist.Add("202.248.252.235:2876")
        eserverinfolist.Add("202.248.252.235:2864")
        eserverinfolist.Add("202.248.252.235:2877")
        eserverinfolist.Add("202.248.252.235:2865")
        eserverinfolist.Add("202.248.252.235:2878")
        eserverinfolist.Add("202.248.252.235:2866")
        eserverinfolist.Add("202.248.252.235:2879")
        eserverinfolist.Add("202.248.252.235:2867")
        eserverinfolist.Add("202.248.252.235:2880")
        eserverinfolist.Add("202.248.252.235:2868")
        eserverinfolist.Add("202.248.252.235:2881")
        eserverinfolist.Add("202.248.252.235:2869")
        ' Slot 65 is the last entry of the first copy.
        eserverinfolist.Add("202.248.252.235:2882")


        ' The whole 66-entry order is added again, so reads after the arena can run past slot 65
        ' into the copy, where slot 66 + k repeats slot k.
        Dim ep2 As Integer = 2805
        While ep2 < 2815
            Dim eop2 As Integer = 1
            While eop2 < 5
                eserverinfolist.Add("omsg10" & eop2 & ".live.nicovideo.jp:" & ep2)
                eop2 = eop2 + 1
            End While
            ep2 = ep2 + 1
        End While
        ' Slot 106 in the copy mirrors slot 40.
        eserverinfolist.Add("202.248.252.235:2857")
        eserverinfolist.Add("202.248.252.235:2870")
        eserverinfolist.Add("202.248.252.235:2858")
        eserverinfolist.Add("202.248.252.235:2871")
        eserverinfolist.Add("202.248.252.235:2859")
        eserverinfolist.Add("202.248.252.235:2872")
        eserverinfolist.Add("202.248.252.235:2860")
        eserverinfolist.Add("202.248.252.235:2873")
        eserverinfolist.Add("202.248.252.235:2861")
        eserverinfolist.Add("202.248.252.235:2874")
        eserverinfolist.Add("202.248.252.235:2862")
        eserverinfolist.Add("202.248.252.235:2875")
        eserverinfolist.Add("202.248.252.235:2863")
        eserverinfolist.Add("202.248.252.235:2876")
        eserverinfolist.Add("202.248.252.235:2864")
        eserverinfolist.Add("202.248.252.235:2877")
        eserverinfolist.Add("202.248.252.235:2865")
        eserverinfolist.Add("202.248.252.235:2878")
        eserverinfolist.Add("202.248.252.235:2866")
        eserverinfolist.Add("202.248.252.235:2879")
        eserverinfolist.Add("202.248.252.235:2867")
        eserverinfolist.Add("202.248.252.235:2880")
        eserverinfolist.Add("202.248.252.235:2868")
        eserverinfolist.Add("202.248.252.235:2881")
        eserverinfolist.Add("202.248.252.235:2869")
        eserverinfolist.Add("202.248.252.235:2882")

        ' omsg105 and omsg106 are not in the list by name; their sections are looked up under the
        ' numeric address of the second block instead. This changes the shared
        ' MessageServerAddress, which later code then sees in numeric form.
        If MessageServerAddress = "omsg105.live.nicovideo.jp" Or MessageServerAddress = "omsg106.live.nicovideo.jp" Then
            MessageServerAddress = "202.248.252.235"
        Else

        End If
        ' IndexOf returns the first match, so em starts in the first copy, at most 65. Example:
        ' after the rename, port 2870 is found at slot 41.
        em = eserverinfolist.IndexOf(MessageServerAddress & ":" & MessageServerPort)


        ' Seat names are listed in section order. The n-th name sits n slots and n thread ids
        ' after the first one, so both are stepped back by n. Names must match exactly, including
        ' the single space and the full-width "２" in the 2F labels. Example: "1F中央 最前列" at slot 44
        ' with thread 7003 gives the first section at slot 41 with thread 7000.
        Select Case seet

            ' Offset 0: the connected section is itself the first. An unrecognised label also uses
            ' offset 0, through Case Else.
            Case "アリーナ 最前列"
                ethread = ThreadId
                em = em
            Case "アリーナ"
                ethread = ThreadId - 1
                em = em - 1
            Case "裏アリーナ"
                ethread = ThreadId - 2
                em = em - 2
            Case "1F中央 最前列"
                ethread = ThreadId - 3
                em = em - 3
            ' The labels here are matched exactly as written. getofficialseverinfo2 uses the same
            ' twelve labels, so a change in one Select Case must be mirrored in the other.
            Case "1F中央 最方"
                ethread = ThreadId - 4
                em = em - 4
            Case "1F中央 後方"
                ethread = ThreadId - 5
                em = em - 5
            Case "1F右 前方"
                ethread = ThreadId - 6
                em = em - 6
            Case "1F右 後方"
                ethread = ThreadId - 7
                em = em - 7
            Case "1F左 前方"
                ethread = ThreadId - 8
                em = em - 8
            Case "1F左 後方"
                ethread = ThreadId - 9
                em = em - 9
            Case "２F中央 最前列"
                ethread = ThreadId - 10
                em = em - 10
            Case "２F中央 前方"
                ethread = ThreadId - 11
                ' Offset 11 is the largest step back, and it maps the last official section onto
                ' the first.
                em = em - 11

            Case Else
                ethread = ThreadId
                em = em

        End Select

        ' Stepping back past slot 0 wraps by 66, the length of one copy. Example: "２F中央 前方" found
        ' at slot 5 gives 5 - 11 = -6, then 60. Since em starts at -1 or above and steps back at
        ' most 11, em is 0 to 65 after this check.
        If em < 0 Then
            em = em + 66
        Else

        End If
        ' Twelve consecutive thread ids, which never wrap.
        esever2.arenaThreadId = ethread
        esever2.standingAThreadId = ethread + 1
        esever2.standingBThreadId = ethread + 2
        esever2.standingCThreadId = ethread + 3
        esever2.standingDThreadId = ethread + 4
        esever2.standingEThreadId = ethread + 5
        esever2.standingFThreadId = ethread + 6
        esever2.standingGThreadId = ethread + 7
        esever2.standingHThreadId = ethread + 8
        esever2.standingIThreadId = ethread + 9
        esever2.standingJThreadId = ethread + 10
        ' Row K's thread id is arena + 11, the last of the twelve.
        esever2.standingKThreadId = ethread + 11

        ' With em from 0 to 65, rows A to G at em + 1 to em + 7 stay inside the doubled list.
        eserverinfoarray = eserverinfolist.Item(em).ToString.Split(":")
        esever2.arenaMessageServerAddress = eserverinfoarray(0).ToString
        esever2.arenaMessageServerPort = eserverinfoarray(1).ToString

        ' From slot 40 the reads give 2857, 2870, 2858, 2871 and onward. That is the same port
        ' pattern getofficialseverinfo2 computes for a first section at 2857.
        eserverinfoarray = eserverinfolist.Item(em + 1).ToString.Split(":")
        esever2.standingAServerAddress = eserverinfoarray(0).ToString()
        esever2.standingAMessageServerPort = eserverinfoarray(1).ToString()

        eserverinfoarray = eserverinfolist.Item(em + 2).ToString.Split(":")
        esever2.standingBServerAddress = eserverinfoarray(0).ToString()
        esever2.standingBMessageServerPort = eserverinfoarray(1).ToString()


        eserverinfoarray = eserverinfolist.Item(em + 3).ToString.Split(":")
        esever2.standingCServerAddress = eserverinfoarray(0).ToString()
        esever2.standingCMessageServerPort = eserverinfoarray(1).ToString()

        eserverinfoarray = eserverinfolist.Item(em + 4).ToString.Split(":")
        esever2.standingDServerAddress = eserverinfoarray(0).ToString()
        esever2.standingDMessageServerPort = eserverinfoarray(1).ToString()


        eserverinfoarray = eserverinfolist.Item(em + 5).ToString.Split(":")
        esever2.standingEServerAddress = eserverinfoarray(0).ToString()
        esever2.standingEMessageServerPort = eserverinfoarray(1).ToString()

        eserverinfoarray = eserverinfolist.Item(em + 6).ToString.Split(":")
        esever2.standingFServerAddress = eserverinfoarray(0).ToString()
        esever2.standingFMessageServerPort = eserverinfoarray(1).ToString()
        eserverinfoarray = eserverinfolist.Item(em + 7).ToString.Split(":")
        esever2.standingGServerAddress = eserverinfoarray(0).ToString()
        esever2.standingGMessageServerPort = eserverinfoarray(1).ToString()

        ' From H onward, em + 8 may pass 65. Subtracting 66 moves em back one copy, so H to K read
        ' the same entries from the first copy. Example: em 60 gives 68 > 65, em becomes -6, and H
        ' reads slot 2, which holds the same text as slot 68.
        If (em + 8) > 65 Then
            em = em - 66
        Else

        End If
        ' When em was not shifted, H to K read em + 8 to em + 11, at most 68, still within the
        ' doubled list.
        eserverinfoarray = eserverinfolist.Item(em + 8).ToString.Split(":")
        esever2.standingHServerAddress = eserverinfoarray(0).ToString()
        esever2.standingHMessageServerPort = eserverinfoarray(1).ToString()
        eserverinfoarray = eserverinfolist.Item(em + 9).ToString.Split(":")
        esever2.standingIServerAddress = eserverinfoarray(0).ToString()
        esever2.standingIMessageServerPort = eserverinfoarray(1).ToString()
        eserverinfoarray = eserverinfolist.Item(em + 10).ToString.Split(":")
        esever2.standingJServerAddress = eserverinfoarray(0).ToString()
        esever2.standingJMessageServerPort = eserverinfoarray(1).ToString()
        eserverinfoarray = eserverinfolist.Item(em + 11).ToString.Split(":")
        esever2.standingKServerAddress = eserverinfoarray(0).ToString()
        esever2.standingKMessageServerPort = eserverinfoarray(1).ToString()
        ' All twelve sections are set, so no field of an official result is left at its default.
        Return esever2
    End Function
    ''' <summary>
    ''' Official section table computed from port arithmetic instead of a list. Every section stays
    ''' on MessageServerAddress. The twelve ports follow the pattern arena, +13, +1, +14, +2, ...,
    ''' +5, +18, the same alternating order as the numeric-address block of the list above.
    ''' </summary>
    Private Function getofficialseverinfo2(ByVal ThreadId As Long, ByVal seet As String) As nicocomentsever


        ' Thread id of the first section. It stays 0 when the seat label matches no case.
        Dim ethread As Long
        ' Port of the first section. It also stays 0 on an unknown label, and every port below
        ' then becomes a bare offset (0, 13, 1, ...).
        Dim eport As Integer
        Dim esever2 As New nicocomentsever


        ' The seat name gives the offset from the connected port back to the first section's port,
        ' the reverse of the pattern used in the fill below. omsg105 and omsg106 have their own
        ' table of offsets.
        Select Case MessageServerAddress
            ' For omsg105 and omsg106, the offsets run 0, 12, 1, 13 up to 17. Every high-run seat
            ' is one less than in the general table, while the low-run offsets are unchanged.
            Case "omsg106.live.nicovideo.jp", "omsg105.live.nicovideo.jp"
                Select Case seet

                    Case "アリーナ 最前列"
                        ethread = ThreadId
                        eport = (MessageServerPort - 0)
                    Case "アリーナ"
                        ethread = ThreadId - 1
                        ' Example: seat "アリーナ" on port 2870 gives eport 2858 for these two hosts,
                        ' compared with 2857 in the general table.
                        eport = (MessageServerPort - 12)
                    Case "裏アリーナ"
                        ethread = ThreadId - 2
                        eport = (MessageServerPort - 1)
                    Case "1F中央 最前列"
                        ethread = ThreadId - 3
                        eport = (MessageServerPort - 13)
                    Case "1F中央 最方"
                        ethread = ThreadId - 4
                        eport = (MessageServerPort - 2)
                    Case "1F中央 後方"
                        ethread = ThreadId - 5
                        eport = (MessageServerPort - 14)
                    Case "1F右 前方"
                        ethread = ThreadId - 6
                        eport = (MessageServerPort - 3)
                    Case "1F右 後方"
                        ethread = ThreadId - 7
                        eport = (MessageServerPort - 15)
                    Case "1F左 前方"
                        ethread = ThreadId - 8
                        eport = (MessageServerPort - 4)
                    Case "1F左 後方"
                        ethread = ThreadId - 9
                        eport = (MessageServerPort - 16)
                    Case "２F中央 最前列"
                        ethread = ThreadId - 10
                        eport = (MessageServerPort - 5)
                    Case "２F中央 前方"
                        ethread = ThreadId - 11
                        eport = (MessageServerPort - 17)

                    ' An unmatched label leaves ethread and eport at 0.
                    Case Else

                End Select

            ' Example: seat "アリーナ" on port 2870 gives eport 2857. The fill below then puts A at
            ' 2870, B at 2858 and C at 2871, so the connected section gets back its own port.
            Case Else
                Select Case seet

                    Case "アリーナ 最前列"
                        ethread = ThreadId
                        eport = (MessageServerPort - 0)
                    Case "アリーナ"
                        ethread = ThreadId - 1
                        eport = (MessageServerPort - 13)
                    Case "裏アリーナ"
                        ethread = ThreadId - 2
                        eport = (MessageServerPort - 1)
                    Case "1F中央 最前列"
                        ethread = ThreadId - 3
                        eport = (MessageServerPort - 14)
                    Case "1F中央 最方"
                        ethread = ThreadId - 4
                        eport = (MessageServerPort - 2)
                    Case "1F中央 後方"
                        ethread = ThreadId - 5
                        eport = (MessageServerPort - 15)
                    Case "1F右 前方"
                        ethread = ThreadId - 6
                        eport = (MessageServerPort - 3)
                    Case "1F右 後方"
                        ethread = ThreadId - 7
                        eport = (MessageServerPort - 16)
                    Case "1F左 前方"
                        ethread = ThreadId - 8
                        eport = (MessageServerPort - 4)
                    Case "1F左 後方"
                        ethread = ThreadId - 9
                        eport = (MessageServerPort - 17)
                    Case "２F中央 最前列"
                        ethread = ThreadId - 10
                        eport = (MessageServerPort - 5)
                    Case "２F中央 前方"
                        ethread = ThreadId - 11
                        eport = (MessageServerPort - 18)

                    ' As above, an unmatched label leaves ethread and eport at 0.
                    Case Else

                End Select
        End Select

        ' Thread ids follow the same consecutive rule as the list-based official builder: arena +
        ' 0 to + 11.
        esever2.arenaThreadId = ethread
        esever2.standingAThreadId = ethread + 1
        esever2.standingBThreadId = ethread + 2
        esever2.standingCThreadId = ethread + 3
        esever2.standingDThreadId = ethread + 4
        esever2.standingEThreadId = ethread + 5
        esever2.standingFThreadId = ethread + 6
        esever2.standingGThreadId = ethread + 7
        esever2.standingHThreadId = ethread + 8
        esever2.standingIThreadId = ethread + 9
        esever2.standingJThreadId = ethread + 10
        esever2.standingKThreadId = ethread + 11


        ' Offsets alternate between the low run (+1 to +5) and the high run 13 ports up (+13 to
        ' +18). Example: eport 2857 gives 2857, 2870, 2858, 2871, 2859, 2872, 2860, 2873, 2861,
        ' 2874, 2862, 2875 for the arena through K.
        esever2.arenaMessageServerPort = eport
        esever2.standingAMessageServerPort = eport + 13
        esever2.standingBMessageServerPort = eport + 1
        esever2.standingCMessageServerPort = eport + 14
        esever2.standingDMessageServerPort = eport + 2
        esever2.standingEMessageServerPort = eport + 15
        esever2.standingFMessageServerPort = eport + 3
        esever2.standingGMessageServerPort = eport + 16
        esever2.standingHMessageServerPort = eport + 4
        esever2.standingIMessageServerPort = eport + 17
        esever2.standingJMessageServerPort = eport + 5
        ' K is the top of the high run, eport + 18, which is 2875 for a first section at 2857.
        esever2.standingKMessageServerPort = eport + 18

        ' No host change here: all twelve sections use the current MessageServerAddress as it
        ' stands.
        esever2.arenaMessageServerAddress = MessageServerAddress
        esever2.standingAServerAddress = MessageServerAddress
        esever2.standingBServerAddress = MessageServerAddress
        esever2.standingCServerAddress = MessageServerAddress
        esever2.standingDServerAddress = MessageServerAddress
        esever2.standingEServerAddress = MessageServerAddress
        esever2.standingFServerAddress = MessageServerAddress
        esever2.standingGServerAddress = MessageServerAddress
        esever2.standingHServerAddress = MessageServerAddress
        esever2.standingIServerAddress = MessageServerAddress
        esever2.standingJServerAddress = MessageServerAddress
        esever2.standingKServerAddress = MessageServerAddress

        ' Unlike getofficialseverinfo, this builder only reads MessageServerAddress and never
        ' reassigns it, so it leaves shared state unchanged.
        Return esever2
    End Function
End Class
