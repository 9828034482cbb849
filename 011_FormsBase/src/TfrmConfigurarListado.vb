' Edits how a report listing is laid out and saved to its configuration tables: one header record
' for orientation, row colours and title, and one line record per field for caption, visibility
' and summing. The constructor loads both records for the given listing ID into the controls and
' the grid. The save handler writes the controls back to the same header and line objects. The
' colour buttons change only the preview grid's colours, which are then read on save.
Imports TablasAPP.JR.Tablas

''' <summary>
''' Formulario que te permite configurar el tamaño de columnas, visibilidad... de un resultset.
''' Guarda las configuraciones en una tabla intermedia.
''' </summary>
Public Class TfrmConfigurarListado
    Inherits TfrmGuardarCancelar
    ''' <summary>
    ''' Line cursor shared by the constructor and the save handler; it walks the listing's line
    ''' records in the order they were read.
    ''' </summary>
    Dim LIN As New ConfigListados_Lin
    Dim CAB As New ConfigListados_CAB

    ''' <summary>
    ''' Creamos el formulario
    ''' </summary>
    ''' <param name="IDListado">Identificador del listado a modificar</param>
    Public Sub New(ByVal IDListado As String)

        ' Llamada necesaria para el Diseñador de Windows Forms.
        InitializeComponent()

        AsignarIdioma = IdiomaAPP
        Traductor.TraducirFichas(Fichas, False)

        'Recuperamos la información del listado
        CAB.BuscarPorCP(IDListado)

        If CAB.Apaisado = True Then
            rbHorizontal.Checked = True
        Else
            rbVertical.Checked = True
        End If
        RejlImp.BackColor = CAB.ColorFilaNormal
        RejlImp.BackColorAlternate = CAB.ColorFilaAlterno
        txtTitulo.Text = CAB.Titulo
        ' Keeps only the header row, so data rows start at index 1, matching the save loop's start
        ' index.
        Lista.Rows = 1


        ' Appends one grid row per line record; for example, three records give Rows = 4, with
        ' data in rows 1 to 3.
        If LIN.BuscarPorCP(IDListado) = True Then
            While LIN.EOF = False
                With Lista
                    .Rows += 1
                    .Item(.Rows - 1, "NombreCampo") = LIN.NombreCampo
                    .Item(.Rows - 1, "TituloCampo") = LIN.Titulo
                    .Item(.Rows - 1, "Mostrar") = LIN.Mostrar
                    .Item(.Rows - 1, "Sumar") = LIN.Sumar
                End With
                LIN.MoverSiguiente()
            End While
        End If

        Fichas.SelectedTabIndex = 0
    End Sub

    ''' <summary>
    ''' Field assignments sit between ModificarRegistro and GuardarModificaciones on both the header
    ''' and each line record.
    ''' </summary>
    Private Sub TfrmConfigurarListado_BotonGuardarPulsado(ByRef Cancelar As Boolean) Handles Me.BotonGuardarPulsado
        CAB.ModificarRegistro()
        If rbHorizontal.Checked = True Then
            CAB.Apaisado = True
        Else
            CAB.Apaisado = False
        End If
        CAB.ColorFilaNormal = RejlImp.BackColor
        CAB.ColorFilaAlterno = RejlImp.BackColorAlternate
        CAB.Titulo = txtTitulo.Text
        CAB.GuardarModificaciones()

        ' Rewinds the cursor, which the constructor left at EOF, so grid row i is written to the
        ' i-th line record; NombreCampo is not written back.
        LIN.MoverPrimero()
        For i = 1 To Lista.Rows - 1
            LIN.ModificarRegistro()
            LIN.Titulo = Lista.Item(i, "TituloCampo").ToString
            LIN.Mostrar = Convert.ToBoolean(Lista.Item(i, "Mostrar"))
            LIN.Sumar = Convert.ToBoolean(Lista.Item(i, "Sumar"))
            LIN.GuardarModificaciones()
            LIN.MoverSiguiente()
        Next
    End Sub

    Private Sub Formulario_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load
        RecuperaConfiguracion()
    End Sub

    Private Sub Formulario_FormClosing(ByVal sender As Object, ByVal e As System.Windows.Forms.FormClosingEventArgs) Handles Me.FormClosing
        GuardaConfiguracion()
    End Sub

    Private Sub Formulario_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles Me.KeyDown
        Select Case e.KeyCode
        End Select
    End Sub

    Private Sub Formulario_Resize(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Resize
    End Sub

    Private Sub RecuperaConfiguracion()

    End Sub

    Private Sub GuardaConfiguracion()

    End Sub

    Private Sub bColorNormalImpp_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles bColorLNormalImp.Click
        Dim CDialog As New ColorDialog
        ' Opens the dialog on the current colour; Cancel leaves it unchanged.
        CDialog.Color = RejlImp.BackColor
        If CDialog.ShowDialog = Windows.Forms.DialogResult.OK Then
            RejlImp.BackColor = CDialog.Color
        End If
    End Sub

    Private Sub bColorLineaAltImp_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles bColorLinAltImp.Click
        Dim CDialog As New ColorDialog
        CDialog.Color = RejlImp.BackColorAlternate
        If CDialog.ShowDialog = Windows.Forms.DialogResult.OK Then
            RejlImp.BackColorAlternate = CDialog.Color
        End If
    End Sub

End Class
