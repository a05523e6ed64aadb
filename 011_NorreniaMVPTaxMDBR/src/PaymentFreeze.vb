' Represents one payment-freeze record for a property, keeping its values in the inherited
' mColProperties collection under keys the constructor registers with matching database names.
' Both lookups read PropertyID from this object, so it must be set first. Each lookup then calls
' setContext, asks the transaction layer for freeze rows as of an effective date, and unpacks only
' the first returned row into this object through unPackme. unPackme copies the mapped columns,
' substitutes type-based defaults for nulls and resets the IsNew, HasChanged and IsLoaded flags.
' As a result, setter calls after a load flag edits relative to that row.
Imports Norrenia.MVPTax.MD.TR.BasTR
Public Class PaymentFreeze
    Inherits Norrenia.MVPTax.MD.BR.Base
    Public Sub New()
        MyBase.New()
        msOBJECTNAME = "PaymentFreeze"
        msEffectiveDating = "Date"

        InitializeProperty("id", 0, "MPAYMENTFREEZEID")
        InitializeProperty("TaxYear", 0, "mTaxYear")
        InitializeProperty("TAXDETAILID", 0, "MTAXDETAILID")
        InitializeProperty("PropertyID", 0, "mpropertyId")
        ' The two freeze dates start at dtNow. The runtime type of the value held here is what
        ' unPackme checks when it picks a default for a null column.
        InitializeProperty("FREEZEFROMDATE", dtNow, "MFREEZEFROMDATE")
        InitializeProperty("FREEZETODATE", dtNow, "MFREEZETODATE")
        InitializeProperty("FREEZETYPE", " ", "MFREEZETYPE")
        InitializeProperty("FREEZESOURCE", " ", "MFREEZESOURCE")
        InitializeProperty("SEQUENCENUMBER", 0, "MSEQUENCENUMBER")
    End Sub
    ''' <summary>
    ''' Stores the id without comparing it or raising HasChanged, so setting only the id does not
    ''' mark the record as edited.
    ''' </summary>
    Public Property MPAYMENTFREEZEID() As Int32
        Get
            MPAYMENTFREEZEID = mColProperties.Item("Id")
        End Get
        Set(ByVal Value As Int32)
            mColProperties.Item("Id") = Value
        End Set
    End Property
    Public Property TaxYear() As Int32
        Get
            TaxYear = mColProperties.Item("TaxYear")
        End Get
        Set(ByVal Value As Int32)
            ' Like each setter below, this writes and raises HasChanged only when the value
            ' differs, so reassigning a loaded object its own values leaves it unchanged.
            If mColProperties.Item("TaxYear") <> Value Then
                HasChanged = True
                mColProperties.Item("TaxYear") = Value
            End If
        End Set
    End Property
    Public Property TAXDETAILID() As Int32
        Get
            TAXDETAILID = mColProperties.Item("TAXDETAILID")
        End Get
        Set(ByVal Value As Int32)
            If mColProperties.Item("TAXDETAILID") <> Value Then
                HasChanged = True
                mColProperties.Item("TAXDETAILID") = Value
            End If
        End Set
    End Property
    Public Property PropertyID() As Int32
        Get
            PropertyID = mColProperties.Item("PropertyID")
        End Get
        Set(ByVal Value As Int32)
            If mColProperties.Item("PropertyID") <> Value Then
                HasChanged = True
                mColProperties.Item("PropertyID") = Value
            End If
        End Set
    End Property
    Public Property FREEZEFROMDATE() As Date
        Get
            FREEZEFROMDATE = mColProperties.Item("FREEZEFROMDATE")
        End Get
        Set(ByVal Value As Date)
            If mColProperties.Item("FREEZEFROMDATE") <> Value Then
                HasChanged = True
                mColProperties.Item("FREEZEFROMDATE") = Value
            End If
        End Set
    End Property
    Public Property FREEZETODATE() As Date
        Get
            FREEZETODATE = mColProperties.Item("FREEZETODATE")
        End Get
        Set(ByVal Value As Date)
            If mColProperties.Item("FREEZETODATE") <> Value Then
                HasChanged = True
                mColProperties.Item("FREEZETODATE") = Value
            End If
        End Set
    End Property
    Public Property FREEZETYPE() As String
        Get
            FREEZETYPE = mColProperties.Item("FREEZETYPE")
        End Get
        Set(ByVal Value As String)
            ' The comparison is against the stored value, which starts as a single space and
            ' becomes a single space again when unPackme meets a null column. Assigning " " in
            ' either state therefore changes nothing.
            If mColProperties.Item("FREEZETYPE") <> Value Then
                HasChanged = True
                mColProperties.Item("FREEZETYPE") = Value
            End If
        End Set
    End Property
    Public Property FREEZESOURCE() As String
        Get
            FREEZESOURCE = mColProperties.Item("FREEZESOURCE")
        End Get
        Set(ByVal Value As String)
            If mColProperties.Item("FREEZESOURCE") <> Value Then
                HasChanged = True
                mColProperties.Item("FREEZESOURCE") = Value
            End If
        End Set
    End Property
    Public Property SEQUENCENUMBER() As Int32
        Get
            SEQUENCENUMBER = mColProperties.Item("SEQUENCENUMBER")
        End Get
        Set(ByVal Value As Int32)
            If mColProperties.Item("SEQUENCENUMBER") <> Value Then
                HasChanged = True
                mColProperties.Item("SEQUENCENUMBER") = Value
            End If
        End Set
    End Property

    ''' <summary>
    ''' Looks up freeze rows by the PropertyID currently held on this object; if several rows come
    ''' back, only the first is unpacked and the rest remain only in dtTable. It returns True only
    ''' when setContext, the transaction call and the unpack all succeed and at least one row
    ''' exists. Zero rows returns False, with dtTable as the transaction layer left it.
    ''' </summary>
    Function getPaymentFreezeInfoByPropertyID(ByRef dtTable As DataTable, ByVal dtEffDate As Date, Optional ByRef lErrNo As Integer = 0, Optional ByRef sErrDescr As String = "") As Boolean
        Dim sData(,) As String
        On Error GoTo ErrorHandler
        getPaymentFreezeInfoByPropertyID = False

        If Not goTranConnect.setContext(False, lErrNo, sErrDescr) Then Exit Function
        If Not goTranConnect.tran.getFreezeInfoByPropertyId(PropertyID, sData, dtTable, dtEffDate, lErrNo, sErrDescr) Then Exit Function

        If dtTable.Rows.Count > 0 Then
            ' Unpacking overwrites this object's values, including PropertyID itself when its
            ' mapped column is in the row.
            If Me.unPackme(Me, sData, dtTable.Rows(0), 0, lErrNo, sErrDescr) = True Then
                Return True
            End If
        End If
        Exit Function
