Imports System.IO
Public Class claseInstalarSS

    Private FuncCls As New EncDecMD5()
    Private objStreamReader As StreamReader
    Private strLinea As String
    Private strPF As String

    ''' <summary>
    ''' Reads ss.dat from the folder that Form1_Load checks. Its decrypted line is fixed-width:
    ''' eight 8-character passwords (usuario, documentos, software, utilerías, SQL, base de datos,
    ''' servidor, licencias) at 1 to 57, then the date at 65. With no readable file all stay "".
    ''' </summary>
    Sub Instalar_PswSS()
        mPswUsr = "" : mPswDoc = "" : mPswSft = "" : mPswUti = "" : mPswSql = ""
        mPswBd = "" : mPswSrv = "" : mPswLic = "" : mFecVal = ""
        If Environment.GetEnvironmentVariable("processor_architecture") = "AMD64" Then
            strPF = Environment.GetEnvironmentVariable("programfiles(x86)")
        Else
            strPF = Environment.GetEnvironmentVariable("programfiles")
        End If
        Try
            objStreamReader = New StreamReader(strPF & "\Utilerias Vexalia\Utilerias de Base de Datos SQL\ss.dat")
            strLinea = FuncCls.DecryptPassword(objStreamReader.ReadLine())
            objStreamReader.Close()
            mPswUsr = Mid(strLinea, 1, 8).Trim()
            mPswDoc = Mid(strLinea, 9, 8).Trim()
            mPswSft = Mid(strLinea, 17, 8).Trim()
            mPswUti = Mid(strLinea, 25, 8).Trim()
            mPswSql = Mid(strLinea, 33, 8).Trim()
            mPswBd = Mid(strLinea, 41, 8).Trim()
            mPswSrv = Mid(strLinea, 49, 8).Trim()
            mPswLic = Mid(strLinea, 57, 8).Trim()
            mFecVal = Mid(strLinea, 65, 10).Trim()
        Catch ex As Exception
            If objStreamReader IsNot Nothing Then objStreamReader.Close()
        End Try
    End Sub
End Class
