' Maps five SQL tables onto row classes built on ElreVo.BD.TablaBD_SQL, each on its own
' connection, with typed properties that read and write the current row through the inherited
' Campo indexer. Accesos logs file accesses: AñadirAcceso copies a Registros.Acceso into a new
' row, gives it the next line number for that user and saves it, while the listing functions build
' filtered SELECT text. The other four classes hold binary content. Images pass through
' ImagenesER.Image2Bytes and Bytes2Image as PNG bytes, and whole files through
' ArchivosInformes.Archivo2Bytes. ArchivosInformes and ArchivosPruebas also write the stored bytes
' to disk when their Datos property is read.
Imports System.Drawing
Imports System.Drawing.Image
Imports System.IO
Imports System.Drawing.Bitmap
Imports System.Drawing.Imaging
Imports System.Text

Namespace Tablas.BDS_EXTRA
''' <summary>
''' Each row records one access to a file by a user, and Linea numbers the rows of one IdUsuario as
''' AñadirAcceso assigns them.
''' </summary>
Public Class Accesos
    Inherits ElreVo.BD.TablaBD_SQL

    Public Sub New()
        MyBase.New("Accesos", ElreVo.BD.FuncionesBD.ConexionACL)
    End Sub

    Public Property IdUsuario() As String
        Get
            Return Convert.ToString(Campo("IdUsuario"))
        End Get
        Set(ByVal Value As String)
            Campo("IdUsuario") = Value
        End Set
    End Property
    Public Property Linea() As Integer
        Get
            Return Convert.ToInt32(Campo("Linea"))
        End Get
        Set(ByVal Value As Integer)
            Campo("Linea") = Value
        End Set
    End Property
    Public Property Fecha() As Date
        Get
            Return Convert.ToDateTime(Campo("Fecha"))
        End Get
        Set(ByVal Value As Date)
            Campo("Fecha") = Value
        End Set
    End Property
    Public Property NombreUsuario() As String
        Get
            Return Convert.ToString(Campo("NombreUsuario"))
        End Get
        Set(ByVal Value As String)
            Campo("NombreUsuario") = Value
        End Set
    End Property
    Public Property FicheroAccedido() As String
        Get
            Return Convert.ToString(Campo("FicheroAccedido"))
        End Get
        Set(ByVal Value As String)
            Campo("FicheroAccedido") = Value
        End Set
    End Property
    Public Property DescripcionFichero() As String
        Get
            Return Convert.ToString(Campo("DescripcionFichero"))
        End Get
        Set(ByVal Value As String)
            Campo("DescripcionFichero") = Value
        End Set
    End Property
    Public Property Observaciones() As String
        Get
            Return Convert.ToString(Campo("Observaciones"))
        End Get
        Set(ByVal Value As String)
            Campo("Observaciones") = Value
        End Set
    End Property
    Public Property Codigo() As String
        Get
            Return Convert.ToString(Campo("Codigo"))
        End Get
        Set(ByVal Value As String)
            Campo("Codigo") = Value
        End Set
    End Property
    ''' <summary>
    ''' The column is read as text and parsed with CInt before it becomes the enum, so it may hold
    ''' either a number or a numeric string. The setter always writes the enum's integer value.
    ''' </summary>
    Public Property TipoAcceso() As Tablas.Enums.TipoAcceso
        Get
            Return CInt(Convert.ToString(Campo("TipoAcceso")))
        End Get
        Set(ByVal Value As Tablas.Enums.TipoAcceso)
            Campo("TipoAcceso") = CInt(Value)
        End Set
    End Property
    Public Property Autorizado() As Boolean
        Get
            Return Convert.ToBoolean(Campo("Autorizado"))
        End Get
        Set(ByVal Value As Boolean)
            Campo("Autorizado") = Value
        End Set
    End Property

    ''' <summary>
    ''' Returns the base SELECT that SQL_ListadoAccesos and ListadoAccesos extend with a where
    ''' clause. Fecha is selected twice, the second time as Hora, so the same timestamp comes back
    ''' under both column names. Linea is not among the columns.
    ''' </summary>
    Public Shared Function SQL_Listado() As String
        Dim SQL As String
        SQL = "Select Accesos.IdUsuario,Accesos.NombreUsuario,Accesos.Fecha,Accesos.Fecha as Hora,Accesos.FicheroAccedido,Accesos.DescripcionFichero,"
        SQL &= "Accesos.Observaciones,Accesos.Codigo,Accesos.TipoAcceso,Accesos.Autorizado From Accesos "
        Return SQL
    End Function

    ''' <summary>
    ''' Builds the access-listing query text without running it. No filter string may be Nothing. An
    ''' empty string leaves that condition out, and any other value adds an equality test with its
    ''' single quotes doubled, so a file name A'B becomes FicheroAccedido='A''B'.
    ''' </summary>
    Public Shared Function SQL_ListadoAccesos(ByVal Desde As Date, ByVal Hasta As Date, ByVal Fichero As String, ByVal TipoAcceso As String, ByVal Autorizado As String, ByVal Usuario As String) As String
        Dim SQL As New StringBuilder

        SQL.Append(SQL_Listado)
        ' The format below writes only the date part of Desde, so the range starts at midnight of
        ' Desde's day even when Desde carries a time.
        SQL.Append(" where Fecha >= ")
        ' The backslash-escaped quotes produce a quoted literal of year, month and day with no
        ' separators. SQL Server reads that form the same under any date setting. The literal
        ' carries no time, so it stands for midnight at the start of that day: the range ends before
        ' midnight of the day after Hasta, so accesses at any time on the Hasta day are kept.
        SQL.Append(Desde.ToString("\'yyyyMMdd\'"))
        SQL.Append(" and Fecha < ")
        SQL.Append(Hasta.Date.AddDays(1).ToString("\'yyyyMMdd\'"))

        If (Fichero.Length > 0) Then
            SQL.Append(" And FicheroAccedido='")
            SQL.Append(Replace(Fichero, "'", "''"))
            SQL.Append("' ")
        End If

        ' The column is compared as a quoted string, so it matches only the numeric value that the
        ' TipoAcceso setter stores, such as "2", and never the enum member's name.
        If (TipoAcceso.Length > 0) Then
            SQL.Append(" And TipoAcceso='")
            SQL.Append(Replace(TipoAcceso, "'", "''"))
            SQL.Append("' ")
        End If

        ' CBool accepts "True" or "False" in any case, or a numeric string where non-zero means
        ' true, and throws on anything else. The result is written as the literal 1 or 0, so
        ' "True" adds And Autorizado=1.
        If (Autorizado.Length > 0) Then
            SQL.Append(" And Autorizado=" & If(CBool(Autorizado), 1, 0))
        End If

        If (Usuario.Length > 0) Then
            SQL.Append(" And idUsuario='")
            SQL.Append(Replace(Usuario, "'", "''"))
            SQL.Append("' ")
        End If

        Return SQL.ToString
    End Function

    ''' <summary>
    ''' Repeats the statement that SQL_ListadoAccesos builds, but passes it to the inherited
    ''' ConsultaSQL instead of returning the text, and converts that call's result to String. A
    ''' change to a filter must be copied to the other method to keep both listings the same.
    ''' </summary>
    Public Function ListadoAccesos(ByVal Desde As Date, ByVal Hasta As Date, ByVal Fichero As String, ByVal TipoAcceso As String, ByVal Autorizado As String, ByVal Usuario As String) As String
        Dim SQL As New StringBuilder

        SQL.Append(SQL_Listado)
        SQL.Append(" where Fecha >= ")
        SQL.Append(Desde.ToString("\'yyyyMMdd\'"))
        SQL.Append(" and Fecha < ")
        SQL.Append(Hasta.Date.AddDays(1).ToString("\'yyyyMMdd\'"))

        If (Fichero.Length > 0) Then
            SQL.Append(" And FicheroAccedido='")
            SQL.Append(Replace(Fichero, "'", "''"))
            SQL.Append("' ")
        End If

        If (TipoAcceso.Length > 0) Then
            SQL.Append(" And TipoAcceso='")
            SQL.Append(Replace(TipoAcceso, "'", "''"))
            SQL.Append("' ")
        End If

        If (Autorizado.Length > 0) Then
            SQL.Append(" And Autorizado=" & If(CBool(Autorizado), 1, 0))
        End If

        If (Usuario.Length > 0) Then
            SQL.Append(" And idUsuario='")
            SQL.Append(Replace(Usuario, "'", "''"))
            SQL.Append("' ")
        End If

        Return CType(ConsultaSQL(SQL.ToString), String)
    End Function

    ''' <summary>
    ''' Copies every property of the current row, Linea included, into the function's implicit
    ''' return variable and returns it.
    ''' </summary>
    Public Function ObtenerRegistro() As Registros.Acceso
        With ObtenerRegistro
            .IdUsuario = Me.IdUsuario
            .Linea = Me.Linea
            .NombreUsuario = Me.NombreUsuario
            .Fecha = Me.Fecha
            .FicheroAccedido = Me.FicheroAccedido
            .DescripcionFichero = Me.DescripcionFichero
            .Observaciones = Me.Observaciones
            .Codigo = Me.Codigo
            .TipoAcceso = Me.TipoAcceso
            .Autorizado = Me.Autorizado
        End With
    End Function

    ''' <summary>
    ''' Writes a Registros.Acceso into the current row. Linea is not copied, because AñadirAcceso
    ''' assigns it. By default Fecha is stamped with the local Date.Now, and the record's own Fecha
    ''' is used only when PonerFechaHora is False.
    ''' </summary>
    Public Sub AsignarRegistro(ByVal REG As Registros.Acceso, Optional ByVal PonerFechaHora As Boolean = True)
        Me.IdUsuario = REG.IdUsuario
        If PonerFechaHora Then
            Me.Fecha = Date.Now
        Else
            Me.Fecha = REG.Fecha
        End If

        Me.NombreUsuario = REG.NombreUsuario
        Me.FicheroAccedido = REG.FicheroAccedido
        Me.DescripcionFichero = REG.DescripcionFichero
        Me.Observaciones = REG.Observaciones
        Me.Codigo = REG.Codigo
        Me.TipoAcceso = REG.TipoAcceso
        Me.Autorizado = REG.Autorizado
    End Sub

    ''' <summary>
    ''' Adds one access row. NuevoRegistro runs before any field is written. The fields are assigned
    ''' before SiguienteLinea because it needs the IdUsuario just copied from REG. Any exception
    ''' from adding or saving is caught and discarded, so the caller is not told whether the row was
    ''' stored.
    ''' </summary>
    Public Sub AñadirAcceso(ByVal REG As Registros.Acceso)

        Me.NuevoRegistro()
        Me.AsignarRegistro(REG)
        Me.Linea = Me.SiguienteLinea(Me.IdUsuario)

        Try
            Me.AñadirRegistro()
            Me.GuardarNuevos()
        Catch exc As System.Exception
        End Try
    End Sub

