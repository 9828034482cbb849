' Gives typed access to rows of Historiales_InformesExt, which the delete method addresses by
' CodHistorial together with Linea. Properties read and write columns of the current row through
' Campo. ObtenerRegistro copies that row into a Registros.Historiales_InformeExt.
' ObtenerTipoDeInforme classifies a file path by its extension. NumeroInformes counts on this
' instance and replaces its loaded rows, while EliminarInforme deletes through EjecutarSQL.
Imports ElreVo.BD

Namespace Tablas
Public Class Historiales_InformesExt
    Inherits TablaBD_SQL

    Public Sub New()
        MyBase.New("Historiales_InformesExt", FuncionesBD.ConexionSQL)
    End Sub

    Public Property CodHistorial() As String
        Get
            Return Convert.ToString(Campo("CodHistorial"))
        End Get
        Set(ByVal value As String)
            Campo("CodHistorial") = value
        End Set
    End Property

    Public Property Linea() As Int32
        Get
            Return Convert.ToInt32(Campo("Linea"))
        End Get
        Set(ByVal value As Int32)
            Campo("Linea") = value
        End Set
    End Property

    Public Property Fecha() As DateTime
        Get
            Return Convert.ToDateTime(Campo("Fecha"))
        End Get
        Set(ByVal value As DateTime)
            Campo("Fecha") = value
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

    Public Property Archivo() As String
        Get
            Return Convert.ToString(Campo("Archivo"))
        End Get
        Set(ByVal value As String)
            Campo("Archivo") = value
        End Set
    End Property

    Public Property TipoInforme() As TablasAPP.JR.Tablas.Enums.TipoInforme
        Get
            ' NULL maps to NoDefinido. Any stored integer is cast to the enum without a range
            ' check.
            If Convert.IsDBNull(Campo("TipoInforme")) = False Then
                Return CType(Convert.ToInt32(Campo("TipoInforme")), TablasAPP.JR.Tablas.Enums.TipoInforme)
            End If
            Return TablasAPP.JR.Tablas.Enums.TipoInforme.NoDefinido
        End Get

        Set(ByVal value As TablasAPP.JR.Tablas.Enums.TipoInforme)
            Campo("TipoInforme") = value
        End Set
    End Property


    ''' <summary>
    ''' GetExtension keeps the dot, and ToUpper makes the match case-insensitive, so "scan.Jpg"
    ''' gives ".JPG" and then Imagen. A path with no extension gives "" and so NoDefinido. Only the
    ''' ten spellings listed are recognised.
    ''' </summary>
    Overloads Shared Function ObtenerTipoDeInforme(ByVal archivo As String) As TablasAPP.JR.Tablas.Enums.TipoInforme
        Dim ext As String
        ext = System.IO.Path.GetExtension(archivo)

        Select Case ext.ToUpper
            Case ".PDF"
                Return TablasAPP.JR.Tablas.Enums.TipoInforme.PDF
            Case ".DOC"
                Return TablasAPP.JR.Tablas.Enums.TipoInforme.WORD
            Case ".DOCX"
                Return TablasAPP.JR.Tablas.Enums.TipoInforme.WORD
            Case ".RTF"
                Return TablasAPP.JR.Tablas.Enums.TipoInforme.WORD
            Case ".XLS"
                Return TablasAPP.JR.Tablas.Enums.TipoInforme.Excel
            Case ".XLSX"
                Return TablasAPP.JR.Tablas.Enums.TipoInforme.Excel
            Case ".JPG"
                Return TablasAPP.JR.Tablas.Enums.TipoInforme.Imagen
            Case ".TIFF"
                Return TablasAPP.JR.Tablas.Enums.TipoInforme.Imagen
            Case ".PNG"
                Return TablasAPP.JR.Tablas.Enums.TipoInforme.Imagen
            Case ".BMP"
                Return TablasAPP.JR.Tablas.Enums.TipoInforme.Imagen
            Case Else
                Return TablasAPP.JR.Tablas.Enums.TipoInforme.NoDefinido
        End Select

    End Function

    ''' <summary>
    ''' Leaves out the TipoInforme column, unlike ObtenerRegistro, which copies it.
    ''' </summary>
    Overloads Shared Function SQL_Listado() As String
        Dim resultado As String
        resultado = "Select Historiales_InformesExt.CodHistorial,Historiales_InformesExt.Linea,Historiales_InformesExt.Fecha,Historiales_InformesExt.Descripcion," & _
        "Historiales_InformesExt.Archivo From Historiales_InformesExt"

        Return resultado
    End Function

    Public Function ObtenerRegistro() As Registros.Historiales_InformeExt
        Dim Resul As New Registros.Historiales_InformeExt
        Resul.CodHistorial = Me.CodHistorial
        Resul.Linea = Me.Linea
        Resul.Fecha = Me.Fecha
        Resul.Descripcion = Me.Descripcion
        Resul.Archivo = Me.Archivo
        Resul.TipoInforme = Me.TipoInforme
        Return Resul
    End Function

    ''' <summary>
    ''' Counts the report lines stored for one history; IsNull keeps column 0 numeric. This
    ''' overwrites any rows previously loaded in this instance.
    ''' </summary>
    Public Function NumeroInformes(ByVal Historial As String) As Integer
        Dim SQL As New System.Text.StringBuilder
        SQL.Append("Select IsNull(Count(*),0) from ")
        SQL.Append(Me.ObtenerNombreTabla)
        SQL.Append(" Where CodHistorial='")
        SQL.Append(Replace(Historial, "'", "''"))
        SQL.Append("' ")
        Me.ConsultaSQL(SQL.ToString)
        Return Convert.ToInt32(Me.Campo(0))
    End Function

    ''' <summary>
    ''' CodDiag is matched against the CodHistorial column, and Linea numerically. Only that pair is
    ''' deleted; the remaining lines keep their Linea numbers.
    ''' </summary>
    Public Sub EliminarInforme(ByVal CodDiag As String, ByVal Linea As Integer)
        Dim SQL As New System.Text.StringBuilder
        SQL.Append("Delete  from ")
        SQL.Append(Me.ObtenerNombreTabla)
        SQL.Append(" Where CodHistorial='")
        SQL.Append(Replace(CodDiag, "'", "''"))
        SQL.Append("' And Linea=")
        SQL.Append(Linea.ToString)
        Me.EjecutarSQL(SQL.ToString)
    End Sub
End Class
End Namespace
