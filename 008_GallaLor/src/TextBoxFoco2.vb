' Extends a TextBox for data entry. It highlights the box while focused and moves focus on Enter
' or on a configurable "previous" key. It filters keystrokes by input type and reformats dates or
' numbers on leave. It also drives a frmInfoAyuda help window whose buttons, or F1/F2/F3, raise
' search, add and modify events. On Enter the current background is saved in pColorFondo and
' replaced by the focus colour, then the link label and help window are shown; Leave restores
' pColorFondo or the mandatory colour, reformats, hides the link label and closes the help window.
' ReadOnlyChanged and CampoObligatorio also read pColorFondo.
Imports System.Drawing.Imaging
Imports System.ComponentModel
Imports System.Windows.Forms.Form
Imports System.Windows.Forms
Imports System.Drawing.Printing

Public Class TextBoxFoco2

    Public Sub New()
        MyBase.New()
        InitializeComponent()

        ' Records white as the resting colour so Leave and ReadOnlyChanged have something to
        ' restore before the first Enter.
        Me.BackColor = Color.White
        pColorFondo = Me.BackColor
        ' By default Up arrow moves to the previous control, with no modifier required.
        pTeclaAnterior = Keys.Up
        pModificador = eModificadores.Ninguno
    End Sub

    Private pColorFoco As Color = Color.Yellow
    ''' <summary>
    ''' Resting background, overwritten with the current BackColor each time an editable box is
    ''' entered.
    ''' </summary>
    Private pColorFondo As Color = Color.White
    ''' <summary>
    ''' Focus targets for Enter and for the previous key; Nothing falls back to the form's tab
    ''' order.
    ''' </summary>
    Private pSigControl As Control
    Private pAntControl As Control
    Private pSaltarReturn As Boolean = True
    ''' <summary>
    ''' Chooses the keystroke filter in KeyPress, the reformatting on Leave and the hour completion
    ''' in TextChanged.
    ''' </summary>
    Private pNumeros As TiposEntrada = TiposEntrada.Todo
    ''' <summary>
    ''' Format string applied on Leave; an empty string turns reformatting off.
    ''' </summary>
    Private pFormato As String = ""
    Private pTeclaAnterior As Keys
    Private pIrAtras As Boolean = False
    Private pModificador As eModificadores
    Private pEtiqueta As Label
    Private pColorObli As Color = Color.LavenderBlush
    Private pCampoObli As Boolean = False
    ''' <summary>
    ''' Shown while the box has focus and hidden when it loses it.
    ''' </summary>
    Private pLinkLabel As LinkLabel = Nothing
    ''' <summary>
    ''' Cleared whenever the text changes.
    ''' </summary>
    Private pEtiquetaCampo As Label = Nothing
    ''' <summary>
    ''' When non-empty, a typed apostrophe is replaced by this text.
    ''' </summary>
    Private pSustituirComillaAlta As String = ""

    ''' <summary>
    ''' Current help window; each MostrarAyuda closes it and builds a new one.
    ''' </summary>
    Private pInfoAyuda As frmInfoAyuda
    ''' <summary>
    ''' Gates all help behaviour: showing, closing, TopMost and the F1/F2/F3 keys.
    ''' </summary>
    Private pAyudaMostrar As Boolean = False
    Private pAyudaTexto As String = ""
    Private pAyudaBotonBuscar As Boolean = True
    Private pAyudaBotonModificar As Boolean = True
    Private pAyudaBotonNuevo As Boolean = True

