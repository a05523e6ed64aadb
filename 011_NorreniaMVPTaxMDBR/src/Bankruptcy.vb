Option Explicit On
Option Strict Off

Imports Microsoft.VisualBasic
Imports Norrenia.MVPTax.MD.BR.BasBr
Imports System.Data.OracleClient


Imports Norrenia.MVPTax.MD.CS.FileSupport


''' <summary>
''' Holds one bankruptcy case for a parcel, with each field kept in the base property collection
''' under its column name, and HasChanged raised by the setters when a tracked value really changes.
''' </summary>
Public Class Bankruptcy
    Inherits Base


    Private mcolBankruptcy As New Collection
    ''' <summary>
    ''' Stands for "no date", since a Date field cannot hold Nothing. Day and month are both 1, so
    ''' CDate reads it the same in month-first and day-first cultures.
    ''' </summary>
    Private Const sNULLDATE As String = "1/1/1910"

    '********************************************************************************
    'Properties Exposed by Bankruptcy
    '********************************************************************************
    Public Property PropertyId() As Integer
        Get
            '**********************************************************************************
            'Description:  The Propertyid of a bankruptcy parcel
            'Parameters:    
            'Returns:       long
            'Created:       4/02/2002
            'Modified:      
            '**********************************************************************************
            PropertyId = mColProperties("PropertyId")
        End Get
        Set(ByVal Value As Integer)
            '**********************************************************************************
            'Description:   The Propertyid of a BankrupcyId parcel 
            'Parameters:    
            'Returns:       N/A
            'Created:       4/02/2002
            'Modified:      
            '**********************************************************************************
            If mColProperties("PropertyId") <> Value Then
                ' The flag is raised only when the new value differs, so assigning the current
                ' value leaves the object unchanged.
                HasChanged = True
                mColProperties("PropertyId") = Value
            End If
        End Set
    End Property
    Public Property BankruptcyId() As Integer
        Get
            '**********************************************************************************
            'Description:  The BankruptcyId of a bankruptcy parcel
            'Parameters:    
            'Returns:       long
            'Created:       11/08/2001
            'Modified:      
            '**********************************************************************************
            BankruptcyId = mColProperties("id")
        End Get
        Set(ByVal Value As Integer)
            '**********************************************************************************
            'Description:   The BankruptcyId of a bankruptcy parcel 
            'Parameters:    
            'Returns:       N/A
            'Created:       11/08/2001
            'Modified:      
            '**********************************************************************************
            mColProperties("id") = Value

        End Set
    End Property
    Public Property BankruptcyNO() As Integer
        Get
            '**********************************************************************************
            'Description:  The BankruptcyNO of a bankruptcy parcel
            'Parameters:    
            'Returns:       long
            'Created:       011/08/2001
            'Modified:      
            '**********************************************************************************
            BankruptcyNO = mColProperties("BankruptcyNO")
        End Get
        Set(ByVal Value As Integer)
            '**********************************************************************************
            'Description:   The BankruptcyNO of a bankruptcy   
            'Parameters:    
            'Returns:       N/A
            'Created:       11/08/2001
            'Modified:      
            '**********************************************************************************
            If mColProperties("BankruptcyNO") <> Value Then
                ' The flag is raised only when the new value differs from the stored one.
                HasChanged = True
                mColProperties("BankruptcyNO") = Value

            End If
        End Set
    End Property
    Public Property BankruptcyChapter() As Integer
        Get
            '**********************************************************************************
            'Description:  The BankruptcyChapter of a bankruptcy parcel
            'Parameters:    
            'Returns:       long
            'Created:       011/08/2001
            'Modified:      
            '**********************************************************************************
            BankruptcyChapter = mColProperties("BankruptcyChapter")
        End Get
        Set(ByVal Value As Integer)
            '**********************************************************************************
            'Description:   The BankruptcyChapter of a bankruptcy   
            'Parameters:    
            'Returns:       N/A
            'Created:       11/08/2001
            'Modified:      
            '**********************************************************************************
            If mColProperties("BankruptcyChapter") <> Value Then
                ' The flag is raised only when the new value differs from the stored one.
                HasChanged = True
                mColProperties("BankruptcyChapter") = Value

            End If
        End Set
    End Property
    Public Property BankruptcyStartDate() As Date
        Get
            '**********************************************************************************
            'Description:  The BankruptcyStartDate of a bankruptcy parcel
            'Parameters:    
            'Returns:       Date
            'Created:       4/02/2002
            'Modified:      
            '**********************************************************************************
            BankruptcyStartDate = mColProperties("BankruptcyStartDate")
        End Get
        Set(ByVal Value As Date)
            '**********************************************************************************
            'Description:   The BankruptcyStartDate of a BankrupcyId parcel 
            'Parameters:    
            'Returns:       N/A
            'Created:       4/02/2002
            'Modified:      
            '**********************************************************************************
            If mColProperties("BankruptcyStartDate") <> Value Then
                ' The flag is raised only when the new value differs. Compare against sNULLDATE,
                ' not Date.MinValue, to detect an unset date.
                HasChanged = True
                mColProperties("BankruptcyStartDate") = Value
            End If
        End Set
    End Property
    Public Property BankruptcyEndDate() As Date
        Get
            '**********************************************************************************
            'Description:  The BankruptcyEndDate of a bankruptcy parcel
            'Parameters:    
            'Returns: Date      
            'Created:       4/02/2002
            'Modified:  8/4/2006
            '**********************************************************************************
            BankruptcyEndDate = mColProperties("BankruptcyEndDate")
        End Get
        Set(ByVal Value As Date)
            '**********************************************************************************
            'Description:   The BankruptcyEndDate of a BankrupcyId parcel 
            'Parameters:    
            'Returns:       N/A
            'Created:       4/02/2002
            'Modified:      
            '**********************************************************************************
            If mColProperties("BankruptcyEndDate") <> Value Then
                ' The flag is raised only when the new value differs. An open case keeps the
                ' sNULLDATE value.
                HasChanged = True
                mColProperties("BankruptcyEndDate") = Value
            End If
        End Set
    End Property

    Public Sub New()
        MyBase.New()
        'The object name
        msOBJECTNAME = "Bankruptcy"
        'the db date column
        msEffectiveDating = "Date"
        'THE vb code needs to stay consistent with the db column names
        'providing a means to define the column name and data type, collection
        'methods such as add and item will provide the means for storing and
        'accessing the data, the item method will have the ability to reference
        'an item in the collection by the column name similar to a recordset
        InitializeProperty("id", 0, "mBankruptcyId")
        ' The tax year range has no typed property in this class and is reached only through the
        ' property collection.
        InitializeProperty("begTaxYear", 0, "mbegTaxYear")
        InitializeProperty("endTaxYear", 0, "mendTaxYear")
        InitializeProperty("BankruptcyNo", 0, "mBankruptcyNo")
        InitializeProperty("BankruptcyChapter", 0, "mBankruptcyChapter")
        ' Both dates start at the sNULLDATE value, so a new object reads as having no start or end
        ' date.
        InitializeProperty("BankruptcyStartDate", CDate(sNULLDATE), "mBankruptcyStartDate")
        InitializeProperty("BankruptcyEndDate", CDate(sNULLDATE), "mBankruptcyEndDate")
        InitializeProperty("PropertyId", 0, "mPropertyId")

    End Sub


    ''' <summary>
    ''' Returns True when the query succeeds, even if it finds no case. Then the fields keep their
    ''' current values. Returns False if the connection or the query fails, or if an exception is
    ''' caught. The error is given back through lErrNo and sErrDescr.
    ''' </summary>
    Public Function GetInfo(ByVal sPropertyNumber As String, ByVal lEffTaxYear As Integer, ByRef dtTable As DataTable, Optional ByRef lErrNo As Integer = 0, Optional ByRef sErrDescr As String = "") As Boolean

        Try
            ' Exit Function here leaves the result at its default of False.
            If Not goTranConnect.setContext(False, lErrNo, sErrDescr) Then Exit Function
            If goTranConnect.tran.getBankruptcy(sPropertyNumber, lEffTaxYear, dtTable, lErrNo, sErrDescr) Then
                ' Only the first row is loaded. Any further rows for the parcel and year are
                ' ignored.
                If dtTable.Rows.Count > 0 Then
                    If Not Unpack(Me, Nothing, dtTable.Rows(0), 0, lErrNo, sErrDescr) Then Exit Function
                End If
                GetInfo = True
            End If
        Catch ex As Exception
            ' The exception is turned into lErrNo and sErrDescr for the caller, and the function
            ' returns False.
            Call validateError(moErrorHandler, lErrNo, sErrDescr, "getInfo", msOBJECTNAME)
        Finally
        End Try
    End Function

    ''' <summary>
    ''' Maps the tax year to its effective tax year before asking for the next free number. If any
    ''' step fails, sNewPropertyNumber is left as passed in and the result is False.
    ''' </summary>
    Public Function getNextPropertyNumber(ByRef sNewPropertyNumber As String, ByRef sOldPropertyNumber As String, ByVal iTaxyear As Integer, ByVal dtEffDate As Date, Optional ByRef lErrNo As Integer = 0, Optional ByRef sErrDescr As String = "") As Boolean
        Dim iEffTaxyear As Integer
        Dim sArgs(,) As String

        Try
            '-get the effective taxyear
            If goCalendar.effTaxYearByTaxYear(iTaxyear, iEffTaxyear, lErrNo, sErrDescr) Then
                '-setup the db connection
                If goTranConnect.setContext(False, lErrNo, sErrDescr) Then
                    '-try to retrieve the new property number
                    If goTranConnect.tran.getNextRealPropertyNumber(sOldPropertyNumber, iEffTaxyear, dtEffDate, sArgs, lErrNo, sErrDescr) Then
                        ' The new number is the first cell of the returned array. If the array is
                        ' empty, the exception goes to the Catch block and the result is False.
                        sNewPropertyNumber = sArgs(0, 0)
                        getNextPropertyNumber = True
                        Exit Function
                    Else
                        Exit Function
                    End If
                End If
            End If

        Catch ex As Exception
            Call validateError(moErrorHandler, lErrNo, sErrDescr, "getNextPropertyNumberErr", msOBJECTNAME)
        Finally
        End Try


    End Function
End Class
