' Keeps a listing's saved print and display settings as one header row, keyed by IdListado, plus
' one line row per column held through ConfigListados_Lin. Inicializar is meant to run first: it
' creates a header with defaults when none exists, adds a line for each new column, and deletes
' lines whose column is gone. AplicarEstilo then reads those lines back onto a C1FlexGrid, setting
' visibility, captions, the number format, sum totals and row colours. The property accessors turn
' the raw Campo values into typed values, with fallbacks for null columns.
Imports C1.Win.C1FlexGrid
Imports ElreVo.BD
Imports System.Drawing
Imports System.Drawing.Printing

Namespace Tablas
Public Class ConfigListados_CAB
    Inherits TablaBD_SQL

    Sub New()
        MyBase.New("ConfigListados_CAB", FuncionesBD.ConexionSQL)
    End Sub

    Public Overloads Property IdListado() As String
        Get
            Return Convert.ToString(Campo("IdListado"))
        End Get
        Set(ByVal Value As String)
            Campo("IdListado") = Value
        End Set
    End Property

    Public Property CodUsuario() As String
        Get
            Return Convert.ToString(Campo("CodUsuario"))
        End Get
        Set(ByVal Value As String)
            Campo("CodUsuario") = Value
        End Set
    End Property

    Public Overloads Property Apaisado() As Boolean
        Get
            Return Convert.ToBoolean(Campo("Apaisado"))
        End Get
        Set(ByVal Value As Boolean)
            Campo("Apaisado") = Value
        End Set
    End Property

    ''' <summary>
    ''' The colour is stored as the integer from ToArgb and rebuilt with FromArgb, so alpha survives
    ''' the round trip. A null column reads as White.
    ''' </summary>
    Public Overloads Property ColorFilaNormal() As Color
        Get
            If Convert.IsDBNull(Campo("ColorFilaNormal")) = False Then
                Return Color.FromArgb(Convert.ToInt32(Campo("ColorFilaNormal")))
            Else
                Return Color.White
            End If
        End Get
        Set(ByVal Value As Color)
            Campo("ColorFilaNormal") = Value.ToArgb()
        End Set
    End Property

    Public Overloads Property ColorFilaAlterno() As Color
        Get
            If Convert.IsDBNull(Campo("ColorFilaAlterno")) = False Then
                Return Color.FromArgb(Convert.ToInt32(Campo("ColorFilaAlterno")))
            Else
                Return Color.White
            End If
        End Get
        Set(ByVal Value As Color)
            Campo("ColorFilaAlterno") = Value.ToArgb()
        End Set
    End Property

    Public Property Titulo() As String
        Get
            If Convert.IsDBNull(Campo("Titulo")) = False Then
                Return Convert.ToString(Campo("Titulo"))
            Else
                Return ""
            End If
        End Get
        Set(ByVal Value As String)
            Campo("Titulo") = Value
        End Set
    End Property

    Public Property Impresora() As String
        Get
            If Convert.IsDBNull(Campo("Impresora")) = False Then
                Return Convert.ToString(Campo("Impresora"))
            Else
                Return ""
            End If
        End Get
        Set(ByVal Value As String)
            Campo("Impresora") = Value
        End Set
    End Property

    ''' <summary>
    ''' A null column returns Nothing, which for Boolean is False, so an unset value reads the same
    ''' as an explicit False.
    ''' </summary>
    Public Property AutoAjustarColumnas() As Boolean
        Get
            If Convert.IsDBNull(Campo("AutoAjustarColumnas")) = False Then
                Return Convert.ToBoolean(Campo("AutoAjustarColumnas"))
            Else
                Return Nothing
            End If
        End Get
        Set(ByVal Value As Boolean)
            Campo("AutoAjustarColumnas") = Value
        End Set
    End Property

    ''' <summary>
    ''' The font is stored as the string from FontConverter.ConvertToString and parsed back with
    ''' ConvertFromString. A null column gives a new 10 pt MS Sans Serif Regular font.
    ''' </summary>
    Public Property FuenteLineas() As Font
        Get
            If Convert.IsDBNull(Campo("FuenteLineas")) = False Then
                Dim fc As New System.Drawing.FontConverter
                Dim tipo_cad As String = Campo("FuenteLineas").ToString()
                Dim f As Font = fc.ConvertFromString(tipo_cad)
                Return f
            Else
                Return New Font("MS Sans Serif", 10, FontStyle.Regular, GraphicsUnit.Point)
            End If
        End Get
        Set(ByVal Value As Font)
            Dim fc As New System.Drawing.FontConverter
            Campo("FuenteLineas") = fc.ConvertToString(Value)
        End Set
    End Property

    Public Property FuenteTitulo() As Font
        Get
            If Convert.IsDBNull(Campo("FuenteTitulo")) = False Then
                Dim fc As New System.Drawing.FontConverter
                Dim tipo_cad As String = Campo("FuenteTitulo").ToString()
                Dim f As Font = fc.ConvertFromString(tipo_cad)
                Return f
            Else
                Return New Font("MS Sans Serif", 10, FontStyle.Regular, GraphicsUnit.Point)
            End If
        End Get
        Set(ByVal Value As Font)
            Dim fc As New System.Drawing.FontConverter
            Campo("FuenteTitulo") = fc.ConvertToString(Value)
        End Set
    End Property

    ''' <summary>
    ''' A null column falls back to BelowData. Otherwise the stored integer is widened implicitly to
    ''' SubtotalPositionEnum, so any integer is accepted, even one with no enum member.
    ''' </summary>
    Public Property TotalPosicion() As SubtotalPositionEnum
        Get
            If Convert.IsDBNull(Campo("TotalPosicion")) Then
                Return SubtotalPositionEnum.BelowData
            Else
                Return Convert.ToInt32(Campo("TotalPosicion"))
            End If
        End Get
        Set(ByVal Value As SubtotalPositionEnum)
            Campo("TotalPosicion") = Value
        End Set
    End Property

    ''' <summary>
    ''' All four margin getters return Nothing on null, which for Integer is 0, so an unset margin
    ''' cannot be told apart from a zero margin.
    ''' </summary>
    Public Property ImpresionMargenSup() As Integer
        Get
            If Convert.IsDBNull(Campo("ImpresionMargenSup")) = False Then
                Return Convert.ToInt32(Campo("ImpresionMargenSup"))
            Else
                Return Nothing
            End If
        End Get
        Set(ByVal Value As Integer)
            Campo("ImpresionMargenSup") = Value
        End Set
    End Property
    Public Property ImpresionMargenIzq() As Integer
        Get
            If Convert.IsDBNull(Campo("ImpresionMargenIzq")) = False Then
                Return Convert.ToInt32(Campo("ImpresionMargenIzq"))
            Else
                Return Nothing
            End If
        End Get
        Set(ByVal Value As Integer)
            Campo("ImpresionMargenIzq") = Value
        End Set
    End Property

    Public Property ImpresionMargenDer() As Integer
        Get
            If Convert.IsDBNull(Campo("ImpresionMargenDer")) = False Then
                Return Convert.ToInt32(Campo("ImpresionMargenDer"))
            Else
                Return Nothing
            End If
        End Get
        Set(ByVal Value As Integer)
            Campo("ImpresionMargenDer") = Value
        End Set
    End Property

    Public Property ImpresionMargenInf() As Integer
        Get
            If Convert.IsDBNull(Campo("ImpresionMargenInf")) = False Then
                Return Convert.ToInt32(Campo("ImpresionMargenInf"))
            Else
                Return Nothing
            End If
        End Get
        Set(ByVal Value As Integer)
            Campo("ImpresionMargenInf") = Value
        End Set
    End Property

    ''' <summary>
    ''' Selects ten header columns. TotalPosicion and the four margins are not included.
    ''' </summary>
    Public Shared Function SQL_Listado() As String
        Dim s As String
        s = "Select ConfigListados_CAB.IdListado,ConfigListados_CAB.CodUsuario,ConfigListados_CAB.Apaisado,ConfigListados_CAB.ColorFilaNormal,ConfigListados_CAB.ColorFilaAlterno,ConfigListados_CAB.Titulo,ConfigListados_CAB.Impresora,ConfigListados_CAB.AutoAjustarColumnas,ConfigListados_CAB.FuenteLineas,ConfigListados_CAB.FuenteTitulo From ConfigListados_CAB"
        Return s
    End Function

    ''' <summary>
    ''' The key is Usuario and Listado joined with no separator or padding, e.g. "USER01" &amp;
    ''' "VENTAS" gives "USER01VENTAS". Usuario and Listado below split IdListado at character 12, so
    ''' they recover the parts only when the user code is exactly 12 characters.
    ''' </summary>
    Public Function SeleccionarConfiguracion(ByVal Usuario As String, ByVal Listado As String) As Object
        Return BuscarPorCP(Usuario & Listado)
    End Function
    Public ReadOnly Property Usuario() As String
        Get
            ' Substring(0, 12) throws ArgumentOutOfRangeException when IdListado is shorter than
            ' 12 characters.
            Return Me.IdListado.Substring(0, 12)
        End Get
    End Property

    Public ReadOnly Property Listado() As String
        Get
            Return Me.IdListado.Substring(12)
        End Get
    End Property

    ''' <summary>
    ''' Makes the stored lines match CAMPOS exactly, keyed by Nombre. Example: CAMPOS {A, B} with
    ''' stored lines {B, C} adds A, keeps B with its user edits, and deletes C. An empty CAMPOS adds
    ''' nothing and deletes every line for the listing.
    ''' </summary>
    Public Sub Inicializar(ByVal IDListado As String, ByVal CAMPOS() As TCAMPO)

        Dim CAMPO As TCAMPO

        '1.-PREPARAR LA TABLA DE CABECERAS
        Dim cID As String
        cID = IDListado
        ' The header defaults are written and saved only when no header exists. An existing header
        ' keeps its user settings untouched.
        If Me.BuscarPorCP(cID) = False Then
            Me.NuevoRegistro()
            Me.IdListado = cID
            Me.Apaisado = False
            Me.ColorFilaNormal = Color.White
            Me.ColorFilaAlterno = Color.White
            Me.Titulo = ""
            Me.Impresora = ""
            Me.AutoAjustarColumnas = True
            Me.AñadirRegistro()
            Me.GuardarNuevos()
        End If

        '2.-PREPARAR LA TABLA DE LINEAS
        Dim TablaLineas As New ConfigListados_Lin
        Dim i As Integer

        For i = 0 To CAMPOS.Length - 1
            CAMPO = CAMPOS(i)

            ' A line is created only when BuscarPar finds none for this listing and field.
            ' Existing lines keep their Mostrar, Sumar and Titulo values, so repeated calls are
            ' idempotent. New lines start visible, without a total, and titled from the field.
            If TablaLineas.BuscarPar(cID, CAMPO.Nombre) = False Then
                TablaLineas.NuevoRegistro()
                TablaLineas.IdListado = cID
                TablaLineas.NombreCampo = CAMPO.Nombre
                TablaLineas.Titulo = CAMPO.Titulo
                TablaLineas.Mostrar = True
                TablaLineas.Sumar = False
                TablaLineas.AñadirRegistro()
                TablaLineas.GuardarNuevos()
            End If

        Next

        '3.-BORRAR REGISTROS HUERFANOS
        Dim TablaLineasBorrar As New ConfigListados_Lin
        ' Reloads every line of the listing, including those just added, and drops any whose
        ' NombreCampo is not in CAMPOS.
        If TablaLineas.BuscarPorCP(cID) Then

            While TablaLineas.EOF = False
                If EstaElCampo(CAMPOS, TablaLineas.NombreCampo) = False Then
                    TablaLineasBorrar.BorrarPar(cID, TablaLineas.NombreCampo)
                End If
                TablaLineas.MoverSiguiente()
            End While

        End If


    End Sub
    ''' <summary>
    ''' Same three steps as the TCAMPO overload, but the column set comes from the grid: Name is the
    ''' key and Caption the default title.
    ''' </summary>
    Public Sub Inicializar(ByVal IDListado As String, ByVal Rejilla As C1FlexGrid)

        Dim CAMPO As C1.Win.C1FlexGrid.Column

        '1.-PREPARAR LA TABLA DE CABECERAS
        Dim cID As String
        cID = IDListado
        If Me.BuscarPorCP(cID) = False Then
            Me.NuevoRegistro()
            Me.IdListado = cID
            Me.Apaisado = False
            Me.ColorFilaNormal = Color.White
            Me.ColorFilaAlterno = Color.White
            Me.Titulo = ""
            Me.Impresora = ""
            Me.AutoAjustarColumnas = True
            Me.AñadirRegistro()
            Me.GuardarNuevos()
        End If

        '2.-PREPARAR LA TABLA DE LINEAS
        Dim TablaLineas As New ConfigListados_Lin
        Dim i As Integer

        ' Starts at index 1, so grid column 0 never gets a line and is never matched. EstaElCampo
        ' for the grid uses the same range.
        For i = 1 To Rejilla.Cols.Count - 1
            CAMPO = Rejilla.Cols(i)

            If TablaLineas.BuscarPar(cID, CAMPO.Name) = False Then
                TablaLineas.NuevoRegistro()
                TablaLineas.IdListado = cID
                TablaLineas.NombreCampo = CAMPO.Name
                TablaLineas.Titulo = CAMPO.Caption
                TablaLineas.Mostrar = True
                TablaLineas.Sumar = False
                TablaLineas.AñadirRegistro()
                TablaLineas.GuardarNuevos()
            End If

        Next

        '3.-BORRAR REGISTROS HUERFANOS
        Dim TablaLineasBorrar As New ConfigListados_Lin
        If TablaLineas.BuscarPorCP(cID) Then

            While TablaLineas.EOF = False
                If EstaElCampo(Rejilla, TablaLineas.NombreCampo) = False Then
                    TablaLineasBorrar.BorrarPar(cID, TablaLineas.NombreCampo)
                End If
                TablaLineas.MoverSiguiente()
            End While

        End If

    End Sub

    ''' <summary>
    ''' Linear search over Nombre. It returns True on the first match, so duplicate names count
    ''' once, and an empty array gives False.
    ''' </summary>
    Private Function EstaElCampo(ByVal Campos() As TCAMPO, ByVal Nombre As String) As Boolean
        Dim i As Integer
        For i = 0 To Campos.Length - 1
            If Campos(i).Nombre = Nombre Then
                Return True
            End If
        Next
        Return False
    End Function
    ''' <summary>
    ''' Uses the same 1..Count-1 range as the grid Inicializar. A name held only by column 0 is
    ''' therefore reported as absent.
    ''' </summary>
    Private Function EstaElCampo(ByVal Rejilla As C1FlexGrid, ByVal Nombre As String) As Boolean
        Dim i As Integer
        For i = 1 To Rejilla.Cols.Count - 1
            If Rejilla.Cols(i).Name = Nombre Then
                Return True
            End If
        Next
        Return False
    End Function

    ''' <summary>
    ''' Expects Inicializar to have run for this grid, because Rejilla.Cols(NombreCampo) must
    ''' resolve every stored line name to a column; a name not in the grid returns Nothing and the
    ''' next line fails.
    ''' </summary>
    Public Sub AplicarEstilo(ByRef Rejilla As C1FlexGrid)
        Dim TablaLineas As New ConfigListados_Lin
        Dim bHayTotales As Boolean = False

        ' The position is set, and old subtotals cleared, before any new Sum is added. Without the
        ' clear, repeated calls would stack duplicate total rows.
        Rejilla.SubtotalPosition = Me.TotalPosicion
        Rejilla.Subtotal(AggregateEnum.Clear)

        If TablaLineas.BuscarPorCP(Me.IdListado) Then

            While TablaLineas.EOF = False
                Dim tCol As Column = Rejilla.Cols(TablaLineas.NombreCampo)
                tCol.Visible = TablaLineas.Mostrar
                tCol.Caption = TablaLineas.Titulo
                ' Only Decimal columns get "N2", two decimals with group separators. Other numeric
                ' types keep their current format.
                If tCol.DataType Is GetType(Decimal) Then
                    tCol.Format = "N2"
                End If
                If TablaLineas.Sumar Then  'IMPRIMIR TOTALES DE COLUMNS
                    bHayTotales = True
                    Dim INDEX As Integer = Rejilla.Cols(TablaLineas.NombreCampo).Index
                    ' Adds a Sum over this column at level 0. groupOn -1 makes it a single
                    ' grand-total row rather than per-group totals, placed where SubtotalPosition
                    ' says.
                    Rejilla.Subtotal(AggregateEnum.Sum, 0, -1, INDEX, "")
                End If
                TablaLineas.MoverSiguiente()
            End While

        End If

        ' The row colours are applied after the loop. A null colour column reads as White (see
        ' ColorFilaNormal).
        Rejilla.Styles.Normal.BackColor = Me.ColorFilaNormal
        Rejilla.Styles.Alternate.BackColor = Me.ColorFilaAlterno
    End Sub

End Class
End Namespace
