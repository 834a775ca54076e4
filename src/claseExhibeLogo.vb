Imports System.IO
Public Class claseExhibeLogo

    Private imgLogo As Image

    ReadOnly Property clase_imgLogo() As Image
        Get
            Return imgLogo
        End Get
    End Property

    ''' <summary>
    ''' Loads modLogoChico through a stream, since Image.FromFile ignores MONO_IOMAP. A missing file
    ''' leaves Nothing.
    ''' </summary>
    Sub clase_ExhibeLogo()
        imgLogo = Nothing
        If File.Exists(modLogoChico) Then
            imgLogo = Image.FromStream(New MemoryStream(File.ReadAllBytes(modLogoChico)))
        End If
    End Sub
End Class
