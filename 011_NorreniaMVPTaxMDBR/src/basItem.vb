''' <summary>
''' Stores and reads named attribute objects in a Collection keyed by attribute name. addAttribute
''' fills an MAttribute and adds it under that name, and getItem and letItem then look attributes up
''' by it. With an empty key, both accessors work on the whole set as "name = value" pairs joined by
''' "|". Otherwise they read or write one attribute. When a persistable attribute gets a different
''' value, letItem sets the entry keyed "mhasChanged" to True.
''' </summary>
Module basItem
    Public Function getItem(ByRef colAttributes As Collection, Optional ByRef sAttributeKey As String = "") As Object
        Dim lAttributeCounter As Integer
        Dim oAttribute As MAttribute
        Dim vAttributeList As Object
        vAttributeList = String.Empty
        If sAttributeKey = String.Empty Then
            For lAttributeCounter = 1 To colAttributes.Count
                oAttribute = CType(colAttributes.Item(lAttributeCounter), MAttribute)
                vAttributeList = vAttributeList & oAttribute.AttributeName & " = " & oAttribute.AttributeValue & "|"
            Next
            ' Drops the trailing "|", so attributes a=1 and b=2 give "a = 1|b = 2", and an empty
            ' collection gives an empty string.
            If Len(vAttributeList) > 0 Then vAttributeList = Left(CStr(vAttributeList), Len(vAttributeList) - 1)
        Else
            oAttribute = CType(colAttributes.Item(sAttributeKey), MAttribute)
            vAttributeList = oAttribute.AttributeValue
        End If
        getItem = vAttributeList
    End Function
    Public Function letItem(ByRef colAttributes As Collection, Optional ByRef sAttributeKey As String = "", Optional ByRef sAttributeValue As Object = Nothing) As Boolean
        Dim lAttributeCounter As Integer
        Dim vAttributeList() As String
        Dim vAttributeValues() As String
        Dim oAttribute As MAttribute
        If sAttributeKey = String.Empty Then
            vAttributeList = Split(CStr(sAttributeValue), "|")
            For lAttributeCounter = LBound(vAttributeList) To UBound(vAttributeList)
                ' Each element must have the form "name = value", because index 1 is read without
                ' a check.
                vAttributeValues = Split(vAttributeList(lAttributeCounter), " = ")
                oAttribute = CType(colAttributes.Item(vAttributeValues(0)), MAttribute)
                If oAttribute.AttributeValue <> vAttributeValues(1) And oAttribute.IsPersistable Then
                    If checkCollection(colAttributes, "mhasChanged") Then
                        colAttributes.Item("mhasChanged").attributeValue = True
                    End If
                End If
                oAttribute.AttributeValue = vAttributeValues(1)
            Next
        Else
            oAttribute = CType(colAttributes.Item(sAttributeKey), MAttribute)
            If oAttribute.AttributeValue <> sAttributeValue Then
                oAttribute.AttributeValue = sAttributeValue
                If oAttribute.IsPersistable Then
                    ' Errors are ignored while setting the flag, so a collection without
                    ' "mhasChanged" still keeps the new value stored above.
                    On Error Resume Next
                    colAttributes.Item("mhasChanged").attributeValue = True
                    On Error GoTo 0
                End If
            End If
        End If
        ' The result is True on every path that returns normally.
        letItem = True
    End Function
    Public Sub addAttribute(ByRef oAttribute As MAttribute, ByRef sAttributeName As String, ByRef iAttributeType As Integer, ByRef bIsPersistable As Boolean, ByRef colAttributes As Collection)
        With oAttribute
            .AttributeName = sAttributeName
            .AttributeType = iAttributeType
            .IsPersistable = bIsPersistable
        End With
        ' The name is the key, so adding a name that is already present makes Collection.Add raise
        ' an error.
        colAttributes.Add(oAttribute, sAttributeName)
    End Sub
End Module
