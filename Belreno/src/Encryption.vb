Imports System.Text
Imports System.Security.Cryptography
Imports System.IO


''' <summary>
''' Encrypt and Decrypt pass the same six fixed values, so a value encrypted here only decrypts with
''' these exact settings; changing any of them makes earlier stored output unreadable.
''' </summary>
Module Encryption
    Private mKey1 As String = d.jqe
    Private mKey2 As String = d.jqg
    ''' <summary>
    ''' Passed as the hash algorithm name, so it must be a name PasswordDeriveBytes accepts.
    ''' </summary>
    Private mKey3 As String = d.jqi
    ''' <summary>
    ''' Used as the iteration count for key derivation.
    ''' </summary>
    Private pKey1 As Short = 3
    ''' <summary>
    ''' Used as the initialization vector. Its ASCII bytes must number 16, the default Rijndael
    ''' block size, or creating the transform throws.
    ''' </summary>
    Private pKey2 As String = d.jqk
    ''' <summary>
    ''' Key size in bits; 128 / 8 gives a 16-byte key.
    ''' </summary>
    Private pKey3 As Short = 128


    ''' <summary>
    ''' Key and IV never change between calls, so equal inputs always give equal Base64 outputs.
    ''' </summary>
    Public Function Encrypt(ByVal mStr As String) As String
        Encrypt = RijndaelSimple.Encrypt(mStr, mKey1, mKey2, mKey3, pKey1, pKey2, pKey3)
    End Function

    ''' <summary>
    ''' Input must be Base64 produced by Encrypt. Malformed Base64 or a ciphertext made with other
    ''' settings throws, and nothing here catches it.
    ''' </summary>
    Public Function Decrypt(ByVal mStr As String) As String
        Decrypt = RijndaelSimple.Decrypt(mStr, mKey1, mKey2, mKey3, pKey1, pKey2, pKey3)
    End Function

    ''' <summary>
    ''' Derives the key with PasswordDeriveBytes, then runs Rijndael in CBC mode with the default
    ''' PKCS7 padding. For example, a 5-byte UTF-8 plaintext pads to one 16-byte block, which Base64
    ''' turns into 24 characters.
    ''' </summary>
    Public Class RijndaelSimple

        'Encrypts specified plaintext using Rijndael symmetric key algorithm.

        Public Shared Function Encrypt(ByVal plainText As String,
                                      ByVal passPhrase As String,
                                      ByVal saltValue As String,
                                      ByVal hashAlgorithm As String,
                                      ByVal passwordIterations As Integer,
                                      ByVal initVector As String,
                                      ByVal keySize As Integer) _
               As String

            'Convert strings into byte arrays.
            Dim initVectorBytes() As Byte = Encoding.ASCII.GetBytes(initVector)
            ' ASCII encoding turns any non-ASCII character into '?', so salt and IV strings that
            ' differ only in such characters give the same bytes.
            Dim saltValueBytes() As Byte = Encoding.ASCII.GetBytes(saltValue)

            'Convert our plaintext into a byte array.
            Dim plainTextBytes() As Byte = Encoding.UTF8.GetBytes(plainText)

            'First, we must create a password, from which the key will be derived.
            'This password can be generated from the specified passphrase and 
            'salt value. The password will be created using the specified hash 
            'algorithm. Password creation can be done in several iterations.
            Dim password As New PasswordDeriveBytes(passPhrase,
                                                    saltValueBytes,
                                                    hashAlgorithm,
                                                    passwordIterations)

            'Use the password to generate pseudo-random bytes for the key.
            Dim keyBytes() As Byte = password.GetBytes(CInt(keySize / 8))

            'Create uninitialized Rijndael encryption object.
            Dim symmetricKey As New RijndaelManaged()

            'It is reasonable to set encryption mode to Cipher Block Chaining
            '(CBC). Use default options for other symmetric key parameters.
            symmetricKey.Mode = CipherMode.CBC

            'Generate encryptor from the existing key bytes and initialization 
            'vector. Key size will be defined based on the number of the key 
            'bytes.
            Dim encryptor As ICryptoTransform = symmetricKey.CreateEncryptor(keyBytes, initVectorBytes)

            'Define memory stream which will be used to hold encrypted data.
            Dim memStream As New MemoryStream()

            'Define cryptographic stream.
            Dim cryptoStream As New CryptoStream(memStream,
                                                 encryptor,
                                                 CryptoStreamMode.Write)

            'Start encrypting.
            cryptoStream.Write(plainTextBytes, 0, plainTextBytes.Length)

            'Finish encrypting.
            cryptoStream.FlushFinalBlock()

            'Convert our encrypted data from a memory stream into a byte array.
            Dim cipherTextBytes() As Byte = memStream.ToArray()

            'Close both streams.
            memStream.Close()
            ' ToArray already ran after FlushFinalBlock, so the padded last block is in the
            ' ciphertext before either stream is closed.
            cryptoStream.Close()

            'Convert encrypted data into a base64-encoded string.
            Encrypt = Convert.ToBase64String(cipherTextBytes)


        End Function

        'Decrypts specified ciphertext using Rijndael symmetric key algorithm.

        Public Shared Function Decrypt(ByVal cipherText As String,
                                      ByVal passPhrase As String,
                                      ByVal saltValue As String,
                                      ByVal hashAlgorithm As String,
                                      ByVal passwordIterations As Integer,
                                      ByVal initVector As String,
                                      ByVal keySize As Integer) _
               As String

            'Convert strings defining encryption key characteristics into byte
            'arrays. Let us assume that strings only contain ASCII codes.
            'If strings include Unicode characters, use Unicode, UTF7, or UTF8
            'encoding.
            Dim initVectorBytes() As Byte = Encoding.ASCII.GetBytes(initVector)
            ' Must build exactly the same salt, IV and key bytes as Encrypt does, or padding
            ' removal fails.
            Dim saltValueBytes() As Byte = Encoding.ASCII.GetBytes(saltValue)

            'Convert our ciphertext into a byte array.
            Dim cipherTextBytes() As Byte = Convert.FromBase64String(cipherText)

            'First, we must create a password, from which the key will be 
            'derived. This password will be generated from the specified 
            'passphrase and salt value. The password will be created using
            'the specified hash algorithm. Password creation can be done in
            'several iterations.
            Dim password As New PasswordDeriveBytes(passPhrase,
                                                    saltValueBytes,
                                                    hashAlgorithm,
                                                    passwordIterations)

            'Use the password to generate pseudo-random bytes for the key.
            Dim keyBytes() As Byte = password.GetBytes(CInt(keySize / 8))

            'Create uninitialized Rijndael encryption object.
            Dim symmetricKey As New RijndaelManaged()

            'It is reasonable to set encryption mode to Cipher Block Chaining
            '(CBC). Use default options for other symmetric key parameters.
            symmetricKey.Mode = CipherMode.CBC

            'Generate decryptor from the existing key bytes and initialization 
            'vector. Key size will be defined based on the number of the key 
            'bytes.
            Dim decryptor As ICryptoTransform = symmetricKey.CreateDecryptor(keyBytes, initVectorBytes)

            'Define memory stream which holds the encrypted data.
            Dim memStm As New MemoryStream(cipherTextBytes)

            'Define cryptographic stream.
            Dim csDecryptStream As New CryptoStream(memStm,
                                                    decryptor,
                                                    CryptoStreamMode.Read)

            'Since at this point we don't know what the size of decrypted data
            'will be, allocate the buffer long enough to hold ciphertext;
            'plaintext is never longer than ciphertext.
            Dim plainTextBytes(cipherTextBytes.Length) As Byte

            'Start decrypting.
            Dim decryptedByteCount As Integer = csDecryptStream.Read(plainTextBytes,
                                                                     0,
                                                                     plainTextBytes.Length)

            'Close both streams.
            memStm.Close()
            ' The buffer has upper bound cipherTextBytes.Length, one byte longer than the
            ' ciphertext. Only decryptedByteCount bytes are decoded below, so the spare bytes
            ' never reach the string.
            csDecryptStream.Close()

            'Convert decrypted data into a string. 
            'Let us assume that the original plaintext string was UTF8-encoded.
            Dim plainText As String = Encoding.UTF8.GetString(plainTextBytes,
                                                              0,
                                                              decryptedByteCount)

            'Return decrypted string.
            Decrypt = plainText

        End Function
    End Class
End Module
