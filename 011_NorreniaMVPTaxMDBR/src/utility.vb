' Holds one utility assessment record in the base class's keyed property store: tax year,
' interface and row references, exemption type, change reason, utility type and four basis
' amounts. The constructor registers each key with a default, and each accessor reads or writes
' the store by key, marking HasChanged only when a setter receives a new value. Neither lookup
' loads this object; each sets the connection context and then passes its arguments straight to
' the matching query on goTranConnect.tran, which fills the caller's DataTable. lErrNo and
' sErrDescr are passed through to setContext and the query, and the Catch blocks set them
' directly.
Option Strict Off
Option Explicit On
Imports Norrenia.MVPTax.MD.CS
Imports System.Data
Imports Norrenia.MVPTax.MD.PS
Imports Norrenia.MVPTax.MD.TR
Imports System.Data.OracleClient


Public Class Utility
    Inherits Base
    '--------------------------------------------------------------------
    ' Workfile:  Utility.cls
    '
    ' Description:  vb class module for utility assessment 
    '               Reads data from the database.
    '
    ' Modification history:
    '  Date          Reason
    '  09/30/2002    Created
    '--------------------------------------------------------------------
    Public Sub New()
        MyBase.New()

      Const  scFileName As String = "utility.cls"

        msOBJECTNAME = "UTILITYTAXVALUES"
        msEffectiveDating = "Date"

        ' Numeric fields default to 0, AssmtChangeReason to a two-space string and utilityType to
        ' the string "0", and reads return these defaults until a setter or load replaces them.
        InitializeProperty("id", 0, "MUTILITYTAXVALUESID")
        InitializeProperty("taxyear", 0, "mtaxyear")
        InitializeProperty("interfacecontrolid", 0, "minterfacecontrolid")
        InitializeProperty("rownumber", 0, "mrownumber")
        InitializeProperty("propertyid", 0, "mpropertyid")
        InitializeProperty("typeexempt", 0, "MTYPEEXEMPT")
        InitializeProperty("AssmtChangeReason", "  ", "MASSMTCHANGEREASON")
        InitializeProperty("utilityType", "0", "MUTILITYTYPE")
        InitializeProperty("realstatebasis", 0, "MREALSTATEBASIS")
        InitializeProperty("realcitybasis", 0, "MREALCITYBASIS")
        InitializeProperty("personalstatebasis", 0, "MPERSONALSTATEBASIC")
        InitializeProperty("personalcitybasis", 0, "MPERSONALCITYBASIC")

    End Sub

    Public Property personalstatebasis() As Integer
        Get
            personalstatebasis = mColProperties.Item("personalstatebasis")
        End Get
        Set(ByVal Value As Integer)
            ' Comparing first means assigning the value already stored, say 1200 over 1200, leaves
            ' HasChanged untouched; only a different value both sets the flag and replaces the
            ' stored one.
            If mColProperties.Item("personalstatebasis") <> Value Then
                HasChanged = True
                mColProperties.Item("personalstatebasis") = Value
            End If
        End Set
    End Property

    Public Property personalcitybasis() As Integer
        Get
            personalcitybasis = mColProperties.Item("personalcitybasis")
        End Get
        Set(ByVal Value As Integer)
            If mColProperties.Item("personalcitybasis") <> Value Then
                HasChanged = True
                mColProperties.Item("personalcitybasis") = Value
            End If
        End Set
    End Property
    Public Property realcitybasis() As Integer
        Get
            realcitybasis = mColProperties.Item("realcitybasis")
        End Get
        Set(ByVal Value As Integer)
            If mColProperties.Item("realcitybasis") <> Value Then
                HasChanged = True
                mColProperties.Item("realcitybasis") = Value
            End If
        End Set
    End Property
    Public Property realstatebasis() As Integer
        Get
            realstatebasis = mColProperties.Item("realstatebasis")
        End Get
        Set(ByVal Value As Integer)
            If mColProperties.Item("realstatebasis") <> Value Then
                HasChanged = True
                mColProperties.Item("realstatebasis") = Value
            End If
        End Set
    End Property
    Public Property utilityType() As Integer
        Get
            ' With Option Strict Off, the default string "0" stored for this key converts
            ' implicitly to the Integer 0 when read.
            utilityType = mColProperties.Item("utilityType")
        End Get
        Set(ByVal Value As Integer)
            If mColProperties.Item("utilityType") <> Value Then
                HasChanged = True
                mColProperties.Item("utilityType") = Value
            End If
        End Set
    End Property
    Public Property AssmtChangeReason() As String
        Get
            AssmtChangeReason = mColProperties.Item("AssmtChangeReason")
        End Get
        Set(ByVal Value As String)
            If mColProperties.Item("AssmtChangeReason") <> Value Then
                HasChanged = True
                mColProperties.Item("AssmtChangeReason") = Value
            End If
        End Set
    End Property
    Public Property typeexempt() As Integer
        Get
            typeexempt = mColProperties.Item("typeexempt")
        End Get
        Set(ByVal Value As Integer)
            If mColProperties.Item("typeexempt") <> Value Then
                HasChanged = True
                mColProperties.Item("typeexempt") = Value
            End If
        End Set
    End Property

    Public Property propertyid() As Integer
        Get
            propertyid = mColProperties.Item("propertyid")
        End Get
        Set(ByVal Value As Integer)
            If mColProperties.Item("propertyid") <> Value Then
                HasChanged = True
                mColProperties.Item("propertyid") = Value
            End If
        End Set
    End Property

    Public Property rownumber() As Integer
        Get
            rownumber = mColProperties.Item("rownumber")
        End Get
        Set(ByVal Value As Integer)
            If mColProperties.Item("rownumber") <> Value Then
                HasChanged = True
                mColProperties.Item("rownumber") = Value
            End If
        End Set
    End Property

    Public Property interfacecontrolid() As Integer
        Get
            interfacecontrolid = mColProperties.Item("interfacecontrolid")
        End Get
        Set(ByVal Value As Integer)
            If mColProperties.Item("interfacecontrolid") <> Value Then
                HasChanged = True
                mColProperties.Item("interfacecontrolid") = Value
            End If
        End Set
    End Property


    Public Property UtilityId() As Integer
        Get
            UtilityId = mColProperties.Item("Id")
        End Get
        Set(ByVal Value As Integer)
            ' The Id setter here also runs the change check, so changing the Id marks the object
            ' as changed.
            If mColProperties.Item("Id") <> Value Then
                HasChanged = True
                mColProperties.Item("Id") = Value
            End If
        End Set
    End Property
    Public Property taxyear() As Integer
        Get
            taxyear = mColProperties.Item("taxyear")
        End Get
        Set(ByVal Value As Integer)
            If mColProperties.Item("taxyear") <> Value Then
                HasChanged = True
                mColProperties.Item("taxyear") = Value
            End If
        End Set
    End Property

    ''' <summary>
    ''' Finds a property by its number and property type for the effective tax year and returns the
    ''' query's own result. This object's fields are neither read nor changed.
    ''' </summary>
    Public Function getPropertyByPropNumAndPropType(ByVal sPropNum As String, ByVal iPropertyType As Integer, ByVal lEffTaxyear As Integer, ByRef dtTable As DataTable, Optional ByRef lErrNo As Integer = 0, Optional ByRef sErrDescr As String = "") As Boolean
        Const sFunction As String = "getPropertyByPropNumAndPropType"

        Try
            ' If the context cannot be set, the query never runs and dtTable is left as passed in.
            If goTranConnect.setContext(False, lErrNo, sErrDescr) = False Then
                getPropertyByPropNumAndPropType = False
                Exit Function
            Else
                ' No row-count check is made here, so the result depends only on what the query
                ' returns.
                getPropertyByPropNumAndPropType = goTranConnect.tran.getPropertyByPropNumAndPropType(sPropNum, iPropertyType, lEffTaxyear, dtTable, lErrNo, sErrDescr)
            End If

        Catch myError As Exception
            ' Exceptions here return False, with the error number and message placed in lErrNo
            ' and sErrDescr.
            lErrNo = Err.Number
            sErrDescr = myError.Message
            getPropertyByPropNumAndPropType = False
        End Try

    End Function
    ''' <summary>
    ''' Fetches the utility assessment rows for one property and tax year as of dtEffDate into
    ''' dtTable. Like the lookup above, it leaves this object untouched and returns the query's
    ''' result as it is.
    ''' </summary>
    Public Function getInfo(ByVal iPropertyid As Integer, ByVal iTaxyear As Integer, ByRef dtTable As DataTable, ByVal dtEffDate As Date, Optional ByRef lErrNo As Integer = 0, Optional ByRef sErrDescr As String = "") As Boolean
        Const sFunction As String = "getUtilityAssessment"

        Try
            ' setContext must succeed before the query. A False from it skips the query and
            ' returns False with whatever lErrNo and sErrDescr setContext left.
            If goTranConnect.setContext(False, lErrNo, sErrDescr) Then
                getInfo = goTranConnect.tran.getUtilityAssessment(iPropertyid, iTaxyear, dtTable, dtEffDate, lErrNo, sErrDescr)
            Else
                getInfo = False
            End If
        Catch myError As Exception
            ' As above, a thrown exception becomes False with its number and message returned.
            lErrNo = Err.Number
            sErrDescr = myError.Message
            getInfo = False
        End Try
    End Function


End Class
