''' <summary>
''' The settings kept in config.bin between starts.
''' </summary>
<Serializable()> _
Public Class clsSettings
    Public MCU_Family As String = "PIC"
    Public ShowDownloadedOnly As Boolean
End Class
