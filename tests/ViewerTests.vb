Imports System.Text.RegularExpressions

''' <summary>The jobs that hand PDFs to the viewer, and the scripts they write for it.</summary>
Public Class ViewerTests

    ''' <summary>The viewer stand-in's log lines for the PDFs of folder d, waiting for count of them.</summary>
    Private Shared Function Calls(d As String, count As Integer) As String()
        Dim log = Path.Combine(App.Drive, "PDFXCview.log")
        Dim lines As String() = {}
        ' Polls at most 40 times, 500 ms apart, so about 20 seconds. If fewer than count lines
        ' have appeared by then, it returns whatever matched and leaves the caller's asserts to
        ' fail.
        For i = 1 To 40
            ' The whole log is re-read on each pass and filtered by a tab followed by the folder
            ' and "/". This keeps only calls for this test's PDFs.
            If File.Exists(log) Then lines = File.ReadAllLines(log).Where(Function(l) l.Contains(vbTab & d & "/")).ToArray()
            If lines.Length >= count Then Exit For
            Threading.Thread.Sleep(500)
        Next
        Return lines
    End Function

    ''' <summary>Where the program writes the viewer's script for pdf.</summary>
    Private Shared Function ScriptFile(pdf As String) As String
        ' Strips slashes, dots and colons from the full path. For example, "C:/t/ab12.pdf" becomes
        ' "Ctab12pdf", which gives "TestJS.Ctab12pdf.txt" under TESTDIR beside the PDF.
        Dim name = pdf.Replace("/", "").Replace(".", "").Replace(":", "")
        Return Path.Combine(Path.GetDirectoryName(pdf), "TESTDIR", "TestJS." & name & ".txt")
    End Function

    Private Shared Function Script(pdf As String) As String
        Return File.ReadAllText(ScriptFile(pdf))
    End Function

    <Fact>
    Public Sub WritesFileNamesOntoAllPdfs()
        Dim d = App.Folder("stamp")
        Dim picked = Pdf.Write(Path.Combine(d, "ab12.pdf"), age:=10)
        Dim longName = Pdf.Write(Path.Combine(d, "123456789012.pdf"), age:=20)
        Dim shifted = Pdf.Write(Path.Combine(d, "xyz3,.pdf"), age:=20)
        ' An age of 0 makes this file the one the job skips: no script is written and no save is
        ' logged for it.
        Dim newer = Pdf.Write(Path.Combine(d, "new.pdf"), age:=0)
        Using app As New App()
            Dim c = app.Click(Function() app.Form.Button1)
            Xdo.Open(picked)
            Xdo.WaitFor("Note wich appears on all documents page 2")
            ' The quotes and backslash are here to check escaping, and they must appear escaped in
            ' the script.
            Xdo.Type("Fibrosis ""2013"" \ home")
            c.Await(300)
            Assert.StartsWith("All PDFs carry file names", app.Ui(Function() app.Form.TextBox1.Text))
        End Using
        ' Three saves are expected from four PDFs, because the newest one is left out.
        Dim log = Calls(d, 3)
        Assert.Equal(3, log.Length)
        Assert.All(log, Sub(l) Assert.Contains(vbTab & "save" & vbTab, l))
        Assert.False(File.Exists(ScriptFile(newer)))

        Dim s = Script(picked)
        ' The upper-cased file name wrapped in asterisks appears as its own annotation text.
        Assert.Contains("contents: ""*AB12*""", s)
        Assert.Contains("contents: """ & d & "/   ab12.pdf""", s)
        Assert.Contains("contents: ""Fibrosis \""2013\"" \\ home""", s)
        Assert.Contains("annots[i].destroy();", s)
        Assert.EndsWith("app.execMenuItem(""Save"", this);", s)
        ' A twelve-character name gets no "Free 3 of 9" text in its script.
        Assert.DoesNotContain("Free 3 of 9", Script(longName))
        ' Names containing "3," keep the existing annotations and put the yellow note on page 2.
        s = Script(shifted)
        Assert.DoesNotContain("destroy", s)
        Assert.Contains("page: 2, type: ""FreeText"", rect : [25,10,580,30]", s)
        Assert.Contains("fillColor: color.yellow", s)
    End Sub

    <Fact>
    Public Sub PrintsASinglePdf()
        Dim d = App.Folder("single")
        Pdf.Write(Path.Combine(d, "11111111.pdf"))
        Dim chosen = Pdf.Write(Path.Combine(d, "22222222.pdf"))
        Using app As New App()
            Dim c = app.Click(Function() app.Form.Button4)
            Xdo.Open(chosen)
            ' The dialog is awaited first, and the list choice is made after it.
            c.Await()
            app.Ui(Function()
                       app.Form.ListBox1.SelectedIndex = app.Form.ListBox1.Items.IndexOf("22222222.pdf")
                       Return 0
                   End Function)
        End Using
        Dim log = Calls(d, 1)
        Assert.Single(log)
        Assert.Contains(vbTab & "print" & vbTab & chosen & vbTab, log(0))
        ' The script caps printing at page 3 only when the document has more than 12 pages.
        Assert.Contains("if ( this.numPages > 12 ) { printParams.lastPage = 3; }", Script(chosen))
    End Sub

    <Fact>
    Public Sub PrintsAllPdfs()
        Dim d = App.Folder("all")
        Dim one = Pdf.Write(Path.Combine(d, "11111111.pdf"))
        Dim two = Pdf.Write(Path.Combine(d, "22222222.pdf"))
        Using app As New App()
            Dim c = app.Click(Function() app.Form.Button2)
            Xdo.Open(one)
            c.Await(120)
            Assert.Equal("*talvorio fertig", app.Ui(Function() app.Form.TextBox1.Text))
        End Using
        ' Both PDFs in the folder must be printed, and each is logged once.
        Dim log = Calls(d, 2)
        Assert.Equal(2, log.Length)
        Assert.Contains(log, Function(l) l.Contains(vbTab & "print" & vbTab & one & vbTab))
        Assert.Contains(log, Function(l) l.Contains(vbTab & "print" & vbTab & two & vbTab))
    End Sub

    <Fact>
    Public Sub PdfprintWritesThePageRangeOfEachMode()
        ' The working directory is set because pdfprint is called here directly on a Form1,
        ' without going through App.
        Environment.CurrentDirectory = App.Drive
        Dim d = App.Folder("modes")
        Dim f As New Form1()
        ' mode, file, first page, last page ("" where the script sets none)
        For Each m In {({"01", "a.pdf", "0", "3"}), ({"01", "a3,.pdf", "1", "4"}), ({"02", "a.pdf", "4", ""}), ({"02", "a3,.pdf", "5", ""}),
                       ({"03", "a.pdf", "0", ""}), ({"03", "a3,.pdf", "1", ""}), ({"04", "a.pdf", "0", "1"}), ({"04", "a3,.pdf", "1", "2"})}
            Dim pdfFile = Pdf.Write(Path.Combine(d, m(1)))
            f.docprintmode = m(0)
            f.pdfprint(pdfFile, m(0))
            Dim s = Script(pdfFile)
            ' The regex captures a single digit and yields "" when no match exists, which is how
            ' the empty last-page entries pass. For example, mode 02 with "a3,.pdf" gives first
            ' page 5 and no last page, which is one more than for "a.pdf".
            Assert.Equal(m(2), Regex.Match(s, "firstPage = (\d)").Groups(1).Value)
            Assert.Equal(m(3), Regex.Match(s, "lastPage = (\d)").Groups(1).Value)
            Assert.Contains("this.print(printParams);", s)
        Next
        Dim other = Pdf.Write(Path.Combine(d, "b.pdf"))
        f.docprintmode = "05"
        ' Mode 05 must still create the script file, but leave it empty.
        f.pdfprint(other, "05")
        Assert.Equal("", Script(other))
    End Sub
End Class
