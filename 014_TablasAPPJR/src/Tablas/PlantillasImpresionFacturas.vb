' Maps one row of the PlantillasImpresionFacturas table onto typed properties that read and write
' columns through the inherited Campo accessor; the row holds layout settings for printing
' invoices. Positions and sizes are stored as "a;b" text and decoded into Point and Size. Fonts
' are stored as FontConverter text, enumerations and the alignment as integers, and the background
' image as a byte array. Some getters return a default when the column is DBNull, while others
' convert directly and so need the column filled. SQL_Listado builds the listing query and does
' not depend on the current row.
Option Strict On

Imports TablasAPP.JR.Tablas.Enums
Imports System.Drawing
Imports ElreVo.BD

Namespace Tablas
Public Class PlantillasImpresionFacturas
    Inherits TablaBD_SQL

    ''' <summary>
    ''' Passes the base class the table name and the connection held in FuncionesBD.ConexionSQL.
    ''' </summary>
    Sub New()
        MyBase.New("PlantillasImpresionFacturas", FuncionesBD.ConexionSQL)
    End Sub


    Public Property CodPlantilla() As String
        Get
            Return Convert.ToString(Campo("CodPlantilla"))
        End Get
        Set(ByVal value As String)
            Campo("CodPlantilla") = value
        End Set
    End Property
    Public Property Descripcion() As String
        Get
            Return Convert.ToString(Campo("Descripcion"))
        End Get
        Set(ByVal value As String)
            Campo("Descripcion") = value
        End Set
    End Property

    ''' <summary>
    ''' The logo position is stored as "x;y" text. The getter splits on ';' and parses both parts
    ''' with Convert.ToInt32, so the column must hold two integer parts: for example, "15;40"
    ''' becomes Point(15, 40).
    ''' </summary>
    Public Property LogoTipo_XY() As Point
        Get
            Dim val As String = Campo("LogoTipo_XY").ToString
            Dim coor() As String = val.Split(";"c)
            Dim x As Integer = Convert.ToInt32(coor(0))
            Dim y As Integer = Convert.ToInt32(coor(1))

            Return New Point(x, y)
        End Get
        Set(ByVal value As Point)
            ' The char ';'c concatenates as a one-character string, so Point(15, 40) is written as
            ' "15;40", the same form the getter parses back.
            Campo("LogoTipo_XY") = value.X.ToString & ";"c & value.Y.ToString
        End Set
    End Property

    ''' <summary>
    ''' The logo size uses the same form with width first: "200;80" becomes Size(200, 80), and
    ''' Size(200, 80) is written back as "200;80".
    ''' </summary>
    Public Property LogoTipo_AA() As Size
        Get
            Dim val As String = Campo("LogoTipo_AA").ToString
            Dim coor() As String = val.Split(";"c)
            Dim w As Integer = Convert.ToInt32(coor(0))
            Dim h As Integer = Convert.ToInt32(coor(1))

            Return New Size(w, h)
        End Get
        Set(ByVal value As Size)
            Campo("LogoTipo_AA") = value.Width.ToString & ";"c & value.Height.ToString
        End Set
    End Property
    ''' <summary>
    ''' This getter has no DBNull guard, and Convert.ToBoolean throws InvalidCastException on
    ''' DBNull, so the column needs a value; the *_Imprimir properties further down return False
    ''' instead.
    ''' </summary>
    Public Property LogoTipo_Imprimir() As Boolean
        Get
            Return Convert.ToBoolean(Campo("LogoTipo_Imprimir"))
        End Get
        Set(ByVal value As Boolean)
            Campo("LogoTipo_Imprimir") = value
        End Set
    End Property
    Public Property ImprimirDesgloseIVA() As Boolean
        Get
            Return Convert.ToBoolean(Campo("ImprimirDesgloseIVA"))
        End Get
        Set(ByVal value As Boolean)
            Campo("ImprimirDesgloseIVA") = value
        End Set
    End Property
    ''' <summary>
    ''' The margins are plain integers with no DBNull fallback, so both columns must be set before
    ''' they are read.
    ''' </summary>
    Public Property MargenX() As Integer
        Get
            Return Convert.ToInt32(Campo("MargenX"))
        End Get
        Set(ByVal value As Integer)
            Campo("MargenX") = value
        End Set
    End Property
    Public Property MargenY() As Integer
        Get
            Return Convert.ToInt32(Campo("MargenY"))
        End Get
        Set(ByVal value As Integer)
            Campo("MargenY") = value
        End Set
    End Property
    Public Property ImprimirMarcaFondo() As Boolean
        Get
            Return Convert.ToBoolean(Campo("ImprimirMarcaFondo"))
        End Get
        Set(ByVal value As Boolean)
            Campo("ImprimirMarcaFondo") = value
        End Set
    End Property

    ''' <summary>
    ''' The font is saved as FontConverter's text form and parsed back from it, so only what that
    ''' text carries survives a round trip. A DBNull column yields a new 10-point regular font
    ''' instead, and each read creates a new Font object.
    ''' </summary>
    Public Property NombreComercial_Fuente() As Font
        Get
            If Not Convert.IsDBNull(Campo("NombreComercial_Fuente")) Then
                Dim val As String = Campo("NombreComercial_Fuente").ToString
                Dim fContor As New System.Drawing.FontConverter
                Return CType(fContor.ConvertFromString(val), Font)
            End If
            Return New Font("MS Sans Serif", 10, FontStyle.Regular, GraphicsUnit.Point)
        End Get
        Set(ByVal value As Font)
            ' The text form is stored instead of the Font itself; it is the exact string the
            ' getter hands back to ConvertFromString.
            Dim fContor As New System.Drawing.FontConverter
            Campo("NombreComercial_Fuente") = fContor.ConvertToString(value)

        End Set
    End Property
    ''' <summary>
    ''' This uses the same DBNull fallback and FontConverter round trip as NombreComercial_Fuente,
    ''' and the four font properties after it follow the same pattern.
    ''' </summary>
    Public Property DatosEmpresa_Fuente() As Font
        Get
            If Not Convert.IsDBNull(Campo("DatosEmpresa_Fuente")) Then
                Dim val As String = Campo("DatosEmpresa_Fuente").ToString
                Dim fContor As New System.Drawing.FontConverter
                Return CType(fContor.ConvertFromString(val), Font)
            End If
            Return New Font("MS Sans Serif", 10, FontStyle.Regular, GraphicsUnit.Point)
        End Get
        Set(ByVal value As Font)
            Dim fContor As New System.Drawing.FontConverter
            Campo("DatosEmpresa_Fuente") = fContor.ConvertToString(value)

        End Set
    End Property
    Public Property DatosFactura_Fuente() As Font
        Get
            If Not Convert.IsDBNull(Campo("DatosFactura_Fuente")) Then
                Dim val As String = Campo("DatosFactura_Fuente").ToString
                Dim fContor As New System.Drawing.FontConverter
                Return CType(fContor.ConvertFromString(val), Font)
            End If
            Return New Font("MS Sans Serif", 10, FontStyle.Regular, GraphicsUnit.Point)
        End Get
        Set(ByVal value As Font)
            Dim fContor As New System.Drawing.FontConverter
            Campo("DatosFactura_Fuente") = fContor.ConvertToString(value)

        End Set
    End Property
    Public Property Lineas_Fuente() As Font
        Get
            If Not Convert.IsDBNull(Campo("Lineas_Fuente")) Then
                Dim val As String = Campo("Lineas_Fuente").ToString
                Dim fContor As New System.Drawing.FontConverter
                Return CType(fContor.ConvertFromString(val), Font)
            End If
            Return New Font("MS Sans Serif", 10, FontStyle.Regular, GraphicsUnit.Point)
        End Get
        Set(ByVal value As Font)
            Dim fContor As New System.Drawing.FontConverter
            Campo("Lineas_Fuente") = fContor.ConvertToString(value)

        End Set
    End Property

    Public Property DatosTextoPie_Fuente() As Font
        Get
            If Not Convert.IsDBNull(Campo("DatosTextoPie_Fuente")) Then
                Dim val As String = Campo("DatosTextoPie_Fuente").ToString
                Dim fContor As New System.Drawing.FontConverter
                Return CType(fContor.ConvertFromString(val), Font)
            End If
            Return New Font("MS Sans Serif", 10, FontStyle.Regular, GraphicsUnit.Point)
        End Get
        Set(ByVal value As Font)
            Dim fContor As New System.Drawing.FontConverter
            Campo("DatosTextoPie_Fuente") = fContor.ConvertToString(value)

        End Set
    End Property
    ''' <summary>
    ''' Unlike the other font properties, this DBNull fallback is 6 points rather than 10.
    ''' </summary>
    Public Property DatosRegistro_Fuente() As Font
        Get
            If Not Convert.IsDBNull(Campo("DatosRegistro_Fuente")) Then
                Dim val As String = Campo("DatosRegistro_Fuente").ToString
                Dim fContor As New System.Drawing.FontConverter
                Return CType(fContor.ConvertFromString(val), Font)
            End If
            Return New Font("MS Sans Serif", 6, FontStyle.Regular, GraphicsUnit.Point)
        End Get
        Set(ByVal value As Font)
            Dim fContor As New System.Drawing.FontConverter
            Campo("DatosRegistro_Fuente") = fContor.ConvertToString(value)

        End Set
    End Property
    ''' <summary>
    ''' The format is stored as the enum's integer value, and DBNull reads back as Serie_Numero_Año.
    ''' CType does not check the range, so an integer with no matching member comes back as an
    ''' undefined enum value.
    ''' </summary>
    Public Property NumeroFactura_Formato() As FormatoNumeroFacturaImpresion
        Get
            If Not Convert.IsDBNull(Campo("NumeroFactura_Formato")) Then Return CType(Convert.ToInt32(Campo("NumeroFactura_Formato")), FormatoNumeroFacturaImpresion)
            Return FormatoNumeroFacturaImpresion.Serie_Numero_Año
        End Get
        Set(ByVal value As FormatoNumeroFacturaImpresion)
            Campo("NumeroFactura_Formato") = value
        End Set
    End Property
    ''' <summary>
    ''' Storage is the same as NumeroFactura_Formato; DBNull falls back to FechaCorta.
    ''' </summary>
    Public Property Fecha_Factura_Formato() As FormatoFechaFacturaImpresion
        Get
            If Not Convert.IsDBNull(Campo("Fecha_Factura_Formato")) Then Return CType(Convert.ToInt32(Campo("Fecha_Factura_Formato")), FormatoFechaFacturaImpresion)
            Return FormatoFechaFacturaImpresion.FechaCorta
        End Get
        Set(ByVal value As FormatoFechaFacturaImpresion)
            Campo("Fecha_Factura_Formato") = value
        End Set
    End Property

    ''' <summary>
    ''' AndAlso short-circuits, so a DBNull column returns False without reaching Convert.ToBoolean,
    ''' which would throw on it.
    ''' </summary>
    Public Property FormaPago_Imprimir() As Boolean
        Get
            Return (Not Convert.IsDBNull(Campo("FormaPago_Imprimir"))) AndAlso Convert.ToBoolean(Campo("FormaPago_Imprimir"))
        End Get
        Set(ByVal value As Boolean)
            Campo("FormaPago_Imprimir") = value
        End Set
    End Property

    Public Property PendientePago_Imprimir() As Boolean
        Get
            Return (Not Convert.IsDBNull(Campo("PendientePago_Imprimir"))) AndAlso Convert.ToBoolean(Campo("PendientePago_Imprimir"))
        End Get
        Set(ByVal value As Boolean)
            Campo("PendientePago_Imprimir") = value
        End Set
    End Property

    ''' <summary>
    ''' The background position and size use the same "x;y" and "w;h" text as the logo, and neither
    ''' getter has a DBNull fallback.
    ''' </summary>
    Public Property FondoFactura_XY() As Point
        Get
            Dim val As String = Campo("FondoFactura_XY").ToString
            Dim coor() As String = val.Split(";"c)
            Dim x As Integer = Convert.ToInt32(coor(0))
            Dim y As Integer = Convert.ToInt32(coor(1))

            Return New Point(x, y)
        End Get
        Set(ByVal value As Point)
            Campo("FondoFactura_XY") = value.X.ToString & ";"c & value.Y.ToString
        End Set
    End Property

    Public Property FondoFactura_AA() As Size
        Get
            Dim val As String = Campo("FondoFactura_AA").ToString
            Dim coor() As String = val.Split(";"c)
            Dim w As Integer = Convert.ToInt32(coor(0))
            Dim h As Integer = Convert.ToInt32(coor(1))

            Return New Size(w, h)
        End Get
        Set(ByVal value As Size)
            Campo("FondoFactura_AA") = value.Width.ToString & ";"c & value.Height.ToString
        End Set
    End Property

    ''' <summary>
    ''' DBNull reads as False here, as with FormaPago_Imprimir.
    ''' </summary>
    Public Property FondoFactura_Imprimir() As Boolean
        Get
            Return (Not Convert.IsDBNull(Campo("FondoFactura_Imprimir"))) AndAlso Convert.ToBoolean(Campo("FondoFactura_Imprimir"))
        End Get
        Set(ByVal value As Boolean)
            Campo("FondoFactura_Imprimir") = value
        End Set
    End Property
    ''' <summary>
    ''' The background image is kept as bytes, converted in both directions by the shared
    ''' TablaBD_SQL helpers. A DBNull column returns Nothing rather than an image.
    ''' </summary>
    Public Property FondoFactura() As Image
        Get
            If Not Convert.IsDBNull(Campo("FondoFactura")) Then
                Return TablaBD_SQL.Bytes2Image(CType(Campo("FondoFactura"), Byte()))
            End If
            Return Nothing
        End Get
        Set(ByVal value As Image)
            ' Assigning Nothing passes Nothing to Campo instead of encoding an image, so clearing
            ' the image bypasses Image2Bytes.
            If value IsNot Nothing Then Campo("FondoFactura") = TablaBD_SQL.Image2Bytes(value) Else Campo("FondoFactura") = Nothing
        End Set
    End Property
    ''' <summary>
    ''' This is a write-only alternative to FondoFactura that fills the same column from the file at
    ''' the given path through Archivo2Bytes. A later FondoFactura read decodes that file's bytes as
    ''' an image.
    ''' </summary>
    Public WriteOnly Property FondoFactura_Archivo() As String
        Set(ByVal value As String)
            Campo("FondoFactura") = TablaBD_SQL.Archivo2Bytes(value)
        End Set
    End Property
    ''' <summary>
    ''' The company-data box uses the same "x;y" and "w;h" text as the logo: "30;120" becomes
    ''' Point(30, 120).
    ''' </summary>
    Public Property DatosEmpresa_XY() As Point
        Get
            Dim val As String = Campo("DatosEmpresa_XY").ToString
            Dim coor() As String = val.Split(";"c)
            Dim x As Integer = Convert.ToInt32(coor(0))
            Dim y As Integer = Convert.ToInt32(coor(1))

            Return New Point(x, y)
        End Get
        Set(ByVal value As Point)
            Campo("DatosEmpresa_XY") = value.X.ToString & ";"c & value.Y.ToString
        End Set
    End Property

    Public Property DatosEmpresa_AA() As Size
        Get
            Dim val As String = Campo("DatosEmpresa_AA").ToString
            Dim coor() As String = val.Split(";"c)
            Dim w As Integer = Convert.ToInt32(coor(0))
            Dim h As Integer = Convert.ToInt32(coor(1))

            Return New Size(w, h)
        End Get
        Set(ByVal value As Size)
            Campo("DatosEmpresa_AA") = value.Width.ToString & ";"c & value.Height.ToString
        End Set
    End Property

    ''' <summary>
    ''' The alignment is stored as the StringAlignment integer (Near 0, Center 1, Far 2), so a
    ''' stored 2 reads as Far; DBNull yields Near.
    ''' </summary>
    Public Property DatosEmpresa_Alineacion() As StringAlignment
        Get
            If Not Convert.IsDBNull(Campo("DatosEmpresa_Alineacion")) Then Return CType(Convert.ToInt32(Campo("DatosEmpresa_Alineacion")), StringAlignment)
            Return StringAlignment.Near
        End Get
        Set(ByVal value As StringAlignment)
            Campo("DatosEmpresa_Alineacion") = value
        End Set
    End Property

    ''' <summary>
    ''' The listing query selects the key, description, logo placement and flags, margins, three of
    ''' the fonts and the two formats. It leaves out the image column and the other layout boxes, so
    ''' a listing loads no background image bytes.
    ''' </summary>
    Public Shared Function SQL_Listado() As String
        Dim Sql As String = "Select " & _
                                "PlantillasImpresionFacturas.CodPlantilla," & _
                                "PlantillasImpresionFacturas.Descripcion," & _
                                "PlantillasImpresionFacturas.LogoTipo_XY," & _
                                "PlantillasImpresionFacturas.LogoTipo_AA," & _
                                "PlantillasImpresionFacturas.LogoTipo_Imprimir," & _
                                "PlantillasImpresionFacturas.ImprimirDesgloseIVA," & _
                                "PlantillasImpresionFacturas.MargenX," & _
                                "PlantillasImpresionFacturas.MargenY," & _
                                "PlantillasImpresionFacturas.ImprimirMarcaFondo," & _
                                "PlantillasImpresionFacturas.NombreComercial_Fuente," & _
                                "PlantillasImpresionFacturas.DatosEmpresa_Fuente," & _
                                "PlantillasImpresionFacturas.DatosRegistro_Fuente," & _
                                "PlantillasImpresionFacturas.NumeroFactura_Formato," & _
                                "PlantillasImpresionFacturas.Fecha_Factura_Formato " & _
                    "From PlantillasImpresionFacturas"
        Return Sql
    End Function

End Class
End Namespace