' Any runtime error in the method jumps here and is passed to validateError with the method and
' object names; the result stays False.
ErrorHandler:
        validateError(moErrorHandler, lErrNo, sErrDescr, "getPaymentFreezeInfoByPropertyID", msOBJECTNAME)
        Exit Function
    End Function
    ''' <summary>
    ''' Same flow as the lookup above, narrowed by iTaxYear. The year is passed separately, so this
    ''' object's TaxYear property is neither read nor changed before the unpack.
    ''' </summary>
    Function getPaymentFreezeInfoByPropertyIDTaxYear(ByRef dtTable As DataTable, ByVal iTaxYear As Integer, ByVal dtEffDate As Date, Optional ByRef lErrNo As Integer = 0, Optional ByRef sErrDescr As String = "") As Boolean
        Dim sData(,) As String
        On Error GoTo ErrorHandler
        getPaymentFreezeInfoByPropertyIDTaxYear = False

        If Not goTranConnect.setContext(False, lErrNo, sErrDescr) Then Exit Function
        If Not goTranConnect.tran.getFreezeInfoByPropertyIdTaxYear(PropertyID, iTaxYear, sData, dtTable, dtEffDate, lErrNo, sErrDescr) Then Exit Function

        If dtTable.Rows.Count > 0 Then
            If Me.unPackme(Me, sData, dtTable.Rows(0), 0, lErrNo, sErrDescr) = True Then
                Return True
            End If
        End If
        Exit Function
ErrorHandler:
        validateError(moErrorHandler, lErrNo, sErrDescr, "getPaymentFreezeInfoByPropertyIDTaxYear", msOBJECTNAME)
        Exit Function
    End Function
    ''' <summary>
    ''' Walks the properties in index order and copies from dtRow each one whose key has a database
    ''' name in mColDBNames; properties without a mapping keep their current values.
    ''' </summary>
    Overridable Function unPackme(ByRef obj As PaymentFreeze, ByRef sData(,) As String, ByRef dtRow As DataRow, _
              ByVal iIndex As Integer, Optional ByRef lErrNo As Integer = 0, Optional ByRef sErrDescr As String = "") As Boolean
        unPackme = False
        With obj
            Try
                Dim iCount As Integer
                Dim sKey As String
                For iCount = 0 To .mColProperties.Count - 1
                    sKey = .mColProperties.Keys.Get(iCount)
                    If .mColDBNames.Contains(sKey) Then
                        ' The null default depends on the runtime type of the value held now:
                        ' Int32 and Decimal give 0, DateTime gives 1/1/1910, anything else a
                        ' single space.
                        If dtRow.Item(.mColDBNames.Item(sKey)) Is DBNull.Value Then
                            Select Case .mColProperties.Item(iCount).GetType.ToString
                                Case "System.Int32", "System.Decimal"
                                    .mColProperties.Item(iCount) = 0
                                Case "System.DateTime"
                                    .mColProperties.Item(iCount) = CDate("1/1/1910")
                                Case Else
                                    .mColProperties.Item(iCount) = " "
                            End Select
                        Else
                            ' A non-null column is stored as the DataRow returns it, with no
                            ' conversion to the property's declared type; the typed getters
                            ' convert when the value is read.
                            .mColProperties.Item(iCount) = dtRow.Item(.mColDBNames.Item(sKey))
                        End If
                    End If
                Next
                ' Resetting these flags on obj makes the unpacked row the baseline: not new, no
                ' pending change, and loaded.
                .IsNew = False
                .HasChanged = False
                .IsLoaded = True

                unPackme = True
            Catch ex As Exception
                ErrHandle(ex)
            End Try
        End With
    End Function
End Class
