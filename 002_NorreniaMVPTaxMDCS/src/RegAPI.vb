' Wraps the ANSI Win32 registry functions of advapi32 so callers can read, write, list and delete
' values under a root key (mlRoot) and a path prefix (msKeyPrefix), in the style of VB's
' GetSetting and SaveSetting family. Public calls build a relative path with MakeKey from an
' application name and a section, open or create that key, hand the handle to a typed helper and
' close the handle before returning. Reads go through QueryValueEx, which first asks the API for
' the value's type and size and then calls the Declare overload for that type; writes go through
' SetValueEx, which picks its overload the same way. Listing calls RegQueryInfoKey for counts and
' longest lengths, sizes its buffers from them and returns the rows as a 2-D Object array. No
' handle is kept in a field between calls.
Option Strict Off
Option Explicit On

Imports System.Runtime.InteropServices


Public Class RegAPI


       ''' <summary>
       ''' Predefined root handles passed as hKey to RegOpenKeyEx and RegCreateKeyEx, so every path
       ''' given with them is relative to that hive.
       ''' </summary>
       Enum RegistryRoots
           Hkey_Classes_Root = &H80000000
           Hkey_Current_User = &H80000001
           HKEY_LOCAL_MACHINE = &H80000002
           Hkey_Users = &H80000003
           Hkey_Performance_Data = &H80000004
           Hkey_Current_Config = &H80000005
           Hkey_Dyn_Data = &H80000006
       End Enum

       ' Registry Specific Access Rights
       Const ERROR_NONE As Integer = 0
       ''' <summary>
       ''' Return codes the API calls are compared against; zero means success.
       ''' </summary>
       Const ERROR_BADDB As Integer = 1
       Const ERROR_BADKEY As Integer = 2
       Const ERROR_CANTOPEN As Integer = 3
       Const ERROR_CANTREAD As Integer = 4
       Const ERROR_CANTWRITE As Integer = 5
       Const ERROR_OUTOFMEMORY As Integer = 6
       Const ERROR_INVALID_PARAMETER As Integer = 7
       Const ERROR_ACCESS_DENIED As Integer = 8
       Const ERROR_INVALID_PARAMETERS As Integer = 87
       Const ERROR_NO_MORE_ITEMS As Integer = 259
       Const KEY_ALL_ACCESS As Integer = &H3F
       Const READ_CONTROL As Integer = &H20000
       Const STANDARD_RIGHTS_READ As Integer = &H20000
       Const KEY_QUERY_VALUE As Integer = &H1
       Const KEY_ENUMERATE_SUB_KEYS As Integer = &H8
       Const KEY_NOTIFY As Integer = &H10
       Const SYNCHRONIZE As Integer = &H100000
       ''' <summary>
       ''' Access mask used for the read-only opens in QueryValue and OpenKey.
       ''' </summary>
       Const KEY_READ As Long = STANDARD_RIGHTS_READ Or KEY_QUERY_VALUE Or KEY_ENUMERATE_SUB_KEYS Or KEY_NOTIFY And (Not SYNCHRONIZE)

       ' Reg Data Types
       Const REG_SZ As Integer = 1
       ''' <summary>
       ''' Each type tag here both goes to the API and decides which typed Declare overload is
       ''' called.
       ''' </summary>
       Const REG_BINARY As Integer = 3
       Const REG_DWORD As Integer = 4
       ' Reg Option Types
       Const REG_OPTION_NON_VOLATILE As Integer = 0

       ' Win API Prototypes
       Private Declare Function RegOpenKeyEx Lib "advapi32.dll" Alias "RegOpenKeyExA" (ByVal hKey As Integer, ByVal lpSubKey As String, ByVal ulOptions As Integer, ByVal samDesired As Integer, ByRef phkResult As Integer) As Integer
       ''' <summary>
       ''' RegCreateKeyEx opens the key if it exists and otherwise creates it, so the write paths
       ''' never need the key to exist beforehand.
       ''' </summary>
       Private Declare Function RegCreateKeyEx Lib "advapi32.dll" Alias "RegCreateKeyExA" (ByVal hKey As Integer, ByVal lpSubKey As String, ByVal Reserved As Integer, ByVal lpClass As String, ByVal dwOptions As Integer, ByVal samDesired As Integer, ByVal lpSecurityAttributes As Integer, ByRef phkResult As Integer, ByRef lpdwDisposition As Integer) As Integer
       Private Declare Function RegDeleteKey Lib "advapi32.dll" Alias "RegDeleteKeyA" (ByVal hKey As Integer, ByVal lpSubKey As String) As Integer
       Private Declare Function RegDeleteValue Lib "advapi32.dll" Alias "RegDeleteValueA" (ByVal hKey As Integer, ByVal lpValueName As String) As Integer
       Private Declare Function RegCloseKey Lib "advapi32.dll" (ByVal hKey As Integer) As Integer

       ''' <summary>
       ''' These four declarations share one entry point and differ only in how lpData is
       ''' marshalled: a String buffer, a ByRef Integer, the first element of a Byte array passed by
       ''' reference, or a ByVal Integer that can be 0 to ask for type and size only.
       ''' </summary>
       Private Declare Function RegQueryValueExString Lib "advapi32.dll" Alias "RegQueryValueExA" (ByVal hKey As Integer, ByVal lpValueName As String, ByVal lpReserved As Integer, ByRef lpType As Integer, ByVal lpData As String, ByRef lpcbData As Integer) As Integer
       Private Declare Function RegQueryValueExLong Lib "advapi32.dll" Alias "RegQueryValueExA" (ByVal hKey As Integer, ByVal lpValueName As String, ByVal lpReserved As Integer, ByRef lpType As Integer, ByRef lpData As Integer, ByRef lpcbData As Integer) As Integer
       Private Declare Function RegQueryValueExBinary Lib "advapi32.dll" Alias "RegQueryValueExA" (ByVal hKey As Integer, ByVal lpValueName As String, ByVal lpReserved As Integer, ByRef lpType As Integer, ByRef lpData As Byte, ByRef lpcbData As Integer) As Integer
       Private Declare Function RegQueryValueExNULL Lib "advapi32.dll" Alias "RegQueryValueExA" (ByVal hKey As Integer, ByVal lpValueName As String, ByVal lpReserved As Integer, ByRef lpType As Integer, ByVal lpData As Integer, ByRef lpcbData As Integer) As Integer

       ''' <summary>
       ''' Same pattern for writing: one entry point, three ways to pass the data pointer.
       ''' </summary>
       Private Declare Function RegSetValueExString Lib "advapi32.dll" Alias "RegSetValueExA" (ByVal hKey As Integer, ByVal lpValueName As String, ByVal Reserved As Integer, ByVal dwType As Integer, ByVal lpValue As String, ByVal cbData As Integer) As Integer
       Private Declare Function RegSetValueExLong Lib "advapi32.dll" Alias "RegSetValueExA" (ByVal hKey As Integer, ByVal lpValueName As String, ByVal Reserved As Integer, ByVal dwType As Integer, ByRef lpValue As Integer, ByVal cbData As Integer) As Integer
       Private Declare Function RegSetValueExBinary Lib "advapi32.dll" Alias "RegSetValueExA" (ByVal hKey As Integer, ByVal lpValueName As String, ByVal Reserved As Integer, ByVal dwType As Integer, ByRef lpValue As Byte, ByVal cbData As Integer) As Integer

       ''' <summary>
       ''' Fills the number of subkeys and values and the longest name and data lengths; the listing
       ''' methods size their buffers from these.
       ''' </summary>
       Private Declare Function RegQueryInfoKey Lib "advapi32.dll" Alias "RegQueryInfoKeyA" (ByVal hKey As Integer, ByVal lpClass As String, ByRef lpcbClass As Integer, ByVal lpReserved As Integer, ByRef lpcSubKeys As Integer, ByRef lpcbMaxSubKeyLen As Integer, ByRef lpcbMaxClassLen As Integer, ByRef lpcValues As Integer, ByRef lpcbMaxValueNameLen As Integer, ByRef lpcbMaxValueLen As Integer, ByVal lpcbSecurityDescriptor As Integer, ByRef lpftLastWriteTime As FILETIME) As Integer
       Private Declare Function RegEnumKeyEx Lib "advapi32.dll" Alias "RegEnumKeyExA" (ByVal hKey As Integer, ByVal dwIndex As Integer, ByVal lpName As String, ByRef lpcbName As Integer, ByVal lpReserved As Integer, ByVal lpClass As String, ByRef lpcbClass As Integer, ByRef lpftLastWriteTime As FILETIME) As Integer
       Private Declare Function RegEnumValueString Lib "advapi32.dll" Alias "RegEnumValueA" (ByVal hKey As Integer, ByVal dwIndex As Integer, ByVal lpValueName As String, ByRef lpcbValueName As Integer, ByVal lpReserved As Integer, ByRef lpType As Integer, ByVal lpValue As String, ByRef lpcbData As Integer) As Integer
       Private Declare Function RegEnumValueLong Lib "advapi32.dll" Alias "RegEnumValueA" (ByVal hKey As Integer, ByVal dwIndex As Integer, ByVal lpValueName As String, ByRef lpcbValueName As Integer, ByVal lpReserved As Integer, ByRef lpType As Integer, ByRef lpValue As Integer, ByRef lpcbData As Integer) As Integer
       Private Declare Function RegEnumValueBinary Lib "advapi32.dll" Alias "RegEnumValueA" (ByVal hKey As Integer, ByVal dwIndex As Integer, ByVal lpValueName As String, ByRef lpcbValueName As Integer, ByVal lpReserved As Integer, ByRef lpType As Integer, ByRef lpValue As Byte, ByRef lpcbData As Integer) As Integer
       Private Declare Function RegEnumValueNull Lib "advapi32.dll" Alias "RegEnumValueA" (ByVal hKey As Integer, ByVal dwIndex As Integer, ByVal lpValueName As String, ByRef lpcbValueName As Integer, ByVal lpReserved As Integer, ByRef lpType As Integer, ByRef lpData As Byte, ByRef lpcbData As Integer) As Integer

       ' Win API Structures
       Private Structure FILETIME
           ''' <summary>
           ''' Receives the last write time; the callers pass it only to satisfy the signature and
           ''' never read it.
           ''' </summary>
           Dim dwLowDateTime As Integer
           Dim dwHighDateTime As Integer
       End Structure

       Private Const mk_sClassVersion As String = "V01.00.05"
       Private Const mk_sClassName As String = "CRegAPI"

       ''' <summary>
       ''' Prepended by MakeKey to every path; it ends in a backslash so appname can follow
       ''' directly.
       ''' </summary>
       Private msKeyPrefix As String = "Software\Norrenia\"
       ''' <summary>
       ''' Root handle for every open, create and delete in the class.
       ''' </summary>
       Private mlRoot As Integer = RegistryRoots.HKEY_LOCAL_MACHINE


       ''' <summary>
       ''' Reads the value named key under MakeKey(appname, section) through QueryValue, and falls
       ''' back to DEFAULT_Renamed converted to String; with no default given the result is Nothing.
       ''' </summary>
       Public Function GetSetting(ByRef appname As String, ByRef section As String, ByRef key As String, Optional ByRef DEFAULT_Renamed As Object = Nothing) As String
           Dim strKey As String
           strKey = MakeKey(appname, section)
           GetSetting = QueryValue(strKey, key)
           ' Comparing with vbNullString is true for both Nothing and "", so a missing key, a
           ' failed read and a stored empty string all give the default.
           If GetSetting = vbNullString Then
               GetSetting = CType(DEFAULT_Renamed, String)
           End If
       End Function


       ' Parameters
       '    appname    let empty for no effect
       '    section    let empty for no effect
       '    Setting
       '    lValueType defaults to automatic determination of REG_SZ or REG_DWORD
       ' Comments
       '  Calls SetKeyValue
       Public Sub SaveSetting_Renamed(ByRef appname As String, ByRef section As String, ByRef key As String, ByRef setting As Object, Optional ByRef lValueType As Integer = 0)
           ' Example: setting "42" or 42 passes IsNumeric and is written as REG_DWORD, "abc" is
           ' written as REG_SZ. Because lValueType is ByRef, the caller's variable is left holding
           ' the chosen type.
           If lValueType = 0 Then  ' automatic determination of REG_SZ or REG_DWORD
               If IsNumeric(setting) Then
                   lValueType = REG_DWORD
               Else
                   lValueType = REG_SZ
               End If
           End If
           ' SetKeyValue creates any missing keys, so saving needs no prior CreateKey.
           SetKeyValue(MakeKey(appname, section), key, setting, lValueType)
       End Sub


       ''' <summary>
       ''' With key empty the whole section subkey under the app key is deleted; otherwise only the
       ''' one value named key inside the section is deleted.
       ''' </summary>
       Public Sub DeleteSetting_Renamed(ByRef appname As String, ByRef section As String, Optional ByRef key As String = "")
           Dim hKey As Integer
           Dim lExitCode As Integer
           If Len(key) = 0 Then
               ' Opened with &H3F, the same mask as KEY_ALL_ACCESS, because deleting needs write
               ' access to the parent key.
               lExitCode = RegOpenKeyEx(mlRoot, MakeKey(appname, ""), 0&, &H3F, hKey)
               ' On NT-based Windows RegDeleteKey fails when the section still has subkeys of its
               ' own.
               lExitCode = RegDeleteKey(hKey, section)
           Else
               lExitCode = RegOpenKeyEx(mlRoot, MakeKey(appname, section), 0&, &H3F, hKey)
               lExitCode = RegDeleteValue(hKey, key)
           End If
           ' No exit code is returned or raised, so a missing app key, section or value ends the
           ' call without any sign to the caller.
           lExitCode = RegCloseKey(hKey)
       End Sub

       ' Parameters
       '    sKeyName is full key path
       ' Comments
       '  Calls QueryValueEx
       Public Function QueryValue(ByRef sKeyName As String, ByRef sValueName As String) As String
           ' sKeyName is relative to mlRoot and is used as given, without MakeKey. If the key or
           ' value is missing, sValue stays Nothing and so does the result.
           Dim hKey As Integer
           Dim lExitCode As Integer
           lExitCode = RegOpenKeyEx(mlRoot, sKeyName, 0&, KEY_READ, hKey)
           Dim sValue As Object
           lExitCode = QueryValueEx(hKey, sValueName, sValue)
           lExitCode = RegCloseKey(hKey)
           QueryValue = sValue
       End Function


       ''' <summary>
       ''' Returns one row per value of the app or section key: column 0 holds the name, column 1
       ''' the data as String, Byte() or Integer. Returns Nothing when the key has no values or
       ''' cannot be opened.
       ''' </summary>
       Public Function GetAllSettings(ByRef appname As String, Optional ByRef section As String = "") As Object
           Dim hKey As Integer
           Dim lExitCode As Integer
           Dim sName As String
           Dim sValue As String
           Dim sValueName As String
           Dim aValues(,) As Object
           Dim iLocalLoop As Integer
           Dim lClass As Integer
           Dim lNameLen As Integer
           Dim lValueLen As Integer
           Dim lDataLen As Integer
           Dim lSubKeys As Integer
           Dim lMaxSubKeyLen As Integer
           Dim lMaxClassLen As Integer
           Dim lValues As Integer
           Dim lMaxValueNameLen As Integer
           Dim lMaxValueLen As Integer
           Dim typVolatile As FILETIME
           hKey = OpenKey(appname, section)
           lExitCode = RegQueryInfoKey(hKey, 0, 0, 0, lSubKeys, lMaxSubKeyLen, lClass, lValues, lMaxValueNameLen, lMaxValueLen, 0, typVolatile)
           If lValues <> 0 Then
               ReDim aValues(lValues - 1, 1) : ' we want elements 0 through (lvalues-1), and we want two elements for each element of the first dimension (one for key, one for corresponding value)
               If lValues Then
                   iLocalLoop = 0
                   Do
                       ' Buffer sizes are reset on every pass because the API overwrites the
                       ' length arguments with the actual lengths; the +1 leaves room for the
                       ' terminating null.
                       lNameLen = lMaxValueNameLen + 1
                       lDataLen = lMaxValueLen + 1
                       lValueLen = 0
                       sValueName = Space(lNameLen)
                       ' Probe call for this index: its type output lands in lValueLen, which then
                       ' chooses the typed call below; ERROR_NO_MORE_ITEMS ends the loop.
                       lExitCode = RegEnumValueNull(hKey, iLocalLoop, 0, 0&, 0&, lValueLen, 0&, 0&)
                       If lExitCode = ERROR_NO_MORE_ITEMS Then
                           Exit Do
                       End If
                       Select Case lValueLen
                           Case REG_SZ
                               sValue = Space(lDataLen)
                               lNameLen = lMaxValueNameLen + 1
                               ' The returned lDataLen counts the terminating null, so Left with
                               ' lDataLen - 1 drops it; for "abc" lDataLen comes back as 4 and the
                               ' row gets "abc". lNameLen comes back without the null.
                               lExitCode = RegEnumValueString(hKey, iLocalLoop, sValueName, lNameLen, 0&, lValueLen, sValue, lDataLen)
                               aValues(iLocalLoop, 0) = Microsoft.VisualBasic.Left(sValueName, lNameLen)
                               If lExitCode = 0 Then
                                   aValues(iLocalLoop, 1) = Microsoft.VisualBasic.Left(sValue, lDataLen - 1)
                               Else
                                   aValues(iLocalLoop, 1) = Nothing
                               End If
                           Case REG_BINARY ' Probably a module
                               ' VB's upper bound makes the array lDataLen + 1 bytes, where
                               ' lDataLen is still lMaxValueLen + 1. The array is stored at that
                               ' size, so with a longest value of 10 bytes a 3-byte value yields a
                               ' 12-element array whose first 3 bytes are the data.
                               Dim aValue(lDataLen) As Byte
                               lNameLen = lMaxValueNameLen + 1
                               lDataLen = lMaxValueLen
                               lExitCode = RegEnumValueBinary(hKey, iLocalLoop, sValueName, lNameLen, 0&, lValueLen, aValue(0), lDataLen)
                               aValues(iLocalLoop, 0) = Microsoft.VisualBasic.Left(sValueName, lNameLen)
                               If lExitCode = 0 Then
                                   aValues(iLocalLoop, 1) = Microsoft.VisualBasic.Compatibility.VB6.CopyArray(aValue)
                               End If
                           Case REG_DWORD
                               Dim lValue As Integer
                               lNameLen = lMaxValueNameLen + 1
                               lDataLen = lMaxValueLen
                               ' The DWORD arrives directly in the ByRef Integer lValue.
                               lExitCode = RegEnumValueLong(hKey, iLocalLoop, sValueName, lNameLen, 0&, lValueLen, lValue, lDataLen)
                               aValues(iLocalLoop, 0) = Microsoft.VisualBasic.Left(sValueName, lNameLen)
                               If lExitCode = 0 Then
                                   aValues(iLocalLoop, 1) = lValue
                               End If
                           Case Else
                               ' Any other type, such as REG_EXPAND_SZ or REG_MULTI_SZ, is
                               ' skipped and its row left as Nothing.
                               aValues(iLocalLoop, 1) = Nothing
                       End Select
                       ' The row index moves with the enumeration index, so row i holds the value
                       ' the API returned at index i.
                       iLocalLoop = iLocalLoop + 1
                   Loop
               End If
               GetAllSettings = Microsoft.VisualBasic.Compatibility.VB6.CopyArray(aValues)
           End If
           ' The handle is closed even when there were no values to list.
           lExitCode = RegCloseKey(hKey)
       End Function

       ' Returns an array of key values
       '   appname 
       '   section 
       ' If there are 0 subkeys for section, Null is returned.
       Public Function GetAllKeys(ByRef appname As String, Optional ByRef section As String = "") As Object
           ' Lists the subkey names of the app or section key into a lSubKeys by 3 array. Names go
           ' in column 1, and columns 0 and 2 stay Nothing.
           Dim hKey As Integer
           Dim lExitCode As Integer
           Dim typVolatile As FILETIME
           Dim iLoop As Integer
           Dim lNameLen As Integer
           Dim sName As String
           Dim aKeys(,) As Object
           Dim lSubKeys As Integer
           Dim lClass As Integer
           Dim lMaxSubKeyLen As Integer
           Dim lMaxClassLen As Integer
           Dim lValues As Integer
           Dim lMaxValueNameLen As Integer
           Dim lMaxValueLen As Integer
           Dim lValueNameLen As Integer
           hKey = OpenKey(appname, section)
           lExitCode = RegQueryInfoKey(hKey, 0, 0, 0, lSubKeys, lMaxSubKeyLen, lClass, lValues, lMaxValueNameLen, lMaxValueLen, 0, typVolatile)
           If lSubKeys Then
               ReDim aKeys(lSubKeys - 1, 2)
               If lSubKeys Then
                   For iLoop = 0 To lSubKeys - 1
                       ' The buffer and its length are reset on each pass because RegEnumKeyEx
                       ' overwrites the length with the name length without its null; with a
                       ' longest name of 8, "Sec1" fills a 9-character buffer, the length comes
                       ' back as 4 and Left gives "Sec1".
                       sName = Space(lMaxSubKeyLen + 1)
                       lValueNameLen = lMaxSubKeyLen + 1
                       lExitCode = RegEnumKeyEx(hKey, iLoop, sName, lValueNameLen, 0, vbNullString, Len(vbNullString), typVolatile)
                       aKeys(iLoop, 1) = Microsoft.VisualBasic.Left(sName, lValueNameLen)
                   Next
               End If
               GetAllKeys = Microsoft.VisualBasic.Compatibility.VB6.CopyArray(aKeys)
           End If
           lExitCode = RegCloseKey(hKey)
       End Function

       ' sValueName is actually entry name under key
       ' vValueSetting is value placed under key:entry
       ' lValuetype wants REG_SZ or REG_DWORD.
       Public Sub SetKeyValue(ByRef sKeyName As String, ByRef sValueName As String, ByRef vValueSetting As Object, ByRef lValueType As Integer)
           ' Opens or creates sKeyName under mlRoot with full access, writes one value through
           ' SetValueEx, then closes. A type other than REG_SZ, REG_BINARY or REG_DWORD writes
           ' nothing, since SetValueEx has no branch for it.
           Dim lExitCode As Integer
           Dim hKey As Integer
           Dim lKeyDisposition As Integer
           lExitCode = RegCreateKeyEx(mlRoot, sKeyName, 0&, vbNullString, REG_OPTION_NON_VOLATILE, KEY_ALL_ACCESS, 0&, hKey, lKeyDisposition)
           lExitCode = SetValueEx(hKey, sValueName, lValueType, vValueSetting)
           lExitCode = RegCloseKey(hKey)
       End Sub

       ''' <summary>
       ''' An existing key is only opened and closed again, so repeated calls leave the registry as
       ''' it was.
       ''' </summary>
       Public Sub CreateKey(ByRef sKeyName As String)
           Dim lExitCode As Integer
           Dim hKey As Integer
           Dim lKeyDisposition As Integer
           lExitCode = RegCreateKeyEx(mlRoot, sKeyName, 0&, vbNullString, REG_OPTION_NON_VOLATILE, KEY_ALL_ACCESS, 0&, hKey, lKeyDisposition)
           lExitCode = RegCloseKey(hKey)
       End Sub


       ''' <summary>
       ''' Returns 0 when the open fails. RegQueryInfoKey then fails on that handle and the counts
       ''' stay 0, so GetAllSettings and GetAllKeys return Nothing. The key is opened with
       ''' KEY_READ.
       ''' </summary>
       Private Function OpenKey(ByRef appname As String, ByRef section As String) As Integer
           Dim hKey As Integer
           Dim lExitCode As Integer
           Dim sKey As String
           sKey = MakeKey(appname, section)
           If Len(sKey) = 0 Then
               ' Reached only when msKeyPrefix, appname and section are all empty; the root handle
               ' itself then stands in for an opened key.
               OpenKey = mlRoot
           Else
               lExitCode = RegOpenKeyEx(mlRoot, sKey, 0, KEY_READ, hKey)
               If lExitCode = 0 Then
                   OpenKey = hKey
               End If
           End If
       End Function

       ''' <summary>
       ''' With the default prefix, ("App", "Sec") gives "Software\Norrenia\App\Sec" and ("App", "")
       ''' gives "Software\Norrenia\App". The result is never empty while msKeyPrefix is set.
       ''' </summary>
       Private Function MakeKey(ByRef appname As String, ByRef section As String) As String
           ' All four branches insert a backslash only between appname and a non-empty section.
           ' Without a prefix, ("App", "Sec") gives "App\Sec".
           If Len(section) = 0 And Len(msKeyPrefix) = 0 Then
               MakeKey = appname
           ElseIf Len(section) = 0 Then
               MakeKey = msKeyPrefix & appname
           ElseIf Len(msKeyPrefix) = 0 Then
               MakeKey = appname & "\" & section
           Else
               MakeKey = msKeyPrefix & appname & "\" & section
           End If
       End Function

       ' Parameters
       '    hKey is associated with next higher level key in registry
       Public Function SetValueEx(ByVal hKey As Integer, ByRef sValueName As String, ByRef lType As Integer, ByRef vValue As Object) As Integer
           ' Writes vValue as type lType to the already open hKey and returns the API code; an
           ' unsupported type runs no branch and returns 0.
           Dim lValue As Integer
           Dim sValue As String
           Dim aValue() As Byte
           Dim lExitCode As Integer
           Select Case lType
               Case REG_SZ
                   ' The appended Chr(0) makes the byte count include the terminator; through the
                   ' ANSI entry point "abc" is sent as 4 bytes.
                   sValue = vValue & Chr(0)
                   lExitCode = RegSetValueExString(hKey, sValueName, 0&, lType, sValue, Len(sValue))
               Case REG_BINARY
                   ' array of bytes
                   aValue = CType(vValue, Byte())
                   ' The first element is passed by reference so the API reads aValue.Length bytes
                   ' from there; an empty array throws on aValue(0) before the call.
                   lExitCode = RegSetValueExBinary(hKey, sValueName, 0&, lType, aValue(0), aValue.Length)
               Case REG_DWORD
                   ' Option Strict Off converts the Object to Integer; 4 is the size of a DWORD.
                   lValue = vValue
                   lExitCode = RegSetValueExLong(hKey, sValueName, 0, lType, lValue, 4)
           End Select
           SetValueEx = lExitCode
       End Function


       ''' <summary>
       ''' Reads in two steps: a size-and-type probe, then a typed read into a buffer of that size.
       ''' vValue is set only on success and the API code is returned.
       ''' </summary>
       Public Function QueryValueEx(ByVal lhKey As Integer, ByVal szValueName As String, ByRef vValue As Object) As Integer
           On Error GoTo QueryValueExError
           ' Determine the size and type of data to be read
           Dim cch As Integer
           Dim lngType As Integer
           Dim lExitCode As Integer
           ' Passing 0 as lpData makes the API return only the type in lngType and the needed byte
           ' count in cch; a nonzero code returns at once with vValue unchanged.
           lExitCode = RegQueryValueExNULL(lhKey, szValueName, 0&, lngType, 0&, cch)
           If lExitCode <> 0 Then
               QueryValueEx = lExitCode
               Exit Function
           End If
           Select Case lngType
               Case REG_SZ
                   Dim sValue As String
                   ' cch includes the terminating null, so Left with cch - 1 drops it; "abc" gives
                   ' cch 4 and the result "abc".
                   sValue = New String(Chr(0), cch)
                   lExitCode = RegQueryValueExString(lhKey, szValueName, 0&, lngType, sValue, cch)
                   If lExitCode = ERROR_NONE Then
                       vValue = Microsoft.VisualBasic.Left(sValue, cch - 1)
                   Else
                       vValue = Nothing
                   End If
               Case REG_BINARY
                   ' VB's upper bound makes the array cch + 1 bytes, so 5 data bytes come back in
                   ' a 6-element array.
                   Dim aValue(cch) As Byte ' be sure to leave room for VB's terminating null
                   lExitCode = RegQueryValueExBinary(lhKey, szValueName, 0&, lngType, aValue(0), cch)
                   If lExitCode = ERROR_NONE Then
                       vValue = Microsoft.VisualBasic.Compatibility.VB6.CopyArray(aValue)
                   End If
               Case REG_DWORD
                   Dim lValue As Integer
                   ' cch is 4 from the probe, matching the Integer receiving the data.
                   lExitCode = RegQueryValueExLong(lhKey, szValueName, 0&, lngType, lValue, cch)
                   If lExitCode = ERROR_NONE Then vValue = lValue
               ' Other types, such as REG_EXPAND_SZ or REG_MULTI_SZ, return -1 and leave vValue
               ' unchanged.
               Case Else
                   lExitCode = -1
           End Select
' Shared exit: the normal path falls through to here and the error handler resumes here, so the
' last exit code is returned rather than an exception.
QueryValueExExit:
           QueryValueEx = lExitCode
           Exit Function
' Any runtime error in the reads, such as a failed conversion, lands here and resumes at the exit.
QueryValueExError:
           Resume QueryValueExExit
       End Function


   End Class
