Imports System.Text.RegularExpressions
Imports MyProject = PMID_onto_PDF_using_PDF_XChange.My.MyProject

''' <summary>ElvoNex's jobs against the E-utilities stand-in, in the trial (the prompt answered empty).</summary>
Public Class Form4JobTests

    ''' <summary>Starts the program and opens ElvoNex, answering its activation prompt empty.</summary>
    Private Shared Function OpenElvoNex(main As String, Optional andTerm As String = "", Optional notTerm As String = "") As App
        ' The report is removed first, so each test reads only its own search's report;
        ' SaysZeroOrCancelled also checks that none gets written.
        If File.Exists("c:\elvonex\messagebox.html") Then File.Delete("c:\elvonex\messagebox.html")
        Dim app As New App()
        Dim c = app.Click(Function() app.Form.Button10)
        ' Answering the activation prompt empty leaves ElvoNex in the trial.
        Xdo.WaitFor("99999999")
        Xdo.Type("")
        c.Await()
        Terms(app, main, andTerm, notTerm)
        Return app
    End Function

    Private Shared Sub Terms(app As App, main As String, andTerm As String, notTerm As String)
        ' The main, AND and NOT terms become "(main) AND (and) NOT (not)" in the search shown in
        ' the report.
        app.Ui(Function()
                   MyProject.Forms.Form4.TextBox1.Text = main
                   MyProject.Forms.Form4.TextBox4.Text = andTerm
                   MyProject.Forms.Form4.TextBox5.Text = notTerm
                   Return 0
               End Function)
    End Sub

    ''' <summary>Clicks a button of Form4 and answers each message box named with Return (Yes).</summary>
    Private Shared Sub Search(app As App, button As Func(Of Form4, Button), ParamArray boxes As String())
        ' Form4 is looked up inside the queued click, so it is the instance on the program's
        ' thread.
        Dim c = app.Click(Function() button(MyProject.Forms.Form4))
        ' Boxes are answered in the order given, each with Return for Yes.
        For Each box In boxes
            Xdo.WaitFor(box)
            Xdo.Type("")
        Next
        ' 120 seconds allows for the many requests a search makes.
        c.Await(120)
    End Sub

    Private Shared Function Report() As String
        Return File.ReadAllText("c:\elvonex\messagebox.html")
    End Function

    Private Shared Function Records(report As String) As String()
        ' A record can be linked more than once in a report, so only distinct ids are counted.
        Return Regex.Matches(report, "ncbi.nlm.nih.gov/pubmed/(\d+)").Cast(Of Match).Select(Function(m) m.Groups(1).Value).Distinct().ToArray()
    End Function

    <Fact>
    Public Sub ListsWhoPublishedOnTheTopic()
        Using app = OpenElvoNex("IL35", "mice", "cancer")
            Search(app, Function(f) f.Button1, "Collect PubMed Items")
        End Using
        Dim r = Report()
        ' The trial header shows a report is written even in the trial.
        Assert.StartsWith("<H1> DEMONSTRATION MODE <br><br>ONLY 20 RECORDS WILL BE SHOWN </H1>", r)
        ' A date range of 1500:2015[EDAT] is appended to the terms.
        Assert.Contains("for</h1></u></a> <br>(IL35) AND (mice) NOT (cancer) AND 1500:2015[EDAT]<br>", r)
        ' 22 records fit; the trial shows 20, each author with the country of the address.
        Assert.Equal(20, Records(r).Length)
        ' Each author line names the country of the address in bold and links the record twice.
        Assert.Matches("<br>[A-Z][a-z]+ [A-Z] \| [^|<]*<b>(Germany|USA|United Kingdom|Japan|China|Italy|France|Canada)</b>\.  \|  <a href=http://www.medlist.example/mlpefetch.php\?search=\d+ target=""_blank"">\d+</a>  <a href=http://www.ncbi.nlm.nih.gov/pubmed/\d+", r)
    End Sub

    <Fact>
    Public Sub ShowsPubMedThenPmcTitles()
        Using app = OpenElvoNex("IL35")
            ' Button2 asks two boxes in turn: PubMed first, then PMC.
            Search(app, Function(f) f.Button2, "Collect PubMed Items", "Collect P-M-C Items")
        End Using
        Dim r = Report()
        Assert.Contains("Interleukin-35 (IL35) limits colitis in mice. <a href=http://www.medlist.example/mlpefetch.php?search=", r)
        ' A record found only through PMC links to its PMC page.
        Assert.Matches("IL35 signalling in the skin: a full-text record. <a href=http://www.ncbi.nlm.nih.gov/pmc/PMC\d+ target=""_blank"">PMC via PMC</a>", r)
        Assert.Contains(">PMC via PubMed</a>", r)
    End Sub

    <Fact>
    Public Sub SaysZeroOrCancelled()
        Dim cancelled = "You have cancelled the search. Refine your search terms now."
        Using app = OpenElvoNex("zebrafish")
            ' A search that finds nothing opens no box to answer.
            Search(app, Function(f) f.Button1)
            Assert.Equal("Your Search Retrieved ZERO records" & vbCrLf & cancelled, app.Ui(Function() MyProject.Forms.Form4.TextBox2.Text))
            Terms(app, "IL35", "", "")
            Dim c = app.Click(Function() MyProject.Forms.Form4.Button1)
            Xdo.WaitFor("Collect PubMed Items")
            ' Tab moves to the second button, so the search is declined.
            App.Sh("xdotool", "key Tab Return")
            c.Await()
            Assert.EndsWith(vbCrLf & cancelled, app.Ui(Function() MyProject.Forms.Form4.TextBox2.Text))
        End Using
        ' Neither the empty search nor the declined one writes a report.
        Assert.False(File.Exists("c:\elvonex\messagebox.html"))
    End Sub

    <Fact>
    Public Sub AsksToRetryWhenTheServiceCannotBeReached()
        ' The current proxy is saved so it can be restored for later tests.
        Dim proxy = Net.WebRequest.DefaultWebProxy
        Using app = OpenElvoNex("IL35")
            ' Nothing listens on port 1, so every request of this search fails.
            Net.WebRequest.DefaultWebProxy = New Net.WebProxy("http://127.0.0.1:1")
            Try
                Dim c = app.Click(Function() MyProject.Forms.Form4.Button1)
                Xdo.WaitFor("E-utilities")
                ' The first "E-utilities" box is answered with Return and comes back, since the
                ' retry fails too; Escape on the second gives up.
                Xdo.Type("")
                Xdo.WaitFor("E-utilities")
                App.Sh("xdotool", "key Escape")
                c.Await()
            Finally
                Net.WebRequest.DefaultWebProxy = proxy
            End Try
            ' Giving up reports zero records.
            Assert.StartsWith("Your Search Retrieved ZERO records", app.Ui(Function() MyProject.Forms.Form4.TextBox2.Text))
        End Using
    End Sub

    <Fact>
    Public Sub ClearRecordsLeavesOnlyTheNextSearch()
        Using app = OpenElvoNex("fibrosis")
            Search(app, Function(f) f.Button1, "Collect PubMed Items")
            Dim first = Records(Report())
            Assert.Equal(3, first.Length)
            ' Button6 clears the collected records before the second search.
            app.Click(Function() MyProject.Forms.Form4.Button6).Await()
            Terms(app, "arthritis", "", "")
            Search(app, Function(f) f.Button1, "Collect PubMed Items")
            Dim second = Records(Report())
            Assert.Equal(2, second.Length)
            ' The second report holds none of the first search's records, so the clear emptied
            ' them.
            Assert.Empty(second.Intersect(first))
        End Using
    End Sub

    <Fact>
    Public Sub SendsTheBrowserToArchivesAndHelp()
        ' Mono's WebBrowser has no engine here and keeps no URL: the clicks must go through.
        Using app = OpenElvoNex("IL 35", "mice", "old age")
            app.Click(Function() MyProject.Forms.Form4.Button7).Await()
            app.Click(Function() MyProject.Forms.Form4.Button8).Await()
            Assert.True(app.Ui(Function() MyProject.Forms.Form4.Visible))
        End Using
    End Sub
End Class
