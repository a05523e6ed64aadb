''' <summary>
''' Records a before-and-after snapshot of one property's fields and writes it to the database
''' through the PK_RPMHISTORY stored-procedure package, using an Oracle connection supplied by the
''' caller. Callers fill the paired To/From properties and the single-valued ones such as Wsbl,
''' LandUseCode, ZoningCode and UserID. HasChanges tells whether any pair differs, and Persist
''' inserts the row. Four lookup functions read single values for a property and tax year from the
''' same package and leave the snapshot fields untouched. Every call uses the shared connection as
''' given, and each catches its own exceptions, so failures show up as empty results or a trace line
''' rather than as errors.
''' </summary>
Public Class RpmHistory

    ''' <summary>
    ''' Shared by every command built in this class. The constructor stores it, and nothing here
    ''' opens, closes or disposes it, so it must already be open when a lookup or Persist runs.
    ''' </summary>
    Private _Connection As OracleClient.OracleConnection = Nothing
    Private _Wsbl As String = String.Empty
    ''' <summary>
    ''' Each To/From pair holds a new and a prior value of one field. HasChanges compares the two
    ''' halves and Persist sends both. All start as empty strings, so a pair that is never set
    ''' counts as unchanged.
    ''' </summary>
    Private _PropertyAddress1To As String = String.Empty
    Private _PropertyAddress1From As String = String.Empty
    Private _PropertyAddress2To As String = String.Empty
    Private _PropertyAddress2From As String = String.Empty
    Private _OwnerNameTo As String = String.Empty
    Private _OwnerNameFrom As String = String.Empty
    Private _PropertyZipTo As String = String.Empty
    Private _PropertyZipFrom As String = String.Empty
    Private _PropertyTypeTo As String = String.Empty
    Private _PropertyTypeFrom As String = String.Empty
    Private _UnitTo As String = String.Empty
    Private _UnitFrom As String = String.Empty
    Private _MailToAgentTo As String = String.Empty
    Private _MailToAgentFrom As String = String.Empty
    Private _MailToAddress1To As String = String.Empty
    Private _MailToAddress1From As String = String.Empty
    Private _MailToAddress2To As String = String.Empty
    Private _MailToAddress2From As String = String.Empty
    Private _MailToAddress3To As String = String.Empty
    Private _MailToAddress3From As String = String.Empty
    Private _MailToZipTo As String = String.Empty
    Private _MailToZipFrom As String = String.Empty
    Private _DescriptionTo As String = String.Empty
    Private _DescriptionFrom As String = String.Empty
    Private _LotSizeTo As String = String.Empty
    Private _LotSizeFrom As String = String.Empty
    ''' <summary>
    ''' LandUseCode and ZoningCode have no From partner. Persist sends each as a single value, and
    ''' HasChanges ignores them.
    ''' </summary>
    Private _LandUseCode As String = String.Empty
    Private _ZoningCode As String = String.Empty
    Private _HomeOwnerTo As String = String.Empty
    Private _HomeOwnerFrom As String = String.Empty
    Private _ExemptCodeTo As String = String.Empty
    Private _ExemptCodeFrom As String = String.Empty
    ''' <summary>
    ''' Unlike the other pairs these are integers, although their public properties are typed as
    ''' String and convert with CInt. Both start at 0, so they compare equal until one of them is
    ''' set.
    ''' </summary>
    Private _PropertyIdTo As Integer = 0
    Private _PropertyIdFrom As Integer = 0
    Private _UserId As String = String.Empty
    Private _Changetime As DateTime
    ''' <summary>
    ''' Date fields default to DateTime.MinValue when never assigned, and Persist passes whatever
    ''' they hold.
    ''' </summary>
    Private _PropertyAddressChangeTimestamp As DateTime
    Private _DescriptionChangeTimestamp As DateTime


    ''' <summary>
    ''' Indexes the four-element array that GetBillingPartyInfo returns. The numeric values are the
    ''' array positions, so Name is element 0 and ZipCode is element 3.
    ''' </summary>
    Public Enum Party
        Name = 0
        Address1 = 1
        Address2 = 2
        ZipCode = 3
    End Enum

    ''' <summary>
    ''' Stores the connection reference only; no query runs until a lookup or Persist is called.
    ''' </summary>
    Public Sub New(ByVal Connection As OracleClient.OracleConnection)
        _Connection = Connection
    End Sub

    ''' <summary>
    ''' Returns the billing party's name, two address lines and ZIP code for the given property and
    ''' tax year, in an array indexed by Party. Every slot starts as an empty string and keeps it
    ''' when the procedure returns null for that slot. Callers therefore never see Nothing in the
    ''' array, even after a failed call.
    ''' </summary>
    Public Function GetBillingPartyInfo(ByVal iPropertyId As Integer, _
                                        ByVal iTaxYear As Integer) As String()
        ' An upper bound of 3 gives the four slots, 0 through 3, that the Party values name.
        Dim sResults(3) As String
        Dim oCommand As New OracleClient.OracleCommand
        Dim oParamPropertyId As New OracleClient.OracleParameter("p_mPropertyId", OracleClient.OracleType.Number)
        Dim oParamTaxYear As New OracleClient.OracleParameter("p_mTaxYear", OracleClient.OracleType.Number)
        ' The Size given to each VarChar output sets the buffer the provider reserves for the
        ' returned text: 250 characters for the name and address lines and 10 for the ZIP code.
        Dim oParamPartyName As New OracleClient.OracleParameter("p_mPartyName", OracleClient.OracleType.VarChar, 250)
        Dim oParamPartyAddress1 As New OracleClient.OracleParameter("p_mPartyAddress1", OracleClient.OracleType.VarChar, 250)
        Dim oParamPartyAddress2 As New OracleClient.OracleParameter("p_mPartyAddress2", OracleClient.OracleType.VarChar, 250)
        Dim oParamPartyZipCode As New OracleClient.OracleParameter("p_mPartyZipCode", OracleClient.OracleType.VarChar, 10)

        ' Pre-filling with String.Empty keeps the ZIP length check below from failing on Nothing
        ' when the procedure returns a null ZIP.
        sResults(Party.Name) = String.Empty
        sResults(Party.Address1) = String.Empty
        sResults(Party.Address2) = String.Empty
        sResults(Party.ZipCode) = String.Empty

        With oCommand
            .Connection = _Connection
            .CommandType = CommandType.StoredProcedure
            .CommandText = "PK_RPMHISTORY.GetPropertyBillingPartyInfo"

            oParamPropertyId.Direction = ParameterDirection.Input
            oParamTaxYear.Direction = ParameterDirection.Input
            ' Direction defaults to Input, so the four outputs are switched to Output to have
            ' their values written back after execution.
            oParamPartyName.Direction = ParameterDirection.Output
            oParamPartyAddress1.Direction = ParameterDirection.Output
            oParamPartyAddress2.Direction = ParameterDirection.Output
            oParamPartyZipCode.Direction = ParameterDirection.Output

            oParamPropertyId.Value = iPropertyId
            oParamTaxYear.Value = iTaxYear

            .Parameters.Add(oParamPropertyId)
            .Parameters.Add(oParamTaxYear)
            .Parameters.Add(oParamPartyName)
            .Parameters.Add(oParamPartyAddress1)
            .Parameters.Add(oParamPartyAddress2)
            .Parameters.Add(oParamPartyZipCode)
        End With
        Try
            ' Output values appear on the parameter objects once this returns. A closed connection
            ' or a database error throws here, and the Catch leaves every unfilled slot empty.
            oCommand.ExecuteNonQuery()
            ' A null output arrives as DBNull.Value and is skipped, so the slot keeps its empty
            ' default. Other values are assigned through implicit conversion to String.
            If oParamPartyName.Value IsNot DBNull.Value _
                Then sResults(Party.Name) = oParamPartyName.Value

            If oParamPartyAddress1.Value IsNot DBNull.Value _
                Then sResults(Party.Address1) = oParamPartyAddress1.Value

            If oParamPartyAddress2.Value IsNot DBNull.Value _
                Then sResults(Party.Address2) = oParamPartyAddress2.Value

            If oParamPartyZipCode.Value IsNot DBNull.Value _
                Then sResults(Party.ZipCode) = oParamPartyZipCode.Value

            ' A nine-character ZIP is rewritten in ZIP+4 form: "123456789" is split into "12345"
            ' and "6789" and joined as "12345-6789". Five-character values, ten-character values
            ' that already hold the hyphen, and any other length pass through unchanged.
            If sResults(Party.ZipCode).Length = 9 Then _
                sResults(Party.ZipCode) = String.Format("{0}-{1}", _
                                                        sResults(Party.ZipCode).Substring(0, 5), _
                                                        sResults(Party.ZipCode).Substring(5, 4))
        Catch ex As Exception
        End Try

        ' If an exception struck partway, this returns the slots filled before it, with the rest
        ' still empty.
        Return sResults
    End Function

    ''' <summary>
    ''' Returns the exempt state code for the property and tax year, read through a three-character
    ''' VarChar output. The output parameter is held in a variable named oParamHomeIndicator but is
    ''' bound to p_mExemptStateCode. The result is an empty string when the procedure returns null
    ''' or the call fails.
    ''' </summary>
    Public Function GetExemptStateCode(ByVal iPropertyId As Integer, _
                                        ByVal iTaxYear As Integer) As String
        Dim sResults As String
        Dim oCommand As New OracleClient.OracleCommand
        Dim oParamPropertyId As New OracleClient.OracleParameter("p_mPropertyId", OracleClient.OracleType.Number)
        Dim oParamTaxYear As New OracleClient.OracleParameter("p_mTaxYear", OracleClient.OracleType.Number)
        Dim oParamHomeIndicator As New OracleClient.OracleParameter("p_mExemptStateCode", OracleClient.OracleType.VarChar, 3)

        ' Empty is the result both for a null output and for any exception, so callers can't tell
        ' a missing code from a failed call.
        sResults = String.Empty

        With oCommand
            .Connection = _Connection
            .CommandType = CommandType.StoredProcedure
            .CommandText = "PK_RPMHISTORY.GetExemptStateCode"

            oParamPropertyId.Direction = ParameterDirection.Input
            oParamTaxYear.Direction = ParameterDirection.Input
            oParamHomeIndicator.Direction = ParameterDirection.Output

            oParamPropertyId.Value = iPropertyId
            oParamTaxYear.Value = iTaxYear

            .Parameters.Add(oParamPropertyId)
            .Parameters.Add(oParamTaxYear)
            .Parameters.Add(oParamHomeIndicator)
        End With
        Try
            ' Any exception from execution, including one from a closed connection, is swallowed,
            ' and the empty default is returned.
            oCommand.ExecuteNonQuery()
            If oParamHomeIndicator.Value IsNot DBNull.Value _
                Then sResults = oParamHomeIndicator.Value
        Catch ex As Exception
        End Try

        Return sResults
    End Function

    ''' <summary>
    ''' Follows the same pattern as GetExemptStateCode but with a one-character output. It returns
    ''' the procedure's home indicator, or an empty string on null or failure.
    ''' </summary>
    Public Function GetHomeIndicator(ByVal iPropertyId As Integer, _
                                        ByVal iTaxYear As Integer) As String
        Dim sResults As String
        Dim oCommand As New OracleClient.OracleCommand
        Dim oParamPropertyId As New OracleClient.OracleParameter("p_mPropertyId", OracleClient.OracleType.Number)
        Dim oParamTaxYear As New OracleClient.OracleParameter("p_mTaxYear", OracleClient.OracleType.Number)
        ' A Size of 1 gives the output buffer room for a single character.
        Dim oParamHomeIndicator As New OracleClient.OracleParameter("p_mHomeIndicator", OracleClient.OracleType.VarChar, 1)

        sResults = String.Empty

        With oCommand
            .Connection = _Connection
            .CommandType = CommandType.StoredProcedure
            .CommandText = "PK_RPMHISTORY.GetHomeIndicator"

            oParamPropertyId.Direction = ParameterDirection.Input
            oParamTaxYear.Direction = ParameterDirection.Input
            oParamHomeIndicator.Direction = ParameterDirection.Output

            oParamPropertyId.Value = iPropertyId
            oParamTaxYear.Value = iTaxYear

            .Parameters.Add(oParamPropertyId)
            .Parameters.Add(oParamTaxYear)
            .Parameters.Add(oParamHomeIndicator)
        End With
        Try
            oCommand.ExecuteNonQuery()
            ' DBNull is skipped, leaving String.Empty as the result.
            If oParamHomeIndicator.Value IsNot DBNull.Value _
                Then sResults = oParamHomeIndicator.Value
        Catch ex As Exception
        End Try

        Return sResults
    End Function

    ''' <summary>
    ''' Returns the land use code as text, or an empty string on null or failure. The output is
    ''' declared Number, so a non-null value arrives as a numeric object. It becomes a String
    ''' through implicit conversion on assignment; for example, 210 becomes "210".
    ''' </summary>
    Public Function GetLandUseCode(ByVal iPropertyId As Integer, _
                                        ByVal iTaxYear As Integer) As String
        Dim sResults As String
        Dim oCommand As New OracleClient.OracleCommand
        Dim oParamPropertyId As New OracleClient.OracleParameter("p_mPropertyId", OracleClient.OracleType.Number)
        Dim oParamTaxYear As New OracleClient.OracleParameter("p_mTaxYear", OracleClient.OracleType.Number)
        Dim oParamLandUseCode As New OracleClient.OracleParameter("p_mLandUseCode", OracleClient.OracleType.Number)

        sResults = String.Empty

        With oCommand
            .Connection = _Connection
            .CommandType = CommandType.StoredProcedure
            .CommandText = "PK_RPMHISTORY.GetLandUseCode"

            oParamPropertyId.Direction = ParameterDirection.Input
            oParamTaxYear.Direction = ParameterDirection.Input
            oParamLandUseCode.Direction = ParameterDirection.Output

            oParamPropertyId.Value = iPropertyId
            oParamTaxYear.Value = iTaxYear

            .Parameters.Add(oParamPropertyId)
            .Parameters.Add(oParamTaxYear)
            .Parameters.Add(oParamLandUseCode)
        End With
        Try
            oCommand.ExecuteNonQuery()
            ' The value comes back as a number before it is turned into text, so leading zeros are
            ' not kept: a stored 0210 reads as "210".
            If oParamLandUseCode.Value IsNot DBNull.Value _
                Then sResults = oParamLandUseCode.Value
        Catch ex As Exception
        End Try

        Return sResults
    End Function

    ''' <summary>
    ''' Inserts one history row by calling PK_RPMHISTORY.InsertRpmHistory with every field of this
    ''' object. It does not consult HasChanges, so a caller that wants to skip unchanged records
    ''' must check that first. Any exception is written to Trace and not rethrown, so the caller
    ''' gets no signal that the insert failed.
    ''' </summary>
    Public Sub Persist()
        Dim oCommand As New OracleClient.OracleCommand
        Try
            With oCommand
                .Connection = _Connection
                .CommandType = CommandType.StoredProcedure
                .CommandText = "PK_RPMHISTORY.InsertRpmHistory"

                ' Parameters are first created with their names, types and sizes, then filled by
                ' name lookup in the block below. Each name used there must match one added here
                ' exactly. Otherwise the collection lookup throws, the Catch only traces it, and
                ' no row is inserted.
                .Parameters.Add(New OracleClient.OracleParameter("p_mWsbl", OracleClient.OracleType.VarChar, 60))
                .Parameters.Add(New OracleClient.OracleParameter("p_mPropertyAddress1To", OracleClient.OracleType.VarChar, 278))
                .Parameters.Add(New OracleClient.OracleParameter("p_mPropertyAddress1From", OracleClient.OracleType.VarChar, 278))
                .Parameters.Add(New OracleClient.OracleParameter("p_mPropertyAddress2To", OracleClient.OracleType.VarChar, 72))
                .Parameters.Add(New OracleClient.OracleParameter("p_mPropertyAddress2From", OracleClient.OracleType.VarChar, 72))
                .Parameters.Add(New OracleClient.OracleParameter("p_mOwnerNameTo", OracleClient.OracleType.VarChar, 250))
                .Parameters.Add(New OracleClient.OracleParameter("p_mOwnerNameFrom", OracleClient.OracleType.VarChar, 250))
                .Parameters.Add(New OracleClient.OracleParameter("p_mPropertyZipTo", OracleClient.OracleType.VarChar, 11))
                .Parameters.Add(New OracleClient.OracleParameter("p_mPropertyZipFrom", OracleClient.OracleType.VarChar, 11))
                .Parameters.Add(New OracleClient.OracleParameter("p_mPropertyTypeTo", OracleClient.OracleType.VarChar, 1))
                .Parameters.Add(New OracleClient.OracleParameter("p_mPropertyTypeFrom", OracleClient.OracleType.VarChar, 1))
                .Parameters.Add(New OracleClient.OracleParameter("p_mUnitTo", OracleClient.OracleType.VarChar, 10))
                .Parameters.Add(New OracleClient.OracleParameter("p_mUnitFrom", OracleClient.OracleType.VarChar, 10))
                .Parameters.Add(New OracleClient.OracleParameter("p_mMailToAgentTo", OracleClient.OracleType.VarChar, 54))
                .Parameters.Add(New OracleClient.OracleParameter("p_mMailToAgentFrom", OracleClient.OracleType.VarChar, 54))
                .Parameters.Add(New OracleClient.OracleParameter("p_mMailToAddress1To", OracleClient.OracleType.VarChar, 192))
                .Parameters.Add(New OracleClient.OracleParameter("p_mMailToAddress1From", OracleClient.OracleType.VarChar, 192))
                .Parameters.Add(New OracleClient.OracleParameter("p_mMailToAddress2To", OracleClient.OracleType.VarChar, 72))
                .Parameters.Add(New OracleClient.OracleParameter("p_mMailToAddress2From", OracleClient.OracleType.VarChar, 72))
                .Parameters.Add(New OracleClient.OracleParameter("p_mMailToAddress3To", OracleClient.OracleType.VarChar, 30))
                .Parameters.Add(New OracleClient.OracleParameter("p_mMailToAddress3From", OracleClient.OracleType.VarChar, 30))
                .Parameters.Add(New OracleClient.OracleParameter("p_mMailToZipTo", OracleClient.OracleType.VarChar, 10))
                .Parameters.Add(New OracleClient.OracleParameter("p_mMailToZipFrom", OracleClient.OracleType.VarChar, 10))
                ' The two description halves go as VarChar 4000, the largest size in this list.
                .Parameters.Add(New OracleClient.OracleParameter("p_mDescriptionTo", OracleClient.OracleType.VarChar, 4000))
                .Parameters.Add(New OracleClient.OracleParameter("p_mDescriptionFrom", OracleClient.OracleType.VarChar, 4000))
                .Parameters.Add(New OracleClient.OracleParameter("p_mLotSizeTo", OracleClient.OracleType.VarChar, 20))
                .Parameters.Add(New OracleClient.OracleParameter("p_mLotSizeFrom", OracleClient.OracleType.VarChar, 20))
                .Parameters.Add(New OracleClient.OracleParameter("p_mLuc", OracleClient.OracleType.VarChar, 6))
                .Parameters.Add(New OracleClient.OracleParameter("p_mZoningCode", OracleClient.OracleType.VarChar, 12))
                .Parameters.Add(New OracleClient.OracleParameter("p_mHomeOwnerTo", OracleClient.OracleType.VarChar, 1))
                .Parameters.Add(New OracleClient.OracleParameter("p_mHomeOwnerFrom", OracleClient.OracleType.VarChar, 1))
                .Parameters.Add(New OracleClient.OracleParameter("p_mExemptCodeTo", OracleClient.OracleType.VarChar, 3))
                .Parameters.Add(New OracleClient.OracleParameter("p_mExemptCodeFrom", OracleClient.OracleType.VarChar, 3))
                .Parameters.Add(New OracleClient.OracleParameter("p_pa_Changetimestamp", OracleClient.OracleType.DateTime))
                .Parameters.Add(New OracleClient.OracleParameter("p_d_ChangeTimestamp", OracleClient.OracleType.DateTime))
                .Parameters.Add(New OracleClient.OracleParameter("p_p_Changetimestamp", OracleClient.OracleType.DateTime))
                ' The two property ids are sent as Number parameters built from their integer
                ' fields, From before To in this list.
                .Parameters.Add(New OracleClient.OracleParameter("p_mPropertyIdFrom", OracleClient.OracleType.Number))
                .Parameters.Add(New OracleClient.OracleParameter("p_mPropertyIdTo", OracleClient.OracleType.Number))
                .Parameters.Add(New OracleClient.OracleParameter("p_mUserId", OracleClient.OracleType.VarChar, 25))

                ' Strings are passed exactly as held. Nothing here turns empty values into DBNull,
                ' so an unset field goes out as an empty string.
                .Parameters("p_mWsbl").Value = _Wsbl
                .Parameters("p_mPropertyAddress1To").Value = _PropertyAddress1To
                .Parameters("p_mPropertyAddress1From").Value = _PropertyAddress1From
                .Parameters("p_mPropertyAddress2To").Value = _PropertyAddress2To
                .Parameters("p_mPropertyAddress2From").Value = _PropertyAddress2From
                .Parameters("p_mOwnerNameTo").Value = _OwnerNameTo
                .Parameters("p_mOwnerNameFrom").Value = _OwnerNameFrom
                .Parameters("p_mPropertyZipTo").Value = _PropertyZipTo
                .Parameters("p_mPropertyZipFrom").Value = _PropertyZipFrom
                .Parameters("p_mPropertyTypeTo").Value = _PropertyTypeTo
                .Parameters("p_mPropertyTypeFrom").Value = _PropertyTypeFrom
                .Parameters("p_mUnitTo").Value = _UnitTo
                .Parameters("p_mUnitFrom").Value = _UnitFrom
                .Parameters("p_mMailToAgentTo").Value = _MailToAgentTo
                .Parameters("p_mMailToAgentFrom").Value = _MailToAgentFrom
                .Parameters("p_mMailToAddress1To").Value = _MailToAddress1To
                .Parameters("p_mMailToAddress1From").Value = _MailToAddress1From
                .Parameters("p_mMailToAddress2To").Value = _MailToAddress2To
                .Parameters("p_mMailToAddress2From").Value = _MailToAddress2From
                .Parameters("p_mMailToAddress3To").Value = _MailToAddress3To
                .Parameters("p_mMailToAddress3From").Value = _MailToAddress3From
                .Parameters("p_mMailToZipTo").Value = _MailToZipTo
                .Parameters("p_mMailToZipFrom").Value = _MailToZipFrom
                .Parameters("p_mDescriptionTo").Value = _DescriptionTo
                .Parameters("p_mDescriptionFrom").Value = _DescriptionFrom
                .Parameters("p_mLotSizeTo").Value = _LotSizeTo
                .Parameters("p_mLotSizeFrom").Value = _LotSizeFrom
                .Parameters("p_mLuc").Value = _LandUseCode
                .Parameters("p_mZoningCode").Value = _ZoningCode
                .Parameters("p_mHomeOwnerTo").Value = _HomeOwnerTo
                .Parameters("p_mHomeOwnerFrom").Value = _HomeOwnerFrom
                .Parameters("p_mExemptCodeTo").Value = _ExemptCodeTo
                .Parameters("p_mExemptCodeFrom").Value = _ExemptCodeFrom
                ' p_pa_Changetimestamp and p_p_Changetimestamp both receive
                ' _PropertyAddressChangeTimestamp. A timestamp that was never set is sent as
                ' DateTime.MinValue, not as a null.
                .Parameters("p_pa_Changetimestamp").Value = _PropertyAddressChangeTimestamp
                .Parameters("p_d_ChangeTimestamp").Value = _DescriptionChangeTimestamp
                .Parameters("p_p_Changetimestamp").Value = _PropertyAddressChangeTimestamp
                ' These fields are integers, so an id that was never set is sent as 0 rather than
                ' null.
                .Parameters("p_mPropertyIdFrom").Value = _PropertyIdFrom
                .Parameters("p_mPropertyIdTo").Value = _PropertyIdTo
                .Parameters("p_mUserId").Value = _UserId

                ' Runs the insert on the shared connection; if that connection is not open, the
                ' resulting exception lands in the Catch below.
                .ExecuteNonQuery()
            End With
        Catch ex As Exception
            ' Trace output is the only record of the failure. The object's fields are left as they
            ' were, so Persist can be called again with the same values.
            Trace.WriteLine(ex.ToString)
        End Try
    End Sub

    ''' <summary>
    ''' Returns True when at least one of the sixteen To/From pairs differs, checking all of them
    ''' without stopping at the first difference. Wsbl, LandUseCode, ZoningCode, UserID and both
    ''' timestamps play no part. For example, equal owner names with PropertyIdTo 7 and
    ''' PropertyIdFrom 8 give True through the last check alone. Visual Basic string comparison
    ''' treats Nothing as equal to an empty string, so a half set to Nothing against an empty
    ''' partner counts as no change.
    ''' </summary>
    Public Function HasChanges() As Boolean
        ' Assigning to the function name sets the return value. Each If below can only raise it to
        ' True; none sets it back to False.
        HasChanges = False
        If _PropertyAddress1To <> _PropertyAddress1From _
            Then HasChanges = True
        If _PropertyAddress2To <> _PropertyAddress2From _
            Then HasChanges = True
        If _OwnerNameTo <> _OwnerNameFrom _
            Then HasChanges = True
        If _PropertyZipTo <> _PropertyZipFrom _
            Then HasChanges = True
        If _PropertyTypeTo <> _PropertyTypeFrom _
            Then HasChanges = True
        If _UnitTo <> _UnitFrom _
            Then HasChanges = True
        If _MailToAgentTo <> _MailToAgentFrom _
            Then HasChanges = True
        If _MailToAddress1To <> _MailToAddress1From _
            Then HasChanges = True
        If _MailToAddress2To <> _MailToAddress2From _
            Then HasChanges = True
        If _MailToAddress3To <> _MailToAddress3From _
            Then HasChanges = True
        If _MailToZipTo <> _MailToZipFrom _
            Then HasChanges = True
        If _DescriptionTo <> _DescriptionFrom _
            Then HasChanges = True
        If _LotSizeTo <> _LotSizeFrom _
            Then HasChanges = True
        If _HomeOwnerTo <> _HomeOwnerFrom _
            Then HasChanges = True
        If _ExemptCodeTo <> _ExemptCodeFrom _
            Then HasChanges = True
        ' The ids are compared as integers, so "007" and "7" set through the String properties
        ' both become 7 and count as equal.
        If _PropertyIdTo <> _PropertyIdFrom _
            Then HasChanges = True
    End Function

    ''' <summary>
    ''' Wsbl has no From partner: Persist sends it as p_mWsbl, and HasChanges ignores it.
    ''' </summary>
    Public Property Wsbl() As String
        Get
            Return _Wsbl
        End Get
        Set(ByVal value As String)
            _Wsbl = value
        End Set
    End Property

    Public Property PropertyAddress1To() As String
        Get
            Return _PropertyAddress1To
        End Get
        Set(ByVal value As String)
            _PropertyAddress1To = value
        End Set
    End Property

    Public Property PropertyAddress1From() As String
        Get
            Return _PropertyAddress1From
        End Get
        Set(ByVal value As String)
            _PropertyAddress1From = value
        End Set
    End Property

    Public Property PropertyAddress2To() As String
        Get
            Return _PropertyAddress2To
        End Get
        Set(ByVal value As String)
            _PropertyAddress2To = value
        End Set
    End Property

    Public Property PropertyAddress2From() As String
        Get
            Return _PropertyAddress2From
        End Get
        Set(ByVal value As String)
            _PropertyAddress2From = value
        End Set
    End Property

    Public Property OwnerNameTo() As String
        Get
            Return _OwnerNameTo
        End Get
        Set(ByVal value As String)
            _OwnerNameTo = value
        End Set
    End Property

    Public Property OwnerNameFrom() As String
        Get
            Return _OwnerNameFrom
        End Get
        Set(ByVal value As String)
            _OwnerNameFrom = value
        End Set
    End Property

    Public Property PropertyZipTo() As String
        Get
            Return _PropertyZipTo
        End Get
        Set(ByVal value As String)
            _PropertyZipTo = value
        End Set
    End Property

    Public Property PropertyZipFrom() As String
        Get
            Return _PropertyZipFrom
        End Get
        Set(ByVal value As String)
            _PropertyZipFrom = value
        End Set
    End Property

    Public Property PropertyTypeTo() As String
        Get
            Return _PropertyTypeTo
        End Get
        Set(ByVal value As String)
            _PropertyTypeTo = value
        End Set
    End Property

    Public Property PropertyTypeFrom() As String
        Get
            Return _PropertyTypeFrom
        End Get
        Set(ByVal value As String)
            _PropertyTypeFrom = value
        End Set
    End Property

    Public Property UnitTo() As String
        Get
            Return _UnitTo
        End Get
        Set(ByVal value As String)
            _UnitTo = value
        End Set
    End Property

    Public Property UnitFrom() As String
        Get
            Return _UnitFrom
        End Get
        Set(ByVal value As String)
            _UnitFrom = value
        End Set
    End Property

    Public Property MailToAgentTo() As String
        Get
            Return _MailToAgentTo
        End Get
        Set(ByVal value As String)
            _MailToAgentTo = value
        End Set
    End Property

    Public Property MailToAgentFrom() As String
        Get
            Return _MailToAgentFrom
        End Get
        Set(ByVal value As String)
            _MailToAgentFrom = value
        End Set
    End Property

    Public Property MailToAddress1To() As String
        Get
            Return _MailToAddress1To
        End Get
        Set(ByVal value As String)
            _MailToAddress1To = value
        End Set
    End Property

    Public Property MailToAddress1From() As String
        Get
            Return _MailToAddress1From
        End Get
        Set(ByVal value As String)
            _MailToAddress1From = value
        End Set
    End Property

    Public Property MailToAddress2To() As String
        Get
            Return _MailToAddress2To
        End Get
        Set(ByVal value As String)
            _MailToAddress2To = value
        End Set
    End Property

    Public Property MailToAddress2From() As String
        Get
            Return _MailToAddress2From
        End Get
        Set(ByVal value As String)
            _MailToAddress2From = value
        End Set
    End Property

    Public Property MailToAddress3To() As String
        Get
            Return _MailToAddress3To
        End Get
        Set(ByVal value As String)
            _MailToAddress3To = value
        End Set
    End Property

    Public Property MailToAddress3From() As String
        Get
            Return _MailToAddress3From
        End Get
        Set(ByVal value As String)
            _MailToAddress3From = value
        End Set
    End Property

    Public Property MailToZipTo() As String
        Get
            Return _MailToZipTo
        End Get
        Set(ByVal value As String)
            _MailToZipTo = value
        End Set
    End Property

    Public Property MailToZipFrom() As String
        Get
            Return _MailToZipFrom
        End Get
        Set(ByVal value As String)
            _MailToZipFrom = value
        End Set
    End Property

    Public Property DescriptionTo() As String
        Get
            Return _DescriptionTo
        End Get
        Set(ByVal value As String)
            _DescriptionTo = value
        End Set
    End Property

    Public Property DescriptionFrom() As String
        Get
            Return _DescriptionFrom
        End Get
        Set(ByVal value As String)
            _DescriptionFrom = value
        End Set
    End Property

    Public Property LotSizeTo() As String
        Get
            Return _LotSizeTo
        End Get
        Set(ByVal value As String)
            _LotSizeTo = value
        End Set
    End Property

    Public Property LotSizeFrom() As String
        Get
            Return _LotSizeFrom
        End Get
        Set(ByVal value As String)
            _LotSizeFrom = value
        End Set
    End Property

    ''' <summary>
    ''' Set directly by the caller. GetLandUseCode returns a value but does not store it here, so
    ''' its result must be assigned explicitly if it is to be persisted.
    ''' </summary>
    Public Property LandUseCode() As String
        Get
            Return _LandUseCode
        End Get
        Set(ByVal value As String)
            _LandUseCode = value
        End Set
    End Property

    Public Property ZoningCode() As String
        Get
            Return _ZoningCode
        End Get
        Set(ByVal value As String)
            _ZoningCode = value
        End Set
    End Property

    Public Property HomeOwnerTo() As String
        Get
            Return _HomeOwnerTo
        End Get
        Set(ByVal value As String)
            _HomeOwnerTo = value
        End Set
    End Property

    Public Property HomeOwnerFrom() As String
        Get
            Return _HomeOwnerFrom
        End Get
        Set(ByVal value As String)
            _HomeOwnerFrom = value
        End Set
    End Property

    Public Property ExemptCodeTo() As String
        Get
            Return _ExemptCodeTo
        End Get
        Set(ByVal value As String)
            _ExemptCodeTo = value
        End Set
    End Property

    Public Property ExemptCodeFrom() As String
        Get
            Return _ExemptCodeFrom
        End Get
        Set(ByVal value As String)
            _ExemptCodeFrom = value
        End Set
    End Property

    ''' <summary>
    ''' Persist sends this value to both p_pa_Changetimestamp and p_p_Changetimestamp.
    ''' </summary>
    Public Property PropertyAddressChangeTimestamp() As DateTime
        Get
            Return _PropertyAddressChangeTimestamp
        End Get
        Set(ByVal value As DateTime)
            _PropertyAddressChangeTimestamp = value
        End Set
    End Property

    ''' <summary>
    ''' Persist sends this value to p_d_ChangeTimestamp; HasChanges does not look at it.
    ''' </summary>
    Public Property DescriptionChangeTimestamp() As DateTime
        Get
            Return _DescriptionChangeTimestamp
        End Get
        Set(ByVal value As DateTime)
            _DescriptionChangeTimestamp = value
        End Set
    End Property

    ''' <summary>
    ''' Exposes the integer id as a String. The getter's integer is widened to text, so 42 reads
    ''' back as "42". The setter runs CInt: a numeric string such as "12.6" rounds to 13, while an
    ''' empty or non-numeric string throws InvalidCastException straight to the caller.
    ''' </summary>
    Public Property PropertyIdTo() As String
        Get
            Return CInt(_PropertyIdTo)
        End Get
        Set(ByVal value As String)
            _PropertyIdTo = CInt(value)
        End Set
    End Property

    ''' <summary>
    ''' Uses the same String-to-Integer conversion as PropertyIdTo. When both are set from text,
    ''' HasChanges compares the converted numbers, not the strings.
    ''' </summary>
    Public Property PropertyIdFrom() As String
        Get
            Return _PropertyIdFrom
        End Get
        Set(ByVal value As String)
            _PropertyIdFrom = CInt(value)
        End Set
    End Property

    ''' <summary>
    ''' The setter writes _UserID while the field is declared _UserId. Visual Basic identifiers are
    ''' case-insensitive, so both name the same field, which Persist sends as a 25-character
    ''' VarChar.
    ''' </summary>
    Public Property UserID() As String
        Get
            Return _UserId
        End Get
        Set(ByVal value As String)
            _UserID = value
        End Set
    End Property

End Class
