Imports System.Drawing.Printing

''' <summary>The rules that the main window's jobs rest on.</summary>
Public Class Form1RuleTests
    ''' <summary>
    ''' The form is created but never shown or run, so these tests call its methods directly.
    ''' </summary>
    Private ReadOnly f As New Form1()

    <Fact>
    Public Sub PurgeTurnsATitleIntoPartOfAFileName()
        ' "Gene: A/B test?" loses ":", "/" and "?", and its spaces become hyphens.
        Assert.Equal("Gene-AB-test", f.purge("Gene: A/B test?"))
        ' Runs of hyphens and spaces fold into one hyphen, and leading ones go.
        Assert.Equal("a-b", f.purge("--a  -  b"))
        Assert.Equal("", f.purge("untitled"))
        ' An 80-character title is cut to 70.
        Assert.Equal(New String("x"c, 70), f.purge(New String("x"c, 80)))
    End Sub

    <Fact>
    Public Sub NixisRejectsMarkersAndLayoutWords()
        ' nixis returns 1 to reject. The same text can be rejected under one second argument and
        ' kept under another, as "doi:" is with 0 and 2.
        Assert.Equal(1, f.nixis("doi:10.1000/182", 0))
        Assert.Equal(1, f.nixis("logo.eps", 1))
        Assert.Equal(1, f.nixis("Main", 0))
        Assert.Equal(1, f.nixis("Figure 3: mice", 0))
        Assert.Equal(0, f.nixis("Interleukin 35 in mice", 0))
        Assert.Equal(0, f.nixis("doi:10.1000/182", 2))
    End Sub

    <Fact>
    Public Sub AnasavepdfFindsTitlesAndKeepsTheNameTail()
        Dim d = App.Folder("rules")
        ' The "Microsoft Word - " title is passed over, so the XMP title names the file.
        Pdf.Write(Path.Combine(d, "11111111.pdf"), "Microsoft Word - draft.doc", "Real title")
        ' A name that is not a bare PMID keeps its tail "name-0123456789" behind the new title.
        Pdf.Write(Path.Combine(d, "Some-long-old-name-0123456789.pdf"), "Tail")
        Pdf.Write(Path.Combine(d, "44444444.pdf"), "Twin")
        ' The name 44444444.pdf would become is taken, so 44444444.pdf stays as it is.
        Pdf.Write(Path.Combine(d, "Twin44444444.pdf"))
        ' "Abstract" is left out of the name, and "in dogs" comes before "Cancer".
        Pdf.Write(Path.Combine(d, "55555555.pdf"), body:="BT /T1_3 1 Tf (Cancer )Tj (Abstract)Tj (in dogs)Tj ET" & vbLf & "BT /F2 1 Tf (To order reprints of this article or to subscribe to the journal, contac\)Tj ET")
        App.ClickAndPick(Function(form) form.Button9, Path.Combine(d, "11111111.pdf"))
        Assert.Equal({"44444444.pdf", "Real-title11111111.pdf", "Tail-name-0123456789.pdf", "Twin44444444.pdf", "in-dogs-Cancer-555555553,.pdf"},
                     App.Names(d))
    End Sub

    <Fact>
    Public Sub PrintaSplitsTextIntoRowsAtLineFeeds()
        ' printa returns the next free row index: three rows from a fresh form give 4.
        Assert.Equal(4, f.printa("one" & vbLf & "two" & vbLf & "three", "Arial", "12", "0", "1", 10, 50, 700, 1000, 2))
        Assert.Equal({"one", "two", "three"}, {f.printarray(1, 1), f.printarray(2, 1), f.printarray(3, 1)})
        ' Only the first row keeps y 50. Split-off rows get -1, the value the pads test passes to
        ' place a row below the one before.
        Assert.Equal({"50", "-1", "-1"}, {f.printarray(1, 7), f.printarray(2, 7), f.printarray(3, 7)})
        Assert.Equal({"Arial", "700", "2"}, {f.printarray(3, 2), f.printarray(3, 8), f.printarray(3, 10)})
        ' A line feed at the very start is no split point.
        Assert.Equal(5, f.printa(vbLf & "four", "Arial", "12", "0", "1", 10, 50, 700, 1000, 1))
        ' Rows are appended, so this call fills row 4 after the earlier three.
        Assert.Equal(vbLf & "four", f.printarray(4, 1))
    End Sub

    <Fact>
    Public Sub PrintPageWrapsARowAndGoesOnOnTheNextPage()
        Dim text = String.Join(" ", Enumerable.Repeat("word", 300))
        ' All 300 words go into one row, which the page must wrap.
        f.printa(text, "Arial", "10", "0", "1", 10, 10, 300, 1000, 1)
        Using bmp As New Bitmap(850, 1100), g = Graphics.FromImage(bmp)
            Dim e As New PrintPageEventArgs(g, New Rectangle(0, 0, 400, 200), New Rectangle(0, 0, 850, 1100), Nothing)
            f.dtp_PrintPage(Nothing, e)
            Assert.True(e.HasMorePages)
            ' Thirteen lines, 15 apart from y 10, fit above 200; the rest of the row waits.
            Assert.Equal(205, f.printcursory0)
            ' Row 1 is not finished, so the next page starts on it again.
            Assert.Equal(1, f.printarrayline0)
            Dim rest As String = f.printarray(1, 1)
            Assert.StartsWith("word", rest)
            ' The row now holds only the unprinted tail of the text.
            Assert.True(rest.Length < text.Length - 13 * 10 AndAlso text.EndsWith(rest.TrimEnd()))

            ' A page 5000 high has room for the rest, so printing ends and the row pointer moves
            ' past row 1.
            e = New PrintPageEventArgs(g, New Rectangle(0, 0, 400, 5000), New Rectangle(0, 0, 850, 1100), Nothing)
            f.dtp_PrintPage(Nothing, e)
            Assert.False(e.HasMorePages)
            Assert.Equal(2, f.printarrayline0)
        End Using
    End Sub

    <Fact>
    Public Sub PrintPagePadsToTheMinimumLinesAndContinuesBelow()
        ' The last argument, 3, pads "short" to three lines.
        f.printa("short", "Arial", "10", "0", "1", 10, 10, 700, 1000, 3)
        ' y -1 places "next" straight below the row before it.
        f.printa("next", "Arial", "10", "0", "1", 10, -1, 700, 1000, 1)
        Using bmp As New Bitmap(850, 1100), g = Graphics.FromImage(bmp)
            Dim e As New PrintPageEventArgs(g, New Rectangle(0, 0, 400, 1000), New Rectangle(0, 0, 850, 1100), Nothing)
            f.dtp_PrintPage(Nothing, e)
            Assert.False(e.HasMorePages)
            ' "short" takes three lines (10 to 55), "next" one more below it.
            Assert.Equal(70, f.printcursory0)
            ' Both rows are done, so the pointer stands at row 3.
            Assert.Equal(3, f.printarrayline0)
        End Using
    End Sub
End Class