#Region "Propiedades"
    Public Enum TiposEntrada
        Todo = 0
        Numeros = 1
        Digitos = 2
        Fechas = 3
        Horas = 4
        Todos = Todo
        Normal = Todo
    End Enum

    Public Enum eModificadores
        Ninguno = 0
        Shift = 1
        Alt = 2
        Control = 3
        Ninguna = Ninguno
    End Enum

    Public Property SustituirComillaAlta() As String
        Get
            Return pSustituirComillaAlta
        End Get
        Set(ByVal Value As String)
            pSustituirComillaAlta = Value
        End Set
    End Property


    Public Property Formato() As String
        Get
            Return pFormato
        End Get
        Set(ByVal Value As String)
            pFormato = Value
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

    Public Property ColorEnFoco() As Color
        Get
            Return pColorFoco
        End Get
        Set(ByVal Value As Color)
            pColorFoco = Value
        End Set
    End Property

    ''' <summary>
    ''' Takes effect at once only when the field is already mandatory; otherwise it is kept for
    ''' later.
    ''' </summary>
    Public Property ColorObligatorio() As Color
        Get
            Return pColorObli
        End Get
        Set(ByVal Value As Color)
            pColorObli = Value
            If pCampoObli Then
                Me.BackColor = pColorObli
            End If
        End Set
    End Property

    ''' <summary>
    ''' Switches the background immediately between the mandatory colour and the saved resting
    ''' colour.
    ''' </summary>
    Public Property CampoObligatorio() As Boolean
        Get
            Return pCampoObli
        End Get
        Set(ByVal Value As Boolean)
            pCampoObli = Value
            If pCampoObli Then
                Me.BackColor = pColorObli
            Else
                Me.BackColor = pColorFondo
            End If
        End Set
    End Property


    Public Property SigControl() As Control
        Get
            Return pSigControl
        End Get
        Set(ByVal Value As Control)
            pSigControl = Value
        End Set
    End Property

    Public Property AntControl() As Control
        Get
            Return pAntControl
        End Get
        Set(ByVal Value As Control)
            pAntControl = Value
        End Set
    End Property

    Public Property TeclaAnterior() As Keys
        Get
            Return pTeclaAnterior
        End Get
        Set(ByVal Value As Keys)
            pTeclaAnterior = Value
        End Set
    End Property

    ''' <summary>
    ''' Ninguno accepts the key with any modifier state, so Shift+Up still counts under the default.
    ''' </summary>
    Public Property TeclaAnteriorModif() As eModificadores
        Get
            Return pModificador
        End Get
        Set(ByVal Value As eModificadores)
            pModificador = Value
        End Set
    End Property

    ''' <summary>
    ''' Assigning a label positions it beside the box right away.
    ''' </summary>
    Public Property Etiqueta() As Label
        Get
            Return pEtiqueta
        End Get
        Set(ByVal Value As Label)
            pEtiqueta = Value
            If Not Value Is Nothing Then
                Me.CentrarEtiqueta()
            End If
        End Set
    End Property


    Public Property EtiquetaCampo() As Label
        Get
            Return pEtiquetaCampo
        End Get
        Set(ByVal Value As Label)
            pEtiquetaCampo = Value
        End Set
    End Property

    Public Property EtiquetaBusqueda() As LinkLabel
        Get
            Return pLinkLabel
        End Get
        Set(ByVal Value As LinkLabel)
            pLinkLabel = Value
        End Set
    End Property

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

#End Region

