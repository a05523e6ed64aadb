' Stand-in for the members of the VB6 compatibility library (Microsoft.VisualBasic.Compatibility.VB6)
' that the parts call; that library is not to be had under Mono.
Option Strict Off
Option Explicit On

Namespace Microsoft.VisualBasic.Compatibility.VB6

    Public Module Support

        ''' <summary>
        ''' The program's folder (as VB6's App.Path), with no trailing separator.
        ''' </summary>
        Public Function GetPath() As String
            Return AppDomain.CurrentDomain.BaseDirectory.TrimEnd("\"c, "/"c)
        End Function

    End Module

End Namespace
