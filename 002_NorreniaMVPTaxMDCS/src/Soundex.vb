''' <summary>
''' Turns a name into a four-character phonetic key: punctuation and digits are stripped, the first
''' letter is kept in uppercase, and each later letter becomes a digit group from getCode, with runs
''' of one group collapsed. isStr lets only letters and spaces reach the coding loop. Blank input
''' yields "0000", and any other leftover character yields an empty string.
''' </summary>
Public Class Soundex
    Const msBLANKSTRING As String = ""
    Const miMAXCODELENGTH As Integer = 4
    Const msDEFAULTCODE As String = "0000"
    Const msFILLERCODE As String = "0"
    Const msNONUMERICMSG As String = "Only alphabets are allowed"
    Const msSOUNDEXTITLE As String = "Soundex System"

    '
    Private Shared Function isStr(ByVal vItem) As Boolean
        Dim iPtr As Integer
        Dim sChar As String


        isStr = False
        For iPtr = 1 To Len(vItem)
            sChar = Mid(vItem.ToString(), iPtr, 1)

            If Asc(sChar) >= Asc("A") And Asc(sChar) <= Asc("Z") Or Asc(sChar) >= Asc("a") And Asc(sChar) <= Asc("z") Or Asc(sChar) = 32 Then
            Else
                Exit Function
            End If
        Next
        isStr = True
    End Function
    '
    Private Shared Function getCode(ByVal sChar As String) As String

        Select Case sChar
            Case "B", "P", "F", "V"
                getCode = "1"
            Case "C", "S", "K", "G", "J", "Q", "X", "Z"
                getCode = "2"
            Case "D", "T"
                getCode = "3"
            Case "L"
                getCode = "4"
            Case "M", "N"
                getCode = "5"
            Case "R"
                getCode = "6"
            Case Else
                getCode = String.Empty
        End Select

    End Function
    '
    Public Overloads Shared Function getSoundexId(ByVal sItem As String) As String
        Dim iCntr As Integer
        Dim sCode As String
        Dim sPrevCode As String
        Dim sChar As String
        Dim sSoundexCode As String

        sSoundexCode = ""
        ' Commas become spaces so comma-separated names still pass isStr; the other listed marks
        ' and all digits are removed.
        sItem = Replace(sItem, ",", " ")
        sItem = Replace(sItem, "'", "")
        sItem = Replace(sItem, ".", "")
        sItem = Replace(sItem, "-", "")
        sItem = Replace(sItem, "_", "")
        sItem = Replace(sItem, "&", "")
        sItem = Replace(sItem, "/", "")
        sItem = Replace(sItem, "(", "")
        sItem = Replace(sItem, ")", "")
        sItem = Replace(sItem, "1", "")
        sItem = Replace(sItem, "2", "")
        sItem = Replace(sItem, "3", "")
        sItem = Replace(sItem, "4", "")
        sItem = Replace(sItem, "5", "")
        sItem = Replace(sItem, "6", "")
        sItem = Replace(sItem, "7", "")
        sItem = Replace(sItem, "8", "")
        sItem = Replace(sItem, "9", "")
        sItem = Replace(sItem, "0", "")
        sItem = Replace(sItem, "`", "")
        sItem = Replace(sItem, ":", "")
        sItem = Replace(sItem, ";", "")
        sItem = Replace(sItem, "@", "")
        sItem = Replace(sItem, "#", "")
        sItem = Replace(sItem, "%", "")
        sItem = Replace(sItem, """", "")
        sItem = Replace(sItem, "+", "")
        sItem = Replace(sItem, "\", "")
        sItem = Replace(sItem, "$", "")
        sItem = Replace(sItem, "*", "")
        sItem = Replace(sItem, "!", "")
        sItem = Replace(sItem, "|", "")
        sItem = Replace(sItem, ">", "")
        sItem = Replace(sItem, "<", "")
        sItem = Replace(sItem, "?", "")
        sItem = Replace(sItem, "|", "")
        sItem = Replace(sItem, "=", "")
        sItem = Replace(sItem, "{", "")
        sItem = Replace(sItem, "}", "")
        sItem = Replace(sItem, "]", "")
        sItem = Replace(sItem, "[", "")
        ' Input made only of stripped characters or spaces, such as "12-34", arrives here blank
        ' and gets the all-zero default.
        If Trim(sItem) = String.Empty Then
            getSoundexId = msDEFAULTCODE
            Exit Function
        End If

        ' Leftover characters that are neither ASCII letters nor spaces, such as a tab or an
        ' accented letter, make the result empty.
        If Not isStr(sItem) Then
            getSoundexId = String.Empty
            Exit Function
        End If

        sSoundexCode = UCase(Mid(sItem, 1, 1))
        sPrevCode = getCode(sSoundexCode.ToUpper) 'getCode is valid only for uppercase; so if code breaks re-check.
        For iCntr = 2 To sItem.Length
            sChar = Mid(sItem, iCntr, 1)
            sCode = getCode(UCase(sChar))
            ' An empty code for a vowel also counts as a change: it adds nothing but resets
            ' sPrevCode, so a consonant repeated after a vowel is coded again. For "Robert": R is
            ' kept, o resets, b adds 1, e resets, r adds 6, t adds 3, giving "R163".
            If sPrevCode <> sCode Then
                sPrevCode = sCode
                sSoundexCode = sSoundexCode & sCode
                If sSoundexCode.Length >= miMAXCODELENGTH Then
                    Exit For
                End If
            End If
        Next
        ' Short results are padded with "0", so "Lee" becomes "L000".
        Do While sSoundexCode.Length < miMAXCODELENGTH
            sSoundexCode = sSoundexCode & msFILLERCODE
        Loop
        getSoundexId = sSoundexCode

    End Function

End Class
