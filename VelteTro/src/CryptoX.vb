''' <summary>
''' Encrypts and decrypts strings through the Windows CryptoAPI. The constructor acquires one
''' provider context, and each EncryptDecrypt call hashes Keyword with MD5, derives an RC2 (block)
''' or RC4 (stream) key from that hash, transforms the text, then destroys the hash and key. Callers
''' set Keyword, Method and AsHex before calling Encrypt or Decrypt. Failures are reported through
''' ErrorMsg, which each call resets, and the return value is then Nothing instead of an exception.
''' With AsHex set, ciphertext travels as two uppercase hex digits per character, and Encrypted
''' keeps the last successful Encrypt result.
''' </summary>
Friend Class CryptoX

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
    ''' This flag gives a context that needs no stored key container, which suits keys that are
    ''' derived and held only in memory.
    ''' </summary>
    Private Const CRYPT_VERIFYCONTEXT As Integer = &HF0000000
    Private Const PROV_RSA_FULL As Integer = 1

    Private Const ALG_CLASS_HASH As Integer = 32768
    Private Const ALG_TYPE_ANY As Integer = 0
    Private Const ALG_SID_MD5 As Integer = 3
    ''' <summary>
    ''' 32768 Or 0 Or 3 = 32771, the algorithm id passed to CryptCreateHash.
    ''' </summary>
    Private Const CALG_MD5 As Integer = ALG_CLASS_HASH Or ALG_TYPE_ANY Or ALG_SID_MD5

    ''' <summary>
    ''' With no salt, the same Keyword always derives the same key, which is what lets Decrypt
    ''' reproduce the key that Encrypt used.
    ''' </summary>
    Private Const CRYPT_NO_SALT As Integer = 16

    Private Const ALG_CLASS_DATA_ENCRYPT As Integer = 24576
    Private Const ALG_TYPE_BLOCK As Integer = 1536
    Private Const ALG_TYPE_STREAM As Integer = 2048
    Private Const ALG_SID_RC2 As Integer = 2
    Private Const ALG_SID_RC4 As Integer = 1
    ''' <summary>
    ''' 24576 Or 1536 Or 2 = 26114 for RC2. The RC4 value on the next line is 24576 Or 2048 Or 1 =
    ''' 26625.
    ''' </summary>
    Private Const CALG_RC2 As Integer = ALG_CLASS_DATA_ENCRYPT Or ALG_TYPE_BLOCK Or ALG_SID_RC2
    Private Const CALG_RC4 As Integer = ALG_CLASS_DATA_ENCRYPT Or ALG_TYPE_STREAM Or ALG_SID_RC4

    ''' <summary>
    ''' These numbers become the prefix of ErrorMsg, for example "-2147220441: Crypto.Encrypt - Both
    ''' a string and a key are required".
    ''' </summary>
    Public Enum CryptoErrors As Integer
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

    Public Enum EncryptionMethod As Integer
        BlockEncryption = 1
        StreamEncryption = 2
    End Enum

    ''' <summary>
    ''' Holds the provider handle acquired in the constructor and shared by every EncryptDecrypt
    ''' call. A value of 0 means acquisition failed.
    ''' </summary>
    Private m_lProvider As Integer
    Private mErrorMsg As String
    Private mKeyword As String
    Private mEncrypted As String
    Private mAsHex As Boolean
    Private mMethod As EncryptionMethod

    ''' <summary>
    ''' Declare without a Unicode modifier marshals strings as ANSI. For single-byte characters, Len
    ''' therefore equals the byte count that the API functions receive.
    ''' </summary>
    Private Declare Function CryptAcquireContext Lib "advapi32.dll" Alias "CryptAcquireContextA" (ByRef phProv As Integer, <Runtime.InteropServices.MarshalAs(Runtime.InteropServices.UnmanagedType.LPStr)> ByVal pszContainer As String, ByVal pszProvider As String, ByVal dwProvType As Integer, ByVal dwFlags As Integer) As Integer
    Private Declare Function CryptCreateHash Lib "advapi32.dll" (ByVal hProv As Integer, ByVal algID As Integer, ByVal hKey As Integer, ByVal dwFlags As Integer, ByRef phHash As Integer) As Integer
    Private Declare Function CryptDeriveKey Lib "advapi32.dll" (ByVal hProv As Integer, ByVal algID As Integer, ByVal hBaseData As Integer, ByVal dwFlags As Integer, ByRef phKey As Integer) As Integer
    Private Declare Function CryptDestroyHash Lib "advapi32.dll" (ByVal hHash As Integer) As Integer
    Private Declare Function CryptDestroyKey Lib "advapi32.dll" (ByVal hKey As Integer) As Integer
    ''' <summary>
    ''' The ciphertext is produced in pbData's buffer, and EncryptDecrypt reads its result back from
    ''' the string it passed.
    ''' </summary>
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
    ''' Encrypted is ByRef. When AsHex is set, the caller's variable is replaced by the hex-decoded
    ''' text before decryption.
    ''' </summary>
    Public Function Decrypt(ByRef Encrypted As String) As String
        ErrorMsg = ""

        ' Only 1 (block) and 2 (stream) pass. Method stays 0 when the constructor failed to
        ' acquire a context, so every call then stops here.
        If Not (Method = EncryptionMethod.BlockEncryption) And Not (Method = EncryptionMethod.StreamEncryption) Then
            ErrorMsg = CStr(CryptoErrors.ErrorBadEncryptionType) & ": Crypto.Decrypt - " & ERROR_BAD_ENCRYPTION_TYPE
        ElseIf Encrypted = "" Or Keyword = "" Then
            ErrorMsg = CStr(CryptoErrors.ErrorMissingParameter) & ": Crypto.Decrypt - " & ERROR_MISSING_PARAMETER
        Else
            If AsHex Then
                Encrypted = ConvertStringFromHex(Encrypted)
            End If
            Decrypt = EncryptDecrypt(Encrypted, Keyword, False, Method)
        End If
    End Function

    Public Function Encrypt(ByRef RawData As String) As String
        ErrorMsg = ""
        ' Cleared first, so a rejected or failed call leaves Encrypted empty instead of holding an
        ' earlier result.
        Encrypted = ""

        If Not (Method = EncryptionMethod.BlockEncryption) And Not (Method = EncryptionMethod.StreamEncryption) Then
            ErrorMsg = CStr(CryptoErrors.ErrorBadEncryptionType) & ": Crypto.Encrypt - " & ERROR_BAD_ENCRYPTION_TYPE
        ElseIf RawData = "" Or Keyword = "" Then
            ErrorMsg = CStr(CryptoErrors.ErrorMissingParameter) & ": Crypto.Encrypt - " & ERROR_MISSING_PARAMETER
        Else
            Dim sEncrypted As String = EncryptDecrypt(RawData, Keyword, True, Method)
            If AsHex Then
                Encrypt = ConvertStringToHex(sEncrypted)
            Else
                Encrypt = sEncrypted
            End If
            Encrypted = Encrypt
        End If
    End Function

    ''' <summary>
    ''' Shared by both directions. bEncrypt selects CryptEncrypt or CryptDecrypt, and Method picks
    ''' RC2 or RC4. Each failing API step sets ErrorMsg and returns Nothing.
    ''' </summary>
    Private Function EncryptDecrypt(ByVal sText As String, ByVal sKeyRoot As String, ByVal bEncrypt As Boolean, ByVal Method As EncryptionMethod) As String
        Dim lErrNum As Integer
        Dim lHHash As Integer
        Dim lHKey As Integer
        Dim sErrDesc As String

        On Error GoTo ErrorHandler

        Dim lEncBufferLen As Integer
        Dim lDataLen As Integer
        Dim lCryptAlgorithm As Integer
        Dim lCryptFlags As Integer
        Dim lKeyLen As Integer
        Dim lResult As Integer

        ' The MD5 hash of the keyword becomes the base data for key derivation, so equal keywords
        ' give equal keys.
        lResult = CryptCreateHash(m_lProvider, CALG_MD5, 0, 0, lHHash)
        If lResult = 0 Then
            ErrorMsg = CStr(CryptoErrors.ErrorCreatingHash) & ":Crypto.EncryptDecrypt - " & ERROR_CREATING_HASH
            Exit Function
        End If

        lKeyLen = Len(sKeyRoot)
        lResult = CryptHashData(lHHash, sKeyRoot, lKeyLen, 0)
        If lResult = 0 Then
            ErrorMsg = CStr(CryptoErrors.ErrorCreatingHashData) & "Crypto.EncryptDecrypt - " & ERROR_CREATING_HASH_DATA
            Exit Function
        End If

        If Method = EncryptionMethod.BlockEncryption Then
            lCryptAlgorithm = CALG_RC2
        Else
            lCryptAlgorithm = CALG_RC4
        End If

        lCryptFlags = CRYPT_NO_SALT
        ' The derived key replaces the hash as the encryption input. Both handles are destroyed in
        ' the Finished block.
        lResult = CryptDeriveKey(m_lProvider, lCryptAlgorithm, lHHash, lCryptFlags, lHKey)
        If lResult = 0 Then
            ErrorMsg = CStr(CryptoErrors.ErrorDerivingKey) & ": Crypto.EncryptDecrypt" & ERROR_DERIVING_KEY
            Exit Function
        End If

        lDataLen = Len(sText)
        If bEncrypt Then
            lEncBufferLen = lDataLen
            ' This sizing call passes no data. It returns in lDataLen the buffer size the final
            ' encryption needs, while lEncBufferLen keeps the original length.
            lResult = CryptEncrypt(lHKey, 0, 1, 0, vbNullString, lDataLen, lEncBufferLen)
            ' The text is padded with spaces up to the required size. For RC2's 8-byte blocks, 5
            ' characters give a required size of 8, so 3 spaces are added. RC4 needs no growth, so
            ' nothing is added.
            sText = sText & Space(lDataLen - lEncBufferLen)
            ' The arguments are swapped relative to the sizing call: the data length is the
            ' original length and the buffer length is the padded size.
            lResult = CryptEncrypt(lHKey, 0, 1, 0, sText, lEncBufferLen, lDataLen)
            If lResult = 0 Then
                ErrorMsg = CStr(CryptoErrors.ErrorEncryptingData) & ": Crypto.EncryptDecrypt - " & ERROR_ENCRYPTING_DATA
                Exit Function
            End If
        Else
            ' Decrypts in place, with lDataLen shrinking to the plaintext length.
            lResult = CryptDecrypt(lHKey, 0, 1, 0, sText, lDataLen)
            ' Keeps only the first lDataLen characters, which drops the bytes that block padding
            ' occupied.
            sText = Left(sText, lDataLen)
            If lResult = 0 Then
                ErrorMsg = CStr(CryptoErrors.ErrorDecryptingData) & ": Crypto.EncryptDecrypt - " & ERROR_DECRYPTING_DATA
                Exit Function
            End If
        End If

        EncryptDecrypt = sText

