''' <summary>
''' Holds the settings of a city abatement plan in the inherited keyed property store, and fetches
''' plan rows for an effective tax year through the shared transaction connection. Unlike the
''' abatement and line classes, getInfo only fills the DataTable and never unpacks a row, so nothing
''' in this class copies query results into these properties. The setters for the plan's numeric
''' settings flag HasChanged when the value differs but store the value in every case.
''' </summary>
Public Class CityAbatementPlan
    Inherits Base

    ' local variable(s) to hold property value(s)
    Private mcolCityAbatementPlan As New Collection 'local copy

    Public Sub New()
        MyBase.New()
        msOBJECTNAME = "CityAbatementPlan"
        msEffectiveDating = "TaxYear"

        InitializeProperty("begTaxYear", 0, "mbegTaxYear")
        InitializeProperty("endTaxYear", 0, "mendTaxYear")
        InitializeProperty("id", 0, "mcityAbatementPlanId")
        InitializeProperty("PlanTypeId", 0, "mPlanTypeId")
        ' EligibleProperties defaults to "R", RoundingAmount to 100 and the three rounding-year
        ' settings to 1; the id, PlanTypeId and PlanYears start at 0.
        InitializeProperty("EligibleProperties", "R", "meligibleProperties")
        InitializeProperty("PlanYears", 0, "mplanYears")
        InitializeProperty("RoundingAmount", 100, "mroundingAmount")
        InitializeProperty("OddAmtRoundYear", 1, "moddAmtRoundYear")
        InitializeProperty("EvenAmtRoundYear1", 1, "mevenAmtRoundYear1")
        InitializeProperty("EvenAmtRoundYear2", 1, "mevenAmtRoundYear2")
    End Sub

    Public Property colCityAbatementPlan() As Collection
        Get
            colCityAbatementPlan = mcolCityAbatementPlan
        End Get
        Set(ByVal value As Collection)
            mcolCityAbatementPlan = value
        End Set
    End Property

    Public Property CityAbatementPlanId() As Integer
        Get
            CityAbatementPlanId = CType(mColProperties.Item("id"), Integer)
        End Get
        Set(ByVal value As Integer)
            mColProperties.Item("id") = value
        End Set
    End Property

    ''' <summary>
    ''' Like the id, assigning PlanTypeId never raises HasChanged, so a plan-type change alone
    ''' leaves the change flag as it was.
    ''' </summary>
    Public Property PlanTypeId() As Integer
        Get
            PlanTypeId = CType(mColProperties.Item("PlanTypeID"), Integer)
        End Get
        Set(value As Integer)
            mColProperties.Item("PlanTypeId") = value
        End Set
    End Property

    Public Property EligibleProperties() As String
        Get
            EligibleProperties = CType(mColProperties.Item("EligibleProperties"), String)
        End Get
        Set(value As String)
            If (mColProperties.Item("EligibleProperties") <> value) Then
                HasChanged = True
                mColProperties.Item("EligibleProperties") = value
            End If
        End Set
    End Property

    ''' <summary>
    ''' The value is written even when unchanged, and only HasChanged depends on the comparison.
    ''' Re-assigning the same value therefore leaves the flag as it was, and the three rounding-year
    ''' setters below do the same.
    ''' </summary>
    Public Property PlanYears() As Integer
        Get
            PlanYears = CType(mColProperties.Item("PlanYears"), Integer)
        End Get
        Set(value As Integer)
            If (mColProperties.Item("PlanYears") <> value) Then
                HasChanged = True
            End If
            mColProperties.Item("PlanYears") = value
        End Set
    End Property

    Public Property RoundingAmount() As Integer
        Get
            RoundingAmount = CType(mColProperties.Item("RoundingAmount"), Integer)
        End Get
        Set(value As Integer)
            If (mColProperties.Item("RoundingAmount") <> value) Then
                HasChanged = True
            End If
            mColProperties.Item("RoundingAmount") = value
        End Set
    End Property

    Public Property OddAmtRoundYear() As Integer
        Get
            OddAmtRoundYear = CType(mColProperties.Item("OddAmtRoundYear"), Integer)
        End Get
        Set(value As Integer)
            If (mColProperties.Item("OddAmtRoundYear") <> value) Then
                HasChanged = True
            End If
            mColProperties.Item("OddAmtRoundYear") = value
        End Set
    End Property

    Public Property EvenAmtRoundYear1() As Integer
        Get
            EvenAmtRoundYear1 = CType(mColProperties.Item("EvenAmtRoundYear1"), Integer)
        End Get
        Set(value As Integer)
            If (mColProperties.Item("EvenAmtRoundYear1") <> value) Then
                HasChanged = True
            End If
            mColProperties.Item("EvenAmtRoundYear1") = value
        End Set
    End Property

    Public Property EvenAmtRoundYear2() As Integer
        Get
            EvenAmtRoundYear2 = CType(mColProperties.Item("EvenAmtRoundYear2"), Integer)
        End Get
        Set(value As Integer)
            If (mColProperties.Item("EvenAmtRoundYear2") <> value) Then
                HasChanged = True
            End If
            mColProperties.Item("EvenAmtRoundYear2") = value
        End Set
    End Property

    ''' <summary>
    ''' Returns True once the plan query succeeds, even when the table is empty. params is filled by
    ''' the call but unused here, and this object's properties are not touched.
    ''' </summary>
    Public Function getInfo(ByVal lEffTaxYear As Integer, ByRef dtTable As DataTable, Optional ByRef lErrNo As Integer = 0, Optional ByRef sErrDescr As String = "") As Boolean

        Dim params(,) As String

        On Error GoTo ErrorHandler

        getInfo = False

        If goTranConnect.setContext(False, lErrNo, sErrDescr) = False Then
            Exit Function
        End If

        If (goTranConnect.tran.getCityAbatementPlan(lEffTaxYear, params, dtTable, lErrNo, sErrDescr) = False) Then
            Exit Function
        End If

        Return True

' Reached only on a runtime error; the function returns False after validateError receives the
' error details.
ErrorHandler:
        validateError(moErrorHandler, lErrNo, sErrDescr, "getInfo", msOBJECTNAME)
        Exit Function

    End Function


End Class
