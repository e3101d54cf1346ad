' Encrypts and decrypts streams, byte arrays and Base64 strings with AES, and also offers SHA-512
' hashing and simple character rotation. Every encrypt path writes the cipher's IV before the
' ciphertext, and every decrypt path first reads it back from the input's current position, so
' both sides share this layout. Password overloads derive the key with PBKDF2 over SHA-512 at the
' largest legal key size, while key overloads use the given bytes as they are. The array and
' string wrappers only wrap their inputs in memory streams for the stream overloads.
Imports System
Imports System.IO
Imports System.Text
Imports System.Security.Cryptography
Imports System.Runtime.Serialization.Formatters.Binary

Public Class hCrypt

    ''' <summary>
    ''' A fresh AES instance is created on each call, and the caller owns and disposes it.
    ''' </summary>
    Public Shared Function Cipher() As SymmetricAlgorithm
        Return New AesManaged
    End Function
    ''' <summary>
    ''' Returns the biggest legal key size in bits, which is 256 for AES.
    ''' </summary>
    Public Shared Function GetLargestKey() As Integer
        Dim Result = 0
        Using a As SymmetricAlgorithm = Cipher()
            For Each Sizes As KeySizes In a.LegalKeySizes
                If Sizes.MaxSize > Result Then Result = Sizes.MaxSize
            Next
        End Using
        Return Result
    End Function

    ''' <summary>
    ''' Writes Input as UTF-8 into a memory stream and rewinds it so that Encrypt reads from the
    ''' start; note that Encrypt takes the output stream first.
    ''' </summary>
    Public Shared Function EncryptStringToBase64(ByVal Input As String, PW As String, Salt As String, Iterations As Integer) As String
        Using encrypted As MemoryStream = New MemoryStream(512)
            Using clear As MemoryStream = New MemoryStream()
                Using SR As StreamWriter = New StreamWriter(clear)
                    SR.Write(Input)
                    SR.Flush()
                    clear.Position = 0
                    Encrypt(PW, Salt, Iterations, CType(encrypted, Stream), CType(clear, Stream))
                    Return ByteToBase64(encrypted.ToArray)
                End Using
            End Using
        End Using
    End Function

    ''' <summary>
    ''' Resetting Position to 0 after Decrypt is what lets ReadToEnd return the plaintext instead of
    ''' nothing.
    ''' </summary>
    Public Shared Function DecryptStringFromBase64(ByVal Input As String, PW As String, Salt As String, Iterations As Integer) As String
        Using encrypted As MemoryStream = New MemoryStream(ByteFromBase64(Input))
            Using decrypted As MemoryStream = New MemoryStream()
                Using SR As StreamReader = New StreamReader(decrypted)
                    Decrypt(PW, Salt, Iterations, CType(encrypted, Stream), CType(decrypted, Stream))
                    decrypted.Position = 0
                    Return SR.ReadToEnd
                End Using
            End Using
        End Using
    End Function

    ''' <summary>
    ''' A line break is inserted every 76 characters; Convert.FromBase64String skips that
    ''' whitespace, so ByteFromBase64 still reads the text back.
    ''' </summary>
    Public Shared Function ByteToBase64(ByVal Input As Byte()) As String
        Return Convert.ToBase64String(Input, Base64FormattingOptions.InsertLineBreaks)
    End Function
    Public Shared Function ByteFromBase64(ByVal Input As String) As Byte()
        Return Convert.FromBase64String(Input)
    End Function

    ''' <summary>
    ''' Passing s.Key ByRef makes VB read the property, let this method replace the array, and then
    ''' write the new array back. The derived key is as long as the array it receives, so it is 32
    ''' bytes at 256 bits. Iterations below 1000 become 1000, and a salt under 8 characters gets a
    ''' fixed suffix, so "ab" is used as "abLazyCat!".
    ''' </summary>
    Public Shared Sub KeyFromPW(ByVal PW As String, ByVal Salt As String, ByVal Iterations As Integer, ByRef Key As Byte())
        If Iterations < 1000 Then Iterations = 1000
        If Salt.Length < 8 Then Salt += "LazyCat!"
        Key = New Rfc2898DeriveBytes(PW, Encoding.UTF8.GetBytes(Salt), Iterations, HashAlgorithmName.SHA512).GetBytes(Key.Length)
    End Sub

    ''' <summary>
    ''' When called with s.IV, the filled copy is written back into the IV property as the ByRef
    ''' call returns, so the 16 bytes just read become the cipher's IV.
    ''' </summary>
    Public Shared Sub ReadBytes(ByRef S As Stream, ByRef Bytes As Byte())
        S.Read(Bytes, 0, Bytes.Length)
    End Sub
    Public Shared Sub WriteBytes(ByRef S As Stream, ByVal Bytes As Byte())
        S.Write(Bytes, 0, Bytes.Length)
    End Sub

    Public Shared Sub Decrypt(ByVal Password As String, ByVal Salt As String, ByVal Iterations As Integer, ByRef Encrypted As Stream, ByRef Clear As Stream)
        Using s As SymmetricAlgorithm = Cipher()

            ' Setting KeySize first fixes the length of s.Key, and therefore how many bytes
            ' KeyFromPW derives; it must match the size Encrypt used.
            s.KeySize = GetLargestKey()

            'Key
            KeyFromPW(Password, Salt, Iterations, s.Key)

            'IV
            ReadBytes(Encrypted, s.IV)

            ' The trailing True leaves the caller's stream open when the CryptoStream is disposed.
            Using crypt As CryptoStream = New CryptoStream(Encrypted, s.CreateDecryptor, CryptoStreamMode.Read, True)
                crypt.CopyTo(Clear)
            End Using
        End Using
    End Sub

    ''' <summary>
    ''' The array length picks the AES key size, so the key must be 16, 24 or 32 bytes long.
    ''' </summary>
    Public Shared Sub Decrypt(ByVal Key As Byte(), ByRef Encrypted As Stream, ByRef Clear As Stream)
        Using s As SymmetricAlgorithm = Cipher()

            'Key
            s.Key = Key

            'IV
            ReadBytes(Encrypted, s.IV)

            Using crypt As CryptoStream = New CryptoStream(Encrypted, s.CreateDecryptor, CryptoStreamMode.Read, True)
                crypt.CopyTo(Clear)
            End Using
        End Using
    End Sub

    Public Shared Function Decrypt(ByVal Password As String, ByVal Salt As String, ByVal Iterations As Integer, ByVal Encrypted As Byte()) As Byte()
        Using Mem As MemoryStream = New MemoryStream(Encrypted)
            Using Out As MemoryStream = New MemoryStream()
                Decrypt(Password, Salt, Iterations, CType(Mem, Stream), CType(Out, Stream))
                Return Out.ToArray
            End Using
        End Using
    End Function

    Public Shared Function Decrypt(ByVal Key As Byte(), ByVal Encrypted As Byte()) As Byte()
        Using Mem As MemoryStream = New MemoryStream(Encrypted)
            Using Out As MemoryStream = New MemoryStream()
                Decrypt(Key, CType(Mem, Stream), CType(Out, Stream))
                Return Out.ToArray
            End Using
        End Using
    End Function

    ''' <summary>
    ''' The output is the 16-byte IV followed by PKCS7-padded ciphertext, so 5 clear bytes give 16 +
    ''' 16 = 32 bytes and 16 clear bytes give 16 + 32 = 48.
    ''' </summary>
    Public Shared Sub Encrypt(ByVal Password As String, ByVal Salt As String, ByVal Iterations As Integer, ByRef Encrypted As Stream, ByRef Clear As Stream)
        Using s As SymmetricAlgorithm = Cipher()

            s.KeySize = GetLargestKey()

            'Key
            KeyFromPW(Password, Salt, Iterations, s.Key)

            'IV
            WriteBytes(Encrypted, s.IV)

            Using crypt As CryptoStream = New CryptoStream(Encrypted, s.CreateEncryptor, CryptoStreamMode.Write, True)
                Clear.CopyTo(crypt)
                crypt.FlushFinalBlock()
            End Using
        End Using
    End Sub

    Public Shared Sub Encrypt(ByVal Key As Byte(), ByRef Encrypted As Stream, ByRef Clear As Stream)
        Using s As SymmetricAlgorithm = Cipher()

            'Key
            s.Key = Key

            'IV
            WriteBytes(Encrypted, s.IV)

            Using crypt As CryptoStream = New CryptoStream(Encrypted, s.CreateEncryptor, CryptoStreamMode.Write, True)
                Clear.CopyTo(crypt)
                crypt.FlushFinalBlock()
            End Using
        End Using
    End Sub

    Public Shared Function Encrypt(ByVal Password As String, ByVal Salt As String, ByVal Iterations As Integer, ByVal Clear As Byte()) As Byte()
        Using Out As MemoryStream = New MemoryStream()
            Using Mem As MemoryStream = New MemoryStream(Clear)
                Encrypt(Password, Salt, Iterations, CType(Out, Stream), CType(Mem, Stream))
                Return Out.ToArray
            End Using
        End Using
    End Function

    Public Shared Function Encrypt(ByVal Key As Byte(), ByVal Clear As Byte()) As Byte()
        Using Out As MemoryStream = New MemoryStream()
            Using Mem As MemoryStream = New MemoryStream(Clear)
                Encrypt(Key, CType(Out, Stream), CType(Mem, Stream))
                Return Out.ToArray
            End Using
        End Using
    End Function

    ''' <summary>
    ''' Hashes the BinaryFormatter serialization of the object rather than its raw value, so the
    ''' hash also covers type information and the object must be serializable.
    ''' </summary>
    Public Shared Function SHA512AsByte(ByVal [Object] As Object) As Byte()
        Dim SHA512 As SHA512 = SHA512.Create
        Dim BF As BinaryFormatter = New BinaryFormatter
        Using MS As MemoryStream = New MemoryStream
            BF.Serialize(MS, [Object])
            MS.Position = 0
            Return SHA512.ComputeHash(MS)
        End Using
    End Function

    Public Shared Function SHA512AsString(ByVal [Object] As Object) As String
        Dim SHA512 As SHA512 = SHA512.Create
        Dim BF As BinaryFormatter = New BinaryFormatter
        Using MS As MemoryStream = New MemoryStream
            BF.Serialize(MS, [Object])
            MS.Position = 0
            Dim Builder As StringBuilder = New StringBuilder(128)
            For Each B As Byte In SHA512.ComputeHash(MS)
                ' Hex gives uppercase digits with no leading zero, so the padding turns 10 into
                ' "0A" and keeps the result at 128 characters for the 64-byte hash.
                Builder.Append(Hex(B).PadLeft(2, "0"c))
            Next
            Return Builder.ToString
        End Using
    End Function

    ''' <summary>
    ''' Hashes the UTF-16 little-endian bytes of the string, so the result differs from a UTF-8 hash
    ''' of the same text; the Static instance is shared by all calls.
    ''' </summary>
    Public Shared Function SHA512AsString(ByVal Input As String) As String
        Static SHA512 As SHA512 = SHA512.Create
        Dim Builder As StringBuilder = New StringBuilder(128)
        For Each B As Byte In SHA512.ComputeHash(Encoding.Unicode.GetBytes(Input))
            Builder.Append(Hex(B).PadLeft(2, "0"c))
        Next
        Return Builder.ToString
    End Function


    Public Shared Function ROT13(ByVal Input As String) As String
        Return ROT(Input, "ABCDEFGHIJKLMNOPQRSTUVWXYZabcdefghijklmnopqrstuvwxyz", "NOPQRSTUVWXYZABCDEFGHIJKLMnopqrstuvwxyzabcdefghijklm")
    End Function
    Public Shared Function ROT5(ByVal Input As String) As String
        Return ROT(Input, "0123456789", "5678901234")
    End Function
    Public Shared Function ROT18(ByVal Input As String) As String
        Return ROT(Input, "ABCDEFGHIJKLMNOPQRSTUVWXYZabcdefghijklmnopqrstuvwxyz0123456789", "NOPQRSTUVWXYZABCDEFGHIJKLMnopqrstuvwxyzabcdefghijklm5678901234")
    End Function

    ''' <summary>
    ''' Each character found in Source is replaced by the character at the same index in
    ''' Destination, and all other characters pass through unchanged. For example, ROT13 turns "Hi!"
    ''' into "Uv!" and ROT5 turns "308" into "853". Each shift is half its alphabet, so applying the
    ''' same function twice restores the input.
    ''' </summary>
    Private Shared Function ROT(Input As String, Source As String, Destination As String) As String
        Dim Builder = New Text.StringBuilder(Input.Length)
        For Each c In Input
            Dim I = Source.IndexOf(c)
            If I = -1 Then
                Builder.Append(c)
            Else
                Builder.Append(Destination(I))
            End If
        Next
        Return Builder.ToString
    End Function
End Class
