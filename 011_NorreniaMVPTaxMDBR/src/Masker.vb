Imports Microsoft.VisualBasic.Compatibility

''' <summary>
''' Helpers for dash-separated masks. In maskString, "#" takes a digit, "A" takes a letter, digit or
''' space, and "." is kept as is.
''' </summary>
Public Class Masker

    Public Sub New()
        MyBase.New()
    End Sub
    'incrementMaskNumber accept a current last maskedNumber and increment the last numeric item
    Public Function incrementMaskNumber(ByVal sItem As String, Optional ByRef lErrno As Integer = 0, Optional ByRef sErrdescr As String = "") As String
        On Error GoTo ErrHand
        Dim sNewNumber As String
        Dim sFmt As String
        Dim iLastDashIndex As Integer
        Dim intCtr As Integer
        Dim vLastItem As Object
        ' InStrRev gives 0 when there is no dash, so the whole string becomes the last part. For
        ' "50-000-023" the prefix is "50-000-" and the last part is "023".
        iLastDashIndex = InStrRev(sItem, "-")
        vLastItem = Mid(sItem, iLastDashIndex + 1)
        'determine the last item and dynamically get the format
        For intCtr = 1 To Len(vLastItem)
            ' One "0" per character keeps the width: "023" becomes "024". "999" becomes "1000" and
            ' grows past the width.
            sFmt = sFmt & "0"
        Next
        ' For a non-numeric last part the result is Nothing. A value above the Integer range makes
        ' CInt fail, which sets lErrno and also leaves the result as Nothing.
        If IsNumeric(vLastItem) Then
            incrementMaskNumber = Mid(sItem, 1, iLastDashIndex) & VB6.Format(CInt(vLastItem) + 1, sFmt)
        End If
        Exit Function
