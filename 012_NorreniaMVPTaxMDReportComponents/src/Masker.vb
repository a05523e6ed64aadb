''' <summary>
''' This class masks the items passed in using the format specified.  Every 
''' "#" will be replaced with a number.  Every "A" will be replaced with a character.
''' </summary>
''' <remarks></remarks>
Public Class Masker

#Region "Private Methods"


    ''' <summary>
    ''' Mask groups are separated by "-"; "#" takes a digit, "A" a letter, digit or space. Example:
    ''' mask "#####-####" with "175557683" gives "17555-7683", and "17555" alone gives "17555"
    ''' because the empty second group is dropped with its hyphen.
    ''' </summary>
    Public Function maskString(ByVal sMask As String, ByVal sItem As String, Optional ByVal bEnforceMask As Boolean = True, Optional ByRef lErrno As Integer = 0, Optional ByRef sErrdescr As String = "") As String
        'The way this one works is that it take the format passed in as the first parameter
        'and masks it with the item passed in.  All the masking isn't taken advantage of, but the returned item should be masked
        On Error GoTo EndMaskError

        Dim iCurrMask As Short
        Dim bExit As Boolean

        'This is the item to return
        Dim sNewItem As String = ""
        Dim iCurrFormat As Short = 1
        Dim sCurrChar As String
        Dim sCurrNewItemChar As String
        Dim sCurrFormat() As String
        Dim sMaskArr() As String
        Dim i As Short

        'Remove leading and trailing spaces and also take out the hyphens.  
        'The remaining chars should be replaced with spaces.
        sItem = Trim(sItem)
        ' Hyphens become spaces so the item splits into groups at the same places the mask does.
        sItem = Replace(sItem, "-", " ")
        ' Collapses runs of spaces until only single spaces remain, so the Split below does not
        ' produce an empty group.
        Do While InStr(sItem, "  ") > 0
            sItem = Replace(sItem, "  ", " ")
        Loop

        sMaskArr = sMask.Split("-")

        sCurrFormat = sItem.Split(" ")

        'If the item passed in is one solid block, for example if it's passed a zipcode of 123456789,
        'then we'll need to separate this string into an array
        If sCurrFormat.Length = 1 Then


            'Reinitialize the array to be the same size as the masking array
            ReDim sCurrFormat(sMaskArr.Length)

            'Now parse the item into the components that the mask offers
            For iCurrMask = LBound(sMaskArr) To UBound(sMaskArr)
                ' Mid returns "" once the start passes the end, so a short item leaves the later
                ' groups empty, e.g. "17555" gives "17555" and "".
                sCurrFormat(iCurrMask) = Mid(sItem, iCurrFormat, sMaskArr(iCurrMask).Length)
                iCurrFormat += sMaskArr(iCurrMask).Length
            Next
        ElseIf sCurrFormat.Length < sMaskArr.Length Then
            ReDim Preserve sCurrFormat(sMaskArr.Length - 1)
        End If

        'Everything has been cleaned up and parsed so that everything is ready to be added together with hyphens
        For iCurrMask = LBound(sMaskArr) To UBound(sMaskArr)

            'Set these each time to make sure that the item is passed in correctly and that nothing
            'from the last loop iteration remains
            iCurrFormat = 1
            sCurrNewItemChar = ""
            bExit = False

            For i = 0 To (Len(sMaskArr(iCurrMask)) - 1)
                If Mid(sMaskArr(iCurrMask), i + 1, 1) = "#" Then
                    ' The picker moves iCurrFormat past the character it took, and only Len of the
                    ' mask group characters are requested, so extra input is dropped: "123456"
                    ' under "####" gives "1234".
                    sCurrChar = pickACharToMask(sCurrFormat(iCurrMask), iCurrFormat, "#", bEnforceMask, bExit, lErrno, sErrdescr)
                ElseIf Mid(sMaskArr(iCurrMask), i + 1, 1) = "-" Then
                    sCurrChar = "-"
                ElseIf Mid(sMaskArr(iCurrMask), i + 1, 1) = "." Then
                    sCurrChar = "."
                ElseIf Mid(sMaskArr(iCurrMask), i + 1, 1) = "A" Then
                    sCurrChar = pickACharToMask(sCurrFormat(iCurrMask), iCurrFormat, "A", bEnforceMask, bExit, lErrno, sErrdescr)
                Else
                    'This statement should never happen unless there's bad data passed in
                    sCurrChar = ""
                End If

                If bExit = True Then
                    Exit For
                Else
                    sCurrNewItemChar = CStr(sCurrNewItemChar) & CStr(sCurrChar)
                End If
            Next

            ' A group that picked up nothing is skipped entirely, hyphen included.
            If sCurrNewItemChar.Length <> 0 Then
                ' Bounds are fixed when the loop starts and it runs one step past the mask length.
                ' Example: "123" under "#####" becomes "0123", then "00123", zero-filled on the
                ' left.
                For i = sCurrNewItemChar.Length To sMaskArr(iCurrMask).Length
                    'If the number of parsed items are less than the number of items expected,
                    'then zero fill it or add as many spaces as needed.
                    'This is to enforce the mask when something more than what is searched for
                    'is passed in, such as passing the zip code in as format.  For example, 
                    '17555 would be searched on, but 175557683 would not be searched on unless
                    'this procedure enforces it.
                    If sCurrNewItemChar.Length < sMaskArr(iCurrMask).Length And (Mid(sMaskArr(iCurrMask), CStr(sCurrNewItemChar).Length + 1, 1) = "#" Or Char.IsLetter(Mid(sCurrNewItemChar, CStr(sCurrNewItemChar).Length, 1))) Then
                        sCurrNewItemChar = "0" & sCurrNewItemChar
                    ElseIf sCurrNewItemChar.Length < sMaskArr(iCurrMask).Length And (Mid(sMaskArr(iCurrMask), sCurrNewItemChar.Length + 1, 1) = "A" Or (Char.IsNumber(Mid(sCurrNewItemChar, CStr(sCurrNewItemChar).Length, 1)))) Then
                        ' Reached when the next mask character is "A" or the text ends in a digit;
                        ' pads with a trailing space instead of a leading zero.
                        sCurrNewItemChar = CStr(sCurrNewItemChar) & " "
                    ElseIf (sCurrNewItemChar.Length = sMaskArr(iCurrMask).Length) And Mid(sMaskArr(iCurrMask), CStr(sCurrNewItemChar).Length + 1, 1) = "A" And Char.IsNumber(Mid(sCurrNewItemChar, CStr(sCurrNewItemChar).Length, 1)) Then
                        'For Audit trail Software, A9NA9(AS -> A9N (AS), so the last A should be gone.
                        Mid(sCurrNewItemChar, CStr(sCurrNewItemChar).Length, 1) = " "
                    End If
                Next

                'Now add hyphens as needed back in
                If CStr(sNewItem) <> "" Then
                    ' Only non-empty groups are joined, so skipped groups add no leading or
                    ' doubled hyphens.
                    sNewItem = CStr(sNewItem) & "-" & CStr(sCurrNewItemChar)
                Else
                    sNewItem = sCurrNewItemChar
                End If
            End If
        Next

        'If they want to enforce the mask, then keep all the special characters that are built in the mask
        If bEnforceMask = True Then
            'Take any trailing special characters off the end
            sCurrChar = Mid(sNewItem, Len(sNewItem), 1)
            ' If every group was empty, sNewItem is "" and the Mid above raises on start 0, so the
            ' handler returns Nothing with lErrno set.
            If sCurrChar = "-" Then
                sNewItem = Mid(sNewItem, 1, Len(sNewItem) - 1)
            End If

            Return CStr(sNewItem)
        Else
            'Take any trailing special characters off the end
            Return removeSpecialCharacterFromEnd(sNewItem, lErrno, sErrdescr)
        End If

