' Stand-in for the members of the VB6 compatibility library (Microsoft.VisualBasic.Compatibility.VB6)
' that the parts call; that library is not to be had under Mono.
Option Strict Off
Option Explicit On

Imports System.Reflection
Imports System.Resources

Namespace Microsoft.VisualBasic.Compatibility.VB6

    Public Module Support

        ''' <summary>
        ''' The program's folder (as VB6's App.Path), with no trailing separator.
        ''' </summary>
        Public Function GetPath() As String
            Return AppDomain.CurrentDomain.BaseDirectory.TrimEnd("\"c, "/"c)
        End Function

        ''' <summary>
        ''' A copy of the array (Nothing stays Nothing).
        ''' </summary>
        Public Function CopyArray(ByVal SourceArray As Object) As Object
            If SourceArray Is Nothing Then Return Nothing
            Return CType(SourceArray, Array).Clone()
        End Function

        ''' <summary>
        ''' VB6's Format: a date with VB6's case-blind date letters (MM/DD/YYYY), a number or numeric
        ''' text with a number pattern (###,##0.00, 0000).
        ''' </summary>
        Public Function Format(ByVal Expression As Object, Optional ByVal Style As String = "") As String
            If Expression Is Nothing OrElse TypeOf Expression Is DBNull Then Return ""
            If TypeOf Expression Is Date Then
                Dim sStyle As String = Style.Replace("m", "M").Replace("D", "d").Replace("Y", "y")
                Return CDate(Expression).ToString(sStyle)
            End If
            If TypeOf Expression Is String AndAlso IsNumeric(Expression) Then
                Expression = CDbl(Expression)
            End If
            Return Strings.Format(Expression, Style)
        End Function

        ''' <summary>
        ''' The string resource named by ID in the calling assembly's resources; an error when there
        ''' is none, as in VB6.
        ''' </summary>
        Public Function LoadResString(ByVal ID As Integer) As String
            Dim oAssembly As [Assembly] = [Assembly].GetCallingAssembly()
            For Each sName As String In oAssembly.GetManifestResourceNames()
                If sName.EndsWith(".resources") Then
                    Dim sText As String = New ResourceManager(sName.Substring(0, sName.Length - 10), oAssembly).GetString(CStr(ID))
                    If sText IsNot Nothing Then Return sText
                End If
            Next
            Throw New MissingManifestResourceException("Resource with identifier '" & ID & "' not found")
        End Function

    End Module

End Namespace
