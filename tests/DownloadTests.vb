Imports System.Reflection

<Collection("Program folder")>
Public Class DownloadTests
    Inherits WindowTest

    Private Function DownloadThread() As Threading.Thread
        Return CType(GetType(frmMain).GetField("thd", BindingFlags.NonPublic Or BindingFlags.Instance).GetValue(main), Threading.Thread)
    End Function

    Private Sub Finish()
        WaitFor(Function() Not DownloadThread().IsAlive)
        Application.DoEvents()
    End Sub

    Private Shared Sub Click(ByVal box As Form, ByVal button As String)
        box.Controls.OfType(Of Button).First(Function(b) b.Text.Replace("&", "") = button).PerformClick()
    End Sub

    <Fact>
    Public Sub DownloadFetchesTheSelectedRowsAndMarksThem()
        main = OpenMain()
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
        File.WriteAllText(Path.Combine(Folder("PIC"), "39582b.pdf"), "kept")
        main = OpenMain()
        SelectRows(1)
        Dim asked As Boolean = False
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
        File.WriteAllText(Path.Combine(Folder("AVR"), "doc8161.pdf"), "kept")
        main = OpenMain()
        main.rbAVR.Checked = True
        main.txtFilter.Text = "MEGA"
        main.DownloadAllToolStripMenuItem.PerformClick()
        Finish()
        Assert.Equal(Served("doc2466.pdf"), File.ReadAllBytes(Path.Combine(Folder("AVR"), "doc2466.pdf")))
        Assert.Equal("kept", File.ReadAllText(Path.Combine(Folder("AVR"), "doc8161.pdf")))
        Assert.False(File.Exists(Path.Combine(Folder("AVR"), "doc2586.pdf")))
        Assert.Equal({True, True}, Column(main, "Available"))
    End Sub

    <Fact>
    Public Sub OpenOfAMissingFileAnsweredYesDownloadsIt()
        main = OpenMain()
        main.rbPIC32.Checked = True
        SelectRows(1)
        Answer(Sub(box) Click(box, "Yes"))
        main.OpenToolStripMenuItem.PerformClick()
        Finish()
        Assert.Equal(Served("61156H.pdf"), File.ReadAllBytes(Path.Combine(Folder("PIC32"), "61156H.pdf")))
    End Sub

    <Fact>
    Public Sub EscapeAbortsTheRunningBatch()
        ' A listener that sends the start of a file and then holds the download open.
        Dim held As New Net.Sockets.TcpListener(Net.IPAddress.Loopback, 0)
        held.Start()
        Dim heldPort As Integer = CType(held.LocalEndpoint, Net.IPEndPoint).Port
        Dim sending As Boolean = False
        Dim release As New Threading.ManualResetEvent(False)
        Dim server As New Threading.Thread(Sub()
                                               Using c As Net.Sockets.TcpClient = held.AcceptTcpClient()
                                                   Dim s As Net.Sockets.NetworkStream = c.GetStream()
                                                   s.Read(New Byte(4095) {}, 0, 4096)
                                                   Dim head As Byte() = Text.Encoding.ASCII.GetBytes("HTTP/1.0 200 OK" & vbCrLf & "Content-Length: 100000" & vbCrLf & vbCrLf & "%PDF-")
                                                   s.Write(head, 0, head.Length)
                                                   sending = True
                                                   release.WaitOne(30000)
                                               End Using
                                           End Sub)
        server.Start()
        File.WriteAllText(Path.Combine(Home, "devices", "ARM.xml"),
                          "<FAMILY><MCU Device=""HELD"">http://127.0.0.1:" & heldPort & "/held.pdf</MCU>" &
                          "<MCU Device=""STM32F103C8"">http://127.0.0.1:" & Port & "/stm32f103c8.pdf</MCU></FAMILY>")
        main = OpenMain()
        main.rbARM.Checked = True
        main.DownloadAllToolStripMenuItem.PerformClick()
        WaitFor(Function() sending)
        Dim asked As String = Nothing
        Answer(Sub(box)
                   asked = box.Text
                   Click(box, "Yes")
               End Sub)
        Raise(main, "OnKeyDown", New KeyEventArgs(Keys.Escape))
        release.Set()
        held.Stop()
        Assert.Equal("Abort", asked)
        Assert.Equal("Download aborted", main.lblStatus.Text)
        Finish()
        Assert.False(File.Exists(Path.Combine(Folder("ARM"), "stm32f103c8.pdf")))
    End Sub
End Class
