' A Windows Forms combo box that paints its background with a focus colour while it has focus and
' restores the earlier colour on leave. Enter moves focus forward and a configurable key moves it
' back. Typed characters can be filtered, and a side label stays to its left. When help is
' enabled, entering opens a frmInfoAyuda window whose three buttons, or F1, F2 and F3, reach the
' Boton...Pulsado methods, which raise this control's events. Enter, Leave and EnabledChanged
' share pColorFondo: Enter captures the current colour just before painting, so Leave restores
' whatever colour was there at entry.
Option Explicit On 
Option Strict On

''' <summary>
''' Combo que al recibir foco
''' Pinta el fondo de un color
''' </summary>
Public Class ComboBoxFoco2
    Inherits System.Windows.Forms.ComboBox

    Public Enum TiposEntrada
        Todo = 0
        Numeros = 1
        Digitos = 2
        Todos = Todo
        Normal = Todo
    End Enum
    Public Enum TipoEtiqueta
        Ninguna
        Nuevo
        Busqueda
    End Enum

    ''' <summary>
    ''' Chooses which modifier must be held with TeclaAnterior; Ninguno accepts the key whatever
    ''' modifiers are held.
    ''' </summary>
    Public Enum eModificadores
        Ninguno
        Shift
        Alt
        Control
        Ninguna = Ninguno
    End Enum

    ''' <summary>
    ''' Colour painted while focused; pColorFondo below is overwritten on every enabled Enter.
    ''' </summary>
    Dim pColorFoco As System.Drawing.Color = System.Drawing.Color.Yellow
    Dim pColorFondo As System.Drawing.Color = System.Drawing.Color.White
    Dim pSigControl As System.Windows.Forms.Control
    Dim pAntControl As System.Windows.Forms.Control
    Dim pSaltarReturn As Boolean = True
    Dim pNumeros As TiposEntrada = TiposEntrada.Todo
    Dim pModificador As eModificadores
    Dim pTeclaAnterior As System.Windows.Forms.Keys
    Dim pEtiqueta As Label
    Dim pLinkLabel As LinkLabel = Nothing
    ''' <summary>
    ''' The reference is kept after Close, so code that follows checks only for Nothing before
    ''' closing or replacing it.
    ''' </summary>
    Dim pInfoAyuda As frmInfoAyuda
    Dim pAyudaMostrar As Boolean = False
    Dim pAyudaTexto As String = ""
    Dim pAyudaBotonBuscar As Boolean = True
    Dim pAyudaBotonModificar As Boolean = True
    Dim pAyudaBotonNuevo As Boolean = True

    Public Sub New()
        MyBase.New()

        Call Me.InitializeComponent()

        ' Copying White into pColorFondo means a Leave or EnabledChanged before any Enter restores
        ' White.
        Me.BackColor = System.Drawing.Color.White
        pColorFondo = Me.BackColor
        pTeclaAnterior = System.Windows.Forms.Keys.Up
        pModificador = eModificadores.Ninguno
    End Sub

    'ComboBoxFoco2 reemplaza a Dispose para limpiar la lista de componentes.
    Protected Overloads Overrides Sub Dispose(ByVal disposing As Boolean)
        If disposing Then
            If Not (components Is Nothing) Then
                components.Dispose()
            End If
        End If
        ' The help window is closed here only if AyudaMostrar is still True at dispose time.
        If Me.AyudaMostrar Then
            If Not pInfoAyuda Is Nothing Then
                pInfoAyuda.Close()
            End If
        End If
        MyBase.Dispose(disposing)
    End Sub

    'Requerido por el Diseñador de Windows Forms
    Private components As System.ComponentModel.IContainer

    'NOTA: el Diseñador de Windows Forms necesita el siguiente procedimiento
    'Se puede modificar usando el Diseñador de Windows Forms.  
    'No lo modifique con el editor de código.
    <System.Diagnostics.DebuggerStepThrough()> Private Sub InitializeComponent()
        components = New System.ComponentModel.Container
    End Sub

    ''' <summary>
    ''' Each event passes this instance, so one handler can serve several combos.
    ''' </summary>
    Public Event BuscarPulsado(ByRef CTRL As ComboBoxFoco2)
    Public Event AñadirPulsado(ByRef CTRL As ComboBoxFoco2)
    Public Event ModificarPulsado(ByRef CTRL As ComboBoxFoco2)

    Public Property AyudaMostrar() As Boolean
        Get
            Return pAyudaMostrar
        End Get
        Set(ByVal Value As Boolean)
            pAyudaMostrar = Value
        End Set
    End Property

    Public Property AyudaTexto() As String
        Get
            Return pAyudaTexto
        End Get
        Set(ByVal Value As String)
            pAyudaTexto = Value
        End Set
    End Property

    Public Property AyudaBuscar() As Boolean
        Get
            Return pAyudaBotonBuscar
        End Get
        Set(ByVal Value As Boolean)
            pAyudaBotonBuscar = Value
        End Set
    End Property

    Public Property AyudaAñadir() As Boolean
        Get
            Return pAyudaBotonNuevo
        End Get
        Set(ByVal Value As Boolean)
            pAyudaBotonNuevo = Value
        End Set
    End Property

    Public Property AyudaModificar() As Boolean
        Get
            Return pAyudaBotonModificar
        End Get
        Set(ByVal Value As Boolean)
            pAyudaBotonModificar = Value
        End Set
    End Property

    Public Property Numeros() As TiposEntrada
        Get
            Return pNumeros
        End Get
        Set(ByVal Value As TiposEntrada)
            pNumeros = Value
        End Set
    End Property

    Public Property SaltarConReturn() As Boolean
        Get
            Return pSaltarReturn
        End Get
        Set(ByVal Value As Boolean)
            pSaltarReturn = Value
        End Set
    End Property

    Public Property ColorEnFoco() As System.Drawing.Color
        Get
            Return pColorFoco
        End Get
        Set(ByVal Value As System.Drawing.Color)
            pColorFoco = Value
        End Set
    End Property

    Public Property SigControl() As System.Windows.Forms.Control
        Get
            Return pSigControl
        End Get
        Set(ByVal Value As System.Windows.Forms.Control)
            pSigControl = Value
        End Set
    End Property

    Public Property AntControl() As System.Windows.Forms.Control
        Get
            Return pAntControl
        End Get
        Set(ByVal Value As System.Windows.Forms.Control)
            pAntControl = Value
        End Set
    End Property


    Public Property TeclaAnterior() As System.Windows.Forms.Keys
        Get
            Return pTeclaAnterior
        End Get
        Set(ByVal Value As System.Windows.Forms.Keys)
            pTeclaAnterior = Value
        End Set
    End Property

    Public Property TeclaAnteriorModif() As eModificadores
        Get
            Return pModificador
        End Get
        Set(ByVal Value As eModificadores)
            pModificador = Value
        End Set
    End Property

    Public Property etiqueta() As Label
        Get
            Return pEtiqueta
        End Get
        Set(ByVal Value As Label)
            pEtiqueta = Value
            ' Assigning a label repositions it at once instead of waiting for the next Move.
            If Not Value Is Nothing Then CentrarEtiqueta()
        End Set
    End Property

    Public Property EtiquetaAñadir() As LinkLabel
        Get
            Return pLinkLabel
        End Get
        Set(ByVal Value As LinkLabel)
            pLinkLabel = Value
        End Set
    End Property
    ''' <summary>
    ''' TopMost is lowered and the parent form activated so any window the handler opens can come in
    ''' front of the help window; after the handler returns, TopMost is restored and the form
    ''' reactivated so typing goes back to it. Parent must not be Nothing.
    ''' </summary>
    Public Sub BotonBuscarPulsado()
        Me.AyudaTopMost = False
        Me.Parent.FindForm().Activate()
        RaiseEvent BuscarPulsado(Me)
        Me.AyudaTopMost = True
        Me.Parent.FindForm().Activate()
    End Sub

    ''' <summary>
    ''' Same TopMost and activation sequence as BotonBuscarPulsado, around AñadirPulsado.
    ''' </summary>
    Public Sub BotonAñadirPulsado()
        Me.AyudaTopMost = False
        Me.Parent.FindForm().Activate()
        RaiseEvent AñadirPulsado(Me)
        Me.AyudaTopMost = True
        Me.Parent.FindForm().Activate()
    End Sub

    ''' <summary>
    ''' Same sequence again, around ModificarPulsado.
    ''' </summary>
    Public Sub BotonModificarPulsado()
        Me.AyudaTopMost = False
        Me.Parent.FindForm().Activate()
        RaiseEvent ModificarPulsado(Me)
        Me.AyudaTopMost = True
        Me.Parent.FindForm().Activate()
    End Sub

    ''' <summary>
    ''' Any earlier help window is closed before a new one is built, so each control keeps at most
    ''' one open, and the three button events are wired to the new instance.
    ''' </summary>
    Private Sub MostrarAyuda()
        If AyudaMostrar Then
            If Not pInfoAyuda Is Nothing Then
                pInfoAyuda.Close()
            End If
            pInfoAyuda = New GallaLor.frmInfoAyuda(pAyudaTexto, pAyudaBotonBuscar, pAyudaBotonNuevo, pAyudaBotonModificar)
            AddHandler pInfoAyuda.BotonBuscarPulsado, AddressOf BotonBuscarPulsado
            AddHandler pInfoAyuda.BotonModificarPulsado, AddressOf BotonModificarPulsado
            AddHandler pInfoAyuda.BotonAñadirPulsado, AddressOf BotonAñadirPulsado

            pInfoAyuda.Show(Me, False)
            ' Reactivating the parent form keeps keyboard focus in the form rather than in the
            ' newly shown help window.
            Me.Parent.FindForm().Activate()
        End If
    End Sub
    Private Sub CerrarAyuda()
        If AyudaMostrar Then
            If Not pInfoAyuda Is Nothing Then
                pInfoAyuda.Close()
            End If
        End If
    End Sub

    ''' <summary>
    ''' Reads True only when help is enabled, a window exists and it is top-most; writing does
    ''' nothing unless help is enabled and a window exists.
    ''' </summary>
    Private Property AyudaTopMost() As Boolean
        Get
            Return AyudaMostrar AndAlso (Not pInfoAyuda Is Nothing AndAlso pInfoAyuda.TopMost)
        End Get
        Set(ByVal Value As Boolean)
            If AyudaMostrar Then
                If Not pInfoAyuda Is Nothing Then
                    pInfoAyuda.TopMost = Value
                End If
            End If
        End Set
    End Property
    ''' <summary>
    ''' Painting and SelectAll happen only when enabled; SelectAll is skipped for DropDownList,
    ''' which has no editable text. The link label and help window are shown even when disabled.
    ''' </summary>
    Private Sub Combo_Enter(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Enter
        If Me.Enabled Then
            pColorFondo = Me.BackColor
            Me.BackColor = pColorFoco
            If Me.DropDownStyle <> ComboBoxStyle.DropDownList Then Me.SelectAll()
        End If
        If Not pLinkLabel Is Nothing Then pLinkLabel.Show()

        If Me.AyudaMostrar Then MostrarAyuda()
    End Sub

    Private Sub Combo_Leave(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Leave
        ' The saved colour is restored unconditionally, even if Enter did not paint.
        Me.BackColor = pColorFondo
        If Not pLinkLabel Is Nothing Then pLinkLabel.Hide()

        If Me.AyudaMostrar Then
            If Not pInfoAyuda Is Nothing Then
                pInfoAyuda.Close()
            End If
        End If
    End Sub

    ''' <summary>
    ''' Char 13 (Enter) with SaltarConReturn is swallowed so nothing is inserted; with no SigControl
    ''' a Tab is sent to move along the tab order. Backspace always passes the filters below.
    ''' </summary>
    Private Sub Combo_KeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles MyBase.KeyPress
        Dim BACKSPACE As Char = Convert.ToChar(8)

        If (e.KeyChar = Convert.ToChar(13) And pSaltarReturn) Then
            e.Handled = True
            If (pSigControl Is Nothing) Then
                Windows.Forms.SendKeys.Send("{TAB}")
            Else
                pSigControl.Select()
            End If
        ElseIf e.KeyChar <> BACKSPACE Then
            Select Case pNumeros
                Case TiposEntrada.Digitos
                    If Char.IsDigit(e.KeyChar) = False Then
                        e.Handled = True
                    End If
                Case TiposEntrada.Numeros
                    ' In Numeros mode a '.' becomes a comma appended at the end, not at the caret:
                    ' text "12" plus '.' gives "12," with the caret at the end; a second '.' is
                    ' swallowed, and a typed ',' is rejected as a non-digit.
                    If CStr(e.KeyChar) = "." Then
                        If Me.Text.IndexOf(",") = -1 Then
                            e.Handled = True
                            Me.Text &= ","
                            Me.SelectionStart = Me.Text.Length
                        Else
                            e.Handled = True
                        End If
                    ElseIf Char.IsDigit(e.KeyChar) = False Then
                        e.Handled = True
                    End If
                Case Else
            End Select
        End If
    End Sub

    Private Sub Combo_EnabledChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.EnabledChanged
        ' Disabling a focused, painted combo restores its background; the test compares colours,
        ' so a combo whose own colour equals the focus colour also gets pColorFondo.
        If Me.BackColor = pColorFoco Then Me.BackColor = pColorFondo
    End Sub

    ''' <summary>
    ''' With the defaults (Up, Ninguno), pressing Up, or Shift+Up since modifiers are not checked,
    ''' selects AntControl. The key is not marked handled, so the combo also processes it.
    ''' </summary>
    Private Sub Combo_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles MyBase.KeyDown
        Dim Cumple As Boolean = False

        If e.KeyCode = pTeclaAnterior Then
            Select Case pModificador
                Case eModificadores.Ninguno
                    Cumple = True
                Case eModificadores.Alt
                    Cumple = e.Alt
                Case eModificadores.Control
                    Cumple = e.Control
                Case eModificadores.Shift
                    Cumple = e.Shift
            End Select
        End If

        If Cumple AndAlso Not pAntControl Is Nothing Then
            pAntControl.Select()
        End If

        ' F1, F2 and F3 work only with help enabled and their button allowed, and they fire even
        ' if the help window has been closed.
        If Me.AyudaMostrar Then
            Select Case e.KeyCode
                Case Keys.F1
                    If Me.AyudaBuscar Then BotonBuscarPulsado()
                Case Keys.F2
                    If Me.AyudaAñadir Then BotonAñadirPulsado()
                Case Keys.F3
                    If Me.AyudaModificar Then BotonModificarPulsado()
            End Select
        End If
    End Sub

    ''' <summary>
    ''' Places the label 5 px to the left of the combo, top-aligned: combo Left 120 and label Width
    ''' 60 give label Left 55. Both use parent coordinates, so the label should share the combo's
    ''' parent.
    ''' </summary>
    Public Sub CentrarEtiqueta()
        If Not pEtiqueta Is Nothing Then
            pEtiqueta.Left = Me.Left - pEtiqueta.Width - 5
            pEtiqueta.Top = Me.Top
        End If
    End Sub

    ''' <summary>
    ''' Moving the combo drags its label along.
    ''' </summary>
    Private Sub TextBox_Move(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Move
        CentrarEtiqueta()
    End Sub

    Private Sub TextBoxFoco_VisibleChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.VisibleChanged
        ' The label's visibility follows the combo's.
        If Not pEtiqueta Is Nothing Then pEtiqueta.Visible = Me.Visible

    End Sub

End Class
