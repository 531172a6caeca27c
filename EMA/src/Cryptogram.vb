Imports System.Security.Cryptography
''' <summary>
''' 暗号処理クラス
''' </summary>
''' <remarks></remarks>
Public Class Cryptogram
    ''' <summary>
    ''' AESの鍵長です(デフォルト256bit)
    ''' </summary>
    ''' <remarks></remarks>
    Private Const AesSize As Integer = 256

    ''' <summary>
    ''' AES暗号解除のシード値です
    ''' </summary>
    ''' <remarks></remarks>
    Private Const AesKey As String = "YOUR_AES_KEY_PLACEHOLDER"

    ''' <summary>
    ''' AESの鍵です
    ''' </summary>
    ''' <remarks></remarks>
    Private bytSeed() As Byte = New Byte(15) {}

    ''' <summary>
    ''' 復号処理です
    ''' </summary>
    ''' <param name="bytText">入力値のbinary値</param>
    ''' <param name="bytIV"></param>
    ''' <returns>処理結果の暗号処理画面へ返却</returns>
    ''' <remarks></remarks>
    Public Function Decrypt(ByVal bytText() As Byte, ByVal bytIV() As Byte) As String

        ' Both arguments arrive as ASCII hex text, two characters per byte, and are turned into
        ' raw bytes before use.
        Dim sAes As New System.Security.Cryptography.AesCryptoServiceProvider

        Dim bytData() As Byte

        Dim bytIVData() As Byte

        bytData = Me.hex2bin(bytText)
        bytIVData = Me.hex2bin(bytIV)

        ' Block and key sizes are both 128 bits, so the key must be exactly 16 bytes, which
        ' bytSeed has, and the IV must be 16 bytes, which is 32 hex characters.
        sAes.BlockSize = 128
        sAes.KeySize = 128

        sAes.Key = bytSeed
        sAes.IV = bytIVData

        sAes.Mode = System.Security.Cryptography.CipherMode.CBC
        sAes.Padding = System.Security.Cryptography.PaddingMode.PKCS7

        Dim crp As ICryptoTransform
        Dim bytResult() As Byte

        'Decrypt
        crp = sAes.CreateDecryptor
        ' TransformFinalBlock decrypts the whole buffer in one call and strips PKCS7 padding; a
        ' wrong key or IV usually shows up as a CryptographicException about padding.
        bytResult = crp.TransformFinalBlock(bytData, 0, bytData.Length)

        Return System.Text.Encoding.UTF8.GetString(bytResult)

    End Function

    ''' <summary>
    ''' Androidクラス用(Hex文字列をbyte値へ変換)
    ''' </summary>
    ''' <param name="bytText">入力値のbinary値</param>
    ''' <returns>処理結果の暗号処理画面へ返却</returns>
    ''' <remarks></remarks>
    Public Function hex2bin(ByVal bytText() As Byte) As Byte()

        Dim i As Integer
        ' Each output byte uses two input characters, so 6 characters give 3 bytes; CInt rounds
        ' halves to even, so 5 characters give 2 bytes and the last character is ignored.
        Dim bytBin(CInt(bytText.Length / 2) - 1) As Byte

        For i = 0 To bytBin.Length - 1
            ' Each pair is parsed as base 16, so "7F" gives 127; a pair that is not hex throws
            ' FormatException.
            bytBin(i) = Convert.ToByte(System.Text.Encoding.ASCII.GetString(bytText, i * 2, 2), 16)
        Next

        Return bytBin

    End Function

End Class
