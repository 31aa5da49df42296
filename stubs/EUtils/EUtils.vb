' Stand-in for NCBI's E-utilities (esearch.fcgi and efetch.fcgi on eutils.ncbi.nlm.nih.gov and
' eutils.ncbi.nih.gov), which cannot be reached here. It serves HTTP on 127.0.0.1 and is reached as
' the program's http proxy, so the program's URLs stay as they are. It searches and fetches the
' made-up MEDLINE records of medline.txt beside it. It prints the port it listens on; an argument
' sets the port, else any free one is taken.
Imports System.IO
Imports System.Net
Imports System.Net.Sockets
Imports System.Text
Imports System.Text.RegularExpressions

Module EUtils
    Private records As String()

    Sub Main(ByVal args As String())
        Dim text = File.ReadAllText(Path.Combine(AppDomain.CurrentDomain.BaseDirectory, "medline.txt")).Replace(vbCr, "")
        records = text.Split({vbLf & vbLf}, StringSplitOptions.RemoveEmptyEntries).Select(Function(r) r.Trim() & vbLf).ToArray()
        Dim listener As New TcpListener(IPAddress.Loopback, If(args.Length > 0, CInt(args(0)), 0))
        listener.Start()
        Console.WriteLine(CType(listener.LocalEndpoint, IPEndPoint).Port)
        Console.Out.Flush()
        Do
            Using client = listener.AcceptTcpClient(), stream = client.GetStream()
                Dim reader As New StreamReader(stream, Encoding.ASCII)
                Dim target = reader.ReadLine().Split(" "c)(1)
                Do While reader.ReadLine() <> ""
                Loop
                Dim body = Answer(target)
                Dim status = If(body Is Nothing, "404 Not Found", "200 OK")
                Dim bytes = Encoding.UTF8.GetBytes(If(body, ""))
                Dim head = Encoding.ASCII.GetBytes("HTTP/1.1 " & status & vbCrLf & "Content-Type: text/plain; charset=UTF-8" & vbCrLf &
                                                   "Content-Length: " & bytes.Length & vbCrLf & "Connection: close" & vbCrLf & vbCrLf)
                stream.Write(head, 0, head.Length)
                stream.Write(bytes, 0, bytes.Length)
            End Using
        Loop
    End Sub

    ''' <summary>
    ''' The answer to a request for an absolute URL (as a proxy is asked) or a path. Parameters
    ''' without "=" are passed over.
    ''' </summary>
    Function Answer(ByVal target As String) As String
        Dim url = New Uri(If(target.StartsWith("/"), "http://127.0.0.1" & target, target))
        Dim q As New Dictionary(Of String, String)
        For Each pair In url.Query.TrimStart("?"c).Split("&"c)
            Dim i = pair.IndexOf("="c)
            If i > 0 Then q(pair.Substring(0, i)) = Uri.UnescapeDataString(pair.Substring(i + 1))
        Next
        Dim pmc = q.ContainsKey("db") AndAlso q("db") = "pmc"
        If url.AbsolutePath.EndsWith("/esearch.fcgi") Then
            Return Search(If(q.ContainsKey("term"), q("term"), ""), pmc,
                          If(q.ContainsKey("retstart"), CInt(q("retstart")), 0), If(q.ContainsKey("retmax"), CInt(q("retmax")), 20))
        End If
        If url.AbsolutePath.EndsWith("/efetch.fcgi") Then Return Fetch(If(q.ContainsKey("id"), q("id"), ""), pmc)
        Return Nothing
    End Function

    ''' <summary>The first value of a MEDLINE field, or "".</summary>
    Function Field(ByVal record As String, ByVal tag As String) As String
        Return Regex.Match(record, "^" & tag & " *- (.*)$", RegexOptions.Multiline).Groups(1).Value
    End Function

    ''' <summary>
    ''' Whether the record fits a term of the form (A) AND (B) NOT (C) with an optional date part
    ''' from:to[EDAT], from[EDAT] or to[EDAT] ([pmclivedate] for PMC). Each bracketed part is looked
    ''' for in the record's text without regard to case; the date part is held against the year of
    ''' the record's EDAT.
    ''' </summary>
    Function Fits(ByVal record As String, ByVal term As String) As Boolean
        For Each part As Match In Regex.Matches(term, "(NOT)?\s*\(([^)]*)\)")
            Dim found = record.IndexOf(part.Groups(2).Value.Trim(), StringComparison.OrdinalIgnoreCase) >= 0
            If found = (part.Groups(1).Value = "NOT") Then Return False
        Next
        Dim dates = Regex.Match(term, "(\d{4})[\d/]*(?::(\d{4})[\d/]*)?\[(EDAT|pmclivedate)\]")
        If dates.Success Then
            Dim year = CInt(Field(record, "EDAT").Substring(0, 4))
            Dim last = If(dates.Groups(2).Success, dates.Groups(2).Value, dates.Groups(1).Value)
            If year < CInt(dates.Groups(1).Value) OrElse year > CInt(last) Then Return False
        End If
        Return True
    End Function

    ''' <summary>
    ''' An eSearchResult: the count of the records that fit, in journal order, and the ids of
    ''' retmax of them from retstart on, one Id a line. PMC ids are given without their "PMC".
    ''' </summary>
    Function Search(ByVal term As String, ByVal pmc As Boolean, ByVal retstart As Integer, ByVal retmax As Integer) As String
        Dim found = records.Where(Function(r) Field(r, If(pmc, "PMC", "PMID")) <> "" AndAlso Fits(r, term)).OrderBy(Function(r) Field(r, "TA")).ToArray()
        Dim ids = found.Skip(retstart).Take(retmax).Select(Function(r) "<Id>" & If(pmc, Field(r, "PMC").Substring(3), Field(r, "PMID")) & "</Id>" & vbLf)
        Return "<?xml version=""1.0"" encoding=""UTF-8"" ?>" & vbLf & "<eSearchResult><Count>" & found.Length & "</Count><RetMax>" & ids.Count() &
               "</RetMax><RetStart>" & retstart & "</RetStart><IdList>" & vbLf & String.Concat(ids) & "</IdList></eSearchResult>" & vbLf
    End Function

    ''' <summary>
    ''' The MEDLINE text of the records asked for, in that order. For PMC each record begins with
    ''' its "PMC - " line.
    ''' </summary>
    Function Fetch(ByVal idList As String, ByVal pmc As Boolean) As String
        Dim text As New StringBuilder()
        For Each id In idList.Split(","c).Where(Function(x) x <> "")
            Dim record = records.FirstOrDefault(Function(r) If(pmc, Field(r, "PMC") = "PMC" & id, Field(r, "PMID") = id))
            If record Is Nothing Then Continue For
            If pmc Then
                Dim line = "PMC - " & Field(record, "PMC") & vbLf
                record = line & record.Replace(line, "")
            End If
            text.Append(vbLf & record)
        Next
        Return text.ToString()
    End Function
End Module