ErrHand:
        lErrno = Err.Number
        sErrdescr = Err.Description
        Exit Function
    End Function
    ''' <summary>
    ''' Replaces the last part with lNewNo, zero-padded to that part's width. For example,
    ''' "50-000-000" with 7 gives "50-000-007". Without a dash the prefix is empty and the whole
    ''' mask sets the width.
    ''' </summary>
    Public Function assignNewMaskNumber(ByVal sMask As String, ByVal lNewNo As Integer, Optional ByRef lErrno As Integer = 0, Optional ByRef sErrdescr As String = "") As String
        On Error GoTo ErrHand
        Dim sItem As String
        Dim iLastItemIndex As Integer
        Dim sFmt As String
        Dim sPrefix As String
        Dim iLastDashIndex As Integer
        Dim intCtr As Integer
        iLastDashIndex = InStrRev(sMask, "-")
        If iLastDashIndex > 0 Then
            sPrefix = Left(sMask, iLastDashIndex)
        End If
        sItem = Mid(sMask, iLastDashIndex + 1)
        'determine the last item and dynamically get the format
        For intCtr = 1 To Len(sItem)
            sFmt = sFmt & "0"
        Next
        assignNewMaskNumber = sPrefix & VB6.Format(lNewNo, sFmt)
        Exit Function
ErrHand:
        lErrno = Err.Number
        sErrdescr = Err.Description
        Exit Function
    End Function
    Public Function maskString(ByVal sMask As String, ByVal sItem As String, Optional ByVal bEnforceMask As Boolean = True, Optional ByRef lErrno As Integer = 0, Optional ByRef sErrdescr As String = "") As String
        Try
            Dim vAlphanumeric As String
            Dim intItemIndex As Integer
            Dim iCtr As Integer

            Dim bExit As Boolean
            Dim tTargetFormatTemp As String
            Dim arrItem() As String
            Dim arrMask() As String
            Dim arrCtr As Integer
            Dim tTargetFormat As String

            intItemIndex = 1
            'remove any hypen in the mask item
            'ex.  50-abc-123
            sItem = Trim(sItem)
            sItem = Replace(sItem, "-", " ")
            ' This repeats until only single spaces remain, so the Split below yields no empty
            ' part between separators.
            Do While InStr(sItem, "  ") > 0
                sItem = Replace(sItem, "  ", " ")
            Loop

            'arrangement method
            Dim aMask As String() = sMask.Split("-")
            Dim aItem As String() = sItem.Split(" ")

            ' An item with no separators is cut by the mask part widths. For example, mask
            ' "##-###" with item "12345" gives "12" and "345". ReDim leaves one extra slot unset.
            If aItem.Length = 1 Then
                ReDim aItem(aMask.Length)
                For i As Integer = LBound(aMask) To UBound(aMask)
                    aItem(i) = Mid(sItem, intItemIndex, aMask(i).Length)
                    intItemIndex = intItemIndex + aMask(i).Length
                Next
            ElseIf aItem.Length < aMask.Length Then
                ReDim Preserve aItem(aMask.Length - 1)
            End If

            'arrange by index
            For arrCtr = LBound(aMask) To UBound(aMask)
                ' The position restarts at 1 because each part is scanned as its own string.
                intItemIndex = 1
                tTargetFormatTemp = ""
                bExit = False
                For iCtr = 0 To Len(aMask(arrCtr)) - 1
                    If Mid(aMask(arrCtr), iCtr + 1, 1) = "#" Then
                        vAlphanumeric = pickACharToMask(aItem(arrCtr), intItemIndex, "#", bEnforceMask, bExit, lErrno, sErrdescr)
                    ElseIf Mid(aMask(arrCtr), iCtr + 1, 1) = "-" Then
                        vAlphanumeric = "-"
                    ElseIf Mid(aMask(arrCtr), iCtr + 1, 1) = "." Then
                        vAlphanumeric = "."
                    ElseIf Mid(aMask(arrCtr), iCtr + 1, 1) = "A" Then
                        vAlphanumeric = pickACharToMask(aItem(arrCtr), intItemIndex, "A", bEnforceMask, bExit, lErrno, sErrdescr)
                    Else
                        vAlphanumeric = String.Empty
                    End If
                    If bExit Then
                        Exit For
                    Else
                        tTargetFormatTemp = tTargetFormatTemp & vAlphanumeric
                    End If
                Next

                ' An empty part adds nothing, not even a dash.
                If tTargetFormatTemp.Length = 0 Then GoTo NextArrayItem

                'this part adds additional charater(s) incase it is necessary,
                'if the enforcemask was not allowed then it will not add additoinal charaters 
                For i As Integer = tTargetFormatTemp.Length To aMask(arrCtr).Length
                    If tTargetFormatTemp.Length < aMask(arrCtr).Length And (Mid(aMask(arrCtr), tTargetFormatTemp.Length + 1, 1) = "#" Or Char.IsLetter(Mid(tTargetFormatTemp, tTargetFormatTemp.Length, 1))) Then
                        tTargetFormatTemp = "0" & tTargetFormatTemp
                    ElseIf tTargetFormatTemp.Length < aMask(arrCtr).Length And (Mid(aMask(arrCtr), tTargetFormatTemp.Length + 1, 1) = "A" Or Char.IsNumber(Mid(tTargetFormatTemp, tTargetFormatTemp.Length, 1))) Then
                        tTargetFormatTemp = tTargetFormatTemp & " "
                    ElseIf tTargetFormatTemp.Length = aMask(arrCtr).Length And Mid(aMask(arrCtr), tTargetFormatTemp.Length + 1, 1) = "A" And Char.IsNumber(Mid(tTargetFormatTemp, tTargetFormatTemp.Length, 1)) Then
                        'change the last character with a space if the mask on this postion is alpha and the masked item is numeric 
                        Mid(tTargetFormatTemp, tTargetFormatTemp.Length, 1) = " "
                    End If
                Next

                If tTargetFormat <> "" Then
                    tTargetFormat = tTargetFormat & "-" & tTargetFormatTemp
                Else
                    tTargetFormat = tTargetFormatTemp
                End If
NextArrayItem:
            Next arrCtr
            'removing space at end when mask is A. for variable no length field of the mask
            'ex.  sCaseNo = "A."   sWork="30-000"   result   "30 000 "
            If bEnforceMask Then
                ' With enforcement, only a trailing dash is dropped. Without it,
                ' removeSpecialCharacterFromEnd drops the last character unless it is a letter or digit.
                vAlphanumeric = Mid(tTargetFormat, Len(tTargetFormat), 1)
                If vAlphanumeric = "-" Then tTargetFormat = Mid(tTargetFormat, 1, Len(tTargetFormat) - 1)
                maskString = tTargetFormat
            Else
                maskString = removeSpecialCharacterFromEnd(tTargetFormat, lErrno, sErrdescr)
            End If
        Catch ex As Exception
            lErrno = Err.Number
            sErrdescr = Err.Description
        End Try
    End Function
    Private Function removeSpecialCharacterFromEnd(ByVal sNewItem As String, Optional ByRef lErrno As Integer = 0, Optional ByRef sErrdescr As String = "") As String
        On Error GoTo ErrHand
        ' Removes one character unless it is a letter or digit. An empty input makes Mid fail,
        ' which sets lErrno and returns Nothing.
        If Right(sNewItem, 1) Like "[A-Za-z0-9]" Then
            removeSpecialCharacterFromEnd = sNewItem
        Else
            removeSpecialCharacterFromEnd = Mid(sNewItem, 1, Len(sNewItem) - 1)
        End If
        Exit Function
ErrHand:
        lErrno = Err.Number
        sErrdescr = Err.Description
        Exit Function
    End Function
    ''' <summary>
    ''' Scans sItem from iItemIndex for the first character that fits sDataFormat and moves
    ''' iItemIndex past it. When no characters remain, chItem stays Nothing and bExit ends the
    ''' current part.
    ''' </summary>
    Private Function pickACharToMask(ByVal sItem As String, ByRef iItemIndex As Integer, ByVal sDataFormat As String, ByVal bEnforceMask As Boolean, ByRef bExit As Boolean, Optional ByRef lErrno As Integer = 0, Optional ByRef sErrdescr As String = "") As Object
        On Error GoTo ErrHand
        Dim chItem As Object

        Dim iCtr As Integer
        'start at the first character of    sItem      at   iItemIndex  and find the first character of a number
        'ex. sItem = "50-500-x"  iItemIndex=2
        'second pass sItem="500-x" iItemIndex=3
        'third pass   sItem="0-x" iItemindex=3
        'if b4 it returns "0" now it will return "-" hyphens will be bypassed from here on
        For iCtr = iItemIndex To Len(sItem)
            chItem = Mid(sItem, iCtr, 1)
            'when using this function for multiple masked item, the exit condition when it process the list
            'example   47-1 31-1 where the first item is masked by 21-000  if the first item dont meet the mask condition it will 
            'search for the item hypen however the interval between that is 3 but the mask is only 2 then err 
            'and this part will get the 0 index out of range
            If iItemIndex = Len(sItem) And chItem = "-" Then
                bExit = True
            End If
            If sDataFormat = "#" Then
                If IsNumeric(chItem) Then
                    Exit For
                End If
            Else
                If isAlphanumeric(chItem) Then
                    Exit For
                End If
            End If
        Next
        If IsNothing(chItem) Then
            If bEnforceMask Then
                If sDataFormat = "#" Then
                    bExit = True
                Else
                    bExit = True
                End If
            Else
                bExit = True
            End If
        End If

        pickACharToMask = chItem
        ' If the scan ran to the end without a match, iCtr is Len + 1, so the next call finds
        ' nothing and sets bExit.
        iItemIndex = iCtr + 1

        Exit Function
