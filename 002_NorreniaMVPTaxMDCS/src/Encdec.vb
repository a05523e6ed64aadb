''' <summary>
''' Encrypts or decrypts a string through the Windows CryptoAPI with a key derived from an MD5 hash
''' of a password, using the RC4 algorithm held in ENCRYPT_ALGORITHM. encryptPassword and
''' decryptPassword load the password and input into the private fields through the Password and
''' InBuffer properties. They then call Encrypt or Decrypt, which forward to CryptoEncrypt or
''' CryptoDecrypt, and read back OutBuffer and the bEncrypted or bDecrypted flag. Each crypto
''' routine acquires a provider context, hashes the password, derives the key and transforms a
''' null-padded copy of the input, then releases its handles at the CryptError label. All data
''' passes through instance fields, so one instance must not run two calls at once.
''' </summary>
Public Class Encdec


#Region "Declarations"

	''' <summary>
	''' Password text that is hashed to derive the key; the public methods set it before each call.
	''' </summary>
	Dim sPassword As String
	Dim sInputBuffer As String
	''' <summary>
	''' Result of the last CryptoEncrypt or CryptoDecrypt, read back through OutBuffer.
	''' </summary>
	Dim sOutputBuffer As String
	''' <summary>
	''' Success flags, reset at the start of each routine and set only after the transform call
	''' succeeds; the public methods return them as their result.
	''' </summary>
	Dim bEncrypted As Boolean
	Dim bDecrypted As Boolean

    Private Const CRYPT_NEWKEYSET As Integer = 8
    Private Const MS_DEF_PROV As String = "Microsoft Base Cryptographic Provider v1.0"
    Private Const PROV_RSA_FULL As Integer = 1
    Private Const ALG_CLASS_DATA_ENCRYPT As Integer = 24576
    Private Const ALG_CLASS_HASH As Integer = 32768
    Private Const ALG_TYPE_ANY As Integer = 0
    Private Const ALG_TYPE_BLOCK As Integer = 1536
    Private Const ALG_TYPE_STREAM As Integer = 2048
    Private Const ALG_SID_RC2 As Integer = 2
    Private Const ALG_SID_RC4 As Integer = 1
    Private Const ALG_SID_MD5 As Integer = 3
    Private Const CALG_MD5 As Integer = 32771

    Private Const CALG_RC2 As Boolean = True
    Private Const CALG_RC4 As Integer = 26625
    ''' <summary>
    ''' Both routines pass this algorithm to CryptDeriveKey; RC4 is a stream cipher, so ciphertext
    ''' length equals plaintext length, which lets CryptoEncrypt trim its buffer to the length it
    ''' gets back.
    ''' </summary>
    Private ENCRYPT_ALGORITHM As Integer = CALG_RC4
    Private Const ENCRYPT_BLOCK_SIZE As Integer = 1

    Private Const CRYPT_EXPORTABLE As Integer = &H1

    Private Declare Function CryptAcquireContext Lib "advapi32.dll" Alias "CryptAcquireContextA" (ByRef phProv As Integer, ByVal pszContainer As Integer, ByVal pszProvider As String, ByVal dwProvType As Integer, ByVal dwFlags As Integer) As Integer
    Private Declare Function CryptCreateHash Lib "advapi32.dll" (ByVal hProv As Integer, ByVal Algid As Integer, ByVal hKey As Integer, ByVal dwFlags As Integer, ByRef phHash As Integer) As Integer
    Private Declare Function CryptHashData Lib "advapi32.dll" (ByVal hHash As Integer, ByVal pbData As String, ByVal dwDataLen As Integer, ByVal dwFlags As Integer) As Integer
    Private Declare Function CryptDeriveKey Lib "advapi32.dll" (ByVal hProv As Integer, ByVal Algid As Integer, ByVal hBaseData As Integer, ByVal dwFlags As Integer, ByRef phKey As Integer) As Integer
    Private Declare Function CryptDestroyHash Lib "advapi32.dll" (ByVal hHash As Integer) As Integer
    Private Declare Function CryptDestroyKey Lib "advapi32.dll" (ByVal hKey As Integer) As Integer
    Private Declare Function CryptEncrypt Lib "advapi32.dll" (ByVal hKey As Integer, ByVal hHash As Integer, ByVal Final As Integer, ByVal dwFlags As Integer, ByVal pbData As String, ByRef pdwDataLen As Integer, ByVal dwBufLen As Integer) As Integer
    Private Declare Function CryptDecrypt Lib "advapi32.dll" (ByVal hKey As Integer, ByVal hHash As Integer, ByVal Final As Integer, ByVal dwFlags As Integer, ByVal pbData As String, ByRef pdwDataLen As Integer) As Integer
    Private Declare Function CryptReleaseContext Lib "advapi32.dll" (ByVal hProv As Integer, ByVal dwFlags As Integer) As Integer
    Private Declare Function GetLastError Lib "kernel32" () As Integer

#End Region

	''' <summary>
	''' Encrypts sInputBuffer with a key derived from sPassword and stores the result in
	''' sOutputBuffer.
	''' </summary>
	Private Sub CryptoEncrypt()

		' Any runtime error jumps to CryptError2, which goes on to the cleanup at CryptError, so
		' handles obtained so far are still freed.
		On Error GoTo CryptError2

		Dim hProv As Integer, hHash, hKey, hXKey As Integer, rc As Int32
		bEncrypted = False


        ' Opens the default key container; if that fails with error &H80090016, the code retries
        ' with CRYPT_NEWKEYSET to create the container.
        If (CryptAcquireContext(hProv, 0, MS_DEF_PROV & vbNullChar, PROV_RSA_FULL, 0) = 0) AndAlso (GetLastError() = &H80090016) Then
            If (CryptAcquireContext(hProv, 0, MS_DEF_PROV & vbNullChar, PROV_RSA_FULL, CRYPT_NEWKEYSET) = 0) Then
                GoTo CryptError
            End If
        End If

        If (CryptCreateHash(hProv, CALG_MD5, 0, 0, hHash) = 0) Then
            GoTo CryptError
        End If

        ' The key depends only on sPassword, so decryption must be given the same password to
        ' rebuild the same key.
        If (CryptHashData(hHash, sPassword, Len(sPassword), 0) = 0) Then
            GoTo CryptError
        End If

		If (CryptDeriveKey(hProv, ENCRYPT_ALGORITHM, hHash, 0, hKey) = 0) Then
			GoTo CryptError
		End If

		' The hash is not needed once the key exists; zeroing the handle keeps the cleanup block
		' from destroying it a second time.
		Call CryptDestroyHash(hHash)
		hHash = 0

		Dim lDataSize As Integer = Len(sInputBuffer)
		' The buffer is twice the data length, and LSet pads it with null characters; lDataSize
		' goes in by reference and comes back as the ciphertext length. For input "abc", lDataSize
		' is 3, the buffer is "abc" plus three nulls, and the result is the first 3 characters.
		Dim lBufferSize As Integer = lDataSize * 2
		Dim sEncrypt As New String(vbNullChar, lBufferSize)
		sEncrypt = LSet(sInputBuffer, Len(sEncrypt))

		' Final is 1, so the whole input is handled as one last block.
		If CryptEncrypt(hKey, 0, 1, 0, sEncrypt, lDataSize, lBufferSize) = 0 Then
			sOutputBuffer = ""
			GoTo CryptError
		End If
		sOutputBuffer = Mid(sEncrypt, 1, lDataSize)
		bEncrypted = True

' Cleanup is reached on success, after any failed API call and after runtime errors; each handle
' is freed only if it is nonzero.
CryptError:

		If (hKey <> 0) Then
			rc = CryptDestroyKey(hKey)
		End If

		If (hXKey <> 0) Then
			Call CryptDestroyKey(hXKey)
		End If

		If (hHash <> 0) Then
			Call CryptDestroyHash(hHash)
		End If

		If (hProv <> 0) Then
			rc = CryptReleaseContext(hProv, 0)
		End If

		Exit Sub

CryptError2:
		GoTo CryptError

	End Sub

	''' <summary>
	''' Mirrors CryptoEncrypt: rebuilds the same key from sPassword and decrypts sInputBuffer into
	''' sOutputBuffer.
	''' </summary>
	Private Sub CryptoDecrypt()

		On Error GoTo CryptError2

		sOutputBuffer = ""
		bDecrypted = False
		Dim hProv As Integer, hHash As Integer, hKey, hXKey As Integer, rc As Integer
		Dim lDataSize As Integer, lBufferSize As Integer

		Dim pszProviderBuffer As String = vbNullChar
        pszProviderBuffer = MS_DEF_PROV & vbNullChar

        ' Unlike CryptoEncrypt, an acquire failure with any other error, or a failed retry, goes
        ' straight to cleanup.
        If (CryptAcquireContext(hProv, 0, pszProviderBuffer, PROV_RSA_FULL, 0) = 0) Then
            If (GetLastError() = &H80090016) Then
                If (CryptAcquireContext(hProv, 0, pszProviderBuffer, PROV_RSA_FULL, CRYPT_NEWKEYSET) = 0) Then
                    GoTo CryptError2
                End If
            Else
                GoTo CryptError2
            End If
        End If

        If (CryptCreateHash(hProv, CALG_MD5, 0, 0, hHash) = 0) Then
            GoTo CryptError
        End If

        If (CryptHashData(hHash, sPassword, Len(sPassword), 0) = 0) Then
            GoTo CryptError
        End If

		If (CryptDeriveKey(hProv, ENCRYPT_ALGORITHM, hHash, 0, hKey) = 0) Then
			GoTo CryptError
		End If


		Call CryptDestroyHash(hHash)
		hHash = 0
		lBufferSize = Len(sInputBuffer) * 2
		Dim sEncrypt As New String(vbNullChar, lBufferSize)
		sEncrypt = LSet(sInputBuffer, Len(sEncrypt))

        If (CryptDecrypt(hKey, 0, 1, 0, sEncrypt, lBufferSize) = 0) Then
            GoTo CryptError2
        End If
		sOutputBuffer = Mid(sEncrypt, 1, lBufferSize / 2)
		bDecrypted = True

CryptError:
		' Release provider handle.
		If (hKey <> 0) Then
			rc = CryptDestroyKey(hKey)
		End If

		If (hXKey <> 0) Then
			Call CryptDestroyKey(hXKey)
		End If

		If (hHash <> 0) Then
			Call CryptDestroyHash(hHash)
		End If

		If (hProv <> 0) Then
			rc = CryptReleaseContext(hProv, 0)
		End If
		Exit Sub



CryptError2:

		GoTo CryptError

	End Sub
	''' <summary>
	''' Encrypts storedPassword with a key built from enteredPassword; it returns True with
	''' encryptedPassword filled, or False with lErrNo taken from GetLastError.
	''' </summary>
	Public Function encryptPassword(ByRef storedPassword As String, ByRef enteredPassword As String, ByRef encryptedPassword As String, ByRef lErrNo As Integer, ByRef sErrDescr As String) As Boolean

		encryptPassword = False

		Password = enteredPassword
		InBuffer = storedPassword
		Encrypt()
		encryptedPassword = OutBuffer
		If bEncrypted Then
			encryptPassword = True
		Else
			lErrNo = GetLastError()
		End If
	End Function

	''' <summary>
	''' Reverse of encryptPassword: decrypts storedPassword with a key built from enteredPassword
	''' into decryptedPassword, and sets lErrNo on failure.
	''' </summary>
	Public Function decryptPassword(ByRef storedPassword As String, ByRef enteredPassword As String, ByRef decryptedPassword As String, ByRef lErrNo As Integer, ByRef sErrDescr As String) As Boolean

		decryptPassword = False

		Password = enteredPassword
		InBuffer = storedPassword
		Decrypt()
		decryptedPassword = OutBuffer
		If bDecrypted Then
			decryptPassword = True
		Else
			lErrNo = GetLastError()
		End If
	End Function


	''' <summary>
	''' Private accessors over the shared fields, adding no checks.
	''' </summary>
	Private Property Password() As String
		Get
			Password = sPassword
		End Get
		Set(ByVal Value As String)
			sPassword = Value
		End Set
	End Property

	Private Property InBuffer() As String
		Get
			InBuffer = sInputBuffer
		End Get
		Set(ByVal Value As String)
			sInputBuffer = Value
		End Set
	End Property

	Private Property OutBuffer() As String
		Get
			OutBuffer = sOutputBuffer
		End Get
		Set(ByVal Value As String)
			sOutputBuffer = Value
		End Set
	End Property

	Private Sub Encrypt()
		CryptoEncrypt()
	End Sub

	Private Sub Decrypt()
		CryptoDecrypt()
	End Sub
End Class
