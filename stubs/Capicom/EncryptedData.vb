' Stand-in for CAPICOM (the Windows COM cryptography library): EncryptedData and the enums the code uses.
Imports System.Security.Cryptography
Imports System.Text

Namespace CAPICOM

#Region "Enums"

    ''' <summary>
    ''' Encryption algorithms.
    ''' </summary>
    Public Enum CAPICOM_ENCRYPTION_ALGORITHM
        CAPICOM_ENCRYPTION_ALGORITHM_3DES = 3
    End Enum

    ''' <summary>
    ''' Kinds of secret.
    ''' </summary>
    Public Enum CAPICOM_SECRET_TYPE
        CAPICOM_SECRET_PASSWORD = 0
    End Enum

    ''' <summary>
    ''' Encodings of the encrypted message.
    ''' </summary>
    Public Enum CAPICOM_ENCODING_TYPE
        CAPICOM_ENCODE_BASE64 = 0
    End Enum

#End Region

#Region "Algorithm"

    ''' <summary>
    ''' The algorithm an EncryptedData uses.
    ''' </summary>
    Public Class Algorithm
        Public Property Name As CAPICOM_ENCRYPTION_ALGORITHM = CAPICOM_ENCRYPTION_ALGORITHM.CAPICOM_ENCRYPTION_ALGORITHM_3DES
    End Class

#End Region

#Region "EncryptedData"

    ''' <summary>
    ''' Encrypts and decrypts a text with 3DES and a key derived from a secret.
    ''' The message is Base64 of: salt (16 bytes), key check (8 bytes), IV (8 bytes), cipher text.
    ''' </summary>
    Public Class EncryptedData

        Private Const SaltLength As Integer = 16
        Private Const CheckLength As Integer = 8
        Private Const IterationCount As Integer = 1000

        Private _secret As String = Nothing
        Private ReadOnly _algorithm As New Algorithm()

        ''' <summary>
        ''' The algorithm used.
        ''' </summary>
        Public ReadOnly Property Algorithm() As Algorithm
            Get
                Return _algorithm
            End Get
        End Property

        ''' <summary>
        ''' The plain text.
        ''' </summary>
        Public Property Content As String = ""

        ''' <summary>
        ''' Sets the secret the key is derived from.
        ''' </summary>
        Public Sub SetSecret(ByVal newVal As String, ByVal SecretType As CAPICOM_SECRET_TYPE)
            _secret = newVal
        End Sub

        ''' <summary>
        ''' Encrypts Content and returns the message as Base64 text.
        ''' </summary>
        Public Function Encrypt(ByVal EncodingType As CAPICOM_ENCODING_TYPE) As String
            Dim salt(SaltLength - 1) As Byte
            Using random As RandomNumberGenerator = RandomNumberGenerator.Create()
                random.GetBytes(salt)
            End Using
            Dim check As Byte() = Nothing
            Using tripleDes As TripleDES = CreateAlgorithm(salt, check)
                tripleDes.GenerateIV()
                Dim plain As Byte() = Encoding.UTF8.GetBytes(If(Content, ""))
                Dim cipher As Byte()
                Using encryptor As ICryptoTransform = tripleDes.CreateEncryptor()
                    cipher = encryptor.TransformFinalBlock(plain, 0, plain.Length)
                End Using
                Dim message(SaltLength + CheckLength + tripleDes.IV.Length + cipher.Length - 1) As Byte
                Buffer.BlockCopy(salt, 0, message, 0, SaltLength)
                Buffer.BlockCopy(check, 0, message, SaltLength, CheckLength)
                Buffer.BlockCopy(tripleDes.IV, 0, message, SaltLength + CheckLength, tripleDes.IV.Length)
                Buffer.BlockCopy(cipher, 0, message, SaltLength + CheckLength + tripleDes.IV.Length, cipher.Length)
                Return Convert.ToBase64String(message)
            End Using
        End Function

        ''' <summary>
        ''' Decrypts a Base64 message into Content. Throws when the message or the secret is wrong.
        ''' </summary>
        Public Sub Decrypt(ByVal EncryptedMessage As String)
            Dim message As Byte() = Convert.FromBase64String(EncryptedMessage)
            If message.Length < SaltLength + CheckLength + 16 Then
                Throw New CryptographicException("The data is invalid.")
            End If
            Dim salt(SaltLength - 1) As Byte
            Buffer.BlockCopy(message, 0, salt, 0, SaltLength)
            Dim check As Byte() = Nothing
            Using tripleDes As TripleDES = CreateAlgorithm(salt, check)
                For index As Integer = 0 To CheckLength - 1
                    If message(SaltLength + index) <> check(index) Then
                        Throw New CryptographicException("Bad Data. The secret does not match the encrypted data.")
                    End If
                Next
                Dim iv(tripleDes.BlockSize \ 8 - 1) As Byte
                Buffer.BlockCopy(message, SaltLength + CheckLength, iv, 0, iv.Length)
                tripleDes.IV = iv
                Dim offset As Integer = SaltLength + CheckLength + iv.Length
                Using decryptor As ICryptoTransform = tripleDes.CreateDecryptor()
                    Dim plain As Byte() = decryptor.TransformFinalBlock(message, offset, message.Length - offset)
                    Content = New UTF8Encoding(False, True).GetString(plain)
                End Using
            End Using
        End Sub

        ''' <summary>
        ''' Creates the 3DES algorithm with the key derived from the secret and the salt;
        ''' check receives the key check bytes derived after the key.
        ''' </summary>
        Private Function CreateAlgorithm(ByVal salt As Byte(), ByRef check As Byte()) As TripleDES
            If _secret Is Nothing Then
                Throw New CryptographicException("No secret is set.")
            End If
            Dim tripleDes As TripleDES = TripleDES.Create()
            tripleDes.Mode = CipherMode.CBC
            tripleDes.Padding = PaddingMode.PKCS7
            Using derive As New Rfc2898DeriveBytes(_secret, salt, IterationCount)
                tripleDes.Key = derive.GetBytes(24)
                check = derive.GetBytes(CheckLength)
            End Using
            Return tripleDes
        End Function

    End Class

#End Region

End Namespace
