Option Strict Off
Option Explicit On

''' <summary>
''' One row of the class-to-table map that baseTran loads from T_ClassTableMap: a class name, the
''' table that holds that class's rows, and the name of its id column.
''' </summary>
Public Class ClassTableMap

    Private mClassName As String
    Private mTableName As String
    Private mIdColumnName As String


    Public Property ClassName() As String
        Get
            ClassName = mClassName
        End Get
        Set(ByVal Value As String)

            ' Assigning the value the field already holds returns at once and leaves the field
            ' unchanged; the other two setters make the same check.
            If mClassName = Value Then Exit Property

            mClassName = Value
        End Set
    End Property

    Public Property TableName() As String
        Get
            TableName = mTableName
        End Get
        Set(ByVal Value As String)

            If mTableName = Value Then Exit Property

            mTableName = Value
        End Set
    End Property

    Public Property idColumnName() As String
        Get
            idColumnName = mIdColumnName
        End Get
        Set(ByVal Value As String)

            If mIdColumnName = Value Then Exit Property

            mIdColumnName = Value
        End Set
    End Property

End Class
