Imports System.Reflection

' Start (toolbar button 3) against the SQL Server stand-in, which must be listening on port 1433.
Public Class ProcesoTests

    Private lstDialogos As List(Of String)
    ' The licence folder that Start enumerates in Local mode.
    Private strCarpetaLics As String = Mid(CurDir(), 1, 2) & "\VexaliaLics"

    Public Sub New()
        modSvrSql = "localhost"
        modPswSql = ""
        modstrBDSEG = "BDSeg"
        modstrCnnBDSEG = "Data Source=" & modSvrSql & ";User ID=sa;" & "Password=" & modPswSql & ";" & "Initial Catalog=" & modstrBDSEG
        modCnx = eNumNivelConexion.enLocal
    End Sub

    ' Lays the key files in a new licence folder, presses Start on a new Form1 and gives the form;
    ' lstDialogos keeps the titles of the dialogs that Start showed.
    Private Function Iniciar(ByVal strCarpeta As String, ParamArray strLlaves() As String) As Form1
        If Directory.Exists(strCarpeta) Then Directory.Delete(strCarpeta, True)
        Directory.CreateDirectory(strCarpeta)
        For i As Integer = 0 To strLlaves.Length - 1 Step 2
            EscribirLlave(strCarpeta, strLlaves(i), strLlaves(i + 1))
        Next
        LeerSegLicencias() ' fails here, not in a dialog, when the stand-in is not listening
        Dim frmPrincipal As New Form1()
        lstDialogos = PulsarBoton(frmPrincipal, 3)
        Return frmPrincipal
    End Function

    <Fact>
    Public Sub Iniciar_RegistraCadaLicencia_YBorraLaMalNombrada()
        Dim frmPrincipal As Form1 = Iniciar(strCarpetaLics,
            "SS000001.key", Registro("000001", "Uno SA", "C1"),
            "SS000002.key", Registro("000002", "Dos SA", "C2"),
            "SSabc.key", Registro("000009", "Mal nombrada", "C9"))

        Assert.Empty(lstDialogos)
        Assert.Equal({"000001|Uno SA", "000002|Dos SA"}, LeerSegLicencias())
        Assert.False(File.Exists(strCarpetaLics & "\SSabc.key"))
        Assert.Equal("Fin de proceso...", frmPrincipal.lblFinProceso.Text)
        Assert.False(frmPrincipal.tbaPrincipal.Buttons(3).Enabled)
    End Sub

    ' Mono's Dir finds nothing under a "\\server\share" pattern, so the share's key is read directly.
    <Fact>
    Public Sub LeerLicenciaSS_EnRed_LeeLaCarpetaDelServidor()
        modCnx = eNumNivelConexion.enRed
        modNomSvrSql = "genkeysrv"
        Directory.CreateDirectory("/genkeysrv/c/VexaliaLics")
        EscribirLlave("/genkeysrv/c/VexaliaLics", "SS000003.key", Registro("000003", "Red SA", "C3"))
        Dim frmPrincipal As New Form1()
        GetType(Form1).GetField("strDir", BindingFlags.NonPublic Or BindingFlags.Instance).SetValue(frmPrincipal, "SS000003.key")
        Invocar(frmPrincipal, "Leer_LicenciaSS")
        Assert.Equal("Red SA", GetType(Form1).GetField("strEmp", BindingFlags.NonPublic Or BindingFlags.Instance).GetValue(frmPrincipal))
    End Sub

    <Fact>
    Public Sub Iniciar_LlaveRepetida_SeActualizaSinDuplicarse()
        Iniciar(strCarpetaLics,
            "SS000004.key", Registro("000004", "Primera SA", "C4"),
            "SS000005.key", Registro("000004", "Segunda SA", "C5"))
        Dim lstFilas As List(Of String) = LeerSegLicencias()
        Assert.Single(lstFilas)
        Assert.Contains(lstFilas(0), {"000004|Primera SA", "000004|Segunda SA"})
    End Sub

    <Fact>
    Public Sub Iniciar_NombreConApostrofo_SeGuardaTalCual()
        Iniciar(strCarpetaLics, "SS000006.key", Registro("000006", "O'Neil SA", "C6"))
        Assert.Equal({"000006|O'Neil SA"}, LeerSegLicencias())
    End Sub

    <Fact>
    Public Sub Iniciar_LicenciaSinEmpresa_SeReportaDanadaYNoSeGraba()
        Iniciar(strCarpetaLics,
            "SS000007.key", Registro("000007", "", "C7"),
            "SS000008.key", Registro("000008", "Ocho SA", "C8"))
        Assert.Equal({"Error en licencia"}, lstDialogos)
        Assert.Equal({"000008|Ocho SA"}, LeerSegLicencias())
    End Sub

    <Fact>
    Public Sub AsignaModCnx_CadaCodigoDeAccesoDaSuModo()
        Dim frmPrincipal As New Form1()
        For Each objCaso In {({"010010", "0"}), ({"010110", "1"}), ({"011010", "2"}), ({"999999", "0"})}
            modAccBd = objCaso(0)
            Invocar(frmPrincipal, "Asigna_modCnx")
            Assert.Equal(objCaso(1), modCnx)
        Next
    End Sub
End Class
