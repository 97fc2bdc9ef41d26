' Part of the center server stand-in: the linkage interfaces and the offline (USB) exchange.
'   13 ShukkaSakiInjiInfo (a member's slips for a linked site): the per-table XML, opened with the linked
'      member's password, kept as linkage/<AddressMemberNo>/<AddressPCID>/<yyyyMMddHHmmssfff>_<member>_<PC>/<table>.xml
'    8 ShukkaSakiInjiSWInfo (the slips linked sites sent to the member's PC within DateFrom..DateTo): one zip
'      <sender>_<PC>_<time>_133406H20F12_133406H20I06.zip per upload, holding 133406H30F09_<table>.zip, all locked
'      with the member's password, inside the reply file <member>_<PC>_133406H20F12.zip
'   12 DENFD (slip telegrams): DENFD.csv is checked (305 quoted fields a line, the first "DENFD") and kept as
'      denfd/<member>/<DENFDShikibetsuCD>/<yyyyMMddHHmmssfff>_DENFD.csv
'   10 Software (an uploaded file): kept as software/<member>/<yyyyMMddHHmmssfff>_<file>
'   15 Tracking lookup (form fields, no BODY): the status of TrackingNo00 in tsuiseki/tracking.csv
'      (TrackingNo,LastHandlingDate,LastHandlingTime,LastStatusCode); ResultCode "00" found, "01" not
' Online zips have two layers (see CenterHost), offline ones one layer with the password.
Imports System.IO
Imports System.Text
Imports System.Xml
Imports Ionic.Zip

