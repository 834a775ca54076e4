' Reads the server license file from the current drive, decrypts its first line and splits it into
' fixed-width fields kept in the shared mod variables. It also derives the bare host name that
' claseLicPc needs for its network path.
Imports System.IO
Imports Microsoft.Win32
Public Class claseServidor

    Dim strRegistro As String
    Dim strServidor As String
    Dim strFue As String
    Dim RegSvr As RegistroServidor = Nothing
    Dim strSvr As String = Mid(CurDir, 1, 2) + "\WinLic\LicSvr.key"
    Dim BolErrorSvr As Boolean
    Dim intI As Integer ' variable de trabajo

    Private FuncCls As New EncDecMD5()
    Private objStreamReader As StreamReader
    Private strLinea As String
    Private objDesencriptado


    Public ReadOnly Property bolValidaSvr() As Boolean
        Get
            Return BolErrorSvr
        End Get
    End Property

    Sub Leer_servidor()

        strSvr = Mid(CurDir, 1, 2) + "\WinLic\LicSvr.key"
        ' Fields are blanked first, so a failed read leaves them empty instead of holding values
        ' from an earlier call.
        modSvrSql = ""
        modPswSql = ""
        modAccBd = ""
        modAccBD2 = ""
        modNomSvrSql = ""
        Try
            objStreamReader = New StreamReader(strSvr)
            strLinea = objStreamReader.ReadLine()
            objDesencriptado = FuncCls.DecryptPassword(strLinea)
            strLinea = objDesencriptado.ToString()
            ' Layout is columns 1-50 server, 51-58 password, 59-64 and 65-70 database fields; Mid
            ' returns empty text for columns past the end of a short line.
            modSvrSql = Mid(strLinea, 1, 50).Trim()
            modPswSql = Mid(strLinea, 51, 8).Trim()
            modPswSql = mPswSql
            modAccBd = Mid(strLinea, 59, 6).Trim()
            modAccBD2 = Mid(strLinea, 65, 6).Trim()
            modNomSvrSql = modSvrSql
            ' For SRV01\SQLEXPRESS the loop stops at column 6 and keeps SRV01; a name without a
            ' backslash is kept whole.
            For intI = 1 To Len(modNomSvrSql)
                If Mid(modNomSvrSql, intI, 1) = "\" Then
                    modNomSvrSql = Mid(modNomSvrSql, 1, intI - 1) 'Obtengo el nombre del servidor SOLO
                    Exit For
                End If
            Next
            objStreamReader.Close()
        Catch ex As Exception
            If objStreamReader IsNot Nothing Then objStreamReader.Close()
        End Try
    End Sub



End Class
