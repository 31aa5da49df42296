Imports MyProject = PMID_onto_PDF_using_PDF_XChange.My.MyProject

''' <summary>The main window's own jobs, each driven as a user drives it.</summary>
Public Class Form1JobTests

    ''' <summary>
    ''' Page text with no /Title or XMP title: the /T1_1 block holds two title pieces and the /F2
    ''' block a subscribing line, so any name must come from the page text. The expected name puts
    ''' the second piece first and adds "3," after the PMID.
    ''' </summary>
    Private Const Subscribing As String = "BT /T1_1 1 Tf (Lung fibrosis )Tj (in old mice)Tj ET" & vbLf & "BT /F2 1 Tf (Information about subscribing to )Tj ET"

    <Fact>
    Public Sub AutoRenamesEveryPaperAfterItsTitles()
        ' Folder deletes and remakes the folder, so names renamed on an earlier run cannot satisfy
        ' the asserts.
        Dim d = App.Folder("auto")
        Pdf.Write(Path.Combine(d, "12345678.pdf"), "Interleukin 35: a review", "IL-35 [in] mice?")
        Pdf.Write(Path.Combine(d, "23456789.pdf"), body:=Subscribing)
        ' Only 12345678.pdf is picked, but both files are expected renamed, so Button9 works on
        ' the picked file's whole folder.
        App.ClickAndPick(Function(form) form.Button9, Path.Combine(d, "12345678.pdf"))
        ' Automatically the /Title comes before the XMP title, unlike the per-hand job. ":", "[",
        ' "]" and "?" are dropped and spaces become hyphens.
        Assert.True(File.Exists(Path.Combine(d, "Interleukin-35-a-review-IL-35-in-mice12345678.pdf")))
        Assert.True(File.Exists(Path.Combine(d, "in-old-mice-Lung-fibrosis-234567893,.pdf")))
    End Sub

    <Fact>
    Public Sub PerHandRenamesAsForm3Says()
        Dim d = App.Folder("perhand")
        Pdf.Write(Path.Combine(d, "11111111.pdf"), "Saved title", "Saved from XMP")
        Pdf.Write(Path.Combine(d, "22222222.pdf"), "Broken title")
        Pdf.Write(Path.Combine(d, "33333333.pdf"), "Copied title")
        Pdf.Write(Path.Combine(d, "44444444.pdf"), "Closed title")
        ' A test-owned App stays open while Form3 is answered; ClickAndPick would dispose it after
        ' the click.
        Using app As New App()
            ' Clipboard calls need an STA thread, which the program's thread is.
            app.Ui(Function()
                       Clipboard.SetText("From the clipboard")
                       Return 0
                   End Function)
            ' Click only queues the handler, so the loop below can answer Form3 while the handler
            ' still runs.
            Dim c = app.Click(Function() app.Form.Button8)
            Xdo.Open(Path.Combine(d, "11111111.pdf"))
            Dim proposal = ""
            ' There is one pass per paper. The order is not assumed; the proposal text tells which
            ' paper is shown.
            For i = 1 To 4
                Dim last = proposal
                ' Each of the four titles contains "title". Requiring a change from the previous
                ' proposal keeps one proposal from being answered twice.
                While Not proposal.Contains("title") OrElse proposal = last
                    Threading.Thread.Sleep(300)
                    ' Form3's box is read on the program's thread; "" is read while Form3 is
                    ' hidden.
                    proposal = app.Ui(Function() If(MyProject.Forms.Form3.Visible, MyProject.Forms.Form3.TextBox1.Text, ""))
                End While
                ' Per hand, the XMP titles come first.
                If proposal.Contains("Saved") Then Assert.Equal("    Saved-from-XMP" & vbCrLf & "    Saved-title" & vbCrLf, proposal)
                app.Ui(Function()
                           Dim f3 = MyProject.Forms.Form3
                           ' Button2 on the "Broken" paper gives the name ERROR22222222.pdf.
                           If proposal.Contains("Broken") Then f3.Button2.PerformClick()
                           ' Button3 then Button4 on the "Copied" paper take the name from the
                           ' clipboard text set above.
                           If proposal.Contains("Copied") Then
                               f3.Button3.PerformClick()
                               f3.Button4.PerformClick()
                           End If
                           ' Closing Form3, which gives Cancel, leaves the paper as it is.
                           If proposal.Contains("Closed") Then f3.DialogResult = DialogResult.Cancel Else f3.Button1.PerformClick()
                           Return 0
                       End Function)
            Next
            ' Await rethrows any exception the click handler raised.
            c.Await()
        End Using
        ' In ordinal order, digits sort before upper-case letters, so the untouched 44444444.pdf
        ' comes first.
        Assert.Equal({"44444444.pdf", "ERROR22222222.pdf", "From-the-clipboard333333333,.pdf", "Saved-from-XMP-Saved-title11111111.pdf"},
                     App.Names(d))
    End Sub

    <Fact>
    Public Sub PrintsTheDirectoryListing()
        Dim d = App.Folder("listing")
        ' Each of the 45 names is long enough to wrap onto a second printed line.
        Dim names = Enumerable.Range(1, 45).Select(Function(i) "Paper-number-" & i & "-with-a-title-long-enough-to-wrap-onto-a-second-line-of-the-page-" & (10000000 + i) & ".pdf").ToArray()
        For Each n In names
            Pdf.Write(Path.Combine(d, n), "x")
        Next
        Dim out = Path.Combine(Environment.GetEnvironmentVariable("HOME"), "PDF")
        ' The print output folder is cleared, so only a PDF printed by this run is found.
        If Directory.Exists(out) Then Directory.Delete(out, True)
        App.ClickAndPick(Function(form) form.Button3, Path.Combine(d, names(0)))
        Dim printed = ""
        For i = 1 To 60
            ' The loop polls for up to 60 seconds. Once a PDF appears, one more second lets its
            ' writing finish before it is read.
            If Directory.Exists(out) AndAlso Directory.GetFiles(out, "*.pdf").Length > 0 Then
                Threading.Thread.Sleep(1000)
                printed = Directory.GetFiles(out, "*.pdf")(0)
                Exit For
            End If
            Threading.Thread.Sleep(1000)
        Next
        Assert.NotEqual("", printed)
        Dim text = App.Sh("pdftotext", "-layout """ & printed & """ -")
        Assert.Contains(d & "/", text)
        For Each n In names
            ' Only the first 30 characters are checked, because the rest of each name wraps to the
            ' next line.
            Assert.Contains("---- " & n.Substring(0, 30), text)
        Next
        ' The 45 wrapped entries must fill exactly two pages.
        Assert.Matches("Pages: +2\n", App.Sh("pdfinfo", """" & printed & """"))
    End Sub

    <Fact>
    Public Sub SelectsThePrintFormat()
        Using app As New App()
            ' Button6 puts ListBox1 into "printoption" mode; picking an entry then sets
            ' docprintmode and moves to "printout".
            app.Click(Function() app.Form.Button6).Await()
            Assert.Equal("printoption", app.Ui(Function() app.Form.lb1mode))
            app.Ui(Function()
                       app.Form.ListBox1.SelectedIndex = 3
                       Return 0
                   End Function)
            ' Index 3 gives "04".
            Assert.Equal("04", app.Ui(Function() app.Form.docprintmode))
            Assert.Equal("printout", app.Ui(Function() app.Form.lb1mode))
        End Using
    End Sub

    <Fact>
    Public Sub PutsTheUnicodeTableOnTheClipboard()
        Using app As New App()
            app.Click(Function() app.Form.Button7).Await()
            ' xclip prints the clipboard's text.
            Dim table = App.Sh("xclip", "-o -selection clipboard")
            Assert.StartsWith("{{uctab}}", table)
            Assert.Contains("|<b>&#xF0000;</b> ||&#x<span></span>F0000;", table)
            Assert.Contains("|<b>&#xF0FFF;</b> ||&#x<span></span>F0FFF;", table)
            Assert.EndsWith("|}", table)
            ' Splitting on "|-" gives one piece more than there are separators. 4097 pieces means
            ' 4096 rows, one per code point from F0000 to F0FFF (0x1000 values).
            Assert.Equal(4097, table.Split({"|-"}, StringSplitOptions.None).Length)
        End Using
    End Sub

    <Fact>
    Public Sub CancelledPickLeavesThePapersAlone()
        Using app As New App()
            ' Each of these six buttons opens an Open dialog; Escape cancels it.
            For Each button In {app.Form.Button1, app.Form.Button2, app.Form.Button3, app.Form.Button4, app.Form.Button8, app.Form.Button9}
                Dim c = app.Click(Function() button)
                Xdo.WaitFor("Open")
                App.Sh("xdotool", "key Escape")
                c.Await(20)
            Next
            ' No cancelled pick may leave an entry in ListBox1.
            Assert.Equal(0, app.Ui(Function() app.Form.ListBox1.Items.Count))
        End Using
    End Sub

    <Fact>
    Public Sub OpensItsWindows()
        Using app As New App()
            ' Form2 is already visible once the program has started.
            Assert.True(app.Ui(Function() MyProject.Forms.Form2.Visible))
            Dim c = app.Click(Function() app.Form.Button10)
            ' Button10 opens a prompt named "99999999", which is answered with an empty Return.
            Xdo.WaitFor("99999999")
            Xdo.Type("")
            c.Await()
            app.Click(Function() app.Form.Button5).Await()
            app.Click(Function() app.Form.Button11).Await()
            Assert.True(app.Ui(Function() MyProject.Forms.Form4.Visible AndAlso MyProject.Forms.Form5.Visible AndAlso MyProject.Forms.Form6.Visible))
        End Using
    End Sub
End Class
