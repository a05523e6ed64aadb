' Holds the common state of a business record (id, name, effective dates, tax years, status, user
' and change flags) and exposes it through typed properties and through a string-keyed default
' item property. Reading item with "@tagvalues", "@all" or an empty key builds a "|tag=value"
' string in getAllItems. Writing item with "@tagvalues" or an empty key hands such a string to
' letAllItems. letAllItems takes off one pair at a time with parseKey, writes it back through
' item, and re-enters item with the rest. Parsing exceptions are shown in a message box by
' errHandle and are not rethrown.
Option Strict Off
Option Explicit On

Imports System.Data.OracleClient
Imports Norrenia.MVPTax.MD.CS

Public Class BRBase

    'Db Columns
    Protected mobjectId As Integer
    Protected mname As String
    Protected mbegEffDate As Date
    Protected mendEffDate As Date
    Protected mbegTaxYear As Integer
    Protected mendTaxYear As Integer
    ''' <summary>
    ''' Of the change flags, only the name and effStatus setters raise mbHasChanged on their own;
    ''' every other typed setter just stores its value.
    ''' </summary>
    Protected mbHasChanged As Boolean
    Protected mbIsDeleted As Boolean
    Protected mbIsLoaded As Boolean
    Protected mbIsNew As Boolean
    Protected mbSaveHasChanged As Boolean
    Protected mbSaveIsDeleted As Boolean
    Protected mbSaveIsNew As Boolean
    Protected mbUseGivenEffDate As Boolean
    Protected mchangeTimeStamp As Date
    Protected mdtSaveBegEffDate As Date
    Protected mdtSaveChangeTimeStamp As Date
    Protected meffStatus As String
    Protected muserId As String


    'ErrHandler
    Protected moErrorHandler As ErrorHandler
    Protected moTranConnect As TranConnect

    '==============PROPERTIES===========================================================================
    Public Property Id() As Integer
        Get
            Id = mobjectId
        End Get
        Set(ByVal Value As Integer)
            mobjectId = Value
        End Set
    End Property

    Public Property name() As String
        Get
            name = mname
        End Get
        Set(ByVal Value As String)
            ' The cut to 255 characters happens before the comparison, so a long value that
            ' matches the stored one after truncation does not mark the record changed.
            If Len(Value) > 255 Then Value = Mid(Value, 1, 255)
            If Value <> mname Then hasChanged = True
            mname = Value
        End Set
    End Property

    Public Property begEffDate() As Date
        Get
            begEffDate = mbegEffDate
        End Get
        Set(ByVal Value As Date)
            mbegEffDate = Value
        End Set
    End Property

    Public Property begTaxYear() As Integer
        Get
            begTaxYear = mbegTaxYear
        End Get
        Set(ByVal Value As Integer)
            mbegTaxYear = Value
        End Set
    End Property

    Public Property changeTimeStamp() As Date
        Get
            changeTimeStamp = mchangeTimeStamp
        End Get
        Set(ByVal Value As Date)
            mchangeTimeStamp = Value
        End Set
    End Property

    Public Property effStatus() As String
        Get
            effStatus = meffStatus
        End Get
        Set(ByVal Value As String)
            If Value <> meffStatus Then hasChanged = True
            meffStatus = Value
        End Set
    End Property

    Public Property endEffDate() As Date
        Get
            endEffDate = mendEffDate
        End Get
        Set(ByVal Value As Date)
            mendEffDate = Value
        End Set
    End Property


    Public Property endTaxYear() As Integer
        Get
            endTaxYear = mendTaxYear
        End Get
        Set(ByVal Value As Integer)
            mendTaxYear = Value
        End Set
    End Property

    Public Property hasChanged() As Boolean
        Get
            hasChanged = mbHasChanged
        End Get
        Set(ByVal Value As Boolean)
            mbHasChanged = Value
        End Set
    End Property

    Public Property isDeleted() As Boolean
        Get
            isDeleted = mbIsDeleted
        End Get
        Set(ByVal Value As Boolean)
            mbIsDeleted = Value
        End Set
    End Property

    Public Property isLoaded() As Boolean
        Get
            isLoaded = mbIsLoaded
        End Get
        Set(ByVal Value As Boolean)
            mbIsLoaded = Value
        End Set
    End Property

    Public Property isNew() As Boolean
        Get
            isNew = mbIsNew
        End Get
        Set(ByVal Value As Boolean)
            mbIsNew = Value
        End Set
    End Property

    Public Property UseGivenEffDate() As Boolean
        Get
            UseGivenEffDate = mbUseGivenEffDate
        End Get
        Set(ByVal Value As Boolean)
            mbUseGivenEffDate = Value
        End Set
    End Property

    Public Property userId() As String
        Get
            userId = muserId
        End Get
        Set(ByVal Value As String)
            muserId = Value
        End Set
    End Property

    '----------------------------------------------------------------------------------------------------------
    '--------DEFAULT PROPERTY GET AND LET ---------PUTS EVERYTHING IN A TAGVALUE FORMAT-----------------------
    '----------------------------------------------------------------------------------------------------------
    Default Public Overridable Property item(ByVal skey As String) As String
        Get

            ' Keys match case-insensitively, and a key that matches no Case returns Nothing;
            ' numbers and dates become strings by implicit conversion.
            Select Case LCase(skey)
                Case "id"
                    item = Id
                Case "name"
                    item = name
                Case "begeffdate"
                    item = begEffDate
                Case "begtaxyear"
                    item = begTaxYear
                Case "changetimestamp"
                    item = changeTimeStamp
                Case "effstatus"
                    item = effStatus
                Case "endeffdate"
                    item = endEffDate
                Case "endtaxyear"
                    item = endTaxYear
                Case "userid"
                    item = userId
                ' An empty key lands here as well, because in a string comparison VB treats
                ' Nothing and "" as equal.
                Case "@tagvalues", Nothing
                    item = getAllItems()
                Case "@all"
                    item = getAllItems()
            End Select

        End Get
        Set(ByVal stag As String)
            ' The setter also accepts the alias tags that getAllItems writes (deededownerid,
            ' begeffperiod, endeffperiod), so the getter's output can be fed back in; unknown keys
            ' are ignored, and CInt or CDate throw on text they cannot convert.
            Select Case LCase(skey)
                Case "id", "deededownerid"
                    Id = CInt(stag)
                Case "name"
                    name = stag
                Case "begeffdate"
                    begEffDate = CDate(stag)
                Case "begtaxyear", "begeffperiod"
                    begTaxYear = CInt(stag)
                Case "changetimestamp"
                    changeTimeStamp = CDate(stag)
                Case "effstatus"
                    effStatus = stag
                Case "endeffdate"
                    endEffDate = CDate(stag)
                Case "endtaxyear", "endeffperiod"
                    endTaxYear = CInt(stag)
                Case "userid"
                    userId = stag
                ' letAllItems writes the unparsed remainder to item(""), which comes back to this
                ' Case; that is what drives the pair-by-pair recursion.
                Case "@tagvalues", Nothing
                    letAllItems(Me, stag)
            End Select
        End Set
    End Property

    ''' <summary>
    ''' Every pair is prefixed with "|", so the result starts with a separator, for example
    ''' "|begeffperiod=5|endeffperiod=6|..."; dates take the current culture's default text form,
    ''' which CDate in the setter reads back under the same culture.
    ''' </summary>
    Private Function getAllItems() As String 'returns TAGVALUES    
        getAllItems = "|begeffperiod=" & begTaxYear
        getAllItems = getAllItems & "|endeffperiod=" & endTaxYear
        getAllItems = getAllItems & "|begeffdate=" & begEffDate
        getAllItems = getAllItems & "|endeffdate=" & endEffDate
        getAllItems = getAllItems & "|userid=" & userId
        getAllItems = getAllItems & "|deededownerid=" & Id
        getAllItems = getAllItems & "|name=" & name
        getAllItems = getAllItems & "|effstatus=" & effStatus
        getAllItems = getAllItems & "|changetimestamp=" & changeTimeStamp
    End Function

    ''' <summary>
    ''' Values go to oContainer rather than Me. Trace for "|name=A|userid=B": the split on "|" gives
    ''' an empty front, which has no "=", so nothing is set, and the rest is sent back through
    ''' item(""). The next call sets name to "A" and recurses with "userid=B". That string has no
    ''' "|", so the Else branch sets userId to "B".
    ''' </summary>
    Public Sub letAllItems(ByVal oContainer As BRBase, ByVal skey As String)
        '' If the value is a complex type with more properties,
        ''    then get its properties as tagvalue pairs and
        ''    call item(tagname) = "tagvalues". It will internally
        ''    parse the tagvalues and assign them to its Property object
        Dim sTaggedPairKey As String
        Dim sTagName As String
        Dim sRemainder As String
        Dim sTagValue As String

        Try
            If parseKey(skey, "|", sTaggedPairKey, sRemainder) Then
                If parseKey(sTaggedPairKey, "=", sTagName, sTagValue) Then
                    oContainer(sTagName) = sTagValue
                End If
                ' Recursion ends when the remainder is Nothing or empty, which includes input
                ' ending in "|".
                If sRemainder <> Nothing Then oContainer("") = sRemainder
            Else
                ' When no "|" is found, parseKey leaves the whole input in sTaggedPairKey, so the
                ' last pair is still applied.
                If parseKey(sTaggedPairKey, "=", sTagName, sTagValue) Then
                    oContainer(sTagName) = sTagValue
                End If
            End If

        Catch ex As Exception
            Call errHandle(ex)
        End Try

    End Sub

    ''' <summary>
    ''' Splits at the first match only: ("name=A=B", "=") gives "name" and "A=B" and returns True,
    ''' so a value may contain "=" but not "|". When the target is absent, the front gets the whole
    ''' input, the rear gets Nothing and the result is False.
    ''' </summary>
    Function parseKey(ByVal skey As String, _
                      ByVal sfindTarget As String, _
                      ByRef sfrontKey As String, _
                      ByRef srearKey As String) As Boolean
        '-- This function looks for a character in an incoming string and
        '-- returns two strings at that point in the incoming string.
        '-- Accepts    -Incoming string
        '--             -Target String
        '--            -two strings
        '-- Returns    - True or False
        '-- Notes        - The incoming strings may already be the same

        Try
            parseKey = False
            ' See if we have the target in the property string
            Dim I As Integer = InStr(1, skey, sfindTarget, CompareMethod.Text)

            ' If the target is not found, the front string is the
            ' same as the incoming string and the rear string is empty
            If I = 0 Then
                ' Target not found
                sfrontKey = skey
                srearKey = Nothing
                Exit Function
            End If

            ' Found it!
            sfrontKey = Left(skey, I - 1)
            srearKey = Mid(skey, I + Len(sfindTarget))
            parseKey = True

        Catch ex As Exception
            Call errHandle(ex)
        End Try
    End Function

    ''' <summary>
    ''' The exception only goes to a message box, so callers carry on with whatever their outputs
    ''' held; parseKey has already set its result to False by then.
    ''' </summary>
    Sub errHandle(ByVal ex As Exception)
        MsgBox(ex.ToString())
    End Sub

    ''' <summary>
    ''' A new object starts out flagged isNew.
    ''' </summary>
    Public Sub New()
        MyBase.new()
        Me.isNew = True
    End Sub
End Class

'*********************************************
'END OF BRBASE CLASS
'*********************************************
