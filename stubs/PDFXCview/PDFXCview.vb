' Stand-in for the PDF-XChange Viewer (PDFXCview.exe), the host program that Form1 hands each PDF
' to with /runjs <script> <pdf>. It is not the viewer: it runs no JavaScript and draws nothing. It
' reads the script, logs what the script asks for, and on a save writes the PDF back in place, so
' that its write time moves as after the viewer's save.
Imports System.IO

Module PDFXCview

    Sub Main(ByVal args As String())
        Dim i As Integer = Array.IndexOf(args, "/runjs")
        Dim script As String = args(i + 1)
        Dim pdf As String = args(i + 2)
        Dim js As String = File.ReadAllText(script)
        Dim asks As String = ""

        If js.Contains("app.execMenuItem(""Save"", this)") Then
            asks = "save"
            File.WriteAllBytes(pdf, File.ReadAllBytes(pdf))
        End If
        If js.Contains("this.print(printParams)") Then asks = asks & "print"

        File.AppendAllText("PDFXCview.log", Now.ToString("s") & vbTab & asks & vbTab & pdf & vbTab & script & vbLf)
    End Sub

End Module
