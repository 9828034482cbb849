' Keeps two kinds of settings. Formularios stores per-form values as attributes of child elements
' under a Formulario root in an XML file, and APP stores application-wide values as strings in a
' per-user registry key. Formularios loads the file once in its constructor, creating or
' rebuilding it when it is missing or unreadable. Each getter reads one element and falls back to
' a default when it is absent; each setter creates its element on first use and edits only the
' in-memory document, and nothing reaches disk until GuardarCambios. APP keeps no cache: every
' property reads or writes the registry directly.
Namespace JR.Config
    Public Class Formularios
        ''' <summary>
        ''' Full file name, built once in the constructor as the given name plus ".xml"; a relative
        ''' name resolves against the current directory.
        ''' </summary>
        Private Archivo As String = ""
        ''' <summary>
        ''' In-memory document that every property reads and edits; it is the only copy kept, so
        ''' changes not yet saved are lost when the object is dropped.
        ''' </summary>
        Private DOC As Xml.XmlDocument
        ''' <summary>
        ''' Scratch node shared by all property accessors; each one reassigns it before use, so it
        ''' carries no state between calls.
        ''' </summary>
        Private Nodo1 As System.Xml.XmlNode
        Private Nodo2 As System.Xml.XmlNode
        ''' <summary>
        ''' Root element that setters append new nodes to; it has to belong to DOC, because
        ''' AppendChild throws for nodes created by a different document.
        ''' </summary>
        Private NodoPrincipal As System.Xml.XmlNode

        Public Sub New(ByVal NombreArchivo As String)
            'Pasar nombre del formulario donde se grabara la configuracion concreta
            Archivo = NombreArchivo & ".xml"
            ' A missing file is first written with an empty Formulario root so that Load below has
            ' something to read.
            If Not IO.File.Exists(Archivo) Then
                CrearArchivo()
            End If
            Try

                DOC = New Xml.XmlDocument
                ' With no resolver, Load does not fetch external DTDs or entities referenced by
                ' the file.
                DOC.XmlResolver = Nothing

                DOC.Load(Archivo)
                ' On the normal path this also replaces the temporary root that CrearArchivo may
                ' have set a few lines above.
                NodoPrincipal = DOC.DocumentElement

            Catch ex As Exception

                ' An unreadable file is replaced by a fresh empty one and reloaded, so every
                ' stored setting falls back to its getter default.
                If IO.File.Exists(Archivo) Then
                    IO.File.Delete(Archivo)
                    CrearArchivo()
                    ' Reloading points NodoPrincipal back at DOC's root; after CrearArchivo alone
                    ' it would still sit in that method's temporary document.
                    RecargarArchivo()
                End If
            End Try
        End Sub

        ''' <summary>
        ''' Only drops references and does not save; call GuardarCambios first to keep changes. Any
        ''' property used afterwards fails because DOC is Nothing.
        ''' </summary>
        Public Sub Dispose()
            DOC = Nothing
            Nodo1 = Nothing
            Nodo2 = Nothing
        End Sub

        ''' <summary>
        ''' Discards in-memory edits that were not saved, re-reads the file and anchors
        ''' NodoPrincipal to the new root.
        ''' </summary>
        Public Sub RecargarArchivo()
            DOC.Load(Archivo)
            NodoPrincipal = DOC.DocumentElement
        End Sub

        ''' <summary>
        ''' Stored as a Posicion element with X and Y attributes; without the element the position
        ''' is (0, 0).
        ''' </summary>
        Public Property Posicion As Drawing.Point
            Get
                ' GetElementsByTagName searches all descendants of the root, so a Posicion element
                ' nested anywhere would match; Item(0) yields Nothing when none exists.
                Nodo1 = DOC.DocumentElement.GetElementsByTagName("Posicion").Item(0)
                Dim X As Integer
                Dim Y As Integer
                If Nodo1 Is Nothing Then
                    X = 0
                    Y = 0
                Else
                    ' Only an absent element is defaulted. A missing X or Y attribute makes
                    ' Attributes(...) return Nothing and the read fails, and non-numeric text
                    ' makes Convert.ToInt32 throw FormatException.
                    X = Convert.ToInt32(Nodo1.Attributes("X").Value)
                    Y = Convert.ToInt32(Nodo1.Attributes("Y").Value)
                End If

                Return New Drawing.Point(X, Y)

            End Get
            Set(ByVal value As Drawing.Point)
                Nodo1 = DOC.DocumentElement.GetElementsByTagName("Posicion").Item(0)
                ' Pattern used by every setter: on first write, create the element with seed
                ' attributes so the assignments below can index them, append it to the root, then
                ' overwrite the seeds. The change lives only in DOC until GuardarCambios.
                If Nodo1 Is Nothing Then
                    Nodo1 = CreaNodo("Posicion")
                    CreaAtributo(Nodo1, "X", "0")
                    CreaAtributo(Nodo1, "Y", "0")
                    NodoPrincipal.AppendChild(Nodo1)
                End If

                Nodo1.Attributes("X").Value = value.X.ToString
                Nodo1.Attributes("Y").Value = value.Y.ToString
            End Set
        End Property

        ''' <summary>
        ''' Width and height are stored as Ancho and Alto. When the element is absent the getter
        ''' returns 1024 × 700, while a setter-created node is seeded with 0 and then overwritten.
        ''' </summary>
        Public Property Tamaño As Drawing.Size
            Get
                Nodo1 = DOC.DocumentElement.GetElementsByTagName("Tamaño").Item(0)
                Dim Alto As Integer
                Dim Ancho As Integer
                If Nodo1 Is Nothing Then
                    Alto = 700
                    Ancho = 1024
                Else
                    Ancho = Convert.ToInt32(Nodo1.Attributes("Ancho").Value)
                    Alto = Convert.ToInt32(Nodo1.Attributes("Alto").Value)
                End If

                ' Size takes width first, hence Ancho before Alto.
                Return New Drawing.Size(Ancho, Alto)
            End Get
            Set(ByVal value As Drawing.Size)
                Nodo1 = DOC.DocumentElement.GetElementsByTagName("Tamaño").Item(0)
                If Nodo1 Is Nothing Then
                    Nodo1 = CreaNodo("Tamaño")
                    CreaAtributo(Nodo1, "Alto", "0")
                    CreaAtributo(Nodo1, "Ancho", "0")
                    NodoPrincipal.AppendChild(Nodo1)
                End If

                Nodo1.Attributes("Ancho").Value = value.Width.ToString
                Nodo1.Attributes("Alto").Value = value.Height.ToString
            End Set
        End Property

        ''' <summary>
        ''' Saved through Boolean.ToString as "True" or "False"; a missing element means False.
        ''' </summary>
        Public Property Maximizado As Boolean
            Get
                Nodo1 = DOC.DocumentElement.GetElementsByTagName("Maximizado").Item(0)
                Dim RES As Boolean

                If Nodo1 Is Nothing Then
                    RES = False
                Else
                    ' Convert.ToBoolean accepts true/false in any casing, but any other text makes
                    ' it throw FormatException.
                    RES = Convert.ToBoolean(Nodo1.Attributes("Valor").Value)
                End If
                Return RES
            End Get
            Set(ByVal value As Boolean)
                Nodo1 = DOC.DocumentElement.GetElementsByTagName("Maximizado").Item(0)
                If Nodo1 Is Nothing Then
                    Nodo1 = CreaNodo("Maximizado")
                    CreaAtributo(Nodo1, "Valor", "False")
                    NodoPrincipal.AppendChild(Nodo1)
                End If

                Nodo1.Attributes("Valor").Value = value.ToString
            End Set
        End Property

        Public Property EjercicioPredeterminado As String
            Get
                Nodo1 = DOC.DocumentElement.GetElementsByTagName("Ejercicio").Item(0)
                Dim RES As String
                If Nodo1 Is Nothing Then
                    RES = "0000"
                Else
                    RES = Nodo1.Attributes("Predeterminado").Value
                End If
                Return RES
            End Get
            Set(ByVal value As String)
                Nodo1 = DOC.DocumentElement.GetElementsByTagName("Ejercicio").Item(0)
                If Nodo1 Is Nothing Then
                    Nodo1 = CreaNodo("Ejercicio")
                    CreaAtributo(Nodo1, "Predeterminado", "0000")
                    NodoPrincipal.AppendChild(Nodo1)
                End If

                Nodo1.Attributes("Predeterminado").Value = value
            End Set
        End Property

        ''' <summary>
        ''' The literal "(Predeterminada del sistema)" is both the fallback and the seed of a new
        ''' node, so reading it cannot tell an unset value from that text stored explicitly.
        ''' </summary>
        Public Property ImpresoraPredeterminada As String
            Get
                Nodo1 = DOC.DocumentElement.GetElementsByTagName("Impresora").Item(0)
                Dim RES As String
                If Nodo1 Is Nothing Then
                    RES = "(Predeterminada del sistema)"
                Else
                    RES = Nodo1.Attributes("Predeterminada").Value
                End If
                Return RES
            End Get
            Set(ByVal value As String)
                Nodo1 = DOC.DocumentElement.GetElementsByTagName("Impresora").Item(0)
                If Nodo1 Is Nothing Then
                    Nodo1 = CreaNodo("Impresora")
                    CreaAtributo(Nodo1, "Predeterminada", "(Predeterminada del sistema)")
                    NodoPrincipal.AppendChild(Nodo1)
                End If

                Nodo1.Attributes("Predeterminada").Value = value
            End Set
        End Property

        ''' <summary>
        ''' CampoPredeterminado, CampoPredeterminado2 and CampoPredeterminado3 share one pattern on
        ''' the elements CampoBusqueda, CampoBusqueda2 and CampoBusqueda3. Each uses the attribute
        ''' Predeterminado and defaults to "(Ninguno)".
        ''' </summary>
        Public Property CampoPredeterminado As String
            Get
                Nodo1 = DOC.DocumentElement.GetElementsByTagName("CampoBusqueda").Item(0)
                Dim RES As String
                If Nodo1 Is Nothing Then
                    RES = "(Ninguno)"
                Else
                    RES = Nodo1.Attributes("Predeterminado").Value
                End If
                Return RES
            End Get
            Set(ByVal value As String)
                Nodo1 = DOC.DocumentElement.GetElementsByTagName("CampoBusqueda").Item(0)
                If Nodo1 Is Nothing Then
                    Nodo1 = CreaNodo("CampoBusqueda")
                    CreaAtributo(Nodo1, "Predeterminado", "(Ninguno)")
                    NodoPrincipal.AppendChild(Nodo1)
                End If

                Nodo1.Attributes("Predeterminado").Value = value
            End Set
        End Property

        Public Property CampoPredeterminado2 As String
            Get
                Nodo1 = DOC.DocumentElement.GetElementsByTagName("CampoBusqueda2").Item(0)
                Dim RES As String
                If Nodo1 Is Nothing Then
                    RES = "(Ninguno)"
                Else
                    RES = Nodo1.Attributes("Predeterminado").Value
                End If
                Return RES
            End Get
            Set(ByVal value As String)
                Nodo1 = DOC.DocumentElement.GetElementsByTagName("CampoBusqueda2").Item(0)
                If Nodo1 Is Nothing Then
                    Nodo1 = CreaNodo("CampoBusqueda2")
                    CreaAtributo(Nodo1, "Predeterminado", "(Ninguno)")
                    NodoPrincipal.AppendChild(Nodo1)
                End If

                Nodo1.Attributes("Predeterminado").Value = value
            End Set
        End Property

        Public Property CampoPredeterminado3 As String
            Get
                Nodo1 = DOC.DocumentElement.GetElementsByTagName("CampoBusqueda3").Item(0)
                Dim RES As String
                If Nodo1 Is Nothing Then
                    RES = "(Ninguno)"
                Else
                    RES = Nodo1.Attributes("Predeterminado").Value
                End If
                Return RES
            End Get
            Set(ByVal value As String)
                Nodo1 = DOC.DocumentElement.GetElementsByTagName("CampoBusqueda3").Item(0)
                If Nodo1 Is Nothing Then
                    Nodo1 = CreaNodo("CampoBusqueda3")
                    CreaAtributo(Nodo1, "Predeterminado", "(Ninguno)")
                    NodoPrincipal.AppendChild(Nodo1)
                End If

                Nodo1.Attributes("Predeterminado").Value = value
            End Set
        End Property

        ''' <summary>
        ''' An absent Empresa element yields an empty string, so an empty value cannot be told apart
        ''' from one never set.
        ''' </summary>
        Public Property EmpresaPredeterminada As String
            Get
                Nodo1 = DOC.DocumentElement.GetElementsByTagName("Empresa").Item(0)
                Dim RES As String
                If Nodo1 Is Nothing Then
                    RES = ""
                Else
                    RES = Nodo1.Attributes("Predeterminada").Value
                End If
                Return RES
            End Get
            Set(ByVal value As String)
                Nodo1 = DOC.DocumentElement.GetElementsByTagName("Empresa").Item(0)
                If Nodo1 Is Nothing Then
                    Nodo1 = CreaNodo("Empresa")
                    CreaAtributo(Nodo1, "Predeterminada", "")
                    NodoPrincipal.AppendChild(Nodo1)
                End If

                Nodo1.Attributes("Predeterminada").Value = value
            End Set
        End Property

        ''' <summary>
        ''' Reads through a string so the missing case goes through the same Convert.ToBoolean call,
        ''' with Boolean.FalseString giving False.
        ''' </summary>
        Public Property VerBarraHerramientas As Boolean
            Get
                Nodo1 = DOC.DocumentElement.GetElementsByTagName("VerBarraHerramientas").Item(0)
                Dim RES As Boolean
                Dim Texto As String
                If Nodo1 Is Nothing Then
                    Texto = Boolean.FalseString
                Else
                    Texto = Nodo1.Attributes("Predeterminado").Value
                End If
                RES = Convert.ToBoolean(Texto)

                Return RES
            End Get
            Set(ByVal value As Boolean)
                Nodo1 = DOC.DocumentElement.GetElementsByTagName("VerBarraHerramientas").Item(0)
                If Nodo1 Is Nothing Then
                    Nodo1 = CreaNodo("VerBarraHerramientas")
                    CreaAtributo(Nodo1, "Predeterminado", "False")
                    NodoPrincipal.AppendChild(Nodo1)
                End If

                Nodo1.Attributes("Predeterminado").Value = value.ToString
            End Set
        End Property

        ''' <summary>
        ''' Defaults to True when absent. ActualizarAlEscribir, ExplorarRegistros, LetraDNI,
        ''' LetraCIF and ComprobarDC also default to True.
        ''' </summary>
        Public Property VerBarraEstado As Boolean
            Get
                Nodo1 = DOC.DocumentElement.GetElementsByTagName("VerBarraEstado").Item(0)
                Dim RES As Boolean
                If Nodo1 Is Nothing Then
                    RES = True
                Else
                    RES = Convert.ToBoolean(Nodo1.Attributes("Predeterminado").Value)
                End If

                Return RES
            End Get
            Set(ByVal value As Boolean)
                Nodo1 = DOC.DocumentElement.GetElementsByTagName("VerBarraEstado").Item(0)
                If Nodo1 Is Nothing Then
                    Nodo1 = CreaNodo("VerBarraEstado")
                    ' The lowercase seed "true" is overwritten at once with value.ToString, and
                    ' Convert.ToBoolean ignores case in either form.
                    CreaAtributo(Nodo1, "Predeterminado", "true")
                    NodoPrincipal.AppendChild(Nodo1)
                End If

                Nodo1.Attributes("Predeterminado").Value = value.ToString
            End Set
        End Property

        Public Property ActualizarAlEscribir As Boolean
            Get
                Nodo1 = DOC.DocumentElement.GetElementsByTagName("ActualizarAlEscribir").Item(0)
                Dim RES As Boolean
                If Nodo1 Is Nothing Then
                    RES = True
                Else
                    RES = Convert.ToBoolean(Nodo1.Attributes("Predeterminado").Value)
                End If

                Return RES
            End Get
            Set(ByVal value As Boolean)
                Nodo1 = DOC.DocumentElement.GetElementsByTagName("ActualizarAlEscribir").Item(0)
                If Nodo1 Is Nothing Then
                    Nodo1 = CreaNodo("ActualizarAlEscribir")
                    CreaAtributo(Nodo1, "Predeterminado", "True")
                    NodoPrincipal.AppendChild(Nodo1)
                End If

                Nodo1.Attributes("Predeterminado").Value = value.ToString
            End Set
        End Property

        ''' <summary>
        ''' The getter falls back to True while a newly created node is seeded with "False"; the
        ''' seed never persists because the setter overwrites it straight away.
        ''' </summary>
        Public Property ExplorarRegistros As Boolean
            Get
                Nodo1 = DOC.DocumentElement.GetElementsByTagName("ExplorarRegistros").Item(0)
                Dim RES As Boolean
                If Nodo1 Is Nothing Then
                    RES = True
                Else
                    RES = Convert.ToBoolean(Nodo1.Attributes("Predeterminado").Value)
                End If

                Return RES
            End Get
            Set(ByVal value As Boolean)
                Nodo1 = DOC.DocumentElement.GetElementsByTagName("ExplorarRegistros").Item(0)
                If Nodo1 Is Nothing Then
                    Nodo1 = CreaNodo("ExplorarRegistros")
                    CreaAtributo(Nodo1, "Predeterminado", "False")
                    NodoPrincipal.AppendChild(Nodo1)
                End If

                Nodo1.Attributes("Predeterminado").Value = value.ToString
            End Set
        End Property

        Public Property LetraDNI As Boolean
            Get
                Nodo1 = DOC.DocumentElement.GetElementsByTagName("LetraDNI").Item(0)
                Dim RES As Boolean
                If Nodo1 Is Nothing Then
                    RES = True
                Else
                    RES = Convert.ToBoolean(Nodo1.Attributes("Predeterminado").Value)
                End If

                Return RES
            End Get
            Set(ByVal value As Boolean)
                Nodo1 = DOC.DocumentElement.GetElementsByTagName("LetraDNI").Item(0)
                If Nodo1 Is Nothing Then
                    Nodo1 = CreaNodo("LetraDNI")
                    CreaAtributo(Nodo1, "Predeterminado", "true")
                    NodoPrincipal.AppendChild(Nodo1)
                End If

                Nodo1.Attributes("Predeterminado").Value = value.ToString
            End Set
        End Property

        Public Property LetraCIF As Boolean
            Get
                Nodo1 = DOC.DocumentElement.GetElementsByTagName("LetraCIF").Item(0)
                Dim RES As Boolean
                If Nodo1 Is Nothing Then
                    RES = True
                Else
                    RES = Convert.ToBoolean(Nodo1.Attributes("Predeterminado").Value)
                End If

                Return RES
            End Get
            Set(ByVal value As Boolean)
                Nodo1 = DOC.DocumentElement.GetElementsByTagName("LetraCIF").Item(0)
                If Nodo1 Is Nothing Then
                    Nodo1 = CreaNodo("LetraCIF")
                    CreaAtributo(Nodo1, "Predeterminado", "true")
                    NodoPrincipal.AppendChild(Nodo1)
                End If

                Nodo1.Attributes("Predeterminado").Value = value.ToString
            End Set
        End Property

        Public Property ComprobarDC As Boolean
            Get
                Nodo1 = DOC.DocumentElement.GetElementsByTagName("ComprobarDC").Item(0)
                Dim RES As Boolean
                If Nodo1 Is Nothing Then
                    RES = True
                Else
                    RES = Convert.ToBoolean(Nodo1.Attributes("Predeterminado").Value)
                End If

                Return RES
            End Get
            Set(ByVal value As Boolean)
                Nodo1 = DOC.DocumentElement.GetElementsByTagName("ComprobarDC").Item(0)
                If Nodo1 Is Nothing Then
                    Nodo1 = CreaNodo("ComprobarDC")
                    CreaAtributo(Nodo1, "Predeterminado", "true")
                    NodoPrincipal.AppendChild(Nodo1)
                End If

                Nodo1.Attributes("Predeterminado").Value = value.ToString
            End Set
        End Property

        ''' <summary>
        ''' Mayusculas, NuevoAlEmpezar, NuevoAlGuardar and EdicionRapida all default to False when
        ''' their element is absent.
        ''' </summary>
        Public Property Mayusculas As Boolean
            Get
                Nodo1 = DOC.DocumentElement.GetElementsByTagName("Mayusculas").Item(0)
                Dim RES As Boolean
                If Nodo1 Is Nothing Then
                    RES = False
                Else
                    RES = Convert.ToBoolean(Nodo1.Attributes("Predeterminado").Value)
                End If

                Return RES
            End Get
            Set(ByVal value As Boolean)
                Nodo1 = DOC.DocumentElement.GetElementsByTagName("Mayusculas").Item(0)
                If Nodo1 Is Nothing Then
                    Nodo1 = CreaNodo("Mayusculas")
                    CreaAtributo(Nodo1, "Predeterminado", "false")
                    NodoPrincipal.AppendChild(Nodo1)
                End If

                Nodo1.Attributes("Predeterminado").Value = value.ToString
            End Set
        End Property

        Public Property NuevoAlEmpezar As Boolean
            Get
                Nodo1 = DOC.DocumentElement.GetElementsByTagName("NuevoAlEmpezar").Item(0)
                Dim RES As Boolean
                If Nodo1 Is Nothing Then
                    RES = False
                Else
                    RES = Convert.ToBoolean(Nodo1.Attributes("Predeterminado").Value)
                End If

                Return RES
            End Get
            Set(ByVal value As Boolean)
                Nodo1 = DOC.DocumentElement.GetElementsByTagName("NuevoAlEmpezar").Item(0)
                If Nodo1 Is Nothing Then
                    Nodo1 = CreaNodo("NuevoAlEmpezar")
                    CreaAtributo(Nodo1, "Predeterminado", "false")
                    NodoPrincipal.AppendChild(Nodo1)
                End If

                Nodo1.Attributes("Predeterminado").Value = value.ToString
            End Set
        End Property
        Public Property NuevoAlGuardar As Boolean
            Get
                Nodo1 = DOC.DocumentElement.GetElementsByTagName("NuevoAlGuardar").Item(0)
                Dim RES As Boolean
                If Nodo1 Is Nothing Then
                    RES = False
                Else
                    RES = Convert.ToBoolean(Nodo1.Attributes("Predeterminado").Value)
                End If

                Return RES
            End Get
            Set(ByVal value As Boolean)
                Nodo1 = DOC.DocumentElement.GetElementsByTagName("NuevoAlGuardar").Item(0)
                If Nodo1 Is Nothing Then
                    Nodo1 = CreaNodo("NuevoAlGuardar")
                    CreaAtributo(Nodo1, "Predeterminado", "false")
                    NodoPrincipal.AppendChild(Nodo1)
                End If

                Nodo1.Attributes("Predeterminado").Value = value.ToString
            End Set
        End Property

        Public Property EdicionRapida As Boolean
            Get
                Nodo1 = DOC.DocumentElement.GetElementsByTagName("EdicionRapida").Item(0)
                Dim RES As Boolean
                If Nodo1 Is Nothing Then
                    RES = False
                Else
                    RES = Convert.ToBoolean(Nodo1.Attributes("Predeterminado").Value)
                End If

                Return RES
            End Get
            Set(ByVal value As Boolean)
                Nodo1 = DOC.DocumentElement.GetElementsByTagName("EdicionRapida").Item(0)
                If Nodo1 Is Nothing Then
                    Nodo1 = CreaNodo("EdicionRapida")
                    CreaAtributo(Nodo1, "Predeterminado", "false")
                    NodoPrincipal.AppendChild(Nodo1)
                End If

                Nodo1.Attributes("Predeterminado").Value = value.ToString
            End Set
        End Property

        ''' <summary>
        ''' Writes a document holding only an empty Formulario element straight to Archivo,
        ''' overwriting any existing file. It leaves NodoPrincipal inside this temporary document,
        ''' which is corrected only when DOC is loaded afterwards.
        ''' </summary>
        Private Sub CrearArchivo()
            Dim AuxDoc As New Xml.XmlDocument
            NodoPrincipal = AuxDoc.CreateNode(Xml.XmlNodeType.Element, "Formulario", "")
            AuxDoc.AppendChild(NodoPrincipal)
            EscribirArchivo(AuxDoc)
        End Sub

        Private Function CreaNodo(ByVal Nombre As String) As Xml.XmlNode
            Dim RES As Xml.XmlNode
            ' Created by DOC so the node can be appended to DOC's root; the empty namespace URI
            ' keeps element names unqualified.
            RES = DOC.CreateNode(Xml.XmlNodeType.Element, Nombre, "")
            Return RES
        End Function

        Private Sub CreaAtributo(ByVal Nodo As Xml.XmlNode, ByVal Nombre As String, ByVal Valor As String)
            ' The attribute has to come from DOC to be accepted by the node; it is then looked up
            ' by name to set its value.
            Nodo.Attributes.Append(DOC.CreateAttribute(Nombre))
            Nodo.Attributes(Nombre).Value = Valor
        End Sub

        Private Sub ValorAtributo(ByVal Nodo As Xml.XmlNode, ByVal Nombre As String, ByVal Valor As String)
            Nodo.Attributes(Nombre).Value = Valor
        End Sub

        Private Sub EscribirArchivo(ByRef AuxDoc As Xml.XmlDocument)
            ' XmlTextWriter creates or truncates the file and writes UTF-8 with indentation.
            ' WriteContentTo emits the document's children, so a declaration appears only if the
            ' document already holds one.
            Dim tw As System.Xml.XmlTextWriter = New System.Xml.XmlTextWriter(Archivo, System.Text.Encoding.UTF8)
            tw.Formatting = Xml.Formatting.Indented
            AuxDoc.WriteContentTo(tw)
            tw.Close()
        End Sub

        ''' <summary>
        ''' This is the only way edits made through the setters reach disk; it rewrites the whole
        ''' file from DOC.
        ''' </summary>
        Public Sub GuardarCambios()
            EscribirArchivo(DOC)
        End Sub


    End Class

    ''' <summary>
    ''' Per-user registry settings. Every accessor goes straight to the registry, so a value written
    ''' by one instance is seen at once by any other.
    ''' </summary>
    Public Class APP
        Private TituloAplicacion As String
        Private Clave As String

        ''' <summary>
        ''' Registry value names; renaming one makes previously stored data unreachable through
        ''' these properties.
        ''' </summary>
        Private Const ValorSQL = "RutaServidor"
        Private Const ValorEstablecimiento = "RutaEstablecimiento"
        Private Const ValorTerminal = "RutaTerminal"
        Private Const ValorServidor = "EsServidor"
        Private Const ValorRutaInst = "RutaInstalacion"

        Public Sub New(ByVal TituloAplicacion As String)
            Me.TituloAplicacion = TituloAplicacion

            ' CreateSubKey opens the key or creates it if missing, so later GetValue calls return
            ' their defaults rather than Nothing; the returned handle is only closed.
            Clave = "Software\TORDARA\" & Me.TituloAplicacion
            Using ClaveCreada As Microsoft.Win32.RegistryKey = My.Computer.Registry.CurrentUser.CreateSubKey(Clave)
            End Using
            ' Registry.GetValue and SetValue need a full path starting with the hive name, so the
            ' relative path is prefixed with HKEY_CURRENT_USER.
            Clave = My.Computer.Registry.CurrentUser.Name & "\" & Clave
        End Sub



        Public Function ComprobarEdicion(NumeroSerie As String) As enums.EdicionPrograma
            Dim Caracteres As New System.Text.StringBuilder
            Dim RES As enums.EdicionPrograma
            If NumeroSerie.Length = 28 Then
                Caracteres.Append(NumeroSerie(0))
                Caracteres.Append(NumeroSerie(4))
                Caracteres.Append(NumeroSerie(8))
                Caracteres.Append(NumeroSerie(12))
                Caracteres.Append(NumeroSerie(16))
                Caracteres.Append(NumeroSerie(20))
                Caracteres.Append(NumeroSerie(24))
            Else
                Caracteres.Append("NHNVIFS")
            End If
            Dim Pepe As String = Caracteres.ToString

            Return RES

        End Function

        Public Property EsServidor As Boolean
            Get
                ' Stored as the string "True" or "False"; when the value is missing, GetValue
                ' returns the Boolean default True, so an unset entry counts as a server.
                Return Convert.ToBoolean(My.Computer.Registry.GetValue(Clave, ValorServidor, True))
            End Get
            Set(value As Boolean)
                My.Computer.Registry.SetValue(Clave, ValorServidor, value.ToString, Microsoft.Win32.RegistryValueKind.String)
            End Set
        End Property

        Public Property RutaInstalacion As String
            Get
                ' GetValue returns the default "" only when the value name is missing; whatever is
                ' stored is turned into text with ToString.
                Return My.Computer.Registry.GetValue(Clave, ValorRutaInst, "").ToString
            End Get
            Set(value As String)
                My.Computer.Registry.SetValue(Clave, ValorRutaInst, value, Microsoft.Win32.RegistryValueKind.String)
            End Set
        End Property

        ''' <summary>
        ''' ServidorSQL, Establecimiento and Terminal follow the same pattern: string values, empty
        ''' when unset, written immediately as REG_SZ.
        ''' </summary>
        Public Property ServidorSQL As String
            Get
                Return My.Computer.Registry.GetValue(Clave, ValorSQL, "").ToString
            End Get
            Set(value As String)
                My.Computer.Registry.SetValue(Clave, ValorSQL, value, Microsoft.Win32.RegistryValueKind.String)
            End Set
        End Property

        Public Property Establecimiento As String
            Get
                Return My.Computer.Registry.GetValue(Clave, ValorEstablecimiento, "").ToString
            End Get
            Set(value As String)
                My.Computer.Registry.SetValue(Clave, ValorEstablecimiento, value, Microsoft.Win32.RegistryValueKind.String)
            End Set
        End Property

        Public Property Terminal As String
            Get
                Return My.Computer.Registry.GetValue(Clave, ValorTerminal, "").ToString
            End Get
            Set(value As String)
                My.Computer.Registry.SetValue(Clave, ValorTerminal, value, Microsoft.Win32.RegistryValueKind.String)
            End Set
        End Property
    End Class

End Namespace
