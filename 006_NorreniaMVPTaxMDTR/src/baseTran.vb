Option Strict Off
Option Explicit On

Imports Norrenia.MVPTax.MD.PS

''' <summary>
''' Builds SQL text for mapped classes and runs it through one Persist object, turning each class
''' name into a table and an id column through a cache of ClassTableMap items keyed by class name.
''' setContext opens the connection and can begin a transaction, and setComplete or setAbort ends
''' that transaction.
''' </summary>
Public Class baseTran

    ''' <summary>
    ''' This one Persist instance runs every statement built here, and getPersistobject hands the
    ''' same instance to callers.
    ''' </summary>
    Private moPersist As Norrenia.MVPTax.MD.PS.Persist
    ''' <summary>
    ''' Holds ClassTableMap items keyed by class name; getAllClassTableMaps fills it and the name
    ''' lookups read it.
    ''' </summary>
    Private mcolClassTableMap As Collection
    Private msConnectString As String


    Sub New()
        MyBase.New()

        moPersist = New Norrenia.MVPTax.MD.PS.Persist
        moPersist.ConnectString = ConnectString
        mcolClassTableMap = New Collection
    End Sub

    Public Property ConnectString() As String
        Get
            ConnectString = msConnectString
        End Get
        Set(ByVal Value As String)
            ' The setter stores the string and passes it on to Persist, so both objects hold the
            ' same connection string.
            msConnectString = Value
            moPersist.ConnectString = Value
        End Set
    End Property

    ''' <summary>
    ''' Reads every row of T_ClassTableMap and adds a ClassTableMap for each class name not yet
    ''' cached. It returns False with lErrNo and sErrDescr set by execFillArray if the query fails,
    ''' and True otherwise.
    ''' </summary>
    Public Function getAllClassTableMaps(Optional ByRef lErrNo As Integer = 0, Optional ByRef sErrDescr As String = "") As Boolean
        Dim lLoopCtr As Integer
        Dim sSource As String = "getAllClassTableMaps"
        Dim loClassTableMap As TR.ClassTableMap
        Dim sSQL As String
        Dim sData(,) As String

        getAllClassTableMaps = False

        sSQL = " Select "
        sSQL = sSQL & "mClassName, mTableName, mIdColumnName"
        sSQL = sSQL & " From "
        sSQL = sSQL & "T_ClassTableMap"

        Call logSQLStatement("test", Now, sSource, sSQL)
        If Not moPersist.execFillArray(sSQL, sData, , , , lErrNo, sErrDescr) Then
            Exit Function
        End If

        ' sData is indexed column first, then row, so sData(2, r) is the id column of row r.
        For lLoopCtr = 0 To UBound(sData, 2)
            loClassTableMap = New TR.ClassTableMap
            loClassTableMap.ClassName = sData(0, lLoopCtr)
            loClassTableMap.TableName = sData(1, lLoopCtr)
            loClassTableMap.idColumnName = sData(2, lLoopCtr)
            ' If a class name is already cached, the new row is dropped, so the first mapping
            ' loaded for a name is the one kept.
            If checkCollection(mcolClassTableMap, sData(0, lLoopCtr)) = False Then
                mcolClassTableMap.Add(loClassTableMap, sData(0, lLoopCtr))
            End If
            loClassTableMap = Nothing
        Next

        getAllClassTableMaps = True
    End Function

    Public Function getTableNameByClassName(ByVal sClassName As String) As String
        ' The map is loaded on first use when the cache is empty; the result of that load and its
        ' error details are not checked here.
        If mcolClassTableMap.Count < 1 Then
            Call getAllClassTableMaps()
        End If
        ' Collection.Item throws when no class of that name is mapped.
        getTableNameByClassName = mcolClassTableMap.Item(sClassName).TableName
    End Function

    ''' <summary>
    ''' Unlike getTableNameByClassName, this lookup never fills the cache, so a prior
    ''' getTableNameByClassName call, SetConnect or getAllClassTableMaps must have loaded it.
    ''' </summary>
    Public Function getIdColumnNameByClassName(ByVal sClassName As String) As String
        getIdColumnNameByClassName = mcolClassTableMap.Item(sClassName).idColumnName
    End Function

    Public Function getPersistobject() As Persist
        getPersistobject = moPersist
    End Function

    ''' <summary>
    ''' Returns True when colTemp has an item under key sTemp. A missing key makes Item raise an
    ''' error, which jumps to Found_error while the result is still False.
    ''' </summary>
    Public Function checkCollection(ByVal colTemp As Collection, ByVal sTemp As String) As Boolean
        On Error GoTo Found_error

        checkCollection = False

        Dim vData As Object
        ' Both branches read the same item; the read exists only to raise the error when the key
        ' is absent.
        If IsReference(colTemp.Item(sTemp)) Then
            vData = colTemp.Item(sTemp)
        Else
            vData = colTemp.Item(sTemp)
        End If
        checkCollection = True

        On Error GoTo 0
        Exit Function

Found_error:
        Exit Function
    End Function

    ''' <summary>
    ''' Counts rows whose sColumnName equals lId. For example, table T, column mId and lId 7 give "
    ''' Select Count(mId) From T Where mId = 7".
    ''' </summary>
    Public Function countId(ByVal sTableName As String, ByVal sColumnName As String, _
                            ByVal lId As Integer, ByRef sData(,) As String, _
                            Optional ByRef lErrNo As Integer = 0, Optional ByRef sErrDescr As String = "") As Boolean
        Dim sSource As String = "countId"
        countId = False
        Dim sSQL As String

        sSQL = " Select "
        sSQL = sSQL & "Count("
        sSQL = sSQL & sColumnName & ")"
        sSQL = sSQL & " From "
        sSQL = sSQL & sTableName
        sSQL = sSQL & " Where "
        sSQL = sSQL & sColumnName & " = "
        sSQL = sSQL & lId

        Call logSQLStatement("test", Now, sSource, sSQL)
        ' True means only that the query ran; the count itself comes back in sData.
        If moPersist.execFillArray(sSQL, sData, , , , lErrNo, sErrDescr) Then
            countId = True
            Exit Function
        End If
        Exit Function
    End Function

    Public Function countIdByClassName(ByVal sClassName As String, ByVal lId As Integer, _
                                       ByRef sData(,) As String, _
                                       Optional ByRef lErrNo As Integer = 0, Optional ByRef sErrDescr As String = "") As Boolean
        countIdByClassName = False

        ' VB evaluates arguments left to right, so the table lookup can load the cache before the
        ' id column lookup needs it.
        If Me.countId(getTableNameByClassName(sClassName), getIdColumnNameByClassName(sClassName), _
                      lId, sData, lErrNo, sErrDescr) = True Then
            countIdByClassName = True
            Exit Function
        End If
        Exit Function
    End Function

    ''' <summary>
    ''' Fetches mchangeTimeStamp of the active row (meffStatus 'A') for this id whose tax year range
    ''' holds lEffTaxYear.
    ''' </summary>
    Public Function getTimeStampByClassName(ByVal sClassName As String, ByVal lId As Integer, ByVal lEffTaxYear As Integer, _
                                            ByRef sData(,) As String, _
                                            Optional ByRef lErrNo As Integer = 0, Optional ByRef sErrDescr As String = "") As Boolean
        Dim sSource As String = "getTimeStampByClassName"
        getTimeStampByClassName = False
        Dim sSQL As String

        sSQL = " Select "
        sSQL = sSQL & "mchangeTimeStamp"
        sSQL = sSQL & " From "
        sSQL = sSQL & getTableNameByClassName(sClassName)
        sSQL = sSQL & " Where "
        sSQL = sSQL & getIdColumnNameByClassName(sClassName) & " = " & lId
        sSQL = sSQL & " AND " & "meffStatus = 'A'"
        ' For a year Y this appends " AND Y BETWEEN mbegTaxYear AND mendTaxYear", so both bounds
        ' are inclusive.
        sSQL = sSQL & " AND " & lEffTaxYear & " BETWEEN mbegTaxYear AND mendTaxYear"

        Call logSQLStatement("test", Now, sSource, sSQL)
        If moPersist.execFillArray(sSQL, sData, , , , lErrNo, sErrDescr) Then
            getTimeStampByClassName = True
            Exit Function
        End If
        Exit Function
    End Function

    ''' <summary>
    ''' Same as the tax year overload, except the active row is chosen by whether dtEffDate lies in
    ''' the mbegEffDate to mendEffDate range.
    ''' </summary>
    Public Function getTimeStampByClassName(ByVal sClassName As String, ByVal lId As Integer, ByVal dtEffDate As Date, _
                                            ByRef sData(,) As String, _
                                            Optional ByRef lErrNo As Integer = 0, Optional ByRef sErrDescr As String = "") As Boolean
        Dim sSource As String = "getTimeStampByClassName"
        getTimeStampByClassName = False
        Dim sSQL As String

        sSQL = " Select "
        sSQL = sSQL & "mchangeTimeStamp"
        sSQL = sSQL & " From "
        sSQL = sSQL & getTableNameByClassName(sClassName)
        sSQL = sSQL & " Where "
        sSQL = sSQL & getIdColumnNameByClassName(sClassName) & " = " & lId
        sSQL = sSQL & " AND " & "meffStatus = 'A'"
        ' parseTimeStamp supplies the date as SQL text; the BETWEEN is inclusive at both ends.
        sSQL = sSQL & " AND " & "(" & parseTimeStamp(dtEffDate) & _
                        " BETWEEN mbegEffDate AND mendEffDate)"

        Call logSQLStatement("test", Now, sSource, sSQL)
        If moPersist.execFillArray(sSQL, sData, , , , lErrNo, sErrDescr) Then
            getTimeStampByClassName = True
            Exit Function
        End If
        Exit Function
    End Function

    Public Function setAbort(Optional ByRef lErrNo As Integer = 0, Optional ByRef sErrDescr As String = "") As Boolean
        setAbort = False

        ' Returns True only when Persist reports that the rollback succeeded; the error details
        ' come from rollBack.
        If moPersist.rollBack(lErrNo, sErrDescr) = False Then
        Else
            setAbort = True
        End If
    End Function

    ''' <summary>
    ''' Commits only when bAction is True, matching the setContext call that began a transaction
    ''' with the same flag. With bAction False, nothing is sent and the result is True.
    ''' </summary>
    Public Function setComplete(Optional ByVal bAction As Boolean = False, Optional ByRef lErrNo As Integer = 0, Optional ByRef sErrDescr As String = "") As Boolean
        setComplete = False

        If bAction = True Then
            If moPersist.commitTrans(lErrNo, sErrDescr) = False Then

            Else
                setComplete = True
            End If
        Else
            setComplete = True
        End If
    End Function

    Public Function SetConnect(ByVal sConnect As String, Optional ByRef lErrNo As Integer = 0, Optional ByRef sErrDescr As String = "") As Boolean

        SetConnect = False

        ' The class-table map is loaded only after the connection opens, and SetConnect's result
        ' is the result of that load.
        If moPersist.execConnect(sConnect, lErrNo, sErrDescr) = True Then
            SetConnect = getAllClassTableMaps(lErrNo, sErrDescr)
        End If
    End Function

    ''' <summary>
    ''' Makes sure a connection is open and, when bAction is True, begins a transaction; end it with
    ''' setComplete(True) or setAbort.
    ''' </summary>
    Public Function setContext(ByVal sConnect As String, Optional ByVal bAction As Boolean = False, Optional ByRef lErrNo As Integer = 0, Optional ByRef sErrDescr As String = "") As Boolean
        setContext = False
        Try
            ' An already open connection is reused, so SetConnect and its map load run only when
            ' Persist reports the connection closed.
            If moPersist.isOpen = False Then
                If SetConnect(sConnect, lErrNo, sErrDescr) = False Then
                    Exit Function
                End If
            End If

            If bAction = True Then
                If moPersist.beginTrans(lErrNo, sErrDescr) = False Then
                    Exit Function
                End If
            End If
            setContext = True
        Catch ex As Exception
            ' Any exception goes to errHandle, and the function returns False because setContext
            ' was set to False first.
            Call errHandle(ex)
        End Try
    End Function

    Public Function setSQLLogging(ByVal bSQLLogging As Boolean, Optional ByRef lErrNo As Integer = 0, Optional ByRef sErrDescr As String = "") As Boolean
        ' Sets the shared flag gbSqlLogging. The error arguments are left untouched and the result
        ' is always True.
        gbSqlLogging = bSQLLogging
        setSQLLogging = True
    End Function

    ''' <summary>
    ''' Closes a row's effective period by setting its end date, and its end tax year unless
    ''' effDating is "Date". The row is found by id together with mbegTaxYear when effDating is
    ''' "TaxYear", and by mbegEffDate for any other value.
    ''' </summary>
    Public Function updtEndDateByClassName(ByVal sClassName As String, ByVal lId As Integer, ByVal lBegTaxYear As Integer, ByVal lEndTaxYear As Integer, ByVal dtBegEffDate As Date, ByVal dtEndEffDate As Date, Optional ByRef lErrNo As Integer = 0, Optional ByRef sErrDescr As String = "", Optional ByVal effDating As String = "TaxYear") As Boolean
        Dim sSQL As String
        Dim sSource As String = "updtEndDateByClassName"
        updtEndDateByClassName = False

        sSQL = "Update "
        sSQL = sSQL & getTableNameByClassName(sClassName)
        sSQL = sSQL & " Set "
        sSQL = sSQL & "mendEffdate = "
        sSQL = sSQL & parseTimeStamp(dtEndEffDate)

        ' For example, effDating "TaxYear", id 5, begin year B and end year E give "Update T Set
        ' mendEffdate = <end date>, mendTaxYear = E Where (idcol = 5 AND mbegTaxYear = B)".
        If effDating <> "Date" Then
            sSQL = sSQL & ", "
            sSQL = sSQL & "mendTaxYear = " & lEndTaxYear
        End If

        sSQL = sSQL & " Where "
        sSQL = sSQL & "(" & getIdColumnNameByClassName(sClassName) & " = " & lId

        If effDating = "TaxYear" Then
            sSQL = sSQL & " AND " & "mbegTaxYear = " & lBegTaxYear & ")"
        Else
            sSQL = sSQL & " AND " & "mbegEffDate = "
            sSQL = sSQL & parseTimeStamp(dtBegEffDate) & ")"
        End If

        Call logSQLStatement("test", Now, sSource, sSQL)
        If moPersist.execBoolean(sSQL, lErrNo, sErrDescr) Then
            updtEndDateByClassName = True
        End If
    End Function

    ''' <summary>
    ''' Builds one INSERT from items read late-bound for isPersistable, attributeName, attributeType
    ''' and attributeValue. Items that are not persistable add neither a column nor a value, so the
    ''' two lists stay in the same order.
    ''' </summary>
    Public Function insert(ByRef sClassName As String, ByRef vAttributes As Collection, Optional ByRef lErrNo As Integer = 0, Optional ByRef sErrDescr As String = "") As Boolean
        Dim sSQL As String
        Dim lLoopCtr As Integer
        Dim sTable As String = getTableNameByClassName(sClassName)
        Dim sSource As String = "Insert " & sTable
        insert = False

        sSQL = "Insert  Into "
        sSQL = sSQL & sTable & " "
        sSQL = sSQL & "("
        Dim sValues As String = " Values ("

        ' Populate field list and value list
        For lLoopCtr = 1 To vAttributes.Count
            If vAttributes(lLoopCtr).isPersistable = True Then
                sSQL = sSQL & vAttributes(lLoopCtr).attributeName & ", "
                Select Case vAttributes(lLoopCtr).attributeType
                    Case VariantType.String
                        ' String values are passed through parseQuote and wrapped in single
                        ' quotes.
                        sValues = sValues & "'" & parseQuote(vAttributes(lLoopCtr).attributeValue) & "', "
                    Case VariantType.Date
                        ' The two sentinel dates tested here are written as SQL null instead of as
                        ' a timestamp.
                        If vAttributes(lLoopCtr).attributeValue = New Date(1899, 12, 30) Or _
                            vAttributes(lLoopCtr).attributeValue = New Date(1899, 12, 31) Then
                            sValues = sValues & "null, "
                        Else
                            sValues = sValues & parseTimeStamp(vAttributes(lLoopCtr).attributeValue) & ", "
                        End If
                    Case VariantType.Integer, VariantType.Short, VariantType.Decimal, VariantType.Double
                        sValues = sValues & vAttributes(lLoopCtr).attributeValue & ", "
                    ' Other types, such as a Long, are written as they are when IsNumeric accepts
                    ' them, and as null otherwise.
                    Case Else
                        If IsNumeric(vAttributes(lLoopCtr).attributeValue) Then
                            sValues = sValues & vAttributes(lLoopCtr).attributeValue & ", "
                        Else
                            sValues = sValues & "null, "
                        End If
                End Select
            End If
        Next

        ' Each list ends with ", " after the loop, so those two characters are cut off before the
        ' list is closed. Columns mA (String "x") and mB (Integer 3) give "Insert  Into T (mA, mB)
        ' Values ('x', 3)".
        sSQL = Left(sSQL, Len(sSQL) - Len(", ")) & ")"
        sValues = Left(sValues, Len(sValues) - Len(", ")) & ")"
        sSQL = sSQL & sValues

        Call logSQLStatement("test", Now, sSource, sSQL)
        If moPersist.execBoolean(sSQL, lErrNo, sErrDescr) Then
            insert = True
            Exit Function
        End If
        Exit Function
    End Function

    ''' <summary>
    ''' Inserts a row from a CS/BR object's property values (colProperties) and the column names
    ''' they map to (colDBNames), handing on to insert above. Properties with no column or no
    ''' value are left out.
    ''' </summary>
    Public Function insert(ByRef sClassName As String, ByRef colProperties As col, ByRef colDBNames As Hashtable, Optional ByRef lErrNo As Integer = 0, Optional ByRef sErrDescr As String = "") As Boolean
        Dim vAttributes As New Collection
        Dim sKey As String
        ' Columns follow the key order of colProperties, and every key yields an attribute even
        ' when it has no mapped column.
        For Each sKey In colProperties.Keys
            Dim oAttribute As New DBAttribute
            oAttribute.attributeName = CStr(colDBNames.Item(sKey))
            oAttribute.attributeValue = colProperties.Item(sKey)
            oAttribute.attributeType = VarType(oAttribute.attributeValue)
            ' A one-letter code (Char) is text in its column.
            If oAttribute.attributeType = VariantType.Char Then oAttribute.attributeType = VariantType.String
            ' And evaluates both sides, so the value is tested for Nothing even when the key is
            ' unmapped.
            oAttribute.isPersistable = colDBNames.Contains(sKey) And Not oAttribute.attributeValue Is Nothing
            vAttributes.Add(oAttribute)
        Next
        ' Passes the built list to the Collection overload, which writes the SQL and reports
        ' errors through lErrNo and sErrDescr.
        insert = insert(sClassName, vAttributes, lErrNo, sErrDescr)
    End Function

    ''' <summary>
    ''' One column and its value, with the members insert reads from each attribute item.
    ''' </summary>
    Private Class DBAttribute
        Public attributeName As String
        Public attributeValue As Object
        ''' <summary>
        ''' VarType of the value; insert uses it to pick quoting, timestamp or raw numeric text.
        ''' </summary>
        Public attributeType As VariantType
        Public isPersistable As Boolean
    End Class

    ''' <summary>
    ''' Selects the persistable attributes' columns from the class's table, in collection order, and
    ''' returns the rows in sData.
    ''' </summary>
    Public Function selectInfo(ByRef sClassName As String, ByRef vAttributes As Collection, ByRef sWhere As String, ByRef sData(,) As String, Optional ByRef lErrNo As Integer = 0, Optional ByRef sErrDescr As String = "") As Boolean
        Dim sSQL As String
        Dim lLoopCtr As Integer
        Dim sTable As String = getTableNameByClassName(sClassName)
        Dim sSource As String = "Select " & sTable

        selectInfo = False

        sSQL = " Select  "

        ' Populate field list
        For lLoopCtr = 1 To vAttributes.Count
            If vAttributes(lLoopCtr).isPersistable = True Then
                sSQL = sSQL & vAttributes(lLoopCtr).attributeName & ", "
            End If
        Next

        ' The trailing ", " is removed, as in insert.
        sSQL = Left(sSQL, Len(sSQL) - Len(", "))
        sSQL = sSQL & " From " & sTable & " "
        ' sWhere is appended as given after " Where ", so callers pass only the condition.
        sSQL = sSQL & " Where " & sWhere

        Call logSQLStatement("test", Now, sSource, sSQL)
        If moPersist.execFillArray(sSQL, sData, , , , lErrNo, sErrDescr) Then
            selectInfo = True
        End If
    End Function
End Class