ErrHand:
        lErrno = Err.Number
        sErrdescr = Err.Description
        Exit Function
    End Function
    ''' <summary>
    ''' Only ASCII letters, digits and the space count. An empty value makes Asc fail, and the
    ''' result is False.
    ''' </summary>
    Public Function isAlphanumeric(ByRef vChar As Object) As Boolean
        On Error GoTo ErrHand
        Dim bResult As Boolean
        Dim iAsc As Integer
        iAsc = Asc(vChar)

        If (iAsc >= Asc("a") And iAsc <= Asc("z")) Or (iAsc >= Asc("A") And iAsc <= Asc("Z")) Or (iAsc >= Asc("0") And iAsc <= Asc("9")) Or iAsc = Asc(" ") Then
            bResult = True
        End If
        isAlphanumeric = bResult
        Exit Function
ErrHand:
        'ignore error
    End Function

    ''' <summary>
    ''' Each character of the format that is not a space overwrites the same position in the number.
    ''' Format spaces keep the user's character, or add "0" past the end of the number.
    ''' </summary>
    Function changePropertyNumber(ByVal sPropertyNumber As String, ByRef sPropertyNumberFormat As String) As String
        'if the user update the property info
        'we need to parse each char and compare with propNumberFormat
        'the user cannot update prop unless the year is given a value
        'everytime a user changes the year update the prop # and reformat it
        'if prop # <> prop#format reformat the prop#
        'prop# = 50-0000-123
        'if the user changes prop# to 49-0000 then change prop# = 49-0000-000
        '*******************************************************************

        Dim intCtr As Integer
        Dim strChar As String
        Dim iLength As Integer
        Dim strMask As String

        strMask = sPropertyNumber
        iLength = Len(sPropertyNumberFormat)
        'format prop# with delimited characters
        'example if 50--23 then it will be change 50-000-023
        For intCtr = 1 To iLength
            strChar = Mid(sPropertyNumberFormat, intCtr, 1)

            If isSpace(strChar) Then
                'cheack if the character is still part of the original string if it is not then       '
                If intCtr > Len(sPropertyNumber) Then
                    ' This pads positions beyond the original number, so the result is as long as
                    ' the format.
                    strMask = Left(strMask, intCtr - 1) + "0" + Mid(strMask, intCtr + 1)
                End If
            Else
                'replace the inserted propNumber chars with the delimeted char if needed
                strMask = Left(strMask, intCtr - 1) + strChar + Mid(strMask, intCtr + 1)
            End If
        Next

        ' When the format is longer than the number, the added tail is either trimmed of trailing
        ' "0"s or cut back to the original length, depending on isNumberInStringExcludingZero.
        If Len(sPropertyNumberFormat) > Len(sPropertyNumber) Then
            'Removes trailing zeros after last significant number in strMask
            intCtr = Len(sPropertyNumber) + 1
            If isNumberInStringExcludingZero(Mid(strMask, intCtr)) Then
                ' Stops at the first non-"0" character, and never trims into the original number's
                ' length.
                For iLength = Len(strMask) To intCtr Step -1
                    If Mid(strMask, iLength, 1) <> "0" Then
                        Exit For
                    Else
                        strMask = Left(strMask, Len(strMask) - 1)
                    End If

                Next
            Else
                'Trims string according to the original sPropertyNumber
                strMask = Left(strMask, intCtr - 1)
            End If
        End If

        changePropertyNumber = strMask
    End Function
End Class
