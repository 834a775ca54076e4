''' <summary>
''' Shows an information screen: on load it asks claseExhibeLogo for the logo, displays that image,
''' then fills six labels with fixed text explaining that the license-loading process must be rerun
''' whenever companies are added.
''' </summary>
Public Class frmKey_Informacion

    Public Sub New()
        MyBase.New()

        'El Diseñador de Windows Forms requiere esta llamada.
        InitializeComponent()

        'Agregar cualquier inicialización después de la llamada a InitializeComponent()

    End Sub

    Dim claExhibeLogo As New claseExhibeLogo
    Private Sub frmKey_Informacion_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        claExhibeLogo.clase_ExhibeLogo()
        PicLogo.Image = claExhibeLogo.clase_imgLogo
        Asigna_Texto()
    End Sub
    Private Sub Asigna_Texto()
        Label1.Text = "SISTEMA MULTIEMPRESAS"
        Label2.Text = "Este proceso, lee las licencias SSnnnnnn.key, "
        Label3.Text = "autorizadas por Contoso, y las dá de alta en la "
        Label4.Text = "base de datos de Seguridad."
        Label5.Text = "Este proceso debe ejecutarse, cada vez que se "
        Label6.Text = "agreguen mas empresas."
    End Sub
End Class
