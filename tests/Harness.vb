Imports System.Reflection

''' <summary>
''' The tests share the program's folders and the stand-in site, so they run one at a time in
''' this collection.
''' </summary>
<CollectionDefinition("Program folder")>
Public Class ProgramFolder
    Implements ICollectionFixture(Of StandInSite)
End Class

''' <summary>
''' Runs stubs/site.sh on a free port of 127.0.0.1 while the tests run.
''' </summary>
Public Class StandInSite
    Implements IDisposable

    Private ReadOnly server As Process

    Public Sub New()
        Dim listener As New Net.Sockets.TcpListener(Net.IPAddress.Loopback, 0)
        listener.Start()
        Port = CType(listener.LocalEndpoint, Net.IPEndPoint).Port
        listener.Stop()
        server = Process.Start(New ProcessStartInfo("sh", Path.Combine(Top, "stubs", "site.sh") & " " & Port) With {.UseShellExecute = False})
        WaitFor(Function() Answers(Port))
    End Sub

    Private Shared Function Answers(ByVal p As Integer) As Boolean
        Try
            Using c As New Net.Sockets.TcpClient("127.0.0.1", p)
                Return True
            End Using
        Catch ex As Net.Sockets.SocketException
            Return False
        End Try
    End Function

    Public Sub Dispose() Implements IDisposable.Dispose
        server.Kill()
    End Sub
End Class

''' <summary>
''' A test of the main window in the test process, which closes the window after the test.
''' </summary>
Public MustInherit Class WindowTest
    Implements IDisposable

    Protected main As frmMain

    Protected Sub New()
        Reset(Application.StartupPath)
    End Sub

    Public Sub Dispose() Implements IDisposable.Dispose
        If main IsNot Nothing AndAlso Not main.IsDisposed Then main.Close()
    End Sub

    Protected Sub SelectRows(ByVal ParamArray rows As Integer())
        main.dgv.ClearSelection()
        For Each row As Integer In rows
            main.dgv.Rows(row).Selected = True
        Next
    End Sub
End Class

Public Module Harness

    Public ReadOnly Top As String = Path.GetFullPath(Path.Combine(Directory.GetCurrentDirectory(), "..", "..", "..", ".."))
    Public Port As Integer

    ''' <summary>
    ''' The program's folder: Application.StartupPath, or the test output folder for the program
    ''' run as its own process.
    ''' </summary>
    Public Home As String

    ''' <summary>
    ''' Empty datasheet folders, no config.bin, and the stand-in catalogs pointed at the site's port.
    ''' </summary>
    Public Sub Reset(ByVal programFolder As String)
        Home = programFolder
        File.Delete(Path.Combine(Home, "config.bin"))
        Directory.CreateDirectory(Path.Combine(Home, "devices"))
        For Each family In {"PIC", "dsPIC", "PIC32", "8051", "AVR", "ARM"}
            If Directory.Exists(Folder(family)) Then Directory.Delete(Folder(family), True)
            Directory.CreateDirectory(Folder(family))
            File.WriteAllText(Path.Combine(Home, "devices", family & ".xml"),
                              File.ReadAllText(Path.Combine(Top, "stubs", "devices", family & ".xml")).Replace(":8642/", ":" & Port & "/"))
        Next
    End Sub

    Public Function Folder(ByVal family As String) As String
        Return Path.Combine(Home, "datasheets", family)
    End Function

    Public Function Served(ByVal name As String) As Byte()
        Return File.ReadAllBytes(Path.Combine(Top, "stubs", "site", name))
    End Function

    ''' <summary>
    ''' Opens the main window in GUI mode, that is with a command line of one item.
    ''' </summary>
    Public Function OpenMain() As frmMain
        Dim main As New frmMain
        GetType(frmMain).GetField("args", BindingFlags.NonPublic Or BindingFlags.Instance).SetValue(main, New String() {"DatasheetManager.exe"})
        main.Show()
        Application.DoEvents()
        Return main
    End Function

    Public Function Column(ByVal main As frmMain, ByVal name As String) As Object()
        Return main.dgv.Rows.Cast(Of DataGridViewRow).Select(Function(r) r.Cells(name).Value).ToArray()
    End Function

    ''' <summary>
    ''' Calls a protected On... method, as the control does when its event comes.
    ''' </summary>
    Public Sub Raise(ByVal target As Control, ByVal method As String, ByVal e As EventArgs)
        target.GetType().GetMethod(method, BindingFlags.NonPublic Or BindingFlags.Instance, Nothing, {e.GetType()}, Nothing).Invoke(target, {e})
    End Sub

    ''' <summary>
    ''' Hands the next modal window (a message box or a dialog) to reply, on that window's thread.
    ''' </summary>
    Public Sub Answer(ByVal reply As Action(Of Form))
        Dim t As New Timer With {.Interval = 100}
        AddHandler t.Tick, Sub()
                               Dim modal As Form = Application.OpenForms.Cast(Of Form).FirstOrDefault(Function(f) f.Modal)
                               If modal Is Nothing Then Return
                               t.Enabled = False
                               modal.BeginInvoke(reply, modal)
                           End Sub
        t.Start()
    End Sub

    Public Sub WaitFor(ByVal condition As Func(Of Boolean), Optional ByVal seconds As Integer = 30)
        Dim deadline As Date = Now.AddSeconds(seconds)
        While Not condition()
            If Now > deadline Then Throw New TimeoutException()
            Application.DoEvents()
            Threading.Thread.Sleep(10)
        End While
    End Sub
End Module
