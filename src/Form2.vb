''' <summary>
''' Shows a fixed help text when the form loads by filling TextBox1 one line at a time. ttx replaces
''' the box's content and ttxe appends a line below what is already there, so every load starts with
''' one ttx call followed only by ttxe calls. ttxc empties the box. All three helpers call Refresh
''' so the text is repainted at once rather than when the message loop next runs.
''' </summary>
Public Class Form2
    Private Sub Form2_Load(sender As System.Object, e As System.EventArgs) Handles MyBase.Load
        ' This call must come first: ttx discards anything left in the box, so the help text
        ' starts clean on every load. The ttxe calls that follow append in order, so the order of
        ' these calls is the order of the lines on screen.
        ttx("This program does the following")
        ttxe("[1]  You have saved your PDF document preferably under the name 12345678.pdf wheras the number is the PMID PubMed Id number of that paper.")
        ttxe("[2]  All papers which shall be marked are located in a specific folder.")
        ttxe("[3a] The program writes its path&filename onto the first page of the pdf document.")
        ttxe("[3b] The program writes the same sentence on each pdf document's 2nd page; i.e. 'Fibrosis 2013 July (HomeLoaded)' which gives the provenience of the paper and some hint whether it was a free download or something else.")
        ttxe("[4]  The program does a few rounds until all documents are tagged.")
        ttxe("[4a] Some documents fail because their owner has forbidden to change their contents")
        ttxe("[4b] Some documents fail without appreciable reason.")
        ttxe("[4c] PDF XChange Viewer gives unsurmountable warnings for PDF-A style documents. Open one of them manually with PDF XChange Viewer, put a note on it, save it, and make appropriate use of the message box. It is then lerned that you want to modify PDF-A documents.")
        ttxe("[5]  ***Now, all(possible) pdf documents in that folder are tagged with filename and users info.***")
        ttxe("[6]  Now, printout ALL documents in the folder with the left red button. Pages per sheet and duplex is standard printer standard option. This cannot be changed by this program.")
        ttxe("[6a] Now, printout a DIRECTORY listing to check for completeness of task. Yellow box 1st row.")
        ttxe("[6b] About 10% failed output - hence the dir list !")
        ttxe("[6c] Printout the selected (failed) documents with the lower red button 1st row.")
        ttxe("[7]  Standard Printing options are:")
        ttxe("[7a] * if document has more than 12 pages, printout the first 4, only")
        ttxe("[7b] * if document has less than 13 pages, printout all pages")
        ttxe("[7c] * if document's name is 12345678,3,.pdf , then do not print the first page - ,3, means that you recognized when downloading the document that it as an extra page with useless contents as regularly seen on highwire documents.")
        ttxe("[8] Change printing options with the green button")
        ttxe("[8a] 02 - print the rest of a document which was partially printed at [7a]")
        ttxe("[8b] 03 - print full document with ,3,.pdf rule.")
        ' The "[**]" entries are only spacer lines between groups of entries. Like every other
        ' line here they are display text and change no behaviour.
        ttxe("[**]")
        ttxe("[**]")
        ttxe("[**]")
        ttxe("[20] This program is brought to you by: Jane Sample, Example Street 1, 12345 Sampletown, Germany, www.pdftagger.example, info@pdftagger.example currently free of charge")
        ttxe("[21] Program code is documented at http://www.pdftagger.example/wiki/index.php?title=Write_Filename_on_PDF_document_and_print_all_PDF%27s_form_one_folder._Print_shortened_PDF%27s.")
        ttxe("[22] Essentially, you need the PDF XChanger freeware program at http://www.chip.de/downloads/PDF-XChange-Viewer_29539244.html")
        ttxe("[22a] It is essential to install it into its automatic default location at C:\Program Files\Tracker Software\PDF Viewer\PDFXCview.exe ; ")
        ttxe("[22b] This is Win7's defualt directory for programs; on my german system, its called 'Programme', so, simply do what the PDF XChanger's installer wants as default.")
        ttxe("[**]")
        ttxe("[**]")
        ttxe("[**]")
        ttxe("[99] This program writes the filename onto the pdf document, preferably the pubmed PMID number for later easy handling; it prints a maximum of 3 sheets per paper, so you can work with physical copies in physical folders. Full documents can be printed on demand.")
        ttxe("[00] Why should I have it - if you posted this question, you won't need it.")
        ttxe("(1) ErrorBoxes on PDGF/A documents. About 5% of the PDFs are in PDFA mode which will be changed. Checking the box 'not to do so next time' is without consequences.")
        ttxe("==> Open a single PDF/A documents with PDF-XCHANGE VIEWER from its windows directory, goto Werkzeuge/Anmerkungen (Tools/Notes), modify this pdf and save it. The formerly useless box apperas; set a mark at the box 'not to ask this again'.")
        ttxe("==> Once done, this error will not occur anymore !")
        ttxe("(2) To print other parts of a pdf (i.e. the rest of a truncated one), change printing style with the green butten, then proceed with the red print selected button.")

    End Sub
    ''' <summary>
    ''' Overwrites the whole box with a single line. It has no return type and no Return, so it
    ''' yields Nothing and is only used as a statement.
    ''' </summary>
    Function ttx(ttxtxt As String)
        ' Assigning Text drops any earlier content, including anything appended by ttxe.
        TextBox1.Text = ttxtxt
        TextBox1.Refresh()
    End Function
    ''' <summary>
    ''' Appends by rebuilding the full string on every call, so the copying grows with the text
    ''' already shown. The newline goes before the new line, so if the box is empty the result
    ''' starts with a blank line. Calling ttx first avoids that.
    ''' </summary>
    Function ttxe(ttxtxt As String)
        TextBox1.Text = TextBox1.Text + vbNewLine + ttxtxt
        TextBox1.Refresh()
    End Function
    ''' <summary>
    ''' Resets the box to an empty string. After this, ttx gives a clean first line, while ttxe
    ''' would leave a blank line at the top.
    ''' </summary>
    Function ttxc()
        TextBox1.Text = ""
        TextBox1.Refresh()
    End Function

End Class
