''' <summary>
''' Pairs a display label with an integer value; ToString returns the label, so list controls show
''' it.
''' </summary>
Public Class lbItem
    Public label As String
    Public value As Integer
    Public Sub New(ByVal a_label As String, ByVal a_value As Integer)
        label = a_label
        value = a_value
    End Sub
    Public Overrides Function ToString() As String
        Return label
    End Function
End Class
