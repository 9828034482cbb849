Imports DevComponents.DotNetBar

''' <summary>
''' Base of the save/cancel windows. Guardar (or F5) raises BotonGuardarPulsado and Cancelar (or Esc)
''' raises BotonCancelarPulsado; unless a handler sets Cancelar, the window then closes with OK or
''' Cancel. Guardar first runs SuperValidator1, so an empty required field keeps the window open.
''' </summary>
Public Class TfrmGuardarCancelar

    Public Enum EnumTipoBoton1
        Aceptar
        Seleccionar
        AceptarSalir
    End Enum

    Public Event BotonGuardarPulsado(ByRef Cancelar As Boolean)
    Public Event BotonCancelarPulsado(ByRef Cancelar As Boolean)

    ''' <summary>Built by AsignarIdioma; Nothing until then.</summary>
    Protected Traductor As Idiomas.Formularios

    Private pTipoBoton1 As EnumTipoBoton1 = EnumTipoBoton1.Aceptar

    ''' <summary>The code the window hands back to its caller after OK.</summary>
    Public Property Codigo As String = ""

    ''' <summary>Set when the user changes a text, check, choice or date after the window loads.</summary>
    Public Property DatosModificados As Boolean

    Public Property Accion As enums.Accion = enums.Accion.Ninguna

    ''' <summary>False disables Guardar and its F5 key.</summary>
    Public Property PermitirGuardar As Boolean
        Get
            Return bGuardar.Enabled
        End Get
        Set(ByVal value As Boolean)
            bGuardar.Enabled = value
        End Set
    End Property

    ''' <summary>Sets the caption of Guardar: "Aceptar [F5]", "Seleccionar [F5]" or "Aceptar y salir [F5]".</summary>
    Public Property TipoBoton1 As EnumTipoBoton1
        Get
            Return pTipoBoton1
        End Get
        Set(ByVal value As EnumTipoBoton1)
            pTipoBoton1 = value
            Select Case value
                Case EnumTipoBoton1.Seleccionar
                    bGuardar.Text = "Seleccionar [F5]"
                Case EnumTipoBoton1.AceptarSalir
                    bGuardar.Text = "Aceptar y salir [F5]"
                Case Else
                    bGuardar.Text = "Aceptar [F5]"
            End Select
        End Set
    End Property

    ''' <summary>Builds Traductor for the language given and translates the title and captions.</summary>
    Public WriteOnly Property AsignarIdioma As String
        Set(ByVal value As String)
            Traductor = New Idiomas.Formularios(value)
            TraducirTextos(Traductor, Me)
        End Set
    End Property

    Public Function ObtenerFrase(ByVal Identificador As String) As String
        Return Traductor.ObtenerFrase(Identificador)
    End Function

    ''' <summary>
    ''' Runs SuperValidator1; when a required field is empty, shows the tab given and returns False.
    ''' </summary>
    Public Function ComprobarCamposVacios(ByVal Ficha As TabItem, ByVal Panel As TabControlPanel, ByVal Fichas As DevComponents.DotNetBar.TabControl) As Boolean
        If SuperValidator1.Validate() Then Return True
        Fichas.SelectedTabIndex = Fichas.Tabs.IndexOf(Ficha)
        Panel.Select()
        Return False
    End Function

    ''' <summary>Translates the text of the control and of every caption under it (labels, buttons, checks, groups).</summary>
    Friend Shared Sub TraducirTextos(ByVal Traductor As Idiomas.Formularios, ByVal Ctrl As Control)
        If TypeOf Ctrl Is Form OrElse TypeOf Ctrl Is Label OrElse TypeOf Ctrl Is ButtonBase OrElse TypeOf Ctrl Is GroupBox Then
            Ctrl.Text = Traductor.ObtenerCadena(Ctrl.Text)
        End If
        For Each Hijo As Control In Ctrl.Controls
            TraducirTextos(Traductor, Hijo)
        Next
    End Sub

    Protected Overrides Sub OnLoad(ByVal e As EventArgs)
        MyBase.OnLoad(e)
        VigilarCambios(Me)
    End Sub

    Private Sub VigilarCambios(ByVal Padre As Control)
        For Each c As Control In Padre.Controls
            If TypeOf c Is TextBoxBase OrElse TypeOf c Is ComboBox Then
                AddHandler c.TextChanged, AddressOf ControlModificado
            ElseIf TypeOf c Is CheckBox Then
                AddHandler DirectCast(c, CheckBox).CheckedChanged, AddressOf ControlModificado
            ElseIf TypeOf c Is RadioButton Then
                AddHandler DirectCast(c, RadioButton).CheckedChanged, AddressOf ControlModificado
            ElseIf TypeOf c Is DateTimePicker Then
                AddHandler DirectCast(c, DateTimePicker).ValueChanged, AddressOf ControlModificado
            End If
            VigilarCambios(c)
        Next
    End Sub

    Private Sub ControlModificado(ByVal sender As Object, ByVal e As EventArgs)
        DatosModificados = True
    End Sub

    Private Sub bGuardar_Click(ByVal sender As Object, ByVal e As EventArgs) Handles bGuardar.Click
        If Not SuperValidator1.Validate() Then Exit Sub
        Dim Cancelar As Boolean = False
        RaiseEvent BotonGuardarPulsado(Cancelar)
        If Not Cancelar Then Cerrar(DialogResult.OK)
    End Sub

    Private Sub bCancelar_Click(ByVal sender As Object, ByVal e As EventArgs) Handles bCancelar.Click
        Dim Cancelar As Boolean = False
        RaiseEvent BotonCancelarPulsado(Cancelar)
        If Not Cancelar Then Cerrar(DialogResult.Cancel)
    End Sub

    Private Sub Cerrar(ByVal Resultado As DialogResult)
        Me.DialogResult = Resultado
        If Not Me.Modal Then Me.Close()
    End Sub

    Private Sub TfrmGuardarCancelar_KeyDown(ByVal sender As Object, ByVal e As KeyEventArgs) Handles Me.KeyDown
        Select Case e.KeyCode
            Case Keys.F5
                If bGuardar.Enabled Then bGuardar.PerformClick()
            Case Keys.Escape
                bCancelar.PerformClick()
        End Select
    End Sub

End Class
