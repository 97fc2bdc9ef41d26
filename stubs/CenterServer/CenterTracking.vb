' Part of the center server stand-in: the interfaces of tracking numbers, tracking status, settlement,
' PC registration and user list, answered from the request and these files of the data folder:
'   tsuiseki/pool.csv     numbers the center hands out: ShikibetsuCD,KamotsuShohinCD,From,To,BlockSize,
'                         ExpirationDate,TsuisekiLoop,TsuisekiClass (a block of BlockSize after the last issued)
'   tsuiseki/issued.csv   blocks handed out (written): Member,PC,ShikibetsuCD,KamotsuShohinCD,From,To,ExpirationDate
'   tsuiseki/status.csv   tracking statuses: a header line of reply item names, MemberNo and TsuisekiStatusUpdate
'                         among them; a member gets its rows updated at or after the RangeDateFrom it asks for
'   tsuiseki/seisan.csv   cash-on-delivery settlements, laid out the same way with RenrakuDate as the update time
'   tsuiseki/used.csv     numbers registered by overlap checks (written): Member,PC,ShikibetsuCD,TsuisekiNo,Date
'   pc/<member>_<pc>.txt  the PC identification code a PC registered (written)
'   members/<member>_<pc>.csv  the users a PC reported: UserId,UserName,ApplicationFareCode (written)
Imports System.IO
Imports System.Text
Imports System.Xml

