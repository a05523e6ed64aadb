' Holds one row of user-defined-field parameters in the base class's keyed property store and
' loads it through the shared transaction connection. The constructor registers each property key
' with a default, and every accessor reads or writes mColProperties by that same key, so a key
' renamed in one place but not the other breaks the accessor. A lookup runs
' goTranConnect.setContext, then the tran query into the caller's DataTable, then optionally
' Unpack of the first row into this object. Any step that fails makes the lookup return False.
Option Strict Off
Option Explicit On
Imports Norrenia.MVPTax.MD.CS
Imports System.Data
Imports Norrenia.MVPTax.MD.PS
Imports Norrenia.MVPTax.MD.TR
Imports System.Data.OracleClient


Public Class UDFParameters
    Inherits Base
    '--------------------------------------------------------------------
    ' Workfile:  UDFParameters.cls
    '
    ' Description:  vb class module for the Systemtype table. 
    '               Reads data from the database.
    '
    ' Modification history:
    '  Date          Reason
    '  07/27/1999    Created
    '--------------------------------------------------------------------
    Public Sub New()
        ' MyBase.New must stay the first statement, as VB requires the base constructor call to
        ' open a constructor.
        MyBase.New()

Const scFileName As String = "udfparameters.cls"

        msOBJECTNAME = "UDFParameters"
        msEffectiveDating = "Date"

        ' Each call pairs a key used by the accessors with a default: udfType and udfDisplayType
        ' start as strings and the rest as 0, and a new object reads back these defaults until a
        ' setter or Unpack changes them.
        InitializeProperty("Id", 0, "mUDFParametersId")
        InitializeProperty("begTaxYear", 0, "mBegTaxYear")
        InitializeProperty("endTaxYear", 0, "mEndTaxYear")
        InitializeProperty("SystypeId", 0, "mSystypeId")
        InitializeProperty("udfType", " ", "mUDFType")
        InitializeProperty("udfLength", 0, "mUDFLength")
        InitializeProperty("udfSequence", 0, "mUDFSequence")
        InitializeProperty("udfGroupId", 0, "mUDFGroupId")
        InitializeProperty("udfDisplayType", "0", "mUDFDisplayType")

    End Sub

    Public Property UDFParametersId() As Integer
        Get
            UDFParametersId = mColProperties.Item("Id")
        End Get
        Set(ByVal Value As Integer)
            ' Unlike the other setters, assigning the Id neither compares with the old value nor
            ' sets HasChanged, so changing only the Id leaves the object unmarked.
            mColProperties.Item("Id") = Value
        End Set
    End Property

    Public Property SystypeId() As Integer
        Get
            SystypeId = mColProperties.Item("SystypeId")
        End Get
        Set(ByVal Value As Integer)
            ' HasChanged is set only on a real change: assigning 5 when SystypeId already holds 5
            ' leaves both the value and HasChanged as they were.
            If mColProperties.Item("SystypeId") <> Value Then
                HasChanged = True
                mColProperties.Item("SystypeId") = Value
            End If
        End Set
    End Property

    Public Property udfType() As String
        Get
            udfType = mColProperties.Item("udfType")
        End Get
        Set(ByVal Value As String)
            If mColProperties.Item("udfType") <> Value Then
                HasChanged = True
                mColProperties.Item("udfType") = Value
            End If
        End Set
    End Property

    Public Property udfLength() As Integer
        Get
            udfLength = mColProperties.Item("udfLength")
        End Get
        Set(ByVal Value As Integer)
            If mColProperties.Item("udfLength") <> Value Then
                HasChanged = True
                mColProperties.Item("udfLength") = Value
            End If
        End Set
    End Property
    Public Property udfSequence() As Integer
        Get
            udfSequence = mColProperties.Item("udfSequence")
        End Get
        Set(ByVal Value As Integer)
            If mColProperties.Item("udfSequence") <> Value Then
                HasChanged = True
                mColProperties.Item("udfSequence") = Value
            End If
        End Set
    End Property
    Public Property udfGroupId() As Integer
        Get
            udfGroupId = mColProperties.Item("udfGroupId")
        End Get
        Set(ByVal Value As Integer)
            If mColProperties.Item("udfGroupId") <> Value Then
                HasChanged = True
                mColProperties.Item("udfGroupId") = Value
            End If
        End Set
    End Property

    Public Property udfDisplayType() As String
        Get
            udfDisplayType = mColProperties.Item("udfDisplayType")
        End Get
        Set(ByVal Value As String)
            If mColProperties.Item("udfDisplayType") <> Value Then
                HasChanged = True
                mColProperties.Item("udfDisplayType") = Value
            End If
        End Set
    End Property


    ''' <summary>
    ''' Looks up parameter rows for the given category as of dtEffDate. sOrder chooses the outcome:
    ''' False loads row 0 into this object, True only checks that rows came back and leaves this
    ''' object as it was.
    ''' </summary>
    Public Function getUDFParametersBySystypeId(ByVal iCategoryId As Integer, ByRef dtTable As DataTable, ByVal dtEffDate As Date, Optional ByRef lErrNo As Integer = 0, Optional ByRef sErrDescr As String = "", Optional ByVal sOrder As Boolean = False) As Boolean
        Const sFunction As String = "getUDFParametersBySystypeId"
        Dim vPack(,) As String

        Try
            If goTranConnect.setContext(False, lErrNo, sErrDescr) Then
                If goTranConnect.tran.getUDFParametersByCategoryId(iCategoryId, dtTable, dtEffDate, lErrNo, sErrDescr, sOrder) Then
                    ' Example: three rows with sOrder False loads row 0 here and returns True,
                    ' while rows 1 and 2 stay only in dtTable. Zero rows returns False for either
                    ' sOrder.
                    If dtTable.Rows.Count > 0 And sOrder = False Then
                        ' Unpack the first row of the list.
                        If Me.Unpack(Me, vPack, dtTable.Rows(0), 0, lErrNo, sErrDescr) Then
                            getUDFParametersBySystypeId = True
                        Else
                            getUDFParametersBySystypeId = False
                        End If
                    ElseIf dtTable.Rows.Count > 0 And sOrder = True Then
                        getUDFParametersBySystypeId = True
                    Else
                        getUDFParametersBySystypeId = False
                    End If
                Else
                    'return false if select fails
                    getUDFParametersBySystypeId = False
                End If
            Else
                getUDFParametersBySystypeId = False
            End If
        Catch myError As Exception
            ' An exception is handed to validateError with this function's and object's names, and
            ' the call still returns False.
            validateError(moErrorHandler, lErrNo, sErrDescr, sFunction, msOBJECTNAME)
            getUDFParametersBySystypeId = False
        End Try
    End Function

End Class
