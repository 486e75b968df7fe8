<Collection("Program folder")>
Public Class CommandLineTests

    Public Sub New()
        Reset(Directory.GetCurrentDirectory())
    End Sub

    ''' <summary>
    ''' Runs the built program, copied beside the tests, as its own process. After the download it
    ''' hands the file to the desktop's viewer, which Mono cannot do here, and that ends it.
    ''' </summary>
    Private Shared Sub Run(ByVal device As String)
        Using program As Process = Process.Start(New ProcessStartInfo("mono", "DatasheetManager.exe " & device) With {.UseShellExecute = False, .RedirectStandardError = True})
            If Not program.WaitForExit(60000) Then program.Kill()
        End Using
    End Sub

    <Fact>
    Public Sub DownloadsTheNamedDevicesDatasheet()
        Run("ATMEGA16")
        Assert.Equal(Served("doc2466.pdf"), File.ReadAllBytes(Path.Combine(Folder("AVR"), "doc2466.pdf")))
    End Sub

    <Fact>
    Public Sub ReadsPicAsPAndSearchesTheFamiliesInOrder()
        ' PIC3 is searched as P3, which P30F4011 (dsPIC) holds before P32MX460F512L (PIC32).
        Run("PIC3")
        Assert.Equal(Served("70135G.pdf"), File.ReadAllBytes(Path.Combine(Folder("dsPIC"), "70135G.pdf")))
        Assert.Empty(Directory.GetFiles(Folder("PIC32")))
    End Sub
End Class
