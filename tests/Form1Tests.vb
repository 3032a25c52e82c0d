Imports System.IO
Imports System.Net
Imports System.Net.Sockets
Imports System.Reflection
Imports System.Threading
Imports System.Windows.Forms
Imports Xunit

' Runs Form1's jobs as a user does: the form is shown on a UI thread of its own, its text boxes are
' filled and its buttons clicked, and a timer on that thread answers the modal windows: the save
' dialog with a path, each message box with OK after recording its text.
Public Class Form1Tests

    Private Class Outcome
        Public Messages As New List(Of String)
        Public SaveDialogs As Integer
        Public Texts As New Dictionary(Of String, String)
    End Class

    Private Shared Function FreePort() As Integer
        Dim probe As New TcpListener(IPAddress.Loopback, 0)
        probe.Start()
        FreePort = CType(probe.LocalEndpoint, IPEndPoint).Port
        probe.Stop()
    End Function

    ' Serves body with its Content-Length at /file, the first half of body with the whole
    ' Content-Length at /half, and 404 at any other path.
    Private Shared Function Serve(ByVal body As Byte()) As HttpListener
        Dim listener As New HttpListener()
        listener.Prefixes.Add("http://127.0.0.1:" & FreePort() & "/")
        listener.Start()
        Dim server As New Thread(Sub()
                                     Try
                                         While True
                                             Dim context = listener.GetContext()
                                             If context.Request.Url.AbsolutePath = "/file" Then
                                                 context.Response.ContentLength64 = body.Length
                                                 context.Response.OutputStream.Write(body, 0, body.Length)
                                             ElseIf context.Request.Url.AbsolutePath = "/half" Then
                                                 context.Response.ContentLength64 = body.Length
                                                 context.Response.OutputStream.Write(body, 0, body.Length \ 2)
                                                 context.Response.Abort()
                                                 Continue While
                                             Else
                                                 context.Response.StatusCode = 404
                                             End If
                                             context.Response.Close()
                                         End While
                                     Catch ex As Exception
                                         ' The listener was stopped.
                                     End Try
                                 End Sub)
        server.IsBackground = True
        server.Start()
        Return listener
    End Function

    ' Puts text into the named text box, clicks the named button (twice in a row for a double
    ' click) and waits, 30 s at most, until the expected number of messages has been shown and the
    ' download worker is idle. An exception out of a click is recorded as a message.
    Private Shared Function Click(ByVal textBox As String, ByVal text As String, ByVal button As String, ByVal savePath As String, ByVal messages As Integer, Optional ByVal clicks As Integer = 1) As Outcome
        Dim outcome As New Outcome()
        Dim ui As New Thread(Sub()
                                 Dim form As New WindowsApplication1.Form1()
                                 form.Show()
                                 Dim answered As New HashSet(Of Form)
                                 Dim timer As New System.Windows.Forms.Timer() With {.Interval = 50}
                                 AddHandler timer.Tick, Sub() Answer(form, savePath, outcome, answered)
                                 timer.Start()
                                 form.Controls(textBox).Text = text
                                 ' Mono's WindowsFormsSynchronizationContext posts only to the first UI thread of the
                                 ' process, so the worker here reports its end through a plain context.
                                 SynchronizationContext.SetSynchronizationContext(New SynchronizationContext())
                                 Try
                                     For i = 1 To clicks
                                         CType(form.Controls(button), Button).PerformClick()
                                     Next
                                 Catch ex As Exception
                                     outcome.Messages.Add(ex.Message)
                                 End Try
                                 Dim worker = CType(form.GetType().GetProperty("BackgroundWorker1", BindingFlags.NonPublic Or BindingFlags.Instance).GetValue(form), System.ComponentModel.BackgroundWorker)
                                 Dim waited = Stopwatch.StartNew()
                                 While (outcome.Messages.Count < messages OrElse worker.IsBusy) AndAlso waited.Elapsed.TotalSeconds < 30
                                     Application.DoEvents()
                                     Thread.Sleep(10)
                                 End While
                                 timer.Stop()
                                 For Each control As Control In form.Controls
                                     outcome.Texts(control.Name) = control.Text
                                 Next
                                 outcome.Texts("ProgressBar1") = CStr(CType(form.Controls("ProgressBar1"), ProgressBar).Value)
                                 form.Close()
                             End Sub)
        ui.SetApartmentState(ApartmentState.STA)
        ui.Start()
        Assert.True(ui.Join(60000), "Form1 hangs")
        Return outcome
    End Function

    Private Shared Sub Answer(ByVal main As Form, ByVal savePath As String, ByVal outcome As Outcome, ByVal answered As HashSet(Of Form))
        For Each shown As Form In Application.OpenForms.Cast(Of Form)().ToList()
            If shown Is main Then Continue For
            ' The save dialog is one form shown again on each click, and it closes at once when
            ' answered, with savePath the first time and a path of its own after that; a message
            ' box closes later, so it is answered only once.
            If shown.Text = "Save As" Then
                outcome.SaveDialogs += 1
                shown.Controls.OfType(Of ComboBox)().First(Function(box) box.GetType() Is GetType(ComboBox) AndAlso box.DropDownStyle = ComboBoxStyle.DropDown).Text = If(outcome.SaveDialogs = 1, savePath, savePath & outcome.SaveDialogs)
                shown.Controls.OfType(Of Button)().First(Function(b) b.Text = "Save").PerformClick()
            ElseIf shown.GetType().Name = "MessageBoxForm" AndAlso answered.Add(shown) Then
                ' The message box draws its text itself; Mono keeps it in this field.
                outcome.Messages.Add(CStr(shown.GetType().GetField("msgbox_text", BindingFlags.NonPublic Or BindingFlags.Instance).GetValue(shown)))
                shown.BeginInvoke(New MethodInvoker(AddressOf shown.Close))
            End If
        Next
    End Sub

    Private Shared Function NewPath() As String
        Return Path.Combine(Path.GetTempPath(), Path.GetRandomFileName())
    End Function

    <Fact>
    Public Sub DownloadWritesTheServedBytesAndShowsProgress()
        Dim body(39999) As Byte
        Call New Random(7).NextBytes(body)
        Dim target = NewPath()
        Using server = Serve(body)
            Dim url = server.Prefixes.First() & "file"
            Dim outcome = Click("TextBox1", url, "Button1", target, 1)

            Assert.Equal({"Successfully downloaded!"}, outcome.Messages)
            Assert.Equal(body, File.ReadAllBytes(target))
            Assert.Equal("Successfully downloaded", outcome.Texts("Label1"))
            Assert.Equal("File Size: " & 39.06 & " KB", outcome.Texts("Label3"))
            Assert.Equal("Downloaded " & 39.06 & " KB of " & 39.06 & "KB (100%)", outcome.Texts("Label4"))
            Assert.Equal("Downloading: " & url, outcome.Texts("Label5"))
            Assert.StartsWith("Speed: ", outcome.Texts("Label2"))
            Assert.Equal("0", outcome.Texts("ProgressBar1"))

            ' A second click while the download runs is ignored: one save dialog, one download.
            Dim again = NewPath()
            Dim twice = Click("TextBox1", url, "Button1", again, 1, 2)
            Assert.Equal(1, twice.SaveDialogs)
            Assert.Equal({"Successfully downloaded!"}, twice.Messages)
            Assert.Equal(body, File.ReadAllBytes(again))
            File.Delete(again)
        End Using
        File.Delete(target)
    End Sub

    <Fact>
    Public Sub DownloadRefusesBadUrlsAndWritesNothingOnServerError()
        Dim target = NewPath()
        Using server = Serve(New Byte() {1, 2})
            Dim secure = server.Prefixes.First().Replace("http://", "https://") & "file"
            For Each url In {"", secure}
                Dim refused = Click("TextBox1", url, "Button1", target, 1)
                Assert.Equal({"Please insert valid URL for download"}, refused.Messages)
                Assert.Equal(0, refused.SaveDialogs)
            Next

            Dim missing = Click("TextBox1", server.Prefixes.First() & "missing", "Button1", target, 1)
            Assert.Equal(1, missing.SaveDialogs)
            Assert.Single(missing.Messages)
            Assert.StartsWith("An error occurred while downloading file.", missing.Messages(0))
            Assert.False(File.Exists(target))

            ' A connection that drops half way is no success, and the file keeps, closed, what came.
            Dim half = Click("TextBox1", server.Prefixes.First() & "half", "Button1", target, 0)
            Assert.Empty(half.Messages)
            Assert.Equal({CByte(1)}, File.ReadAllBytes(target))
        End Using
        File.Delete(target)
    End Sub

    <Fact>
    Public Sub FtpAddressGoesToTheBrowser()
        Dim connected = Click("TxtUFTPPath", "ftp://127.0.0.1:" & FreePort() & "/", "upload", Nothing, 2)
        Assert.Equal({"Please provide the user name and password!", "You are connected to FTP Server"}, connected.Messages)

        Dim refused = Click("TxtUFTPPath", "http://127.0.0.1/", "upload", Nothing, 1)
        Assert.Equal({"Please insert valid FTP URL for download"}, refused.Messages)
    End Sub
End Class
