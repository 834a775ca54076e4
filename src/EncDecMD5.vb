Imports System.Security.Cryptography
Imports System.Text
''' <summary>
''' Key files (LicSvr.key, LicPc.key, ss.dat, SSnnnnnn.key) hold one Base64 line, TripleDES (ECB)
''' keyed by the MD5 hash of strClave.
''' </summary>
Public Class EncDecMD5

    Friend Const strClave As String = "GenKey EncDecMD5"

    Public Function DecryptPassword(ByVal strTexto As String) As String
        Using objMD5 As New MD5CryptoServiceProvider(), objDES As New TripleDESCryptoServiceProvider()
            objDES.Key = objMD5.ComputeHash(Encoding.UTF8.GetBytes(strClave))
            objDES.Mode = CipherMode.ECB
            Dim bytTexto() As Byte = Convert.FromBase64String(strTexto)
            Return Encoding.UTF8.GetString(objDES.CreateDecryptor().TransformFinalBlock(bytTexto, 0, bytTexto.Length))
        End Using
    End Function
End Class