End Class

''' <summary>
''' Stores images by file name in Archivo. Imagen writes PNG bytes, while Datos stores a file's
''' bytes unchanged, so reading Imagen returns whatever format Bitmap can decode. A null column
''' reads as Nothing.
''' </summary>
Public Class ArchivosGraficos
    Inherits ElreVo.BD.TablaBD_SQL

    Public Sub New()
        MyBase.New("ArchivosGraficos", ElreVo.BD.FuncionesBD.ConexionGRAF)
    End Sub

    Public Property Archivo() As String
        Get
            Return Convert.ToString(Campo("Archivo"))
        End Get
        Set(ByVal Value As String)
            Campo("Archivo") = Value
        End Set
    End Property
    Public Property Imagen() As Image
        Get
            If Not Convert.IsDBNull(Campo("Imagen")) Then
                Return ImagenesER.Bytes2Image(Campo("Imagen"))
            Else
                Return Nothing
            End If
        End Get
        Set(ByVal Value As Image)
            Campo("Imagen") = ImagenesER.Image2Bytes(Value)
        End Set
    End Property
    Public WriteOnly Property Datos() As String
        Set(ByVal Value As String)
            Campo("Imagen") = ArchivosInformes.Archivo2Bytes(Value)
        End Set
    End Property

    Public Shared Function SQL_Listado() As String
        Dim SQL As String
        SQL = "Select ArchivosGraficos.Archivo,ArchivosGraficos.Imagen From ArchivosGraficos"
        Return SQL
    End Function

    ''' <summary>
    ''' This is the default property, so indexing an instance by a code yields a JPEG file name:
    ''' code 123 gives JR_X_FOTOCLIPAC123.jpg. ArchivoProfesional follows the same pattern with its
    ''' own prefix, and neither property reads the table.
    ''' </summary>
    Default Public ReadOnly Property ArchivoCliente(ByVal Codigo As String) As String
        Get
            Return "JR_X_FOTOCLIPAC" & Codigo & ".jpg"
        End Get
    End Property

    Public ReadOnly Property ArchivoProfesional(ByVal Codigo As String) As String
        Get
            Return "JR_X_FOTOPROF" & Codigo & ".jpg"
        End Get
    End Property
