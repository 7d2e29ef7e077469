Option Strict Off
Option Explicit On 

''' <summary>
''' Encrypts and decrypts strings through the Windows CryptoAPI in advapi32. The constructor
''' acquires a provider handle into m_lProvider. Each Encrypt or Decrypt call then hashes Keyword
''' with MD5, derives an unsalted RC2 (block) or RC4 (stream) session key from that hash, runs the
''' text through it and destroys the hash and key. Callers set Keyword, and optionally Method and
''' AsHex, before calling; the constructor defaults to block mode with hex output. Failures raise
''' nothing: they put a message starting with a CryptoErrors code into ErrorMsg and leave the result
''' Nothing, so callers check ErrorMsg after each call.
''' </summary>
Friend Class CryptoX
	''' <summary>
	''' These codes only prefix the text written to ErrorMsg; they are never raised as exceptions.
	''' </summary>
	Public Enum CryptoErrors
		ErrorAquiringContext = -2147220448
		ErrorCreatingHash = -2147220447
		ErrorCreatingHashData = -2147220446
		ErrorDerivingKey = -2147220445
		ErrorEncryptingData = -2147220444
		ErrorDecryptingData = -2147220443
		ErrorInvalidHexString = -2147220442
		ErrorMissingParameter = -2147220441
		ErrorBadEncryptionType = -2147220440
	End Enum
	
	''' <summary>
	''' EncryptDecrypt maps BlockEncryption to RC2 and StreamEncryption to RC4; Encrypt and Decrypt
	''' reject every other value.
	''' </summary>
	Public Enum EncryptionMethod
		BlockEncryption = 1
		StreamEncryption = 2
	End Enum


    ''' <summary>
    ''' Each message is appended after the error code and method name when ErrorMsg is built.
    ''' </summary>
    Private Const ERROR_AQUIRING_CONTEXT As String = "Could not acquire context"
    Private Const ERROR_CREATING_HASH As String = "Could not create hash"
    Private Const ERROR_CREATING_HASH_DATA As String = "Could not create hash data"
    Private Const ERROR_DERIVING_KEY As String = "Could not derive key"
    Private Const ERROR_ENCRYPTING_DATA As String = "Could not encrypt data"
    Private Const ERROR_DECRYPTING_DATA As String = "Could not decrypt data"
    Private Const ERROR_INVALID_HEX_STRING As String = "Not a valid hex string"
    Private Const ERROR_MISSING_PARAMETER As String = "Both a string and a key are required"
    Private Const ERROR_BAD_ENCRYPTION_TYPE As String = "Invalid encryption type specified"

    Private Const CRYPTO_PROVIDER As String = "Microsoft Base Cryptographic Provider v1.0"

    ''' <summary>
    ''' Passed to CryptAcquireContext so the provider opens without a stored key container; keys
    ''' here are derived afresh on every call instead of being stored.
    ''' </summary>
    Private Const CRYPT_VERIFYCONTEXT As Integer = &HF0000000
    Private Const PROV_RSA_FULL As Integer = 1

    Private Const ALG_CLASS_HASH As Integer = 32768
    Private Const ALG_TYPE_ANY As Integer = 0
    Private Const ALG_SID_MD5 As Integer = 3
    ''' <summary>
    ''' Algorithm IDs combine class, type and sub-ID bits by Or, so here 32768 Or 0 Or 3 gives
    ''' 32771.
    ''' </summary>
    Private Const CALG_MD5 As Integer = (ALG_CLASS_HASH Or ALG_TYPE_ANY Or ALG_SID_MD5)
    ''' <summary>
    ''' With no salt, the same Keyword always derives the same key, which is what lets Decrypt
    ''' rebuild the key that Encrypt used.
    ''' </summary>
    Private Const CRYPT_NO_SALT As Integer = 16

    Private Const ALG_CLASS_DATA_ENCRYPT As Integer = 24576
    Private Const ALG_TYPE_BLOCK As Integer = 1536
    Private Const ALG_TYPE_STREAM As Integer = 2048

    Private Const ALG_SID_RC2 As Integer = 2
    Private Const ALG_SID_RC4 As Integer = 1
    ''' <summary>
    ''' This gives 24576 Or 1536 Or 2 = 26114; the RC4 line below gives 24576 Or 2048 Or 1 = 26625.
    ''' </summary>
    Private Const CALG_RC2 As Integer = (ALG_CLASS_DATA_ENCRYPT Or ALG_TYPE_BLOCK Or ALG_SID_RC2)
    Private Const CALG_RC4 As Integer = (ALG_CLASS_DATA_ENCRYPT Or ALG_TYPE_STREAM Or ALG_SID_RC4)

    Private mAsHex As Boolean
    Private mMethod As EncryptionMethod
    ''' <summary>
    ''' Provider handle set by the constructor and shared by every EncryptDecrypt call; it stays
    ''' zero if acquisition failed.
    ''' </summary>
    Private m_lProvider As Integer
    Private mErrorMsg As String
    Private mKeyword As String
    ''' <summary>
    ''' Holds the last Encrypt result, in hex when AsHex is on; each Encrypt clears it first.
    ''' </summary>
    Private mEncrypted As String

    '//* Declares for Crypto API

    Private Declare Function CryptAcquireContext Lib "advapi32.dll" Alias "CryptAcquireContextA" (ByRef phProv As Integer, ByVal pszContainer As String, ByVal pszProvider As String, ByVal dwProvType As Integer, ByVal dwFlags As Integer) As Integer
    Private Declare Function CryptCreateHash Lib "advapi32.dll" (ByVal hProv As Integer, ByVal algID As Integer, ByVal hKey As Integer, ByVal dwFlags As Integer, ByRef phHash As Integer) As Integer
    Private Declare Function CryptDeriveKey Lib "advapi32.dll" (ByVal hProv As Integer, ByVal algID As Integer, ByVal hBaseData As Integer, ByVal dwFlags As Integer, ByRef phKey As Integer) As Integer
    Private Declare Function CryptDestroyHash Lib "advapi32.dll" (ByVal hHash As Integer) As Integer
    Private Declare Function CryptDestroyKey Lib "advapi32.dll" (ByVal hKey As Integer) As Integer
    Private Declare Function CryptEncrypt Lib "advapi32.dll" (ByVal hKey As Integer, ByVal hHash As Integer, ByVal Final As Integer, ByVal dwFlags As Integer, ByVal pbData As String, ByRef pdwDataLen As Integer, ByVal dwBufLen As Integer) As Integer
    Private Declare Function CryptDecrypt Lib "advapi32.dll" (ByVal hKey As Integer, ByVal hHash As Integer, ByVal Final As Integer, ByVal dwFlags As Integer, ByVal pbData As String, ByRef pdwDataLen As Integer) As Integer
    Private Declare Function CryptHashData Lib "advapi32.dll" (ByVal hHash As Integer, ByVal pbData As String, ByVal dwDataLen As Integer, ByVal dwFlags As Integer) As Integer
    Private Declare Function CryptReleaseContext Lib "advapi32.dll" (ByVal hProv As Integer, ByVal dwFlags As Integer) As Integer

    Public Property ErrorMsg() As String
        Get
            ErrorMsg = mErrorMsg
        End Get
        Set(ByVal Value As String)
            mErrorMsg = Value
        End Set
    End Property

    Public Property Keyword() As String
        Get
            Keyword = mKeyword
        End Get
        Set(ByVal Value As String)
            mKeyword = Value
        End Set
    End Property
    Public Property Encrypted() As String
        Get
            Encrypted = mEncrypted
        End Get
        Set(ByVal Value As String)
            mEncrypted = Value
        End Set
    End Property

    Public Property Method() As EncryptionMethod
        Get
            Method = mMethod
        End Get
        Set(ByVal Value As EncryptionMethod)
            mMethod = Value
        End Set
    End Property

    Public Property AsHex() As Boolean
        Get
            AsHex = mAsHex
        End Get

        Set(ByVal Value As Boolean)
            mAsHex = Value
        End Set
    End Property

    ''' <summary>
    ''' Encrypted is taken ByRef, so with AsHex on, the caller's variable is replaced by the decoded
    ''' raw characters.
    ''' </summary>
    Public Function Decrypt(ByRef Encrypted As String) As String

        ' Clearing first means any message present afterwards comes from this call.
        ErrorMsg = ""

        ' A value is rejected only when it equals neither member, so only 1 and 2 get through.
        If Method <> EncryptionMethod.BlockEncryption And Method <> EncryptionMethod.StreamEncryption Then
            ErrorMsg = CryptoErrors.ErrorBadEncryptionType & ": Crypto.Decrypt - " & ERROR_BAD_ENCRYPTION_TYPE
        ElseIf Encrypted = "" Or Keyword = "" Then
            ErrorMsg = CryptoErrors.ErrorMissingParameter & ": Crypto.Decrypt - " & ERROR_MISSING_PARAMETER
        Else

            ' Hex text has to be turned back into the raw characters that Encrypt produced before
            ' the cipher can use it.
            If AsHex Then
                Encrypted = ConvertStringFromHex(Encrypted)
            End If

            Decrypt = EncryptDecrypt(Encrypted, Keyword, False, Method)

        End If

    End Function

    Public Function Encrypt(ByRef RawData As String) As String

        Dim sRet As String

        ErrorMsg = ""
        ' A failed call therefore leaves Encrypted empty instead of holding the previous
        ' ciphertext.
        Encrypted = ""

        If Method <> EncryptionMethod.BlockEncryption And Method <> EncryptionMethod.StreamEncryption Then
            ErrorMsg = CryptoErrors.ErrorBadEncryptionType & ": Crypto.Encrypt - " & ERROR_BAD_ENCRYPTION_TYPE
        ElseIf RawData = "" Or Keyword = "" Then
            ErrorMsg = CryptoErrors.ErrorMissingParameter & ": Crypto.Encrypt - " & ERROR_MISSING_PARAMETER
        Else

            sRet = EncryptDecrypt(RawData, Keyword, True, Method)

            If AsHex Then
                ' Hex output keeps the ciphertext printable; for example, characters with codes 10
                ' and 255 become "0AFF".
                Encrypt = ConvertStringToHex((sRet))
            Else
                Encrypt = sRet
            End If

            Encrypted = Encrypt

        End If

    End Function

    ''' <summary>
    ''' Runs hash, key derivation and cipher in sequence on m_lProvider. A zero return from any API
    ''' step sets ErrorMsg and exits with Nothing. A runtime error jumps to the handler, which
    ''' records it, and the exit block then destroys the hash and key.
    ''' </summary>
    Private Function EncryptDecrypt(ByVal sText As String, ByVal sKeyRoot As String, ByVal bEncrypt As Boolean, ByVal Method As EncryptionMethod) As String

        On Error GoTo Error_Encrypt_Decrypt

        Dim lErr As Integer
        Dim lHashID As Integer
        Dim lKeyID As Integer
        Dim lReturn As Integer
        Dim lTextLen As Integer
        Dim sErr As String

        Dim lAlgoID As Integer
        Dim lFlags As Integer
        Dim lBufferSize As Integer

        '//* Create an empty Hashing object
        lReturn = CryptCreateHash(m_lProvider, CALG_MD5, 0, 0, lHashID)

        ' Every CryptoAPI call here signals failure by returning zero.
        If lReturn = 0 Then
            ErrorMsg = CryptoErrors.ErrorCreatingHash & ":Crypto.EncryptDecrypt - " & ERROR_CREATING_HASH
            Exit Function
        End If

        '//* get the length of the key
        lTextLen = Len(sKeyRoot)

        '//* Hash the entered key
        lReturn = CryptHashData(lHashID, sKeyRoot, lTextLen, 0)

        If lReturn = 0 Then
            ErrorMsg = CryptoErrors.ErrorCreatingHashData & "Crypto.EncryptDecrypt - " & ERROR_CREATING_HASH_DATA
            Exit Function
        End If

        ' Callers have already restricted Method to two values, so anything that is not
        ' BlockEncryption means RC4.
        If Method = EncryptionMethod.BlockEncryption Then
            lAlgoID = CALG_RC2
        Else
            lAlgoID = CALG_RC4
        End If

        lFlags = CRYPT_NO_SALT

        '//* Create a session key based on the hash of the password.
        lReturn = CryptDeriveKey(m_lProvider, lAlgoID, lHashID, lFlags, lKeyID)

        If lReturn = 0 Then
            ErrorMsg = CryptoErrors.ErrorDerivingKey & ": Crypto.EncryptDecryptCould not derive key"
            Exit Function
        End If

        ' From here lTextLen holds the data length, which the Crypt calls read and update ByRef.
        lTextLen = Len((sText))

        '//* Do the encryption/decryption
        If bEncrypt Then

            ' The first CryptEncrypt passes no buffer, so it only reports in lTextLen the size the
            ' ciphertext needs, while lBufferSize keeps the plain length. With RC2 and Final set,
            ' output rounds up to the next 8-byte block: 5 characters need 8, and exactly 8 need
            ' 16. RC4 keeps the length unchanged.
            lBufferSize = lTextLen

            '// Call function to get the correct size
            lReturn = CryptEncrypt(lKeyID, 0, 1, 0, vbNullString, lTextLen, lBufferSize)

            '//* Now get a string padded with spaces to the correct size
            sText = sText & New String(" "c, lTextLen - lBufferSize)

            '//* Finally, encrypt
            lReturn = CryptEncrypt(lKeyID, 0, 1, 0, sText, lBufferSize, lTextLen)

            If lReturn = 0 Then
                ErrorMsg = CryptoErrors.ErrorEncryptingData & ": Crypto.EncryptDecrypt - " & ERROR_ENCRYPTING_DATA
                Exit Function
            End If

        Else

            ' Decryption works in place and returns in lTextLen the plaintext length after block
            ' padding is removed, so Left trims 8 characters back to 5.
            lReturn = CryptDecrypt(lKeyID, 0, 1, 0, sText, lTextLen)
            '// Chop off any extra null chars
            sText = Left(sText, lTextLen)

            If lReturn = 0 Then
                ErrorMsg = CryptoErrors.ErrorDecryptingData & ": Crypto.EncryptDecrypt - " & ERROR_DECRYPTING_DATA
                Exit Function
            End If

        End If

        EncryptDecrypt = sText

