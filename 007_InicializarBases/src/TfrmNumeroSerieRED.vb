' Collects a serial number on a network workstation, checks it and, for the enterprise edition,
' registers this computer as a terminal on a chosen SQL Server. Validating the serial field sets
' Edicion, and the save handler reads it to decide what to do. Cancelling ends the whole process
' with code -15.
Imports System.IO
Imports ElreVo.BD
Imports System.Data.SqlClient
Imports TablasAPP

Public Class TfrmNumeroSerieRED
    Inherits FormsBase.TfrmGuardarCancelar

    Private LIC As FormsBase.Licencias
    Private RutaBD As String
    ''' <summary>
    ''' Holds -1 after a rejected serial; otherwise it holds the edition reported by the licence.
    ''' </summary>
    Private Edicion As FormsBase.enums.EdicionPrograma


    Public Sub New(ByVal RutaBD As String)

        MyBase.New()

        'El Diseñador de Windows Forms requiere esta llamada.
        InitializeComponent()


        Me.RutaBD = RutaBD
    End Sub

    Private Sub TfrmNumeroSerie_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load
        FormsBase.Globales.IdiomaAPP = "Español-ES"
    End Sub
    Private Sub TfrmNumeroSerie_BotonCancelarPulsado(ByRef Cancelar As Boolean) Handles MyBase.BotonCancelarPulsado
        Environment.Exit(-15)
    End Sub

    Private Sub TfrmNumeroSerie_BotonGuardarPulsado(ByRef Cancelar As Boolean) Handles MyBase.BotonGuardarPulsado

        ' A rejected serial leaves -1 here, so saving does nothing until a valid serial is
        ' entered.
        If Edicion <= -1 Then Exit Sub
        ' BASIC ends the process, PROFESIONAL saves nothing, and only EMPRESA goes on to register
        ' the terminal.
        If Edicion = FormsBase.enums.EdicionPrograma.BASIC Then
            FormsBase.Dialogo.Aviso("RED", "La edición BASIC no admite instalación de puestos de red")
            Environment.Exit(-15)
        ElseIf Edicion = FormsBase.enums.EdicionPrograma.PROFESIONAL Then
        ElseIf Edicion = FormsBase.enums.EdicionPrograma.EMPRESA Then

            Dim frmDireccionServidorSQL As New FormsBase.frmDireccionServidorSQL
            If frmDireccionServidorSQL.ShowDialog() = Windows.Forms.DialogResult.OK Then
                ElreVo.BD.FuncionesBD.ConectarBD(frmDireccionServidorSQL.Codigo, "IFISIO", "sa", "<sa-password>", ElreVo.BD.FuncionesBD.ConexionSQL, False)

                Dim clsTablaTerminales As New JR.Tablas.Terminales
                ' The number returned for this computer's name becomes the second line of
                ' RutaBD.txt, where server installs write 1.
                Dim r As Integer = clsTablaTerminales.ClonarTerminal(My.Computer.Name)

                Dim sw As New System.IO.StreamWriter(System.IO.Path.Combine(Application.StartupPath, "RutaBD.txt"))
                sw.WriteLine(frmDireccionServidorSQL.Codigo) ' Servidor
                sw.WriteLine(r.ToString)
                sw.Close()

            End If
        End If

    End Sub

 
    Private Sub txtNumeroSerie_Validating(ByVal sender As Object, ByVal e As System.ComponentModel.CancelEventArgs) Handles txtNumeroSerie.Validating
        LIC = New FormsBase.Licencias(txtNumeroSerie.Text)
        If Not LIC.Comprobar() Then
            FormsBase.Dialogo.Aviso("Nº serie", "El número de serie introducido no es válido")
            txtNumeroSerie.Clear()
            txtNumeroSerie.Select()
            ' -1 marks the serial as rejected, so the save handler returns early.
            Edicion = -1
        Else
            Label1.Text = "I-FISIO 5 " & LIC.ObtenerEdicion.ToString
            ' Locking the field keeps the accepted serial and its edition from being changed
            ' afterwards.
            txtNumeroSerie.Enabled = False
            Edicion = LIC.ObtenerEdicion
        End If
    End Sub

End Class
