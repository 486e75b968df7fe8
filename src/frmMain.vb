' Main window of a datasheet browser. It reads a device list for each microcontroller family from
' an XML file in the devices folder, marks a device available when its datasheet file name is in
' that family's datasheets folder, and shows the chosen family in a grid that can be filtered.
' Choosing a family radio button points the current* fields, dsFolder and tbl at that family, and
' the later grid, delete and download actions all work through those fields. Downloads run on a
' separate thread that fetches one file at a time through a single WebClient, waiting on a flag
' that the completion event clears. Started with one argument, the form stays invisible: it finds
' the device, downloads its datasheet if needed and opens it.
Imports System.Net
Imports System.IO

Public Class frmMain
    ''' <summary>
    ''' Device lists, one per family, are created once and only cleared and refilled by
    ''' LoadDeviceList. Because they are never replaced, currentDeviceList and a running batch can
    ''' keep references to them.
    ''' </summary>
    Private lstPIC As New List(Of clsDevice)
    Private lstdsPIC As New List(Of clsDevice)
    Private lstPIC32 As New List(Of clsDevice)
    Private lst8051 As New List(Of clsDevice)
    Private lstAVR As New List(Of clsDevice)
    Private lstARM As New List(Of clsDevice)
    ''' <summary>
    ''' Upper-case file names, without paths, found in each family's datasheets folder.
    ''' GetAvailableFiles replaces these lists with new objects, while FilesToList refills an
    ''' existing list in place.
    ''' </summary>
    Private lstFilesPIC As List(Of String)
    Private lstFilesdsPIC As List(Of String)
    Private lstFilesPIC32 As List(Of String)
    Private lstFiles8051 As List(Of String)
    Private lstFilesAVR As List(Of String)
    Private lstFilesARM As List(Of String)
    ''' <summary>
    ''' URLs queued for the running batch. StartDownload or StartDownloadAll fills it, and the batch
    ''' clears it when it finishes.
    ''' </summary>
    Private lstDownload As New List(Of String)
    ''' <summary>
    ''' Table built from the current family's device list. GridFilter views it through a DataView,
    ''' and the grid and delete code edit its rows.
    ''' </summary>
    Private tbl As DataTable
    Private dsFolder As String = ""
    ''' <summary>
    ''' A single client carries every download, and its two completion and progress handlers are
    ''' attached once in frmMain_Load.
    ''' </summary>
    Private client As New WebClient()
    ''' <summary>
    ''' True while a single file is being fetched. DownloadCompleted clears it, and the batch loop
    ''' waits for that before starting the next file.
    ''' </summary>
    Private fDownloadInProgress = False
    ''' <summary>
    ''' True for the whole batch. Clearing it stops the batch before its next file and stops
    ''' progress-bar updates.
    ''' </summary>
    Private fDownloadInProgressGlobal = False
    Private currentXML As String 'current XML document 
    Private currentDeviceList As List(Of clsDevice)
    Private currentFilesList As List(Of String)
    Private currentFileIndex As Integer
    Private totalFiles As Integer
    ''' <summary>
    ''' Batch thread from the most recent StartDownload or StartDownloadAll. The Escape handler and
    ''' FormClosing check it before they abort it.
    ''' </summary>
    Private thd As Threading.Thread
    ''' <summary>
    ''' Family button that last loaded. The Escape handler uses it to rebind the grid after LoadData
    ''' has replaced the file lists.
    ''' </summary>
    Private rbSelected As RadioButton
    ''' <summary>
    ''' Element 0 is the program path, so a length of 1 means no user arguments, and 2 means a
    ''' single device name.
    ''' </summary>
    Private args() As String = Environment.GetCommandLineArgs()

    ''' <summary>
    ''' Delegate types let each helper below marshal itself onto the UI thread through Invoke.
    ''' </summary>
    Private Delegate Sub SetProgressBarValueDelegate(ByVal pb As System.Windows.Forms.ProgressBar, ByVal val As Integer)
    Private Delegate Sub SetToolStripProgressBarValueDelegate(ByVal pb As System.Windows.Forms.ToolStripProgressBar, ByVal val As Integer)
    Private Delegate Sub SetTextDelegate(ByVal txt As System.Windows.Forms.TextBox, ByVal s As String)
    Private Delegate Function GetTextDelegate(ByVal txt As System.Windows.Forms.TextBox) As String
    Private Delegate Sub SetCheckedDelegate(ByVal chk As System.Windows.Forms.CheckBox, ByVal val As Boolean)
    Private Delegate Function GetCheckedDelegate(ByVal chk As System.Windows.Forms.CheckBox) As Boolean
    Private Delegate Sub SetLabelTextDelegate(ByVal lbl As System.Windows.Forms.Label, ByVal txt As String)
    Private Delegate Sub SetToolStripLabelDelegate(ByVal lbl As System.Windows.Forms.ToolStripLabel, ByVal txt As String)
    Private Delegate Sub SetDatasourceDelegate(ByVal dgv As System.Windows.Forms.DataGridView, ByVal tbl As DataTable)
    ''' <summary>
    ''' When called off the UI thread, the helper re-enters itself on the UI thread through Invoke
    ''' and returns that call's result; otherwise it reads the control directly. The setters below
    ''' follow the same pattern.
    ''' </summary>
    Private Function GetText(ByVal txt As TextBox) As String
        Dim result As String = ""
        If Me.InvokeRequired Then
            Dim d As New GetTextDelegate(AddressOf GetText)
            result = Me.Invoke(d, New Object() {txt}).ToString
        Else
            result = txt.Text
        End If
        Return result
    End Function


    Private Sub SetText(ByVal txt As TextBox, ByVal s As String)
        If Me.InvokeRequired Then
            Dim d As New SetTextDelegate(AddressOf SetText)
            Me.Invoke(d, New Object() {txt, s})
        Else
            txt.Text = s
        End If
    End Sub


    Private Sub SetChecked(ByVal chk As CheckBox, ByVal val As Boolean)
        If Me.InvokeRequired Then
            Dim d As New SetCheckedDelegate(AddressOf SetChecked)
            Me.Invoke(d, New Object() {chk, val})
        Else
            chk.Checked = val
        End If
    End Sub

    ''' <summary>
    ''' The value returned by Invoke is an Object and is converted to Boolean when the function
    ''' returns.
    ''' </summary>
    Private Function GetChecked(ByVal chk As CheckBox) As Boolean
        If Me.InvokeRequired Then
            Dim d As New GetCheckedDelegate(AddressOf GetChecked)
            Return Me.Invoke(d, New Object() {chk})
        Else
            Return chk.Checked
        End If
    End Function
    ''' <summary>
    ''' Any exception is only printed to debug output, so a failed progress update never reaches the
    ''' download loop that called it.
    ''' </summary>
    Private Sub SetProgressBarValue(ByVal pb As ProgressBar, ByVal val As Integer)
        Try
            If Me.InvokeRequired Then
                Dim d As New SetProgressBarValueDelegate(AddressOf SetProgressBarValue)
                Me.Invoke(d, New Object() {pb, val})
            Else
                pb.Value = val
            End If
        Catch ex As Exception
            Debug.Print(ex.Message)
        End Try
    End Sub


    ''' <summary>
    ''' Same catch-all as SetProgressBarValue, here for the status-strip bar that download progress
    ''' uses.
    ''' </summary>
    Private Sub SetToolStripProgressBarValue(ByVal pb As ToolStripProgressBar, ByVal val As Integer)
        Try
            If Me.InvokeRequired Then
                Dim d As New SetToolStripProgressBarValueDelegate(AddressOf SetToolStripProgressBarValue)
                Me.Invoke(d, New Object() {pb, val})
            Else
                pb.Value = val
            End If
        Catch ex As Exception
            Debug.Print(ex.Message)
        End Try
    End Sub

    Private Sub SetLabelText(ByVal lbl As Label, ByVal txt As String)
        If Me.InvokeRequired Then
            Dim d As New SetLabelTextDelegate(AddressOf SetLabelText)
            Me.Invoke(d, New Object() {lbl, txt})
        Else
            lbl.Text = txt
        End If
    End Sub
    Private Sub SetToolStripLabelText(ByVal lbl As ToolStripLabel, ByVal txt As String)
        If Me.InvokeRequired Then
            Dim d As New SetToolStripLabelDelegate(AddressOf SetToolStripLabelText)
            Me.Invoke(d, New Object() {lbl, txt})
        Else
            lbl.Text = txt
        End If
    End Sub
    ''' <summary>
    ''' The grid's DataSourceChanged handler resizes the columns whenever a new table is bound
    ''' through this helper.
    ''' </summary>
    Private Sub SetDatasource(ByVal dgv As DataGridView, ByVal tbl As DataTable)
        If Me.InvokeRequired Then
            Dim d As New SetDatasourceDelegate(AddressOf SetDatasource)
            Me.Invoke(d, New Object() {dgv, tbl})
        Else
            dgv.DataSource = tbl
        End If
    End Sub

    ' Load XML file
    '
    Private Sub LoadDeviceList(ByVal lst As List(Of clsDevice), ByVal lstFiles As List(Of String), ByVal xmlpath As String)
        ' The device list is cleared and rebuilt from every MCU element under FAMILY. A device
        ' counts as available when the upper-cased file name from its URL is in lstFiles, which
        ' holds upper-case names, so the match ignores case: a URL ending in abc.pdf is looked up
        ' as ABC.PDF.
        Dim doc As New Xml.XmlDocument
        Dim nodes As Xml.XmlNodeList = Nothing
        Dim d As clsDevice
        Try
            doc.Load(xmlpath)
        Catch ex As Exception
            ' After this message the method still continues. The empty document yields no nodes,
            ' so lst is only cleared and the family shows no devices.
            MsgBox("Error loading file: " & FileNameFromPath(xmlpath) & vbNewLine & _
                   "Description: " & ex.Message, MsgBoxStyle.Critical, "Error")
        End Try
        Try
            nodes = doc.SelectNodes("/FAMILY/MCU")
            lst.Clear()
            If Not nodes Is Nothing Then
                For Each n As Xml.XmlNode In nodes
                    d = New clsDevice
                    ' If an MCU element has no Device attribute, ItemOf returns Nothing and this
                    ' line throws. The outer Catch reports it, and only the devices added before
                    ' that element stay in the list.
                    d.Name = n.Attributes.ItemOf("Device").Value
                    ' InnerText reads an escaped & in the URL (&amp;) as &.
                    d.URL = n.InnerText
                    d.Available = lstFiles.Contains(FileNameFromURL(d.URL).ToUpper)
                    lst.Add(d)
                Next
            End If
        Catch ex As Exception
            MsgBox("Error loading device list!" & vbNewLine & _
                   "Description: " & ex.Message, MsgBoxStyle.Critical, "Error")
        End Try
    End Sub

    '
    ' Load folder content to list of strings
    '
    Private Sub FilesToList(ByVal lst As List(Of String), ByVal path As String)
        ' Directory.GetFiles throws if the folder does not exist. The exception is not caught
        ' here.
        Dim dirList() As String = Directory.GetFiles(path)
        ' The list is refilled in place, so other fields that point to it, such as
        ' currentFilesList or a batch's files variable, see the new contents.
        lst.Clear()
        For Each fPath As String In dirList
            lst.Add(FileNameFromPath(fPath).ToUpper)
        Next
    End Sub

    '
    ' Create list of existing datasheets 
    '
    Private Sub GetAvailableFiles()
        ' New list objects are created here. Any field that held the old lists, such as
        ' currentFilesList, keeps pointing at the stale ones until LoadMCUFamily runs again.
        lstFilesPIC = New List(Of String)(Directory.GetFiles(Application.StartupPath & "\datasheets\PIC"))
        lstFilesdsPIC = New List(Of String)(Directory.GetFiles(Application.StartupPath & "\datasheets\dsPIC"))
        lstFilesPIC32 = New List(Of String)(Directory.GetFiles(Application.StartupPath & "\datasheets\PIC32"))
        lstFiles8051 = New List(Of String)(Directory.GetFiles(Application.StartupPath & "\datasheets\8051"))
        lstFilesAVR = New List(Of String)(Directory.GetFiles(Application.StartupPath & "\datasheets\AVR"))
        lstFilesARM = New List(Of String)(Directory.GetFiles(Application.StartupPath & "\datasheets\ARM"))

        Dim lstAll() As List(Of String) = {lstFilesPIC, lstFilesdsPIC, lstFilesPIC32, lstFiles8051, lstFilesAVR, lstFilesARM}
        ' Turns each full path into an upper-case bare file name, the same form that FilesToList
        ' produces and that LoadDeviceList compares against.
        For j = 0 To lstAll.Length - 1
            For i = 0 To lstAll(j).Count - 1
                lstAll(j)(i) = FileNameFromPath(lstAll(j)(i)).ToUpper
            Next i
        Next j
    End Sub

    Private Sub LoadMCUFamily(ByVal rb As RadioButton)
        ' Both the button being unchecked and the one being checked raise CheckedChanged. The
        ' rb.Checked test means only the newly checked button rebinds the family.
        If rb.Equals(rbPIC) And rb.Checked Then 'PIC
            rbSelected = rb
            dsFolder = Application.StartupPath & "\datasheets\PIC"
            currentDeviceList = lstPIC
            currentFilesList = lstFilesPIC
            currentXML = Application.StartupPath & "\devices\PIC.xml"
            tbl = lstPIC.ToDataTable("dummy")
            SetDatasource(dgv, tbl)
            SetLabelText(lblDownloaded, lstFilesPIC.Count.ToString)
            ' DirSize is divided by 1048576 (1024 × 1024) to give megabytes. For example,
            ' 3,670,016 bytes is shown as "3.50 MB".
            SetLabelText(lblSizeOnDisk, Format(DirSize(dsFolder) / 1048576, "#,###,##0.00 MB"))
        ElseIf rb.Equals(rbdsPIC) And rb.Checked Then
            rbSelected = rb
            dsFolder = Application.StartupPath & "\datasheets\dsPIC"
            currentDeviceList = lstdsPIC
            currentFilesList = lstFilesdsPIC
            currentXML = Application.StartupPath & "\devices\dsPIC.xml"
            tbl = lstdsPIC.ToDataTable("dummy")
            SetDatasource(dgv, tbl)
            SetLabelText(lblDownloaded, lstFilesdsPIC.Count.ToString)
            SetLabelText(lblSizeOnDisk, Format(DirSize(dsFolder) / 1048576, "#,###,##0.00 MB"))
        ElseIf rb.Equals(rbPIC32) And rb.Checked Then
            rbSelected = rb
            dsFolder = Application.StartupPath & "\datasheets\PIC32"
            currentDeviceList = lstPIC32
            currentFilesList = lstFilesPIC32
            currentXML = Application.StartupPath & "\devices\PIC32.xml"
            tbl = lstPIC32.ToDataTable("dummy")
            SetDatasource(dgv, tbl)
            SetLabelText(lblDownloaded, lstFilesPIC32.Count.ToString)
            SetLabelText(lblSizeOnDisk, Format(DirSize(dsFolder) / 1048576, "#,###,##0.00 MB"))
        ElseIf rb.Equals(rb8051) And rb.Checked Then
            rbSelected = rb
            dsFolder = Application.StartupPath & "\datasheets\8051"
            currentDeviceList = lst8051
            currentFilesList = lstFiles8051
            currentXML = Application.StartupPath & "\devices\8051.xml"
            tbl = lst8051.ToDataTable("dummy")
            SetDatasource(dgv, tbl)
            SetLabelText(lblDownloaded, lstFiles8051.Count.ToString)
            SetLabelText(lblSizeOnDisk, Format(DirSize(dsFolder) / 1048576, "#,###,##0.00 MB"))
        ElseIf rb.Equals(rbAVR) And rb.Checked Then
            rbSelected = rb
            dsFolder = Application.StartupPath & "\datasheets\AVR"
            currentDeviceList = lstAVR
            currentFilesList = lstFilesAVR
            currentXML = Application.StartupPath & "\devices\AVR.xml"
            tbl = lstAVR.ToDataTable("dummy")
            SetDatasource(dgv, tbl)
            SetLabelText(lblDownloaded, lstFilesAVR.Count.ToString)
            SetLabelText(lblSizeOnDisk, Format(DirSize(dsFolder) / 1048576, "#,###,##0.00 MB"))
        ElseIf rb.Equals(rbARM) And rb.Checked Then
            rbSelected = rb
            dsFolder = Application.StartupPath & "\datasheets\ARM"
            currentDeviceList = lstARM
            currentFilesList = lstFilesARM
            currentXML = Application.StartupPath & "\devices\ARM.xml"
            tbl = lstARM.ToDataTable("dummy")
            SetDatasource(dgv, tbl)
            SetLabelText(lblDownloaded, lstFilesARM.Count.ToString)
            SetLabelText(lblSizeOnDisk, Format(DirSize(dsFolder) / 1048576, "#,###,##0.00 MB"))
        End If
    End Sub

    Private Sub RadioButton_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles rbPIC.CheckedChanged, _
                                                                                                               rbdsPIC.CheckedChanged, _
                                                                                                               rbPIC32.CheckedChanged, _
                                                                                                               rb8051.CheckedChanged, _
                                                                                                               rbAVR.CheckedChanged, _
                                                                                                               rbARM.CheckedChanged
        ' This handler runs twice for each family change, once for each button. The unchecked
        ' button's call leaves the family unchanged but still clears and reapplies the filter.
        Dim rb As RadioButton = sender
        LoadMCUFamily(rb)
        lblTotal.Text = dgv.RowCount.ToString
        ' Clearing the box raises TextChanged, which already calls GridFilter, so the explicit
        ' call below applies the filter a second time.
        txtFilter.Clear()
        GridFilter()
    End Sub

    Private Sub LoadData()
        ' Must come first, because each LoadDeviceList call reads the matching lstFiles list to
        ' set Available.
        GetAvailableFiles()
        LoadDeviceList(lstPIC, lstFilesPIC, Application.StartupPath & "\devices\PIC.xml")
        LoadDeviceList(lstdsPIC, lstFilesdsPIC, Application.StartupPath & "\devices\dsPIC.xml")
        LoadDeviceList(lstPIC32, lstFilesPIC32, Application.StartupPath & "\devices\PIC32.xml")
        LoadDeviceList(lst8051, lstFiles8051, Application.StartupPath & "\devices\8051.xml")
        LoadDeviceList(lstAVR, lstFilesAVR, Application.StartupPath & "\devices\AVR.xml")
        LoadDeviceList(lstARM, lstFilesARM, Application.StartupPath & "\devices\ARM.xml")
        Debug.Print("lstPIC: " & lstPIC.Count)
    End Sub

    '
    '   Webclient events
    '
    Private Sub DownloadProgressChanged(ByVal sender As Object, ByVal e As System.Net.DownloadProgressChangedEventArgs)
        ' The event may arrive off the UI thread, so it goes through the marshalling helper. The
        ' global flag stops late progress events from moving the bar after a cancel.
        If fDownloadInProgressGlobal Then SetToolStripProgressBarValue(pbDownload, e.ProgressPercentage)
    End Sub

    Private Sub DownloadCompleted(ByVal sender As Object, ByVal e As System.ComponentModel.AsyncCompletedEventArgs)
        ' WebClient raises this on success, error and cancellation alike, so any outcome releases
        ' the wait loop in DownloadFiles and DownloadAll. A failed download is reported first.
        If Not e.Error Is Nothing And Not e.Cancelled Then
            MsgBox("Error downloading file!" & vbNewLine & "Description: " & e.Error.Message, MsgBoxStyle.Critical, "Error")
        End If
        fDownloadInProgress = False
    End Sub

    '
    ' Save config and exit
    '
    Private Sub frmMain_FormClosing(ByVal sender As Object, ByVal e As System.Windows.Forms.FormClosingEventArgs) Handles Me.FormClosing
        ' A running batch is stopped as Escape stops it, so its thread neither keeps the program
        ' running nor calls into the closed form.
        If Not thd Is Nothing AndAlso thd.IsAlive Then
            fDownloadInProgressGlobal = False
            client.CancelAsync()
            thd.Abort()
        End If
        ' Settings are saved only when the form ran as the normal window. A run with a device
        ' argument leaves the saved family and checkbox unchanged.
        If args.Length = 1 Then
            config.ShowDownloadedOnly = chkShowDownloaded.Checked
            If rbPIC.Checked = True Then
                config.MCU_Family = "PIC"
            ElseIf rbdsPIC.Checked = True Then
                config.MCU_Family = "dsPIC"
            ElseIf rbPIC32.Checked = True Then
                config.MCU_Family = "PIC32"
            ElseIf rb8051.Checked = True Then
                config.MCU_Family = "8051"
            ElseIf rbAVR.Checked = True Then
                config.MCU_Family = "AVR"
            ElseIf rbARM.Checked = True Then
                config.MCU_Family = "ARM"
            End If
            SaveSettings()
        End If
    End Sub

    Private Sub frmMain_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles Me.KeyDown
        ' The prompt appears only while one file is in flight. Between files the batch thread may
        ' be inside a message box or an overwrite prompt.
        If e.KeyCode = Windows.Forms.Keys.Escape And fDownloadInProgress Then
            If Not thd Is Nothing AndAlso thd.ThreadState = Threading.ThreadState.Running Then
                Dim res As DialogResult = MsgBox("Download in progress. Do you want to abort?", MsgBoxStyle.Question + MsgBoxStyle.YesNo, "Abort")
                If res = Windows.Forms.DialogResult.Yes Then
                    fDownloadInProgressGlobal = False
                    client.CancelAsync()
                    thd.Abort()
                    lblStatus.Text = "Download aborted"
                    ' LoadData replaces the file lists, so LoadMCUFamily must run afterwards to
                    ' point currentFilesList, currentDeviceList and tbl at the new data and rebind
                    ' the grid.
                    LoadData()
                    LoadMCUFamily(rbSelected)
                    pbDownload.Value = 0
                End If
            End If
            e.Handled = True
        ElseIf e.KeyCode = Windows.Forms.Keys.F1 Then
            AboutToolStripMenuItem.PerformClick()
        End If
    End Sub

    Private Sub frmMain_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        Me.Icon = My.Resources.DatasheetToolIcon
        Me.Text = appName & " v" & appVersion
        ' config is a settings object declared outside this class. LoadSettings and SaveSettings
        ' read and write it.
        config = New clsSettings
        ' Disable proxy detection - speeds up download start
        client.Proxy = Nothing
        AddHandler client.DownloadProgressChanged, AddressOf DownloadProgressChanged
        AddHandler client.DownloadFileCompleted, AddressOf DownloadCompleted
        ' Both the window and the device lookup need every family list, so the lists are loaded
        ' before the argument count is checked.
        LoadData()
        If args.Length = 1 Then 'No parameters given, display GUI
            LoadSettings() 'Load last settings
            ' Setting Checked raises RadioButton_CheckedChanged, which loads the family and binds
            ' the grid. If the saved name matches no case, no family is loaded.
            Select Case config.MCU_Family 'State which rb was active on last run
                Case "PIC"
                    rbPIC.Checked = True
                Case "dsPIC"
                    rbdsPIC.Checked = True
                Case "PIC32"
                    rbPIC32.Checked = True
                Case "8051"
                    rb8051.Checked = True
                Case "AVR"
                    rbAVR.Checked = True
                Case "ARM"
                    rbARM.Checked = True
            End Select
            chkShowDownloaded.Checked = config.ShowDownloadedOnly
        ElseIf args.Length = 2 Then 'Device as argument: search for file and open it
            ' Every "PIC" is replaced by "P", so PIC16F84 (or pic16f84) is searched as P16F84.
            If args(1).ToUpper.Contains("PIC") Then args(1) = args(1).ToUpper.Replace("PIC", "P")
            ' The form stays fully transparent in device-lookup mode, because it only exists until
            ' the datasheet is opened or an error is shown.
            Me.Opacity = 0

            Dim searchResult As clsDevice = New clsDevice
            Dim searchDir As String = ""
            SearchForDevice(args(1), searchResult, searchDir)
            ' When no family matched, searchResult keeps the Name and URL that a new clsDevice
            ' starts with. A zero length in either one is treated as not found.
            If searchResult.Name.Length = 0 Or searchResult.URL.Length = 0 Then
                MsgBox("Datasheet for the device does not exist!", MsgBoxStyle.Critical, "Error")
                Application.Exit()
            Else
                If Not searchResult.Available Then 'Not downloaded, start silent download
                    ' frmDownload is given the target folder and URL before it is shown modally,
                    ' and it is disposed once the dialog closes. After that the file is expected
                    ' to be at searchDir.
                    frmDownload.dsFolder = searchDir
                    frmDownload.URL = searchResult.URL
                    frmDownload.ShowDialog()
                    frmDownload.Dispose()
                End If
                ' Process.Start on a document path opens it with the program associated with its
                ' file type.
                Process.Start(searchDir & "\" & FileNameFromURL(searchResult.URL))
                Application.Exit()
            End If
        Else
            MsgBox("Incorrect number of arguments!", MsgBoxStyle.Critical, "Error")
            Application.Exit()
        End If
    End Sub


    ''' <summary>
    ''' Families are searched in this order: PIC, dsPIC, PIC32, 8051, AVR, ARM. The first device
    ''' whose Name contains the upper-cased term wins, so "P16F84" can also match a longer name that
    ''' contains it. dev is filled in field by field, because only its reference is passed, and path
    ''' is set through ByRef.
    ''' </summary>
    Private Sub SearchForDevice(ByVal name As String, ByVal dev As clsDevice, ByRef path As String)
        For Each d As clsDevice In lstPIC
            If d.Name.Contains(name.ToUpper) Then
                dev.Available = d.Available
                dev.Name = d.Name
                dev.URL = d.URL
                path = Application.StartupPath & "\datasheets\PIC"
                Return
            End If
        Next
        For Each d As clsDevice In lstdsPIC
            If d.Name.Contains(name.ToUpper) Then
                dev.Available = d.Available
                dev.Name = d.Name
                dev.URL = d.URL
                path = Application.StartupPath & "\datasheets\dsPIC"
                Return
            End If
        Next
        For Each d As clsDevice In lstPIC32
            If d.Name.Contains(name.ToUpper) Then
                dev.Available = d.Available
                dev.Name = d.Name
                dev.URL = d.URL
                path = Application.StartupPath & "\datasheets\PIC32"
                Return
            End If
        Next
        For Each d As clsDevice In lst8051
            If d.Name.Contains(name.ToUpper) Then
                dev.Available = d.Available
                dev.Name = d.Name
                dev.URL = d.URL
                path = Application.StartupPath & "\datasheets\8051"
                Return
            End If
        Next
        For Each d As clsDevice In lstAVR
            If d.Name.Contains(name.ToUpper) Then
                dev.Available = d.Available
                dev.Name = d.Name
                dev.URL = d.URL
                path = Application.StartupPath & "\datasheets\AVR"
                Return
            End If
        Next
        For Each d As clsDevice In lstARM
            If d.Name.Contains(name.ToUpper) Then
                dev.Available = d.Available
                dev.Name = d.Name
                dev.URL = d.URL
                path = Application.StartupPath & "\datasheets\ARM"
                Return
            End If
        Next
    End Sub

    Private Sub CheckedListBox1_ItemCheck(ByVal sender As Object, ByVal e As System.Windows.Forms.ItemCheckEventArgs)
        e.NewValue = e.CurrentValue
    End Sub

    '
    ' Set filter to uppercase
    '
    Private Sub txtFilter_KeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles txtFilter.KeyPress
        ' Upper-cases each typed character as it is typed, so the filter text is shown in upper
        ' case.
        e.KeyChar = UCase(e.KeyChar)
    End Sub

    Private Sub GridFilter()
        ' A new DataView over tbl is bound on every call, so the grid shows only the rows that
        ' pass the current filter. StartDownloadAll and the delete code then work on those rows.
        Dim dv As New DataView
        dv.Table = tbl
        ' Single quotes are doubled so the text stays inside the RowFilter string literal. For
        ' example, A'B becomes 'A''B'.
        Dim filterText As String = txtFilter.Text.Trim.Replace("'", "''")
        If chkShowDownloaded.Checked Then
            ' Checked formats as True here, so typing 16F gives "Name LIKE '%16F%' AND
            ' Available=True".
            dv.RowFilter = String.Format("Name LIKE '%{0}%' AND Available={1}", filterText, chkShowDownloaded.Checked)
        Else
            dv.RowFilter = String.Format("Name LIKE '%{0}%'", filterText)
        End If
        dgv.DataSource = dv
    End Sub

    Private Sub txtFilter_TextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles txtFilter.TextChanged, _
                                                                                                          chkShowDownloaded.CheckedChanged
        GridFilter()
    End Sub

    Private Sub btnClear_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnClear.Click
        txtFilter.Clear()
    End Sub

    '
    ' Show context menu on right click
    '
    Private Sub dgv_CellMouseClick(ByVal sender As System.Object, ByVal e As System.Windows.Forms.DataGridViewCellMouseEventArgs) Handles dgv.CellMouseClick
        If e.RowIndex >= 0 And e.ColumnIndex >= 0 And e.Button = Windows.Forms.MouseButtons.Right Then
            ' If the clicked row is already part of a selection, that selection is kept, so
            ' Download and Delete act on every selected row. Otherwise only the clicked row is
            ' selected.
            If Not dgv.Rows(e.RowIndex).Selected Then dgv.ClearSelection()
            dgv.Rows(e.RowIndex).Selected = True
            ' e.X and e.Y are relative to the cell, so the cell's display rectangle is added to
            ' place the menu in grid coordinates.
            Dim r As Rectangle = dgv.GetCellDisplayRectangle(e.ColumnIndex, e.RowIndex, True)
            cxDeviceMenu.Show(sender, r.Left + e.X, r.Top + e.Y)
        End If
    End Sub

    '
    ' DoubleClick event: Open file if exists, ask for download if not 
    '
    Private Sub dgv_CellMouseDoubleClick(ByVal sender As System.Object, ByVal e As System.Windows.Forms.DataGridViewCellMouseEventArgs) Handles dgv.CellMouseDoubleClick
        If e.RowIndex >= 0 And e.ColumnIndex >= 0 And e.Button = Windows.Forms.MouseButtons.Left Then
            ' The path is built from the first selected row, not from e.RowIndex. A Yes answer
            ' downloads every selected row.
            Dim path As String = dsFolder & "\" & FileNameFromURL(dgv.SelectedRows(0).Cells("URL").Value)
            If File.Exists(path) Then
                Process.Start(path)
            Else
                Dim result As DialogResult = MsgBox("Do you want to download selected datasheet?", MsgBoxStyle.Question + MsgBoxStyle.YesNo, "Datasheet download")
                If result = Windows.Forms.DialogResult.Yes Then StartDownload()
            End If
        End If
    End Sub

    '
    ' Set correct column sizes
    '
    Private Sub dgv_DataSourceChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles dgv.DataSourceChanged
        ' These column names must exist in the table that ToDataTable builds. The handler runs
        ' again every time a DataTable or DataView is bound.
        dgv.Columns("Available").AutoSizeMode = DataGridViewAutoSizeColumnMode.None
        dgv.Columns("Available").Width = 35
        dgv.Columns("Name").AutoSizeMode = DataGridViewAutoSizeColumnMode.Fill
        dgv.Columns("URL").Visible = False
    End Sub

    Private Sub DownloadFiles()
        fDownloadInProgressGlobal = True
        Dim dsPath As String
        ' The batch keeps the family it was started in, even if another family is picked while it
        ' runs.
        Dim folder As String = dsFolder
        ' files, devices and xmlPath are references to the family's own lists, so the refresh
        ' after the loop updates that family and not the one currently on screen.
        Dim files As List(Of String) = currentFilesList
        Dim devices As List(Of clsDevice) = currentDeviceList
        Dim xmlPath As String = currentXML
        For i = 0 To lstDownload.Count - 1
            ' Checked before each file. Escape and FormClosing clear this flag to stop the batch.
            If Not fDownloadInProgressGlobal Then 'download canceled
                Exit For
            Else
                currentFileIndex = i
                dsPath = lstDownload(i)
                SetToolStripLabelText(lblStatus, String.Format("Downloading:  {0} / {1}", i + 1, lstDownload.Count))
                ' Ask for file overwrite if it already exists 
                If File.Exists(folder & "\" & FileNameFromURL(dsPath)) Then
                    ' A No answer skips this URL without downloading it, and the loop moves on to
                    ' the next one.
                    Dim res As DialogResult = MsgBox("File already exists. Do you want to overwrite it?", MsgBoxStyle.Question + MsgBoxStyle.YesNo)
                    If res = Windows.Forms.DialogResult.No Then Continue For
                End If
                ' The flag is set before the async call so the wait loop below cannot finish
                ' before DownloadCompleted clears it. WebClient runs only one async operation at a
                ' time, so each file must finish before the next starts.
                fDownloadInProgress = True
                Try
                    client.DownloadFileAsync(New Uri(dsPath), folder & "\" & FileNameFromURL(dsPath))
                Catch ex As Exception
                    ' If the call throws before the download starts, no completion event will
                    ' follow, so the flag is cleared here to avoid waiting forever.
                    fDownloadInProgress = False
                    MsgBox("Error downloading file!" & vbNewLine & "Description: " & ex.Message, MsgBoxStyle.Critical, "Error")
                End Try
                While fDownloadInProgress
                    Application.DoEvents()
                End While
            End If
        Next i

        ' Runs after the last file or after a cancel, and it frees StartDownload and
        ' StartDownloadAll to begin another batch.
        fDownloadInProgressGlobal = False
        lstDownload.Clear()
        SetToolStripLabelText(lblStatus, "Download complete!")
        'Update list if not all files were downloaded
        FilesToList(files, folder)
        LoadDeviceList(devices, files, xmlPath)
        UpdateGrid()
    End Sub

    Private Sub DownloadAll()
        fDownloadInProgressGlobal = True
        Dim dsPath As String
        Dim folder As String = dsFolder
        Dim files As List(Of String) = currentFilesList
        Dim devices As List(Of clsDevice) = currentDeviceList
        Dim xmlPath As String = currentXML
        For i = 0 To lstDownload.Count - 1
            If Not fDownloadInProgressGlobal Then
                Exit For
            Else
                currentFileIndex = i
                dsPath = lstDownload(i)
                SetToolStripLabelText(lblStatus, String.Format("Downloading:  {0} / {1}", i + 1, lstDownload.Count))
                ' Unlike DownloadFiles, this loop never asks about overwriting.
                If File.Exists(folder & "\" & FileNameFromURL(dsPath)) Then
                    ' Download All always skips files already on disk without asking.
                    Continue For
                End If
                fDownloadInProgress = True
                Try
                    client.DownloadFileAsync(New Uri(dsPath), folder & "\" & FileNameFromURL(dsPath))
                Catch ex As Exception
                    fDownloadInProgress = False
                    MsgBox("Error downloading file!" & vbNewLine & "Description: " & ex.Message, MsgBoxStyle.Critical, "Error")
                End Try
                While fDownloadInProgress
                    Application.DoEvents()
                End While
            End If
        Next i

        fDownloadInProgressGlobal = False
        lstDownload.Clear()
        SetToolStripLabelText(lblStatus, "Download complete!")
        'Update list if not all files were downloaded
        FilesToList(files, folder)
        LoadDeviceList(devices, files, xmlPath)
        UpdateGrid()
    End Sub

    Private Sub UpdateGrid()
        ' Called from the batch thread, so the whole refresh is re-run on the UI thread.
        If Me.InvokeRequired Then
            Me.Invoke(New MethodInvoker(AddressOf UpdateGrid))
        Else
            ' This loop only ever sets Available to True for files now on disk. The delete handler
            ' is what clears it.
            For Each row As DataGridViewRow In dgv.Rows
                Dim path As String = dsFolder & "\" & FileNameFromURL(row.Cells("URL").Value)
                If File.Exists(path) Then
                    row.Cells("Available").Value = True
                End If
            Next
            ' AcceptChanges marks the edited rows as unchanged in tbl.
            tbl.AcceptChanges()
            ' Refreshes the lists for the family on screen, which may differ from the family the
            ' batch downloaded into.
            FilesToList(currentFilesList, dsFolder)
            LoadDeviceList(currentDeviceList, currentFilesList, currentXML)
            SetLabelText(lblDownloaded, Directory.GetFiles(dsFolder).Length.ToString)
            SetLabelText(lblSizeOnDisk, Format(DirSize(dsFolder) / 1048576, "#,###,##0.00 MB"))
        End If
    End Sub

    '
    ' Download thread; starts download thread if not started already
    '
    Private Sub StartDownload()
        ' The global flag is set by the thread itself once it starts, so this check sees only a
        ' batch that is already running.
        If (fDownloadInProgressGlobal) Then
            MsgBox("Download already in progress!", MsgBoxStyle.Critical, "Error")
            Exit Sub
        End If
        lstDownload.Clear()
        ' Queues the URL of every selected row in the grid's selection order.
        For Each row As DataGridViewRow In dgv.SelectedRows
            lstDownload.Add(row.Cells("URL").Value)
        Next
        thd = New Threading.Thread(New Threading.ThreadStart(AddressOf DownloadFiles))
        thd.Name = "Download"
        thd.Start()
    End Sub

    Private Sub StartDownloadAll()
        If (fDownloadInProgressGlobal) Then
            MsgBox("Download already in progress!", MsgBoxStyle.Critical, "Error")
            Exit Sub
        End If
        lstDownload.Clear()
        ' dgv.Rows holds only the rows that pass the current filter, so "Download all" covers only
        ' the devices currently listed.
        For Each row As DataGridViewRow In dgv.Rows
            lstDownload.Add(row.Cells("URL").Value)
        Next
        ' Same threading as StartDownload. DownloadAll differs only in skipping existing files
        ' without asking.
        thd = New Threading.Thread(New Threading.ThreadStart(AddressOf DownloadAll))
        thd.Name = "Download All"
        thd.Start()
    End Sub


    '
    ' Context menu
    '
    Private Sub DownloadToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles DownloadToolStripMenuItem.Click
        StartDownload()
    End Sub

    '
    ' Open Datasheet if exists, offer for download if not 
    '
    Private Sub OpenToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles OpenToolStripMenuItem.Click
        If dgv.SelectedRows.Count = 0 Then Exit Sub
        ' Opens only the first selected row's file, but a Yes answer downloads every selected row.
        Dim path As String = dsFolder & "\" & FileNameFromURL(dgv.SelectedRows(0).Cells("URL").Value)
        If File.Exists(path) Then
            Process.Start(path)
        Else
            Dim result As DialogResult = MsgBox("Do you want to download selected file?", MsgBoxStyle.Question + MsgBoxStyle.YesNo, "File download")
            If result = Windows.Forms.DialogResult.Yes Then StartDownload()
        End If
    End Sub

    Private Sub DeleteToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles DeleteToolStripMenuItem.Click
        If dgv.SelectedRows.Count = 0 Then Exit Sub
        Dim path As String
        Dim filesDeleted As Integer = 0
        ' Only files that exist are deleted. A failed delete is reported and the loop goes on, and
        ' filesDeleted counts only the files actually removed.
        For Each row As DataGridViewRow In dgv.SelectedRows
            path = dsFolder & "\" & FileNameFromURL(row.Cells("URL").Value)
            If File.Exists(path) Then
                Try
                    File.Delete(path)
                    filesDeleted = filesDeleted + 1
                Catch ex As Exception
                    MsgBox("Error deleting file: " & ex.Message, MsgBoxStyle.Critical, "Error")
                End Try
            End If
        Next
        If filesDeleted > 0 Then
            ' Rows whose file is gone are marked not available. Rows whose file still exists, such
            ' as a failed delete, keep their value.
            For Each row As DataGridViewRow In dgv.Rows
                path = dsFolder & "\" & FileNameFromURL(row.Cells("URL").Value)
                If Not File.Exists(path) Then
                    row.Cells("Available").Value = False
                End If
            Next
            tbl.AcceptChanges()
            FilesToList(currentFilesList, dsFolder)
            LoadDeviceList(currentDeviceList, currentFilesList, currentXML)
            ' With "show downloaded only" on, the table is rebuilt from the freshly loaded device
            ' list and the filter is reapplied, so the deleted devices leave the view.
            If chkShowDownloaded.Checked Then
                tbl = currentDeviceList.ToDataTable("dummy")
                SetDatasource(dgv, tbl)
                GridFilter()
            End If
            SetLabelText(lblDownloaded, Directory.GetFiles(dsFolder).Length.ToString)
            SetLabelText(lblSizeOnDisk, Format(DirSize(dsFolder) / 1048576, "#,###,##0.00 MB"))
            MsgBox("File(s) deleted!", MsgBoxStyle.Information, "Operation complete")
        End If
    End Sub


    Private Sub CopyURLToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CopyURLToolStripMenuItem.Click
        If dgv.SelectedRows.Count = 0 Then Exit Sub
        ' Copies only the first selected row's URL.
        Clipboard.SetText(dgv.SelectedRows(0).Cells("URL").Value)
    End Sub

    Private Sub AboutToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles AboutToolStripMenuItem.Click
        frmAbout.ShowDialog()
    End Sub

    Private Sub DownloadAllToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles DownloadAllToolStripMenuItem.Click
        StartDownloadAll()
    End Sub
End Class