' maskString is never assigned before this point, so any runtime error returns Nothing and reports
' the error through lErrno and sErrdescr.
EndMaskError:
        'This merely sets the return
        lErrno = Err.Number
        sErrdescr = Err.Description
        Return maskString
    End Function

    ''' <summary>
    ''' Drops the last character when it is not a letter or digit, e.g. "17555-768." or "17555-768 "
    ''' becomes "17555-768"; for "" the start of 0 makes Mid raise and the handler returns Nothing.
    ''' </summary>
    Private Overloads Function removeSpecialCharacterFromEnd(ByVal sNewItem As String, Optional ByRef lErrno As Integer = 0, Optional ByRef sErrdescr As String = "") As String
        On Error GoTo RemoveSpecialError

        'If a character is passed in, then take it OFF from the end
        If Mid(sNewItem, Len(sNewItem), 1) Like "[A-Za-z0-9]" Then Return sNewItem
        Return Mid(sNewItem, 1, Len(sNewItem) - 1)

RemoveSpecialError:
        lErrno = Err.Number
        sErrdescr = Err.Description
        Return removeSpecialCharacterFromEnd

    End Function

    ''' <summary>
    ''' Scans sItem from iItemIndex for the first character fitting sDataFormat: a digit for "#", a
    ''' letter, digit or space for "A". If none fits, the last scanned character is returned anyway;
    ''' past the end it returns "".
    ''' </summary>
    Private Function pickACharToMask(ByVal sItem As String, ByRef iItemIndex As Short, ByVal sDataFormat As String, ByVal bEnforceMask As Boolean, ByRef bExit As Boolean, Optional ByRef lErrno As Integer = 0, Optional ByRef sErrdescr As String = "") As Object
        On Error GoTo EndPickError

        Dim i As Short
        Dim vSelectedChar As String = ""

        For i = iItemIndex To Len(sItem)
            vSelectedChar = Mid(sItem, i, 1)

            If iItemIndex = Len(sItem) And vSelectedChar = "-" Then
                bExit = True
            End If

            If sDataFormat = "#" Then
                If Not (IsNumeric(vSelectedChar)) Then
                    'Wrong character type
                    'just go with whatever character is given to eliminate dataloss 
                Else
                    'Right character type
                    Exit For
                End If
            Else
                If isAlphanumeric(vSelectedChar) Then
                    Exit For
                End If
            End If
        Next

        If IsNothing(vSelectedChar) Then
            If bEnforceMask Then
                If sDataFormat = "#" Then
                    'The calling procedure does not want an empty string returned
                    bExit = True
                Else
                    'The calling procedure does not want an empty string returned
                    bExit = True
                End If
            Else
                'Return the empty string and exit
                bExit = True
            End If
        End If

        pickACharToMask = vSelectedChar

        ' After Exit For, i is the picked position; after a full scan i is Len(sItem) + 1, so
        ' later calls start past the end and return "".
        iItemIndex = i + 1

        Exit Function

EndPickError:
        lErrno = Err.Number
        sErrdescr = Err.Description
        Return pickACharToMask

    End Function

    ''' <summary>
    ''' Accepts only ASCII a-z, A-Z, 0-9 and space by the first character's code; anything else
    ''' returns False, and an empty value makes Asc raise, which also returns False.
    ''' </summary>
    Function isAlphanumeric(ByRef vChar As Object) As Boolean
        On Error GoTo EndValidate
        'This check is to filter out any special characters.  
        'This will let letters, numbers, and spaces to pass

        Dim cIndex As Short
        cIndex = Asc(vChar)

        If (cIndex >= 97 And cIndex <= 122) Or _
        (cIndex >= 65 And cIndex <= 90) Or _
         (cIndex > 47 And cIndex < 58) Or cIndex = 32 Then

            Return True
        End If

        Exit Function

EndValidate:
        Return isAlphanumeric
    End Function
#End Region

    ''' <summary>
    ''' Overlays sPropertyNumberFormat on sPropertyNumber position by position: a non-space format
    ''' character replaces the one there, a space keeps it, or adds "0" past the end. Example: "123"
    ''' with "  A  " gives "12A00", then "12A" after the trim below.
    ''' </summary>
    Public Function changePropertyNumber(ByVal sPropertyNumber As String, ByRef sPropertyNumberFormat As String) As String
        Dim sNewPropertyNumber As String
        Dim i As Short
        Dim iLen As Short
        Dim sCharAtFormat As String

        'Replace the new prop item with the accompanying value from the prop number's current format

        sNewPropertyNumber = sPropertyNumber
        For i = 1 To Len(sPropertyNumberFormat)
            sCharAtFormat = Mid(sPropertyNumberFormat, i, 1)
            If sCharAtFormat = " " Then
                'There is no value in the prop char at this position, but there is in the
                'format char at this position.
                If i > Len(sPropertyNumber) Then
                    sNewPropertyNumber = Left(sNewPropertyNumber, i - 1) & "0" & Mid(sNewPropertyNumber, i + 1)
                End If
            Else
                'There is a charachter at this position in both the format and the item
                sNewPropertyNumber = Left(sNewPropertyNumber, i - 1) & sCharAtFormat & Mid(sNewPropertyNumber, i + 1)
            End If
        Next

        'There could be a case that there is a longer prop number passed in than what's set up here in this routine.
        'In this case, the routine will add numbers to the end of it, and the numbers will be incorrect, 
        'so we'll need to see if there are any numbers after the end of the format that's used, and inwhich would add erroneous data 
        'to the end of the property number.
        If Len(sPropertyNumberFormat) > Len(sPropertyNumber) Then
            ' Positions from iLen onward exist only because the format was longer than the number.
            iLen = Len(sPropertyNumber) + 1
            'now loop through the property number and see if there are any numbers past the length of the format passed in
            'Like if "02-12345678-0-000011" were passed in with a format of "##-########-#", then we'll see if the "000111" at the end are numbers
            If isNumberInStringExcludingZero(Mid(sNewPropertyNumber, iLen)) Then
                For i = Len(sNewPropertyNumber) To iLen Step -1
                    If Mid(sNewPropertyNumber, i, 1) <> "0" Then
                        Exit For
                    Else
                        sNewPropertyNumber = Left(sNewPropertyNumber, Len(sNewPropertyNumber) - 1)
                    End If
                Next
            Else
                sNewPropertyNumber = Left(sNewPropertyNumber, iLen - 1)
            End If

        End If

        Return sNewPropertyNumber
    End Function

    ''' <summary>
    ''' True as soon as one character is 1 through 9 under binary comparison; zeros, letters and ""
    ''' give False.
    ''' </summary>
    Public Function isNumberInStringExcludingZero(ByVal sitem As String) As Boolean
        Dim i As Short

        For i = 1 To Len(sitem)
            If Mid(sitem, i, 1) > "0" And Mid(sitem, i, 1) <= "9" Then
                Return True
            End If
        Next
    End Function
End Class
