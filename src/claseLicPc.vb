' Locates the per-PC license file, decrypts its first line with EncDecMD5 and stores the first six
' characters in mLicPc, recording any failure in a flag that bolLicPc exposes. When modCnx is 1
' the file is read from a server share named by modNomSvrSql, so claseServidor.Leer_servidor must
' fill that name first.
Imports System.IO
Imports Microsoft.Win32
Public Class claseLicPc

    Dim strFue As String

    Dim strRegistro As String
    Dim strServidor As String
    Dim bolErrorLicPc As Boolean
    Dim RegLicPc As RegistroLicPc = Nothing

    Private FuncCls As New EncDecMD5()
    Private objStreamReader As StreamReader
    Private strLinea As String
    Private objDesencriptado

    WriteOnly Property NombreServer() As String
        Set(ByVal Value As String)
            strServidor = Value
        End Set
    End Property

    ''' <summary>
    ''' Returns True when the last Leer_LicenciaPc call failed, despite the name.
    ''' </summary>
    ReadOnly Property bolLicPc() As Boolean
        Get
            Return bolErrorLicPc
        End Get
    End Property

    Sub Leer_LicenciaPc()


        Select Case modCnx
            Case 0
                ' Mid(CurDir, 1, 2) keeps only the drive letter, so a current directory of D:\App
                ' gives D:\WinLic\LicPc.key.
                strFue = Mid(CurDir, 1, 2) + "\WinLic\LicPc.key"
            Case 1
                strFue = "\\" + modNomSvrSql + "\c\WinLic\LicPc.key"
            Case 2
                strFue = Mid(CurDir, 1, 2) + "\WinLic\LicPc.key"
            Case Else
                strFue = Mid(CurDir, 1, 2) + "\WinLic\LicPc.key"
        End Select

        Try
            objStreamReader = New StreamReader(strFue)
            strLinea = objStreamReader.ReadLine()
            objDesencriptado = FuncCls.DecryptPassword(strLinea)
            strLinea = objDesencriptado.ToString()
            mLicPc = Mid(strLinea, 1, 6).Trim()
            objStreamReader.Close()
            bolErrorLicPc = False
        Catch ex As Exception
            MessageBox.Show(ex.Message.ToString() + vbCr + "LicPc.key.  Ejecute Licencia Pc en Servidor" + vbCr + "GenKey", "Acceso no autorizado...", MessageBoxButtons.OK, MessageBoxIcon.Error)
            bolErrorLicPc = True         ' Hubo un error al leer la licencia
        End Try
    End Sub


End Class
