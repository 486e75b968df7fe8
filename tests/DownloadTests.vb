Imports System.Reflection

<Collection("Program folder")>
Public Class DownloadTests
    Inherits WindowTest

    ''' <summary>
    ''' Reads frmMain's private thd field by reflection, so a test can tell when the download worker
    ''' has ended; it returns whichever Thread the form holds at that moment.
    ''' </summary>
    Private Function DownloadThread() As Threading.Thread
        Return CType(GetType(frmMain).GetField("thd", BindingFlags.NonPublic Or BindingFlags.Instance).GetValue(main), Threading.Thread)
    End Function

    Private Sub Finish()
        ' Waits up to the default 30 seconds for the worker to end, then handles pending window
        ' messages once, so the grid and labels are current before the assertions read them.
        WaitFor(Function() Not DownloadThread().IsAlive)
        Application.DoEvents()
    End Sub

    Private Shared Sub Click(ByVal box As Form, ByVal button As String)
        ' Buttons are matched by their text with the "&" mnemonic marks removed, so "&Yes" matches
        ' "Yes"; First throws if the box has no such button.
        box.Controls.OfType(Of Button).First(Function(b) b.Text.Replace("&", "") = button).PerformClick()
    End Sub

    <Fact>
    Public Sub DownloadFetchesTheSelectedRowsAndMarksThem()
        main = OpenMain()
        ' Rows 0 and 2 of the PIC list are P16F84A and P18F4550, whose datasheets are 35007b.pdf
        ' and 39632e.pdf; row 1 stays unselected and so stays unavailable.
        SelectRows(0, 2)
        main.DownloadToolStripMenuItem.PerformClick()
        Finish()
        Assert.Equal("Download complete!", main.lblStatus.Text)
        Assert.Equal(Served("35007b.pdf"), File.ReadAllBytes(Path.Combine(Folder("PIC"), "35007b.pdf")))
        Assert.Equal(Served("39632e.pdf"), File.ReadAllBytes(Path.Combine(Folder("PIC"), "39632e.pdf")))
        Assert.Equal({True, False, True}, Column(main, "Available"))
        Assert.Equal("2", main.lblDownloaded.Text)
        main.chkShowDownloaded.Checked = True
        Assert.Equal({"P16F84A", "P18F4550"}, Column(main, "Name"))
    End Sub

    <Fact>
    Public Sub OverwriteAnsweredNoKeepsTheFile()
        ' A file already on disk under the selected row's file name makes the download ask before
        ' overwriting; answering No must leave the text "kept" in place.
        File.WriteAllText(Path.Combine(Folder("PIC"), "39582b.pdf"), "kept")
        main = OpenMain()
        SelectRows(1)
        Dim asked As Boolean = False
        ' Answer is armed before the click, so its timer is already polling when the question box
        ' opens.
        Answer(Sub(box)
                   asked = True
                   Click(box, "No")
               End Sub)
        main.DownloadToolStripMenuItem.PerformClick()
        Finish()
        Assert.True(asked)
        Assert.Equal("kept", File.ReadAllText(Path.Combine(Folder("PIC"), "39582b.pdf")))
    End Sub

    <Fact>
    Public Sub DownloadAllFetchesTheShownRowsAndSkipsFilesOnDisk()
        ' doc8161.pdf already holds "kept" and no Answer is armed, so Download All must skip it
        ' without asking; the MEGA filter leaves two shown rows.
        File.WriteAllText(Path.Combine(Folder("AVR"), "doc8161.pdf"), "kept")
        main = OpenMain()
        main.rbAVR.Checked = True
        main.txtFilter.Text = "MEGA"
        main.DownloadAllToolStripMenuItem.PerformClick()
        Finish()
        Assert.Equal(Served("doc2466.pdf"), File.ReadAllBytes(Path.Combine(Folder("AVR"), "doc2466.pdf")))
        Assert.Equal("kept", File.ReadAllText(Path.Combine(Folder("AVR"), "doc8161.pdf")))
        ' This is the file of the AVR row hidden by the filter, so its absence shows that only
        ' shown rows are fetched.
        Assert.False(File.Exists(Path.Combine(Folder("AVR"), "doc2586.pdf")))
        Assert.Equal({True, True}, Column(main, "Available"))
    End Sub

    <Fact>
    Public Sub OpenOfAMissingFileAnsweredYesDownloadsIt()
        main = OpenMain()
        main.rbPIC32.Checked = True
        SelectRows(1)
        ' On PIC32, row 1's file is not on disk, so Open asks whether to download it first; Yes
        ' must fetch 61156H.pdf.
        Answer(Sub(box) Click(box, "Yes"))
        main.OpenToolStripMenuItem.PerformClick()
        Finish()
        Assert.Equal(Served("61156H.pdf"), File.ReadAllBytes(Path.Combine(Folder("PIC32"), "61156H.pdf")))
    End Sub

    ''' <summary>
    ''' An ARM catalog of HELD, served by a listener that sends the start of a file and holds the
    ''' rest until Release, then STM32F103C8 of the stand-in site.
    ''' </summary>
    Private Class HeldDownload
        ''' <summary>
        ''' Port 0 lets the system pick a free loopback port; the constructor reads it back from
        ''' LocalEndpoint to write it into the catalog.
        ''' </summary>
        Private ReadOnly listener As New Net.Sockets.TcpListener(Net.IPAddress.Loopback, 0)
        ''' <summary>
        ''' Starts unset; Serve blocks on it after the header, so the transfer stays unfinished
        ''' until Release sets it.
        ''' </summary>
        Private ReadOnly released As New Threading.ManualResetEvent(False)
        Public Sending As Boolean

        Public Sub New()
            listener.Start()
            ' Replaces the ARM.xml written by Reset, putting HELD first so it is the first file of
            ' a Download All.
            File.WriteAllText(Path.Combine(Home, "devices", "ARM.xml"),
                              "<FAMILY><MCU Device=""HELD"">http://127.0.0.1:" & CType(listener.LocalEndpoint, Net.IPEndPoint).Port & "/held.pdf</MCU>" &
                              "<MCU Device=""STM32F103C8"">http://127.0.0.1:" & Port & "/stm32f103c8.pdf</MCU></FAMILY>")
            Dim server As New Threading.Thread(AddressOf Serve)
            server.Start()
        End Sub

        Private Sub Serve()
            ' Accepts one client only, then stops listening, so any later connection to this port
            ' is refused.
            Using c As Net.Sockets.TcpClient = listener.AcceptTcpClient()
                listener.Stop()
                Dim s As Net.Sockets.NetworkStream = c.GetStream()
                ' Reads up to 4096 bytes of the request once and ignores their content.
                s.Read(New Byte(4095) {}, 0, 4096)
                ' The header announces 100005 bytes: the five of "%PDF-" sent now plus the 100000
                ' zero bytes sent after Release.
                Dim head As Byte() = Text.Encoding.ASCII.GetBytes("HTTP/1.0 200 OK" & vbCrLf & "Content-Length: 100005" & vbCrLf & vbCrLf & "%PDF-")
                s.Write(head, 0, head.Length)
                Sending = True
                ' Waits at most 30 seconds, so the thread still ends if a test never calls
                ' Release.
                released.WaitOne(30000)
                Try
                    s.Write(New Byte(99999) {}, 0, 100000)
                Catch ex As IO.IOException
                    ' The program dropped the download.
                End Try
            End Using
        End Sub

        Public Sub Release()
            released.Set()
        End Sub
    End Class

    ''' <summary>
    ''' Opens the window on ARM and starts Download All, whose first file is held.
    ''' </summary>
    Private Function StartHeldBatch() As HeldDownload
        Dim held As New HeldDownload()
        main = OpenMain()
        main.rbARM.Checked = True
        main.DownloadAllToolStripMenuItem.PerformClick()
        WaitFor(Function() held.Sending)
        Return held
    End Function

    <Fact>
    Public Sub EscapeAbortsTheRunningBatch()
        Dim held As HeldDownload = StartHeldBatch()
        Dim asked As String = Nothing
        Answer(Sub(box)
                   asked = box.Text
                   Click(box, "Yes")
               End Sub)
        ' Escape is delivered through the form's protected OnKeyDown; answering Yes to the box
        ' titled "Abort" confirms it.
        Raise(main, "OnKeyDown", New KeyEventArgs(Keys.Escape))
        held.Release()
        Assert.Equal("Abort", asked)
        Assert.Equal("Download aborted", main.lblStatus.Text)
        Finish()
        Assert.False(File.Exists(Path.Combine(Folder("ARM"), "stm32f103c8.pdf")))
    End Sub

    <Fact>
    Public Sub ClosingTheWindowStopsTheBatch()
        Dim held As HeldDownload = StartHeldBatch()
        main.Close()
        ' Well before the held download ends by itself.
        WaitFor(Function() Not DownloadThread().IsAlive, 10)
        held.Release()
        Assert.False(File.Exists(Path.Combine(Folder("ARM"), "stm32f103c8.pdf")))
    End Sub

    <Fact>
    Public Sub ABatchKeepsItsFamilyWhenAnotherIsPicked()
        Dim held As HeldDownload = StartHeldBatch()
        ' Picking AVR mid-batch must not redirect the remaining file: the STM32 datasheet still
        ' goes to the ARM folder and the AVR folder stays empty.
        main.rbAVR.Checked = True
        held.Release()
        Finish()
        Assert.Equal(Served("stm32f103c8.pdf"), File.ReadAllBytes(Path.Combine(Folder("ARM"), "stm32f103c8.pdf")))
        Assert.Empty(Directory.GetFiles(Folder("AVR")))
        main.rbARM.Checked = True
        Assert.Equal({True, True}, Column(main, "Available"))
    End Sub

    <Fact>
    Public Sub AFailedDownloadIsReported()
        File.WriteAllText(Path.Combine(Home, "devices", "ARM.xml"), "<FAMILY><MCU Device=""GONE"">http://127.0.0.1:" & Port & "/gone.pdf</MCU></FAMILY>")
        main = OpenMain()
        main.rbARM.Checked = True
        SelectRows(0)
        Dim shown As String = Nothing
        Answer(Sub(box)
                   shown = box.Text
                   Click(box, "OK")
               End Sub)
        main.DownloadToolStripMenuItem.PerformClick()
        Finish()
        Assert.Equal("Error", shown)
    End Sub
End Class