Partial Public Class CenterHost

    ''' <summary>Interface 5: the next block of numbers of the asked code and product, recorded as issued.</summary>
    Private Function TsuisekiNoNew(request As XmlDocument, member As String, pc As String) As Reply
        Dim reply As New Reply("TsuisekiNoWakuNewReqInfo")
        Dim code = Text(request, "TsuisekiNoShikibetsuCD"), product = Text(request, "KamotsuShohinCD")
        Dim pool = Lines("pool.csv").FirstOrDefault(Function(f) f(0) = code AndAlso f(1) = product)
        Dim issued = Path.Combine(m_Data, "tsuiseki", "issued.csv")
        Dim start As Long = 0
        If pool IsNot Nothing Then
            start = Lines("issued.csv").Where(Function(f) f(2) = code AndAlso f(3) = product).
                Select(Function(f) Long.Parse(f(5)) + 1).DefaultIfEmpty(Long.Parse(pool(2))).Max()
        End If
        If pool Is Nothing OrElse start > Long.Parse(pool(3)) Then
            reply.Fail("8101", "追跡番号の枠がありません（" & code & "/" & product & "）。")
            Return reply
        End If
        Dim last = Math.Min(start + Long.Parse(pool(4)) - 1, Long.Parse(pool(3)))
        Dim from = start.ToString().PadLeft(pool(2).Length, "0"c), [to] = last.ToString().PadLeft(pool(2).Length, "0"c)
        File.AppendAllText(issued, String.Join(",", member, pc, code, product, from, [to], pool(5)) & vbLf)
        Dim items = {"MemberNo", member, "PCID", pc, "TsuisekiNoShikibetsuCD", code, "KamotsuShohinCD", product, "TsuisekiNoFrom", from,
                     "TsuisekiNoTo", [to], "ExpirationDate", pool(5), "TsuisekiLoop", pool(6), "TsuisekiClass", pool(7)}
        For i = 0 To items.Length - 1 Step 2
            reply.Add(reply.Doc.DocumentElement, items(i), items(i + 1))
        Next
        Return reply
    End Function

    ''' <summary>Interfaces 6 and 7: the member's rows of the file updated at or after RangeDateFrom.</summary>
    Private Function Updates(request As XmlDocument, member As String, root As String, entry As String, file As String, updated As String) As Reply
        Dim reply As New Reply(root)
        Dim rows = Lines(file)
        If rows.Count = 0 Then Return reply
        Dim header = rows(0)
        Dim since = Text(request, "RangeDateFrom")
        For Each row In rows.Skip(1).Where(Function(f) f(Array.IndexOf(header, "MemberNo")) = member AndAlso
                                               String.CompareOrdinal(f(Array.IndexOf(header, updated)), since) >= 0)
            Dim element = reply.Add(reply.Doc.DocumentElement, entry)
            For i = 0 To header.Length - 1
                If header(i) <> "MemberNo" Then reply.Add(element, header(i), row(i))
            Next
        Next
        Return reply
    End Function

    ''' <summary>Interface 2: each number is an overlap when the center already knows it (a status or an earlier check); else it is registered.</summary>
    Private Function OverlapCheck(request As XmlDocument, member As String, pc As String) As Reply
        Dim reply As New Reply("TuisekiNoOverlapChekResponseInfo")
        Dim status = Lines("status.csv")
        Dim known As New HashSet(Of String)(Lines("used.csv").Select(Function(f) f(3)))
        If status.Count > 0 Then known.UnionWith(status.Skip(1).Select(Function(f) f(Array.IndexOf(status(0), "TsuisekiNo"))))
        For Each asked As XmlElement In request.GetElementsByTagName("TsuisekiNoWakuReqInfo")
            Dim number = asked("TsuisekiNo").InnerText.Trim()
            Dim overlap = Not known.Add(number)
            If Not overlap Then
                File.AppendAllText(Path.Combine(m_Data, "tsuiseki", "used.csv"),
                                   String.Join(",", member, pc, asked("TsuisekiNoShikibetsuCD").InnerText, number, asked("ToriatsukaiDate").InnerText) & vbLf)
            End If
            Dim result = reply.Add(reply.Doc.DocumentElement, "TuisekiNoOverlapChekResultInfo")
            reply.Add(result, "TsuisekiNo", number)
            reply.Add(result, "TsuisekiNoChohukuResult", If(overlap, "1", "0"))
            reply.Add(result, "ShosaiCD", If(overlap, "01", "00"))
        Next
        Return reply
    End Function

    ''' <summary>Interface 9: registers the PC's identification code when the certification password is the member's.</summary>
    Private Function PCHanbetsuCD(request As XmlDocument, member As String, pc As String) As Reply
        Dim reply As New Reply("PCHanbetsuCDNewResInfo")
        If Text(request, "CertificationPassword") <> "ro" & ZipPassword(member).Substring(0, 8) Then
            reply.Fail("8201", "認証パスワードが正しくありません。")
            Return reply
        End If
        Directory.CreateDirectory(Path.Combine(m_Data, "pc"))
        File.WriteAllText(Path.Combine(m_Data, "pc", member & "_" & pc & ".txt"), Text(request, "PCHanbetsuCD"))
        Return reply
    End Function

    ''' <summary>Interface 11: applies the user list of the attached zip (flag 1 removes a user) to the users held for the PC.</summary>
    Private Function SoftMember(request As XmlDocument, member As String, pc As String, files As Dictionary(Of String, Byte())) As Reply
        Dim reply As New Reply("SoftMemberResInfo")
        Dim zipName = Text(request, "SoftMemberFile")
        If Not files.ContainsKey(zipName) Then
            reply.Fail("8301", "ユーザー一覧のファイル " & zipName & " がありません。")
            Return reply
        End If
        Dim csv = Encoding.UTF8.GetString(ZipEntries(ZipEntries(files(zipName), ZipPassword(member)).Values.First(), String.Empty).Values.First())
        Dim held = Path.Combine(m_Data, "members", member & "_" & pc & ".csv")
        Directory.CreateDirectory(Path.GetDirectoryName(held))
        Dim users = If(File.Exists(held), File.ReadAllLines(held), New String() {}).ToDictionary(Function(l) l.Split(","c)(0))
        Using parser As New Microsoft.VisualBasic.FileIO.TextFieldParser(New StringReader(csv)) With {.Delimiters = {","}, .HasFieldsEnclosedInQuotes = True}
            Do Until parser.EndOfData
                Dim f = parser.ReadFields()
                If f(3) = "1" Then users.Remove(f(0)) Else users(f(0)) = String.Join(",", f(0), f(1), f(2))
            Loop
        End Using
        File.WriteAllLines(held, users.Values)
        Return reply
    End Function

    ''' <summary>The lines of tsuiseki/NAME split at commas (none when the file is missing).</summary>
    Private Function Lines(name As String) As List(Of String())
        Dim file = Path.Combine(m_Data, "tsuiseki", name)
        Directory.CreateDirectory(Path.GetDirectoryName(file))
        If Not IO.File.Exists(file) Then Return New List(Of String())
        Return IO.File.ReadAllLines(file).Where(Function(l) l.Trim() <> String.Empty).Select(Function(l) l.Split(","c)).ToList()
    End Function

End Class
