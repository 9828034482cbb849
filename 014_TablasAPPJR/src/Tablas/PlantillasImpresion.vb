' Maps one row of the PlantillasImpresion table to typed properties for a printed document layout:
' logo and background position and size, margins, fonts, number and date formats, print flags and
' a background image. Every property reads or writes one column through the inherited Campo
' accessor and converts between the stored form and a .NET type. Points and sizes are stored as
' "a;b" text, fonts as FontConverter strings, enums as integers and the image as bytes. Many
' getters substitute a default when the column is DBNull, but the point, size, margin and some
' flag getters do not. SeleccionarPar loads a row by template code and document type, and
' SQL_Listado supplies listing query text without touching an instance.
Imports System.Drawing
Imports ElreVo.BD

Namespace Tablas
''' <summary>
''' Declares no fields of its own, so every property goes back to Campo on each access and a value
''' set is seen by the next read of the same column.
''' </summary>
Public Class PlantillasImpresion
    Inherits TablaBD_SQL

    ''' <summary>
    ''' Binds the instance to the PlantillasImpresion table over the connection given by
    ''' FuncionesBD.ConexionSQL; properties are meaningful only after a row has been loaded, for
    ''' example through SeleccionarPar.
    ''' </summary>
    Public Sub New()
        MyBase.New("PlantillasImpresion", FuncionesBD.ConexionSQL)
    End Sub
    ''' <summary>
    ''' Convert.ToString turns a DBNull column into an empty string, so the text properties never
    ''' return Nothing for a null column.
    ''' </summary>
    Public Property CodPlantilla() As String
        Get
            CodPlantilla = Convert.ToString(Campo("CodPlantilla"))
        End Get
        Set(ByVal Value As String)
            Campo("CodPlantilla") = Value
        End Set
    End Property
    Public Property Descripcion() As String
        Get
            Descripcion = Convert.ToString(Campo("Descripcion"))
        End Get
        Set(ByVal Value As String)
            Campo("Descripcion") = Value
        End Set
    End Property
    Public Property TipoDocumento() As String
        Get
            TipoDocumento = Convert.ToString(Campo("TipoDocumento"))
        End Get
        Set(ByVal Value As String)
            Campo("TipoDocumento") = Value
        End Set
    End Property
    ''' <summary>
    ''' Stored as "X;Y" text, so Point(15, 40) is written as "15;40" and read back by splitting on
    ''' ';' and parsing both parts.
    ''' </summary>
    Public Property LogoTipo_XY() As Point
        Get
            ' There is no DBNull check here, so the getter expects the column to hold two integers
            ' separated by ';' before it is read.
            Dim xy() As String = Campo("LogoTipo_XY").ToString.Split(New Char() {";"c})
            Dim x, y As Integer

            x = Convert.ToInt32(xy(0))
            y = Convert.ToInt32(xy(1))
            Return New Point(x, y)
        End Get
        Set(ByVal value As Point)
            Campo("LogoTipo_XY") = value.X.ToString & ";" & value.Y.ToString
        End Set
    End Property
    ''' <summary>
    ''' The first part is the width and the second the height, so Size(200, 80) is stored as
    ''' "200;80" even though alto is declared before ancho.
    ''' </summary>
    Public Property LogoTipo_AA() As Size
        Get
            Dim aa() As String = Campo("LogoTipo_AA").ToString.Split(New Char() {";"c})
            Dim alto, ancho As Integer

            ancho = Convert.ToInt32(aa(0))
            alto = Convert.ToInt32(aa(1))
            Return New Size(ancho, alto)
        End Get
        Set(ByVal value As Size)
            Campo("LogoTipo_AA") = value.Width.ToString & ";" & value.Height.ToString
        End Set
    End Property
    ''' <summary>
    ''' Unlike FormaPago_Imprimir, this getter has no DBNull fallback, and Convert.ToBoolean raises
    ''' InvalidCastException on a null column; the same applies to ImprimirDesgloseIVA and
    ''' ImprimirMarcaFondo.
    ''' </summary>
    Public Property LogoTipo_Imprimir() As Boolean
        Get
            LogoTipo_Imprimir = Convert.ToBoolean(Campo("LogoTipo_Imprimir"))
        End Get
        Set(ByVal Value As Boolean)
            Campo("LogoTipo_Imprimir") = Value
        End Set
    End Property
    Public Property ImprimirDesgloseIVA() As Boolean
        Get
            ImprimirDesgloseIVA = Convert.ToBoolean(Campo("ImprimirDesgloseIVA"))
        End Get
        Set(ByVal Value As Boolean)
            Campo("ImprimirDesgloseIVA") = Value
        End Set
    End Property
    ''' <summary>
    ''' Convert.ToInt32 raises InvalidCastException for DBNull, so MargenX and MargenY expect the
    ''' column to be filled.
    ''' </summary>
    Public Property MargenX() As Integer
        Get
            MargenX = Convert.ToInt32(Campo("MargenX"))
        End Get
        Set(ByVal Value As Integer)
            Campo("MargenX") = Value
        End Set
    End Property
    Public Property MargenY() As Integer
        Get
            MargenY = Convert.ToInt32(Campo("MargenY"))
        End Get
        Set(ByVal Value As Integer)
            Campo("MargenY") = Value
        End Set
    End Property
    Public Property ImprimirMarcaFondo() As Boolean
        Get
            ImprimirMarcaFondo = Convert.ToBoolean(Campo("ImprimirMarcaFondo"))
        End Get
        Set(ByVal Value As Boolean)
            Campo("ImprimirMarcaFondo") = Value
        End Set
    End Property
    ''' <summary>
    ''' The setter stores FontConverter's text form, such as family, size and style, and the getter
    ''' parses it back; a null column yields MS Sans Serif 10 pt regular. Each read builds a new
    ''' Font object, which the caller then owns and should dispose.
    ''' </summary>
    Public Property NombreComercial_Fuente() As Font
        Get
            Dim TextoFuente As String
            Dim p As FontConverter

            If Not (Convert.IsDBNull(Campo("NombreComercial_Fuente"))) Then
                TextoFuente = Campo("NombreComercial_Fuente").ToString
                p = New FontConverter
                Return CType(p.ConvertFromString(TextoFuente), Font)
            Else
                Return New Font("MS Sans Serif", 10, FontStyle.Regular, GraphicsUnit.Point)
            End If

        End Get
        Set(ByVal Value As Font)
            Dim f As FontConverter
            f = New FontConverter
            Campo("NombreComercial_Fuente") = f.ConvertToString(Value)
        End Set
    End Property
    Public Property DatosEmpresa_Fuente() As Font
        Get
            Dim TextoFuente As String
            Dim p As FontConverter

            If Not (Convert.IsDBNull(Campo("DatosEmpresa_Fuente"))) Then
                TextoFuente = Campo("DatosEmpresa_Fuente").ToString
                p = New FontConverter
                Return CType(p.ConvertFromString(TextoFuente), Font)
            Else
                Return New Font("MS Sans Serif", 10, FontStyle.Regular, GraphicsUnit.Point)
            End If

        End Get
        Set(ByVal Value As Font)
            Dim f As FontConverter
            f = New FontConverter
            Campo("DatosEmpresa_Fuente") = f.ConvertToString(Value)
        End Set
    End Property
    Public Property DatosFactura_Fuente() As Font
        Get
            Dim TextoFuente As String
            Dim p As FontConverter

            If Not (Convert.IsDBNull(Campo("DatosFactura_Fuente"))) Then
                TextoFuente = Campo("DatosFactura_Fuente").ToString
                p = New FontConverter
                Return CType(p.ConvertFromString(TextoFuente), Font)
            Else
                Return New Font("MS Sans Serif", 10, FontStyle.Regular, GraphicsUnit.Point)
            End If

        End Get
        Set(ByVal Value As Font)
            Dim f As FontConverter
            f = New FontConverter
            Campo("DatosFactura_Fuente") = f.ConvertToString(Value)
        End Set
    End Property
    Public Property Lineas_Fuente() As Font
        Get
            Dim TextoFuente As String
            Dim p As FontConverter

            If Not (Convert.IsDBNull(Campo("Lineas_Fuente"))) Then
                TextoFuente = Campo("Lineas_Fuente").ToString
                p = New FontConverter
                Return CType(p.ConvertFromString(TextoFuente), Font)
            Else
                Return New Font("MS Sans Serif", 10, FontStyle.Regular, GraphicsUnit.Point)
            End If

        End Get
        Set(ByVal Value As Font)
            Dim f As FontConverter
            f = New FontConverter
            Campo("Lineas_Fuente") = f.ConvertToString(Value)
        End Set
    End Property
    Public Property DatosTextoPie_Fuente() As Font
        Get
            Dim TextoFuente As String
            Dim p As FontConverter

            If Not (Convert.IsDBNull(Campo("DatosTextoPie_Fuente"))) Then
                TextoFuente = Campo("DatosTextoPie_Fuente").ToString
                p = New FontConverter
                Return CType(p.ConvertFromString(TextoFuente), Font)
            Else
                Return New Font("MS Sans Serif", 10, FontStyle.Regular, GraphicsUnit.Point)
            End If

        End Get
        Set(ByVal Value As Font)
            Dim f As FontConverter
            f = New FontConverter
            Campo("DatosTextoPie_Fuente") = f.ConvertToString(Value)
        End Set
    End Property
    Public Property DatosRegistro_Fuente() As Font
        Get
            Dim TextoFuente As String
            Dim p As FontConverter

            If Not (Convert.IsDBNull(Campo("DatosRegistro_Fuente"))) Then
                TextoFuente = Campo("DatosRegistro_Fuente").ToString
                p = New FontConverter
                Return CType(p.ConvertFromString(TextoFuente), Font)
            Else
                ' This default is 6 pt, unlike the 10 pt default of the other font properties.
                Return New Font("MS Sans Serif", 6, FontStyle.Regular, GraphicsUnit.Point)
            End If

        End Get
        Set(ByVal Value As Font)
            Dim f As FontConverter
            f = New FontConverter
            Campo("DatosRegistro_Fuente") = f.ConvertToString(Value)
        End Set
    End Property
    ''' <summary>
    ''' Stored as the enum's integer value; a null column yields Serie_Numero_Año, and CType does
    ''' not check that a stored integer is a defined member.
    ''' </summary>
    Public Property NumeroFactura_Formato() As JR.Tablas.Enums.FormatoNumeroFacturaImpresion
        Get
            If Not (Convert.IsDBNull(Campo("NumeroFactura_Formato"))) Then
                Return CType(Convert.ToInt32(Campo("NumeroFactura_Formato")), Enums.FormatoNumeroFacturaImpresion)
            Else
                Return Enums.FormatoNumeroFacturaImpresion.Serie_Numero_Año
            End If
        End Get
        Set(ByVal Value As Enums.FormatoNumeroFacturaImpresion)
            Campo("NumeroFactura_Formato") = Value
        End Set
    End Property
    Public Property Fecha_Factura_Formato() As JR.Tablas.Enums.FormatoFechaFacturaImpresion
        Get
            If Not (Convert.IsDBNull(Campo("Fecha_Factura_Formato"))) Then
                Return CType(Convert.ToInt32(Campo("Fecha_Factura_Formato")), Enums.FormatoFechaFacturaImpresion)
            Else
                ' A null column falls back to FechaCorta, matching the integer storage used for
                ' NumeroFactura_Formato.
                Return Enums.FormatoFechaFacturaImpresion.FechaCorta
            End If
        End Get
        Set(ByVal Value As Enums.FormatoFechaFacturaImpresion)
            Campo("Fecha_Factura_Formato") = Value
        End Set
    End Property
    ''' <summary>
    ''' Here a null column reads as False; the same fallback is used by PendientePago_Imprimir and
    ''' FondoFactura_Imprimir.
    ''' </summary>
    Public Property FormaPago_Imprimir() As Boolean
        Get
            If Not Convert.IsDBNull(Campo("FormaPago_Imprimir")) Then
                Return Convert.ToBoolean(Campo("FormaPago_Imprimir"))
            Else
                Return False
            End If
        End Get
        Set(ByVal Value As Boolean)
            Campo("FormaPago_Imprimir") = Value
        End Set
    End Property
    Public Property PendientePago_Imprimir() As Boolean
        Get
            If Not Convert.IsDBNull(Campo("PendientePago_Imprimir")) Then
                Return Convert.ToBoolean(Campo("PendientePago_Imprimir"))
            Else
                Return False
            End If
        End Get
        Set(ByVal Value As Boolean)
            Campo("PendientePago_Imprimir") = Value
        End Set
    End Property
    ''' <summary>
    ''' Uses the same "X;Y" text format and the same non-null requirement as LogoTipo_XY.
    ''' </summary>
    Public Property FondoFactura_XY() As Point
        Get
            Dim xy() As String = Campo("FondoFactura_XY").ToString.Split(New Char() {";"c})
            Dim x, y As Integer

            x = Convert.ToInt32(xy(0))
            y = Convert.ToInt32(xy(1))
            Return New Point(x, y)
        End Get
        Set(ByVal value As Point)
            Campo("FondoFactura_XY") = value.X.ToString & ";" & value.Y.ToString
        End Set
    End Property
    ''' <summary>
    ''' Width then height, as in LogoTipo_AA.
    ''' </summary>
    Public Property FondoFactura_AA() As Size
        Get
            Dim aa() As String = Campo("FondoFactura_AA").ToString.Split(New Char() {";"c})
            Dim alto, ancho As Integer

            ancho = Convert.ToInt32(aa(0))
            alto = Convert.ToInt32(aa(1))
            Return New Size(ancho, alto)
        End Get
        Set(ByVal value As Size)
            Campo("FondoFactura_AA") = value.Width.ToString & ";" & value.Height.ToString
        End Set
    End Property
    Public Property FondoFactura_Imprimir() As Boolean
        Get
            If Not Convert.IsDBNull(Campo("FondoFactura_Imprimir")) Then
                Return Convert.ToBoolean(Campo("FondoFactura_Imprimir"))
            Else
                Return False
            End If
        End Get
        Set(ByVal Value As Boolean)
            Campo("FondoFactura_Imprimir") = Value
        End Set
    End Property
    ''' <summary>
    ''' The column holds a byte array that Bytes2Image turns into an Image; a null column yields
    ''' Nothing instead.
    ''' </summary>
    Public Property FondoFactura() As Image
        Get
            If Not (Convert.IsDBNull(Campo("FondoFactura"))) Then
                Return Bytes2Image(CType(Campo("FondoFactura"), Byte()))
            Else
                Return Nothing
            End If
        End Get
        Set(ByVal Value As Image)
            If Not (Value Is Nothing) Then
                Campo("FondoFactura") = Image2Bytes(Value)
            Else
                ' Assigning Nothing clears the stored image bytes.
                Campo("FondoFactura") = Nothing
            End If
        End Set
    End Property
    ''' <summary>
    ''' Writes the same FondoFactura column as the FondoFactura property, using the bytes
    ''' Archivo2Bytes returns for the given path, so a later read of FondoFactura returns that
    ''' image.
    ''' </summary>
    Public WriteOnly Property FondoFactura_Archivo() As String
        Set(ByVal Value As String)
            Campo("FondoFactura") = Archivo2Bytes(Value)
        End Set
    End Property
    Public Property DatosEmpresa_XY() As Point
        Get
            Dim xy() As String = Campo("DatosEmpresa_XY").ToString.Split(New Char() {";"c})
            Dim x, y As Integer

            x = Convert.ToInt32(xy(0))
            y = Convert.ToInt32(xy(1))
            Return New Point(x, y)
        End Get
        Set(ByVal value As Point)
            Campo("DatosEmpresa_XY") = value.X.ToString & ";" & value.Y.ToString
        End Set
    End Property
    Public Property DatosEmpresa_AA() As Size
        Get
            Dim aa() As String = Campo("DatosEmpresa_AA").ToString.Split(New Char() {";"c})
            Dim alto, ancho As Integer

            ancho = Convert.ToInt32(aa(0))
            alto = Convert.ToInt32(aa(1))
            Return New Size(ancho, alto)
        End Get
        Set(ByVal value As Size)
            Campo("DatosEmpresa_AA") = value.Width.ToString & ";" & value.Height.ToString
        End Set
    End Property
    ''' <summary>
    ''' Stored as the StringAlignment integer (Near 0, Center 1, Far 2); a null column reads as
    ''' Near.
    ''' </summary>
    Public Property DatosEmpresa_Alineacion() As StringAlignment
        Get
            If Not (Convert.IsDBNull(Campo("DatosEmpresa_Alineacion"))) Then
                Return CType(Convert.ToInt32(Campo("DatosEmpresa_Alineacion")), StringAlignment)
            Else
                Return StringAlignment.Near
            End If
        End Get
        Set(ByVal Value As StringAlignment)
            Campo("DatosEmpresa_Alineacion") = Value
        End Set
    End Property

    ''' <summary>
    ''' Shared, so it returns query text without an instance or a loaded row and without running
    ''' anything; the query has no Where clause and so covers every row of PlantillasImpresion.
    ''' </summary>
    Public Shared Function SQL_Listado() As String
        Dim str As String

        ' Selects 14 columns under the alias PlantillasImpresionFacturas; TipoDocumento, the
        ' background fields, the remaining font fields and the payment flags are not part of this
        ' list.
        str = "Select PlantillasImpresionFacturas.CodPlantilla" & _
        ",PlantillasImpresionFacturas.Descripcion" & _
        ",PlantillasImpresionFacturas.LogoTipo_XY" & _
        ",PlantillasImpresionFacturas.LogoTipo_AA" & _
        ",PlantillasImpresionFacturas.LogoTipo_Imprimir" & _
        ",PlantillasImpresionFacturas.ImprimirDesgloseIVA" & _
        ",PlantillasImpresionFacturas.MargenX" & _
        ",PlantillasImpresionFacturas.MargenY" & _
        ",PlantillasImpresionFacturas.ImprimirMarcaFondo" & _
        ",PlantillasImpresionFacturas.NombreComercial_Fuente" & _
        ",PlantillasImpresionFacturas.DatosEmpresa_Fuente" & _
        ",PlantillasImpresionFacturas.DatosRegistro_Fuente" & _
        ",PlantillasImpresionFacturas.NumeroFactura_Formato" & _
        ",PlantillasImpresionFacturas.Fecha_Factura_Formato" & _
        " From PlantillasImpresion As PlantillasImpresionFacturas"

        Return str
    End Function

    ''' <summary>
    ''' Filters on CodPlantilla and TipoDocumento together, so a template code is looked up for one
    ''' document type.
    ''' </summary>
    Public Function SeleccionarPar(ByVal Plantilla As String, ByVal Tipo As String) As Boolean
        Dim sb As New System.Text.StringBuilder

        sb.Append("Select * from ")
        sb.Append(ObtenerNombreTabla)
        sb.Append(" Where CodPlantilla='")
        ' Doubling single quotes keeps a value inside its SQL literal, so A'B becomes 'A''B'; a
        ' Nothing argument makes Replace return Nothing, which appends nothing and leaves ''.
        sb.Append(Replace(Plantilla, "'", "''"))
        sb.Append("' And TipoDocumento='")
        sb.Append(Replace(Tipo, "'", "''"))
        sb.Append("' ")

        ' For Plantilla "P1" and Tipo "FAC" the text is Select * from <table name> Where
        ' CodPlantilla='P1' And TipoDocumento='FAC', and the method returns the Boolean that
        ' ConsultaSQL reports for it.
        Return ConsultaSQL(sb.ToString)

    End Function

End Class
End Namespace
