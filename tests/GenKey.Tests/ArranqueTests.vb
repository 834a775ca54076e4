Imports System.Drawing

Public Class ArranqueTests

    <Fact>
    Public Sub Boton1_AbreInformacion_ConSusTextosYElLogo()
        Directory.CreateDirectory(modPathImag)
        Using bmpLogo As New Bitmap(20, 10), objArchivo As FileStream = File.Create(modPathImag & "\Vexalia1x.png")
            bmpLogo.Save(objArchivo, Imaging.ImageFormat.Png)
        End Using
        modLogoChico = modPathImag & "\" & "Vexalia1x.png"
        Dim strTextos As String = Nothing
        Dim imgLogo As Image = Nothing

        PulsarBoton(New Form1(), 1,
            Sub(frmDialogo)
                Dim frmInfo As frmKey_Informacion = CType(frmDialogo, frmKey_Informacion)
                strTextos = String.Join("/", frmInfo.Label1.Text, frmInfo.Label2.Text, frmInfo.Label3.Text, frmInfo.Label4.Text, frmInfo.Label5.Text, frmInfo.Label6.Text)
                imgLogo = frmInfo.PicLogo.Image
            End Sub)

        Assert.Equal("SISTEMA MULTIEMPRESAS/Este proceso, lee las licencias SSnnnnnn.key, /autorizadas por Contoso, y las dá de alta en la /base de datos de Seguridad./Este proceso debe ejecutarse, cada vez que se /agreguen mas empresas.", strTextos)
        Assert.Equal(New Size(20, 10), imgLogo.Size)
    End Sub

    <Fact>
    Public Sub InstalarPswSS_SinSsDat_DejaVaciaLaClaveDeUsuario()
        mPswUsr = "previa"
        Dim claInstSS As New claseInstalarSS()
        claInstSS.Instalar_PswSS()
        Assert.Equal("", mPswUsr)
    End Sub

    <Fact>
    Public Sub DecryptPassword_DevuelveElTextoCifrado()
        Dim strCarpeta As String = Path.GetTempPath()
        EscribirLlave(strCarpeta, "genkey-test.key", "Compañía O'Neil")
        Dim strLinea As String = File.ReadAllLines(Path.Combine(strCarpeta, "genkey-test.key"))(0)
        Assert.Equal("Compañía O'Neil", New EncDecMD5().DecryptPassword(strLinea))
    End Sub
End Class
