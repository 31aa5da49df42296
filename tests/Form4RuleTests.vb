Imports System.Reflection

''' <summary>The rules that ElvoNex's reports rest on.</summary>
Public Class Form4RuleTests
    ''' <summary>
    ''' Form4 is used without being shown.
    ''' </summary>
    Private ReadOnly f As New Form4()

    <Fact>
    Public Sub AbaralleParsesEachRecordsFields()
        ' The first record ends lines with CRLF, the others with LF; abaralle must parse both.
        Dim medline = "PMID- 111" & vbCrLf & "DP  - 2014 Mar 3" & vbCrLf & "TI  - A long title that goes on" & vbCrLf & "      onto a second line." & vbCrLf &
                      "AU  - Doe J" & vbCrLf & "AU  - Roe R" & vbCrLf & "AD  - Exampletown, Germany." & vbCrLf & "MH  - Animals" & vbCrLf & "MH  - Mice" & vbCrLf & vbCrLf &
                      "PMID- 222" & vbLf & "PMC - PMC333" & vbLf & "DP  - Spring 2013" & vbLf & "TI  - Short." & vbLf & "AB  - An abstract long enough to make this record pass the length that abaralle asks for." & vbLf & vbLf &
                      "PMID- 00000000" & vbLf
        Dim n = 1
        f.abaralle(medline, n, "PubMed")
        ' n is passed by reference and ends one past the last record. Two records give 3, so the
        ' trailing 00000000 record is not counted.
        Assert.Equal(3, n)
        ' A TI continuation line joins with a space, authors join with commas, and each MH term is
        ' followed by "@".
        Assert.Equal({"111", "A long title that goes on onto a second line.", "Doe J,Roe R", "Exampletown, Germany.", "Animals@ Mice@", ""},
                     {f.abar(1, 1), f.abar(1, 2), f.abar(1, 3), f.abar(1, 4), f.abar(1, 12), f.abar(1, 19)})
        ' Record 2 has no authors or MeSH terms, so those fields are empty.
        Assert.Equal({"222", "PMC333", "", ""}, {f.abar(2, 1), f.abar(2, 19), f.abar(2, 3), f.abar(2, 12)})
        ' The sort key puts later years first; a date that starts with no year counts as 1500.
        Assert.Equal("11862014 ", f.abar(1, 6))
        ' Each key is 3200 minus the year, then the year and a space: 3200 - 2014 = 1186, and 3200
        ' - 1500 = 1700.
        Assert.Equal("17001500 ", f.abar(2, 6))
    End Sub

    <Fact>
    Public Sub AbaralleSplitsPmcRecordsAtTheirPmcLine()
        ' In PMC mode each record starts at its "PMC - " line.
        Dim medline = "PMC - PMC444" & vbLf & "TI  - Only in the full-text archive, with a title long enough for the split." & vbLf & "AU  - Poe E" & vbLf & vbLf &
                      "PMC - PMC555" & vbLf & "PMID- 666" & vbLf & "TI  - In both archives, with a title that is long enough for the split as well." & vbLf & vbLf &
                      "PMC - 00000000" & vbLf
        Dim n = 1
        f.abaralle(medline, n, "PMC")
        Assert.Equal(3, n)
        ' A PMC record with no PMID line leaves field 1 empty.
        Assert.Equal({"PMC444", "", "Poe E"}, {f.abar(1, 19), f.abar(1, 1), f.abar(1, 3)})
        Assert.Equal({"PMC555", "666"}, {f.abar(2, 19), f.abar(2, 1)})
    End Sub

    <Fact>
    Public Sub CtryHighlightsCountriesAndStates()
        Assert.Equal("Exampletown, <b>Germany</b>.", f.ctry("Exampletown, Germany."))
        ' "United States" is shown as USA, and the state code MA is set in italic bold.
        Assert.Equal("Boston, <i><b>MA</b></i>, <b>USA</b>.", f.ctry("Boston, MA, United States."))
        ' "UK" becomes "United Kingdom".
        Assert.Equal("Leeds, <b>United Kingdom</b>", f.ctry("Leeds, UK"))
        ' An empty address gives "  ---  ".
        Assert.Equal("  ---  ", f.ctry(""))
    End Sub

    <Fact>
    Public Sub ReadsTheCountAndTheIdsOfASearch()
        ' The methods are called from the test runner's thread, so the working folder is set to
        ' the test drive first.
        Environment.CurrentDirectory = App.Drive
        ' esearchcnt and esearchstr are non-public instance methods, so they are reached through
        ' reflection.
        Dim count = GetType(Form4).GetMethod("esearchcnt", BindingFlags.Instance Or BindingFlags.NonPublic)
        Dim ids = GetType(Form4).GetMethod("esearchstr", BindingFlags.Instance Or BindingFlags.NonPublic)
        Dim url = "http://eutils.ncbi.nlm.nih.gov/entrez/eutils/esearch.fcgi?db=pubmed&term="
        ' Here IL35 alone fits 27 records.
        Assert.Equal("27", count.Invoke(f, {url & "(IL35)"}))
        ' The ids come comma-joined, three of them for retmax 3.
        Assert.Matches("^\d+,\d+,\d+$", ids.Invoke(f, {url & "(IL35)&retstart=0&retmax=3"}))
        Assert.Equal("0", count.Invoke(f, {url & "(zebrafish)"}))
        ' A search that finds nothing gives an empty id list.
        Assert.Equal("", ids.Invoke(f, {url & "(zebrafish)"}))
    End Sub
End Class
