' Wraps a Tran and saves a queue of objects as one unit of work. persistObjects opens the context
' through setContext, which sets SQL logging and may adopt the shared goTranconnect's Tran. It
' then calls persist on each queued object in order, and finally commits through setComplete or,
' on the first failure, aborts through setAbort and resets the objects handled so far. In
' ManualMode those transaction calls are skipped and left to the caller.
Option Strict Off
Option Explicit On

Imports Norrenia.MVPTax.MD.TR

Public Class TranConnect
    Private moTran As Tran
    Private mcolPersistObjects As Collection
    Private mbManualMode As Boolean

    Private moErrorHandler As ErrorHandler
    Const msOBJECTNAME As String = "TranConnect"

    Private msConnectString As String
    Public Property ConnectString() As String
        Get
            Return msConnectString
        End Get
        Set(value As String)
            msConnectString = value
        End Set
    End Property
    Public Property colPersistObjects() As Collection
        Get
            Return mcolPersistObjects
        End Get
        Set(value As Collection)
            mcolPersistObjects = value
        End Set
    End Property
    Public ReadOnly Property tran() As Tran
        Get
            tran = moTran
        End Get
    End Property
    Public Property ManualMode() As Boolean
        Get
            ManualMode = mbManualMode
        End Get
        Set(value As Boolean)
            mbManualMode = value
        End Set
    End Property

    ''' <summary>
    ''' Each of these wrappers returns True only when the matching Tran call does; otherwise it
    ''' returns the default False, with lErrno and sErrDescr passed through by reference.
    ''' </summary>
    Public Function setAbort(Optional ByRef lErrno As Integer = 0, Optional ByRef sErrDescr As String = "") As Boolean
        If moTran.setAbort(lErrno, sErrDescr) Then setAbort = True : Exit Function
    End Function
    Public Function setComplete(Optional ByVal bAction As Boolean = False, Optional ByRef lErrno As Integer = 0, Optional ByRef sErrDescr As String = "") As Boolean
        If moTran.setComplete(bAction, lErrno, sErrDescr) Then setComplete = True : Exit Function
    End Function
    Public Function setConnect(ByVal sConnect As String, Optional ByRef lErrno As Integer = 0, Optional ByRef sErrDescr As String = "") As Boolean
        If moTran.SetConnect(sConnect, lErrno, sErrDescr) Then setConnect = True : Exit Function
    End Function

    Public Function setContext(Optional ByVal bAction As Boolean = False, Optional ByRef lErrno As Integer = 0, Optional ByRef sErrDescr As String = "") As Boolean
        setSQLLogging()
        ' The DSN always comes from the "Prod" connection string in the configuration, not from
        ' ConnectString.
        goOSInfo.DSN = System.Configuration.ConfigurationManager.ConnectionStrings.Item("Prod").ConnectionString
        ' Switches to the shared goTranconnect's Tran when it is a different object whose persist
        ' layer is already open, so the work joins that open connection.
        If moTran IsNot goTranconnect.moTran And goTranconnect.moTran.moPersist.isOpen Then
            moTran = goTranconnect.moTran
        End If
        If moTran.setContext(goOSInfo.DSN, bAction, lErrno, sErrDescr) Then setContext = True : Exit Function
    End Function
    '
    Public Sub setSQLLogging()
        ' Stays False when no preferences are loaded, so SQL logging is then turned off.
        Dim bLogSql As Boolean
        If goPreference IsNot Nothing Then
            With goPreference
                bLogSql = convertIntToBln(.logSQLQuery)
            End With
        End If
        moTran.setSQLLogging(bLogSql)

    End Sub

    Public Sub New()
        moTran = New Tran
        ' ConnectString is still unset at this point, and its setter only stores the field without
        ' passing the value to moTran.
        moTran.ConnectString = ConnectString
        mcolPersistObjects = New Collection
    End Sub

    Public Function persistObjects(Optional ByVal TaxYear As Integer = 0, Optional ByVal EffDate As Date = #1/1/1910#, Optional ByRef sUserId As String = "Mysterious", Optional ByRef lErrno As Integer = 0, Optional ByRef sErrDescr As String = "") As Boolean
        Dim lCntr As Integer
        Dim lRetry As Integer

        ' #1/1/1910# marks an omitted date and is replaced by the current timestamp.
        If EffDate = #1/1/1910# Then
            EffDate = goOSInfo.getCurrentTimeStamp
        End If
        persistObjects = False

        Try
            ' An empty queue succeeds without opening a context.
            If mcolPersistObjects.Count = 0 Then
                persistObjects = True
                Exit Function

            End If


            ' Outside ManualMode the context is opened here with bAction True. In ManualMode a
            ' failed persist is not acted on, so the loop continues and the method still returns
            ' True.
            If Not mbManualMode Then
                If Not setContext(True, lErrno, sErrDescr) Then
                    Exit Function
                End If
            End If

            ' Collection indexes start at 1. Items are late-bound, so each must expose persist and
            ' resetSavedValues.
            For lCntr = 1 To mcolPersistObjects.Count
                If Not mcolPersistObjects(lCntr).persist(Me, TaxYear, EffDate, sUserId, lErrno, sErrDescr) Then
                    If Not mbManualMode Then     'If There Is An Error And We Are Not In Manual Mode, Then Abort.
                        'Abort Transaction
                        setAbort(lErrno, sErrDescr)

                        'Reset Save Values
                        If lCntr > mcolPersistObjects.Count Then
                            lCntr = mcolPersistObjects.Count
                        End If

                        ' Resets the object that failed and every object saved before it,
                        ' counting from 1.
                        For lRetry = 1 To lCntr
                            mcolPersistObjects(lRetry).resetSavedValues(lErrno, sErrDescr)
                        Next
                        Exit Function
                    End If
                End If
            Next

            If Not mbManualMode Then
                If Not setComplete(True, lErrno, sErrDescr) Then
                    Exit Function
                End If
            End If


            ' The result is set before freeCollection runs, so an exception there still leaves it
            ' True after errHandle.
            persistObjects = True

            'Free the persisted objects from the collection.
            Call freeCollection(mcolPersistObjects)
            Exit Function

        Catch ex As Exception
            '
            Call errHandle(ex)
        End Try
    End Function

End Class
