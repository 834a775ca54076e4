Imports System.Data.SqlClient
Imports System.Reflection
Imports System.Security.Cryptography
Imports System.Text

<Assembly: CollectionBehavior(DisableTestParallelization:=True)>

' Shared steps of the tests. The program's "drive" is the first two characters of the working
' directory (/w under /work), so the tests' folders are the ones that Module1 builds from it.
Module Ayuda

    ' Writes a key file as the vendor does: the record encrypted as EncDecMD5 reads it.
    Sub EscribirLlave(ByVal strCarpeta As String, ByVal strArchivo As String, ByVal strRegistro As String)
        Using objMD5 As New MD5CryptoServiceProvider(), objDES As New TripleDESCryptoServiceProvider()
            objDES.Key = objMD5.ComputeHash(Encoding.UTF8.GetBytes(EncDecMD5.strClave))
            objDES.Mode = CipherMode.ECB
            Dim bytTexto() As Byte = Encoding.UTF8.GetBytes(strRegistro)
            File.WriteAllText(Path.Combine(strCarpeta, strArchivo), Convert.ToBase64String(objDES.CreateEncryptor().TransformFinalBlock(bytTexto, 0, bytTexto.Length)) & vbCrLf)
        End Using
    End Sub

    ' A licence record: key 1-6, company name 7-86, code 87-94.
    Function Registro(ByVal strClave As String, ByVal strEmpresa As String, ByVal strCodigo As String) As String
        Return strClave.PadRight(6) & strEmpresa.PadRight(80) & strCodigo.PadRight(8)
    End Function

    Function Invocar(ByVal objForma As Form1, ByVal strMetodo As String, ParamArray objArgs() As Object) As Object
        Return GetType(Form1).GetMethod(strMetodo, BindingFlags.NonPublic Or BindingFlags.Instance).Invoke(objForma, objArgs)
    End Function

    ' Presses a toolbar button through Form1's handler. Each dialog that opens meanwhile is handed
    ' to alVer, then closed, and its title is returned.
    Function PulsarBoton(ByVal objForma As Form1, ByVal intBoton As Integer, Optional ByVal alVer As Action(Of Form) = Nothing) As List(Of String)
        Dim lstTitulos As New List(Of String)
        Using objReloj As New Timer With {.Interval = 100}
            AddHandler objReloj.Tick,
                Sub()
                    For Each frmDialogo As Form In Application.OpenForms
                        If frmDialogo.Modal Then
                            lstTitulos.Add(frmDialogo.Text)
                            If alVer IsNot Nothing Then alVer(frmDialogo)
                            frmDialogo.Close()
                            Exit For
                        End If
                    Next
                End Sub
            objReloj.Start()
            Invocar(objForma, "tbaPrincipal_ButtonClick", objForma.tbaPrincipal, New ToolBarButtonClickEventArgs(objForma.tbaPrincipal.Buttons(intBoton)))
        End Using
        Return lstTitulos
    End Function

    ' Rows of SegLicencias as "key|name", read back from the SQL Server stand-in.
    Function LeerSegLicencias() As List(Of String)
        Dim lstFilas As New List(Of String)
        Using cnn As New SqlConnection(modstrCnnBDSEG)
            cnn.Open()
            Using rdr As SqlDataReader = New SqlCommand("SELECT SegLicencias_ClaveLicencia, SegLicencias_NombreFiscal FROM SegLicencias ORDER BY SegLicencias_ClaveLicencia", cnn).ExecuteReader()
                While rdr.Read()
                    lstFilas.Add(rdr.GetString(0) & "|" & rdr.GetString(1))
                End While
            End Using
        End Using
        Return lstFilas
    End Function
End Module
