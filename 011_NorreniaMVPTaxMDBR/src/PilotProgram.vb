'********************************************************************************
'*  Functionality:  Business object representing the PilotProgram
'********************************************************************************
Imports System.Math
Imports System.DateTime
Imports System.String
Imports System.Security
Imports System.Runtime.InteropServices
Imports System.Runtime.CompilerServices
Imports Norrenia.MVPTax.MD.TR
Imports Norrenia.MVPTax.MD.CS
Imports Norrenia.MVPTax.MD.PS

''' <summary>
''' Keeps its values in the base class's keyed property collection. Each InitializeProperty call
''' supplies a key, a starting value and a name string, and the starting value's type later decides
''' what a null column becomes in unPackme.
''' </summary>
Public Class PilotProgram
    Inherits Base

    Public Sub New()

        MyBase.New()

        msOBJECTNAME = "PilotProgram"
        msEffectiveDating = "Date"

        ' begTaxYear and endTaxYear have no public property here and are reached only through the
        ' collection.
        InitializeProperty("id", 0, "mPilotProgramId")
        InitializeProperty("begTaxYear", 0, "mBegTaxYear")
        InitializeProperty("endTaxYear", 0, "mEndTaxYear")
        InitializeProperty("PropertyID", 0, "mPropertyId")
        ' The default " " is a String, so a null PilotFlag column reloads as " " in unPackme.
        InitializeProperty("pilotFlag", " ", "mPilotFlag")

    End Sub

#Region " Public Properties "

    ''' <summary>
    ''' Unlike the other setters, this one writes the id without setting HasChanged.
    ''' </summary>
    Public Property PilotProgramId() As Integer
        Get
            Return mColProperties.Item("Id")
        End Get
        Set(ByVal Value As Integer)
            mColProperties.Item("Id") = Value
        End Set
    End Property

    Public Property PropertyId() As Integer
        Get
            Return mColProperties.Item("PropertyId")
        End Get
        Set(ByVal Value As Integer)
            ' HasChanged is raised only when the value differs. Writing the same value leaves the
            ' flag as it was, and writing the original value back does not clear it.
            If mColProperties.Item("PropertyId") = Value Then
            Else
                HasChanged = True
                mColProperties.Item("PropertyId") = Value
            End If
        End Set
    End Property

    Public Property PilotFlag() As String
        Get
            Return mColProperties.Item("PilotFlag")
        End Get
        Set(ByVal Value As String)
            If mColProperties.Item("PilotFlag") = Value Then
            Else
                HasChanged = True
                mColProperties.Item("PilotFlag") = Value
            End If
        End Set
    End Property

#End Region

    ''' <summary>
    ''' Loads the pilot program for the current PropertyId as of dtEffDate, so PropertyId must be
    ''' set first. All rows stay in dtTable, and only the first is unpacked into this object.
    ''' Returns True only when the context is set, the query succeeds, at least one row exists and
    ''' unpacking succeeds. An empty result returns False with no error. Error details come back
    ''' through lErrNo and sErrDescr.
    ''' </summary>
    Public Overloads Function getPilotPrgramInfo(ByRef dtTable As DataTable, ByVal dtEffDate As Date, Optional ByRef lErrNo As Integer = 0, Optional ByRef sErrDescr As String = "") As Boolean

        Dim sAuditData(,) As String

        On Error GoTo ErrorHandler

        ' Preset so that every early exit, including the error path, returns False.
        getPilotPrgramInfo = False

        If goTranConnect.setContext(False, lErrNo, sErrDescr) = False Then
            Exit Function
        End If

        If goTranConnect.tran.getPilotProgramByPropId(PropertyId, sAuditData, dtTable, dtEffDate, lErrNo, sErrDescr) = False Then
            Exit Function
        End If

        If dtTable.Rows.Count > 0 Then
            If unPackme(Me, sAuditData, dtTable.Rows(0), 0, lErrNo, sErrDescr) = True Then
                Return True
            End If
        End If
        Exit Function

ErrorHandler:
        ' Whatever validateError returns, control reaches CleanUp and exits with False.
        With moErrorHandler : If .validateError(lErrNo, sErrDescr, "getPilotPrgramInfo", msOBJECTNAME) = 1 Then GoTo CleanUp
        End With
CleanUp:
        Exit Function
    End Function

    ''' <summary>
    ''' Copies one data row into obj's property collection, then marks obj as freshly loaded and
    ''' unchanged.
    ''' </summary>
    Public Overridable Overloads Function unPackme(ByRef obj As PilotProgram, ByRef sData(,) As String, ByRef dtRow As DataRow, ByVal iIndex As Integer, Optional ByRef lErrNo As Integer = 0, Optional ByRef sErrDescr As String = "") As Boolean

        Dim iProp As Integer
        Dim sKey As String

        With obj
            Try

                For iProp = 0 To .mColProperties.Count - 1

                    ' The same index picks both the key and its value, so the collection's keys
                    ' and items must stay in the same order.
                    sKey = .mColProperties.Keys(iProp)

                    ' Properties that have no database name entry are left as they are.
                    If .mColDBNames.Contains(sKey) Then

                        If dtRow.Item(.mColDBNames.Item(sKey)) Is System.DBNull.Value Then

                            ' The test uses the value's current type, so a null gives 0 for
                            ' Int32 and Decimal, 1/1/1910 for DateTime and " " for anything else.
                            Select Case .mColProperties.Item(iProp).GetType.ToString
                                Case "System.Int32", "System.Decimal"
                                    .mColProperties.Item(iProp) = 0
                                Case "System.DateTime"
                                    .mColProperties.Item(iProp) = CDate("1/1/1910")
                                Case Else
                                    .mColProperties.Item(iProp) = " "
                            End Select
                        Else
                            ' The stored value takes the column's own type. If a column returns,
                            ' say, Int64, a later null for that property falls to the Else branch
                            ' and becomes " ".
                            .mColProperties.Item(iProp) = dtRow.Item(.mColDBNames.Item(sKey))

                        End If
                    Else
                    End If
                Next

                ' These flags are reset after copying so that the loaded values don't count as
                ' unsaved edits.
                .IsNew = False
                .HasChanged = False
                .IsLoaded = True
                unPackme = True
            Catch ex As Exception
                ' An exception leaves unPackme False and may leave the object partly filled.
                ErrHandle(ex)
            End Try
        End With

    End Function

End Class
