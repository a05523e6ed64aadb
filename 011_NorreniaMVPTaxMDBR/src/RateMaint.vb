''' <summary>
''' Holds one product rate keyed by product id and profile id, effective by tax year, with every
''' value stored in the base class's property collection under the names registered in the
''' constructor. Callers set ProductID and the tax year, then getInfo loads the first matching row
''' into this object.
''' </summary>
Public Class RateMaint
    Inherits Base

    Public Sub New()

        msOBJECTNAME = "RateMaint"
        msEffectiveDating = "TaxYear"
        ' Each property starts at 0 and is registered under the key its accessors read, so "id"
        ' backs ProductprofileId.
        Call InitializeProperty("begTaxYear", 0, "mbegTaxYear")
        Call InitializeProperty("endTaxYear", 0, "mendTaxYear")
        Call InitializeProperty("ProductID", 0, "mProductID")
        Call InitializeProperty("id", 0, "mProductProfileId")
        Call InitializeProperty("Rate", 0, "mRate")

    End Sub

    Public Property ProductprofileId() As Integer
        Get

            ProductprofileId = CInt(mColProperties.item("id"))

        End Get
        Set(ByVal Value As Integer)

            ' Unlike ProductID and Rate, this setter writes the value without comparing it or
            ' setting HasChanged.
            mColProperties.item("id") = Value

        End Set
    End Property

    Public Property ProductID() As Integer
        Get

            ProductID = CInt(mColProperties.item("ProductID"))

        End Get
        Set(ByVal Value As Integer)

            If mColProperties.item("ProductID") <> Value Then

                HasChanged = True
                mColProperties.item("ProductID") = Value

            End If

        End Set
    End Property

    Public Property Rate() As Decimal
        Get

            Rate = CDec(mColProperties.item("Rate"))

        End Get
        Set(ByVal Value As Decimal)

            ' HasChanged is set only when the value actually differs; setting Rate to 0 on a new
            ' object leaves the flag untouched, since it starts at 0.
            If mColProperties.item("Rate") <> Value Then

                HasChanged = True
                mColProperties.item("Rate") = Value

            End If

        End Set
    End Property

    Public Function getInfo( _
                             ByVal iProductID As Integer, _
                             ByVal lEffTaxYear As Integer, _
                             ByRef dtTable As DataTable, _
                             Optional ByRef lErrNo As Integer = 0, _
                             Optional ByRef sErrDescr As String = "") As Boolean

        ' Name:        getInfo
        ' Outputs:     True
        ' Dependency:  validateError

        Dim asStatInfo(,) As String

        On Error GoTo ErrHnd
        getInfo = False

        If goTranConnect.setContext(, lErrNo, sErrDescr) = False Then Exit Function

        If goTranConnect.tran.getRateMaint( _
         iProductID, _
         lEffTaxYear, _
         asStatInfo, _
         dtTable, _
         lErrNo, _
         sErrDescr) = False Then
            Exit Function
        End If
        ' With no matching rows the object keeps its current values.
        If dtTable.Rows.Count > 0 Then
            Call Unpack(Me, _
                        asStatInfo, _
                        dtTable.Rows(0), _
                        0, _
                        lErrNo, _
                        sErrDescr)
        End If

        ' Reached once the query succeeds, whether or not a row was found.
        getInfo = True

        Exit Function

ErrHnd:

        If validateError(moErrorHandler, lErrNo, sErrDescr, "getInfo", msOBJECTNAME) Then
        Else
            ' On the error path getInfo stays False.
            Exit Function
        End If

    End Function


End Class