' Reached only through the error handler or normal completion. Cleanup errors are ignored, and a
' trapped runtime error is reported through ErrorMsg.
Finished:
        On Error Resume Next
        If lHHash <> 0 Then
            lResult = CryptDestroyHash(lHHash)
        End If
        If lHKey <> 0 Then
            lResult = CryptDestroyKey(lHKey)
        End If
        Err.Clear()
        If lErrNum <> 0 Then
            ErrorMsg = CStr(lErrNum) & ": Crypto Error! - " & sErrDesc
        End If
        Exit Function

' Saves the error details before Resume clears them, so the Finished block can still report them.
ErrorHandler:
        lErrNum = Err.Number
        sErrDesc = Err.Description
        Resume Finished
    End Function

    ''' <summary>
    ''' Emits two uppercase hex digits per character. For example, "A" (Asc 65) becomes "41", and
    ''' Chr(10) gives "A", which is padded to "0A".
    ''' </summary>
    Private Function ConvertStringToHex(ByVal sText As String) As String
        Dim lPos As Integer
        Dim sHex As String
        Dim sResult As String

        For lPos = 1 To Len(sText)
            sHex = Hex(Asc(Mid(sText, lPos, 1)))
            If Len(sHex) = 1 Then
                sHex = "0" & sHex
            End If
            sResult = sResult & sHex
        Next lPos

        ConvertStringToHex = sResult
    End Function

    Private Function ConvertStringFromHex(ByVal sText As String) As String
        Dim lPos As Integer
        Dim lLen As Integer = Len(sText)
        Dim sResult As String

        ' An odd length cannot split into pairs, so the string is rejected and the result is
        ' Nothing.
        If lLen Mod 2 <> 0 Then
            ErrorMsg = CStr(CryptoErrors.ErrorInvalidHexString) & ": Crypo.ConvertStringFromHex - " & ERROR_INVALID_HEX_STRING
        Else
            Dim sChar As String
            For lPos = 1 To lLen
                sChar = Mid(sText, lPos, 1)
                ' Only digits and uppercase A–F are accepted, which matches ConvertStringToHex
                ' output. Lowercase input such as "0a" is rejected.
                If (sChar < "0" Or sChar > "9") AndAlso (sChar < "A" Or sChar > "F") Then
                    ErrorMsg = CStr(CryptoErrors.ErrorInvalidHexString) & ": Crypto.ConvertStringFromHex - " & ERROR_INVALID_HEX_STRING
                    Exit Function
                End If
            Next lPos

            For lPos = 1 To lLen Step 2
                ' Each pair is parsed as a hex literal, so "41" becomes 65 and then "A".
                sResult &= Chr(CInt("&H" & Mid(sText, lPos, 2)))
            Next lPos

            ConvertStringFromHex = sResult
        End If
    End Function

    Private Sub Class_Initialize_Renamed()
        Dim lResult As Integer

        ' Acquires a context from the named provider type without a key container. Failure leaves
        ' m_lProvider at 0.
        lResult = CryptAcquireContext(m_lProvider, vbNullString, CRYPTO_PROVIDER, PROV_RSA_FULL, CRYPT_VERIFYCONTEXT)
        If lResult = 0 Then
            ErrorMsg = CStr(CryptoErrors.ErrorAquiringContext) & ": Crypto.Class_Initialize - " & ERROR_AQUIRING_CONTEXT
            Exit Sub
        End If

        ' The defaults are set only after a successful acquisition, so a failed constructor leaves
        ' Method invalid for later calls.
        Method = EncryptionMethod.BlockEncryption
        AsHex = True
    End Sub

    Public Sub New()
        MyBase.New()
        Class_Initialize_Renamed()
    End Sub

    Private Sub Class_Terminate_Renamed()
        Dim lResult As Integer

        ' The handle is released only if the constructor actually acquired one.
        If m_lProvider <> 0 Then
            lResult = CryptReleaseContext(m_lProvider, 0)
        End If
    End Sub

End Class
