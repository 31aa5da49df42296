' Drives a PDF viewer from one form: for each PDF in a chosen folder it writes a small JavaScript
' file into a TESTDIR subfolder and starts PDFXCview.exe with /runjs on that script and the PDF,
' either to stamp annotations or to print chosen page ranges. A file whose name contains 3, before
' .pdf is treated as having one extra leading page, so every generated script moves its pages one
' later for it. A separate print path queues formatted text rows in printarray through printa, and
' printout then lets dtp_PrintPage draw them with word wrap across pages, resuming at
' printarrayline0. anasavepdf renames PDFs by searching their raw text for titles, dropping
' fragments with nixis and cleaning them with purge. The long loops run on the form's thread, so
' status goes through ttx and ttxe with an explicit Refresh, and waits use the busy loop in
' timmer.
Imports System.IO
Imports System.Text
Imports Microsoft.Win32
Imports System.Drawing.Printing

Public Class Form1
    Public Event OutputDataReceived As DataReceivedEventHandler
    Public outLine As System.Diagnostics.DataReceivedEventArgs
    Public listfolder As String
    ''' <summary>
    ''' Queue of print rows shared by printa and dtp_PrintPage; row 0 and column 0 stay empty.
    ''' Columns: 1 text, 2 font name, 3 size, 4 FontStyle value, 5 colour, 6 left x, 7 top y (-1
    ''' continues at the print cursor), 8 right x for wrapping, 9 second y, 10 minimum line count.
    ''' </summary>
    Public printarray(100000, 10) As String
    ''' <summary>
    ''' Next free row; printa advances it, and dtp_PrintPage prints up to the row before it.
    ''' </summary>
    Public printarrayline As Integer = 1
    ''' <summary>
    ''' First row not yet printed; dtp_PrintPage moves it forward, so rows already on paper are
    ''' skipped by the next print job.
    ''' </summary>
    Public printarrayline0 As Integer = 1
    Public Printpagesettings As Drawing.Printing.PageSettings

    ''' <summary>
    ''' Vertical position after the last drawn line, used for rows whose top y is -1; printout sets
    ''' both cursor values back to 0.
    ''' </summary>
    Public printcursory0 As Integer = 0
    Public printcursorx0 As Integer = 0

    ''' <summary>
    ''' Its pages are drawn by dtp_PrintPage; printout starts a job on it.
    ''' </summary>
    Public WithEvents dtp As New PrintDocument

    ''' <summary>
    ''' Two-character print mode read by pdfprint, 01 to 04, chosen from the option list that
    ''' Button6 fills.
    ''' </summary>
    Public docprintmode = "01"
    ''' <summary>
    ''' Decides what a ListBox1 click does: print the clicked file (printout) or choose the print
    ''' mode (printoption).
    ''' </summary>
    Public lb1mode = "printout"

    ''' <summary>
    ''' Starts the print queue empty and the cursor at the top, then opens Form2 next to this form.
    ''' </summary>
    Private Sub Form1_Load(sender As Object, e As EventArgs) Handles MyBase.Load
        dtp.Dispose()
        Array.Clear(printarray, 1, printarrayline)
        printarrayline = 1
        printarrayline0 = 1
        printcursory0 = 0
        printcursorx0 = 0
        Form2.Show()
    End Sub

    ''' <summary>
    ''' Stamps every PDF in a folder that was not written after the chosen file with annotations
    ''' (path and name, the user's note, and for short names the name in the font named Free 3 of 9
    ''' Regular) and has the viewer save it. Passes repeat until one hands over as many files as the
    ''' pass before, because a file the viewer has saved gets a newer write time and drops out of
    ''' the next pass.
    ''' </summary>
    Private Sub Button1_Click(sender As Object, e As EventArgs) Handles Button1.Click
        Dim dstart As Date
        Dim dend As Date
        Dim nofi As Integer
        Dim outtx1 As String
        Dim trackpdf As String
        Dim objshell As String
        Dim trackpdfi As String
        Dim dp1, rn1, rn2 As String
        Dim txt1 As String
        Dim txt As String
        Dim aa As Integer
        Dim bb As Integer
        Dim errnofi As Integer
        Dim bak As String

        trackpdf = ""
        trackpdfi = ""
        rn2 = ""
        txt1 = ""
        txt = "modified"

        ttx("(1) open the folder which you want to tag" + vbCrLf + "(2) sort the files by date" + vbCrLf + "(3) select the newest PDF [which has not been marked, yet]" + vbCrLf + "===> all 'older' PDF's will be tagged now with filename and your comments")
        ' The chosen file fixes both the folder and the cut-off time; cancel returns an empty path
        ' and ends here.
        dp1 = indirfull("c:\", "All PDFs|*.pdf")
        If dp1 = "" Then Exit Sub
        ' nofi + 1 keeps the trailing separator in rn1, so names can be appended directly.
        nofi = dp1.LastIndexOf(IO.Path.DirectorySeparatorChar)
        rn1 = dp1.Substring(0, nofi + 1)
        bak = dp1.Substring(nofi + 1)

        aa = 0
        bb = -1
        errnofi = 0
        ' Going through ToString and back to Date drops any fraction of a second; dend below is
        ' cut the same way, so the chosen file itself passes the >= test.
        dstart = CType(My.Computer.FileSystem.GetFileInfo(dp1).LastWriteTime.ToString, Date)
        Dim txt4 As String
        txt4 = InputBox("Note wich appears on all documents page 2")
        txt4 = txt4.Replace("\", "\\").Replace("""", "\""").Replace("§", "\u00A7")
        macdir(rn1 & "\TESTDIR")

        ' txt keeps the value modified, so the loop ends only through errnofi when a pass makes no
        ' progress.
        While txt = "modified" And errnofi = 0
            For Each foundFile As String In My.Computer.FileSystem.GetFiles(rn1)
                nofi = foundFile.LastIndexOf(IO.Path.DirectorySeparatorChar)
                rn2 = foundFile.Substring(0, nofi + 1)
                bak = foundFile.Substring(nofi + 1)
                dend = CType(My.Computer.FileSystem.GetFileInfo(foundFile).LastWriteTime.ToString, Date)
                ' Only files last written at or before the chosen file's time are handled; files
                ' the viewer saved since then are newer and are skipped.
                If dstart >= dend Then
                    txt = "modified"
                    ' Built from the full original name before bak is shortened below; its
                    ' backslashes become slashes inside the script.
                    outtx1 = rn2 & "   " & bak

                    ' Example: report,3.pdf becomes report here and REPORT after the loop, which
                    ' turns a to z into capitals.
                    bak = bak.Replace(",3.pdf", "")
                    bak = bak.Replace(".pdf", "")
                    For i = 97 To 122
                        bak = bak.Replace(Chr(i), Chr(i - 32))
                    Next

                    ' Any file whose path contains .pdf counts as a PDF and is counted in aa.
                    If InStr(foundFile, ".pdf") > 0 Then
                        aa = aa + 1
                        TextBox1.Text = aa & " - " & foundFile
                        TextBox1.Refresh()
                        txt1 = ""
                        ' The script first deletes every annotation on pages 0 and 1, so stamps
                        ' from an earlier run are removed before the new ones are added.
                        txt1 = txt1 & "var annots = this.getAnnots({ nPage:0 }); "
                        txt1 = txt1 & "for (var i = 0; i < annots.length; i++) "
                        txt1 = txt1 & " annots[i].destroy();"

                        txt1 = txt1 & "var annots = this.getAnnots({ nPage:1 }); "
                        txt1 = txt1 & "for (var i = 0; i < annots.length; i++) "
                        txt1 = txt1 & " annots[i].destroy();"

                        ' Only names of at most 8 characters, after the changes above, get the two
                        ' asterisk-wrapped name stamps: one with rotate 90 on page 1 and one on
                        ' page 0.
                        If Len(bak) < 9 Then
                            txt1 = txt1 & "for (var p = 0; p < 1; p++) "
                            txt1 = txt1 & "{  "
                            txt1 = txt1 & "var annot4 = this.addAnnot({ "
                            txt1 = txt1 & "name: §annot4name§, "
                            txt1 = txt1 & "page: 1, "
                            txt1 = txt1 & "type: §FreeText§, "
                            txt1 = txt1 & "rect : [525,350,560,500], "
                            txt1 = txt1 & "textSize : 32, "
                            txt1 = txt1 & "textFont : §Free 3 of 9 Regular§, "
                            txt1 = txt1 & "rotate: 90, "
                            txt1 = txt1 & "alignment: 1, "
                            txt1 = txt1 & "strokeColor: color.black,"
                            txt1 = txt1 & "fillColor: color.white, "
                            txt1 = txt1 & "contents: §*" & Replace(bak, "§", "\u00A7") & "*§});"
                            txt1 = txt1 & "};"

                            txt1 = txt1 & "for (var p = 0; p < 1; p++) "
                            txt1 = txt1 & "{  "
                            txt1 = txt1 & "var annot5 = this.addAnnot({ "
                            txt1 = txt1 & "name: §annot5name§, "
                            txt1 = txt1 & "page: 0, "
                            txt1 = txt1 & "type: §FreeText§, "
                            txt1 = txt1 & "rect : [25,745,150,770], "
                            txt1 = txt1 & "textSize : 16, "
                            txt1 = txt1 & "textFont : §Free 3 of 9 Regular§, "
                            txt1 = txt1 & "alignment: 1, "
                            txt1 = txt1 & "strokeColor: color.black,"
                            txt1 = txt1 & "fillColor: color.white, "
                            txt1 = txt1 & "contents: §*" & Replace(bak, "§", "\u00A7") & "*§});"
                            txt1 = txt1 & "};"

                        End If

                        txt1 = txt1 & "$titi=this.info.title;"
                        txt1 = txt1 & "for (var p = 0; p < 1; p++) "
                        txt1 = txt1 & "{  "
                        txt1 = txt1 & "var annot6 = this.addAnnot({ "
                        txt1 = txt1 & "name: §annot6name§, "
                        txt1 = txt1 & "page: 0, "
                        txt1 = txt1 & "type: §FreeText§, "
                        txt1 = txt1 & "rect : [150,745,580,770], "
                        txt1 = txt1 & "textSize : 12, "
                        txt1 = txt1 & "textFont : font.Helv, "
                        txt1 = txt1 & "strokeColor: color.black,"
                        txt1 = txt1 & "fillColor: color.transparent, "
                        txt1 = txt1 & "contents: §" & Replace(Replace(outtx1, "\", "/"), "§", "\u00A7") & "§});"
                        txt1 = txt1 & "};"

                        txt1 = txt1 & "for (var p = 0; p < 1; p++) "
                        txt1 = txt1 & "{  "
                        txt1 = txt1 & "var annot2 = this.addAnnot({ "
                        txt1 = txt1 & "name: §annot2name§, "
                        txt1 = txt1 & "page: 1, "
                        txt1 = txt1 & "type: §FreeText§, "
                        txt1 = txt1 & "rect : [25,10,580,30], "
                        txt1 = txt1 & "textSize : 16, "
                        txt1 = txt1 & "textFont : font.Helv, "
                        txt1 = txt1 & "strokeColor: color.black,"
                        txt1 = txt1 & "fillColor: color.transparent, "
                        ' The note was already escaped after the InputBox, so it goes in
                        ' unchanged.
                        txt1 = txt1 & "contents: §" & txt4 & "§});"
                        txt1 = txt1 & "};"

                        txt1 = txt1 & "for (var p = 0; p < 1; p++) "
                        txt1 = txt1 & "{  "
                        txt1 = txt1 & "var annot1 = this.addAnnot({ "
                        txt1 = txt1 & "name: §annot1name§, "
                        txt1 = txt1 & "page: 0, "
                        txt1 = txt1 & "type: §FreeText§, "
                        txt1 = txt1 & "rect : [25,10,580,40], "
                        txt1 = txt1 & "textSize : 13, "
                        txt1 = txt1 & "textFont : font.Helv, "
                        txt1 = txt1 & "strokeColor: color.black,"
                        txt1 = txt1 & "fillColor: color.transparent, "
                        txt1 = txt1 & "contents: §" & Replace(Replace(outtx1, "\", "/"), "§", "\u00A7") & "§});"
                        txt1 = txt1 & "};"

                        ' For names containing 3,.pdf the script built so far is thrown away and
                        ' rebuilt with the stamps one page later (note on page 2, path and name on
                        ' page 1); in this case no annotations are deleted and no name stamps are
                        ' added.
                        If InStr(foundFile, "3,.pdf") > 0 Then
                            txt1 = ""
                            txt1 = "for (var p = 0; p < 1; p++) "
                            txt1 = txt1 & "{  "
                            txt1 = txt1 & "var annot2 = this.addAnnot({ "
                            txt1 = txt1 & "name: §annot2name§, "
                            txt1 = txt1 & "page: 2, "
                            txt1 = txt1 & "type: §FreeText§, "
                            txt1 = txt1 & "rect : [25,10,580,30], "
                            txt1 = txt1 & "textSize : 16, "
                            txt1 = txt1 & "textFont : font.Helv, "
                            txt1 = txt1 & "strokeColor: color.black,"
                            txt1 = txt1 & "fillColor: color.white, "
                            txt1 = txt1 & "contents: §" & txt4 & "§});"
                            txt1 = txt1 & "};"

                            txt1 = txt1 & "for (var p = 0; p < 1; p++) "
                            txt1 = txt1 & "{  "
                            txt1 = txt1 & "var annot6 = this.addAnnot({ "
                            txt1 = txt1 & "name: §annot6name§, "
                            txt1 = txt1 & "page: 1, "
                            txt1 = txt1 & "type: §FreeText§, "
                            txt1 = txt1 & "rect : [150,745,580,770], "
                            txt1 = txt1 & "textSize : 12, "
                            txt1 = txt1 & "textFont : font.Helv, "
                            txt1 = txt1 & "strokeColor: color.black,"
                            txt1 = txt1 & "fillColor: color.transparent, "
                            txt1 = txt1 & "contents: §" & Replace(Replace(outtx1, "\", "/"), "§", "\u00A7") & "§});"
                            txt1 = txt1 & "};"

                            txt1 = txt1 & "for (var p = 0; p < 1; p++) "
                            txt1 = txt1 & "{  "
                            txt1 = txt1 & "var annot1 = this.addAnnot({ "
                            txt1 = txt1 & "name: §annot1name§, "
                            txt1 = txt1 & "page: 1, "
                            txt1 = txt1 & "type: §FreeText§, "
                            txt1 = txt1 & "rect : [25,10,580,40], "
                            txt1 = txt1 & "textSize : 13, "
                            txt1 = txt1 & "textFont : font.Helv, "
                            txt1 = txt1 & "strokeColor: color.black,"
                            txt1 = txt1 & "fillColor: color.yellow, "
                            txt1 = txt1 & "contents: §" & Replace(Replace(outtx1, "\", "/"), "§", "\u00A7") & "§});"
                            txt1 = txt1 & "};"

                        End If

                        ' The viewer's Save menu item writes the stamped file back, which gives it
                        ' the newer write time that keeps it out of the next pass.
                        txt1 = txt1 & "app.execMenuItem(§Save§, this);"
                        ' Every § placeholder becomes a double quote here, which is why § in the
                        ' name, path and note was escaped first.
                        txt1 = Replace(txt1, "§", """")
                        ' Script name from the full path without separators, dots and colons, so
                        ' each PDF gets its own script. Example: C:\docs\a.pdf gives Cdocsapdf and
                        ' the file TestJS.Cdocsapdf.txt in TESTDIR.
                        trackpdfi = Replace(foundFile, IO.Path.DirectorySeparatorChar, "")
                        trackpdfi = Replace(trackpdfi, ".", "")
                        trackpdfi = Replace(trackpdfi, ":", "")
                        trackpdf = rn1 & "\TESTDIR\TestJS." & trackpdfi & ".txt"
                        ' If the script cannot be written, prfilestr has already shown the error;
                        ' the file is not counted as handed over in this pass.
                        If prfilestr(trackpdf, txt1) <> "" Then Continue For
                        ' Waits until the clock second changes, at most one second, which spaces
                        ' out the viewer starts.
                        timmer(1)
                        objshell = "C:\Program Files\Tracker Software\PDF Viewer\PDFXCview.exe /runjs """ & trackpdf & """ """ & foundFile & """"
                        ' Shell returns without waiting for the viewer, which starts
                        ' minimized with focus. Files are handed over faster than they are saved,
                        ' hence the long pause after each pass.
                        Shell(objshell, AppWinStyle.MinimizedFocus)
                    End If
                End If
            Next

            ' Equal counts mean the last pass changed nothing, so the loop stops; bb starts at -1,
            ' so a second pass always follows the first. Otherwise it waits 50 second changes for
            ' the viewer to finish saving.
            If aa = bb Then
                errnofi = 1
            Else
                ttx("60 seconds delay loop")
                ttxe(aa & " files transmitted to pdfxcview.exe")
                timmer(50)
            End If
            bb = aa
            aa = 0
        End While

        ' bb now holds the number of PDFs still not newer than the cut-off, so 0 means every file
        ' was saved.
        If bb = 0 Then
            ttx("All PDFs carry file names and your common comment at the base line of page1 and page2")
        Else
            ttx(bb & " PDFs could not be edited by this program.")
            ttxe("The other PDFs carry file names and your common comment at the base line of page1 and page2")
        End If

    End Sub
    ''' <summary>
    ''' Prints every PDF in a chosen folder with the current print mode. Each file, PDF or not,
    ''' waits 12 second changes first, because pdfprint starts the viewer without waiting for it,
    ''' and every 100 files an InputBox pauses the run until confirmed.
    ''' </summary>
    Private Sub Button2_Click(sender As Object, e As EventArgs) Handles Button2.Click
        Dim bb As Integer

        bb = 0
        Dim dp1 As String
        dp1 = indirpathname("c:\", "All PDFs|*.pdf")
        If dp1 = "" Then Exit Sub

        For Each foundFile As String In My.Computer.FileSystem.GetFiles(dp1)
            bb = bb + 1
            timmer(12)

            If InStr(foundFile, ".pdf") > 1 Then
                pdfprint(foundFile, docprintmode)
            End If

            If bb = 100 Then
                bb = 0
                InputBox("To print the next 100 PDF's, press Enter/OK")
            End If
        Next
        TextBox1.Text = "*talvorio fertig"
        TextBox1.Refresh()
    End Sub

    ''' <summary>
    ''' Adds the PDF names of a chosen folder to ListBox1 so that a click prints one; entries
    ''' already in the list are kept.
    ''' </summary>
    Private Sub Button4_Click(sender As Object, e As EventArgs) Handles Button4.Click
        Dim foundFile As String
        Dim folderName As String
        Dim fileName As String
        Dim nofi As Integer

        ttx("Click a random file to select the appropriate Directory.")
        folderName = indirpathname("c:\", "All PDFs|*.pdf")
        If folderName = "" Then Exit Sub
        listfolder = folderName

        ' Lists only the file names. The folder, with its trailing backslash, stays in listfolder so
        ' a click in the list can rebuild the full path.
        For Each foundFile In My.Computer.FileSystem.GetFiles(folderName)
            nofi = foundFile.LastIndexOf(IO.Path.DirectorySeparatorChar)
            folderName = foundFile.Substring(0, nofi + 1)
            fileName = foundFile.Substring(nofi + 1)
            If InStr(foundFile, ".pdf") > 1 Then
                ListBox1.Items.Add(fileName)
            End If
        Next

    End Sub
    ''' <summary>
    ''' Writes a print script for one PDF and starts the viewer on it without waiting. The page
    ''' range depends on docprintmode, and for a name with 3,.pdf every range starts one page later;
    ''' pages in the scripts count from 0. A failed script write ends the function before the viewer
    ''' starts.
    ''' </summary>
    Function pdfprint(fileName As String, pdftyp As String)
        Dim rn1 As String
        Dim nofi As String
        Dim objshell As String
        Dim outtx3 As String
        Dim trackpdf As String
        Dim trackpdfi As String
        Dim txt1 As String

        txt1 = ""
        rn1 = ""
        objshell = ""
        outtx3 = ""
        trackpdfi = ""

        nofi = fileName.LastIndexOf(IO.Path.DirectorySeparatorChar)
        rn1 = fileName.Substring(0, nofi + 1)
        macdir(rn1 & "\TESTDIR")
        ' For a docprintmode other than 01 to 04 the script stays empty but is still written and
        ' run.
        If InStr(fileName, ".pdf") > 0 Then

            ' Mode 01 prints from the first page; a document of more than 12 pages prints only
            ' pages 0 to 3. Example: 20 pages print 4, 10 pages print all 10.
            If docprintmode = "01" Then
                TextBox1.Text = fileName
                TextBox1.Refresh()
                txt1 = ""
                txt1 = txt1 & "printParams = this.getPrintParams(); "
                txt1 = txt1 & "printParams.interactive = printParams.constants.interactionLevel.automatic; "
                txt1 = txt1 & "printParams.firstPage = 0; "
                txt1 = txt1 & "if ( this.numPages > 12 ) { printParams.lastPage = 3; } "
                txt1 = txt1 & "printParams.pageHandling = printParams.constants.handling.none; "
                ' If the media box's second entry is over 844 or its third over 660, pages are
                ' scaled to fit; otherwise they print at actual size. The box is read once for the
                ' whole document.
                txt1 = txt1 & "var rCrop = this.getPageBox(§Media§); "
                txt1 = txt1 & "if ( rCrop[1] > 844 ) {printParams.pageHandling = printParams.constants.handling.fit; } "
                txt1 = txt1 & "if ( rCrop[2] > 660 ) {printParams.pageHandling = printParams.constants.handling.fit; } "
                txt1 = txt1 & "this.print(printParams); "
                ' closeDoc(true) closes each open document in the viewer without saving.
                txt1 = txt1 & "var d = this.activeDocs;"
                txt1 = txt1 & "for (var i=0; i < d.length; i+=1) {"
                txt1 = txt1 & "d[i].closeDoc(true); }"

                ' The 3, variant starts at page 1, and its limit applies above 13 pages, stopping
                ' at page 4.
                If InStr(fileName, "3,.pdf") > 0 Then
                    txt1 = ""
                    txt1 = txt1 & "printParams = this.getPrintParams();"
                    txt1 = txt1 & "printParams.interactive = printParams.constants.interactionLevel.automatic;"
                    txt1 = txt1 & "printParams.firstPage = 1;"
                    txt1 = txt1 & "if ( this.numPages > 13 ) { printParams.lastPage = 4; } "
                    txt1 = txt1 & "printParams.pageHandling = printParams.constants.handling.none;"
                    txt1 = txt1 & "var rCrop = this.getPageBox(§Media§); "
                    txt1 = txt1 & "if ( rCrop[1] > 844 ) {printParams.pageHandling = printParams.constants.handling.fit; } "
                    txt1 = txt1 & "if ( rCrop[2] > 660 ) {printParams.pageHandling = printParams.constants.handling.fit; } "
                    txt1 = txt1 & "this.print(printParams); "
                    txt1 = txt1 & "var d = this.activeDocs;"
                    txt1 = txt1 & "for (var i=0; i < d.length; i+=1) {"
                    txt1 = txt1 & "d[i].closeDoc(true); }"
                End If
                txt1 = Replace(txt1, "§", """")
            End If

            ' Mode 02 prints from page 4 to the end (page 5 for 3, names) at actual size; the
            ' plain variant closes only this document.
            If docprintmode = "02" Then
                TextBox1.Text = fileName
                TextBox1.Refresh()
                txt1 = ""
                txt1 = txt1 & "printParams = this.getPrintParams();"
                txt1 = txt1 & "printParams.interactive = printParams.constants.interactionLevel.automatic;"
                txt1 = txt1 & "printParams.firstPage = 4;  "
                txt1 = txt1 & "printParams.pageHandling = printParams.constants.handling.none;"
                txt1 = txt1 & "this.print(printParams); "
                txt1 = txt1 & "this.closeDoc(true); "

                If InStr(fileName, "3,.pdf") > 0 Then
                    txt1 = ""
                    txt1 = txt1 & "printParams = this.getPrintParams();"
                    txt1 = txt1 & "printParams.interactive = printParams.constants.interactionLevel.automatic;"
                    txt1 = txt1 & "printParams.firstPage = 5; "
                    txt1 = txt1 & "printParams.pageHandling = printParams.constants.handling.none;"
                    txt1 = txt1 & "this.print(printParams); "
                    txt1 = txt1 & "var d = this.activeDocs;"
                    txt1 = txt1 & "for (var i=0; i < d.length; i+=1) {"
                    txt1 = txt1 & "d[i].closeDoc(true); }"
                End If
                txt1 = Replace(txt1, "§", """")
            End If

            ' Mode 03 prints the whole document from page 0 (page 1 for 3, names) at actual size.
            If docprintmode = "03" Then
                TextBox1.Text = fileName
                TextBox1.Refresh()
                txt1 = ""
                txt1 = txt1 & "printParams = this.getPrintParams();"
                txt1 = txt1 & "printParams.interactive = printParams.constants.interactionLevel.automatic;"
                txt1 = txt1 & "printParams.firstPage = 0;  "
                txt1 = txt1 & "printParams.pageHandling = printParams.constants.handling.none;"
                txt1 = txt1 & "this.print(printParams); "
                txt1 = txt1 & "this.closeDoc(true); "

                If InStr(fileName, "3,.pdf") > 0 Then
                    txt1 = ""
                    txt1 = txt1 & "printParams = this.getPrintParams();"
                    txt1 = txt1 & "printParams.interactive = printParams.constants.interactionLevel.automatic;"
                    txt1 = txt1 & "printParams.firstPage = 1; "
                    txt1 = txt1 & "printParams.pageHandling = printParams.constants.handling.none;"
                    txt1 = txt1 & "this.print(printParams); "
                    txt1 = txt1 & "var d = this.activeDocs;"
                    txt1 = txt1 & "for (var i=0; i < d.length; i+=1) {"
                    txt1 = txt1 & "d[i].closeDoc(true); }"
                End If
                txt1 = Replace(txt1, "§", """")
            End If

            ' Mode 04 prints pages 0 and 1 (1 and 2 for 3, names), fitted under the same media box
            ' test as mode 01.
            If docprintmode = "04" Then
                TextBox1.Text = fileName
                TextBox1.Refresh()
                txt1 = ""
                txt1 = txt1 & "printParams = this.getPrintParams(); "
                txt1 = txt1 & "printParams.interactive = printParams.constants.interactionLevel.automatic; "
                txt1 = txt1 & "printParams.firstPage = 0; "
                txt1 = txt1 & "printParams.lastPage = 1; "
                txt1 = txt1 & "printParams.pageHandling = printParams.constants.handling.none; "
                txt1 = txt1 & "var rCrop = this.getPageBox(§Media§); "
                txt1 = txt1 & "if ( rCrop[1] > 844 ) {printParams.pageHandling = printParams.constants.handling.fit; } "
                txt1 = txt1 & "if ( rCrop[2] > 660 ) {printParams.pageHandling = printParams.constants.handling.fit; } "
                txt1 = txt1 & "this.print(printParams); "
                txt1 = txt1 & "var d = this.activeDocs;"
                txt1 = txt1 & "for (var i=0; i < d.length; i+=1) {"
                txt1 = txt1 & "d[i].closeDoc(true); }"

                If InStr(fileName, "3,.pdf") > 0 Then
                    txt1 = ""
                    txt1 = txt1 & "printParams = this.getPrintParams();"
                    txt1 = txt1 & "printParams.interactive = printParams.constants.interactionLevel.automatic;"
                    txt1 = txt1 & "printParams.firstPage = 1;"
                    txt1 = txt1 & " printParams.lastPage = 2;"
                    txt1 = txt1 & "printParams.pageHandling = printParams.constants.handling.none;"
                    txt1 = txt1 & "var rCrop = this.getPageBox(§Media§); "
                    txt1 = txt1 & "if ( rCrop[1] > 844 ) {printParams.pageHandling = printParams.constants.handling.fit; } "
                    txt1 = txt1 & "if ( rCrop[2] > 660 ) {printParams.pageHandling = printParams.constants.handling.fit; } "
                    txt1 = txt1 & "this.print(printParams); "
                    txt1 = txt1 & "var d = this.activeDocs;"
                    txt1 = txt1 & "for (var i=0; i < d.length; i+=1) {"
                    txt1 = txt1 & "d[i].closeDoc(true); }"
                End If
                txt1 = Replace(txt1, "§", """")
            End If

            ' Same naming as in Button1_Click, so a file's print script overwrites its stamping
            ' script in TESTDIR.
            trackpdfi = Replace(fileName, IO.Path.DirectorySeparatorChar, "")
            trackpdfi = Replace(trackpdfi, ".", "")
            trackpdfi = Replace(trackpdfi, ":", "")

            trackpdf = rn1 & "\TESTDIR\TestJS." & trackpdfi & ".txt"
            If prfilestr(trackpdf, txt1) <> "" Then Exit Function

            objshell = "C:\Program Files\Tracker Software\PDF Viewer\PDFXCview.exe"
            outtx3 = "/runjs """ & trackpdf & """ """ & fileName & """"
            StartConsolenAnwendung(objshell, outtx3)

        End If
    End Function

    ''' <summary>
    ''' Starts the program with its arguments directly, without the shell and without a window, and
    ''' reads its standard output asynchronously into sortOutput. It returns right after the start
    ''' and never waits for the process to end.
    ''' </summary>
    Public Sub StartConsolenAnwendung(ByVal shellstr, ByVal shellpar)

        Dim p As New Process()

        p.StartInfo.FileName = shellstr
        p.StartInfo.Arguments = shellpar
        p.StartInfo.WorkingDirectory = ""
        p.StartInfo.CreateNoWindow = True
        p.StartInfo.UseShellExecute = False
        p.StartInfo.RedirectStandardOutput = True
        p.StartInfo.RedirectStandardInput = True

        ' A fresh buffer for each started process; WriteProcessOutput appends to it.
        sortOutput = New StringBuilder()

        AddHandler p.OutputDataReceived, AddressOf WriteProcessOutput
        p.Start()
        p.BeginOutputReadLine()

    End Sub
    ''' <summary>
    ''' Numbers the collected output lines; it is never reset, so numbering carries on across
    ''' processes.
    ''' </summary>
    Private Shared numOutputLines As Integer = 0
    ''' <summary>
    ''' Runs once per output line, on a thread other than the form's; empty lines and the null that
    ''' marks the end of the stream are skipped. Example: a third line done is appended as a new
    ''' line reading [3] - done.
    ''' </summary>
    Private Shared Sub WriteProcessOutput(ByVal sendingProcess As Object, ByVal outLine As DataReceivedEventArgs)

        If Not String.IsNullOrEmpty(outLine.Data) Then
            numOutputLines += 1

            ' Die folgende Zeile soll zeigen, wie die Bibliothek die Ausgabe behandelt.
            ' Eine Anwendung kann die Ausgabezeilen beliebig anpassen.
            sortOutput.Append(Environment.NewLine + "[" + numOutputLines.ToString() + "] - " + outLine.Data)

        End If
    End Sub

    Private Shared sortOutput As StringBuilder = Nothing
    ''' <summary>
    ''' Prints a listing of a folder: a ruled header with the folder path, then one line per file
    ''' name. Rows are queued with printa (from x 10, wrapping before 700) and printed in one job by
    ''' printout.
    ''' </summary>
    Private Sub Button3_Click(sender As Object, e As EventArgs) Handles Button3.Click
        Dim dp2 As String
        Dim nofi As String
        Dim bak As String
        Dim rn2 As String

        dp2 = indirfull("c:\", "All PDFs|*.pdf")
        If dp2 = "" Then Exit Sub
        nofi = dp2.LastIndexOf(IO.Path.DirectorySeparatorChar)
        rn2 = dp2.Substring(0, nofi + 1)

        ' y -1 continues at the print cursor; only the path line sets y 10. Style 1 is
        ' FontStyle.Bold, size 14, and each row takes at least one line.
        printa("================================================================", "Courier New", 14, 1, 1, 10, -1, 700, 1000, 1)
        printa(rn2, "Letter Gothic", 14, 1, 1, 10, 10, 700, 1000, 1)
        printa("================================================================", "Courier New", 14, 1, 1, 10, -1, 700, 1000, 1)

        For Each foundFile As String In My.Computer.FileSystem.GetFiles(rn2)
            nofi = foundFile.LastIndexOf(IO.Path.DirectorySeparatorChar)
            rn2 = foundFile.Substring(0, nofi + 1)
            bak = foundFile.Substring(nofi + 1)

            printa("---- " & bak, "Letter Gothic", 14, 1, 1, 10, -1, 700, 1000, 1)
        Next
        printout()
    End Sub

    ''' <summary>
    ''' Creates the folder when Dir finds nothing by that name; Dir with vbDirectory also matches a
    ''' plain file, which then counts as present.
    ''' </summary>
    Function macdir(dirname As String)
        Dim strNamen As String

        strNamen = Dir(dirname, vbDirectory)
        If Len(strNamen) < 1 Then
            MkDir(dirname)
        End If
    End Function

    ''' <summary>
    ''' Lets the user pick a file and returns only its folder, ending in a backslash. The part of
    ''' path after the last backslash is appended to the filter and preset as the file name; with
    ''' "c:\" that part is empty. A cancelled dialog returns an empty string.
    ''' </summary>
    Function indirpathname(path As String, ifil2 As String)
        Dim nofi As Integer
        Dim rn1 As String
        Dim rn2 As String
        Dim indat As String

        nofi = path.LastIndexOf("\")
        rn1 = path.Substring(0, nofi + 1)
        rn2 = path.Substring(nofi + 1)
        ifil2 = ifil2 & rn2
        OpenFileDialog1.InitialDirectory = rn1
        OpenFileDialog1.Filter = ifil2
        OpenFileDialog1.FileName = rn1 + rn2
        indat = OpenFileDialog1.ShowDialog.ToString
        If indat <> "OK" Then Return ""
        path = OpenFileDialog1.FileName
        nofi = path.LastIndexOf(IO.Path.DirectorySeparatorChar)
        Return path.Substring(0, nofi + 1)
    End Function

    ''' <summary>
    ''' Same dialog as indirpathname, but returns the full path of the chosen file, or an empty
    ''' string when cancelled.
    ''' </summary>
    Function indirfull(path As String, ifil2 As String)
        Dim nofi As Integer
        Dim rn1 As String
        Dim rn2 As String
        Dim indat As String

        nofi = path.LastIndexOf("\")
        rn1 = path.Substring(0, nofi + 1)
        rn2 = path.Substring(nofi + 1)
        ifil2 = ifil2 & rn2
        OpenFileDialog1.InitialDirectory = rn1
        OpenFileDialog1.Filter = ifil2
        OpenFileDialog1.FileName = rn1 + rn2
        indat = OpenFileDialog1.ShowDialog.ToString
        If indat <> "OK" Then Return ""
        Return OpenFileDialog1.FileName
    End Function

    ''' <summary>
    ''' Same steps as indirfull: the chosen file's full path, or an empty string when cancelled.
    ''' </summary>
    Function indirfilename(path As String, ifil2 As String)
        Dim nofi As Integer
        Dim rn1 As String
        Dim rn2 As String
        Dim indat As String

        nofi = path.LastIndexOf("\")
        rn1 = path.Substring(0, nofi + 1)
        rn2 = path.Substring(nofi + 1)
        ifil2 = ifil2 & rn2
        OpenFileDialog1.InitialDirectory = rn1
        OpenFileDialog1.Filter = ifil2
        OpenFileDialog1.FileName = rn1 + rn2
        indat = OpenFileDialog1.ShowDialog.ToString
        If indat <> "OK" Then Return ""
        Return OpenFileDialog1.FileName
    End Function

    ''' <summary>
    ''' Returns a file's whole text, or an empty string if reading fails. With ipb 0 the file comes
    ''' from the open dialog; with ipb 1 path is used as given.
    ''' </summary>
    Function infilestr(path As String, ipb As Integer)
        Dim nofi As Integer
        Dim rn1 As String
        Dim rn2 As String
        Dim ifil2 As String

        nofi = path.LastIndexOf("\")
        rn1 = path.Substring(0, nofi + 1)
        rn2 = path.Substring(nofi + 1)

        ' The filter shows the label bla and uses the file-name part of path as its pattern.
        ifil2 = "bla|" & rn2
        OpenFileDialog1.InitialDirectory = rn1
        OpenFileDialog1.Filter = ifil2
        If ipb = 0 Then
            OpenFileDialog1.ShowDialog()
        End If
        If ipb = 1 Then
            OpenFileDialog1.FileName = rn1 + rn2
        End If
        path = OpenFileDialog1.FileName

        Try
            Using reader As StreamReader = New StreamReader(path)
                infilestr = reader.ReadToEnd
                reader.Close()
            End Using
        Catch
            Return ""

        End Try
    End Function

    ''' <summary>
    ''' Saves the image either where the save dialog points (ipb 0) or at path (ipb 1); it returns
    ''' Nothing.
    ''' </summary>
    Function prfilebmp(path As String, prdata As Image, ipb As Integer) As String
        Dim nofi As Integer
        Dim rn1 As String
        Dim rn2 As String
        Dim ifil2 As String


        nofi = path.LastIndexOf("\")
        rn1 = path.Substring(0, nofi + 1)
        rn2 = path.Substring(nofi + 1)

        ifil2 = "bla|" & rn2
        SaveFileDialog1.InitialDirectory = rn1
        SaveFileDialog1.Filter = ifil2

        If ipb = 0 Then SaveFileDialog1.ShowDialog()

        If ipb = 1 Then SaveFileDialog1.FileName = rn1 + rn2

        path = SaveFileDialog1.FileName

        prdata.Save(path)

    End Function

    ''' <summary>
    ''' Prints the queued rows on dtp; dtp_PrintPage is raised page by page until every row from
    ''' printarrayline0 on is drawn. The cursor goes back to the top afterwards, while the row
    ''' counters keep their place, so the next job starts with rows queued after this one.
    ''' </summary>
    Function printout()
        PageSetupDialog1.PageSettings = New Drawing.Printing.PageSettings
        PageSetupDialog1.PrinterSettings = New Drawing.Printing.PrinterSettings
        PrintDialog1.AllowSomePages = False
        PrintDialog1.ShowHelp = True
        PrintDialog1.Document = dtp
        ' dtp.Print runs without showing PrintDialog1, on the printer in dtp's own settings.
        dtp.Print()

        dtp.Dispose()
        printcursory0 = 0
        printcursorx0 = 0

    End Function



    ''' <summary>
    ''' Queues text for printing, one row per piece between line feeds, and returns the next free
    ''' row. Only the first piece keeps the given top y; later pieces get -1 and follow the cursor.
    ''' Example: a &amp; vbLf &amp; b at y 10 puts a at y 10 in row n and b at y -1 in row n + 1. A
    ''' line feed at index 0 is not split off, since only IndexOf &gt; 0 counts.
    ''' </summary>
    Function printa(patext As String, pafont As String, pasize As String, patype As String, pacolor As String, pax0i As Integer, pay0i As Integer, pax1i As Integer, pay1i As Integer, palinmin As Integer)
        Dim printarrayline1 = printarrayline
        Dim nofi2 As String
        Dim wiposi As Boolean
        Dim patext2 As String

        nofi2 = vbLf
        wiposi = True
        Dim nofi As Integer = 1
        patext2 = ""
        While wiposi = True
            nofi = patext.IndexOf(nofi2)
            If nofi > 0 Then
                patext2 = patext.Substring(nofi + 1)
                patext = patext.Substring(0, nofi)
            Else
                wiposi = False
            End If

            printarray.SetValue(patext, printarrayline1, 1)
            printarray.SetValue(pafont, printarrayline1, 2)
            printarray.SetValue(pasize, printarrayline1, 3)
            printarray.SetValue(patype, printarrayline1, 4)
            printarray.SetValue(pacolor, printarrayline1, 5)
            printarray.SetValue(CStr(pax0i), printarrayline1, 6)
            printarray.SetValue(CStr(pay0i), printarrayline1, 7)
            printarray.SetValue(CStr(pax1i), printarrayline1, 8)
            printarray.SetValue(CStr(pay1i), printarrayline1, 9)
            printarray.SetValue(CStr(palinmin), printarrayline1, 10)
            pay0i = -1

            printarrayline1 = printarrayline1 + 1

            printa = printarrayline1

            printarrayline = printarrayline1
            patext = patext2
        End While

    End Function

    ''' <summary>
    ''' Draws queued rows from printarrayline0 on, wrapping each text at spaces and hyphens to fit
    ''' between its left and right x. When a line lands below the bottom margin it stores its place
    ''' and asks for another page, and the next call resumes there.
    ''' </summary>
    Public Sub dtp_PrintPage(ByVal sender As Object, ByVal e As PrintPageEventArgs) Handles dtp.PrintPage

        ' The page counts as the last until a line runs past the bottom.
        e.HasMorePages = False
        ' Mono's printer graphics count 72 units per inch, the margins 100: this gives both 1/100 inch.
        If Type.GetType("Mono.Runtime") IsNot Nothing Then e.Graphics.ScaleTransform(0.72, 0.72)

        Dim fonaus As FontStyle
        Dim foco As Brush
        Dim foto0 As Font

        Dim prarli As Integer
        Dim prarlif As Integer
        Dim preliz As Integer
        Dim prarlimax As Integer

        Dim fostrx As String
        Dim fostr As String
        Dim fostr2 As String
        Dim fonlen As Integer

        Dim folix As Integer
        Dim lineright As Integer
        Dim spchar0 As Integer
        Dim spchar1 As Integer
        Dim spchar2 As Integer
        Dim minlines As Integer
        Dim spchar0i As Integer
        Dim posix As Integer

        prarlimax = printarrayline - 1

        ' Left and top are set to 0 below, so x and y values are offsets from the page edge, while
        ' right and bottom still come from the margins.
        Dim platliefl As Integer = e.MarginBounds.Left
        Dim platlo As Integer = e.MarginBounds.Top
        Dim platrere As Integer = e.MarginBounds.Right
        Dim platub As Integer = e.MarginBounds.Bottom

        platliefl = 0
        platlo = 0

        If printcursory0 < platlo Then printcursory0 = platlo
        If printcursorx0 < platliefl Then printcursorx0 = platliefl

        Dim prarlifi As Integer

        prarlif = printarrayline0
        While e.HasMorePages = False And prarlif <= prarlimax
            ' The trailing space gives the last word a break after it, so the wrap loop can find
            ' it.
            fostrx = printarray.GetValue(prarlif, 1) + " "

            fostr = printarray.GetValue(prarlif, 2)
            fonlen = CType(printarray.GetValue(prarlif, 3), Integer)

            fonaus = CType(printarray.GetValue(prarlif, 4), Integer)

            foco = Brushes.Black

            prarli = CType(printarray.GetValue(prarlif, 6), Integer) + platliefl
            preliz = CType(printarray.GetValue(prarlif, 7), Integer) + platlo
            ' y -1 means continuing below the previous line.
            If preliz - platlo = -1 Then preliz = printcursory0

            posix = CType(printarray.GetValue(prarlif, 8), Integer) + platliefl
            prarlifi = CType(printarray.GetValue(prarlif, 9), Integer) + platlo
            minlines = CType(printarray.GetValue(prarlif, 10), Integer)

            ' Out-of-range values are clamped: a left x past the right margin goes to the left
            ' edge, a right x to the margin, and a y past the bottom to the top. A cursor left
            ' past the bottom by the previous page therefore restarts at the top.
            If prarli > platrere Then prarli = platliefl
            If posix > platrere Then posix = platrere
            If preliz > platub Then preliz = platlo
            If prarlifi > platub Then prarlifi = platlo

            foto0 = New Font(fostr, fonlen, fonaus)

            folix = 0

            ' Each pass draws one line; it ends when only the trailing space is left.
            While fostrx.Length > 1

                lineright = prarli
                ' Extends the line break by break (next space or hyphen) while the measured text
                ' still ends left of the right x; spchar0 keeps the last break that fit. Example:
                ' with room for ab but not ab cd, the text ab cd ef draws ab and keeps cd ef for
                ' the next line.
                While lineright < posix And spchar2 < fostrx.Length - 1
                    spchar0 = spchar2
                    spchar1 = fostrx.IndexOf(" ", spchar0 + 1)
                    If spchar1 = -1 Then spchar1 = 1000000
                    spchar0i = fostrx.IndexOf("-", spchar0 + 1)
                    If spchar0i = -1 Then spchar0i = 1000000

                    If spchar1 < spchar0i Then
                        spchar2 = spchar1
                    Else
                        spchar2 = spchar0i
                    End If

                    fostr2 = fostrx.Substring(0, spchar2)

                    Dim sizeF As SizeF = e.Graphics.MeasureString(fostr2, foto0)

                    lineright = CInt(sizeF.Width + prarli)
                End While

                ' When the breaks ran out, the rest of the text is taken as this line.
                If spchar2 >= fostrx.Length - 1 Then spchar0 = spchar2

                fostr2 = fostrx.Substring(0, spchar0 + 1)
                fostrx = fostrx.Substring(spchar0 + 1)

                ' The next line's break search starts again after index 1.
                spchar0 = 1
                spchar2 = 1

                e.Graphics.DrawString(fostr2, foto0, foco, prarli, preliz)

                folix = folix + 1

                ' Line pitch is 1.5 times the font size, e.g. 21 for size 14; with font
                ' IDAutomationHC39M all lines of a row are drawn at the same y.
                If fostr <> "IDAutomationHC39M" Then preliz = CInt(preliz + fonlen * 1.5)

                printcursory0 = preliz
                printcursorx0 = prarli
                ' Past the bottom: the undrawn rest is written back into the row and
                ' printarrayline0 points at it, so the next page continues in the middle of the
                ' row.
                If preliz > platub Then
                    preliz = 0
                    e.HasMorePages = True
                    printarrayline0 = prarlif
                    printarray.SetValue(fostrx, prarlif, 1)
                    Exit Sub
                End If
                e.HasMorePages = False
            End While

            ' Pads the row to at least minlines lines. Example: size 14, minlines 3 and one drawn
            ' line add 14 * 1.5 * 2 = 42. If that passes the bottom, the next page starts with the
            ' next row.
            If folix < minlines Then
                preliz = CInt(preliz + fonlen * 1.5 * (minlines - folix))

                printcursory0 = preliz
                printcursorx0 = prarli
                If preliz > platub Then
                    preliz = 0
                    e.HasMorePages = True
                    printarrayline0 = prarlif + 1
                    Exit Sub
                End If
                e.HasMorePages = False
            End If

            prarlif = prarlif + 1
        End While

        ' Every queued row is now printed, so later jobs start after it.
        printarrayline0 = prarlif

    End Sub

    ''' <summary>
    ''' Creates or overwrites the file with prdata. On failure it shows the error and returns it;
    ''' on success it returns an empty string.
    ''' </summary>
    Function prfilestr(path As String, prdata As String) As String
        Try
            Using sw As StreamWriter = File.CreateText(path)
                sw.Write(prdata)
                sw.Close()
            End Using

        Catch ex As Exception
            MsgBox(ex.Message, MsgBoxStyle.Exclamation)
            Return ex.Message
        End Try
        prfilestr = ""
    End Function

    ''' <summary>
    ''' Busy-waits until the clock's second value has changed timm times, so it waits between timm -
    ''' 1 and timm seconds and blocks the form meanwhile. Example: called at 10.7 s with timm 2, it
    ''' returns at 12.0 s.
    ''' </summary>
    Function timmer(timm As Integer)
        Dim seko As Integer

        For timmi = 1 To timm
            seko = Now.Second
            If seko = 60 Then
            Else
                While seko = Now.Second
                End While
            End If
        Next
    End Function
    ''' <summary>
    ''' Replaces the status text; Refresh repaints at once, because the long loops give the form no
    ''' chance to process paint messages.
    ''' </summary>
    Function ttx(ttxtxt As String)
        TextBox1.Text = ttxtxt
        TextBox1.Refresh()
    End Function

    ''' <summary>
    ''' Adds a line below the current status text.
    ''' </summary>
    Function ttxe(ttxtxt As String)
        TextBox1.Text = TextBox1.Text & vbCrLf & ttxtxt
        TextBox1.Refresh()
    End Function

    Function ttxc()
        TextBox1.Text = ""
        TextBox1.Refresh()
    End Function

    ''' <summary>
    ''' In "printout" mode a click prints the selected file from the folder in listfolder. In
    ''' "printoption" mode, set by Button6, a click takes the first two characters of the entry as
    ''' the print mode and switches back.
    ''' </summary>
    Private Sub ListBox1_SelectedIndexChanged(sender As Object, e As EventArgs) Handles ListBox1.SelectedIndexChanged
        If lb1mode = "printout" Then
            Dim foundFile As String
            ' listfolder ends in a backslash, so the entry's name completes the path.
            foundFile = listfolder & ListBox1.Text
            pdfprint(foundFile, docprintmode)
        End If

        If lb1mode = "printoption" Then
            ' Needs an entry of at least two characters; each option Button6 adds starts with its
            ' two-digit code.
            docprintmode = ListBox1.Text.Substring(0, 2)
            lb1mode = "printout"
            ListBox1.Text = ""
            '01: Max 12 pages, else 4 pages, 3,.pdf (means no page 1)
            '02: all pages without the first 12/4, 3,.pdf adapted
            '03: The full document; 3,.pds adapted
            '04: 1st. and 2nd page

        End If
    End Sub

    ''' <summary>
    ''' Empties ListBox1 by removing the first item once per item, then lists the four print modes
    ''' so the next click picks one.
    ''' </summary>
    Private Sub Button6_Click(sender As Object, e As EventArgs) Handles Button6.Click
        For t = 0 To ListBox1.Items.Count - 1
            ListBox1.Items.RemoveAt(0)
        Next
        ListBox1.Refresh()

        ListBox1.Items.Add("01: Max 12 pages, else 4 pages, 3,.pdf (means no page 1)")
        ListBox1.Items.Add("02: all pages without the first 12/4, 3,.pdf adapted")
        ListBox1.Items.Add("03: The full document; 3,.pds adapted")
        ListBox1.Items.Add("04: 1st. and 2nd page")
        lb1mode = "printoption"
    End Sub

    ''' <summary>
    ''' Copies to the clipboard a wiki-style table with one row for each code point F0000 to F0FFF,
    ''' 16 * 16 * 16 = 4096 rows, each showing the character in bold and its code as text. The Do
    ''' loop runs once, and an attached debugger stops after the copy.
    ''' </summary>
    Private Sub Button7_Click(sender As Object, e As EventArgs) Handles Button7.Click
        Dim txt As String
        Dim bb As Integer

        txt = ""
        bb = 0

        Do
            ' In each row the empty span splits the second reference, so it shows as text rather
            ' than as the character.
            txt = "{{uctab}}" & vbLf & vbCr

            For i = 0 To 15
                For j = 0 To 15
                    For k = 0 To 15
                        ' Hex of 0 to 15 is one digit, so bb, i, j and k form the four hex digits
                        ' after F. Example: bb 0, i 1, j 2, k 3 gives &#xF0123;.
                        txt = txt & "|<b>&#xF" & Hex(bb) & Hex(i) & Hex(j) & Hex(k) & ";</b> ||&#x<span></span>F" & Hex(bb) & Hex(i) & Hex(j) & Hex(k) & ";" & vbLf & vbCr & "|-" & vbLf & vbCr
                    Next
                Next
            Next
            Clipboard.SetData(DataFormats.Text, txt & vbLf & vbCr & "|}")
            If Debugger.IsAttached Then Debugger.Break()
            bb = bb + 1
        Loop Until bb >= 1
    End Sub

    ''' <summary>
    ''' Turns text into a file-name fragment: keeps ASCII letters, digits and single hyphens, turns
    ''' spaces into hyphens, drops a leading hyphen, cuts to 70 characters and maps untitled to an
    ''' empty string. Example: A: B  c? becomes A-B--c after the replaces and A-B-c after the loop.
    ''' </summary>
    Function purge(qtit) As Object
        Dim atte1 As Integer
        Dim te3 As String
        Dim d3 As Integer
        Dim d4 As Integer

        atte1 = 0
        te3 = ""
        ' Starts as if a hyphen came before, so a hyphen at the very start is dropped.
        d4 = AscW("-"c)

        qtit = qtit.Replace(":", "")
        qtit = qtit.Replace("/", "")
        qtit = qtit.Replace("\", "")
        qtit = qtit.Replace("[", "")
        qtit = qtit.Replace("]", "")
        qtit = qtit.Replace("#", "")
        qtit = qtit.Replace("?", "")
        qtit = qtit.Replace(" ", "-")

        For pa = 0 To qtit.Length - 1
            d3 = Asc(qtit.Substring(pa, 1))

            If d3 = 32 Then d3 = AscW("-"c)
            ' A hyphen after a hyphen is marked 145, outside the kept ranges, and d4 is set back
            ' to 45 below, so whole runs of hyphens collapse into one.
            If d3 = 45 And d4 = 45 Then d3 = 145

            If d3 > 47 And d3 < 58 Or d3 > 64 And d3 < 91 Or d3 > 96 And d3 < 123 Or d3 = 45 Then
                te3 = te3 + Chr(d3)
            End If
            d4 = d3
            If d4 = 145 Then d4 = 45
        Next

        ' A dropped character followed by a hyphen can still leave a leading hyphen, which is
        ' removed at the end.
        If te3 = "untitled" Then te3 = ""
        If te3.Length > 70 Then te3 = te3.Substring(0, 70)
        If te3.Length > 0 Then
            If te3.Substring(0, 1) = "-" Then te3 = te3.Substring(1)
        End If

        Return te3
    End Function

    ''' <summary>
    ''' Returns the edited text when Form3 closes with OK. Otherwise it returns an empty string, and
    ''' the new name is the old name's tail alone.
    ''' </summary>
    Function ibubox(text1 As String)
        Form3.TextBox1.Text = text1
        If Form3.ShowDialog() = Windows.Forms.DialogResult.OK Then
            Return Form3.TextBox1.Text
        Else
            ' Form cancelled
            Return ""
        End If

    End Function

    ''' <summary>
    ''' Returns 1 when a text fragment looks like something other than a title, and 0 otherwise; any
    ''' anamodus other than 0 or 1 gives 0. The first five checks see the raw text, the rest see
    ''' purge's result, where spaces are hyphens and dots and underscores are gone, so Figure 1 is
    ''' checked as Figure-1.
    ''' </summary>
    Function nixis(gurk, anamodus)
        nixis = 0

        If anamodus = 0 Or anamodus = 1 Then
            If InStr(gurk, "Equations") > 0 Then nixis = 1
            If InStr(gurk, "doi:") > 0 Then nixis = 1
            If InStr(gurk, ".eps") > 0 Then nixis = 1
            If InStr(gurk, ".EPS") > 0 Then nixis = 1
            If InStr(gurk, "_eps") > 0 Then nixis = 1
            gurk = purge(gurk)

            If gurk = "MAIN" Then nixis = 1
            If gurk = "Main" Then nixis = 1
            If gurk = "Print" Then nixis = 1
            If gurk = "main" Then nixis = 1
            If gurk = "Abstract" Then nixis = 1
            If gurk = "References" Then nixis = 1
            If gurk = "springer" Then nixis = 1

            If InStr(gurk, "springer-") > 0 Then nixis = 1
            If InStr(gurk, "Acknowledgements") > 0 Then nixis = 1
            If InStr(gurk, "Crossmark3ceps") > 0 Then nixis = 1
            If InStr(gurk, "Logoeps") > 0 Then nixis = 1
            If InStr(gurk, "logoeps") > 0 Then nixis = 1
            If InStr(gurk, "Sample3eps") > 0 Then nixis = 1
            If InStr(gurk, "dummyeps") > 0 Then nixis = 1
            If InStr(gurk, "LOGOeps") > 0 Then nixis = 1
            If InStr(gurk, "3ceps") > 0 Then nixis = 1
            If InStr(gurk, "3eps") > 0 Then nixis = 1

            If InStr(gurk, "Layer-1") > 0 Then nixis = 1
            If InStr(gurk, "Layer-2") > 0 Then nixis = 1
            If InStr(gurk, "Layer-3") > 0 Then nixis = 1
            If InStr(gurk, "Layer-4") > 0 Then nixis = 1
            If InStr(gurk, "Layer-5") > 0 Then nixis = 1
            If InStr(gurk, "Layer-6") > 0 Then nixis = 1
            If InStr(gurk, "Layer-7") > 0 Then nixis = 1
            If InStr(gurk, "Layer-8") > 0 Then nixis = 1
            If InStr(gurk, "Layer-9") > 0 Then nixis = 1

            If InStr(gurk, "MainText") > 0 Then nixis = 1
            If InStr(gurk, "maintxt") > 0 Then nixis = 1
            If InStr(gurk, "Main.Text") > 0 Then nixis = 1
            If InStr(gurk, "main.txt") > 0 Then nixis = 1
            If InStr(gurk, "Main_Text") > 0 Then nixis = 1
            If InStr(gurk, "main_txt") > 0 Then nixis = 1
            If InStr(gurk, "NatRevs") > 0 Then nixis = 1
            If InStr(gurk, "placeholder") > 0 Then nixis = 1
            If InStr(gurk, "PDFthreading") > 0 Then nixis = 1
            If InStr(gurk, "ElsevierJOURNAL") > 0 Then nixis = 1
            If InStr(gurk, "THTHMHeps") > 0 Then nixis = 1

            If InStr(gurk, "InfHealthbkeps") > 0 Then nixis = 1
            If InStr(gurk, "titlelink") > 0 Then nixis = 1
            If InStr(gurk, "tx1") > 0 Then nixis = 1
            If InStr(gurk, "Untitled") > 0 Then nixis = 1
            If InStr(gurk, "oeps") > 0 Then nixis = 1
            If InStr(gurk, "OReps") > 0 Then nixis = 1
            If InStr(gurk, "neps") > 0 Then nixis = 1
            If InStr(gurk, "RGBeps") > 0 Then nixis = 1
            If InStr(gurk, "LOGOSREPRINT") > 0 Then nixis = 1
            If InStr(gurk, "title_link") > 0 Then nixis = 1

            If InStr(gurk, "References") > 0 Then nixis = 1
            If InStr(gurk, "Acknowledg") > 0 Then nixis = 1
            If InStr(gurk, "ELSEVIER//JOURNAL") > 0 Then nixis = 1
            If InStr(gurk, "PDFThreading") > 0 Then nixis = 1
            If InStr(gurk, "Powerpoint") > 0 Then nixis = 1
            If InStr(gurk, "PowerPoint") > 0 Then nixis = 1
            If InStr(gurk, "Microsoft") > 0 Then nixis = 1
            If InStr(gurk, "CrossMark") > 0 Then nixis = 1
            If InStr(gurk, "mm.eps") > 0 Then nixis = 1
            If InStr(gurk, "Abstract") > 0 Then nixis = 1

            If InStr(gurk, "ureps") > 0 Then nixis = 1
            If InStr(gurk, "Concluding-remarks") > 0 Then nixis = 1
            If InStr(gurk, "Conclusions") > 0 Then nixis = 1
            If InStr(gurk, "Conclusion") > 0 Then nixis = 1
            If InStr(gurk, "DFMS") > 0 Then nixis = 1
            If InStr(gurk, "REFERENCES") > 0 Then nixis = 1
            If InStr(gurk, "xmMain") > 0 Then nixis = 1
            If InStr(gurk, "pringer-log") > 0 Then nixis = 1
            If InStr(gurk, "REFERENCES") > 0 Then nixis = 1

            If InStr(gurk, "Declaration-of-interests") > 0 Then nixis = 1
            If InStr(gurk, "Figure-1") > 0 Then nixis = 1
            If InStr(gurk, "Figure-2") > 0 Then nixis = 1
            If InStr(gurk, "Figure-3") > 0 Then nixis = 1
            If InStr(gurk, "Figure-4") > 0 Then nixis = 1
            If InStr(gurk, "Figure-5") > 0 Then nixis = 1
            If InStr(gurk, "Figure-6") > 0 Then nixis = 1
            If InStr(gurk, "Figure-7") > 0 Then nixis = 1
            If InStr(gurk, "Figure-8") > 0 Then nixis = 1
            If InStr(gurk, "Figure-9") > 0 Then nixis = 1

            If InStr(gurk, "Table-1") > 0 Then nixis = 1
            If InStr(gurk, "Table-2") > 0 Then nixis = 1
            If InStr(gurk, "Table-3") > 0 Then nixis = 1
            If InStr(gurk, "Table-4") > 0 Then nixis = 1
            If InStr(gurk, "Table-5") > 0 Then nixis = 1
            If InStr(gurk, "Table-6") > 0 Then nixis = 1
            If InStr(gurk, "Table-7") > 0 Then nixis = 1
            If InStr(gurk, "Table-8") > 0 Then nixis = 1
            If InStr(gurk, "Table-9") > 0 Then nixis = 1

            If InStr(gurk, "Figure1") > 0 Then nixis = 1
            If InStr(gurk, "Figure2") > 0 Then nixis = 1
            If InStr(gurk, "Figure3") > 0 Then nixis = 1
            If InStr(gurk, "Figure4") > 0 Then nixis = 1
            If InStr(gurk, "Figure5") > 0 Then nixis = 1
            If InStr(gurk, "Figure6") > 0 Then nixis = 1
            If InStr(gurk, "Figure7") > 0 Then nixis = 1
            If InStr(gurk, "Figure8") > 0 Then nixis = 1
            If InStr(gurk, "Figure9") > 0 Then nixis = 1

            If InStr(gurk, "Table1") > 0 Then nixis = 1
            If InStr(gurk, "Table2") > 0 Then nixis = 1
            If InStr(gurk, "Table3") > 0 Then nixis = 1
            If InStr(gurk, "Table4") > 0 Then nixis = 1
            If InStr(gurk, "Table5") > 0 Then nixis = 1
            If InStr(gurk, "Table6") > 0 Then nixis = 1
            If InStr(gurk, "Table7") > 0 Then nixis = 1
            If InStr(gurk, "Table8") > 0 Then nixis = 1
            If InStr(gurk, "Table9") > 0 Then nixis = 1

            If InStr(gurk, "s00") > 0 Then nixis = 1
            If InStr(gurk, "bb00") > 0 Then nixis = 1
            If InStr(gurk, "af00") > 0 Then nixis = 1

            If InStr(gurk, "Annots") > 0 Then nixis = 1
            If InStr(gurk, "annots") > 0 Then nixis = 1
        End If

    End Function

    ''' <summary>
    ''' Renames every file in the chosen file's folder by putting a title in front of the tail of
    ''' its name. Titles come from searching the file's text for journal-page strings, /Title
    ''' entries and XMP dc:title values. anamodus 0 takes the /Title entries first and names the
    ''' file automatically; 1 takes dc:title first and lets the user edit the result in Form3 while
    ''' the file is shown.
    ''' </summary>
    Function anasavepdf(anamodus As Integer)

        Dim nofi As Integer
        Dim dp2 As String

        Dim rn1 As String
        Dim doutitel2 As String
        Dim aa As Integer
        Dim errnofi2 As Integer

        Dim bak As String
        Dim rn4 As String
        Dim shortpre As String
        Dim ext2 As String

        Dim a3 As Integer
        Dim a4 As Integer
        Dim a5 As Integer
        Dim fico As Integer

        dp2 = indirfull("c:\", "All PDFs|*.pdf")
        If dp2 = "" Then Exit Function
        nofi = dp2.LastIndexOf(IO.Path.DirectorySeparatorChar)
        rn1 = dp2.Substring(0, nofi + 1)
        bak = dp2.Substring(nofi + 1)

        aa = 0
        fico = 0
        macdir(rn1 & "\renamed")

        ext2 = ""
        rn4 = ""
        bak = ""
        doutitel2 = ""
        a3 = 0
        a4 = 0
        a5 = 0
        shortpre = ""
        For Each foundFile As String In My.Computer.FileSystem.GetFiles(rn1)

            nofi = foundFile.LastIndexOf(IO.Path.DirectorySeparatorChar)
            rn4 = foundFile.Substring(0, nofi + 1)
            bak = foundFile.Substring(nofi + 1)

            ' The file is read as text, so only strings stored literally in the file can be found.
            ext2 = My.Computer.FileSystem.ReadAllText(foundFile)

            shortpre = ""
            doutitel2 = ""

            a3 = 0
            a4 = 0

            ' A file containing this text gets the 3, tag (name.pdf becomes name3,.pdf), and the
            ' strings shown after the first /T1_1 1 Tf are collected. Each fragment goes in front,
            ' so the order reverses: A then B gives B-A-.
            If InStr(ext2, "(Information about subscribing to )Tj") > 1 Then
                bak = Replace(bak, ".pdf", "3,.pdf")
                ' Runs once, since a4 is -1 after the first pass.
                While a4 > -1
                    a3 = InStr(a3 + 1, ext2, "/T1_1 1 Tf")

                    While a3 > 1
                        a3 = InStr(a3, ext2, "(")

                        If a3 > 1 Then
                            aa = InStr(a3, ext2, ")Tj")
                            a5 = InStr(aa, ext2, "ET")

                            If aa > a3 Then
                                ' With a3 the 1-based position of ( and aa that of )Tj, the
                                ' 0-based substring from a3 of length aa - a3 - 1 is the text
                                ' between the brackets: x(ab)Tj gives ab.
                                If nixis(ext2.Substring(a3, aa - a3 - 1), anamodus) = 0 Then
                                    doutitel2 = purge(ext2.Substring(a3, aa - a3 - 1)) + "-" + doutitel2
                                End If
                                a3 = aa
                            End If
                        Else
                            a4 = -1
                        End If

                        ' An ET within 5 characters after )Tj ends the text object, and with it
                        ' the collection.
                        If a5 - aa < 5 Then a3 = -2

                    End While
                    a4 = -1
                End While
                a4 = 0
                a3 = 0
            End If
            a3 = 0
            a4 = 0
            ' Same tagging and collection for this text, starting after /T1_3 1 Tf.
            If InStr(ext2, "(To order reprints of this article or to subscribe to the journal, contac\") > 1 Then
                bak = Replace(bak, ".pdf", "3,.pdf")
                While a4 > -1
                    a3 = InStr(a3 + 1, ext2, "/T1_3 1 Tf")

                    While a3 > 1
                        a3 = InStr(a3, ext2, "(")

                        If a3 > 1 Then
                            aa = InStr(a3, ext2, ")Tj")
                            a5 = InStr(aa, ext2, "ET")

                            If aa > a3 Then
                                If nixis(ext2.Substring(a3, aa - a3 - 1), anamodus) = 0 Then
                                    doutitel2 = purge(ext2.Substring(a3, aa - a3 - 1)) + "-" + doutitel2
                                End If
                                a3 = aa
                            End If
                        Else
                            a4 = -1
                        End If

                        If a5 - aa < 5 Then a3 = -2

                    End While

                    a4 = -1
                End While
                a4 = 0
                a3 = 0
            End If


            ' Each /Title (...) found after a << is added on its own line, indented by four
            ' spaces; the search resumes just after the title it read.
            If anamodus = 0 Then
                a4 = 0
                a3 = 0
                While a4 > -1
                    a3 = InStr(a3 + 1, ext2, "<<")
                    If a3 > 1 Then
                        a4 = a3
                        a3 = InStr(a3, ext2, "/Title")

                        If a3 > 1 Then
                            a3 = InStr(a3, ext2, "(")
                            If a3 > 1 Then
                                aa = InStr(a3, ext2, ")")

                                If aa > a3 Then
                                    If nixis(ext2.Substring(a3, aa - a3 - 1), anamodus) = 0 Then
                                        doutitel2 = doutitel2 + "    " + purge(ext2.Substring(a3, aa - a3 - 1)) + vbCr + vbLf
                                    End If
                                End If

                            Else
                                a4 = -1
                            End If
                        Else
                            a4 = -1
                        End If
                    Else
                        a4 = -1
                    End If
                End While
                a4 = 0
                a3 = 0
                ' XMP titles: the text between the > that closes the first rdf:li after each
                ' dc:title and the next <.
                While a4 > -1
                    a3 = InStr(a3 + 1, ext2, "<dc:title>")
                    If a3 > 1 Then
                        a4 = a3
                        a3 = InStr(a3, ext2, "<rdf:li")
                        If a3 > 1 Then
                            a3 = InStr(a3, ext2, ">")
                            If a3 > 1 Then
                                aa = InStr(a3, ext2, "<")

                                If aa > a3 Then
                                    If nixis(ext2.Substring(a3, aa - a3 - 1), anamodus) = 0 Then
                                        doutitel2 = doutitel2 + "    " + purge(ext2.Substring(a3, aa - a3 - 1)) + vbCr + vbLf
                                    End If
                                End If
                            Else
                                a4 = -1
                            End If
                        Else
                            a4 = -1
                        End If
                    Else
                        a4 = -1
                    End If
                End While
            ElseIf anamodus = 1 Then
                a4 = 0
                a3 = 0
                While a4 > -1
                    a3 = InStr(a3 + 1, ext2, "<dc:title>")
                    If a3 > 1 Then
                        a4 = a3
                        a3 = InStr(a3, ext2, "<rdf:li")
                        If a3 > 1 Then
                            a3 = InStr(a3, ext2, ">")
                            If a3 > 1 Then
                                aa = InStr(a3, ext2, "<")

                                If aa > a3 Then
                                    If nixis(ext2.Substring(a3, aa - a3 - 1), anamodus) = 0 Then
                                        doutitel2 = doutitel2 + "    " + purge(ext2.Substring(a3, aa - a3 - 1)) + vbCr + vbLf
                                    End If
                                End If
                            Else
                                a4 = -1
                            End If
                        Else
                            a4 = -1
                        End If
                    Else
                        a4 = -1
                    End If
                End While
                a4 = 0
                a3 = 0
                While a4 > -1
                    a3 = InStr(a3 + 1, ext2, "<<")
                    If a3 > 1 Then
                        a4 = a3
                        a3 = InStr(a3, ext2, "/Title")

                        If a3 > 1 Then
                            a3 = InStr(a3, ext2, "(")
                            If a3 > 1 Then
                                aa = InStr(a3, ext2, ")")

                                If aa > a3 Then
                                    If nixis(ext2.Substring(a3, aa - a3 - 1), anamodus) = 0 Then
                                        doutitel2 = doutitel2 + "    " + purge(ext2.Substring(a3, aa - a3 - 1)) + vbCr + vbLf
                                    End If
                                End If

                            Else
                                a4 = -1
                            End If
                        Else
                            a4 = -1
                        End If
                    Else
                        a4 = -1
                    End If
                End While
            End If

            ' Mode 1 shows the file in Form3 and lets the user edit the collected text; cancel
            ' gives an empty prefix.
            If anamodus > 0 Then
                shortpre = ""

                Form3.WebBrowser1.Navigate(foundFile)
                shortpre = purge(ibubox(doutitel2))
                Form3.WebBrowser1.GoHome()
                doutitel2 = ""

            Else
                ' purge joins the lines: spaces become hyphens, line breaks are dropped and hyphen
                ' runs collapse. Example: four spaces, My Title, a line break, four spaces, Other
                ' gives My-Title-Other.
                shortpre = purge(doutitel2)
                doutitel2 = ""
            End If

            ' Form3.nofi 1 also adds the 3, tag; it is set back to 0 for the next file.
            If Form3.nofi = 1 Then bak = Replace(bak, ".pdf", "3,.pdf")
            Form3.nofi = 0

            ' New name is the title followed by the last 20 characters of the old name (200 if the
            ' title is ERROR). Example: My-Title-Other and some_long_report_name.pdf give
            ' My-Title-Otherlong_report_name.pdf.
            If shortpre <> "ERROR" Then
                If bak.Length > 20 Then bak = bak.Substring(bak.Length - 20, 20)
            Else
                If bak.Length > 200 Then bak = bak.Substring(bak.Length - 200, 200)

            End If

            ' If a file with the new name already exists, this file keeps its name.
            If My.Computer.FileSystem.FileExists(rn4 & shortpre & bak) Then
            Else

                errnofi2 = 0
                ' The loop runs once, since both outcomes set errnofi2 to -1.
                While errnofi2 > -1

                    Try
                        ' RenameFile takes a bare name, not a path. purge has removed \ and :, so
                        ' the file stays in its folder. An IOException, such as from a viewer
                        ' still holding the file, shows the message and the file keeps its name.
                        My.Computer.FileSystem.RenameFile(foundFile, shortpre & bak)
                        errnofi2 = -1
                    Catch ex As IOException
                        MsgBox("Close the PDF Viewer, then paste the new filename into the box. THIS FILE CANNOT BE REAMED. The next box shows the next file.", MsgBoxStyle.Exclamation)
                        errnofi2 = -1
                    End Try
                End While
            End If

            fico = fico + 1
            TextBox1.Text = fico & " - " & foundFile & " ---> " & shortpre & bak
            TextBox1.Refresh()
            Form3.nofi = 0
        Next
        TextBox1.Text = "talvorio ***"
        TextBox1.Refresh()
    End Function
    ''' <summary>
    ''' Renames with the user editing each title.
    ''' </summary>
    Private Sub Button8_Click(sender As Object, e As EventArgs) Handles Button8.Click
        anasavepdf(1)
    End Sub

    ''' <summary>
    ''' Renames automatically from the found titles.
    ''' </summary>
    Private Sub Button9_Click(sender As Object, e As EventArgs) Handles Button9.Click
        anasavepdf(0)
    End Sub

    Private Sub Button10_Click(sender As Object, e As EventArgs) Handles Button10.Click
        Form4.Show()

    End Sub

    Private Sub Button5_Click(sender As Object, e As EventArgs) Handles Button5.Click
        Form5.Show()
    End Sub

    Private Sub Button11_Click(sender As Object, e As EventArgs) Handles Button11.Click
        Form6.Show()
    End Sub
End Class
