''' <summary>
''' One device of a family catalog. The grid shows these properties as its columns, in this order.
''' </summary>
Public Class clsDevice
    Public Property Available As Boolean
    Public Property Name As String = ""
    Public Property URL As String = ""
End Class