' Reached from the success path and, through Resume, from the error handler.
Error_Encrypt_Decrypt_Exit:

        ' Errors during cleanup are ignored so that each handle still gets a destroy attempt.
        On Error Resume Next

        '//* Destroy the hash object.
        If lHashID <> 0 Then
            lReturn = CryptDestroyHash(lHashID)
        End If

        '//* Destroy the session key.
        If lKeyID <> 0 Then
            lReturn = CryptDestroyKey(lKeyID)
        End If

        Err.Clear()

        ' lErr is nonzero only when the handler ran, and then the runtime error text replaces
        ' ErrorMsg.
        If lErr <> 0 Then
            ErrorMsg = lErr & ": Crypto Error! - " & sErr
            Exit Function
        End If

        Exit Function

Error_Encrypt_Decrypt:

        ' Err is captured before Resume, because Resume clears it.
        lErr = Err.Number
        sErr = Err.Description

        Resume Error_Encrypt_Decrypt_Exit

    End Function

    ''' <summary>
    ''' Writes each character's Asc code as uppercase hex; for example, "A" (65) becomes "41".
    ''' </summary>
    Private Function ConvertStringToHex(ByVal sText As String) As String

        Dim iStep As Integer
        Dim sWork As String
        Dim sResult As String

        For iStep = 1 To Len(sText)
            sWork = Hex(Asc(Mid(sText, iStep, 1)))
            ' Padding a single digit to two gives every character exactly two digits, which
            ' ConvertStringFromHex relies on when it reads pairs.
            If Len(sWork) = 1 Then
                sWork = "0" & sWork
            End If
            sResult = sResult & sWork
        Next iStep

        ConvertStringToHex = sResult

    End Function

    Private Function ConvertStringFromHex(ByVal sText As String) As String

        Dim iStep As Integer
        Dim iTextLen As Integer
        Dim sWork As String
        Dim sResult As String

        iTextLen = Len(sText)

        ' An odd length cannot split into pairs, so "ABC" sets the error and returns Nothing.
        If iTextLen Mod 2 Then
            ErrorMsg = CryptoErrors.ErrorInvalidHexString & ": Crypo.ConvertStringFromHex - " & ERROR_INVALID_HEX_STRING
            Exit Function
        End If

        For iStep = 1 To iTextLen

            sWork = Mid(sText, iStep, 1)

            ' Only 0-9 and uppercase A-F pass; lowercase letters fail this check.
            If (sWork < "0" Or sWork > "9") AndAlso (sWork < "A" Or sWork > "F") Then
                ErrorMsg = CryptoErrors.ErrorInvalidHexString & ": Crypto.ConvertStringFromHex - " & ERROR_INVALID_HEX_STRING
                Exit Function
            End If

        Next iStep

        For iStep = 1 To iTextLen Step 2
            ' Each pair is read as a hex number and turned back into a character, so "41" becomes
            ' Chr(65), "A".
            sResult = sResult & Chr(CInt("&H" & Mid(sText, iStep, 2)))
        Next iStep

        ConvertStringFromHex = sResult

    End Function

    ''' <summary>
    ''' If acquiring the provider fails, the defaults below are skipped and Method stays 0. Encrypt
    ''' and Decrypt then report a bad encryption type, and AsHex stays False.
    ''' </summary>
    Private Sub Class_Initialize_Renamed()

        Dim lRet As Integer

        '//* The first call to CryptAcquireContext
        '//* must have NULL for the key container name.
        '//* The first call to CryptAcquireContext is being
        '//* made to acquire a CSP handle to an unnamed,
        '//* user-specific key container.
        lRet = CryptAcquireContext(m_lProvider, vbNullString, CRYPTO_PROVIDER, PROV_RSA_FULL, CRYPT_VERIFYCONTEXT)

        If lRet = 0 Then
            ErrorMsg = CryptoErrors.ErrorAquiringContext & ": Crypto.Class_Initialize - " & ERROR_AQUIRING_CONTEXT
            Exit Sub
        End If

        Method = EncryptionMethod.BlockEncryption

        AsHex = True

    End Sub

    Public Sub New()
        MyBase.New()
        ' Construction runs the provider setup immediately, so the handle exists before any
        ' Encrypt or Decrypt.
        Class_Initialize_Renamed()
    End Sub

    ''' <summary>
    ''' Releases the provider only when the constructor actually obtained one.
    ''' </summary>
    Private Sub Class_Terminate_Renamed()

        Dim lRet As Integer

        '//* Release the provider handle.
        If m_lProvider <> 0 Then
            lRet = CryptReleaseContext(m_lProvider, 0)
        End If

    End Sub

End Class
