Imports System.Threading
Imports MyProject = PMID_onto_PDF_using_PDF_XChange.My.MyProject

<Assembly: CollectionBehavior(DisableTestParallelization:=True)>

''' <summary>
''' The program as its start joins it: Form1, the default instance, shown on a thread of its own
''' with a message loop, in a working folder that stands for drive C: (c:/elvonex and the viewer
''' stand-in where the code looks for it). Clicks are queued onto that thread, so a test can
''' answer the dialogs they open with xdotool.
''' </summary>
Public Class App
    Implements IDisposable

    Public Shared ReadOnly Drive As String = MakeDrive()
    Private Shared ReadOnly EUtils As Process = StartEUtils()
    Public Form As Form1
    Private ReadOnly runner As Thread

    Public Sub New()
        Environment.CurrentDirectory = Drive
        Dim ready As New ManualResetEvent(False)
        runner = New Thread(Sub()
                            Form = MyProject.Forms.Form1
                            Form.Show()
                            ready.Set()
                            Application.Run(Form)
                        End Sub)
        runner.SetApartmentState(ApartmentState.STA)
        runner.Start()
        ready.WaitOne()
    End Sub

    ''' <summary>Runs f on the program's thread and returns its value.</summary>
    Public Function Ui(Of T)(f As Func(Of T)) As T
        Return CType(Form.Invoke(f), T)
    End Function

    ''' <summary>Queues the click and returns at once; Await waits for the handler's end.</summary>
    Public Function Click(pick As Func(Of Button)) As Clicked
        Dim c As New Clicked
        Form.BeginInvoke(New MethodInvoker(Sub()
                                               Try
                                                   pick().PerformClick()
                                               Catch ex As Exception
                                                   c.Failure = ex
                                               End Try
                                               c.Done.Set()
                                           End Sub))
        Return c
    End Function

    ''' <summary>Starts the program, clicks the button and picks the file in the dialog it opens.</summary>
    Public Shared Sub ClickAndPick(button As Func(Of Form1, Button), file As String)
        Using app As New App()
            Dim c = app.Click(Function() button(app.Form))
            Xdo.Open(file)
            c.Await()
        End Using
    End Sub

    Public Sub Dispose() Implements IDisposable.Dispose
        Form.BeginInvoke(New MethodInvoker(Sub() Application.ExitThread()))
        runner.Join(20000)
    End Sub

    Private Shared Function MakeDrive() As String
        Dim d = Path.Combine(Path.GetTempPath(), "pmid-tests", "drive_c")
        Dim viewer = "C:/Program Files/Tracker Software/PDF Viewer"
        If Directory.Exists(d) Then Directory.Delete(d, True)
        Directory.CreateDirectory(Path.Combine(d, "c:", "elvonex"))
        Directory.CreateDirectory(Path.Combine(d, viewer))
        File.Copy(Path.Combine(AppDomain.CurrentDomain.BaseDirectory, "PDFXCview.exe"), Path.Combine(d, viewer, "PDFXCview.exe"), True)
        Sh("chmod", "755 """ & Path.Combine(d, viewer, "PDFXCview.exe") & """")
        Sh("ln", "-sfn """ & viewer & "/PDFXCview.exe"" ""C:\Program Files\Tracker Software\PDF Viewer\PDFXCview.exe""", d)
        Return d
    End Function

    ''' <summary>Starts the E-utilities stand-in and makes it the http proxy, as the start command does.</summary>
    Private Shared Function StartEUtils() As Process
        Dim p As New Process()
        p.StartInfo = New ProcessStartInfo("mono", """" & Path.Combine(AppDomain.CurrentDomain.BaseDirectory, "EUtils.exe") & """") With {.UseShellExecute = False, .RedirectStandardOutput = True}
        p.Start()
        Environment.SetEnvironmentVariable("http_proxy", "http://127.0.0.1:" & p.StandardOutput.ReadLine())
        AddHandler AppDomain.CurrentDomain.ProcessExit, Sub() p.Kill()
        Return p
    End Function

    ''' <summary>Runs a command of this machine and returns what it printed.</summary>
    Public Shared Function Sh(cmd As String, args As String, Optional dir As String = Nothing) As String
        Dim p As New Process()
        p.StartInfo = New ProcessStartInfo(cmd, args) With {.UseShellExecute = False, .RedirectStandardOutput = True}
        If dir IsNot Nothing Then p.StartInfo.WorkingDirectory = dir
        p.Start()
        Dim out = p.StandardOutput.ReadToEnd()
        p.WaitForExit()
        Return out
    End Function

    ''' <summary>The names of the files in folder d, in ordinal order.</summary>
    Public Shared Function Names(d As String) As String()
        Return Directory.GetFiles(d).Select(Function(f) Path.GetFileName(f)).OrderBy(Function(f) f, StringComparer.Ordinal).ToArray()
    End Function

    ''' <summary>A fresh folder for one test's papers.</summary>
    Public Shared Function Folder(name As String) As String
        Dim d = Path.Combine(Path.GetTempPath(), "pmid-tests", name)
        If Directory.Exists(d) Then Directory.Delete(d, True)
        Directory.CreateDirectory(d)
        Return d
    End Function
End Class

Public Class Clicked
    Public ReadOnly Done As New ManualResetEvent(False)
    Public Failure As Exception

    Public Sub Await(Optional seconds As Integer = 60)
        Assert.True(Done.WaitOne(seconds * 1000), "the click handler did not end in time")
        If Failure IsNot Nothing Then Throw Failure
    End Sub
End Class

''' <summary>Answers the program's dialogs through the X server, as a user would.</summary>
Public Module Xdo
    ''' <summary>
    ''' Waits for a visible window of that name (a dialog's title or a label in it) and puts the
    ''' pointer on it: with no window manager, the keys go to the window under the pointer.
    ''' </summary>
    Public Sub WaitFor(name As String)
        App.Sh("timeout", "30 xdotool search --sync --onlyvisible --name ""^" & name & "$"" mousemove --window %1 5 5")
        Thread.Sleep(3000)
    End Sub

    ''' <summary>Types text into the focused box and presses Return.</summary>
    Public Sub Type(text As String)
        If text <> "" Then App.Sh("xdotool", "type --delay 20 -- """ & text.Replace("\", "\\").Replace("""", "\""") & """")
        App.Sh("xdotool", "key Return")
    End Sub

    ''' <summary>The file dialog: its File name box has the focus.</summary>
    Public Sub Open(file As String)
        WaitFor("Open")
        Type(file)
    End Sub
End Module

''' <summary>Writes small PDFs whose text holds what anasavepdf looks for.</summary>
Public Module Pdf
    Public Function Write(file As String, Optional title As String = Nothing, Optional xmp As String = Nothing, Optional body As String = "", Optional age As Integer = 400) As String
        Dim s = "%PDF-1.4" & vbLf & "1 0 obj << /Type /Catalog /Pages 2 0 R >> endobj" & vbLf
        If title IsNot Nothing Then s &= "2 0 obj << /Title (" & title & ") /Producer (tests) >> endobj" & vbLf
        If xmp IsNot Nothing Then s &= "3 0 obj << /Type /Metadata >> stream" & vbLf & "<dc:title><rdf:Alt><rdf:li xml:lang=""x-default"">" & xmp & "</rdf:li></rdf:Alt></dc:title>" & vbLf & "endstream endobj" & vbLf
        If body <> "" Then s &= "4 0 obj << /Length 1 >> stream" & vbLf & body & vbLf & "endstream endobj" & vbLf
        s &= "trailer << /Root 1 0 R >>" & vbLf & "%%EOF" & vbLf
        IO.File.WriteAllText(file, s)
        IO.File.SetLastWriteTime(file, Now.AddDays(-age))
        Return file
    End Function
End Module
