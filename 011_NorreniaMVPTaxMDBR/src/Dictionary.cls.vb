' Wraps the hashtable inside DictionaryBase with Add taking the value first and the key second, a
' key list copied into a Collection, an existence check and a default indexed item.
Option Explicit On

Imports System
Imports System.Collections
Imports Microsoft.VisualBasic
Imports Microsoft.VisualBasic.Collection

Public Class Dictionary
    Inherits DictionaryBase

    Public Sub Add(ByVal x As Object, ByVal skey As Object)

        ' The arguments are passed in reverse order; a duplicate key throws from the underlying
        ' hashtable.
        Dictionary.Add(skey, x)

    End Sub

    Public Function keys() As Collection
        Dim c As New Collection
        Dim k As Object
        For Each k In Dictionary.Keys
            c.Add(k)
        Next
        Return c
    End Function

    Public Sub RemoveAll()
        Dictionary.Clear()
    End Sub

    Public Function exists(ByVal sKey As Object) As Boolean
        exists = Dictionary.Contains(sKey)
    End Function

    Default Public Property item(ByVal sKey As Object) As Object
        Get
            ' A missing key returns Nothing instead of raising an error, while the setter adds or
            ' replaces the entry.
            item = Dictionary.Item(sKey)
        End Get
        Set(ByVal Value As Object)
            Dictionary.Item(sKey) = Value
        End Set
    End Property

End Class
