Imports System.IO
'starndard klasse
Imports System.Text
Imports System.Security.Cryptography
Module modCrypt

    ''' <summary>
    ''' Despite its name this decrypts: it Base64-decodes the input, takes the first 16 bytes as the
    ''' IV and decrypts the rest; empty input returns empty, and any error is shown and yields an
    ''' empty string.
    ''' </summary>
    Public Function PassWordEnCrypt(ByVal PassCrypted As String) As String

        Try
            If PassCrypted = String.Empty Then
                Return String.Empty
            End If
            Dim rm As New RijndaelManaged()
            Dim AKeyLngth As Integer = 16
            Dim md5 As New MD5CryptoServiceProvider()
            ' The key is the 16-byte MD5 hash of a fixed string, so PassWordCrypt and this
            ' function share it.
            Dim hash As Byte() = md5.ComputeHash(Encoding.UTF8.GetBytes("cimb"))
            md5.Clear()

            Dim outBytes As Byte() = Convert.FromBase64String(PassCrypted)
            Dim ms As New MemoryStream(outBytes)
            Dim iv As Byte() = New Byte(AKeyLngth - 1) {}
            ms.Read(iv, 0, AKeyLngth)
            rm.IV = iv
            rm.Key = hash
            Dim crst As New CryptoStream(ms, rm.CreateDecryptor(), CryptoStreamMode.Read)
            ' VB array bounds are inclusive, so the buffer holds ciphertext length plus one bytes;
            ' padding makes the plaintext shorter than the ciphertext.
            Dim decrypted As Byte() = New Byte(ms.Length - AKeyLngth) {}
            Dim realLength As Integer = crst.Read(decrypted, 0, decrypted.Length)
            Dim retVal As String = Encoding.UTF8.GetString(decrypted, 0, realLength)
            crst.Close()
            rm.Clear()
            Return retVal
        Catch ex As Exception
            MessageBox.Show(ex.ToString, "Error", MessageBoxButtons.OK, MessageBoxIcon.Error)
            Return String.Empty
        End Try

    End Function
    ''' <summary>
    ''' Encrypts with a fresh random IV on each call, writing the IV then the ciphertext and
    ''' returning both as Base64, the layout PassWordEnCrypt reads back.
    ''' </summary>
    Public Function PassWordCrypt(ByVal PassEnCrypted As String) As String
        Dim retVal As String = ""
        Dim rm As New RijndaelManaged()
        Dim md5 As New MD5CryptoServiceProvider()
        Dim hash As Byte() = md5.ComputeHash(Encoding.UTF8.GetBytes("cimb"))
        md5.Clear()
        rm.Key = hash
        rm.GenerateIV()

        Dim iv As Byte() = rm.IV
        Dim ms As New MemoryStream()
        ms.Write(iv, 0, iv.Length)
        Dim crst As New CryptoStream(ms, rm.CreateEncryptor(), CryptoStreamMode.Write)
        Dim data As Byte() = Encoding.UTF8.GetBytes(PassEnCrypted)
        crst.Write(data, 0, data.Length)
        crst.FlushFinalBlock()

        Dim outBytes As Byte() = ms.ToArray()
        retVal = Convert.ToBase64String(outBytes)

        crst.Close()
        rm.Clear()

        Return retVal
    End Function
End Module
