Imports FormsBase
Imports TablasAPP
Imports TablasAPP.JR.Tablas
Imports ElreVo.BD

''' <summary>
''' Asks for a serial number, checks it locally through Licencias, then looks it up in a remote
''' registration database and writes the run allowance and dates into the local Registro row.
''' </summary>
Public Class TfrmNumeroSerie
    ''' <summary>
    ''' Rebuilt from the typed text on every validation of txtNumeroSerie.
    ''' </summary>
    Private LIC As Licencias

    ''' <summary>
    ''' Server path given to the constructor; used both for the normal local connection and for the
    ''' fallback in the catch.
    ''' </summary>
    Private RutaBD As String

    Public Sub New(ByVal RutaBD As String)

        ' Llamada necesaria para el Diseñador de Windows Forms.
        InitializeComponent()

        ' Agregue cualquier inicialización después de la llamada a InitializeComponent().
        Me.RutaBD = RutaBD
    End Sub

    Private Sub TfrmNumeroSerie_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        Globales.IdiomaAPP = "Español-ES"
    End Sub

    Private Sub TfrmNumeroSerie_BotonCancelarPulsado(ByRef Cancelar As Boolean) Handles Me.BotonCancelarPulsado
        ' Cancelling ends the whole process with exit code -15, not just this form.
        Environment.Exit(-15)
    End Sub

    ''' <summary>
    ''' Saving does nothing here; all registration work happens while the serial field is
    ''' validating.
    ''' </summary>
    Private Sub TfrmNumeroSerie_BotonGuardarPulsado(ByRef Cancelar As Boolean) Handles Me.BotonGuardarPulsado
    End Sub

    Private Sub txtNumeroSerie_Validating(ByVal sender As Object, ByVal e As System.ComponentModel.CancelEventArgs) Handles txtNumeroSerie.Validating
        LIC = New Licencias(txtNumeroSerie.Text)
        ' On a locally invalid number the field is cleared and refocused, but e.Cancel is never
        ' set, so focus may still leave the field.
        If Not LIC.Comprobar() Then
            Dialogo.Aviso("Nº serie", "El número de serie introducido no es válido")
            txtNumeroSerie.Clear()
            txtNumeroSerie.Select()
            Exit Sub
        End If

        Label1.Text = "I-FISIO 5 " & LIC.ObtenerEdicion.ToString

        ' The field stays locked from here on and is re-enabled only when the remote database does
        ' not know the number.
        txtNumeroSerie.Enabled = False

        Try
            FuncionesBD.ConectarBD(RutaBD, "IFISIO", "sa", "<DB_PASSWORD>", FuncionesBD.ConexionSQL, False)

            ' A second connection, on ConexConfSQL, reaches the registration server from
            ' My.Settings with user IFISIO5. Any exception from either connection or from the
            ' remote lookup goes to the catch below.
            FuncionesBD.ConectarBD(My.Settings.ServidorRegistro, "IFISIO", "IFISIO5", "<REMOTE_DB_PASSWORD>", FuncionesBD.ConexConfSQL, False)

            Dim tabla As New TablasAPP.JR.Tablas.Remoto.IFISIO5_Registro
            If tabla.SeleccionarNumeroSerie(txtNumeroSerie.Text) Then
                Dim tablaReg As New TablasAPP.JR.Tablas.Registro
                tablaReg.SeleccionarTabla("")

                ' A serial already marked installed remotely gets a smaller allowance: 50 runs and
                ' a deadline of today plus 10 days.
                If tabla.Instalado Then
                    tablaReg.ModificarRegistro()
                    tablaReg.NumeroSerie = tabla.NumeroSerie
                    tablaReg.CodigoActivacion = ""
                    tablaReg.EjecucionesRestantes = 50
                    tablaReg.FechaTopeRegistro = Date.Today.AddDays(10)
                    tablaReg.GuardarModificaciones()

                Else
                    ' On first install the remote row is marked installed before the local row
                    ' gets 150 runs. A remote registration date is copied over; without one, the
                    ' deadline becomes today plus 30 days.
                    tabla.ModificarRegistro()
                    tabla.Instalado = True
                    tabla.GuardarModificaciones()

                    tablaReg.ModificarRegistro()
                    tablaReg.NumeroSerie = tabla.NumeroSerie
                    tablaReg.CodigoActivacion = ""
                    tablaReg.EjecucionesRestantes = 150
                    If tabla.HayFechaRegistro Then
                        tablaReg.FechaRegistro = tabla.FechaRegistro
                    Else
                        tablaReg.FechaTopeRegistro = Date.Today.AddDays(30)
                    End If
                    tablaReg.GuardarModificaciones()

                End If

            Else
                Dialogo.Aviso("Nº serie", "El número de serie introducido no está registrado")
                txtNumeroSerie.Enabled = True
                txtNumeroSerie.Clear()
                txtNumeroSerie.Select()
                Exit Sub
            End If

        Catch ex As Exception
            ' Fallback for any failure above: reconnects locally and stores the typed number with
            ' 150 runs, without setting either date field.
            FuncionesBD.ConectarBD(RutaBD, "IFISIO", "sa", "<DB_PASSWORD>", FuncionesBD.ConexionSQL, False)
            Dim tablaReg As New TablasAPP.JR.Tablas.Registro
            tablaReg.SeleccionarTabla("")
            tablaReg.ModificarRegistro()
            tablaReg.NumeroSerie = txtNumeroSerie.Text
            tablaReg.CodigoActivacion = ""
            tablaReg.EjecucionesRestantes = 150
            tablaReg.GuardarModificaciones()
        End Try
    End Sub
End Class
