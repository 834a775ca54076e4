' A Windows form syncs license key files into the SegLicencias table of the BDSeg database. On
' load it checks for a second running copy, resolves paths and the server name, checks ss.dat and
' the system clock, builds the connection string and tests it. The toolbar's process button then
' empties SegLicencias, deletes SS*.key files without the expected name length, and, for each
' remaining file, decrypts its first line and inserts or updates a row. Form fields carry state
' between steps (the folder pattern, current file name, parsed fields, existence flag), so
' Iniciar_proceso's call order must be kept.
#Region " Imports "

Option Explicit On

Imports System.Data.SqlClient
Imports System.IO

#End Region

Public Class Form1
    Inherits System.Windows.Forms.Form

#Region " Windows Form Designer generated code "

    Public Sub New()
        MyBase.New()

        'This call is required by the Windows Form Designer.
        InitializeComponent()

        'Add any initialization after the InitializeComponent() call

    End Sub

#End Region

    Private frmMsgConecSql As New frmSS_ConecSql
    Private claExhibeLogo As New claseExhibeLogo
    Private frmInformacion As New frmKey_Informacion
    Private claServidor As New claseServidor
    Private claLicPc As New claseLicPc
    ''' <summary>
    ''' cnnBDSeg carries the INSERT/UPDATE statements and cnnBDSeg2 the SELECT reader. A
    ''' SqlConnection allows only one open reader at a time, so a write never runs on the connection
    ''' holding that reader.
    ''' </summary>
    Private cnnBDSeg As New SqlClient.SqlConnection
    Private cnnBDSeg2 As New SqlClient.SqlConnection
    Private dapLicencias As New SqlClient.SqlDataAdapter
    Private dasLicencias As New DataSet
    Private cmdLicencias As New SqlCommand
    Private darLicencias As SqlDataReader
    Private strDatos As String
    Private cmdDatos As New SqlCommand
    Private strLicencias As String
    Private strLicencia As String
    Private strLicenciaSS As String
    Private bolError As Boolean
    Private bolExisteLicencia As Boolean
    Private strDir As String
    ''' <summary>
    ''' strLic, strEmp and strCod hold the fields parsed by Leer_LicenciaSS until Grabar_LicenciaSS
    ''' writes them.
    ''' </summary>
    Private strLic As String, strEmp As String, strCod As String
    Private strEmpresa As String
    Private strCodigo As String
    Private intMax As Integer
    Private strNomSvr As String
    Private strSqlServer As String
    ''' <summary>
    ''' Mid(CurDir(), 1, 2) keeps the drive of the current directory: "C:\App\Bin" gives "C:".
    ''' </summary>
    Private strPathDocs As String = Mid(CurDir(), 1, 2) & "\VexaliaDocs"
    Private strDirUti As String = "\Utilerias Vexalia\Utilerias de Base de Datos SQL\"
    Private strPathLicSierraLics As String
    Private FuncCls As New EncDecMD5
    Private claInstSS As New claseInstalarSS
    Private claInstServSie As New claseInstServSierra

    ''' <summary>
    ''' Each failed check shows a message, closes the form and exits, so later steps run only after
    ''' every earlier check passes.
    ''' </summary>
    Private Sub Form1_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        ' The single-instance check is skipped when the text file exists. Otherwise a count above
        ' 1 means another process with this name is already running.
        If Not File.Exists(strPathDocs & "\vexalia.txt") Then
            If System.Diagnostics.Process.GetProcessesByName(System.Diagnostics.Process.GetCurrentProcess.ProcessName).Length > 1 Then
                Beep()
                MessageBox.Show("Este sistema ya está en ejecución...", "Generar MultiEmpresas", MessageBoxButtons.OK, MessageBoxIcon.Error)
                Me.Close()
                Exit Sub
            End If
        End If

        ' strPF picks the x86 Program Files folder when the variable reads AMD64. It later locates
        ' ss.dat.
        strPF = Environment.GetEnvironmentVariable("processor_architecture")
        If strPF = "AMD64" Then
            strPF = Environment.GetEnvironmentVariable("programfiles(x86)")
        Else
            strPF = Environment.GetEnvironmentVariable("programfiles")
        End If

        claInstServSie.Instalar_ServicioSierra()

        ' The trimmed first line of SqlServer.txt becomes mSvr. A read error leaves it empty, and
        ' a missing file uses a fixed host.
        strSqlServer = Mid(CurDir(), 1, 2) & "\VexaliaDocs\SqlServer.txt"
        If System.IO.File.Exists(strSqlServer) Then
            FileOpen(1, strSqlServer, OpenMode.Input)
            Try
                strLinea = LineInput(1)
                mSvr = strLinea.Trim
            Catch ex As Exception
                mSvr = ""
            End Try
            FileClose(1)
        Else
            mSvr = "licserver.example"
        End If
        mPathUrl = "http://" & mSvr

        claInstSS.Instalar_PswSS()
        strPathSsDat = strPF & strDirUti & "ss.dat"
        If Not File.Exists(strPathSsDat) Then
            Beep()
            MessageBox.Show("No localizó el archivo ss.dat" & _
                "" & Chr(13) & "Comuniquese a Vexalia...", "No autorizado", MessageBoxButtons.OK, MessageBoxIcon.Error)
            Me.Close()
            Exit Sub
        End If
        ' The same message appears when ss.dat exists but mPswUsr is still empty after
        ' Instalar_PswSS.
        If mPswUsr = "" Then
            Beep()
            MessageBox.Show("No localizó el archivo ss.dat" & _
                "" & Chr(13) & "Comuniquese a Vexalia...", "No autorizado", MessageBoxButtons.OK, MessageBoxIcon.Error)
            Me.Close()
            Exit Sub
        End If

        ' An unparseable mFecVal falls back to today, which passes the check. Only a stored date
        ' later than today rejects the run.
        Dim dtFecVal As Date
        Try
            dtFecVal = CDate(mFecVal)
        Catch ex As Exception
            dtFecVal = Today.Date
        End Try

        If Today.Date < dtFecVal Then
            Beep()
            MessageBox.Show("La fecha de su computadora es incorrecta..." & _
                "" & Chr(13) & "Comuniquese a Vexalia...", "No autorizado", MessageBoxButtons.OK, MessageBoxIcon.Error)
            Me.Close()
            Exit Sub
        End If

        ' Define_conexion must run before PruebaConexion_BDSeg, because it builds modstrCnnBDSEG
        ' and sets modCnx.
        Define_conexion()
        claLicPc.Leer_LicenciaPc()
        sbaPrincipal.Panels(3).Text = mLicPc

        Carga_ParametrosImagenes()
        claExhibeLogo.clase_ExhibeLogo()

        frmMsgConecSql.Show("Conectando a servidor SQL")
        ' A non-empty result is the error text from a failed open.
        If PruebaConexion_BDSeg() <> "" Then
            frmMsgConecSql.Close()
            Me.Close()
            Exit Sub
        End If
        frmMsgConecSql.Close()

        ' In Internet mode, button 3 (which starts Iniciar_proceso) is disabled.
        If modCnx = eNumNivelConexion.enInternet Then
            tbaPrincipal.Buttons.Item(3).Enabled = False
            lblMsg.Visible = True
        End If

        Me.lblFinProceso.Text = ""
    End Sub

    Private Sub tbaPrincipal_ButtonClick(ByVal sender As Object, ByVal e As System.Windows.Forms.ToolBarButtonClickEventArgs) Handles tbaPrincipal.ButtonClick
        ' Button 1 opens the information dialog and button 3 runs the sync. Other indexes do
        ' nothing.
        Select Case tbaPrincipal.Buttons.IndexOf(e.Button)
            Case 1
                frmInformacion.ShowDialog()
            Case 3
                Iniciar_proceso()
        End Select
    End Sub

    ''' <summary>
    ''' intMax 10 gives a provisional bar for Borra_licencias' single step. After the cleanup,
    ''' Calcular_NumeroLicencias recounts the files and the bar is reset to one step per file.
    ''' Borra_licencias opens and closes cnnBDSeg through Actualiza_Datos, so it must run before
    ''' cnnBDSeg is opened here. Both connections stay open for the whole loop because
    ''' Actualiza_Datos2 and the lookup do not open them.
    ''' </summary>
    Private Sub Iniciar_proceso()
        intMax = 10
        Parametros_ProgressBar()
        Borra_licencias()
        Borrar_Keys_SinEstructura()
        Calcular_NumeroLicencias()
        Parametros_ProgressBar()

        cnnBDSeg.ConnectionString = modstrCnnBDSEG
        cnnBDSeg.Open()

        cnnBDSeg2.ConnectionString = modstrCnnBDSEG
        cnnBDSeg2.Open()

        Proceso_AltaLicencias()

        cnnBDSeg.Close()
        cmdDatos.Dispose()

        cnnBDSeg2.Close()
        cnnBDSeg2.Dispose()

        Me.lblFinProceso.Text = "Fin de proceso..."
        ' Disabling the button limits the sync to one run per session.
        tbaPrincipal.Buttons.Item(3).Enabled = False
        Beep()
    End Sub

    ''' <summary>
    ''' Sets strPathLicSierraLics and the SS*.key pattern used by the later enumerations. In Red
    ''' mode the folder is a share on modNomSvrSql; every other mode uses the current drive. A name
    ''' such as "SS123456.key" (12 characters) is kept, while "SS12345.key" (11) is deleted.
    ''' </summary>
    Private Sub Borrar_Keys_SinEstructura()
        Select Case modCnx
            Case eNumNivelConexion.enLocal, eNumNivelConexion.enInternet
                strPathLicSierraLics = Mid(CurDir(), 1, 2) & "\VexaliaLics"
                strLicenciaSS = strPathLicSierraLics & "\SS*" & ".key"
            Case eNumNivelConexion.enRed
                strPathLicSierraLics = "\\" & modNomSvrSql & "\c\VexaliaLics"
                strLicenciaSS = strPathLicSierraLics & "\SS*" & ".key"
            Case Else
                strPathLicSierraLics = Mid(CurDir(), 1, 2) & "\VexaliaLics"
                strLicenciaSS = strPathLicSierraLics & "\SS*" & ".key"
        End Select

        Try
            strLicencia = strPathLicSierraLics & "\SS*" & ".key"
            strLic = Dir(strLicencia)
            If Len(strLic) <> 12 Then
                Try
                    ' Kill errors are swallowed, so one undeletable file does not stop the scan.
                    Kill(strPathLicSierraLics & "\" & strLic)
                Catch ex As Exception
                End Try
            End If

            Try
                Do
                    ' Dir() with no argument continues the last pattern's enumeration, so nothing
                    ' inside the loop may start a new Dir search.
                    strLic = Dir()
                    If strLic = "" Then
                        Exit Do
                    Else
                        If Len(strLic) <> 12 Then
                            Try
                                Kill(strPathLicSierraLics & "\" & strLic)
                            Catch ex As Exception
                            End Try
                        End If
                    End If
                Loop Until strLic = ""
            Catch ex As Exception
            End Try

        Catch ex As Exception
        End Try
    End Sub

    ''' <summary>
    ''' strDir carries each file name to Leer_LicenciaSS, and each processed file advances the bar
    ''' by one step.
    ''' </summary>
    Private Sub Proceso_AltaLicencias()
        strDir = Dir(strLicenciaSS)
        If Len(strDir) <> 0 Then
            Alta_LicenciaSS()
            PBar1.PerformStep()
            Do
                strDir = Dir()
                If strDir = "" Then
                    Exit Do
                Else
                    Alta_LicenciaSS()
                    PBar1.PerformStep()
                End If
            Loop Until strDir = ""
        End If
    End Sub

    Private Sub Alta_LicenciaSS()
        Leer_LicenciaSS()

        ' A damaged file is reported and skipped without touching the table.
        If bolError Then
            MessageBox.Show("La licencia " & strLic & " está dañada." & _
                            Chr(13) & "Solicite una nueva a Sistemas Vexalia.", "Error en licencia", MessageBoxButtons.OK, MessageBoxIcon.Error)
            Exit Sub
        End If

        Try
            strLicencias = "SELECT * FROM SegLicencias WHERE SegLicencias_ClaveLicencia = " & PreparaStr(strLic)
            cmdLicencias = New SqlCommand(strLicencias, cnnBDSeg2)
            dapLicencias.SelectCommand = New SqlCommand(strLicencias, cnnBDSeg2)
            ' HasRows decides between UPDATE and INSERT in Grabar_LicenciaSS.
            darLicencias = cmdLicencias.ExecuteReader()
            If darLicencias.HasRows Then
                bolExisteLicencia = True
            Else
                bolExisteLicencia = False
            End If

        Catch ex As Exception
            MessageBox.Show(ex.Message, "Error", MessageBoxButtons.OK, MessageBoxIcon.Error)
        Finally
            dasLicencias.Dispose()
            dapLicencias.Dispose()
            ' The reader is closed here so cnnBDSeg2 is free for the next file's SELECT.
            darLicencias.Close()
        End Try
        Grabar_LicenciaSS()
    End Sub

    ''' <summary>
    ''' The SQL runs through strDatos in Actualiza_Datos2 on the already open cnnBDSeg. The adapter
    ''' commands assigned here are not executed. On insert, the fourth column gets NULL, because
    ''' PreparaStr("") returns NULL.
    ''' </summary>
    Private Sub Grabar_LicenciaSS()
        If bolExisteLicencia Then
            strLicencias = "UPDATE SegLicencias SET SegLicencias_NombreFiscal = " & PreparaStr(strEmp) _
                           & " ,SegLicencias_Codigo = " & PreparaStr(strCod) & " WHERE SegLicencias_ClaveLicencia = " & PreparaStr(strLic)

            dapLicencias.UpdateCommand = New SqlCommand(strLicencias, cnnBDSeg)
            strDatos = strLicencias
            Actualiza_Datos2()
        Else
            strLicencias = "INSERT INTO SegLicencias VALUES (" & PreparaStr(strLic) & "," & PreparaStr(strEmp) _
                            & "," & PreparaStr(strCod) & "," & PreparaStr("") & ")"

            dapLicencias.InsertCommand = New SqlCommand(strLicencias, cnnBDSeg)
            strDatos = strLicencias
            Actualiza_Datos2()
        End If
        dapLicencias.Dispose()
    End Sub

    Private Sub Borra_licencias()
        Try
            ' Removing every row first means keys no longer present on disk do not survive the
            ' reload.
            strLicencias = "DELETE SegLicencias"
            dapLicencias.DeleteCommand = New SqlCommand(strLicencias, cnnBDSeg)
            strDatos = strLicencias
            Actualiza_Datos()
        Catch ex As Exception
            MessageBox.Show("Error al borrar:" & Err.Number & " " & Err.Description, "Error", MessageBoxButtons.OK, MessageBoxIcon.Error)
        Finally
            dapLicencias.Dispose()
        End Try
        PBar1.PerformStep()
    End Sub

    ''' <summary>
    ''' The first line is decrypted and split by position: characters 1–6 are the license, 7–86 the
    ''' name and 87–94 the code, each trimmed. Mid past the end of a short line returns an empty
    ''' string, so truncated content also sets bolError.
    ''' </summary>
    Private Sub Leer_LicenciaSS()
        Select Case modCnx
            Case eNumNivelConexion.enLocal
                strLicencia = modPathLics & "\" & strDir
            Case eNumNivelConexion.enRed
                strLicencia = "\\" & modNomSvrSql & "\c\VexaliaLics\" & strDir
            Case eNumNivelConexion.enInternet
                strLicencia = modPathLics & "\" & strDir
            Case Else
                strLicencia = modPathLics & "\" & strDir
        End Select
        Try
            objStreamReader = New StreamReader(strLicencia)
            strLinea = objStreamReader.ReadLine()
            strLinea = FuncCls.DecryptPassword(strLinea)
            strLic = Mid(strLinea, 1, 6).Trim()
            strEmp = Mid(strLinea, 7, 80).Trim()
            strCod = Mid(strLinea, 87, 8).Trim()

            objStreamReader.Close()

            If Len(strLic) = 0 Then
                bolError = True
                Exit Sub
            End If
            If Len(strEmp) = 0 Then
                bolError = True
                Exit Sub
            End If
            If Len(strCod) = 0 Then
                bolError = True
                Exit Sub
            End If

            bolError = False

        Catch ex As Exception
            MessageBox.Show(ex.Message & _
                Chr(13) & "LicPc.key.  Ejecute Licencia Pc en Servidor" & _
                Chr(13) & "GenKey", "Acceso no autorizado...", MessageBoxButtons.OK, MessageBoxIcon.Error)
            bolError = True
            Exit Sub
        End Try
    End Sub

    ''' <summary>
    ''' Opens and closes its own connection for one statement. It is used only before
    ''' Iniciar_proceso opens cnnBDSeg.
    ''' </summary>
    Private Sub Actualiza_Datos()
        Try
            cnnBDSeg.ConnectionString = modstrCnnBDSEG
            cnnBDSeg.Open()

            cmdDatos = New SqlCommand(strDatos, cnnBDSeg)
            cmdDatos.ExecuteNonQuery()

        Catch ex As Exception
            MessageBox.Show("Error al actualizar datos:" & Err.Number & " " & Err.Description, "Comnunicación remota", MessageBoxButtons.OK, MessageBoxIcon.Error)
        Finally
            cnnBDSeg.Close()
            cmdDatos.Dispose()
        End Try
    End Sub

    ''' <summary>
    ''' Expects cnnBDSeg to be open already and leaves it open. A failed statement is reported and
    ''' the next file still runs.
    ''' </summary>
    Private Sub Actualiza_Datos2()
        Try
            cmdDatos = New SqlCommand(strDatos, cnnBDSeg)
            cmdDatos.ExecuteNonQuery()

        Catch ex As Exception
            MessageBox.Show("Error al actualizar datos:" & Err.Number & " " & Err.Description, "Comnunicación remota", MessageBoxButtons.OK, MessageBoxIcon.Error)
        Finally
        End Try
    End Sub

    ''' <summary>
    ''' Blank or whitespace-only input yields the literal NULL. Otherwise quotes are doubled, the
    ''' value is trimmed and wrapped: " ab'c " becomes 'ab''c'.
    ''' </summary>
    Private Function PreparaStr(ByVal strValor As String) As String
        If strValor.Trim = "" Then
            Return "NULL"
        Else
            strValor = Replace(strValor, "'", "''")
            Return "'" & strValor.Trim & "'"
        End If
    End Function

    ''' <summary>
    ''' Only builds the four paths under modPathImag and does not check that the files exist.
    ''' </summary>
    Private Sub Carga_ParametrosImagenes()
        modLogoChico = modPathImag & "\" & "Vexalia1x.png"
        modLogoGrande = modPathImag & "\" & "Vexalia1.png"
        modLogoSolo = modPathImag & "\" & "Vexalia6.jpg"
        modLogoSierra = modPathImag & "\" & "Vexalia4.jpg"
    End Sub

    ''' <summary>
    ''' Resets the bar to 0..intMax in steps of 1. With no key files, intMax is 0.
    ''' </summary>
    Private Sub Parametros_ProgressBar()
        PBar1.Visible = True
        PBar1.Minimum = 0
        PBar1.Maximum = intMax
        PBar1.Value = 0
        PBar1.Step = 1
    End Sub

    ''' <summary>
    ''' Counts the files matching strLicenciaSS: three files give intMax 3. It must run after
    ''' Borrar_Keys_SinEstructura, which sets the pattern and removes misnamed files.
    ''' </summary>
    Private Sub Calcular_NumeroLicencias()
        intMax = 0
        strDir = Dir(strLicenciaSS)
        If Len(strDir) <> 0 Then
            intMax = intMax + 1
            Do
                strDir = Dir()
                If strDir = "" Then
                    Exit Do
                Else
                    intMax = intMax + 1
                End If
            Loop Until strDir = ""
        End If
    End Sub

    ''' <summary>
    ''' Returns "" on success or the exception message on failure. The Finally block closes the
    ''' connection even after a successful open, so callers reopen it. An already open connection
    ''' returns "" without testing.
    ''' </summary>
    Public Function PruebaConexion_BDSeg(Optional ByVal UserName As String = "", Optional ByVal Password As String = "", Optional ByVal DataSource As String = "") As String
        If cnnBDSeg.State <> ConnectionState.Open Then
            Try
                cnnBDSeg.ConnectionString = modstrCnnBDSEG
                cnnBDSeg.Open()
                Return ""
            Catch ex As Exception
                MessageBox.Show("No puede abrir la Base de Datos " & cnnBDSeg.Database & Chr(13) & ex.Message, "Error...", MessageBoxButtons.OK, MessageBoxIcon.Error)
                Return ex.Message
            Finally
                cnnBDSeg.Close()
                cnnBDSeg.Dispose()
            End Try
        End If
        Return ""
    End Function

    Private Sub Define_conexion()
        claServidor.Leer_servidor()
        modstrBDSEG = "BDSeg"

        ' Connects as user sa with modPswSql to catalog BDSeg on modSvrSql, as read by
        ' Leer_servidor.
        modstrCnnBDSEG = "Data Source=" & modSvrSql & _
                            ";User ID=sa;" & _
                            "Password=" & modPswSql & ";" & _
                            "Initial Catalog=" & modstrBDSEG

        Asigna_modCnx()
        sbaPrincipal.Panels(1).Text = strNomSvr
        sbaPrincipal.Panels(2).Text = modSvrSql
    End Sub

    Private Sub Asigna_modCnx()
        ' Maps modAccBd to a connection mode and a status label. Any unlisted value falls back to
        ' Local.
        Select Case modAccBd
            Case "010010"
                modCnx = eNumNivelConexion.enLocal
                strNomSvr = "Local"
            Case "010110"
                modCnx = eNumNivelConexion.enRed
                strNomSvr = "Red"
            Case "011010"
                modCnx = eNumNivelConexion.enInternet
                strNomSvr = "Internet"
            Case Else
                modCnx = eNumNivelConexion.enLocal
                strNomSvr = "Local"
        End Select
    End Sub

    ''' <summary>
    ''' strLinea is scratch space shared by Form1_Load and Leer_LicenciaSS.
    ''' </summary>
    Private strLinea As String
    Private strPathSsDat As String
    Private strPF As String
    Private objStreamReader As StreamReader
    Private objStreamWriter As StreamWriter
    Private objEncriptado As Object

    Private strRegistroLicencia As RegistroLicencia

End Class
