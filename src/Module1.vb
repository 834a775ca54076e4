' Keeps program-wide settings as public module members that any form or class in the project can
' read or change: folder paths, SQL server and password strings, connection and logo values, and
' structures for license, per-PC license and server records. The four paths are computed once,
' when the module is initialized, from the current directory's drive at that moment, so a later
' change of working directory does not move them.
Option Strict Off
Option Explicit On 
Module Module1

    Public intLongReg As Integer = 1024
    ''' <summary>
    ''' Mid$ keeps the first two characters of CurDir, the drive letter and colon; with a current
    ''' directory of D:\App this yields D:\ followed by the fixed folder.
    ''' </summary>
    Public modPathImag As String = Mid$(CurDir(), 1, 2) & "\ContosoDocs\Imag"
    Public modPathPdf As String = Mid$(CurDir(), 1, 2) & "\ContosoDocs\Pdf"
    Public modPathPps As String = Mid$(CurDir(), 1, 2) & "\ContosoDocs\Pps"
    Public modPathLics As String = Mid$(CurDir(), 1, 2) & "\VexaliaLics"

    Public modSvrSql As String
    Public modNomSvrSql As String
    Public modSvrSS As String
    Public modPswSql As String
    Public mLicPc As String
    Public Structure RegistroLicPc
        Dim RegLicPc As String
    End Structure
    ' Registro de la licencia
    Public Structure RegistroLicencia
        ''' <summary>
        ''' Dim inside a Structure declares a Public field, so every member is open to any code.
        ''' </summary>
        Dim Licencia As String
        Dim NombreFiscal As String
        Dim Codigo As String
        Dim Clave As String
        Dim Autorizaciones As String
        Dim StatusPrueba As String
        Dim FechaPrueba As String
        Dim NumeroAut As String
        Dim NumeroSta As String
        Dim NumRemAut As String   ' No. de Remisor de la Autorización de Emisión
        Dim LicPc As String
        Dim Cnx As String
        Dim ValidBin As String

    End Structure
    ' Registro del servidor SQL
    Public Structure RegistroServidor
        Dim RegistroSql As String
    End Structure


    Public modstrBDSEG As String
    Public modstrCnnBDSEG As String
    Public modAccBd As String
    Public modAccBD2 As String
    Public modCnx As String
    Public modLogoSierra As String
    Public modLogoGrande As String
    Public modLogoChico As String
    Public modLogoSolo As String
    Public mSvr As String
    Public mPswUsr As String
    Public mPswDoc As String
    Public mPswSft As String
    Public mPswUti As String
    Public mPswSql As String
    Public mPswBd As String
    Public mPswSrv As String
    Public mPswLic As String
    Public mFecVal As String
    Public mPathUrl As String
    Public mstrUrl As String
    Public mstrPathSvrSqlSft As String
    Public mBolErrorSS As String
End Module
