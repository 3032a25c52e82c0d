Imports System.Net
Imports System.IO

Public Class Form1
    ''' <summary>
    ''' Written on the UI thread before RunWorkerAsync and read by DoWork to create the file, so it
    ''' must be set before the worker starts.
    ''' </summary>
    Private whereToSave As String

    Public Delegate Sub DownloadCompleteSafe(ByVal cancelled As Boolean)

    ''' <summary>
    ''' Same signature as ChangeTexts so DoWork can pass it to Invoke and run the label updates on
    ''' the UI thread.
    ''' </summary>
    Public Delegate Sub ChangeTextsSafe(ByVal length As Long, ByVal position As Integer, ByVal percent As Integer, ByVal speed As Double)

    ''' <summary>
    ''' Called through Invoke after the read loop in DoWork ends. It resets the bar so the next
    ''' download starts from zero.
    ''' </summary>
    Public Sub DownloadComplete(ByVal cancelled As Boolean)
        Label1.Text = "Successfully downloaded"
        MessageBox.Show("Successfully downloaded!", "All OK", MessageBoxButtons.OK, MessageBoxIcon.Information)
        ProgressBar1.Value = 0
    End Sub

    ''' <summary>
    ''' With length 8192, position 2048 and percent 25, this shows 8 KB of size and "Downloaded 2 KB
    ''' of 8KB (25%)". A speed of -1 means no measurement yet.
    ''' </summary>
    Public Sub ChangeTexts(ByVal length As Long, ByVal position As Integer, ByVal percent As Integer, ByVal speed As Double)
        Label3.Text = "File Size: " & Math.Round(length / 1024, 2) & " KB"
        Label5.Text = "Downloading: " & TextBox1.Text
        Label4.Text = "Downloaded " & Math.Round(position / 1024, 2) & " KB of " & Math.Round(length / 1024, 2) & "KB (" & percent & "%)"
        If (speed = -1) Then
            Label2.Text = "Speed: calculating..."
        Else
            Label2.Text = "Speed: " & Math.Round(speed / 1024, 2) & " KB/s"
        End If
        ' Percent stays in 0–100 because DoWork either computes it from the length or sets it to
        ' 100.
        ProgressBar1.Value = percent
    End Sub

    Private Sub Button1_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button1.Click
        ' One download at a time: a click while the worker is busy is ignored.
        If BackgroundWorker1.IsBusy Then Return
        If TextBox1.Text <> "" AndAlso TextBox1.Text.StartsWith("http://") Then
            If SaveFileDialog1.ShowDialog() = System.Windows.Forms.DialogResult.OK Then
                whereToSave = SaveFileDialog1.FileName
                SaveFileDialog1.FileName = ""
                BackgroundWorker1.RunWorkerAsync(TextBox1.Text)
            End If
        Else
            MessageBox.Show("Please insert valid URL for download", "Warning", MessageBoxButtons.OK, MessageBoxIcon.Warning)
        End If
    End Sub

    Private Sub BackgroundWorker1_DoWork(ByVal sender As System.Object, ByVal e As System.ComponentModel.DoWorkEventArgs) Handles BackgroundWorker1.DoWork
        Dim Wreq As HttpWebRequest
        Dim Wresp As HttpWebResponse
        Try
            ' e.Argument is the URL text handed to RunWorkerAsync.
            Wreq = DirectCast(WebRequest.Create(CStr(e.Argument)), HttpWebRequest)
            Wresp = DirectCast(Wreq.GetResponse(), HttpWebResponse)
        Catch ex As Exception
            MessageBox.Show("An error occurred while downloading file. Possibe causes:" & vbCrLf & "1) File doesn't exist" & vbCrLf & "2) Remote server error", "Error", MessageBoxButtons.OK, MessageBoxIcon.Error)
            Return
        End Try
        ' ContentLength is -1 when the server sends no length. In that case percent stays 100 and
        ' the early-close check is skipped.
        Dim length As Long = Wresp.ContentLength
        Dim del As ChangeTextsSafe = New ChangeTextsSafe(AddressOf ChangeTexts)
        ' Shows the file size before any bytes arrive.
        Invoke(del, length, 0, 0, 0)

        Dim fileStream As FileStream = New FileStream(whereToSave, FileMode.Create)
        Dim timer As Stopwatch = New Stopwatch()
        ' -1 is the sentinel that ChangeTexts shows as "calculating" until five reads have been
        ' timed.
        Dim lastSpeed As Double = -1
        Dim counter As Integer = 0
        Dim timedBytes As Long = 0

        Try
            While True
                If BackgroundWorker1.CancellationPending Then Exit While

                timer.Start()

                Dim buffer(4095) As Byte
                ' Read may return fewer than 4096 bytes. Zero means the stream has ended.
                Dim ret As Integer = Wresp.GetResponseStream().Read(buffer, 0, 4096)
                Dim position As Integer
                ' A VB local declared without an initializer inside a loop keeps its value across
                ' iterations, so position is the running total of bytes read.
                position = position + ret
                Dim percent As Short = 100
                ' For example, 2048 of 8192 bytes gives 204800 / 8192 = 25.
                If length > 0 Then percent = CShort((position * 100.0) / length)

                Invoke(del, length, position, percent, CInt(lastSpeed))
                If (ret = 0) Then
                    ' A connection that closes before ContentLength bytes have arrived is an error,
                    ' not a finished download.
                    If length > 0 AndAlso position < length Then Throw New IOException("The connection closed before the whole file arrived.")
                    Exit While
                End If
                fileStream.Write(buffer, 0, ret)
                timedBytes = timedBytes + ret

                ' The stopwatch adds up time over iterations until the Reset below, so it covers
                ' all five timed reads.
                timer.Stop()
                counter = counter + 1
                If (counter >= 5) Then
                    ' timedBytes counts what the five reads returned; 20480 bytes in 400 ms give
                    ' 20480 / 0.4 = 51200 bytes/s, shown as 50 KB/s. The zero check avoids dividing
                    ' by zero.
                    If timer.ElapsedMilliseconds > 0 Then lastSpeed = timedBytes / (timer.ElapsedMilliseconds / 1000)
                    timer.Reset()
                    counter = 0
                    timedBytes = 0
                End If
            End While
        Finally
            ' A read that fails or ends early still closes both streams, so the file keeps every
            ' byte that arrived and is not left open.
            Wresp.GetResponseStream().Close()
            fileStream.Close()
        End Try
        ' Reached after a normal end or a cancellation. An exception thrown in the loop skips it.
        Dim comp As DownloadCompleteSafe = New DownloadCompleteSafe(AddressOf DownloadComplete)
        Invoke(comp, False)
    End Sub

    Private Sub Label1_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles Label1.Click

    End Sub

    Private Sub upload_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles upload.Click
        If TxtUFTPPath.Text <> "" AndAlso TxtUFTPPath.Text.StartsWith("ftp://") Then
            WebBrowser1.Url = New Uri(TxtUFTPPath.Text)
            MessageBox.Show("Please provide the user name and password!")
            MessageBox.Show("You are connected to FTP Server")
        Else
            MessageBox.Show("Please insert valid FTP URL for download", "Warning", MessageBoxButtons.OK, MessageBoxIcon.Warning)
        End If
    End Sub

    Private Sub TxtUFTPPath_TextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles TxtUFTPPath.TextChanged

    End Sub
End Class
