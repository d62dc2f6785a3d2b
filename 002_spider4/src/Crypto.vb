Imports System.IO
Imports System.Text
Imports System.Security.Cryptography

''' <summary>
''' Symmetric encryption of short strings (stored passwords, target lists) and the MD5 helper.
''' The key is derived from the pass phrase and salt with PasswordDeriveBytes; the cipher is
''' Rijndael in CBC mode with a 16-byte block, so the init vector must be 16 characters.
''' </summary>
Public Module Crypto

    ''' <summary>
    ''' Encrypts UTF-8 text and returns the cipher bytes as base64.
    ''' </summary>
    Public Function SpiderEncrypt(ByVal plainText As String, ByVal passPhrase As String, ByVal saltValue As String, ByVal hashAlgorithm As String, ByVal passwordIterations As Integer, ByVal initVector As String, ByVal keySize As Integer) As String
        Dim plainBytes As Byte() = Encoding.UTF8.GetBytes(plainText)
        Using cipher As RijndaelManaged = makeCipher()
            Dim encryptor As ICryptoTransform = cipher.CreateEncryptor(deriveKey(passPhrase, saltValue, hashAlgorithm, passwordIterations, keySize), Encoding.ASCII.GetBytes(initVector))
            Using ms As New MemoryStream
                Using cs As New CryptoStream(ms, encryptor, CryptoStreamMode.Write)
                    cs.Write(plainBytes, 0, plainBytes.Length)
                    cs.FlushFinalBlock()
                    Return Convert.ToBase64String(ms.ToArray)
                End Using
            End Using
        End Using
    End Function

    ''' <summary>
    ''' Reverses SpiderEncrypt with the same parameters. A wrong pass phrase, salt or vector
    ''' throws CryptographicException (bad padding); text that is not base64 throws FormatException.
    ''' </summary>
    Public Function SpiderDecrypt(ByVal cipherText As String, ByVal passPhrase As String, ByVal saltValue As String, ByVal hashAlgorithm As String, ByVal passwordIterations As Integer, ByVal initVector As String, ByVal keySize As Integer) As String
        Dim cipherBytes As Byte() = Convert.FromBase64String(cipherText)
        Using cipher As RijndaelManaged = makeCipher()
            Dim decryptor As ICryptoTransform = cipher.CreateDecryptor(deriveKey(passPhrase, saltValue, hashAlgorithm, passwordIterations, keySize), Encoding.ASCII.GetBytes(initVector))
            Using ms As New MemoryStream(cipherBytes)
                Using cs As New CryptoStream(ms, decryptor, CryptoStreamMode.Read)
                    Using plain As New MemoryStream
                        cs.CopyTo(plain)
                        Return Encoding.UTF8.GetString(plain.ToArray)
                    End Using
                End Using
            End Using
        End Using
    End Function

    ''' <summary>
    ''' MD5 of the UTF-8 bytes of s, as 32 lower-case hex digits.
    ''' </summary>
    Public Function getMD5Hash(ByVal s As String) As String
        Return LogHandler.stringMD5(s)
    End Function

    Private Function makeCipher() As RijndaelManaged
        Dim cipher As New RijndaelManaged
        cipher.Mode = CipherMode.CBC
        cipher.Padding = PaddingMode.PKCS7
        Return cipher
    End Function

    Private Function deriveKey(ByVal passPhrase As String, ByVal saltValue As String, ByVal hashAlgorithm As String, ByVal passwordIterations As Integer, ByVal keySize As Integer) As Byte()
        Dim pdb As New PasswordDeriveBytes(passPhrase, Encoding.ASCII.GetBytes(saltValue), hashAlgorithm, passwordIterations)
        Return pdb.GetBytes(keySize \ 8)
    End Function

End Module
