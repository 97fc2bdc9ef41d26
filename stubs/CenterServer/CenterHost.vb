' Part of the center server stand-in: an HttpListener on 127.0.0.1 that reads what the client posts
' (form field BODY with the request XML, file parts) and answers each interface from the request
' and its data folder:
'   master/<01|02>/<MasterCategory>/<yyyyMMddHHmmss>.dat   master tables and their versions
'   client/<version>/…                                      client setup files of each version
'   tsuiseki/deleted.csv     tracking-number ranges the center deleted: ShikibetsuCD,KamotsuShohinCD,
'                            From,To[,split From,To,ExpirationDate,TsuisekiLoop,TsuisekiClass]
'   received/<InterfaceCategory>/…                          what the clients posted (written here)
'   tsuiseki/…, pc/…, members/…  tracking numbers, statuses, settlements, PCs and users (see CenterTracking)
' Replies: root element per interface with CenterSysDate, ReturnCD, ErrorInfo and AdTsuutiFlg; files
' go as parts of an unquoted multipart boundary, zipped in two layers (outer zip with the member's
' password holding an inner zip of the same name).
Imports System.IO
Imports System.Net
Imports System.Text
Imports System.Xml

Partial Public Class CenterHost
    Implements IDisposable

    Private ReadOnly m_Listener As New HttpListener()
    Private ReadOnly m_Data As String

    Public Sub New(port As Integer, dataFolder As String)
        m_Data = Path.GetFullPath(dataFolder)
        m_Listener.Prefixes.Add("http://127.0.0.1:" & port & "/")
        m_Listener.Start()
        Dim worker As New Threading.Thread(AddressOf Listen) With {.IsBackground = True}
        worker.Start()
    End Sub

    Private Sub Listen()
        Do While m_Listener.IsListening
            Dim context As HttpListenerContext
            Try
                context = m_Listener.GetContext()
            Catch ex As Exception
                Return
            End Try
            Try
                Answer(context)
            Catch ex As Exception
                Console.Error.WriteLine(ex.ToString())
                context.Response.StatusCode = 500
            End Try
            context.Response.Close()
        Loop
    End Sub

    ''' <summary>A reply being built: its XML and the files that go with it.</summary>
    Private Class Reply
        Public ReadOnly Doc As New XmlDocument()
        Public ReadOnly Files As New Dictionary(Of String, Byte())
        Public Sub New(root As String)
            Doc.AppendChild(Doc.CreateXmlDeclaration("1.0", "utf-8", Nothing))
            Doc.AppendChild(Doc.CreateElement(root))
            Add(Doc.DocumentElement, "CenterSysDate", Date.Now.ToString("yyyyMMddHHmmss"))
            Add(Doc.DocumentElement, "ReturnCD", "0000")
            Add(Doc.DocumentElement, "ErrorInfo", String.Empty)
            Add(Doc.DocumentElement, "AdTsuutiFlg", "00")
        End Sub
        Public Function Add(parent As XmlNode, name As String, Optional value As String = Nothing) As XmlElement
            Dim element = Doc.CreateElement(name)
            If value IsNot Nothing Then element.InnerText = value
            parent.AppendChild(element)
            Return element
        End Function
        Public Sub Fail(code As String, message As String)
            Doc.DocumentElement("ReturnCD").InnerText = code
            Doc.DocumentElement("ErrorInfo").InnerText = message
        End Sub
    End Class

    Private Sub Answer(context As HttpListenerContext)
        Dim fields As New Dictionary(Of String, String)
        Dim files As New Dictionary(Of String, Byte())
        ReadForm(context.Request, fields, files)
        If Not fields.ContainsKey("BODY") Then
            Send(context.Response, Tracking(fields))
            Return
        End If
        Dim request As New XmlDocument()
        request.LoadXml(fields("BODY"))
        Send(context.Response, Respond(request, files))
    End Sub

    ''' <summary>The reply to a request (its XML and the files posted with it).</summary>
    Private Function Respond(request As XmlDocument, files As Dictionary(Of String, Byte())) As Reply
        Dim category = Text(request, "InterfaceCategory")
        Dim member = Text(request, "MemberNo"), pc = Text(request, "PCID")
        Keep(category, "request.xml", Encoding.UTF8.GetBytes(request.OuterXml))
        For Each file In files
            Keep(category, file.Key, file.Value)
        Next
        Console.WriteLine(Date.Now.ToString("HH:mm:ss") & " " & category & " from " & member & "/" & pc)

        Dim reply As Reply
        Select Case category
            Case "133406H10I01" : reply = VersionInfo(request)
            Case "133406H20I01" : reply = Master(request, member)
            Case "133406H20I02" : reply = ClientSetUp(request, member)
            Case "133406H30I05" : reply = LinkageUpload(request, member, files)
            Case "133406H20I06" : reply = LinkageDownload(request, member)
            Case "133406H30I04" : reply = Denfd(request, member, files)
            Case "133406H30I02" : reply = Software(request, member, files)
            Case "133406H10I02" : reply = OverlapCheck(request, member, pc)
            Case "133406H20I03" : reply = TsuisekiNoNew(request, member, pc)
            Case "133406H20I04" : reply = Updates(request, member, "TsuisekiInfoStatusNewResInfo", "TsuisekiInfoStatusResultInfo", "status.csv", "TsuisekiStatusUpdate")
            Case "133406H20I05" : reply = Updates(request, member, "CollectSeisanInfoNewResInfo", "CollectSeisanInfoResultInfo", "seisan.csv", "RenrakuDate")
            Case "133406H30I01" : reply = PCHanbetsuCD(request, member, pc)
            Case "133406H30I03" : reply = SoftMember(request, member, pc, files)
            Case Else
                reply = New Reply(request.DocumentElement.Name.Replace("Req", "Res"))
                reply.Fail("8999", "このインターフェイス（" & category & "）にはセンターの代わりが応答しません。")
        End Select
        Return reply
    End Function

    ''' <summary>Interface 1: the versions the center holds (masters by category, newest client).</summary>
    Private Function VersionInfo(request As XmlDocument) As Reply
        Dim reply As New Reply("VersionInfoNewResInfo")
        For Each held In Masters()
            Dim info = reply.Add(reply.Doc.DocumentElement, "YuuPriVersionInfo")
            reply.Add(info, "VersionInfoCategory", held.Category)
            reply.Add(info, "VersionKanriTekiyoTaishoID", held.Name)
            reply.Add(info, "NewMasterUpdate", held.Version)
            reply.Add(info, "NewVersionClientNo", String.Empty)
        Next
        Dim client = ClientVersions().LastOrDefault()
        If client IsNot Nothing Then
            Dim info = reply.Add(reply.Doc.DocumentElement, "YuuPriVersionInfo")
            reply.Add(info, "VersionInfoCategory", "06")
            reply.Add(info, "VersionKanriTekiyoTaishoID", String.Empty)
            reply.Add(info, "NewMasterUpdate", String.Empty)
            reply.Add(info, "NewVersionClientNo", client)
        End If
        Dim deleted = Path.Combine(m_Data, "tsuiseki", "deleted.csv")
        If File.Exists(deleted) Then
            For Each line In File.ReadAllLines(deleted).Where(Function(l) l.Trim() <> String.Empty)
                Dim f = line.Split(","c)
                Dim range = reply.Add(reply.Doc.DocumentElement, "DeleteTsuisekiNo")
                reply.Add(range, "TsuisekiNoShikibetsuCD", f(0))
                reply.Add(range, "KamotsuShohinCD", f(1))
                Dim numbers = reply.Add(range, "DeleteSumiTsuisekiNo")
                reply.Add(numbers, "StartTsuisekiNoFrom", f(2))
                reply.Add(numbers, "EndTsuisekiNoTo", f(3))
                reply.Add(range, "TsuisekiNoDeleteDate", Date.Now.ToString("yyyyMMddHHmmss"))
                Dim split = reply.Add(range, "DeleteBunTsuisekiNoWariateInfo")
                Dim names = {"StartTsuisekiNoFrom", "EndTsuisekiNoTo", "ExpirationDate", "TsuisekiLoop", "TsuisekiClass"}
                For i = 0 To If(f.Length >= 9, names.Length - 1, -1)
                    reply.Add(split, names(i), f(4 + i))
                Next
            Next
        End If
        Return reply
    End Function

    ''' <summary>Interface 3: the newest file of each requested master whose version is at least the one asked for.</summary>
    Private Function Master(request As XmlDocument, member As String) As Reply
        Dim reply As New Reply("MasterResInfo")
        Dim count = reply.Add(reply.Doc.DocumentElement, "MasterCnt", "0")
        For Each asked As XmlElement In request.GetElementsByTagName("MasterInfo")
            Dim name = asked("MasterCategory").InnerText
            Dim held = Masters().FirstOrDefault(Function(m) m.Name = name AndAlso String.CompareOrdinal(m.Version, asked("MasterVersion").InnerText) >= 0)
            If held Is Nothing Then Continue For
            Dim info = reply.Add(reply.Doc.DocumentElement, "MasterInfo")
            reply.Add(info, "MasterCategory", name)
            reply.Add(info, "MasterVersion", held.Version)
            reply.Files.Add(member & "_" & name & ".zip", TwoLayerZip(member & "_" & name & ".zip", member, New Dictionary(Of String, Byte()) From {{name & ".dat", File.ReadAllBytes(held.File)}}))
            count.InnerText = (CInt(count.InnerText) + 1).ToString()
        Next
        Return reply
    End Function

    ''' <summary>Interface 4: the setup files of the requested client version.</summary>
    Private Function ClientSetUp(request As XmlDocument, member As String) As Reply
        Dim reply As New Reply("ClientSetUpResInfo")
        Dim version = Text(request, "ClientVersionNo")
        Dim folder = Path.Combine(m_Data, "client", version)
        If version = String.Empty OrElse Not Directory.Exists(folder) Then
            reply.Fail("8001", "クライアント版 " & version & " はセンターにありません。")
            Return reply
        End If
        Dim sources = Directory.GetFiles(folder, "*", SearchOption.AllDirectories)
        Dim zipName = "ClientSetUp_" & version & ".zip"
        reply.Add(reply.Doc.DocumentElement, "ClientVersionNo", version)
        reply.Add(reply.Doc.DocumentElement, "ClientSetUpFile", zipName)
        reply.Files.Add(zipName, TwoLayerZip(zipName, member, sources.ToDictionary(Function(f) f.Substring(folder.Length + 1), Function(f) File.ReadAllBytes(f))))
        Return reply
    End Function

    Private Class HeldMaster
        Public Category, Name, Version, File As String
    End Class

    Private Function Masters() As List(Of HeldMaster)
        Dim list As New List(Of HeldMaster)
        Dim root = Path.Combine(m_Data, "master")
        If Not Directory.Exists(root) Then Return list
        For Each category In Directory.GetDirectories(root)
            For Each table In Directory.GetDirectories(category)
                Dim newest = Directory.GetFiles(table, "*.dat").OrderBy(Function(f) Path.GetFileName(f), StringComparer.Ordinal).LastOrDefault()
                If newest IsNot Nothing Then
                    list.Add(New HeldMaster With {.Category = Path.GetFileName(category), .Name = Path.GetFileName(table),
                                                  .Version = Path.GetFileNameWithoutExtension(newest), .File = newest})
                End If
            Next
        Next
        Return list
    End Function

    ''' <summary>Client versions held, oldest first (compared part by part: 1.10.0 after 1.9.0).</summary>
    Private Function ClientVersions() As List(Of String)
        Dim root = Path.Combine(m_Data, "client")
        If Not Directory.Exists(root) Then Return New List(Of String)
        Return Directory.GetDirectories(root).Select(Function(d) Path.GetFileName(d)).
            OrderBy(Function(v) String.Join(".", v.Split("."c).Select(Function(p) p.PadLeft(10, "0"c)))).ToList()
    End Function

    ''' <summary>The member's zip password: lower-case hex MD5 of the member number written four times.</summary>
    Public Shared Function ZipPassword(member As String) As String
        Using md5 = System.Security.Cryptography.MD5.Create()
            Return String.Concat(md5.ComputeHash(Encoding.UTF8.GetBytes(String.Concat(Enumerable.Repeat(member, 4)))).Select(Function(b) b.ToString("x2")))
        End Using
    End Function

    ''' <summary>An outer zip with the member's password holding one inner zip named zipName of the entries.</summary>
    Private Shared Function TwoLayerZip(zipName As String, member As String, entries As Dictionary(Of String, Byte())) As Byte()
        Return Zip(ZipPassword(member), New Dictionary(Of String, Byte()) From {{zipName, Zip(String.Empty, entries)}})
    End Function

    Private Shared Sub Send(response As HttpListenerResponse, reply As Reply)
        Dim xml = Encoding.UTF8.GetBytes(reply.Doc.OuterXml)
        Dim body As New MemoryStream()
        If reply.Files.Count = 0 Then
            response.ContentType = "text/xml; charset=utf-8"
            body.Write(xml, 0, xml.Length)
        Else
            Dim boundary = "CenterStandIn" & Guid.NewGuid().ToString("N")
            response.ContentType = "multipart/mixed; boundary=" & boundary
            Dim write = Sub(text As String) body.Write(Encoding.UTF8.GetBytes(text), 0, Encoding.UTF8.GetByteCount(text))
            write("--" & boundary & vbCrLf & "Content-Type: text/xml; charset=utf-8" & vbCrLf & vbCrLf)
            body.Write(xml, 0, xml.Length)
            For Each file In reply.Files
                write(vbCrLf & "--" & boundary & vbCrLf & "Content-Disposition: attachment; filename=" & file.Key & vbCrLf &
                      "Content-Type: application/zip" & vbCrLf & vbCrLf)
                body.Write(file.Value, 0, file.Value.Length)
            Next
            write(vbCrLf & "--" & boundary & "--" & vbCrLf)
        End If
        response.ContentLength64 = body.Length
        body.WriteTo(response.OutputStream)
    End Sub

    ''' <summary>Form fields and file parts of a url-encoded or multipart POST.</summary>
    Private Shared Sub ReadForm(request As HttpListenerRequest, fields As Dictionary(Of String, String), files As Dictionary(Of String, Byte()))
        Dim raw As New MemoryStream()
        request.InputStream.CopyTo(raw)
        Dim data = raw.ToArray()
        Dim type = If(request.ContentType, String.Empty)
        If Not type.Contains("boundary=") Then
            For Each pair In Encoding.UTF8.GetString(data).Split("&"c).Where(Function(p) p.Contains("="))
                fields(WebUtility.UrlDecode(pair.Substring(0, pair.IndexOf("="c)))) = WebUtility.UrlDecode(pair.Substring(pair.IndexOf("="c) + 1))
            Next
            Return
        End If
        Dim delimiter = Encoding.ASCII.GetBytes("--" & type.Substring(type.IndexOf("boundary=") + 9).Split(";"c)(0).Trim(""""c))
        Dim starts = Positions(data, delimiter)
        For i = 0 To starts.Count - 2
            Dim partStart = starts(i) + delimiter.Length + 2
            Dim headerEnd = Positions(data, Encoding.ASCII.GetBytes(vbCrLf & vbCrLf), partStart).First()
            Dim headers = Encoding.UTF8.GetString(data, partStart, headerEnd - partStart)
            Dim content = data.Skip(headerEnd + 4).Take(starts(i + 1) - 2 - headerEnd - 4).ToArray()
            Dim name = Parameter(headers, "name")
            Dim fileName = Parameter(headers, "filename")
            If fileName Is Nothing Then fields(name) = Encoding.UTF8.GetString(content) Else files(Path.GetFileName(fileName)) = content
        Next
    End Sub

    Private Shared Function Parameter(headers As String, name As String) As String
        Dim match = RegularExpressions.Regex.Match(headers, ";\s*" & name & "=""?([^"";\r\n]*)")
        Return If(match.Success, match.Groups(1).Value, Nothing)
    End Function

    Private Shared Function Positions(data As Byte(), pattern As Byte(), Optional from As Integer = 0) As List(Of Integer)
        Dim list As New List(Of Integer)
        For i = from To data.Length - pattern.Length
            Dim j = 0
            Do While j < pattern.Length AndAlso data(i + j) = pattern(j)
                j += 1
            Loop
            If j = pattern.Length Then list.Add(i)
        Next
        Return list
    End Function

    Private Shared Function Text(doc As XmlDocument, name As String) As String
        Dim nodes = doc.GetElementsByTagName(name)
        Return If(nodes.Count > 0, nodes(0).InnerText, String.Empty)
    End Function

    Private Sub Keep(category As String, name As String, content As Byte())
        Dim folder = Path.Combine(m_Data, "received", category)
        Directory.CreateDirectory(folder)
        File.WriteAllBytes(Path.Combine(folder, Date.Now.ToString("yyyyMMddHHmmssfff") & "_" & name), content)
    End Sub

    Public Sub Dispose() Implements IDisposable.Dispose
        m_Listener.Close()
    End Sub

End Class