End Class

''' <summary>
''' Keeps images by CodEjercicio and holds the PNG encode and decode helpers that the other image
''' tables call.
''' </summary>
Public Class ImagenesER
    Inherits ElreVo.BD.TablaBD_SQL

    Public Sub New()
        MyBase.New("Imagenes", ElreVo.BD.FuncionesBD.ConexionER)
    End Sub

    Public Property CodEjercicio() As Integer
        Get
            Return Convert.ToInt32(Campo("CodEjercicio"))
        End Get
        Set(ByVal Value As Integer)
            Campo("CodEjercicio") = Value
        End Set
    End Property
    Public Property Imagen() As Image
        Get
            If Not Convert.IsDBNull(Campo("Imagen")) Then
                Return Bytes2Image(Campo("Imagen"))
            Else
                Return Nothing
            End If
        End Get
        Set(ByVal Value As Image)
            Campo("Imagen") = Image2Bytes(Value)
        End Set
    End Property
    Public WriteOnly Property DatosArchivo() As String
        Set(ByVal Value As String)
            Campo("Imagen") = ArchivosInformes.Archivo2Bytes(Value)
        End Set
    End Property

    ''' <summary>
    ''' Encodes any Image as PNG bytes by saving it to a new temporary file and reading that file
    ''' back. The file is closed and deleted afterwards, also when saving throws.
    ''' </summary>
    Public Shared Function Image2Bytes(ByVal img As Image) As Byte()
        ' GetTempFileName already creates an empty file with a unique name, and OpenOrCreate then
        ' opens it for both writing and reading back.
        Dim NombreArchivoWMF As String = IO.Path.GetTempFileName
        Dim FSWriter As New System.IO.FileStream(NombreArchivoWMF, IO.FileMode.OpenOrCreate, IO.FileAccess.ReadWrite)
        Dim striLength As Int32
        Try
            img.Save(FSWriter, System.Drawing.Imaging.ImageFormat.Png)

            ' Save leaves the position at the end of the written data, so without this rewind the
            ' Read below would fill nothing.
            FSWriter.Position = 0
            striLength = CInt(FSWriter.Length)
            ' VB arrays are declared by their upper bound, so Length - 1 gives a buffer exactly
            ' the file's length.
            Dim buffer(striLength - 1) As Byte
            FSWriter.Read(buffer, 0, striLength)

            Return buffer
        Finally
            FSWriter.Close()
            IO.File.Delete(NombreArchivoWMF)
        End Try
    End Function

    ''' <summary>
    ''' Returns Nothing both for a Nothing array and for bytes that Bitmap cannot decode, because
    ''' the constructor's exception is swallowed.
    ''' </summary>
    Public Shared Function Bytes2Image(ByVal bytes As Byte()) As Image
        If bytes Is Nothing Then
            Return Nothing
        End If

        ' The MemoryStream is not closed here because a Bitmap created from a stream needs that
        ' stream for its whole lifetime.
        Dim ms As New MemoryStream(bytes)
        Dim bmp As System.Drawing.Bitmap = Nothing

        Try
            bmp = New System.Drawing.Bitmap(ms)
        Catch ex As Exception
        End Try

        Return bmp
    End Function

    Public Shared Function SQL_Listado() As String
        Dim SQL As String
        SQL = "Select Imagenes.CodEjercicio,Imagenes.Imagen From Imagenes"
        Return SQL
    End Function

