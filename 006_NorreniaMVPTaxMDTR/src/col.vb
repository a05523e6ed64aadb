Option Strict Off
Option Explicit On

Imports System.Collections.Specialized

''' <summary>
''' A keyed collection over NameObjectCollectionBase, read and written by key or by position.
''' </summary>
Public Class col : Inherits NameObjectCollectionBase

    Default Public Property item(ByVal key As String) As Object
        Get
            item = Me.BaseGet(key)
        End Get
        Set(ByVal Value As Object)
            ' BaseSet overwrites the first entry with this key, or adds a new entry when there is
            ' none.
            Me.BaseSet(key, Value)
        End Set
    End Property

    Default Public Property item(ByVal key As Integer) As Object
        Get
            item = Me.BaseGet(key)
        End Get
        Set(ByVal Value As Object)
            Me.BaseSet(key, Value)
        End Set
    End Property

    Public Sub Remove(ByVal key As String)
        ' BaseRemove removes every entry stored under this key.
        Me.BaseRemove(key)
    End Sub

End Class