#Region "Ayuda"
    ''' <summary>
    ''' Handlers receive this control, so one handler can serve several boxes.
    ''' </summary>
    Public Event BuscarPulsado(ByRef CTRL As TextBoxFoco2)
    Public Event AñadirPulsado(ByRef CTRL As TextBoxFoco2)
    Public Event ModificarPulsado(ByRef CTRL As TextBoxFoco2)

    ''' <summary>
    ''' Lowers the help window's TopMost so anything the handler opens can appear above it. Once the
    ''' handler returns, TopMost is restored and the MDI parent is activated before the owning form,
    ''' so focus comes back to this form. The control must sit on a form for FindForm to succeed.
    ''' </summary>
    Public Sub BotonBuscarPulsado()
        Me.AyudaTopMost = False
        Me.Parent.FindForm.Activate()
        RaiseEvent BuscarPulsado(Me)
        Me.AyudaTopMost = True
        If Me.Parent.FindForm.IsMdiChild Then
            Me.Parent.FindForm.MdiParent.Activate()
        End If
        Me.Parent.FindForm.Activate()
    End Sub

    ''' <summary>
    ''' Same sequence as BotonBuscarPulsado, raising AñadirPulsado.
    ''' </summary>
    Public Sub BotonAñadirPulsado()
        Me.AyudaTopMost = False
        Me.Parent.FindForm.Activate()
        RaiseEvent AñadirPulsado(Me)
        Me.AyudaTopMost = True
        If Me.Parent.FindForm.IsMdiChild Then
            Me.Parent.FindForm.MdiParent.Activate()
        End If
        Me.Parent.FindForm.Activate()
    End Sub

    ''' <summary>
    ''' Same sequence as BotonBuscarPulsado, raising ModificarPulsado.
    ''' </summary>
    Public Sub BotonModificarPulsado()
        Me.AyudaTopMost = False
        Me.Parent.FindForm.Activate()
        RaiseEvent ModificarPulsado(Me)
        Me.AyudaTopMost = True
        If Me.Parent.FindForm.IsMdiChild Then
            Me.Parent.FindForm.MdiParent.Activate()
        End If
        Me.Parent.FindForm.Activate()
    End Sub


    ''' <summary>
    ''' Replaces any open help window with a new one built from the text and the three button flags.
    ''' Its button events are wired back to this control's Boton*Pulsado methods. The owning form is
    ''' then reactivated so typing stays in this box.
    ''' </summary>
    Public Sub MostrarAyuda()
        If Me.AyudaMostrar Then
            If Not pInfoAyuda Is Nothing Then
                pInfoAyuda.Close()
            End If
            pInfoAyuda = New frmInfoAyuda(pAyudaTexto, Me.pAyudaBotonBuscar, Me.pAyudaBotonNuevo, Me.pAyudaBotonModificar)
            AddHandler pInfoAyuda.BotonBuscarPulsado, AddressOf BotonBuscarPulsado
            AddHandler pInfoAyuda.BotonModificarPulsado, AddressOf BotonModificarPulsado
            AddHandler pInfoAyuda.BotonAñadirPulsado, AddressOf BotonAñadirPulsado
            pInfoAyuda.Show(Me, False)

            If Me.Parent.FindForm.IsMdiChild Then
                Me.Parent.FindForm.MdiParent.Activate()
            End If
            Me.Parent.FindForm.Activate()
        End If
    End Sub

    ''' <summary>
    ''' Closes the window but keeps the reference; the next MostrarAyuda closes it again before
    ''' replacing it.
    ''' </summary>
    Public Sub CerrarAyuda()
        If Me.AyudaMostrar Then
            If Not pInfoAyuda Is Nothing Then
                pInfoAyuda.Close()
            End If
        End If
    End Sub

#End Region


#Region "Privada"
    ''' <summary>
    ''' When help is disabled the getter reaches no Return and yields False; the setter does nothing
    ''' then, or when no window exists.
    ''' </summary>
    Private Property AyudaTopMost() As Boolean
        Get
            If Me.AyudaMostrar Then
                Return Not (pInfoAyuda Is Nothing) AndAlso pInfoAyuda.TopMost

            End If
        End Get
        Set(ByVal Value As Boolean)
            If Me.AyudaMostrar Then
                If Not pInfoAyuda Is Nothing Then
                    pInfoAyuda.TopMost = Value
                End If
            End If
        End Set
    End Property

    ''' <summary>
    ''' Only editable boxes save their colour, take the focus colour and select all text, so typing
    ''' replaces the old value; read-only boxes keep their look.
    ''' </summary>
    Private Sub TextBoxFoco_Enter(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Enter
        If Not Me.ReadOnly Then
            pColorFondo = Me.BackColor
            Me.BackColor = pColorFoco
            Me.SelectAll()
        End If
        If Not pLinkLabel Is Nothing Then
            pLinkLabel.Show()
        End If
        If Me.AyudaMostrar Then
            MostrarAyuda()
        End If
    End Sub

    Private Sub TextBoxFoco_Leave(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Leave

        ' Mandatory fields go back to the mandatory colour rather than the saved one.
        If Not CampoObligatorio Then
            Me.BackColor = pColorFondo
        Else
            Me.BackColor = pColorObli
        End If

        If Not pFormato = "" Then
            Select Case Numeros
                Case TiposEntrada.Fechas
                    ' Bare digit runs get slashes inserted when the text does not already parse as
                    ' a date, e.g. "311224" becomes "31/12/24" and "31122024" becomes
                    ' "31/12/2024".
                    If (Me.Text.Length = 6 Or Me.Text.Length = 8) And Not EsFecha() Then 'Para formato de fecha dd/mm/aa ó dd/mm/aaaa
                        Me.Text = Me.Text.Substring(0, 2) & "/" & Me.Text.Substring(2, 2) & "/" & Me.Text.Substring(4)
                    End If
                    ' Fecha re-parses the text, which is then rewritten in pFormato.
                    If EsFecha() Then
                        Me.Text = Fecha.ToString(pFormato)
                    End If
                Case TiposEntrada.Numeros
                    ' Text is replaced by its Decimal value formatted with Formato; non-numeric
                    ' text is left as typed.
                    If EsNumero() Then
                        Me.Text = NumeroDecimal.ToString(Me.Formato)
                    End If
            End Select
        End If
        If Not pLinkLabel Is Nothing Then
            pLinkLabel.Hide()
        End If

        Me.CerrarAyuda()
    End Sub


    Private Sub TextBoxFoco_KeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles Me.KeyPress
        Dim BackSp As Char = Convert.ToChar(8)

        If e.KeyChar = Convert.ToChar(13) And pSaltarReturn Then 'Enter
            e.Handled = True 'Quitamos el sonido de fallo al pulsar el enter
            ' Without a target, a sent TAB follows the normal tab order.
            If pSigControl Is Nothing Then
                SendKeys.Send("{TAB}") 'Usamos la normal
            Else
                pSigControl.Select() 'nos vamos al control que nos indiquen
            End If

        ElseIf e.KeyChar <> BackSp Then '8 = Retroceso
            Select Case pNumeros
                Case TiposEntrada.Digitos
                    If Not Char.IsDigit(e.KeyChar) Then
                        e.Handled = True
                    End If
                Case TiposEntrada.Numeros
                    ' A typed "." is turned into a comma appended at the end with the caret moved
                    ' after it, e.g. "12" becomes "12,"; once a comma exists further dots are
                    ' swallowed. A typed comma itself is rejected by the IsDigit branch below.
                    If e.KeyChar = "." Then
                        If Me.Text.IndexOf(",") = -1 Then
                            e.Handled = True
                            Me.Text = Me.Text & ","
                            Me.SelectionStart = Me.Text.Length
                        Else
                            e.Handled = True
                        End If
                    ElseIf e.KeyChar = "-" Then
                        If Me.Text.Length > 0 Then
                            e.Handled = True
                        End If
                    ElseIf Not Char.IsDigit(e.KeyChar) Then
                        e.Handled = True
                    End If
            End Select

            ' Runs in every input mode; the replacement is typed through SendKeys, so it passes
            ' through this handler again.
            If pSustituirComillaAlta.Length > 0 And e.KeyChar = "'" Then
                e.Handled = True 'Quitamos el carácter introducido
                SendKeys.Send(pSustituirComillaAlta)
            End If

        End If
        pIrAtras = False
    End Sub

    ''' <summary>
    ''' Reapplies the resting or mandatory colour, dropping any focus highlight.
    ''' </summary>
    Private Sub TextBoxFoco_ReadOnlyChanged(ByVal sender As Object, _
                       ByVal e As System.EventArgs) Handles Me.ReadOnlyChanged
        If Not CampoObligatorio Then
            Me.BackColor = pColorFondo
        Else
            Me.BackColor = pColorObli
        End If
    End Sub

    Private Sub TextBoxFoco_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles Me.KeyDown
        Dim Continuar As Boolean = False

        ' Continuar is set only when the key matches and the modifier rule holds; e.g. with the
        ' defaults any Up arrow press moves back.
        If e.KeyCode = pTeclaAnterior Then
            Select Case pModificador
                Case eModificadores.Ninguno
                    Continuar = True 'No queríamos ningún modificador
                Case eModificadores.Alt
                    Continuar = e.Alt
                Case eModificadores.Control
                    Continuar = e.Control
                Case eModificadores.Shift
                    Continuar = e.Shift
            End Select
        End If

        If Continuar Then
            ' Without AntControl, SelectNextControl with forward set to False picks the previous
            ' tab stop, wrapping at the ends.
            If Not pAntControl Is Nothing Then
                pAntControl.Select() 'nos vamos al control que nos indiquen
            Else
                'Intentar ir al anterior
                Me.SelectNextControl(Me, False, True, False, True)
            End If
        End If

        ' These shortcuts depend only on the help and button flags, not on whether a help window
        ' is open.
        If Me.AyudaMostrar Then
            Select Case e.KeyCode
                Case Keys.F1
                    If Me.AyudaBuscar Then
                        BotonBuscarPulsado()
                    End If
                Case Keys.F2
                    If Me.AyudaAñadir Then
                        BotonAñadirPulsado()
                    End If
                Case Keys.F3
                    If Me.AyudaModificar Then
                        BotonModificarPulsado()
                    End If
            End Select
        End If


    End Sub


    Private Sub TextBoxFoco_TextChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.TextChanged
        ' For hours, two characters without a colon become e.g. "09:00" with "00" selected so the
        ' minutes can be typed over; the new length of 5 stops the re-raised TextChanged from
        ' repeating this.
        If Me.pNumeros = TiposEntrada.Horas AndAlso (Me.Text.Length = 2 And Me.Text.IndexOf(":") = -1) Then
            Me.Text = Me.Text & ":00"
            Me.Select(3, Me.Text.Length)
        End If

        ' Also fires for programmatic changes such as the reformatting in Leave.
        If Not pEtiquetaCampo Is Nothing Then
            pEtiquetaCampo.Text = ""
        End If
    End Sub
