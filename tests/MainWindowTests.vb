''' <summary>
''' Drives the main window inside the test process and checks what it shows after start, a family
''' switch, filtering, Copy URL, Delete and F1. Each test writes files into the reset datasheet
''' folders before OpenMain, acts through controls, menu items or protected On... methods, then
''' reads the grid and labels.
''' </summary>
<Collection("Program folder")>
Public Class MainWindowTests
    Inherits WindowTest

    <Fact>
    Public Sub StartLoadsListsMarksFilesAndRestoresSettings()
        ' Only row 1's file is present, so Available reads False, True, False; the reopened window
        ' must restore AVR and the downloaded-only box.
        File.WriteAllText(Path.Combine(Folder("PIC"), "39582b.pdf"), "%PDF-")
        main = OpenMain()
        Assert.True(main.rbPIC.Checked)
        Assert.Equal({"Available", "Name", "URL"}, main.dgv.Columns.Cast(Of DataGridViewColumn).Select(Function(c) c.Name))
        Assert.Equal({"P16F84A", "P16F877A", "P18F4550"}, Column(main, "Name"))
        Assert.Equal({False, True, False}, Column(main, "Available"))
        Assert.True(File.Exists(Path.Combine(Home, "config.bin")))
        main.rbAVR.Checked = True
        main.chkShowDownloaded.Checked = True
        main.Close()
        main = OpenMain()
        Assert.True(main.rbAVR.Checked)
        Assert.True(main.chkShowDownloaded.Checked)
    End Sub

    <Fact>
    Public Sub FamilySwitchShowsItsListAndCounts()
        Using f As FileStream = File.Create(Path.Combine(Folder("dsPIC"), "70135G.pdf"))
            ' 1572864 bytes is 1.5 times 1048576, which the size label shows with two decimals as
            ' "1.50 MB".
            f.SetLength(1572864)
        End Using
        main = OpenMain()
        main.rbdsPIC.Checked = True
        Assert.Equal({"P30F4011", "P33FJ128GP802"}, Column(main, "Name"))
        Assert.Equal({True, False}, Column(main, "Available"))
        Assert.Equal("2", main.lblTotal.Text)
        Assert.Equal("1", main.lblDownloaded.Text)
        Assert.Equal("1.50 MB", main.lblSizeOnDisk.Text)
    End Sub

    <Fact>
    Public Sub FilterNarrowsByNameClearsAndKeepsDownloadedOnly()
        File.WriteAllText(Path.Combine(Folder("AVR"), "doc8161.pdf"), "%PDF-")
        main = OpenMain()
        main.rbAVR.Checked = True
        Dim typed As New KeyPressEventArgs("m"c)
        ' The handler upper-cases the typed character in place, turning "m" into "M".
        Raise(main.txtFilter, "OnKeyPress", typed)
        Assert.Equal("M"c, typed.KeyChar)
        main.txtFilter.Text = "MEGA"
        Assert.Equal({"ATMEGA16", "ATMEGA328P"}, Column(main, "Name"))
        main.btnClear.PerformClick()
        Assert.Equal("", main.txtFilter.Text)
        Assert.Equal(3, Column(main, "Name").Length)
        main.chkShowDownloaded.Checked = True
        Assert.Equal({"ATMEGA328P"}, Column(main, "Name"))
    End Sub

    <Fact>
    Public Sub CopyUrlPutsTheSelectedAddressOnTheClipboard()
        main = OpenMain()
        SelectRows(1)
        main.CopyURLToolStripMenuItem.PerformClick()
        Assert.Equal("http://127.0.0.1:" & Port & "/39582b.pdf", Clipboard.GetText())
    End Sub

    <Fact>
    Public Sub DeleteRemovesTheSelectedFilesAndUpdatesGridAndLabels()
        File.WriteAllText(Path.Combine(Folder("PIC"), "35007b.pdf"), "%PDF-")
        File.WriteAllText(Path.Combine(Folder("PIC"), "39582b.pdf"), "%PDF-")
        main = OpenMain()
        SelectRows(0, 1)
        Dim said As String = Nothing
        Answer(Sub(box)
                   said = box.Text
                   box.Close()
               End Sub)
        main.DeleteToolStripMenuItem.PerformClick()
        Assert.Equal("Operation complete", said)
        Assert.Empty(Directory.GetFiles(Folder("PIC")))
        Assert.Equal({False, False, False}, Column(main, "Available"))
        Assert.Equal("0", main.lblDownloaded.Text)
        Assert.Equal("0.00 MB", main.lblSizeOnDisk.Text)
        main.chkShowDownloaded.Checked = True
        Assert.Empty(Column(main, "Name"))
    End Sub

    <Fact>
    Public Sub F1OpensAbout()
        main = OpenMain()
        Dim shown As String = Nothing
        Answer(Sub(box)
                   shown = CType(box, frmAbout).lblVersion.Text
                   CType(box, frmAbout).btnOK.PerformClick()
               End Sub)
        ' F1 shows frmAbout modally; its version label was set by its Load.
        Raise(main, "OnKeyDown", New KeyEventArgs(Keys.F1))
        Assert.Equal("v" & appVersion, shown)
    End Sub
End Class
