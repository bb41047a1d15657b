' Stand-in for the bug report service that Shared/Web/BxReport posts to (BxReport.ReportUrl, set from the program's
' setting BugReportUrl); the real service is not on this machine. It takes the four posts BxReport makes: the report's
' fields (a form post with Bug_GUID), an attachment (a multipart upload with the report's Bug_GUID), Delete=TRUE and
' Send_Notification=TRUE. It keeps each report in a folder of its own, <folder>/<Bug_GUID>/: report.txt (the fields,
' one "name=value" a line), the attachments under attachments/, and notification.txt once the notification was asked
' for; Delete removes that folder. Each accepted post is answered "ok", as BxReport expects; anything else gets
' status 400 and the reason.
' Start: mono BugReportServer.exe [folder] [port]   (defaults: bug-reports, 8765); it listens on http://127.0.0.1:<port>/
' and runs until it is stopped.
Module BugReportServer

    Function Main(ByVal args As String()) As Integer
        Dim folder As String = Path.GetFullPath(If(args.Length > 0, args(0), "bug-reports"))
        Dim port As Integer = If(args.Length > 1, Integer.Parse(args(1)), 8765)
        Directory.CreateDirectory(folder)
        Using listener As New HttpListener()
            listener.Prefixes.Add("http://127.0.0.1:" & port & "/")
            listener.Start()
            Console.WriteLine("Bug report stand-in on http://127.0.0.1:" & port & "/, keeping the reports in " & folder)
            Do
                Dim context As HttpListenerContext = listener.GetContext()
                Dim answer As String
                Try
                    answer = Take(context.Request, folder)
                Catch ex As Exception
                    context.Response.StatusCode = 400
                    answer = ex.Message
                End Try
                Console.WriteLine(context.Request.HttpMethod & " " & context.Request.ContentType & ": " & answer)
                Try
                    Dim bytes As Byte() = Encoding.UTF8.GetBytes(answer)
                    context.Response.ContentType = "text/plain; charset=utf-8"
                    context.Response.OutputStream.Write(bytes, 0, bytes.Length)
                    context.Response.Close()
                Catch ex As Exception When TypeOf ex Is IOException OrElse TypeOf ex Is HttpListenerException
                    ' The caller has gone before the answer.
                End Try
            Loop
        End Using
    End Function

    ''' <summary>Carries out one post and returns "ok"; throws with the reason when it can't.</summary>
    Private Function Take(ByVal request As HttpListenerRequest, ByVal folder As String) As String
        If Not request.HttpMethod.Equals("POST", StringComparison.OrdinalIgnoreCase) Then Throw New InvalidOperationException("only posts are taken")
        Dim body As Byte()
        Using ms As New MemoryStream()
            request.InputStream.CopyTo(ms)
            body = ms.ToArray()
        End Using
        Dim contentType As String = If(request.ContentType, "")

        If contentType.StartsWith("multipart/form-data", StringComparison.OrdinalIgnoreCase) Then
            ' An attachment: the field Bug_GUID and the file, as BxWeb.UploadFile sends them.
            Dim boundary As String = contentType.Substring(contentType.IndexOf("boundary=", StringComparison.OrdinalIgnoreCase) + 9).Trim(""""c)
            Dim parts As List(Of Tuple(Of String, String, Byte())) = ReadParts(body, boundary)
            Dim guidPart = parts.FirstOrDefault(Function(p) p.Item1 = "Bug_GUID" AndAlso p.Item2 Is Nothing)
            If guidPart Is Nothing Then Throw New InvalidDataException("an attachment needs its Bug_GUID")
            Dim report As String = ExistingReport(folder, Encoding.UTF8.GetString(guidPart.Item3))
            Dim files = parts.Where(Function(p) p.Item2 IsNot Nothing).ToList()
            If files.Count = 0 Then Throw New InvalidDataException("the upload holds no file")
            Directory.CreateDirectory(Path.Combine(report, "attachments"))
            For Each file In files
                IO.File.WriteAllBytes(Path.Combine(report, "attachments", Path.GetFileName(file.Item2)), file.Item3)
            Next
            Return "ok"
        End If

        ' BxWeb.PostData joins name=value pairs with "&" without encoding them, in the machine's default encoding.
        Dim fields As List(Of KeyValuePair(Of String, String)) = ReadFields(Encoding.Default.GetString(body))
        Dim bugGuid As String = fields.Where(Function(f) f.Key = "Bug_GUID").Select(Function(f) f.Value).FirstOrDefault()
        If fields.Any(Function(f) f.Key = "Delete" AndAlso f.Value = "TRUE") Then
            Directory.Delete(ExistingReport(folder, bugGuid), True)
        ElseIf fields.Any(Function(f) f.Key = "Send_Notification" AndAlso f.Value = "TRUE") Then
            File.WriteAllText(Path.Combine(ExistingReport(folder, bugGuid), "notification.txt"), "notification asked for at " & DateTime.Now.ToString("s") & Environment.NewLine)
        Else
            Dim report As String = ReportFolder(folder, bugGuid)
            If Directory.Exists(report) Then Throw New InvalidOperationException("report " & bugGuid & " was sent before")
            Directory.CreateDirectory(report)
            File.WriteAllLines(Path.Combine(report, "report.txt"), fields.Select(Function(f) f.Key & "=" & f.Value))
        End If
        Return "ok"
    End Function

    ''' <summary>The report's folder; BxReport's ids are 32 hex digits (a Guid in the "N" format).</summary>
    Private Function ReportFolder(ByVal folder As String, ByVal bugGuid As String) As String
        If bugGuid Is Nothing OrElse Not Text.RegularExpressions.Regex.IsMatch(bugGuid, "^[0-9a-fA-F]{32}$") Then Throw New InvalidDataException("Bug_GUID missing or not 32 hex digits")
        Return Path.Combine(folder, bugGuid.ToLowerInvariant())
    End Function

    Private Function ExistingReport(ByVal folder As String, ByVal bugGuid As String) As String
        Dim report As String = ReportFolder(folder, bugGuid)
        If Not Directory.Exists(report) Then Throw New InvalidOperationException("no report " & bugGuid)
        Return report
    End Function

    ''' <summary>
    ''' Splits the unencoded form body. A piece that doesn't start with a field name and "=" belongs to the value
    ''' before it, which held an "&amp;" of its own.
    ''' </summary>
    Private Function ReadFields(ByVal body As String) As List(Of KeyValuePair(Of String, String))
        Dim fields As New List(Of KeyValuePair(Of String, String))
        For Each piece As String In body.Split("&"c)
            Dim m = Text.RegularExpressions.Regex.Match(piece, "^([A-Za-z_]+(\[\d+\])?)=(.*)$", Text.RegularExpressions.RegexOptions.Singleline)
            If m.Success Then
                fields.Add(New KeyValuePair(Of String, String)(m.Groups(1).Value, m.Groups(3).Value))
            ElseIf fields.Count > 0 Then
                fields(fields.Count - 1) = New KeyValuePair(Of String, String)(fields.Last().Key, fields.Last().Value & "&" & piece)
            ElseIf piece <> "" Then
                Throw New InvalidDataException("not a form field: " & piece)
            End If
        Next
        Return fields
    End Function

    ''' <summary>
    ''' The parts of a multipart/form-data body as (name, file name or Nothing, data). Header lines may end in CRLF or
    ''' LF (BxMimePart writes Environment.NewLine); each part's data ends with CRLF before the next boundary.
    ''' </summary>
    Private Function ReadParts(ByVal body As Byte(), ByVal boundary As String) As List(Of Tuple(Of String, String, Byte()))
        Dim parts As New List(Of Tuple(Of String, String, Byte()))
        Dim delimiter As Byte() = Encoding.ASCII.GetBytes("--" & boundary)
        Dim at As Integer = IndexOf(body, delimiter, 0)
        If at < 0 Then Throw New InvalidDataException("no multipart boundary in the body")
        Do
            Dim start As Integer = at + delimiter.Length
            If start + 1 < body.Length AndAlso body(start) = AscW("-"c) AndAlso body(start + 1) = AscW("-"c) Then Exit Do
            start = IndexOf(body, {10}, start) + 1
            Dim [next] As Integer = IndexOf(body, delimiter, start)
            If start = 0 OrElse [next] < 0 Then Throw New InvalidDataException("the multipart body is cut off")
            ' The headers end at the first empty line.
            Dim headerEnd As Integer = start
            Dim headers As New List(Of String)
            Do
                Dim lineEnd As Integer = IndexOf(body, {10}, headerEnd)
                Dim line As String = Encoding.UTF8.GetString(body, headerEnd, lineEnd - headerEnd).TrimEnd(ControlChars.Cr)
                headerEnd = lineEnd + 1
                If line = "" Then Exit Do
                headers.Add(line)
            Loop
            Dim dataEnd As Integer = [next]
            If dataEnd > headerEnd AndAlso body(dataEnd - 1) = 10 Then dataEnd -= 1
            If dataEnd > headerEnd AndAlso body(dataEnd - 1) = 13 Then dataEnd -= 1
            Dim disposition As String = headers.FirstOrDefault(Function(h) h.StartsWith("Content-Disposition:", StringComparison.OrdinalIgnoreCase))
            If disposition Is Nothing Then Throw New InvalidDataException("a part without Content-Disposition")
            Dim name = Text.RegularExpressions.Regex.Match(disposition, "\bname=""([^""]*)""")
            Dim fileName = Text.RegularExpressions.Regex.Match(disposition, "\bfilename=""([^""]*)""")
            parts.Add(Tuple.Create(name.Groups(1).Value, If(fileName.Success, fileName.Groups(1).Value, Nothing), body.Skip(headerEnd).Take(dataEnd - headerEnd).ToArray()))
            at = [next]
        Loop
        Return parts
    End Function

    Private Function IndexOf(ByVal data As Byte(), ByVal pattern As Byte(), ByVal start As Integer) As Integer
        For i As Integer = start To data.Length - pattern.Length
            Dim k As Integer = 0
            While k < pattern.Length AndAlso data(i + k) = pattern(k)
                k += 1
            End While
            If k = pattern.Length Then Return i
        Next
        Return -1
    End Function

End Module
