''' <summary>
''' Holds one record that ties a type category to a table name, a column name and a one-character
''' data type over a tax-year range. It also loads every such record for a category. The values live
''' in the inherited mColProperties store under the keys registered in the constructor. Setters trim
''' text to its limit and raise HasChanged only when the value really differs. getAllInfo reads
''' sysTypeCategoryId from this instance, maps the tax year to an effective tax year, and fills
''' mcolSQLWhereUsed with one new child object per returned row, keyed by that child's id.
''' </summary>
Public Class SQLWhereUsed
    Inherits Base

    ''' <summary>
    ''' Child objects filled by getAllInfo, keyed by each child's id as text; it is created empty in
    ''' the constructor and never cleared here, so repeated loads add to it.
    ''' </summary>
    Private mcolSQLWhereUsed As Collection
    Public Sub New()
        msOBJECTNAME = "SQLWhereUsed"
        mcolSQLWhereUsed = New Collection

        ' Each call registers a key with its default value; the getters and setters below read and
        ' write by the same key, so renaming a key means changing it in both places.
        Call InitializeProperty("begTaxYear", 0, "mbegTaxYear")
        Call InitializeProperty("endTaxYear", 0, "mendTaxYear")
        Call InitializeProperty("id", 0, "mSQLWhereUsedId")

        Call InitializeProperty("sysTypeCategoryId", 0, "msysTypeCategoryId")
        Call InitializeProperty("SQLTableName", "", "mSQLTableName")
        Call InitializeProperty("SQLColumnName", "", "mSQLColumnName")
        Call InitializeProperty("useDataType", "", "museDataType")
    End Sub

    Public Property useDataType() As String
        Get
            useDataType = mColProperties.Item("useDataType")
        End Get
        Set(ByVal sVal As String)
            ' Keeps only the first character, e.g. "YN" becomes "Y"; an empty string passes
            ' through unchanged.
            If Len(sVal) > 1 Then sVal = Mid(sVal, 1, 1)
            ' HasChanged is raised and the value stored only when it differs, so assigning the
            ' current value leaves the object as it was.
            If sVal <> mColProperties.Item("useDataType") Then
                HasChanged = True
                mColProperties.Item("useDataType") = sVal
            End If
        End Set
    End Property

    Public Property colSQLWhereUsed() As Collection
        Get
            colSQLWhereUsed = mcolSQLWhereUsed
        End Get
        Set(ByVal Value As Collection)
            mcolSQLWhereUsed = Value
        End Set
    End Property

    Public Property SQLColumnName() As String
        Get
            SQLColumnName = mColProperties.Item("SQLColumnName")
        End Get
        Set(ByVal sVal As String)
            ' Trims to 255 characters before comparing, so a longer input whose first 255
            ' characters match the stored value counts as no change.
            If Len(sVal) > 255 Then sVal = Mid(sVal, 1, 255)
            If sVal <> mColProperties.Item("SQLColumnName") Then
                HasChanged = True
                mColProperties.Item("SQLColumnName") = sVal
            End If
        End Set
    End Property

    Public Property SQLTableName() As String
        Get
            SQLTableName = mColProperties.Item("SQLTableName")
        End Get
        Set(ByVal sVal As String)
            If Len(sVal) > 255 Then sVal = Mid(sVal, 1, 255)
            If sVal <> mColProperties.Item("SQLTableName") Then
                HasChanged = True
                mColProperties.Item("SQLTableName") = sVal
            End If
        End Set
    End Property

    Public Property sysTypeCategoryId() As Integer
        Get
            sysTypeCategoryId = mColProperties.Item("sysTypeCategoryId")
        End Get
        Set(ByVal lValue As Integer)
            If lValue <> mColProperties.Item("sysTypeCategoryId") Then
                HasChanged = True
                mColProperties.Item("sysTypeCategoryId") = lValue
            End If
        End Set
    End Property

    Public Property SQLWhereUsedId() As Integer
        Get
            SQLWhereUsedId = mColProperties.Item("id")
        End Get
        Set(ByVal lValue As Integer)
            If lValue <> mColProperties.Item("id") Then
                HasChanged = True
                mColProperties.Item("id") = lValue
            End If
        End Set
    End Property
    ''' <summary>
    ''' Returns True once the row fetch succeeds, even if some rows fail to unpack; returns False
    ''' when the effective-year lookup or the fetch fails, with lErrno and sErrDescr handed to those
    ''' calls.
    ''' </summary>
    Public Function getAllInfo( _
        ByVal iTaxYear As Integer, _
        Optional ByRef lErrno As Integer = 0, Optional ByRef sErrDescr As String = "") As Boolean

        Dim sArray(,) As String
        Dim lEffTaxYear As Integer
        Dim i As Integer
        Dim dt As DataTable
        Dim oSQLWhereUsed As SQLWhereUsed
        getAllInfo = False

        Try

            ' The effective tax year, not iTaxYear, filters the query, and the category comes from
            ' this instance's sysTypeCategoryId, which must be set before calling.
            If goCalendar.effTaxYearByTaxYear(iTaxYear, lEffTaxYear, lErrno, sErrDescr) Then
                Call goTranConnect.setContext()
                If goTranConnect.tran.getAllSQLWhereUsed(Me.sysTypeCategoryId, lEffTaxYear, sArray, dt, lErrno, sErrDescr) Then
                    ' Each entry is one row of dt.
                    For i = 0 To dt.Rows.Count - 1
                        oSQLWhereUsed = New SQLWhereUsed
                        ' A row that fails to unpack is skipped and the loop goes on to the next
                        ' row.
                        If Unpack(oSQLWhereUsed, sArray, dt.Rows(i), i, lErrno, sErrDescr) Then
                            ' Collection keys must be unique, so two rows with the same id, or a
                            ' reload over existing entries, raise an exception that leaves this
                            ' method because the Try has no Catch.
                            mcolSQLWhereUsed.Add(oSQLWhereUsed, CStr(oSQLWhereUsed.SQLWhereUsedId))
                        End If
                    Next
                    getAllInfo = True
                End If
            End If

        Finally

        End Try
    End Function

End Class