End Class

''' <summary>
''' Stores report files by name in Archivo, with their content in Datos. pRuta is the folder that
''' Datos writes files back to.
''' </summary>
Public Class ArchivosInformes
    Inherits ElreVo.BD.TablaBD_SQL
    Private pRuta As String

    Public Sub New(ByVal RutaINI As String)
        MyBase.New("ArchivosInformes", ElreVo.BD.FuncionesBD.ConexionINF)
        Me.pRuta = RutaINI
    End Sub

    Public Property Archivo() As String
        Get
            Return Convert.ToString(Campo("Archivo"))
        End Get
        Set(ByVal Value As String)
            Campo("Archivo") = Value
        End Set
    End Property
    ''' <summary>
    ''' Reading Datos writes the stored bytes to pRuta combined with Archivo, replacing any file
    ''' there, and returns that path. It returns an empty string when the column is null or the
    ''' write fails. Setting Datos takes a file path and stores that file's bytes.
    ''' </summary>
    Public Property Datos() As String
        Get
            If Not Convert.IsDBNull(Campo("Datos")) Then
                Return Bytes2Archivo(Campo("Datos"), System.IO.Path.Combine(Me.pRuta, Me.Archivo))
            Else
                Return ""
            End If
        End Get
        Set(ByVal Value As String)
            Campo("Datos") = Archivo2Bytes(Value)
        End Set
    End Property
    ''' <summary>
    ''' Uses the same Datos column as the Datos property, but as an image, so setting it replaces
    ''' any stored file with PNG bytes.
    ''' </summary>
    Public Property Imagen() As Image
        Get
            If Not Convert.IsDBNull(Campo("Datos")) Then
                Return ImagenesER.Bytes2Image(Campo("Datos"))
            Else
                Return Nothing
            End If
        End Get
        Set(ByVal Value As Image)
            Campo("Datos") = ImagenesER.Image2Bytes(Value)
        End Set
    End Property
    Public Property UltimaModificacion() As Date
        Get
            Return Convert.ToDateTime(Campo("UltimaModificacion"))
        End Get
        Set(ByVal Value As Date)
            Campo("UltimaModificacion") = Value
        End Set
    End Property

    ''' <summary>
    ''' Reads the whole file into memory. A missing or locked file throws to the caller.
    ''' </summary>
    Public Shared Function Archivo2Bytes(ByVal Archivo As String) As Byte()
        Return System.IO.File.ReadAllBytes(Archivo)
    End Function

    ''' <summary>
    ''' Overwrites Archivo with the bytes and returns its path, or returns an empty string on any
    ''' failure.
    ''' </summary>
    Public Shared Function Bytes2Archivo(ByVal bytes As Byte(), ByVal Archivo As String) As String
        Try
            System.IO.File.WriteAllBytes(Archivo, bytes)
        Catch ex As Exception
            Return ""
        End Try

        Return Archivo
    End Function

    Public Shared Function SQL_Listado() As String
        Dim SQL As String
        SQL = "Select ArchivosInformes.Archivo,ArchivosInformes.Datos From ArchivosInformes"
        Return SQL
    End Function

    ''' <summary>
    ''' Deletes every row except the one named PLANTILLA.doc, so that template is the only file
    ''' kept.
    ''' </summary>
    Public Sub BorrarTablaNoPlantilla()
        EjecutarSQL("Delete from " & ObtenerNombreTabla & " Where Archivo<>'" & "PLANTILLA.doc'")
    End Sub
