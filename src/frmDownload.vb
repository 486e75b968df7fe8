Imports System.Net
Imports System.Threading
Imports System.ComponentModel

Public Class frmDownload


    ''' <summary>
    ''' Delegates used with Invoke so that worker-thread and WebClient callbacks can run these
    ''' setters again on the thread that owns the form.
    ''' </summary>
    Private Delegate Sub CloseFormDelegate()
    Private Delegate Sub SetLabelTextDelegate(ByVal lbl As Label, ByVal txt As String)
    Private Delegate Sub SetProgressBarValueDelegate(ByVal pb As ProgressBar, ByVal val As Integer)

    Public dsFolder As String = ""
    Public URL As String
    Public Completed As Boolean = False
    Public Cancell
    ''' <summary>
    ''' Shared by the download thread, the progress and completion handlers, and FormClosing, which
    ''' calls CancelAsync on it.
    ''' </summary>
    Private client As New WebClient
    ''' <summary>
    ''' Byte counts from the last progress event, which Timer1_Tick also reads to compute speed.
    ''' </summary>
    Private totalBytes As Integer = 0
    Private bytesReceived As Integer = 0
    Private speed As Double = 0

    Private template As String

    Private thd As Thread

    ''' <summary>
    ''' When called off the form's thread, this calls itself again through Invoke; the actual
    ''' assignment happens only on the form's thread. Errors are only printed to debug output.
    ''' </summary>
    Private Sub SetProgressBarValue(ByVal pb As ProgressBar, ByVal val As Integer)


        Try
            If Me.InvokeRequired Then
                Me.Invoke(New SetProgressBarValueDelegate(AddressOf SetProgressBarValue), New Object() {pb, val})
            Else
                pb.Value = val
            End If

        Catch ex As Exception
            Debug.Print(ex.Message)
        End Try

    End Sub

    Private Sub SetLabelText(ByVal lbl As Label, ByVal txt As String)

        Try
            If Me.InvokeRequired Then
                Me.Invoke(New SetLabelTextDelegate(AddressOf SetLabelText), New Object() {lbl, txt})
            Else
                lbl.Text = txt
            End If

        Catch ex As Exception
            Debug.Print(ex.Message)
        End Try

    End Sub

    Private Sub CloseForm()

        If Me.InvokeRequired Then
            Me.Invoke(New CloseFormDelegate(AddressOf CloseForm), New Object() {})
            Return
        End If

        Me.Close()

    End Sub

    ''' <summary>
    ''' The speed shown here is whatever Timer1_Tick last computed; this handler only refreshes the
    ''' byte counts. For example, 5,242,880 received of 10,485,760 shows as "5.00 / 10.00 MB".
    ''' </summary>
    Private Sub DownloadProgressChanged(ByVal sender As Object, ByVal e As DownloadProgressChangedEventArgs)

        Me.totalBytes = e.TotalBytesToReceive
        Me.bytesReceived = e.BytesReceived

        Me.SetLabelText(Me.lblStatus, String.Format("{0:#0.00} / {1:#0.00} MB @ {2:#0.00} KB/s", Me.bytesReceived / (1024 * 1024), Me.totalBytes / (1024 * 1024), Me.speed))
        Me.SetProgressBarValue(Me.pbDownload, e.ProgressPercentage)

    End Sub

    Private Sub DownloadCompleted(ByVal sender As Object, ByVal e As AsyncCompletedEventArgs)

        If TypeOf (e.Error) Is InvalidOperationException Then
            MsgBox("Error downloading file! File is in use by another process", MsgBoxStyle.Critical, "Error")
        End If

        ' Set before closing so that FormClosing does not ask the user to confirm cancelling a
        ' finished download.
        Completed = True

        ' The saved file is opened only if the download succeeded and was not cancelled, using the
        ' same path built in DownloadFile.
        If e.Error Is Nothing AndAlso Not e.Cancelled Then
            Process.Start(Me.dsFolder & "\" & FileNameFromURL(URL))
        End If

        CloseMe()

    End Sub

    Private Sub frmDownload_FormClosing(ByVal sender As Object, ByVal e As System.Windows.Forms.FormClosingEventArgs) Handles Me.FormClosing


        ' Yes cancels the transfer and closes again. Completed is set first, so the second Close
        ' passes through without asking again.
        If Completed = False Then
            Dim answer As MsgBoxResult = MsgBox("Are you sure you want to cancel the download?", MsgBoxStyle.Question + MsgBoxStyle.YesNo, "Cancel download")
            If answer = MsgBoxResult.No Then
                e.Cancel = True
                Return
            Else
                client.CancelAsync()
                Completed = True
                Me.Close()
            End If
        End If


    End Sub

    Private Sub frmDownload_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load

        Icon = My.Resources.DatasheetToolIcon
        ' With no proxy, WebClient connects directly.
        client.Proxy = Nothing
        ' Handlers are attached before the download thread starts, so no progress or completion
        ' event is missed.
        AddHandler client.DownloadProgressChanged, AddressOf Me.DownloadProgressChanged
        AddHandler client.DownloadFileCompleted, AddressOf Me.DownloadCompleted


        thd = New Thread(AddressOf DownloadFile)
        thd.Start()

    End Sub


    Private Sub DownloadFile()

        Try
            ' DownloadFileAsync returns at once, and the transfer reports back through the
            ' handlers attached in Load. The target path is dsFolder, a backslash and the name
            ' taken from the URL.
            client.DownloadFileAsync(New Uri(Me.URL), Me.dsFolder & "\" & FileNameFromURL(URL))
            StartTimer()
        Catch ex As Exception
            MsgBox("Error downloading file!" & vbCrLf & "Description: " & ex.Message, MsgBoxStyle.Critical, "Error")
            ' Nothing was started, so the form closes without asking to cancel.
            Completed = True
            CloseMe()
        End Try


    End Sub


    Private Sub Timer1_Tick(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Timer1.Tick
        ' The value is kept between ticks, so speed is the number of bytes received since the
        ' previous tick, divided by 1024. For example, 2,097,152 now minus 1,048,576 before gives
        ' 1024.00.
        Static old As Integer = 0

        Me.speed = (Me.bytesReceived - old) / 1024
        Me.SetLabelText(Me.lblStatus, String.Format("{0:#0.00} / {1:#0.00} MB @ {2:#0.00} KB/s", Me.bytesReceived / (1024 * 1024), Me.totalBytes / (1024 * 1024), Me.speed))
        old = Me.bytesReceived

    End Sub

    Private Sub StartTimer()
        Try
            ' DownloadFile runs on a separate thread, so Timer1 is started through Invoke on the
            ' form's thread.
            If Me.InvokeRequired Then
                Me.Invoke(New System.Windows.Forms.MethodInvoker(AddressOf StartTimer))

            Else
                Me.Timer1.Start()
            End If

        Catch ex As Exception
            Debug.Print(ex.Message)
        End Try

    End Sub

    ''' <summary>
    ''' Any exception raised while closing through Invoke is ignored.
    ''' </summary>
    Private Sub CloseMe()
        Try
            If Me.InvokeRequired Then
                Me.Invoke(New System.Windows.Forms.MethodInvoker(AddressOf CloseMe))

            Else
                Me.Close()
            End If

        Catch ex As Exception
        End Try

    End Sub

End Class
