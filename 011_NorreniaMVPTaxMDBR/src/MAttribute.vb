''' <summary>
''' Holds one named attribute whose value is converted according to a numeric type code. The setter
''' stores the result of ValidateAttribute, and the getter returns the stored value run through
''' FormatAttribute. Both conversions read miAttributeType at the moment they run, so AttributeType
''' should be set before AttributeValue. IsPersistable is only stored here.
''' </summary>
Public Class MAttribute
    Inherits Norrenia.MVPTax.MD.BR.Base
    Private msAttributeName As String
    Private mvAttributeValue As Object
    Private miAttributeType As Integer
    Private mbIsPersistable As Boolean
    ''' <summary>
    ''' AttributeType codes by name (the VariantType numbers FormatAttribute handles).
    ''' </summary>
    Public Enum attrDataType
        meLong = 3
        meDate = 7
        meString = 8
        meBoolean = 11
    End Enum

    Public Property AttributeValue() As Object
        Get
            AttributeValue = FormatAttribute()
        End Get
        Set(ByVal Value As Object)
            ' The value is typed at write time; changing AttributeType afterwards leaves it as
            ' converted under the old code, while reads convert it under the new one.
            mvAttributeValue = ValidateAttribute(Value)
        End Set
    End Property
    Public Property AttributeName() As String
        Get
            AttributeName = msAttributeName
        End Get
        Set(ByVal Value As String)
            msAttributeName = Value
        End Set
    End Property
    Public Property AttributeType() As Integer
        Get
            AttributeType = miAttributeType
        End Get
        Set(ByVal Value As Integer)
            miAttributeType = Value
        End Set
    End Property
    Public Property IsPersistable() As Boolean
        Get
            IsPersistable = mbIsPersistable
        End Get
        Set(ByVal Value As Boolean)
            mbIsPersistable = Value
        End Set
    End Property
    Private Function FormatAttribute() As Object
        Select Case miAttributeType
            ' Only numeric input counts: "1" gives True, "0" gives False, and a non-numeric text
            ' such as "yes" gives False.
            Case 11
                If IsNumeric(mvAttributeValue) Then
                    FormatAttribute = CBool(mvAttributeValue)
                Else
                    FormatAttribute = False
                End If
            Case 2
                FormatAttribute = convertStrToInt(mvAttributeValue)
            Case 3
                FormatAttribute = convertStrToLng(mvAttributeValue)
            Case 5
                FormatAttribute = convertStrToDbl(mvAttributeValue)
            Case 14, 6
                FormatAttribute = convertStrToCur(mvAttributeValue)
            Case 7
                FormatAttribute = convertStrToDate(mvAttributeValue)
            Case 8, 9
                FormatAttribute = CStr(mvAttributeValue)
            ' Codes not listed read back as Nothing, although ValidateAttribute stores them as
            ' text.
            Case Else
                FormatAttribute = Nothing
        End Select
    End Function
    Private Function ValidateAttribute(ByVal vAttributeValue As Object) As Object
        Select Case miAttributeType
            Case 11
                If IsNumeric(vAttributeValue) Then
                    ValidateAttribute = CBool(vAttributeValue)
                Else
                    ValidateAttribute = False
                End If
            Case 2
                ValidateAttribute = convertStrToInt(vAttributeValue)
            Case 3
                ValidateAttribute = convertStrToLng(vAttributeValue)
            Case 5
                ValidateAttribute = convertStrToDbl(vAttributeValue)
            Case 14, 6
                ValidateAttribute = convertStrToCur(vAttributeValue)
            Case 7
                ValidateAttribute = convertStrToDate(vAttributeValue)
            ' Codes 8 and 9 and every unlisted code are stored as text, e.g. type 8 with the value
            ' 5 stores "5".
            Case Else
                ValidateAttribute = CStr(vAttributeValue)
        End Select
    End Function
End Class

''' <summary>
''' AttributeType codes under their column-type names (the VariantType numbers MAttribute handles).
''' </summary>
Public Enum DataTypeConstants
    BigInt = 3
    EffDate = 7
    Varchar = 8
    Bit = 11
    ''' <summary>
    ''' Code 14 goes through convertStrToCur, the same path as code 6.
    ''' </summary>
    [Decimal] = 14
End Enum
