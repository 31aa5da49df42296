''' <summary>
''' Searches PubMed or PMC through the NCBI E-utilities, parses the returned MEDLINE text into the
''' shared abar table and shows the results as an HTML report in WebBrowser1. A search button calls
''' whopub, which builds the query from the text boxes and calls esearchkomplexstr. That method
''' counts hits with esearchcnt, asks the user to confirm, gets the ID list with esearchstr and
''' fetches records in batches of 100 through efetchstr and webstr. abaralle then cuts the text at
''' record markers, and abarset fills one abar row per record. whopub turns those rows into ListBox1
''' lines and builds the report that showweb displays. editmodus, set by ecd on load, caps the
''' record count and adds a banner unless it equals 6912.
''' </summary>
Public Class Form4


    Public oaoa As String = vbCrLf

    ''' <summary>
    ''' Holds one parsed record per row, from row 1 up; row 0 and column 0 are not used by this
    ''' code. abaralle fills these columns: 1 PMID, 2 title (replaced by BTI when present), 3
    ''' authors, 4 affiliation, 5 journal, 6 and 20 the date sort key, 7 volume, 8 issue, 9 pages,
    ''' 10 abstract, 11 ISSN, 12 MeSH, 13 RN, 14 language, 15 publication type, 16 BTI, 17 AID, 18
    ''' TT, 19 PMC id. Each search writes again from row 1, so rows beyond the new count keep older
    ''' data.
    ''' </summary>
    Public abar(100000, 20) As String
    ''' <summary>
    ''' Button6 resets this to 1, but abaralle's ByRef parameter of the same name hides it there,
    ''' and whopub passes its own counter pterm instead.
    ''' </summary>
    Public abarn As Integer = 1

    ''' <summary>
    ''' Holds the query whopub assembles from the text boxes; the report prints it at the end.
    ''' </summary>
    Public suchterm As String = ""
    ''' <summary>
    ''' Stays 1 until ecd sets it from the activation code; only the value 6912 lifts the 20-record
    ''' cap and drops the report banner.
    ''' </summary>
    Public editmodus As Integer = 1

    Private Sub Button2_Click(sender As Object, e As EventArgs) Handles Button2.Click
        ' The second call rebuilds suchterm from the text boxes because mode "ti" always does, so
        ' the PMC search does not depend on what the first call returned.
        suchterm = whopub("ti", "PubMed")
        suchterm = whopub("ti", "PMC")
    End Sub

    Private Sub Button3_Click(sender As Object, e As EventArgs) Handles Button3.Click
        WebBrowser1.GoBack()
    End Sub


    Private Sub Button4_Click(sender As Object, e As EventArgs) Handles Button4.Click
        WebBrowser1.ShowPrintDialog()
    End Sub

    Private Sub Button5_Click(sender As Object, e As EventArgs) Handles Button5.Click
        WebBrowser1.ShowSaveAsDialog()
    End Sub

    Private Sub Button6_Click(sender As Object, e As EventArgs) Handles Button6.Click
        ' Each pass removes index 0, so running Count times empties the list whatever its size.
        ' whopub only adds lines, so this is what clears results between searches.
        For j = 1 To ListBox1.Items.Count
            ListBox1.Items().RemoveAt(0)
        Next
        WebBrowser1.GoBack()
        ' Restarts the row counter field; the parsing itself counts through whopub's local pterm.
        abarn = 1
    End Sub

    Private Sub Button1_Click(sender As Object, e As EventArgs) Handles Button1.Click

        suchterm = whopub("whopub", "PubMed")

    End Sub

    ''' <summary>
    ''' Downloads a URL as one string. On any exception the user gets a Retry/Cancel box: Retry runs
    ''' the request again, and Cancel leaves the loop and returns "". There is no time limit, so a
    ''' stalled server blocks the UI thread.
    ''' </summary>
    Public Function webstr(ByVal weburl As String) As String
        Dim retrycount As String = "t"

        Do While retrycount = "t"
            ' Clearing the flag first means the loop ends unless the Catch sets it back to "t"
            ' after a Retry answer.
            retrycount = "f"
            Try
                Dim request As Uri = New Uri(weburl)
                Dim R As System.Net.WebRequest
                R = System.Net.WebRequest.Create(request)
                R.Timeout = System.Threading.Timeout.Infinite
                ' The cast to HttpWebResponse assumes an http(s) URL; any other response type
                ' throws and goes to the Retry prompt.
                Using respon As System.Net.HttpWebResponse = R.GetResponse()
                    Dim stream As System.IO.Stream
                    stream = respon.GetResponseStream()
                    Dim sr As System.IO.StreamReader
                    sr = New System.IO.StreamReader(stream)
                    Dim strng As String = sr.ReadToEnd
                    sr.Close()
                    stream.Close()
                    respon.Close()
                    Return strng
                End Using
            Catch ex As Exception
                If MsgBox(ex.Message, MsgBoxStyle.RetryCancel, "E-utilities") = MsgBoxResult.Retry Then retrycount = "t"
            End Try
        Loop
        Return ""
    End Function

    ''' <summary>
    ''' Returns the text between the first &lt;Count&gt; and &lt;/Count&gt;, or "0" if either tag is
    ''' missing. For example, "&lt;Count&gt;57&lt;/Count&gt;" gives "57", because 7 is the length of
    ''' "&lt;Count&gt;". Callers assign the result to an Integer, which converts it implicitly.
    ''' </summary>
    Private Function esearchcnt(esearchask1 As String)
        Dim I1 As Integer
        Dim I2 As Integer
        Dim retststr As String
        retststr = webstr(esearchask1)
        I1 = retststr.IndexOf("<Count>")
        I2 = retststr.IndexOf("</Count>")
        If I1 < 0 Or I2 < 0 Then Return "0"
        Return retststr.Substring(I1 + 7, I2 - I1 - 7)

    End Function

    ''' <summary>
    ''' Turns an esearch XML reply into a comma-separated ID string. It cuts out the IdList block,
    ''' then repeatedly takes the text between &lt;Id&gt; and &lt;/Id&gt; and drops everything up to
    ''' that point. The result gets a leading comma on each ID, and Substring(1, rim) removes the
    ''' first one. For example, IDs 11 and 22 build ",11,22", rim = 5, and the method returns
    ''' "11,22". With no IdList, or an empty reply, it returns "".
    ''' </summary>
    Private Function esearchstr(esearchask1 As String) As String
        Dim retstr As String
        retstr = webstr(esearchask1)

        Dim I1 As Integer
        Dim I2 As Integer
        Dim mpi As Integer
        Dim idend As Integer
        Dim ri As String = ""
        Dim rim As Integer

        I1 = retstr.IndexOf("<IdList>")
        I2 = retstr.IndexOf("</IdList>")
        If I2 > I1 Then
            ' The offset 9 skips the 8-character "<IdList>" tag plus one more character.
            retstr = retstr.Substring(I1 + 9, I2 - I1 - 9)

            ' Stops once fewer than five characters remain, which is the leftover after the last
            ' </Id>.
            Do While retstr.Length > 4
                mpi = retstr.IndexOf("<Id>")
                idend = retstr.IndexOf("</Id>")
                ri = ri & "," & retstr.Substring(mpi + 4, idend - mpi - 4)
                retstr = retstr.Substring(idend + 4)
            Loop
            rim = ri.Length - 1

        Else
            rim = 0
        End If
        If rim > 0 Then
            Return ri.Substring(1, rim)
        End If

        Return ""

    End Function

    ''' <summary>
    ''' Returns "retry" when nothing is fetched, meaning zero hits, more than 9999 hits, an unknown
    ''' mode or a No answer. Otherwise it returns the concatenated MEDLINE text of all batches,
    ''' followed by a closing marker record. whopub treats "retry" as a cancelled search.
    ''' </summary>
    Public Function esearchkomplexstr(sterm As String, smode As String, db As String)
        Dim zusatztrennzeichen As String = ","
        Dim maxminz As Integer = 0
        Dim esearch As String = ""
        Dim ni As Integer = 0
        Dim esergebnis As Object = "retry"
        ' The term is escaped once here and reused in every esearch URL below.
        sterm = Uri.EscapeDataString(sterm)

        ' For any other mode maxminz stays 0, so the method reports zero records and returns
        ' "retry".
        If smode = "whopub" Or smode = "yrti" Or smode = "ti" Then

            If db = "PubMed" Then maxminz = esearchcnt("http://eutils.ncbi.nlm.nih.gov/entrez/eutils/esearch.fcgi?db=pubmed&tool=YOUR_TOOL_NAME&email=user@mail.example&term=" & sterm & "&retmode=xml&rettype=uilist&sort=journal&")
            If db = "PMC" Then maxminz = esearchcnt("http://eutils.ncbi.nlm.nih.gov/entrez/eutils/esearch.fcgi?db=pmc&tool=YOUR_TOOL_NAME&email=user@mail.example&term=" & sterm & "&retmode=xml&rettype=uilist&sort=journal&")

        End If

        If maxminz = 0 Then TextBox2.Text = "Your Search Retrieved ZERO records"
        If maxminz > 9999 Then TextBox2.Text = "This is not a PubMed dumper. You can check 9999 records." & vbCrLf & maxminz

        If maxminz > 0 And maxminz < 10000 Then

            ' The time estimate is one minute per 200 records plus one. For example, 450 hits
            ' gives 1 + Int(2.25) = 3 minutes. The DialogResult is stored in an Integer and
            ' compared with DialogResult.Yes below.
            If db = "PubMed" Then ni = MessageBox.Show("PubMed has " & maxminz & " Papers, this means " & 1 + Int(maxminz / 200) & " min of processing time.", "Collect PubMed Items", MessageBoxButtons.YesNo)
            If db = "PMC" Then ni = MessageBox.Show("PMC has " & maxminz & " Papers, this means " & 1 + Int(maxminz / 200) & " min of processing time.", "Collect P-M-C Items", MessageBoxButtons.YesNo)

            If ni = DialogResult.Yes Then


                ' Outside editmodus 6912 at most 20 IDs are requested, through retmax below.
                If editmodus <> 6912 And maxminz > 20 Then
                    TextBox2.Text = "DEMONSTRATION MODE ONLY 20 RECORDS ARE SHOWN"
                    maxminz = 20
                End If

                If db = "PubMed" Then esearch = esearchstr("http://eutils.ncbi.nlm.nih.gov/entrez/eutils/esearch.fcgi?db=pubmed&tool=YOUR_TOOL_NAME&email=user@mail.example&term=" & sterm & "&retmode=xml&rettype=uilist&sort=journal&retstart=0&retmax=" & maxminz)
                If db = "PMC" Then esearch = esearchstr("http://eutils.ncbi.nlm.nih.gov/entrez/eutils/esearch.fcgi?db=pmc&tool=YOUR_TOOL_NAME&email=user@mail.example&term=" & sterm & "&retmode=xml&rettype=uilist&sort=journal&retstart=0&retmax=" & maxminz)
                ' The extra comma makes the last ID end in a separator like all the others.
                esearch = esearch & ","
                Dim idpos As Integer = 0
                Dim idsinbatch As Integer = 0
                Dim idslen As Integer = 0
                Dim idbatch As String = ""

                idslen = esearch.Length
                esergebnis = ""
                ' Walks the ID string one character at a time and counts commas. Each time 100 IDs
                ' have been collected, or the string ends, it sends that batch, trailing comma
                ' included, to efetchstr and appends the reply. For example, 250 IDs give batches
                ' of 100, 100 and 50.
                Do While idpos < idslen
                    Dim idchar As String = esearch.Substring(idpos, 1)
                    idbatch = idbatch & idchar
                    idpos = idpos + 1
                    If idchar = zusatztrennzeichen Then idsinbatch = idsinbatch + 1
                    If idsinbatch = 100 Or idpos = idslen Then
                        esergebnis = esergebnis + efetchstr(idbatch, "0", "100", db)
                        idbatch = ""
                        idsinbatch = 0
                    End If
                Loop


                ' abaralle only cuts out a record when a later marker follows it, so this dummy
                ' marker lets the last real record be parsed.
                If db = "PubMed" Then esergebnis = esergebnis + "PMID- 00000000" + vbLf
                If db = "PMC" Then esergebnis = esergebnis + "PMC - 00000000" + vbLf

            End If
        End If

        Return esergebnis
    End Function

    ''' <summary>
    ''' Fetches the MEDLINE-format text for a comma-separated ID list from the PubMed or PMC efetch
    ''' endpoint; any other db value returns "". The parameters are untyped, and + joins them as
    ''' strings here.
    ''' </summary>
    Public Function efetchstr(ByVal efs, efmin, efmax, db) As String

        Dim strng As String = ""

        If db = "PubMed" Then strng = webstr("http://eutils.ncbi.nih.gov/entrez/eutils/efetch.fcgi?&db=pubmed&tool=YOUR_TOOL_NAME&email=user@mail.example&id=" + efs + "&retstart=" + efmin + "&retmax=" + efmax + "&retmode=text&rettype=medline")
        If db = "PMC" Then strng = webstr("http://eutils.ncbi.nih.gov/entrez/eutils/efetch.fcgi?&db=pmc&tool=YOUR_TOOL_NAME&email=user@mail.example&id=" + efs + "&retstart=" + efmin + "&retmax=" + efmax + "&retmode=text&rettype=medline")

        Return strng
    End Function


    ''' <summary>
    ''' Passes the HTML to Form1.prfilestr with a fixed local path and then points WebBrowser1 at
    ''' that path, so the report is shown as a local file.
    ''' </summary>
    Public Function showweb(ByVal urlc As String)
        Form1.macdir("c:\elvonex")
        Form1.prfilestr("c:\elvonex\messagebox.html", urlc)

        Dim iop As Uri = New Uri("c:\elvonex\messagebox.html")
        WebBrowser1.Url = iop
        WebBrowser1.Show()
        WebBrowser1.Visible = True
    End Function
    Public Function showlink(ByVal urlc As String)
        ' A string that is not an absolute URI makes the Uri constructor throw.
        Dim iop As Uri = New Uri(urlc)
        WebBrowser1.Url = iop
        WebBrowser1.Show()
        WebBrowser1.Visible = True
    End Function

    ''' <summary>
    ''' Wraps country, and many US state, names and abbreviations found in affiliation text in bold
    ''' or bold-italic HTML, sometimes rewriting them to a standard form. Each Replace works on the
    ''' output of the previous one and is case-sensitive, so the order of the lines decides what
    ''' later patterns see. Matches are plain substrings, not whole words.
    ''' </summary>
    Public Function ctry(ByVal cs As String) As Object
        cs = cs.Replace("MSC", "msc")
        cs = cs.Replace("Germany", "<b>Germany</b>")
        cs = cs.Replace("United States of America", "<i><b>USA</b></i>")
        cs = cs.Replace("USA", "<b>USA</b>")
        cs = cs.Replace("United States", "<b>USA</b>")
        cs = cs.Replace("Italy", "<b>Italy</b>")
        cs = cs.Replace("United Kingdom", "<b>United Kingdom</b>")
        cs = cs.Replace("UK", "<b>United Kingdom</b>")
        cs = cs.Replace("France", "<b>France</b>")
        cs = cs.Replace("Israel", "<b>Israel</b>")
        cs = cs.Replace("Sweden", "<b>Sweden</b>")
        cs = cs.Replace("Norway", "<b>Norway</b>")
        cs = cs.Replace("Denmark", "<b>Denmark</b>")
        cs = cs.Replace("Switzerland", "<b>Switzerland</b>")
        cs = cs.Replace("Austria", "<b>Austria</b>")
        cs = cs.Replace("Belgium", "<b>Belgium</b>")
        cs = cs.Replace("the Netherlands", "<b>Netherlands</b>")
        cs = cs.Replace("The Netherlands", "<b>Netherlands</b>")
        cs = cs.Replace("Netherlands", "<b>Netherlands</b>")
        cs = cs.Replace("Spain", "<b>Spain</b>")
        cs = cs.Replace("Portugal", "<b>Portugal</b>")
        cs = cs.Replace("Ireland", "<b>Ireland</b>")
        cs = cs.Replace("Island", "<b>Island</b>")
        cs = cs.Replace("Canada", "<b>Canada</b>")
        cs = cs.Replace("New Mexico", "<i><b>NM</b></i>")
        cs = cs.Replace("NM", "<i><b>NM</b></i>")
        cs = cs.Replace("Mexico", "<b>Mexico</b>")
        cs = cs.Replace("Brasilia", "<b>Brazil</b>")
        cs = cs.Replace("Brasil", "<b>Brazil</b>")
        cs = cs.Replace("Argenitina", "<b>Argentina</b>")
        cs = cs.Replace("Chile", "<b>Chile</b>")
        cs = cs.Replace("Russia", "<b>Russia</b>")
        cs = cs.Replace("USSR", "<b>Russia</b>")
        cs = cs.Replace("Ukraine", "<b>Ukraine</b>")
        cs = cs.Replace("P.R. China", "<b>China</b>")
        cs = cs.Replace("PR China", "<b>China</b>")
        cs = cs.Replace("China", "<b>China</b>")
        cs = cs.Replace("Korea", "<b>Korea</b>")
        cs = cs.Replace("Japan", "<b>Japan</b>")
        cs = cs.Replace("Philippines", "<b>Philippines</b>")
        cs = cs.Replace("Australia", "<b>Australia</b>")
        cs = cs.Replace("New Zealand", "<b>Mega New Zealand</b>")
        cs = cs.Replace("Saudi Arabia", "<b>Saudi Arabia</b>")
        cs = cs.Replace("Indiana", "<i><b>Indiana</b></i>")
        cs = cs.Replace("India", "<b>India</b>")
        cs = cs.Replace("Singapore", "<b>Singapore</b>")
        cs = cs.Replace("Turkey", "<b>Turkey</b>")
        cs = cs.Replace("Slovak Republic", "<b>Slovak Republic</b>")
        cs = cs.Replace("Hungary", "<b>Hungary</b>")
        cs = cs.Replace("Jugoslawia", "<b>Jugoslawia</b>")
        cs = cs.Replace("Montenegro", "<b>Jugoslawia</b>")
        cs = cs.Replace("Serbiaia", "<b>Jugoslawia</b>")
        cs = cs.Replace("Macedoniaia", "<b>Jugoslawia</b>")
        cs = cs.Replace("Croatia", "<b>Jugoslawia</b>")
        cs = cs.Replace("Czech Republic", "<b>Czech Republic</b>")
        cs = cs.Replace("UAE", "<b>United Arab Emirates</b>")
        cs = cs.Replace("United Arab Emirates", "<b>United Arab Emirates</b>")
        cs = cs.Replace("Tunisia", "<b>Tunisia</b>")
        cs = cs.Replace("U.K.", "<b>United Kingdom</b>")
        cs = cs.Replace("U. K.", "<b>United Kingdom</b>")
        cs = cs.Replace("Iceland", "<b>Iceland</b>")
        cs = cs.Replace("Malta", "<b>Malta</b>")
        cs = cs.Replace("Bahrein", "<b>Bahrein</b>")
        cs = cs.Replace("Latvia", "<b>Latvia</b>")
        cs = cs.Replace("Romania", "<b>Romania</b>")
        cs = cs.Replace("Estonia", "<b>Estonia</b>")
        cs = cs.Replace("Scotland", "<b>Scotland</b>")
        cs = cs.Replace("Thailand", "<b>Thailand</b>")
        cs = cs.Replace("Vietnam", "<b>Vietnam</b>")
        cs = cs.Replace("Indonesia", "<b>Indonesia</b>")
        cs = cs.Replace("Malaysia", "<b>Malaysia</b>")
        cs = cs.Replace("Myanmar", "<b>Myanmar</b>")
        cs = cs.Replace("Burma", "<b>Myanmar</b>")
        cs = cs.Replace("Mongolia", "<b>Mongolia</b>")
        cs = cs.Replace("Taiwan", "<b>Taiwan</b>")
        cs = cs.Replace("Finland", "<b>Finland</b>")
        cs = cs.Replace("Estland", "<b>Estland</b>")
        cs = cs.Replace("Lithuania", "<b>Lithuania</b>")
        cs = cs.Replace("Kenya", "<b>Kenya</b>")
        cs = cs.Replace("South Africa", "<b>South Africa</b>")
        cs = cs.Replace("Espana", "<b>Spain</b>")
        cs = cs.Replace("Brazil", "<b>Brazil</b>")
        cs = cs.Replace("Greece", "<b>Greece</b>")
        cs = cs.Replace("Cyprus", "<b>Cyprus</b>")
        cs = cs.Replace("Poland", "<b>Poland</b>")
        cs = cs.Replace("Iran", "<b>Iran</b>")
        cs = cs.Replace("Irak", "<b>Irak</b>")
        cs = cs.Replace("Afghanistan", "<b>Afghanistan</b>")
        cs = cs.Replace("Pakistan", "<b>Pakistan</b>")
        cs = cs.Replace("Lebanon", "<b>Lebanon</b>")
        cs = cs.Replace("Syria", "<b>Syria</b>")
        cs = cs.Replace("Palestine", "<b>Palestine</b>")
        cs = cs.Replace("Egypt", "<b>Egypt</b>")
        cs = cs.Replace("Oman", "<b>Oman</b>")
        cs = cs.Replace("Peru", "<b>Peru</b>")
        cs = cs.Replace("Nicaragua", "<b>Nicaragua</b>")
        cs = cs.Replace("Cuba", "<b>Cuba</b>")
        cs = cs.Replace("Utah", "<i><b>UT</b></i>")
        cs = cs.Replace("UT", "<i><b>UT</b></i>")
        cs = cs.Replace("North Caroline", "<i><b>NC</b></i>")
        cs = cs.Replace("NC", "<i><b>NC</b></i>")
        cs = cs.Replace("Texas", "<i><b>Texas</b></i>")
        cs = cs.Replace("TX", "<i><b>TX</b></i>")
        cs = cs.Replace("Massachusetts", "<i><b>MA</b></i>")
        cs = cs.Replace("MA", "<i><b>MA</b></i>")
        cs = cs.Replace("Maryland", "<i><b>MD</b></i>")
        cs = cs.Replace("MD", "<i><b>MD</b></i>")
        cs = cs.Replace("Minnessota", "<i><b>MN</b></i>")
        cs = cs.Replace("MN", "<i><b>MN</b></i>")
        cs = cs.Replace("Michigan", "<i><b>MI</b></i>")
        cs = cs.Replace("MI", "<i><b>MI</b></i>")
        cs = cs.Replace("Mich", "<i><b>MI</b></i>")
        cs = cs.Replace("Connecticut", "<i><b>CT</b></i>")
        cs = cs.Replace("Conneticut", "<i><b>CT</b></i>")
        cs = cs.Replace("CT", "<i><b>CT</b></i>")
        cs = cs.Replace("New York", "<i><b>NY</b></i>")
        cs = cs.Replace("NY", "<i><b>NY</b></i>")
        cs = cs.Replace("California", "<i><b>CA</b></i>")
        cs = cs.Replace("CA", "<i><b>CA</b></i>")
        cs = cs.Replace("Mississippi", "<i><b>MS</b></i>")
        cs = cs.Replace("MS", "<i><b>MS</b></i>")
        cs = cs.Replace("West Virginia", "<i><b>WV</b></i>")
        cs = cs.Replace("WV", "<i><b>WV</b></i>")
        cs = cs.Replace("Virginia", "<i><b>VA</b></i>")
        cs = cs.Replace("VA", "<i><b>VA</b></i>")
        cs = cs.Replace("Louisiana", "<i><b>LA</b></i>")
        cs = cs.Replace("LA", "<i><b>LA</b></i>")
        cs = cs.Replace("La.", "<i><b>LA</b></i>")
        cs = cs.Replace("Iowa", "<i><b>Iowa</b></i>")
        cs = cs.Replace("IA", "<i><b>Iowa</b></i>")
        cs = cs.Replace("Illinois", "<i><b>IL</b></i>")
        cs = cs.Replace("IL", "<i><b>IL</b></i>")
        cs = cs.Replace("Washington", "<i><b>WA</b></i>")
        cs = cs.Replace("WA", "<i><b>WA</b></i>")
        cs = cs.Replace("Georgia", "<i><b>GA</b></i>")
        cs = cs.Replace("GA", "<i><b>GA</b></i>")
        cs = cs.Replace("Missouri", "<i><b>MO</b></i>")
        cs = cs.Replace("MO", "<i><b>MO</b></i>")
        cs = cs.Replace("Alabama", "<i><b>AL</b></i>")
        cs = cs.Replace("AL", "<i><b>AL</b></i>")
        cs = cs.Replace("North Carolina", "<i><b>NC</b></i>")
        cs = cs.Replace("NC", "<i><b>NC</b></i>")
        cs = cs.Replace("South Carolina", "<i><b>SC</b></i>")
        cs = cs.Replace("SC", "<i><b>SC</b></i>")
        cs = cs.Replace("Florida", "<i><b>FL</b></i>")
        cs = cs.Replace("FL", "<i><b>FL</b></i>")
        cs = cs.Replace("Tennessee", "<i><b>TN</b></i>")
        cs = cs.Replace("TN", "<i><b>TN</b></i>")
        cs = cs.Replace("Oklahoma", "<i><b>OK</b></i>")
        cs = cs.Replace("OK", "<i><b>OK</b></i>")
        cs = cs.Replace("Ohio", "<i><b>OH</b></i>")
        cs = cs.Replace("OH", "<i><b>OH</b></i>")
        cs = cs.Replace("Nebraska", "<i><b>NE</b></i>")
        cs = cs.Replace("NE", "<i><b>NE</b></i>")
        cs = cs.Replace("Delaware", "<i><b>DE</b></i>")
        cs = cs.Replace("DE", "<i><b>DE</b></i>")
        cs = cs.Replace("Arizona", "<i><b>AZ</b></i>")
        cs = cs.Replace("AZ", "<i><b>AZ</b></i>")
        cs = cs.Replace("Indiana", "<i><b>IN</b></i>")
        cs = cs.Replace("IN", "<i><b>IN</b></i>")
        cs = cs.Replace("New Hampshire", "<i><b>NH</b></i>")
        cs = cs.Replace("NH", "<i><b>NH</b></i>")
        cs = cs.Replace("Idaho", "<i><b>ID</b></i>")
        cs = cs.Replace("ID", "<i><b>ID</b></i>")
        cs = cs.Replace("Montana", "<i><b>MT</b></i>")
        cs = cs.Replace("MT", "<i><b>MT</b></i>")
        cs = cs.Replace("Pennsylvania", "<i><b>PA</b></i>")
        cs = cs.Replace("PA", "<i><b>PA</b></i>")
        cs = cs.Replace("Oregon", "<i><b>OR</b></i>")
        cs = cs.Replace("OR", "<i><b>OR</b></i>")
        cs = cs.Replace("Kentucky", "<i><b>KY</b></i>")
        cs = cs.Replace("KY", "<i><b>KY</b></i>")
        cs = cs.Replace("Arkansas", "<i><b>AR</b></i>")
        cs = cs.Replace("AR", "<i><b>AR</b></i>")
        cs = cs.Replace("Alaska", "<i><b>AK</b></i>")
        cs = cs.Replace("AK", "<i><b>AK</b></i>")
        cs = cs.Replace("Colorado", "<i><b>CO</b></i>")
        cs = cs.Replace("CO", "<i><b>CO</b></i>")
        cs = cs.Replace("Hawaii", "<i><b>HI</b></i>")
        cs = cs.Replace("HI", "<i><b>HI</b></i>")
        cs = cs.Replace("Kansas", "<i><b>KS</b></i>")
        cs = cs.Replace("KS", "<i><b>KS</b></i>")
        cs = cs.Replace("Maine", "<i><b>ME</b></i>")
        cs = cs.Replace("ME", "<i><b>ME</b></i>")
        cs = cs.Replace("Nevada", "<i><b>NV</b></i>")
        cs = cs.Replace("NV", "<i><b>NV</b></i>")
        cs = cs.Replace("Ney Jersey", "<i><b>NJ</b></i>")
        cs = cs.Replace("NJ", "<i><b>NJ</b></i>")
        cs = cs.Replace("Rhode Island", "<i><b>RI</b></i>")
        cs = cs.Replace("RI", "<i><b>RI</b></i>")
        cs = cs.Replace("South Dakota", "<i><b>SD</b></i>")
        cs = cs.Replace("SD", "<i><b>SD</b></i>")
        cs = cs.Replace("Vermont", "<i><b>VT</b></i>")
        cs = cs.Replace("VT", "<i><b>VT</b></i>")
        cs = cs.Replace("Wisconsin", "<i><b>WI</b></i>")
        cs = cs.Replace("WI", "<i><b>WI</b></i>")
        cs = cs.Replace("Wyoming", "<i><b>WY</b></i>")
        cs = cs.Replace("WY", "<i><b>WY</b></i>")
        ' Removing "of America" comes last, after the country and state tags have been applied.
        cs = cs.Replace("of America", "")
        ' An empty affiliation becomes a visible placeholder so the column in the list line is not
        ' blank.
        If cs = "" Then cs = "  ---  "
        Return cs
    End Function

    ''' <summary>
    ''' HTML-encodes text taken from records before it goes into the report markup; Nothing becomes
    ''' "".
    ''' </summary>
    Private Function htmltext(ByVal s As String) As String
        If s Is Nothing Then Return ""
        Return System.Net.WebUtility.HtmlEncode(s)
    End Function

    ''' <summary>
    ''' Percent-escapes IDs placed in link URLs; Nothing becomes "".
    ''' </summary>
    Private Function urlpart(ByVal s As String) As String
        If s Is Nothing Then Return ""
        Return Uri.EscapeDataString(s)
    End Function

    ''' <summary>
    ''' Runs a whole search in one of three layouts: "whopub" gives one line per author with the
    ''' affiliation, "yrti" gives year and title, and "ti" gives title only. It builds the query,
    ''' fetches and parses records into abar, adds lines to ListBox1, then builds an HTML report
    ''' from every list line and shows it. The function has no Return, so callers that assign its
    ''' result get Nothing.
    ''' </summary>
    Public Function whopub(ByVal whopper As String, ByVal db As String)
        Dim bl As String = " target=" + ChrW(34) + "_blank" + ChrW(34)
        Dim gesant As String = ""

        Dim sterm As Integer = 1
        Dim tterm As Integer = 1
        Dim pterm As Integer = 1

        Dim pubreportrec As String = ""
        Dim pubreportstr As String = ""

        Dim pubreportrec1 As String = ""

        Dim pubreportcnt As Integer = 0
        Dim pubreportmsg As Integer = 0
        Dim pubreportpcnt As Integer = 0

        If whopper = "yrti" Or whopper = "whopub" Or whopper = "ti" Then
            If db = "PubMed" Then
                ' The query is (TextBox1), plus AND (TextBox4), NOT (TextBox5), plus a date filter
                ' from TextBox6/TextBox7. For example, "asthma" with 2010 and 2015 gives "(asthma)
                ' AND 2010:2015[EDAT]". If only one date box is filled, that single value is used.
                suchterm = "(" & TextBox1.Text & ")"
                If TextBox4.Text.Length > 0 Then suchterm = suchterm & " AND " & "(" & TextBox4.Text & ")"
                If TextBox5.Text.Length > 0 Then suchterm = suchterm & " NOT " & "(" & TextBox5.Text & ")"
                If TextBox6.Text.Length > 0 And TextBox7.Text.Length > 0 Then suchterm = suchterm & " AND " & TextBox6.Text & ":" & TextBox7.Text & "[EDAT]"
                If TextBox6.Text.Length > 0 And TextBox7.Text.Length < 1 Then suchterm = suchterm & " AND " & TextBox6.Text & "[EDAT]"
                If TextBox6.Text.Length < 1 And TextBox7.Text.Length > 0 Then suchterm = suchterm & " AND " & TextBox7.Text & "[EDAT]"
            End If
            If db = "PMC" Then
                suchterm = "(" & TextBox1.Text & ")"
                If TextBox4.Text.Length > 0 Then suchterm = suchterm & " AND " & "(" & TextBox4.Text & ")"
                If TextBox5.Text.Length > 0 Then suchterm = suchterm & " NOT " & "(" & TextBox5.Text & ")"
                ' PMC takes the same query but filters on [pmclivedate] instead of [EDAT].
                If TextBox6.Text.Length > 0 And TextBox7.Text.Length > 0 Then suchterm = suchterm & " AND " & TextBox6.Text & ":" & TextBox7.Text & "[pmclivedate]"
                If TextBox6.Text.Length > 0 And TextBox7.Text.Length < 1 Then suchterm = suchterm & " AND " & TextBox6.Text & "[pmclivedate]"
                If TextBox6.Text.Length < 1 And TextBox7.Text.Length > 0 Then suchterm = suchterm & " AND " & TextBox7.Text & "[pmclivedate]"
            End If
        End If


        ' pterm starts at 1, and after abaralle it is one past the last row filled, so the loops
        ' below run over rows 1 to pterm - 1.
        Dim jk As String = esearchkomplexstr(suchterm, whopper, db)

        If Not jk = "retry" Then
            ' The Text compare makes these entity replacements case-insensitive; all three
            ' entities become an apostrophe.
            jk = Replace(jk, "&quot;", "'", 1, -1, CompareMethod.Text)
            jk = Replace(jk, "&gt;", "'", 1, -1, CompareMethod.Text)
            jk = Replace(jk, "&lt;", "'", 1, -1, CompareMethod.Text)


            abaralle(jk, pterm, db)

            If whopper = "whopub" Then
                For osi = 1 To pterm - 1
                    TextBox2.Text = "Number " & osi & " out of " & pterm - 1 & " records processed...wait!"
                    TextBox2.Refresh()
                    sterm = 1
                    tterm = 1

                    ' The trailing comma ends the last author like the others, because abarset
                    ' strips the final separator.
                    gesant = abar(osi, 3) + ","

                    Do While tterm > 0


                        ' InStr is 1-based, hence sterm - 1 in Substring. For example, "Smith
                        ' J,Doe A," gives tterm 8 and "Smith J", then sterm 9, tterm 15 and "Doe
                        ' A", then tterm 0 ends the loop.
                        tterm = InStr(sterm, gesant, ",")
                        If tterm > 0 Then
                            ' The "xxxx" prefix fills the four characters the report pass strips
                            ' with Substring(4) for this mode.
                            If db = "PubMed" Then ListBox1.Items.Add("xxxx" + htmltext(gesant.Substring(sterm - 1, tterm - sterm)) + " | " + ctry(htmltext(abar(osi, 4))) + "  |  " + "<a href=http://www.medlist.example/mlpefetch.php?search=" + urlpart(abar(osi, 1)) + bl + ">" + htmltext(abar(osi, 1)) + "</a> " + " <a href=http://www.ncbi.nlm.nih.gov/pubmed/" + urlpart(abar(osi, 1)) + bl + "> via PubMed</a>")
                            If db = "PMC" And Not abar(osi, 1) = "" Then ListBox1.Items.Add("xxxx" + htmltext(gesant.Substring(sterm - 1, tterm - sterm)) + " | " + ctry(htmltext(abar(osi, 4))) + "  |  " + "<a href=http://www.ncbi.nlm.nih.gov/pubmed/" + urlpart(abar(osi, 1)) + bl + ">PMC via PubMed</a>+ " + "<a href=http://www.medlist.example/mlpefetch.php?search=" + urlpart(abar(osi, 1)) + bl + ">" + htmltext(abar(osi, 1)) + "</a>")
                            ' A PMC record without a PMID links by its PMC id from column 19
                            ' instead.
                            If db = "PMC" And abar(osi, 1) = "" Then ListBox1.Items.Add("xxxx" + htmltext(gesant.Substring(sterm - 1, tterm - sterm)) + " | " + ctry(htmltext(abar(osi, 4))) + "  |  " + "<a href=http://www.ncbi.nlm.nih.gov/pmc/" + urlpart(abar(osi, 19)) + bl + ">PMC via PMC</a>")

                            sterm = tterm + 1

                        End If
                    Loop
                Next
            ElseIf whopper = "yrti" Then

                For osi = 1 To pterm - 1
                    TextBox2.Text = "Number " & osi & " out of " & pterm - 1 & " records processed...wait!"
                    TextBox2.Refresh()
                    sterm = 1
                    tterm = 1
                    ' Column 6 starts with the inverted-year key from abarset, and the report pass
                    ' later cuts its first four characters so the line starts with the year.
                    If db = "PubMed" Then ListBox1.Items.Add(htmltext(abar(osi, 6)) & " | " & htmltext(abar(osi, 2)) & " " + "<a href=http://www.medlist.example/mlpefetch.php?search=" + urlpart(abar(osi, 1)) + bl + ">" + htmltext(abar(osi, 1)) + "</a>" + " <a href=http://www.ncbi.nlm.nih.gov/pubmed/" + urlpart(abar(osi, 1)) + bl + "> via PubMed</a>")

                    If db = "PMC" And Not abar(osi, 1) = "" Then ListBox1.Items.Add(htmltext(abar(osi, 6)) & " | " & htmltext(abar(osi, 2)) & " " + "<a href=http://www.ncbi.nlm.nih.gov/pubmed/" + urlpart(abar(osi, 1)) + bl + ">PMC via PubMed</a> " + "<a href=http://www.medlist.example/mlpefetch.php?search=" + urlpart(abar(osi, 1)) + bl + ">" + htmltext(abar(osi, 1)) + "</a>")

                    If db = "PMC" And abar(osi, 1) = "" Then ListBox1.Items.Add(htmltext(abar(osi, 6)) & " | " & htmltext(abar(osi, 2)) & " " + "<a href=http://www.ncbi.nlm.nih.gov/pmc/" + urlpart(abar(osi, 19)) + bl + ">PMC via PMC</a>")
                    sterm = tterm + 1
                Next
            ElseIf whopper = "ti" Then

                For osi = 1 To pterm - 1
                    TextBox2.Text = "Number " & osi & " out of " & pterm - 1 & " records processed...wait!"
                    TextBox2.Refresh()
                    sterm = 1
                    tterm = 1

                    If db = "PubMed" Then ListBox1.Items.Add(htmltext(abar(osi, 2)) & " " + "<a href=http://www.medlist.example/mlpefetch.php?search=" + urlpart(abar(osi, 1)) + bl + ">" + htmltext(abar(osi, 1)) + "</a>" + " <a href=http://www.ncbi.nlm.nih.gov/pubmed/" + urlpart(abar(osi, 1)) + bl + "> via PubMed</a>")

                    If db = "PMC" And Not abar(osi, 1) = "" Then ListBox1.Items.Add(htmltext(abar(osi, 2)) & " " + "<a href=http://www.ncbi.nlm.nih.gov/pubmed/" + urlpart(abar(osi, 1)) + bl + ">PMC via PubMed</a> " + "<a href=http://www.medlist.example/mlpefetch.php?search=" + urlpart(abar(osi, 1)) + bl + ">" + htmltext(abar(osi, 1)) + "</a>")

                    If db = "PMC" And abar(osi, 1) = "" Then ListBox1.Items.Add(htmltext(abar(osi, 2)) & " " + "<a href=http://www.ncbi.nlm.nih.gov/pmc/" + urlpart(abar(osi, 19)) + bl + ">PMC via PMC</a>")
                    sterm = tterm + 1
                Next
            End If
            ' The first pass builds a link index. For "yrti" and "ti" it copies the opening tag of
            ' each PubMed, PMC or other link in a line and closes it with the line number, which
            ' keeps the index in step with the numbered list below. For "whopub" nothing is added.
            For Each chugg In ListBox1.Items
                pubreportcnt = pubreportcnt + 1
                If whopper = "yrti" Or whopper = "ti" Then
                    sterm = 0
                    tterm = 0
                    sterm = InStr(chugg.ToString, "<a href=http://www.ncbi.nlm.nih.gov/pubmed/")
                    If sterm > 0 Then
                        pubreportmsg = pubreportmsg + 1
                        tterm = InStr(sterm, chugg.ToString, ">")
                        pubreportstr = pubreportstr + chugg.substring(sterm - 1, tterm - sterm + 1) + " " + CStr(pubreportcnt) + " </a>"
                    End If
                    sterm = 0
                    tterm = 0
                    sterm = InStr(chugg.ToString, "<a href=http://www.ncbi.nlm.nih.gov/pmc/")
                    If sterm > 0 Then
                        pubreportmsg = pubreportmsg + 1
                        tterm = InStr(sterm, chugg.ToString, ">")
                        pubreportstr = pubreportstr + chugg.substring(sterm - 1, tterm - sterm + 1) + " " + CStr(pubreportcnt) + " </a>"
                    End If
                    sterm = 0
                    tterm = 0
                    sterm = InStr(chugg.ToString, "<a href=http://www.medlist.example/mlpefetch.php?search=")
                    If sterm > 0 Then
                        pubreportmsg = pubreportmsg + 1
                        tterm = InStr(sterm, chugg.ToString, ">")
                        pubreportstr = pubreportstr + chugg.substring(sterm - 1, tterm - sterm + 1) + " <b>(" + CStr(pubreportcnt) + ")</b></a>"
                    End If
                End If

                ' Once more than seven index links have built up, a line break goes in; every
                ' fourth such break gets a second one to group the rows.
                If pubreportmsg > 7 Then
                    pubreportmsg = 0
                    pubreportstr = pubreportstr & "<br>"
                    pubreportpcnt = pubreportpcnt + 1
                    If pubreportpcnt > 3 Then
                        pubreportpcnt = 0
                        pubreportstr = pubreportstr & "<br>"
                    End If
                End If

            Next


            pubreportstr = pubreportstr & "<br><br>"

            pubreportcnt = 0
            ' The second pass writes every list line into the report, numbered for "yrti" and
            ' "ti". ListBox1 also holds lines from earlier searches unless Button6 cleared it.
            For Each chugg In ListBox1.Items

                pubreportcnt = pubreportcnt + 1
                If whopper = "yrti" Or whopper = "ti" Then
                    pubreportrec = pubreportcnt & " | "
                Else
                    pubreportrec = ""
                End If

                If whopper = "yrti" Or whopper = "ti" Then
                    pubreportrec1 = "<b>" & pubreportcnt & "</b>"
                Else
                    pubreportrec1 = ""
                End If
                If whopper = "yrti" Or whopper = "whopub" Then
                    ' Substring(4) drops the "xxxx" prefix in "whopub" lines and the first four
                    ' digits of the date key in "yrti" lines. A line shorter than four characters
                    ' would throw here.
                    pubreportstr = pubreportstr & pubreportrec & chugg.ToString.Substring(4) & "  " & pubreportrec1 & "<br>"
                End If

                If whopper = "ti" Then
                    pubreportstr = pubreportstr & pubreportrec & chugg.ToString & "  " & pubreportrec1 & "<br>"
                End If
            Next

            ' The banner goes in whenever the cap in esearchkomplexstr was active, that is,
            ' whenever editmodus is not 6912.
            If Not editmodus = 6912 Then
                pubreportstr = "<H1> DEMONSTRATION MODE <br><br>ONLY 20 RECORDS WILL BE SHOWN </H1><br>" & pubreportstr
            End If

            pubreportstr = pubreportstr & "<a href=http://www.medwiki.example/w/index.php?title=Medline_List_Authors_by_Topic><br><br><h1><u>You Searched with Author-Medline (http://www.medlist.example) for</h1></u></a> <br>"

            ' The query is HTML-encoded so that brackets or quotes the user typed do not break the
            ' report.
            pubreportstr = pubreportstr & htmltext(suchterm) & "<br>"

            pubreportstr = pubreportstr & "<br><h1>ElvoNex Medline collects a list of all authors who contributed to work on the subject you looked for. So you will locate your active peers !</h1><br> Only records from PubMed are considered because PMC full-text-search retrieves too many review articles with low interest in the specified subject area."
            showweb(pubreportstr)
        Else
            ' Reached when esearchkomplexstr returned "retry", which covers zero hits and too many
            ' hits as well as an explicit No.
            TextBox2.Text = TextBox2.Text & vbCrLf & "You have cancelled the search. Refine your search terms now."
        End If

    End Function
    ''' <summary>
    ''' Fills abar(abarn, estn) from the MEDLINE lines in esta that start with tag ests. The text
    ''' after the 6-character tag up to the line feed is taken. AU, MH and RN collect every later
    ''' line with the same tag, joined by "," or "@ ". Other tags only add a following line when it
    ''' starts at the next line's beginning with five spaces. For example, "AU  - Smith J" and "AU
    ''' - Doe A" give "Smith J,Doe A". The return value is always "".
    ''' </summary>
    Public Function abarset(ByVal esta As String, ByVal ests As String, estn As Integer, abarn As Integer) As String

        Dim jhj As String = ""

        ' The cell is cleared first because rows are reused across searches.
        abar(abarn, estn) = ""
        Dim indexerst As Integer = esta.IndexOf(ests)
        Dim indexerstx As Integer = indexerst
        If indexerst > -1 Then
            Dim nextstop As Integer = esta.IndexOf(ControlChars.Lf, indexerst)

            Dim tt As String = " "
            If ests = "AU  - " Then tt = ","
            If ests = "MH  - " Or ests = "RN  - " Then tt = "@ "
            Do While indexerstx = indexerst And nextstop > 0

                Dim abarstr As String = esta.Substring(indexerst + 6, nextstop - indexerst - 6)
                abar(abarn, estn) = abar(abarn, estn) + abarstr + tt

                indexerstx = nextstop + 1
                If ests = "AU  - " Then
                    ' The AU search looks for "AU  -" without the trailing space, so it will also
                    ' match other tags that start with those characters.
                    indexerst = esta.IndexOf("AU  -", indexerstx)
                    indexerstx = indexerst
                ElseIf ests = "MH  - " Then
                    indexerst = esta.IndexOf("MH  - ", indexerstx)
                    indexerstx = indexerst
                ElseIf ests = "RN  - " Then
                    indexerst = esta.IndexOf("RN  - ", indexerstx)
                    indexerstx = indexerst
                Else
                    ' Here indexerstx stays at the next line start, so the loop keeps going only
                    ' if the five spaces begin exactly there.
                    indexerst = esta.IndexOf("     ", indexerstx)
                End If
                If indexerst > 0 Then
                    nextstop = esta.IndexOf(ControlChars.Lf, indexerst)
                Else
                    nextstop = -1
                End If
            Loop
        Else
            ' A missing tag leaves one space, which the trim below removes, giving "".
            abar(abarn, estn) = abar(abarn, estn) + " "
        End If


        indexerstx = abar(abarn, estn).Length
        ' Drops the last character, which is the separator after the final value. For "@ " only
        ' the space goes, so MeSH and RN lists keep a trailing "@".
        abar(abarn, estn) = abar(abarn, estn).Substring(0, indexerstx - 1)

        ' Turns the publication date into a sort key. Short values are padded so Substring(0, 8)
        ' cannot fail. A value not starting with 1 or 2 gets year 1500. The key is 3200 minus the
        ' year, then the year, then a space. For example, "2015 Mar" becomes "11852015 ", and
        ' "Spring 2010" becomes "17001500 ". A later year gets a smaller prefix, so a text sort
        ' puts newer years first.
        If ests = "DP  - " Then
            If abar(abarn, estn).Length < 5 Then abar(abarn, estn) = abar(abarn, estn) + "                 "
            If abar(abarn, estn).Substring(0, 1) = "1" Or abar(abarn, estn).Substring(0, 1) = "2" Then

            Else
                abar(abarn, estn) = "1500 " & abar(abarn, estn)
            End If
            abar(abarn, estn) = abar(abarn, estn).Substring(0, 8)
            abar(abarn, estn) = 3200 - CInt(abar(abarn, estn).Substring(0, 4)) & abar(abarn, estn).Substring(0, 4) & " "

            ' Maps any month or season abbreviations still in the value to single letters, with
            ' later months getting earlier letters.
            abar(abarn, estn) = Replace(abar(abarn, estn), "Jan", "z")
            abar(abarn, estn) = Replace(abar(abarn, estn), "Feb", "y")
            abar(abarn, estn) = Replace(abar(abarn, estn), "Mar", "x")
            abar(abarn, estn) = Replace(abar(abarn, estn), "Apr", "w")
            abar(abarn, estn) = Replace(abar(abarn, estn), "May", "v")
            abar(abarn, estn) = Replace(abar(abarn, estn), "Jun", "u")
            abar(abarn, estn) = Replace(abar(abarn, estn), "Jul", "t")
            abar(abarn, estn) = Replace(abar(abarn, estn), "Aug", "s")
            abar(abarn, estn) = Replace(abar(abarn, estn), "Sep", "r")
            abar(abarn, estn) = Replace(abar(abarn, estn), "Oct", "q")
            abar(abarn, estn) = Replace(abar(abarn, estn), "Nov", "p")
            abar(abarn, estn) = Replace(abar(abarn, estn), "Dec", "o")
            abar(abarn, estn) = Replace(abar(abarn, estn), "Spr", "x")
            abar(abarn, estn) = Replace(abar(abarn, estn), "Sum", "u")
            abar(abarn, estn) = Replace(abar(abarn, estn), "Aut", "r")
            abar(abarn, estn) = Replace(abar(abarn, estn), "Win", "o")

        End If

        Return jhj
    End Function

    ''' <summary>
    ''' Splits the fetched text into records and parses each into row abarn, raising abarn by one
    ''' per record so the caller's counter ends one past the last row. Each record runs from one
    ''' PMID- or PMC - marker to the next. The loop stops when no later marker exists, or when 100
    ''' characters or fewer remain, which is why esearchkomplexstr adds a dummy marker at the end.
    ''' </summary>
    Public Sub abaralle(ByVal estz As String, ByRef abarn As Integer, db As String)

        Dim abaralle As String = ""
        Dim estab As String
        Dim nextstop1 As String = vbLf
        Dim again As Integer = 1

        ' Converting CRLF to LF lets abarset end each value at the line feed without a trailing
        ' carriage return.
        estz = Replace(estz, vbCrLf, nextstop1, 1, -1, CompareMethod.Text)


        Do While estz.Length > 100
            Dim indexerst1 As Integer
            Dim indexerst2 As Integer
            If db = "PubMed" Then
                indexerst1 = estz.IndexOf("PMID-")
                indexerst2 = estz.IndexOf("PMID-", indexerst1 + 1)
            End If
            If db = "PMC" Then
                indexerst1 = estz.IndexOf("PMC -")
                indexerst2 = estz.IndexOf("PMC -", indexerst1 + 1)
            End If
            If indexerst2 < 0 Then Exit Do
            estab = estz.Substring(indexerst1, indexerst2 - indexerst1)
            again = 1
            ' The again flag is cleared at the start of the pass, so this block runs exactly once
            ' per record.
            Do While again = 1
                again = 0

                abarset(estab, "PMID- ", 1, abarn)
                abarset(estab, "PMC - ", 19, abarn)
                abarset(estab, "TI  - ", 2, abarn)
                abarset(estab, "TT  - ", 18, abarn)
                abarset(estab, "AU  - ", 3, abarn)
                abarset(estab, "AD  - ", 4, abarn)
                abarset(estab, "TA  - ", 5, abarn)
                abarset(estab, "DP  - ", 6, abarn)
                ' The date is parsed twice, and the date key ends up in both column 6 and column
                ' 20.
                abarset(estab, "DP  - ", 20, abarn)
                abarset(estab, "VI  - ", 7, abarn)
                abarset(estab, "IP  - ", 8, abarn)
                abarset(estab, "PG  - ", 9, abarn)
                abarset(estab, "AB  - ", 10, abarn)
                abarset(estab, "IS  - ", 11, abarn)
                abarset(estab, "MH  - ", 12, abarn)
                abarset(estab, "RN  - ", 13, abarn)
                abarset(estab, "LA  - ", 14, abarn)
                abarset(estab, "PT  - ", 15, abarn)
                abarset(estab, "BTI - ", 16, abarn)
                ' A book title (BTI) replaces the TI value for records that have one.
                If Len(abar(abarn, 16)) > 0 Then abar(abarn, 2) = abar(abarn, 16)
                abarset(estab, "AID - ", 17, abarn)

            Loop


            abaralle = ""

            ' The text after the cut starts at the next marker, ready for the next pass.
            estz = estz.Substring(indexerst2)

            abaralle = abaralle & "PMID- " & abar(abarn, 1) & nextstop1
            abaralle = abaralle & "PMC - " & abar(abarn, 19) & nextstop1

            abaralle = abaralle & "TI  - " & abar(abarn, 2) & nextstop1
            abaralle = abaralle & "TT  - " & abar(abarn, 18) & nextstop1
            abaralle = abaralle & "AU  - " & abar(abarn, 3) & nextstop1
            abaralle = abaralle & "AD  - " & abar(abarn, 4) & nextstop1
            ' Slashes in the journal abbreviation are stored as spaces in column 5.
            abar(abarn, 5) = Replace(abar(abarn, 5), "/", " ", 1, -1, CompareMethod.Text)
            abaralle = abaralle & "TA  - " & abar(abarn, 5) & nextstop1
            abaralle = abaralle & "DP  - " & abar(abarn, 6) & nextstop1
            abaralle = abaralle & "VI  - " & abar(abarn, 7) & nextstop1
            abaralle = abaralle & "IP  - " & abar(abarn, 8) & nextstop1
            abaralle = abaralle & "PG  - " & abar(abarn, 9) & nextstop1
            abaralle = abaralle & "AB  - " & abar(abarn, 10) & nextstop1
            abaralle = abaralle & "IS  - " & abar(abarn, 11) & nextstop1
            abaralle = abaralle & "MH  - " & abar(abarn, 12) & nextstop1
            abaralle = abaralle & "RN  - " & abar(abarn, 13) & nextstop1
            abaralle = abaralle & "LA  - " & abar(abarn, 14) & nextstop1
            abaralle = abaralle & "PT  - " & abar(abarn, 15) & nextstop1
            abaralle = abaralle & "BTI - " & abar(abarn, 16) & nextstop1
            abaralle = abaralle & "AID - " & abar(abarn, 17) & nextstop1

            abarn = abarn + 1
        Loop


    End Sub

    Private Sub Button7_Click(sender As Object, e As EventArgs) Handles Button7.Click
        ' Each search box is escaped separately before the three are joined into the site-search
        ' query shown in WebBrowser1.
        showlink(Replace("http://www.medlist.example/sitesearch.php?S1=" & Uri.EscapeDataString(TextBox1.Text) & "&S2=" & Uri.EscapeDataString(TextBox4.Text) & "&S3=" & Uri.EscapeDataString(TextBox5.Text), " ", "+"))
    End Sub

    Private Sub Button9_Click(sender As Object, e As EventArgs)
        suchterm = whopub("ti", "PubMed")
        suchterm = whopub("ti", "PMC")
    End Sub

    Private Sub Button8_Click(sender As Object, e As EventArgs) Handles Button8.Click
        showlink("http://www.medlist.example/wiki/index.php?title=ElvoNex_PMC_Medline_Aggregator_Program")
    End Sub

    Private Sub Form4_Load(sender As Object, e As EventArgs) Handles MyBase.Load
        ecd()
    End Sub
    ''' <summary>
    ''' Reads the activation code with Form1.infilestr and asks for one with an InputBox when that
    ''' returns "", storing the answer with Form1.prfilestr. Codes shorter than eight characters
    ''' become "99999999". editmodus is the sum of the first and second four-character halves. For
    ''' example, "99999999" gives 9999 + 9999 = 19998, which keeps the 20-record cap. Halves that
    ''' are not numeric make CInt throw.
    ''' </summary>
    Public Function ecd()
        Dim osi As String = Form1.infilestr("c:\elvonex\usercode.txt", 1)
        If osi = "" Then
            Form1.macdir("c:\elvonex")
            osi = InputBox("Input Product activation code /nothing for trial", "99999999")
            Form1.prfilestr("c:\elvonex\usercode.txt", osi)
        End If
        If osi.Length < 8 Then osi = "99999999"
        Dim osi1 As String = osi.Substring(0, 4)
        Dim osi2 As String = osi.Substring(4, 4)
        editmodus = CInt(osi1) + CInt(osi2)
        osi = ""
    End Function


    Private Sub WebBrowser1_DocumentCompleted(ByVal sender As System.Object, ByVal e As System.Windows.Forms.WebBrowserDocumentCompletedEventArgs) Handles WebBrowser1.DocumentCompleted

    End Sub
End Class
