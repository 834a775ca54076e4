Public Class frmSS_ConecSql

    Public Sub New()
        MyBase.New()

        'El Diseñador de Windows Forms requiere esta llamada.
        InitializeComponent()

        'Agregar cualquier inicialización después de la llamada a InitializeComponent()

    End Sub

    ''' <summary>
    ''' DoEvents paints the message before the caller's blocking work continues.
    ''' </summary>
    Public Overloads Sub Show(ByVal Message As String)
        lblStatus.Text = Message
        MyBase.Show()
        Application.DoEvents()
    End Sub
End Class
