' Module-wide state and helpers: the shared settings object, the product name and a short version
' string, path and URL file-name extraction, list-to-table conversion, folder size, and binary
' load and save of settings. LoadSettings and SaveSettings both use config.bin in the startup
' folder and read or replace the shared config field, so config should hold the intended defaults
' before LoadSettings runs.
Imports System.IO

Module Module1

    Public config As clsSettings
    Public appName As String = Application.ProductName
    Public appVersion As String = Application.ProductVersion.Split(".")(0) & "." & Application.ProductVersion.Split(".")(1) & Application.ProductVersion.Split(".")(2)

    Public Function FileNameFromPath(ByVal path As String) As String
        Dim fname As String = ""
        Try
            path = path.Trim
            ' The name starts after the last "\" or "/". With neither, LastIndexOfAny gives -1, so
            ' the whole trimmed path is returned. A Nothing path throws and yields "".
            fname = path.Substring(path.LastIndexOfAny(New Char() {"\"c, "/"c}) + 1)
        Catch ex As Exception
            fname = ""
        End Try
        Return fname
    End Function

    Public Function FileNameFromURL(ByVal path As String) As String
        Dim fname As String = ""
        Try
            path = path.Trim
            ' Only "/" counts as a separator, so a string without one is returned whole. A Nothing
            ' input returns "".
            fname = path.Substring(path.LastIndexOf("/") + 1)
        Catch ex As Exception
            fname = ""
        End Try
        Return fname
    End Function

    <System.Runtime.CompilerServices.Extension()> _
    Function ToDataTable(Of T)(ByVal data As IList(Of T), ByVal tableName As String) As DataTable
        Dim props As System.ComponentModel.PropertyDescriptorCollection =
        System.ComponentModel.TypeDescriptor.GetProperties(GetType(T))
        Dim table As New DataTable()
        table.TableName = tableName


        ' Columns follow the property order given by TypeDescriptor, and each row's values are
        ' read in that same order so positions match.
        For i As Integer = 0 To props.Count - 1
            Dim prop As System.ComponentModel.PropertyDescriptor = props(i)
            table.Columns.Add(prop.Name, prop.PropertyType)
        Next

        Dim values(props.Count - 1) As Object
        For Each item As T In data
            For i As Integer = 0 To values.Length - 1
                values(i) = props(i).GetValue(item)
            Next
            table.Rows.Add(values)
        Next
        Return table
    End Function

    ''' <summary>
    ''' Without a declared return type this returns the Long total as Object. GetFiles lists only
    ''' files directly in the folder, and an empty folder gives 0.
    ''' </summary>
    Function DirSize(ByVal path As String)

        Dim fileInfo As System.IO.FileInfo
        Dim aFiles() As String
        Dim totalSize As Long
        Dim stFile As String


        aFiles = Directory.GetFiles(path)
        totalSize = 0


        For Each stFile In aFiles
            fileInfo = New System.IO.FileInfo(stFile)
            totalSize = totalSize + fileInfo.Length
        Next

        Return totalSize


    End Function

    Public Sub LoadSettings()
        Dim myFormatter As New System.Runtime.Serialization.Formatters.Binary.BinaryFormatter
        ' On first run the current config is written out, so the file starts from whatever config
        ' holds now.
        If IO.File.Exists(Application.StartupPath & "\config.bin") = False Then
            Dim saver As New IO.FileStream(Application.StartupPath & "\config.bin", IO.FileMode.Create, IO.FileAccess.ReadWrite)
            myFormatter.Serialize(saver, config)
            saver.Close()
        Else
            Dim loader As New IO.FileStream(Application.StartupPath & "\config.bin", IO.FileMode.Open, IO.FileAccess.Read)
            Try
                config = CType(myFormatter.Deserialize(loader), clsSettings)
            Catch ex As Exception
                MsgBox("Bad config file!", MsgBoxStyle.Critical, "Error")
            End Try
            loader.Close()
        End If
    End Sub

    Public Sub SaveSettings()
        Dim myFormatter As New System.Runtime.Serialization.Formatters.Binary.BinaryFormatter
        ' FileMode.Create replaces any existing file.
        Dim saver As New IO.FileStream(Application.StartupPath & "\config.bin", IO.FileMode.Create, IO.FileAccess.ReadWrite)
        myFormatter.Serialize(saver, config)
        saver.Close()
    End Sub
End Module
