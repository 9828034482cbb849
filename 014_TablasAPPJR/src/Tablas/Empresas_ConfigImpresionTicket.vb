' Holds one company's ticket-printing settings in a single row, keyed by CodEmpresa: logo image,
' position and size, print flags, fonts and two footer texts. The accessors convert Campo values
' to typed values. Fonts go through FontConverter strings, and the logo point and size are stored
' as "a;b" text. NuevaConfiguracion writes a starting row with neutral values, so the parsing
' getters have data to read. LogoTipo, DatosLogotipo and DatosLogoTipoArchivo all read and write
' the same "LogoTipo" column.
Imports ElreVo.BD
Imports System.Drawing
Imports System.Drawing.Printing

Namespace Tablas
Public Class Empresas_ConfigImpresionTicket
    Inherits TablaBD_SQL

    Sub New()
        MyBase.New("Empresas_ConfigImpresionTicket", FuncionesBD.ConexionSQL)
    End Sub

    Public Overloads Property CodEmpresa() As String
        Get
            Return Convert.ToString(Campo("CodEmpresa"))
        End Get
        Set(ByVal Value As String)
            Campo("CodEmpresa") = Value
        End Set
    End Property

    ''' <summary>
    ''' Reads the shared "LogoTipo" column as a FontStyle. When it holds image bytes it returns
    ''' Regular instead of failing the integer conversion. Setting it replaces any stored image with
    ''' the enum value.
    ''' </summary>
    Public Overloads Property LogoTipo() As FontStyle
        Get
            If TypeOf Campo("LogoTipo") Is Byte() Then
                Return FontStyle.Regular
            End If
            Return Convert.ToInt32(Campo("LogoTipo"))
        End Get
        Set(ByVal Value As FontStyle)
            Campo("LogoTipo") = Value
        End Set
    End Property

    ''' <summary>
    ''' A null column gives Nothing. Otherwise the bytes are turned into an Image by Bytes2Image.
    ''' Setting it stores the output of Image2Bytes.
    ''' </summary>
    Public Property DatosLogotipo() As Image
        Get
            If Convert.IsDBNull(Campo("LogoTipo")) = False Then
                Return Bytes2Image(Campo("LogoTipo"))
            Else
                Return Nothing
            End If
        End Get
        Set(ByVal Value As Image)
            Campo("LogoTipo") = TablaBD_SQL.Image2Bytes(Value)
        End Set
    End Property
    ''' <summary>
    ''' Loads the file at the given path into the same "LogoTipo" column through Archivo2Bytes,
    ''' replacing whatever was there.
    ''' </summary>
    Public WriteOnly Property DatosLogoTipoArchivo() As String
        Set(ByVal Value As String)
            Campo("LogoTipo") = TablaBD_SQL.Archivo2Bytes(Value)
        End Set
    End Property

    ''' <summary>
    ''' Stored as "X;Y", e.g. Point(15, 40) becomes "15;40". The getter needs both parts present and
    ''' numeric: a null column becomes "" and fails Convert.ToInt32, and a value with no ";" fails
    ''' on p(1).
    ''' </summary>
    Public Property LogoTipo_XY() As System.Drawing.Point
        Get
            Dim DatosXY As String = Campo("LogoTipo_XY").ToString()
            Dim p() As String = DatosXY.Split(";"c)
            Dim x, y As Integer
            x = Convert.ToInt32(p(0))
            y = Convert.ToInt32(p(1))
            Dim PP As New Drawing.Point(x, y)
            Return PP
        End Get
        Set(ByVal Value As System.Drawing.Point)
            Campo("LogoTipo_XY") = Value.X.ToString() & ";" & Value.Y.ToString()
        End Set
    End Property

    ''' <summary>
    ''' Stored as "Width;Height", width first, e.g. Size(200, 80) becomes "200;80". It has the same
    ''' parsing precondition as LogoTipo_XY.
    ''' </summary>
    Public Property LogoTipo_AA() As System.Drawing.Size
        Get
            Dim DatosAA As String = Campo("LogoTipo_AA").ToString()
            Dim p() As String = DatosAA.Split(";"c)
            Dim alto, ancho As Integer
            ancho = Convert.ToInt32(p(0))
            alto = Convert.ToInt32(p(1))
            Dim PP As New Drawing.Size(ancho, alto)
            Return PP
        End Get
        Set(ByVal Value As System.Drawing.Size)
            Campo("LogoTipo_AA") = Value.Width.ToString() & ";" & Value.Height.ToString()
        End Set
    End Property

    ''' <summary>
    ''' Convert.ToBoolean throws on DBNull. This flag and ImprimirDesgloseIVA, ImprimirComensales,
    ''' ImprimirTerminal and ImprimirEmpleado need a stored value; NuevaConfiguracion sets all five.
    ''' </summary>
    Public Property LogoTipo_Imprimir() As Boolean
        Get
            Return Convert.ToBoolean(Campo("LogoTipo_Imprimir"))
        End Get
        Set(ByVal Value As Boolean)
            Campo("LogoTipo_Imprimir") = Value
        End Set
    End Property

    Public Property ImprimirDesgloseIVA() As Boolean
        Get
            Return Convert.ToBoolean(Campo("ImprimirDesgloseIVA"))
        End Get
        Set(ByVal Value As Boolean)
            Campo("ImprimirDesgloseIVA") = Value
        End Set
    End Property

    Public Property ImprimirComensales() As Boolean
        Get
            Return Convert.ToBoolean(Campo("ImprimirComensales"))
        End Get
        Set(ByVal Value As Boolean)
            Campo("ImprimirComensales") = Value
        End Set
    End Property

    ''' <summary>
    ''' The only flag with a null fallback, False. NuevaConfiguracion does not set it.
    ''' </summary>
    Public Property ImprimirCB() As Boolean
        Get
            If Convert.IsDBNull(Campo("ImprimirCB")) = False Then
                Return Convert.ToBoolean(Campo("ImprimirCB"))
            Else
                Return False
            End If
        End Get
        Set(ByVal Value As Boolean)
            Campo("ImprimirCB") = Value
        End Set
    End Property

    Public Property ImprimirTerminal() As Boolean
        Get
            Return Convert.ToBoolean(Campo("ImprimirTerminal"))
        End Get
        Set(ByVal Value As Boolean)
            Campo("ImprimirTerminal") = Value
        End Set
    End Property

    Public Property ImprimirEmpleado() As Boolean
        Get
            Return Convert.ToBoolean(Campo("ImprimirEmpleado"))
        End Get
        Set(ByVal Value As Boolean)
            Campo("ImprimirEmpleado") = Value
        End Set
    End Property

    ''' <summary>
    ''' Each of the five font properties stores the FontConverter string and returns a new 10 pt MS
    ''' Sans Serif Regular font when its column is null. NuevaConfiguracion sets none of them, so
    ''' new rows rely on that fallback if the columns stay null.
    ''' </summary>
    Public Property NombreComercial_Fuente() As Font
        Get
            If Convert.IsDBNull(Campo("NombreComercial_Fuente")) = False Then
                Dim fc As New System.Drawing.FontConverter
                Dim tipo_cad As String = Campo("NombreComercial_Fuente").ToString()
                Dim f As Font = fc.ConvertFromString(tipo_cad)
                Return f
            Else
                Return New Font("MS Sans Serif", 10, FontStyle.Regular, GraphicsUnit.Point)
            End If
        End Get
        Set(ByVal Value As Font)
            Dim fc As New System.Drawing.FontConverter
            Campo("NombreComercial_Fuente") = fc.ConvertToString(Value)
        End Set
    End Property

    Public Property DatosEmpresa_Fuente() As Font
        Get
            If Convert.IsDBNull(Campo("DatosEmpresa_Fuente")) = False Then
                Dim fc As New System.Drawing.FontConverter
                Dim tipo_cad As String = Campo("DatosEmpresa_Fuente").ToString()
                Dim f As Font = fc.ConvertFromString(tipo_cad)
                Return f
            Else
                Return New Font("MS Sans Serif", 10, FontStyle.Regular, GraphicsUnit.Point)
            End If
        End Get
        Set(ByVal Value As Font)
            Dim fc As New System.Drawing.FontConverter
            Campo("DatosEmpresa_Fuente") = fc.ConvertToString(Value)
        End Set
    End Property

    Public Property DatosTicket_Fuente() As Font
        Get
            If Convert.IsDBNull(Campo("DatosTicket_Fuente")) = False Then
                Dim fc As New System.Drawing.FontConverter
                Dim tipo_cad As String = Campo("DatosTicket_Fuente").ToString()
                Dim f As Font = fc.ConvertFromString(tipo_cad)
                Return f
            Else
                Return New Font("MS Sans Serif", 10, FontStyle.Regular, GraphicsUnit.Point)
            End If
        End Get
        Set(ByVal Value As Font)
            Dim fc As New System.Drawing.FontConverter
            Campo("DatosTicket_Fuente") = fc.ConvertToString(Value)
        End Set
    End Property

    Public Property Lineas_Fuente() As Font
        Get
            If Convert.IsDBNull(Campo("Lineas_Fuente")) = False Then
                Dim fc As New System.Drawing.FontConverter
                Dim tipo_cad As String = Campo("Lineas_Fuente").ToString()
                Dim f As Font = fc.ConvertFromString(tipo_cad)
                Return f
            Else
                Return New Font("MS Sans Serif", 10, FontStyle.Regular, GraphicsUnit.Point)
            End If
        End Get
        Set(ByVal Value As Font)
            Dim fc As New System.Drawing.FontConverter
            Campo("Lineas_Fuente") = fc.ConvertToString(Value)
        End Set
    End Property

    Public Property DatosTextoPie_Fuente() As Font
        Get
            If Convert.IsDBNull(Campo("DatosTextoPie_Fuente")) = False Then
                Dim fc As New System.Drawing.FontConverter
                Dim tipo_cad As String = Campo("DatosTextoPie_Fuente").ToString()
                Dim f As Font = fc.ConvertFromString(tipo_cad)
                Return f
            Else
                Return New Font("MS Sans Serif", 10, FontStyle.Regular, GraphicsUnit.Point)
            End If
        End Get
        Set(ByVal Value As Font)
            Dim fc As New System.Drawing.FontConverter
            Campo("DatosTextoPie_Fuente") = fc.ConvertToString(Value)
        End Set
    End Property

    ''' <summary>
    ''' Convert.ToString turns DBNull into "", so both footer texts read as empty when unset.
    ''' </summary>
    Public Property TextoPie1() As String
        Get
            Return Convert.ToString(Campo("TextoPie1"))
        End Get
        Set(ByVal Value As String)
            Campo("TextoPie1") = Value
        End Set
    End Property

    Public Property TextoPie2() As String
        Get
            Return Convert.ToString(Campo("TextoPie2"))
        End Get
        Set(ByVal Value As String)
            Campo("TextoPie2") = Value
        End Set
    End Property

    ''' <summary>
    ''' Builds a select against TPV_Tickets_Config, keyed there by CodEstablecimiento rather than
    ''' CodEmpresa. It lists the logo, flag and footer columns plus NombreComercial_Tam and
    ''' NombreComecial_EstiloFuente, spelled exactly as written.
    ''' </summary>
    Public Shared Function SQL_Listado() As String
        Dim s As String = ""
        s = s + "Select TPV_Tickets_Config.CodEstablecimiento,TPV_Tickets_Config.LogoTipo"
        s = s + ",TPV_Tickets_Config.LogoTipo_XY,TPV_Tickets_Config.LogoTipo_AA,TPV_Tickets_Config.LogoTipo_Imprimir,TPV_Tickets_Config.ImprimirDesgloseIVA"
        s = s + ",TPV_Tickets_Config.ImprimirComensales,TPV_Tickets_Config.ImprimirTerminal,TPV_Tickets_Config.ImprimirEmpleado"
        s = s + ",TPV_Tickets_Config.NombreComercial_Fuente,TPV_Tickets_Config.NombreComercial_Tam,TPV_Tickets_Config.NombreComecial_EstiloFuente"
        s = s + ",TPV_Tickets_Config.TextoPie1,TPV_Tickets_Config.TextoPie2 From TPV_Tickets_Config"
        Return s
    End Function

    ''' <summary>
    ''' Starts a new row through NuevoRegistro, fills it, then adds and saves it. The point and size
    ''' are written as "0;0" so the LogoTipo_XY and LogoTipo_AA getters can parse the new row. The
    ''' flags are False and the footers "", while the logo, ImprimirCB and the fonts are left for
    ''' their getters' fallbacks.
    ''' </summary>
    Public Sub NuevaConfiguracion(ByVal Empresa As String)
        Me.NuevoRegistro()
        Me.CodEmpresa = Empresa
        Me.LogoTipo_XY = New Drawing.Point(0, 0)
        Me.LogoTipo_AA = New Drawing.Size(0, 0)
        Me.LogoTipo_Imprimir = False
        Me.ImprimirDesgloseIVA = False
        Me.ImprimirComensales = False
        Me.ImprimirEmpleado = False
        Me.ImprimirTerminal = False
        Me.TextoPie1 = ""
        Me.TextoPie2 = ""
        Me.AñadirRegistro()
        Me.GuardarNuevos()
    End Sub

End Class
End Namespace