#End Region

    ''' <summary>
    ''' Uses IsNumeric on the raw text, so what counts as a number follows the current culture.
    ''' </summary>
    Public Function EsNumero() As Boolean
        Return IsNumeric(MyBase.Text)
    End Function

    ''' <summary>
    ''' Any conversion failure is caught and reported as False.
    ''' </summary>
    Public Function EsFecha() As Boolean
        Try
            Dim Fe As Date = Convert.ToDateTime(MyBase.Text)
            Return True
        Catch ex As Exception
            Return False
        End Try
    End Function


    ''' <summary>
    ''' Non-date text returns today's date, so callers cannot tell a fallback from a real entry.
    ''' </summary>
    Public Function Fecha() As Date
        If EsFecha() Then
            Return Convert.ToDateTime(MyBase.Text)
        Else
            Return Date.Today
        End If
    End Function

    ''' <summary>
    ''' Keeps only hour and minute, e.g. "14:35:20" gives 14:35:00; non-date text gives midnight.
    ''' </summary>
    Public Function Hora() As Date
        If EsFecha() Then
            Dim FechaHora As Date = Fecha()
            Return TimeSerial(FechaHora.Hour, FechaHora.Minute, 0)
        Else
            Return TimeSerial(0, 0, 0)
        End If
    End Function


    ''' <summary>
    ''' Non-numeric text yields 0; numeric text must also be a whole number within Int32 range for
    ''' Convert to succeed.
    ''' </summary>
    Public Function NumeroEntero32() As Integer
        If EsNumero() Then
            Return Convert.ToInt32(MyBase.Text)
        Else
            Return 0
        End If
    End Function

    ''' <summary>
    ''' Same rule as NumeroEntero32, within Int16 range.
    ''' </summary>
    Public Function NumeroEntero16() As Short
        If EsNumero() Then
            Return Convert.ToInt16(MyBase.Text)
        Else
            Return 0
        End If
    End Function

    ''' <summary>
    ''' Non-numeric text yields 0.
    ''' </summary>
    Public Function NumeroDoble() As Double
        If EsNumero() Then
            Return Convert.ToDouble(MyBase.Text)
        Else
            Return 0
        End If
    End Function

    ''' <summary>
    ''' Non-numeric text yields 0; Leave also uses this value for number formatting.
    ''' </summary>
    Public Function NumeroDecimal() As Decimal
        If EsNumero() Then
            Return Convert.ToDecimal(MyBase.Text)
        Else
            Return 0D
        End If
    End Function

    ''' <summary>
    ''' Right-aligns the label 5 pixels left of the box at the same top, e.g. box Left 100 and label
    ''' width 60 give label Left 35.
    ''' </summary>
    Public Sub CentrarEtiqueta()
        If Not pEtiqueta Is Nothing Then
            pEtiqueta.Left = Me.Left - pEtiqueta.Width - 5
            pEtiqueta.Top = Me.Top
        End If
    End Sub

    ''' <summary>
    ''' Keeps the label attached whenever the box moves.
    ''' </summary>
    Private Sub TextBox_Move(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Move
        CentrarEtiqueta()
    End Sub

    ''' <summary>
    ''' The label mirrors the box's visibility.
    ''' </summary>
    Private Sub TextBoxFoco_VisibleChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.VisibleChanged
        If Not pEtiqueta Is Nothing Then
            pEtiqueta.Visible = Me.Visible
        End If
    End Sub
End Class