Partial Public Class CenterHost

    ''' <summary>The USB package's password.</summary>
    Public Const UsbPassword As String = "YUPRIR01"

    ''' <summary>While an offline package is answered: zips of one layer.</summary>
    <ThreadStatic> Private Shared s_Offline As Boolean

    ''' <summary>Interface 13: keeps the slips for the linked member and PC.</summary>
    Private Function LinkageUpload(request As XmlDocument, member As String, files As Dictionary(Of String, Byte())) As Reply
        Dim reply As New Reply("ShukkaSakiInjiInfoWebNewResInfo")
        Dim tables = Attached(reply, request, files, "ReceiverInfo", "ReceiverZipFileByte", member)
        If tables Is Nothing Then Return reply
        Dim address = Text(request, "AddressMemberNo")
        Dim folder = Path.Combine(m_Data, "linkage", address, Text(request, "AddressPCID"), Date.Now.ToString("yyyyMMddHHmmssfff") & "_" & member & "_" & Text(request, "PCID"))
        Try
            Dim xmls = tables.Values.SelectMany(Function(table) Unpack(table, ZipPassword(address))).ToList()
            Directory.CreateDirectory(folder)
            For Each table In xmls
                File.WriteAllBytes(Path.Combine(folder, table.Key), table.Value)
            Next
        Catch ex As Exception
            reply.Fail("8103", "出荷先印字情報を連携先 " & address & " のパスワードで開けません。" & ex.Message)
        End Try
        Return reply
    End Function

    ''' <summary>Interface 8: what linked sites sent to the member's PC within the window.</summary>
    Private Function LinkageDownload(request As XmlDocument, member As String) As Reply
        Dim reply As New Reply("ShukkaSakiInjiInfoSofNewResInfo")
        Dim pc = Text(request, "PCID")
        Dim root = Path.Combine(m_Data, "linkage", member, pc)
        Dim nested As New Dictionary(Of String, Byte())
        For Each folder In If(Directory.Exists(root), Directory.GetDirectories(root), New String() {}).OrderBy(Function(f) f, StringComparer.Ordinal)
            Dim parts = Path.GetFileName(folder).Split("_"c)
            Dim sent = parts(0).Substring(0, 14)
            If String.CompareOrdinal(sent, Text(request, "DateFrom")) < 0 OrElse String.CompareOrdinal(sent, Text(request, "DateTo")) > 0 Then Continue For
            Dim tables As New Dictionary(Of String, Byte())
            For Each saved In Directory.GetFiles(folder, "*.xml")
                Dim name = "133406H30F09_" & Path.GetFileNameWithoutExtension(saved) & ".zip"
                tables.Add(name, Pack(name, ZipPassword(member), New Dictionary(Of String, Byte()) From {{Path.GetFileName(saved), File.ReadAllBytes(saved)}}))
            Next
            Dim nestedName = parts(1) & "_" & parts(2) & "_" & parts(0) & "_133406H20F12_133406H20I06.zip"
            nested.Add(nestedName, Pack(nestedName, ZipPassword(member), tables))
        Next
        Dim fileName = If(nested.Count = 0, String.Empty, member & "_" & pc & "_133406H20F12.zip")
        reply.Add(reply.Doc.DocumentElement, "ShukkaSakiInjiInfo", fileName)
        If nested.Count > 0 Then reply.Files.Add(fileName, Pack(fileName, ZipPassword(member), nested))
        Return reply
    End Function

    ''' <summary>Interface 12: checks and keeps the slip telegram of one kind.</summary>
    Private Function Denfd(request As XmlDocument, member As String, files As Dictionary(Of String, Byte())) As Reply
        Dim reply As New Reply("DENFDResInfo")
        Dim kind = Text(request, "DENFDShikibetsuCD")
        If Not {"01", "02", "04", "05", "06"}.Contains(kind) Then
            reply.Fail("8201", "DENFD の識別コード「" & kind & "」はありません。")
            Return reply
        End If
        Dim content = Attached(reply, request, files, "DENFDInfo", "DENFDZipFileByte", member)
        If content Is Nothing Then Return reply
        If Not content.ContainsKey("DENFD.csv") Then
            reply.Fail("8202", "DENFD.csv がありません。")
            Return reply
        End If
        Using parser As New FileIO.TextFieldParser(New MemoryStream(content("DENFD.csv")), Encoding.UTF8) With {.HasFieldsEnclosedInQuotes = True}
            parser.SetDelimiters(",")
            Do Until parser.EndOfData
                Dim line = parser.LineNumber
                Dim fields = parser.ReadFields()
                If fields.Length <> 305 OrElse fields(0) <> "DENFD" Then
                    reply.Fail("8203", "DENFD.csv の " & line & " 行目は " & fields.Length & " 項目です（305 項目、先頭は DENFD）。")
                    Return reply
                End If
            Loop
        End Using
        Dim folder = Path.Combine(m_Data, "denfd", member, kind)
        Directory.CreateDirectory(folder)
        File.WriteAllBytes(Path.Combine(folder, Date.Now.ToString("yyyyMMddHHmmssfff") & "_DENFD.csv"), content("DENFD.csv"))
        Return reply
    End Function

    ''' <summary>Interface 10: keeps the uploaded software file.</summary>
    Private Function Software(request As XmlDocument, member As String, files As Dictionary(Of String, Byte())) As Reply
        Dim reply As New Reply("SoftWareResInfo")
        Dim content = Attached(reply, request, files, "SoftwareInfoFile", "SoftwareInfoZipFileByte", member)
        If content Is Nothing Then Return reply
        Dim folder = Path.Combine(m_Data, "software", member)
        Directory.CreateDirectory(folder)
        For Each upload In content
            File.WriteAllBytes(Path.Combine(folder, Date.Now.ToString("yyyyMMddHHmmssfff") & "_" & upload.Key), upload.Value)
        Next
        Return reply
    End Function

    ''' <summary>Interface 15: the tracking number's last status.</summary>
    Private Function Tracking(fields As Dictionary(Of String, String)) As Reply
        Keep("Tracking", "request.txt", Encoding.UTF8.GetBytes(String.Join("&", fields.Select(Function(f) f.Key & "=" & f.Value))))
        Dim reply As New Reply("BlockWebservicesInfo")
        Dim list = Path.Combine(m_Data, "tsuiseki", "tracking.csv")
        Dim number = If(fields.ContainsKey("TrackingNo00"), fields("TrackingNo00"), String.Empty)
        Dim found = If(File.Exists(list), File.ReadAllLines(list).Select(Function(l) l.Split(","c)).FirstOrDefault(Function(f) f(0) = number), Nothing)
        reply.Add(reply.Doc.DocumentElement, "ResultCode", If(found Is Nothing, "01", "00"))
        If found IsNot Nothing Then
            reply.Add(reply.Doc.DocumentElement, "LastHandlingDate", found(1))
            reply.Add(reply.Doc.DocumentElement, "LastHandlingTime", found(2))
            reply.Add(reply.Doc.DocumentElement, "LastStatusCode", found(3))
        End If
        Return reply
    End Function

    ''' <summary>
    ''' The offline (USB) exchange: answers the upload packages upload_&lt;member&gt;_&lt;PC&gt;_&lt;interface&gt;_&lt;NNNN&gt;.zip of
    ''' uploadFolder as if they were posted (and takes them away), and writes the answers into usbFolder as the package
    ''' YUPRIR_download_&lt;yyyyMMddHHmmss&gt; (no extension, password YUPRIR01). Its first entry is a zip (YUPRIR01) of
    ''' yuprir/&lt;member&gt;/&lt;PC&gt;/download/download_&lt;time&gt;.zip (the member's password), which holds one package per
    ''' request, download_&lt;member&gt;_&lt;PC&gt;_&lt;time&gt;&lt;n&gt;_&lt;interface&gt;.zip (the member's password), with the reply
    ''' recv_&lt;member&gt;_&lt;time&gt;&lt;n&gt;.xml and its files. Returns the package's path.
    ''' </summary>
    Public Function MakeUsbPackage(uploadFolder As String, usbFolder As String) As String
        Dim stamp = Date.Now.ToString("yyyyMMddHHmmss")
        Dim bundles As New Dictionary(Of String, Dictionary(Of String, Byte()))
        s_Offline = True
        Try
            For Each upload In Directory.GetFiles(uploadFolder, "upload_*.zip").OrderBy(Function(f) f, StringComparer.Ordinal)
                Dim parts = Path.GetFileNameWithoutExtension(upload).Split("_"c)
                Dim member = parts(1), pc = parts(2)
                Dim entries = ZipEntries(File.ReadAllBytes(upload), String.Empty)
                Dim request As New XmlDocument()
                request.Load(New MemoryStream(entries.First(Function(e) e.Key.StartsWith("send_")).Value))
                Dim reply = If(request.DocumentElement.Name = "BlockWebservicesInfo",
                               Tracking(request.DocumentElement.ChildNodes.Cast(Of XmlNode).ToDictionary(Function(n) n.Name, Function(n) n.InnerText)),
                               Respond(request, entries))
                Dim key = member & "/" & pc
                If Not bundles.ContainsKey(key) Then bundles.Add(key, New Dictionary(Of String, Byte()))
                Dim id = stamp & bundles(key).Count.ToString("000")
                Dim answer As New Dictionary(Of String, Byte())(reply.Files)
                answer.Add("recv_" & member & "_" & id & ".xml", Encoding.UTF8.GetBytes(reply.Doc.OuterXml))
                bundles(key).Add("download_" & member & "_" & pc & "_" & id & "_" & String.Join("_", parts.Skip(3).Take(parts.Length - 4)) & ".zip", Zip(ZipPassword(member), answer))
                File.Delete(upload)
            Next
        Finally
            s_Offline = False
        End Try
        Dim tree As New Dictionary(Of String, Byte())
        For Each bundle In bundles
            tree.Add("yuprir/" & bundle.Key & "/download/download_" & stamp & ".zip", Zip(ZipPassword(bundle.Key.Split("/"c)(0)), bundle.Value))
        Next
        Directory.CreateDirectory(usbFolder)
        Dim package = Path.Combine(usbFolder, "YUPRIR_download_" & stamp)
        File.WriteAllBytes(package, Zip(UsbPassword, New Dictionary(Of String, Byte()) From {{"YUPRIR_data_" & stamp & ".zip", Zip(UsbPassword, tree)}}))
        Return package
    End Function

    ''' <summary>The entries of the attached zip named by nameElement (its size in sizeElement), or Nothing with the reply failed.</summary>
    Private Function Attached(reply As Reply, request As XmlDocument, files As Dictionary(Of String, Byte()), nameElement As String, sizeElement As String, member As String) As Dictionary(Of String, Byte())
        Dim name = Text(request, nameElement)
        If Not files.ContainsKey(name) OrElse files(name).Length.ToString() <> Text(request, sizeElement) Then
            reply.Fail("8101", "添付ファイル " & name & "（" & Text(request, sizeElement) & " バイト）が届いていません。")
            Return Nothing
        End If
        Try
            Return Unpack(files(name), ZipPassword(member))
        Catch ex As Exception
            reply.Fail("8102", "添付ファイル " & name & " を会員 " & member & " のパスワードで開けません。" & ex.Message)
            Return Nothing
        End Try
    End Function

    ''' <summary>A zip named name of the entries with the password: two layers online, one offline.</summary>
    Private Shared Function Pack(name As String, password As String, entries As Dictionary(Of String, Byte())) As Byte()
        If s_Offline Then Return Zip(password, entries)
        Return Zip(password, New Dictionary(Of String, Byte()) From {{name, Zip(String.Empty, entries)}})
    End Function

    ''' <summary>The entries of a zip made as Pack makes it.</summary>
    Private Shared Function Unpack(data As Byte(), password As String) As Dictionary(Of String, Byte())
        Dim entries = ZipEntries(data, password)
        Return If(s_Offline, entries, ZipEntries(entries.Values.Single(), String.Empty))
    End Function

    Private Shared Function Zip(password As String, entries As Dictionary(Of String, Byte())) As Byte()
        Using archive As New ZipFile(), stream As New MemoryStream()
            If password <> String.Empty Then archive.Password = password
            For Each entry In entries
                archive.AddEntry(entry.Key, entry.Value)
            Next
            archive.Save(stream)
            Return stream.ToArray()
        End Using
    End Function

    Private Shared Function ZipEntries(data As Byte(), password As String) As Dictionary(Of String, Byte())
        Dim entries As New Dictionary(Of String, Byte())
        Using archive = ZipFile.Read(New MemoryStream(data))
            If password <> String.Empty Then archive.Password = password
            For Each entry In archive.Where(Function(e) Not e.IsDirectory)
                Using content As New MemoryStream()
                    entry.Extract(content)
                    entries.Add(Path.GetFileName(entry.FileName), content.ToArray())
                End Using
            Next
        End Using
        Return entries
    End Function

End Class
