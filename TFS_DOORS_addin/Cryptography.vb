Imports CAPICOM

Public Class Cryptography
    ''' <summary>
    ''' Both Encrypt and Decrypt pass this constant to SetSecret as a password, so stored values
    ''' only decrypt while it is unchanged.
    ''' </summary>
    Public Const _encryptionKeyV20 As String = "YOUR_ENCRYPTION_KEY"
    Private Const _plaintextPadding As String = "gFjt"

    Public Function Encrypt(ByVal stringToEncrypt As String) As String

        'A four-character string is prepended to the plaintext before encrypting.
        stringToEncrypt = _plaintextPadding & stringToEncrypt

        Dim EncryptedData As CAPICOM.EncryptedData
        EncryptedData = New CAPICOM.EncryptedData
        ' Algorithm and secret type must match the settings in Decrypt, or earlier ciphertext can
        ' no longer be read.
        EncryptedData.Algorithm.Name = CAPICOM_ENCRYPTION_ALGORITHM.CAPICOM_ENCRYPTION_ALGORITHM_3DES
        EncryptedData.SetSecret(_encryptionKeyV20, CAPICOM_SECRET_TYPE.CAPICOM_SECRET_PASSWORD)
        EncryptedData.Content = stringToEncrypt

        Dim encryptedContent As String
        ' The Base64 text returned here is the form Decrypt expects as input.
        encryptedContent = EncryptedData.Encrypt(CAPICOM_ENCODING_TYPE.CAPICOM_ENCODE_BASE64)

        Return encryptedContent

    End Function

    Public Function Decrypt(ByVal stringtodecrypt As String) As String
        ' Nothing or an empty string returns an empty string without calling CAPICOM.
        If (stringtodecrypt Is Nothing Or stringtodecrypt = "") Then
            Return ""
        End If

        'The four-character string prepended on encryption is removed after decrypting.
        Dim EncryptedData As CAPICOM.EncryptedData
        EncryptedData = New CAPICOM.EncryptedData
        EncryptedData.Algorithm.Name = CAPICOM_ENCRYPTION_ALGORITHM.CAPICOM_ENCRYPTION_ALGORITHM_3DES
        EncryptedData.SetSecret(_encryptionKeyV20, CAPICOM_SECRET_TYPE.CAPICOM_SECRET_PASSWORD)
        EncryptedData.Decrypt(stringtodecrypt)

        Dim plaintextPassword As String
        plaintextPassword = EncryptedData.Content

        ' The prefix is stripped only if present, so content without it comes back unchanged; for
        ' example, Encrypt("abc") encrypts the prefix plus "abc", and this step returns "abc".
        If plaintextPassword.Length >= _plaintextPadding.Length And plaintextPassword.StartsWith(_plaintextPadding) Then
            plaintextPassword = plaintextPassword.Remove(0, _plaintextPadding.Length)
        End If

        Return plaintextPassword
    End Function
End Class