End Class

''' <summary>
''' Stores test files by name. pRuta is always empty, so Path.Combine returns Archivo unchanged and
''' Datos writes relative to the process's current directory.
''' </summary>
Public Class ArchivosPruebas
    Inherits ElreVo.BD.TablaBD_SQL
    Private pRuta As String

    Public Sub New()
        MyBase.New("ArchivosPruebas", ElreVo.BD.FuncionesBD.ConexionPRU)
        Me.pRuta = ""
    End Sub

    Public Property Archivo() As String
        Get
            Return Convert.ToString(Campo("Archivo"))
        End Get
        Set(ByVal Value As String)
            Campo("Archivo") = Value
        End Set
    End Property
    ''' <summary>
    ''' Reading Datos decodes the stored bytes through Imagen and saves them as JPEG, so the file
    ''' written is a re-encoded image and not the original bytes. Setting it uses
    ''' ArchivosInformes.Archivo2Bytes, which throws on a missing file.
    ''' </summary>
    Public Property Datos() As String
        Get
            If Not Convert.IsDBNull(Campo("Datos")) Then
                Dim TempArchivo As String
                TempArchivo = System.IO.Path.Combine(Me.pRuta, Me.Archivo)
                Me.Imagen.Save(TempArchivo, Imaging.ImageFormat.Jpeg)
                Return TempArchivo
            Else
                Return ""
            End If
        End Get
        Set(ByVal Value As String)
            Campo("Datos") = ArchivosInformes.Archivo2Bytes(Value)
        End Set
    End Property
    Public Property Imagen() As Image
        Get
            If Not Convert.IsDBNull(Campo("Datos")) Then
                Return ImagenesER.Bytes2Image(Campo("Datos"))
            Else
                Return Nothing
            End If
        End Get
        Set(ByVal Value As Image)
            Campo("Datos") = ImagenesER.Image2Bytes(Value)
        End Set
    End Property
    Public Property UltimaModificacion() As Date
        Get
            Return Convert.ToDateTime(Campo("UltimaModificacion"))
        End Get
        Set(ByVal Value As Date)
            Campo("UltimaModificacion") = Value
        End Set
    End Property

    ''' <summary>
    ''' OpenOrCreate makes a missing path create an empty file, and the function then returns a
    ''' zero-length array, because bytes(-1) declares no elements. The file is closed after the
    ''' read.
    ''' </summary>
    Public Shared Function Archivo2Bytes(ByVal Archivo As String) As Byte()
        Dim AntFS As IO.FileStream = New FileStream(Archivo, FileMode.OpenOrCreate, FileAccess.ReadWrite)
        AntFS.Position = 0
        Dim TamArchivo As Integer = CInt(AntFS.Length())
        Dim bytes(TamArchivo - 1) As Byte

        AntFS.Read(bytes, 0, TamArchivo)
        AntFS.Close()
        Return bytes
    End Function

    Public Shared Function SQL_Listado() As String
        Dim SQL As String
        SQL = "Select ArchivosPruebas.Archivo,ArchivosPruebas.Datos From ArchivosPruebas"
        Return SQL
    End Function

End Class

End Namespace
