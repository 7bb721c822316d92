' Stand-in for the Encryption library (symmetric cipher helpers), written from the licence
' code's calls: Data (New, New(text), Hex, Text, ToHex) and Symmetric (New(Provider, Boolean),
' Encrypt, Decrypt). It holds no key of its own.

Imports System.Security.Cryptography
Imports System.Text

Namespace Encryption

    ''' <summary>A run of bytes, made from text or hex and read back as text or hex.</summary>
    Public Class Data

        Friend Bytes As Byte() = New Byte() {}

        Public Sub New()
        End Sub

        ''' <summary>The UTF-8 bytes of <paramref name="text"/>.</summary>
        Public Sub New(text As String)
            Bytes = Encoding.UTF8.GetBytes(text)
        End Sub

        Friend Sub New(bytes As Byte())
            Me.Bytes = bytes
        End Sub

        ''' <summary>The bytes as upper-case hex; setting parses hex (either case) into the bytes.</summary>
        Public Property Hex As String
            Get
                Return ToHex()
            End Get
            Set(value As String)
                If value.Length Mod 2 <> 0 Then Throw New FormatException("Hex text has an odd length.")
                Dim b(value.Length \ 2 - 1) As Byte
                For i As Integer = 0 To b.Length - 1
                    b(i) = Convert.ToByte(value.Substring(i * 2, 2), 16)
                Next
                Bytes = b
            End Set
        End Property

        Public Function ToHex() As String
            Dim sb As New StringBuilder(Bytes.Length * 2)
            For Each b As Byte In Bytes
                sb.Append(b.ToString("X2"))
            Next
            Return sb.ToString()
        End Function

        ''' <summary>The bytes read as UTF-8 text.</summary>
        Public ReadOnly Property Text As String
            Get
                Return Encoding.UTF8.GetString(Bytes)
            End Get
        End Property

    End Class

    ''' <summary>A framework block cipher keyed from a Data key.</summary>
    Public Class Symmetric

        Public Enum Provider
            Rijndael
        End Enum

        Private ReadOnly mProvider As Provider
        Private ReadOnly mDefaultIV As Boolean

        ''' <summary>
        ''' <paramref name="useDefaultInitializationVector"/> True: a fixed initialisation vector,
        ''' so the same text and key always give the same ciphertext. False: a random one, stored
        ''' in front of the ciphertext.
        ''' </summary>
        Public Sub New(provider As Provider, useDefaultInitializationVector As Boolean)
            mProvider = provider
            mDefaultIV = useDefaultInitializationVector
        End Sub

        Public Function Encrypt(data As Data, key As Data) As Data
            Using alg As SymmetricAlgorithm = Create(key)
                If Not mDefaultIV Then alg.GenerateIV()
                Using t As ICryptoTransform = alg.CreateEncryptor()
                    Dim c As Byte() = t.TransformFinalBlock(data.Bytes, 0, data.Bytes.Length)
                    If mDefaultIV Then Return New Data(c)
                    Return New Data(alg.IV.Concat(c).ToArray())
                End Using
            End Using
        End Function

        Public Function Decrypt(data As Data, key As Data) As Data
            Using alg As SymmetricAlgorithm = Create(key)
                Dim start As Integer = 0
                If Not mDefaultIV Then
                    start = alg.BlockSize \ 8
                    alg.IV = data.Bytes.Take(start).ToArray()
                End If
                Using t As ICryptoTransform = alg.CreateDecryptor()
                    Return New Data(t.TransformFinalBlock(data.Bytes, start, data.Bytes.Length - start))
                End Using
            End Using
        End Function

        ' Rijndael with 128-bit blocks, CBC and PKCS7 padding. The key's bytes are zero-padded
        ' to the next legal key size (16, 24 or 32 bytes) or cut at 32. The fixed vector is all
        ' zero bytes.
        Private Function Create(key As Data) As SymmetricAlgorithm
            Dim alg As New RijndaelManaged() With {.BlockSize = 128, .Mode = CipherMode.CBC, .Padding = PaddingMode.PKCS7}
            Dim size As Integer = 16
            Do While size < 32 AndAlso size < key.Bytes.Length
                size += 8
            Loop
            Dim k(size - 1) As Byte
            Array.Copy(key.Bytes, k, Math.Min(size, key.Bytes.Length))
            alg.Key = k
            alg.IV = New Byte(alg.BlockSize \ 8 - 1) {}
            Return alg
        End Function

    End Class

End Namespace
